Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Database connection check, config backup and small helpers used across the program.
''' </summary>
Public Class clsGeneralMethods

    ''' <summary>True when a connection opens with the connection string; never throws.</summary>
    Public Shared Function ConnectToDatabase(ByVal strConnectionString As String) As Boolean
        Try
            Using scConnection As New SqlConnection(strConnectionString)
                scConnection.Open()
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Copies the program's config file into the folder of that name under the user's application data.</summary>
    Public Shared Sub BackUpConfig(ByVal strFolderName As String)
        Dim strBackup As String = GetBackupPath(strFolderName)
        Directory.CreateDirectory(Path.GetDirectoryName(strBackup))
        File.Copy(clsAppConfigSettings.ConfigFilePath, strBackup, True)
    End Sub

    ''' <summary>
    ''' Copies the backup back over the config file. True only when a backup exists and differs
    ''' from the current file.
    ''' </summary>
    Public Shared Function RestoreConfig(ByVal strFolderName As String) As Boolean
        Dim strBackup As String = GetBackupPath(strFolderName)
        Dim strConfig As String = clsAppConfigSettings.ConfigFilePath
        If Not File.Exists(strBackup) Then Return False
        If File.Exists(strConfig) AndAlso File.ReadAllText(strBackup) = File.ReadAllText(strConfig) Then Return False
        File.Copy(strBackup, strConfig, True)
        Return True
    End Function

    Private Shared Function GetBackupPath(ByVal strFolderName As String) As String
        Return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), strFolderName), Path.GetFileName(clsAppConfigSettings.ConfigFilePath))
    End Function

    ''' <summary>
    ''' Waits the number of milliseconds. On the UI thread the UI keeps handling its messages; a
    ''' worker (thread-pool) thread only sleeps, as it has no messages of its own.
    ''' </summary>
    Public Shared Sub DelaymSeconds(ByVal intMilliSeconds As Integer)
        Dim swDelay As Stopwatch = Stopwatch.StartNew
        While swDelay.ElapsedMilliseconds < intMilliSeconds
            If Not Threading.Thread.CurrentThread.IsThreadPoolThread Then Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>The year's last two digits and the day of the year in three digits, e.g. 26348.</summary>
    Public Shared Function ConvertDateToJulian(ByVal dtDate As Date) As String
        Return dtDate.ToString("yy") & dtDate.DayOfYear.ToString("000")
    End Function

    ''' <summary>Keeps letters, digits, '_', '.', '@' and '-', and drops every other character.</summary>
    Public Shared Function CleanInput(ByVal strIn As String) As String
        Return Regex.Replace(strIn, "[^\w\.@-]", "")
    End Function

    ''' <summary>
    ''' Reads a delimited text file into a table of that name: column names from the first line, one
    ''' row per further line. Values may be in quotes, as clsCSVFormat writes them.
    ''' </summary>
    Public Function ConvertcsvToDataset(ByVal strFilePath As String, ByVal strTableName As String, ByVal strDelimiter As String) As DataSet
        Dim dsCsv As New DataSet
        Dim dtCsv As DataTable = dsCsv.Tables.Add(strTableName)
        Dim strLines() As String = File.ReadAllLines(strFilePath)
        For Each strColumn As String In SplitLine(strLines(0), strDelimiter)
            dtCsv.Columns.Add(strColumn)
        Next
        For intLine As Integer = 1 To strLines.Length - 1
            If strLines(intLine).Trim <> "" Then dtCsv.Rows.Add(SplitLine(strLines(intLine), strDelimiter))
        Next
        Return dsCsv
    End Function

    Private Function SplitLine(ByVal strLine As String, ByVal strDelimiter As String) As String()
        Dim lstValues As New List(Of String)
        Dim sbValue As New System.Text.StringBuilder
        Dim blnQuoted As Boolean = False
        For Each chrCurr As Char In strLine
            If chrCurr = """"c Then
                blnQuoted = Not blnQuoted
            ElseIf Not blnQuoted AndAlso chrCurr = strDelimiter Then
                lstValues.Add(sbValue.ToString)
                sbValue.Length = 0
            Else
                sbValue.Append(chrCurr)
            End If
        Next
        lstValues.Add(sbValue.ToString)
        Return lstValues.ToArray
    End Function

    ''' <summary>
    ''' Reads the first sheet of an .xls or .xlsx file: column names from its first row, one row per
    ''' further row.
    ''' </summary>
    Public Function ReadExcelIntoDataset(ByVal strFilePath As String) As DataSet
        Dim dsExcel As New DataSet
        Dim dtSheet As DataTable = dsExcel.Tables.Add()
        Using fsExcel As FileStream = File.Open(strFilePath, FileMode.Open, FileAccess.Read)
            Using edrExcel As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(fsExcel)
                If edrExcel.Read Then
                    For intColumn As Integer = 0 To edrExcel.FieldCount - 1
                        dtSheet.Columns.Add(CStr(edrExcel.GetValue(intColumn)), GetType(Object))
                    Next
                End If
                While edrExcel.Read
                    Dim objValues(dtSheet.Columns.Count - 1) As Object
                    For intColumn As Integer = 0 To Math.Min(edrExcel.FieldCount, dtSheet.Columns.Count) - 1
                        objValues(intColumn) = edrExcel.GetValue(intColumn)
                    Next
                    dtSheet.Rows.Add(objValues)
                End While
            End Using
        End Using
        Return dsExcel
    End Function

End Class
