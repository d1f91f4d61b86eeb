Module mdlStart

    Public g_strConnectionString As String
    Public g_strFirstTimeRun As String
    Public g_strApplicationFolderName As String = Application.ProductName
    Public g_stringDBSetUpPass As String = "<db-setup-password>"
    Public g_strDebug As String

    Public gStrCreateDBFilePath As String
    Public gStrCreateTableFilePath As String
    Public gStrDatabaseName As String
    Public gStrDBFilePath As String
    Public gStrDBLogPath As String
    ''' <summary>
    ''' These literal tokens are replaced in the create-database script by gStrDBFilePath and
    ''' gStrDBLogPath, and every occurrence is replaced.
    ''' </summary>
    Public g_strPresetDBFilePath As String = ".mdf"
    Public g_strPresetDBLogPath As String = ".ldf"
    Public gStrSoftwareVersion As String
    Public gStrDBFileName As String
    Public gStrDBLogName As String

    Public g_strBartenderPath As String
    Public gStrSAPassword As String
    ''' <summary>
    ''' Set when a column could not be added, so the schema version is not stored.
    ''' </summary>
    Private m_blnSchemaChangeFailed As Boolean = False

    ''' <summary>
    ''' Edition, database name, scripts and files that the database set-up uses.
    ''' </summary>
    Private Sub GetDatabaseSetUpSettings()

        gStrSoftwareVersion = clsAppConfigSettings.ReadSetting("SoftwareVersion")
        gStrDatabaseName = clsAppConfigSettings.ReadSetting("DatabaseName")
        gStrCreateDBFilePath = clsAppConfigSettings.ReadSetting("CreateDBFilePath")
        gStrCreateTableFilePath = clsAppConfigSettings.ReadSetting("CreateTableFilePath")
        gStrDBFilePath = clsAppConfigSettings.ReadSetting("DBFilePath")
        gStrDBLogPath = clsAppConfigSettings.ReadSetting("DBLogPath")
        gStrSAPassword = clsAppConfigSettings.ReadSetting("SAPassword")

    End Sub

    Private Sub GetApplicationSettings()

        g_strDebug = clsAppConfigSettings.ReadSetting("Debug")

    End Sub

    ''' <summary>
    ''' Any other process with the same process name counts as a running copy, whatever folder it
    ''' was started from.
    ''' </summary>
    Private Function CheckProcessRunning() As Boolean

        Dim blnFound As Boolean = False

        Dim pProcessColl() As Process = Process.GetProcesses()
        For Each pCurrentProc As Process In pProcessColl
            'Get the process name; a process that has ended since the list was taken is skipped...
            Try
                If (pCurrentProc.ProcessName = Process.GetCurrentProcess().ProcessName) And _
                                  (pCurrentProc.Id <> Process.GetCurrentProcess().Id) Then
                    blnFound = True
                    Exit For
                End If
            Catch ex As InvalidOperationException
            End Try

        Next

        Return blnFound

    End Function
    ''' <summary>
    ''' Runs the table and column additions when the stored "Database Version" is missing, lower
    ''' than the product version, or cannot be read. Every step can run again: existing columns are
    ''' skipped and a failed CREATE TABLE is ignored.
    ''' </summary>
    Private Sub SQLServerSchemaUpdate()
        'This method will get all the properties of the 
        'database that are forwared to the class specific to the
        'table.  This is checking if the columns exist from the schema.

        Dim blnUpdateSchema As Boolean = False
        ' ****** Change BuildNumber using .vb/ProjectProperties/ApplicationAssemblyInfo
        Dim strNewVersion As String = Application.ProductVersion
        Dim strCurVersion As String = Nothing

        Try

            strCurVersion = clsDbhConfiguration.GetValue("Database Version")
            If String.IsNullOrEmpty(strCurVersion) Then
                blnUpdateSchema = True
            Else
                ' Versions compare part by part (1.2.10 is lower than 1.3.0). A version stored as
                ' digits only cannot be read, so the update runs and stores it anew.
                If New Version(strCurVersion) < New Version(strNewVersion) Then
                    blnUpdateSchema = True
                End If
            End If
        Catch ex As Exception
            ' this is a nasty piece of code
            ' if an error occurs, version was not set yet, it'll try the update anyways
            blnUpdateSchema = True
        End Try

        ' Each table is created before its columns are added. hBuffer is not created here and must
        ' already exist.
        If blnUpdateSchema Then
            SQLAddFieldToTable("hBuffer", "BufferIsSent", DataType._Bit)
            SQLAddFieldToTable("hBuffer", "BufferSentDateTime", DataType._DateTime)

            SQLCreateTable("xLogging", "x")
            SQLAddFieldToTable("xLogging", "LoggingDate", DataType._DateTime)
            SQLAddFieldToTable("xLogging", "LoggingMessage", DataType._String, 500)

            SQLCreateTable("xVehicle", "x")
            SQLAddFieldToTable("xVehicle", "VehicleDate", DataType._DateTime)
            SQLAddFieldToTable("xVehicle", "VehicleRego", DataType._String, 20)
            SQLAddFieldToTable("xVehicle", "VehicleDriver", DataType._String, 100)
            SQLAddFieldToTable("xVehicle", "VehicleCarrierNo", DataType._String, 100)
            SQLAddFieldToTable("xVehicle", "VehicleCarrierName", DataType._String, 500)
            SQLAddFieldToTable("xVehicle", "VehicleEntryNo", DataType._String, 500)
            SQLAddFieldToTable("xVehicle", "VehicleRFiDConverted", DataType._String, 500)
            SQLAddFieldToTable("xVehicle", "VehicleIsPrinted", DataType._Bit)

            ' The version is stored only after every change went in, so a failed one is tried again
            ' on the next start.
            If Not m_blnSchemaChangeFailed Then
                Try
                    If String.IsNullOrEmpty(strCurVersion) Then
                        clsDbhConfiguration.Insert("Database Version", strNewVersion, "Database Schema version")
                    Else
                        clsDbhConfiguration.Update("Database Version", strNewVersion, "Database Schema version")
                    End If
                Catch ex As Exception
                End Try
            End If

        End If

    End Sub
    ''' <summary>
    ''' Returns True only when the column already existed. Returns False when the column was just
    ''' added or when an error was shown.
    ''' </summary>
    Public Function SQLAddFieldToTable(ByVal strTableName As String, ByVal strFieldName As String, ByVal dtType As DataType, Optional ByVal intSize As Integer = 50) As Boolean

        Dim blnFoundField As Boolean = False


        Try

            ' The column list comes from the result set of a query over the whole table.
            Dim strSQL As String = "SELECT * from " + strTableName
            Dim dstTest As DataSet = SQLHelper.ExecuteDataSet( _
                g_strConnectionString, _
                CommandType.Text, _
                strSQL, _
                Nothing)

            For intCount As Integer = 0 To dstTest.Tables(0).Columns.Count - 1
                If dstTest.Tables(0).Columns(intCount).ColumnName = strFieldName Then
                    blnFoundField = True
                    Exit For
                End If
            Next

            If Not blnFoundField Then

                Select Case dtType

                    ' intSize is used only for nvarchar. _BigInt maps to numeric(18, 0), and
                    ' _Currency and _Decimal both map to numeric(18, 4).
                    Case DataType._Bit

                        strSQL = "ALTER TABLE " + strTableName + " ADD " + strFieldName + " bit"

                    Case DataType._Currency

                        strSQL = "ALTER TABLE " + strTableName + " ADD " + strFieldName + " numeric(18, 4)"

                    Case DataType._DateTime

                        strSQL = "ALTER TABLE " + strTableName + " ADD " + strFieldName + " datetime"

                    Case DataType._Integer

                        strSQL = "ALTER TABLE " + strTableName + " ADD " + strFieldName + " int"

                    Case DataType._String

                        strSQL = "ALTER TABLE " + strTableName + " ADD " + strFieldName + " nvarchar(" + CStr(intSize) + ")"

                    Case DataType._BigInt

                        strSQL = "ALTER TABLE " + strTableName + " ADD " + strFieldName + " numeric(18, 0)"

                    Case DataType._Decimal

                        strSQL = "ALTER TABLE " + strTableName + " ADD " + strFieldName + " numeric(18, 4)"

                End Select

                SQLHelper.ExecuteNonQuery( _
                     g_strConnectionString, _
                     CommandType.Text, _
                     strSQL)
            End If

        Catch ex As Exception
            blnFoundField = False
            m_blnSchemaChangeFailed = True
            MessageBox.Show("mdlGeneralMethods - " + ex.Message, "SQLAddFieldToTable")
        End Try

        Return blnFoundField

    End Function
    ''' <summary>
    ''' The key column name is the table name with every occurrence of strPrefix removed, plus "ID".
    ''' For example, xVehicle with prefix x gives VehicleID.
    ''' </summary>
    Public Sub SQLCreateTable(ByVal strTableName As String, ByVal strPrefix As String)

        Try

            Dim strTableID As String = Replace(strTableName, strPrefix, "") + "ID"

            Dim strSQL As String = _
                "CREATE TABLE " + strTableName + " ( " + _
                strTableID + _
                " uniqueidentifier NOT NULL PRIMARY KEY DEFAULT NewSequentialID() )"

            ' Any error, including an existing table, is ignored, so this can run on every schema
            ' update.
            SQLHelper.ExecuteNonQuery( _
                g_strConnectionString, _
                CommandType.Text, _
                strSQL)

        Catch ex As Exception

        End Try


    End Sub


    Public Enum DataType
        _Bit
        _String
        _DateTime
        _Currency
        _Integer
        _BigInt
        _Decimal
    End Enum

    Sub Main()

        Try

            Dim intWidth As Integer = Screen.PrimaryScreen.Bounds.Width
            Dim intHeight As Integer = Screen.PrimaryScreen.Bounds.Height

            ' Below 1024 pixels wide the program stops before any process or database check.
            If intWidth < 1024 Then
                MessageBox.Show("The application minimum screen resolution requirement is 1024 x 768. Please adjust your screen size, then re-run the application.", "Screen size does not fit", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            If CheckProcessRunning() Then

                ' A second copy exits without showing any message.
                Exit Sub
            Else

                g_strConnectionString = clsAppConfigSettings.ReadSetting("ConnectionString")
                GetDatabaseSetUpSettings()
                ' FirstRun stays "1" whenever the connection fails, which sends CheckFirstTimeRun
                ' down its first-run branch.
                g_strFirstTimeRun = "1"

                If clsGeneralMethods.ConnectToDatabase(g_strConnectionString) Then


                    g_strFirstTimeRun = "0"
                    clsAppConfigSettings.WriteSetting("FirstRun", "0")

                    ' The config is backed up only after a successful connection, so the backup
                    ' holds settings that connected. RestoreConfig below uses it when the
                    ' connection fails.
                    clsGeneralMethods.BackUpConfig(g_strApplicationFolderName)

                    ' Check if database was updated
                    SQLServerSchemaUpdate()

                    ' Settings are read after the schema update and before either main form
                    ' starts.
                    GetApplicationSettings()

                    ' *************** Load Mode *******************
                    ' Load menu based on access level
                    Dim strMenuName As String = clsAppConfigSettings.ReadSetting("Mode")
                    ' Mode is compared case-insensitively. Any value other than user or reader
                    ' ends the program without opening a form.
                    Select Case LCase(strMenuName)

                        Case "user"

                            Application.Run(New frmMainUser)

                        Case "reader"

                            ' Pop up frmInitialising
                            Dim frm As New frmInitialising
                            ' frmInitialising is modal and must close before the reader message
                            ' loop starts.
                            frm.ShowDialog()

                            ' frmMainReader_V2 is the main form that starts the application
                            Application.Run(New frmMainReader_V2)

                    End Select

                Else

                    Dim blnBackupAvailable As Boolean = clsGeneralMethods.RestoreConfig(g_strApplicationFolderName)
                    If blnBackupAvailable Then
                        MessageBox.Show("Settings Changes Detected. Settings Restored. You must restart program to apply", "Settings Restored", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Startup stops here, so the restored config only takes effect on the next
                        ' launch.
                        Application.Run(New frmRestartScreen())
                        Exit Sub
                    End If

                    ' Check database config connection, 
                    ' popup frmDatabaseConnection when needed
                    CheckFirstTimeRun(False)

                End If

                ' *************** end of Load Mode ************

            End If

        Catch ex As Exception

            ' Any startup error ends here, with its message and the inner message when there is
            ' one.
            MessageBox.Show("Startup Main : " + ex.Message + " - " + If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ""))

        End Try

    End Sub

End Module
