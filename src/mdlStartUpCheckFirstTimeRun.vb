Imports System.IO

Module mdlStartUpCheckFirstTimeRun

    ''' <summary>
    ''' These fields are shared by every call, so frm and intResult hold whichever dialog ran last.
    ''' </summary>
    Dim frm As Form
    Dim intResult As DialogResult
    Dim tempArr() As String = Nothing
    Dim strText As String = ""
    ''' <summary>
    ''' From Main, blnViewOnly is False and any cancel kills the process. When it is True,
    ''' cancelling just returns to the caller. Nothing happens when g_strFirstTimeRun is Nothing.
    ''' </summary>
    Public Sub CheckFirstTimeRun(ByVal blnViewOnly As Boolean)

        ' blnViewOnly -> to view window only (get from main menu (connect to database),
        ' not from program startup

        Try

            If Not g_strFirstTimeRun Is Nothing Then

                If g_strFirstTimeRun.Equals("1") Then

                    ' *** Application First Run
                    ' ** Check Database Connection 

                    ' ******* Create New Database
                    strText = "Server / Database Not Found !!!" + _
                        vbCrLf + vbCrLf + _
                        "Please select one of the following options: "
                    frm = New frmDatabaseConnectionLost(strText, True)
                    intResult = frm.ShowDialog()
                    ' Yes means point at an existing server, OK means create a new database, and
                    ' anything else cancels.
                    If intResult = Windows.Forms.DialogResult.Yes Then

                        frm = New frmDatabaseConnection(gStrSoftwareVersion)
                        intResult = frm.ShowDialog()
                        If intResult = Windows.Forms.DialogResult.No Then
                            If Not blnViewOnly Then

                                MessageBox.Show("User aborted operation! Exiting Program!", "Connecting To Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                ' Kill ends the process at once, without returning to Main or
                                ' closing open forms.
                                Process.GetCurrentProcess().Kill()

                            Else

                                ' Do Nothing, just return back

                            End If
                        ElseIf intResult = Windows.Forms.DialogResult.Yes Then

                            MessageBox.Show("Connection string saved. You must restart program to activate new setting", "Save Connection String", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Application.Run(New frmRestartScreen())

                            Exit Sub
                        End If

                    ElseIf intResult = Windows.Forms.DialogResult.OK Then

                        Dim ConnectionString As String = ""
                        Dim ErrorMessage As String = ""

                        ' "single" is matched case-insensitively and builds the database on the
                        ' local named instance. Any other value goes through
                        ' frmDatabaseEnterprise.
                        If gStrSoftwareVersion.ToLower.Equals("single") Then
                            ' Single

                            If CreateDatabaseForSingle(ErrorMessage) Then
                                ' Tables are created only after the database exists, and the
                                ' connection string is saved only when both steps succeed.
                                If CreateTablesForSingle(ErrorMessage, ConnectionString) Then

                                    g_strConnectionString = ConnectionString
                                    clsAppConfigSettings.WriteSetting("ConnectionString", g_strConnectionString)

                                    g_strFirstTimeRun = "0"
                                    clsAppConfigSettings.WriteSetting("FirstRun", "0")

                                    MsgBox("Database and Tables Created. You need to exit and restart application to apply new settings !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Create New Database")
                                    Application.Run(New frmRestartScreen())

                                Else
                                    MsgBox("Failed to create Tables !" + vbNewLine + ErrorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Create New Database")
                                End If
                            Else
                                MsgBox("Failed to create Database !" + vbNewLine + ErrorMessage, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Create New Database")
                            End If
                        Else
                            ' Enterprise
                            frm = New frmDatabaseEnterprise
                            intResult = frm.ShowDialog()
                            If intResult = Windows.Forms.DialogResult.Yes Then
                                g_strFirstTimeRun = "0"
                                clsAppConfigSettings.WriteSetting("FirstRun", "0")

                                MsgBox("Database and Tables Created. You need to exit and restart application to apply new settings !", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Create New Database")
                                Application.Run(New frmRestartScreen())

                            End If

                        End If

                    Else
                        If Not blnViewOnly Then

                            MessageBox.Show("User aborted operation! Exiting Program!", "Connecting To Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Process.GetCurrentProcess().Kill()

                        Else
                            ' Do Nothing, just return back

                        End If

                    End If

                Else

                    ' This branch runs when g_strFirstTimeRun is "0", as it is after a successful
                    ' startup connection.
                    If Not blnViewOnly Then
                        strText = "System can not connect to Database Server. Please check your connection. Check your cables. Make sure you are connected to the network. Do you want to re-configure Database Settings now?"
                    Else
                        strText = "Do you want to re-configure Database Settings now?"
                    End If


                    frm = New frmDatabaseConnectionLost(strText, False)

                    intResult = frm.ShowDialog()
                    If intResult = Windows.Forms.DialogResult.Yes Then
                        frm = New frmDatabaseConnection(gStrSoftwareVersion)
                        intResult = frm.ShowDialog()
                        If intResult = Windows.Forms.DialogResult.Yes Then
                            MessageBox.Show("Database Settings has been changed. You must restart program to apply", "Database Settings", MessageBoxButtons.OK, MessageBoxIcon.Information)

                            ' Restart Application
                            Dim restartScreenForm As frmRestartScreen
                            restartScreenForm = New frmRestartScreen()
                            ' ShowDialog runs whether or not a message loop is already running on
                            ' this thread.
                            restartScreenForm.ShowDialog()
                            Exit Sub

                            '*************** End of Restart Application 

                        ElseIf Not blnViewOnly Then
                            MessageBox.Show("User aborted operation! Exiting Program!", "Connecting To Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Process.GetCurrentProcess().Kill()
                        End If
                    Else
                        If Not blnViewOnly Then
                            MessageBox.Show("User aborted operation! Exiting Program!", "Connecting To Database", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Process.GetCurrentProcess().Kill()
                        End If
                    End If

                End If
            End If

        Catch ex As Exception

            MessageBox.Show("First Time Run Check: " + ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Connects to master because the target database does not exist yet. Returns False with
    ''' ErrorMessage unchanged when the script file is empty or cannot be read.
    ''' </summary>
    Public Function CreateDatabaseForSingle(ByRef ErrorMessage As String) As Boolean

        Dim bln As Boolean = True
        Dim strSQL, strConnection As String

        strSQL = ""
        strConnection = "Data Source=" + Environment.MachineName + "\CYROFEN;Initial Catalog=master;Persist Security Info=True;User ID=sa;Password=" + gStrSAPassword

        Try

            strSQL = GetFileContents(gStrCreateDBFilePath)
            If strSQL.Length > 0 Then

                ' Chnage necessary words for file path
                strSQL = strSQL.Replace("GO", vbNewLine)
                ' GO is a batch separator of the SQL tools, not a SQL statement, so it was turned
                ' into line breaks above and the script runs as one batch. Every ".mdf" and ".ldf"
                ' then becomes the configured file path.
                strSQL = strSQL.Replace(g_strPresetDBFilePath, gStrDBFilePath)
                strSQL = strSQL.Replace(g_strPresetDBLogPath, gStrDBLogPath)

                SQLHelper.ExecuteNonQuery(strConnection, CommandType.Text, strSQL)

            Else
                bln = False

            End If

        Catch ex As Exception

            bln = False
            ErrorMessage = ex.Message

        End Try

        Return bln

    End Function
    ''' <summary>
    ''' Same steps as CreateDatabaseForSingle, but against the given server with the given login.
    ''' </summary>
    Public Function CreateDatabaseForEnterprise(ByRef ErrorMessage As String, ByVal strServer As String, _
                                            ByVal strDBName As String, ByVal strUser As String, _
                                            ByVal strPass As String) As Boolean

        Dim bln As Boolean = True
        Dim strSQL, strConnection As String

        strConnection = "Data Source=" + strServer + ";Initial Catalog=master;Persist Security Info=True;User ID=" + strUser + ";Password=" + strPass
        strSQL = ""

        Try

            strSQL = GetFileContents(gStrCreateDBFilePath)
            If strSQL.Length > 0 Then

                ' Chnage necessary words for file path
                strSQL = strSQL.Replace("GO", vbNewLine)
                strSQL = strSQL.Replace(g_strPresetDBFilePath, gStrDBFilePath)
                strSQL = strSQL.Replace(g_strPresetDBLogPath, gStrDBLogPath)
                ' The script creates gStrDatabaseName: the name typed takes its place, in the
                ' logical and physical file names too.
                strSQL = strSQL.Replace(gStrDatabaseName, strDBName)

                SQLHelper.ExecuteNonQuery(strConnection, CommandType.Text, strSQL)

            Else
                bln = False

            End If

        Catch ex As Exception

            bln = False
            ErrorMessage = ex.Message

        End Try

        Return bln

    End Function
    ''' <summary>
    ''' Runs the table script inside gStrDatabaseName, so CreateDatabaseForSingle must have
    ''' succeeded first. ConnectionString is set only on success, and it is the string the caller
    ''' saves as the program's connection.
    ''' </summary>
    Public Function CreateTablesForSingle(ByRef ErrorMessage As String, ByRef ConnectionString As String) As Boolean

        Dim bln As Boolean = True
        Dim strSQL, strConnection As String

        strConnection = "Data Source=" + Environment.MachineName + "\CYROFEN;Initial Catalog=" + gStrDatabaseName + ";Persist Security Info=True;User ID=sa;Password=" + gStrSAPassword
        strSQL = ""

        Try

            strSQL = GetFileContents(gStrCreateTableFilePath)
            If strSQL.Length > 0 Then

                ' GO batch separators become line breaks, so the script runs as one batch
                strSQL = strSQL.Replace("GO", vbNewLine)
                SQLHelper.ExecuteNonQuery(strConnection, CommandType.Text, strSQL)
                ConnectionString = strConnection

            Else
                bln = False

            End If

        Catch ex As Exception

            bln = False
            ErrorMessage = ex.Message

        End Try

        Return bln

    End Function
    ''' <summary>
    ''' Same steps as CreateTablesForSingle, using strDBName as the catalog with the supplied server
    ''' and login.
    ''' </summary>
    Public Function CreateTablesForEnterprise(ByRef ErrorMessage As String, ByRef ConnectionString As String, ByVal strServer As String, _
                                            ByVal strDBName As String, ByVal strUser As String, _
                                            ByVal strPass As String) As Boolean

        Dim bln As Boolean = True
        Dim strSQL, strConnection As String

        strConnection = "Data Source=" + strServer + ";Initial Catalog=" + strDBName + ";Persist Security Info=True;User ID=" + strUser + ";Password=" + strPass
        strSQL = ""

        Try

            strSQL = GetFileContents(gStrCreateTableFilePath)
            If strSQL.Length > 0 Then

                ' GO batch separators become line breaks, so the script runs as one batch
                strSQL = strSQL.Replace("GO", vbNewLine)
                SQLHelper.ExecuteNonQuery(strConnection, CommandType.Text, strSQL)
                ConnectionString = strConnection

            Else
                bln = False

            End If

        Catch ex As Exception

            bln = False
            ErrorMessage = ex.Message

        End Try

        Return bln

    End Function
    ''' <summary>
    ''' On any read error the message is shown and "" is returned. Callers treat that as a failed
    ''' script with no ErrorMessage.
    ''' </summary>
    Public Function GetFileContents(ByVal FullPath As String) As String

        Dim strContents As String
        Dim objReader As StreamReader
        strContents = ""

        Try

            objReader = New StreamReader(FullPath)
            strContents = objReader.ReadToEnd()
            objReader.Close()

            Return strContents

        Catch Ex As Exception
            MessageBox.Show("mdlStartUpCheckFirstTimeRun (GetFileContents) - " + Ex.Message)

        End Try

        Return strContents

    End Function

End Module
