Imports System.IO
''' <summary>
''' Writes the first table of a DataSet to a comma-separated file.
''' </summary>
Public Class clsCSVFormat
    Dim dsDataToExport As New DataSet
    Dim strFilePath As String
    Sub New(ByVal dsIn As DataSet, ByVal inFilePath As String)
        dsDataToExport = dsIn
        strFilePath = inFilePath.Trim
        ' Makes sure the target folder exists before any write; setFilePath does not do this. A bare
        ' file name is written in the working folder.
        Dim strDirectory As String = Path.GetDirectoryName(strFilePath)
        If strDirectory <> "" AndAlso Not Directory.Exists(strDirectory) Then Directory.CreateDirectory(strDirectory)
    End Sub

    Public Sub setFilePath(ByVal infilepath As String)
        strFilePath = infilepath.Trim
    End Sub
    Function writeData() As Boolean
        Dim retval As Boolean = True
        Dim ctr As Integer = 0
        Dim sw As StreamWriter = Nothing
        Try

            Dim maxcols As Integer = dsDataToExport.Tables(0).Columns.Count
            Dim currentCol As Integer = 0
            ' Retries the delete up to 100 times, one second apart, and stops as soon as the file
            ' is gone, so a locked file can stall this call for about 100 seconds.
            Do
                ctr += 1
                If File.Exists(strFilePath) Then
                    File.Delete(strFilePath)
                    Threading.Thread.Sleep(1000)
                    If Not Threading.Thread.CurrentThread.IsThreadPoolThread Then Windows.Forms.Application.DoEvents()
                Else
                    Exit Do
                End If
            Loop While ctr < 100
            ' The header row is written only when the file is new, so appending to an existing
            ' file adds data rows only.
            If File.Exists(strFilePath) = False Then
                sw = File.CreateText(strFilePath)
                sw.Close()
                sw = File.AppendText(strFilePath)
                For currentCol = 0 To maxcols - 1 Step 1
                    If (currentCol <> 0) Then
                        sw.Write(",")
                    End If
                    sw.Write(dsDataToExport.Tables(0).Columns(currentCol).ColumnName)
                Next
                sw.WriteLine()
            Else
                sw = File.AppendText(strFilePath)
            End If
            currentCol = 0
            For Each row As DataRow In dsDataToExport.Tables(0).Rows
                For currentCol = 0 To maxcols - 1 Step 1
                    If (currentCol <> 0) Then
                        sw.Write(",")
                    End If
                    ' Each value is wrapped in quotes, with its own quotes doubled, while the
                    ' header names are not.
                    sw.Write(ControlChars.Quote)
                    sw.Write(row(currentCol).ToString.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
                    sw.Write(ControlChars.Quote)
                Next
                sw.WriteLine()
            Next
            sw.Flush()
            sw.Close()


        Catch ex As Exception
            retval = False
            MsgBox("writeData() : " & ex.ToString)
        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try
        Return retval
    End Function
    Function writeData(ByVal blnAppend As Boolean) As Boolean
        Dim retval As Boolean = True
        Dim sw As StreamWriter = Nothing

        Try

            Dim maxcols As Integer = dsDataToExport.Tables(0).Columns.Count
            Dim currentCol As Integer = 0
            ' In append mode the existing file and its rows are kept, and no second header is
            ' written.
            If Not blnAppend Then
                If File.Exists(strFilePath) Then
                    File.Delete(strFilePath)
                    Threading.Thread.Sleep(100)
                    Windows.Forms.Application.DoEvents()
                End If
            End If
            If File.Exists(strFilePath) = False Then
                sw = File.CreateText(strFilePath)
                sw.Close()
                sw = File.AppendText(strFilePath)
                For currentCol = 0 To maxcols - 1 Step 1
                    If (currentCol <> 0) Then
                        sw.Write(",")
                    End If
                    sw.Write(dsDataToExport.Tables(0).Columns(currentCol).ColumnName)
                Next
                sw.WriteLine()
            Else
                sw = File.AppendText(strFilePath)
            End If
            currentCol = 0
            For Each row As DataRow In dsDataToExport.Tables(0).Rows
                For currentCol = 0 To maxcols - 1 Step 1
                    If (currentCol <> 0) Then
                        sw.Write(",")
                    End If
                    sw.Write(ControlChars.Quote)
                    Dim colName As String = dsDataToExport.Tables(0).Columns(currentCol).ColumnName
                    ' A null value is written empty, whatever its column.
                    Select Case If(IsDBNull(row(currentCol)), "", colName)
                        ' Only these four column names are converted, and the match is on the
                        ' exact name; every other column is written as stored.
                        Case "Normal_Hours"
                            ' Stored minutes become hours rounded to two places, for example 90
                            ' becomes 1.5 and is written as "1.50".
                            sw.Write(Format(([Math].Round((row(currentCol) / 60), 2)), "0.00"))
                        Case "Time_And_Half"
                            sw.Write(Format(([Math].Round((row(currentCol) / 60), 2)), "0.00"))
                        Case "Double_Time"
                            sw.Write(Format(([Math].Round((row(currentCol) / 60), 2)), "0.00"))
                        Case "Double_Time_And_Half"
                            sw.Write(Format(([Math].Round((row(currentCol) / 60), 2)), "0.00"))
                        Case Else
                            sw.Write(row(currentCol).ToString.Replace(ControlChars.Quote, ControlChars.Quote & ControlChars.Quote))
                    End Select

                    sw.Write(ControlChars.Quote)
                Next
                sw.WriteLine()
            Next
            sw.Flush()
            sw.Close()


        Catch ex As Exception
            retval = False
            MsgBox("writeData() : " & ex.ToString)
        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try
        Return retval
    End Function
End Class
