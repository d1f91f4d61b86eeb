Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Xml.Linq.XElement
Imports System.Data.SqlClient
Imports ZalbeLio.clsNetwork
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.Misc
Imports Infragistics.Win
Imports System.Net.Dns
Imports nsAlienRFID2.clsReader
Imports System.Globalization.CultureInfo
Imports System.Data.OleDb

Partial Public Class frmMainReader
    Inherits System.Windows.Forms.Form

#Region "Reader - Control"
    Private Sub Reader_HealthCheck(ByVal strIpAddress As String, ByVal intDeviceCode As Integer)
        Dim objParam(0) As SqlClient.SqlParameter
        objParam(0) = New SqlParameter("@DeviceIPAddress", strIpAddress)
        Dim dsDevice As DataSet = clsDbhDevice.GetDataSetLike(objParam)

        ' Labels are updated only when exactly one device row matches the address. With no match
        ' or several matches, nothing on screen changes.
        If dsDevice.Tables(0).Rows.Count = 1 Then
            ' The address used for the antenna query is the one stored on the device row, not the
            ' one passed in.
            strIpAddress = dsDevice.Tables(0).Rows(0).Item("DeviceIPAddress")
            Dim blnA0, blnA1, blnA2, blnA3 As Boolean
            clsAlienReader.Reader_CheckAntennaConnected(strIpAddress, blnA0, blnA1, blnA2, blnA3)

            ' Only device codes 1 and 2 have labels. With any other code the antennas are still
            ' queried, but nothing is shown.
            If intDeviceCode = 1 Then
                lblDeviceName1.Text = dsDevice.Tables(0).Rows(0).Item("DeviceName")

                If blnA0 = True Then
                    lblAnt01.Text = "Ant 0 - Connected"
                    lblAnt01.ForeColor = Color.Green
                Else
                    lblAnt01.Text = "Ant 0 - ERROR"
                    lblAnt01.ForeColor = Color.Red
                End If

                If blnA1 = True Then
                    lblAnt11.Text = "Ant 1 - Connected"
                    lblAnt11.ForeColor = Color.Green
                Else
                    lblAnt11.Text = "Ant 1 - ERROR"
                    lblAnt11.ForeColor = Color.Red
                End If

                If blnA2 = True Then
                    lblAnt21.Text = "Ant 2 - Connected"
                    lblAnt21.ForeColor = Color.Green
                Else
                    lblAnt21.Text = "Ant 2 - ERROR"
                    lblAnt21.ForeColor = Color.Red
                End If

                If blnA3 = True Then
                    lblAnt31.Text = "Ant 3 - Connected"
                    lblAnt31.ForeColor = Color.Green
                Else
                    lblAnt31.Text = "Ant 3 - ERROR"
                    lblAnt31.ForeColor = Color.Red
                End If
            ElseIf intDeviceCode = 2 Then
                lblDeviceName2.Text = dsDevice.Tables(0).Rows(0).Item("DeviceName")

                If blnA0 = True Then
                    lblAnt02.Text = "Ant 0 - Connected"
                    lblAnt02.ForeColor = Color.Green
                Else
                    lblAnt02.Text = "Ant 0 - ERROR"
                    lblAnt02.ForeColor = Color.Red
                End If

                If blnA1 = True Then
                    lblAnt12.Text = "Ant 1 - Connected"
                    lblAnt12.ForeColor = Color.Green
                Else
                    lblAnt12.Text = "Ant 1 - ERROR"
                    lblAnt12.ForeColor = Color.Red
                End If

                If blnA2 = True Then
                    lblAnt22.Text = "Ant 2 - Connected"
                    lblAnt22.ForeColor = Color.Green
                Else
                    lblAnt22.Text = "Ant 2 - ERROR"
                    lblAnt22.ForeColor = Color.Red
                End If

                If blnA3 = True Then
                    lblAnt32.Text = "Ant 3 - Connected"
                    lblAnt32.ForeColor = Color.Green
                Else
                    lblAnt32.Text = "Ant 3 - ERROR"
                    lblAnt32.ForeColor = Color.Red
                End If
            End If
        End If
    End Sub
#End Region

    Private Sub frmMainReader_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyData
            ' KeyData includes the modifiers, so this matches Ctrl+Q exactly; Ctrl+Shift+Q does
            ' not match.
            Case Keys.Q Or Keys.Control
                Dim frmTest As New frmNavisionWebserviceTest
                frmTest.ShowDialog()
        End Select
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Any exception stops the remaining start-up steps and is only logged. The form still
        ' opens, with whatever had been set up before the failure.
        Try
            Me.Text = "RFiD Hay Bale Reader     " + String.Format("Version - {0}", My.Application.Info.Version.ToString)

            SplitContainer1.SplitterDistance = 200
            SplitContainer2.SplitterDistance = 30
            lblIPAddress.Text = "IP Address : " + GetMachineIPAddress()
            lblComputerName.Text = "Computer Name : " + Environment.MachineName

            ' Each connection-string part is shown whole, e.g. "Data Source=srv", not just its
            ' value.
            Dim strConStr() As String = Split(g_strConnectionString, ";")
            For i = 0 To strConStr.Length - 1
                If InStr(LCase(strConStr(i)), "data source") > 0 Then
                    lblSQLServer.Text = strConStr(i)
                ElseIf InStr(LCase(strConStr(i)), "initial catalog") > 0 Then
                    lblSQLDatabase.Text = strConStr(i)
                End If
            Next

            clsDbhPhotocell.ChangeActiveStatus()
            m_tmrChangePhotocellStatus = New System.Windows.Forms.Timer
            ' 18,000,000 ms is 5 hours. The status is also changed once right above, at start-up.
            m_tmrChangePhotocellStatus.Interval = 18000000
            m_tmrChangePhotocellStatus.Enabled = True

            m_strIpAddress1 = clsDbhDevice.GetIPAddress(1)
            m_strIpAddress2 = clsDbhDevice.GetIPAddress(2)

            GetPhotocellSettings()

            Reader_HealthCheck(m_strIpAddress1, 1)
            Reader_HealthCheck(m_strIpAddress2, 2)

            Populate_dg()

            m_tmrRefreshStatus = New System.Windows.Forms.Timer
            If String.IsNullOrEmpty(clsDbhConfiguration.GetValue("HealthCheckTimer")) OrElse CDbl(clsDbhConfiguration.GetValue("HealthCheckTimer")) <= 0 Then
                m_tmrRefreshStatus.Interval = 5000
            Else
                ' HealthCheckTimer is stored in seconds and may be fractional: 2.5 becomes 2500
                ' ms. When the setting is missing, or not above zero, 5000 ms is used.
                m_tmrRefreshStatus.Interval = CInt(1000 * CDbl(clsDbhConfiguration.GetValue("HealthCheckTimer")))
            End If
            ' The timer starts disabled with the check flag already raised, which is the same
            ' state its Tick handler leaves behind.
            m_tmrRefreshStatus.Enabled = False
            m_blnHealthCheck = True

            If String.IsNullOrEmpty(clsDbhConfiguration.GetValue("BatchPollingTimer")) Then
                m_intBatchPollingTimer = 5
            Else
                ' CInt throws on text that is not numeric. Inside this Try, that skips every later
                ' step of loading, including starting the readers and background jobs.
                m_intBatchPollingTimer = CInt(clsDbhConfiguration.GetValue("BatchPollingTimer"))
            End If

            lblEntry.Text = "..."
            lblExit.Text = "..."

            ' Reader objects are created only here and only for configured addresses. The menu
            ' handlers rely on the same empty-address test before restarting a reader.
            If Not (String.IsNullOrEmpty(m_strIpAddress1)) Then
                nsAlienRFID1 = New nsAlienRFID2.clsReader
                nsAlienRFIDMonitor1 = New nsAlienRFID2.clsReader
                bg_ReadRFiD1_Start()
            End If

            If Not (String.IsNullOrEmpty(m_strIpAddress2)) Then
                Me.nsAlienRFID2 = New nsAlienRFID2.clsReader
                nsAlienRFIDMonitor2 = New nsAlienRFID2.clsReader
                bg_ReadRFiD2_Start()
            End If

            bg_WebService_Start()

            If String.IsNullOrEmpty(clsDbhConfiguration.GetValue("SyncARGTTimer")) Then
                m_intSyncARGTTimer = 3
            Else
                m_intSyncARGTTimer = CInt(clsDbhConfiguration.GetValue("SyncARGTTimer"))
            End If
            bg_ARGTSync_Start()

            bgImport_Start()

            ' KeyPreview lets the form see Ctrl+Q before the focused control does. It is set last,
            ' so the shortcut is live only once loading has got this far.
            Me.KeyPreview = True

        Catch ex As Exception
            Logging("frmKnockingBoxAuto_Load - " & ex.Message)
        End Try
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        bg_Photcells_Stop()
        bg_ReadRFiD1_Stop()
        bg_ReadRFiD2_Stop()
        bg_WebService_Stop()
        bg_ARGTSync_Stop()
        bgImport_Stop()
    End Sub

#Region "UI - Controls & Functions"
    Private Sub Populate_dg()
        Dim dsBuffer As DataSet = clsDbhBuffer.GetDataDisplay
        dg.DataSource = dsBuffer
        lblStatus.Text = "Total Count = " & dsBuffer.Tables(0).Rows.Count
    End Sub

#End Region

#Region "UI - Datagrid"
    Private Sub dg_AfterRowActivate(sender As Object, e As EventArgs) Handles dg.AfterRowActivate
        ' Clearing the active row right after activation keeps the grid display-only, with no row
        ' left active.
        dg.ActiveRow = Nothing
    End Sub

    Private Sub dg_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dg.InitializeLayout
        ' Every column key below must exist in the DataSet from GetDataDisplay. A missing key
        ' throws while the grid is being laid out.
        dg.DisplayLayout.BorderStyle = CType(11, UIElementBorderStyle)
        dg.DisplayLayout.Bands(0).Columns("BufferID").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("BufferBatch").Header.Caption = "Batch"
        dg.DisplayLayout.Bands(0).Columns("BufferRFID").Header.Caption = "RFID Data"
        dg.DisplayLayout.Bands(0).Columns("BufferReaderCode").Header.Caption = "Device Code"
        dg.DisplayLayout.Bands(0).Columns("BufferDirection").Header.Caption = "Direction"
        dg.DisplayLayout.Bands(0).Columns("BufferLatitude").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("BufferLongitude").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("BufferCreated").Header.Caption = "Time"
        ' The time is shown day-first in 24-hour form, e.g. 05/03/2024 14:07:09.
        dg.DisplayLayout.Bands(0).Columns("BufferCreated").Format = "dd/MM/yyyy HH:mm:ss"
        dg.DisplayLayout.Bands(0).Columns("BufferIsSent").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("BufferSentDateTime").Hidden = True
    End Sub
#End Region

    Private Sub m_tmrRefreshStatus_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrRefreshStatus.Tick
        m_tmrRefreshStatus.Enabled = False
        m_blnHealthCheck = True
    End Sub


    Private Sub m_tmrChangePhotocellStatus_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrChangePhotocellStatus.Tick
        ' Turning a WinForms timer off and back on restarts its interval, so the next change comes
        ' 5 hours after this call finishes.
        m_tmrChangePhotocellStatus.Enabled = False
        clsDbhPhotocell.ChangeActiveStatus()
        m_tmrChangePhotocellStatus.Enabled = True
    End Sub

    Private Sub ReaderConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReaderConfigurationToolStripMenuItem.Click
        ' The import worker is neither stopped nor restarted here, so it keeps running while the
        ' dialog is open.
        bg_Photcells_Stop()
        bg_ReadRFiD1_Stop()
        bg_ReadRFiD2_Stop()
        bg_WebService_Stop()
        bg_ARGTSync_Stop()

        Dim frm As New frmReaderConfiguration
        frm.ShowDialog()

        bg_Photcells_Start()
        bg_WebService_Start()
        bg_ARGTSync_Start()

        ' Addresses are not reloaded after the dialog, so readers restart with the addresses read
        ' at load.
        If Not (String.IsNullOrEmpty(m_strIpAddress1)) Then
            bg_ReadRFiD1_Start()
        End If

        If Not (String.IsNullOrEmpty(m_strIpAddress2)) Then
            bg_ReadRFiD2_Start()
        End If
    End Sub

    Private Sub DatabaseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseToolStripMenuItem.Click
        bg_Photcells_Stop()
        bg_ReadRFiD1_Stop()
        bg_ReadRFiD2_Stop()
        bg_WebService_Stop()
        bg_ARGTSync_Stop()

        ' The same stop-and-restart sequence as the reader configuration menu wraps the database
        ' setup.
        Call CheckFirstTimeRun(True)

        bg_Photcells_Start()
        bg_WebService_Start()
        bg_ARGTSync_Start()

        If Not (String.IsNullOrEmpty(m_strIpAddress1)) Then
            bg_ReadRFiD1_Start()
        End If

        If Not (String.IsNullOrEmpty(m_strIpAddress2)) Then
            bg_ReadRFiD2_Start()
        End If
    End Sub

    Private Sub DispayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DispayToolStripMenuItem.Click
        Dim strPromptInput As String = "Enter Health Check Timer Polling in seconds"
        Dim strCurrentValue As String = clsDbhConfiguration.GetValue("HealthCheckTimer")
        If String.IsNullOrEmpty(strCurrentValue) Then
            ' When nothing is stored, the prompt offers 30, while loading falls back to 5 seconds
            ' for the same missing value.
            strCurrentValue = 30
        End If
Look:
        Dim strValue As String = InputBox(strPromptInput, "Health Check Timer", strCurrentValue)
        ' IsNumeric accepts decimals. CInt then rounds to even, so 2.5 is stored as 2. Cancel
        ' returns an empty string and leaves without saving. A timer needs a value above zero.
        If IsNumeric(strValue) = False OrElse CInt(strValue) <= 0 Then
            If String.IsNullOrEmpty(strValue) Then
                Exit Sub
            Else
                strPromptInput = "Value has to be numeric only. Enter Health Check Timer Polling in seconds"
                GoTo Look
            End If
        Else
            ' The value is read again so the choice between Insert and Update reflects the row as
            ' it is now.
            strCurrentValue = clsDbhConfiguration.GetValue("HealthCheckTimer")
            If String.IsNullOrEmpty(strCurrentValue) Then
                clsDbhConfiguration.Insert("HealthCheckTimer", CInt(strValue), "Health check timer - check system connection status")
            Else
                ' Update the old value
                Dim strKey As String = "HealthCheckTimer"
                Dim objParam(0) As SqlClient.SqlParameter
                objParam(0) = New SqlParameter("@ConfigurationValue", CInt(strValue))
                clsDbhConfiguration.Update(strKey, objParam)
            End If

            ' Integer multiplication overflows above 2,147,483 seconds. The new interval applies
            ' right away, but the timer stays disabled.
            m_tmrRefreshStatus.Interval = 1000 * CInt(strValue)
            m_tmrRefreshStatus.Enabled = False
        End If
    End Sub

    Private Sub BatchNumberPollingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BatchNumberPollingToolStripMenuItem.Click
        Dim strPromptInput As String = "Enter Batch Polling Timer in seconds"
        Dim strCurrentValue As String = clsDbhConfiguration.GetValue("BatchPollingTimer")
        If String.IsNullOrEmpty(strCurrentValue) Then
            strCurrentValue = 30
        End If
Look:
        Dim strValue As String = InputBox(strPromptInput, "Health Check Timer", strCurrentValue)
        If IsNumeric(strValue) = False Then
            If String.IsNullOrEmpty(strValue) Then
                Exit Sub
            Else
                strPromptInput = "Value has to be numeric only. Enter Batch Polling Timer in seconds"
                GoTo Look
            End If
        Else
            strCurrentValue = clsDbhConfiguration.GetValue("BatchPollingTimer")
            If String.IsNullOrEmpty(strCurrentValue) Then
                clsDbhConfiguration.Insert("BatchPollingTimer", CInt(strValue), "Batch Polling Timer - in number of seconds")
            Else
                ' Update the old value
                Dim strKey As String = "BatchPollingTimer"
                Dim objParam(0) As SqlClient.SqlParameter
                objParam(0) = New SqlParameter("@ConfigurationValue", CInt(strValue))
                clsDbhConfiguration.Update(strKey, objParam)
            End If

            ' The new value takes effect at once, without waiting for a restart.
            m_intBatchPollingTimer = CInt(strValue)
        End If
    End Sub


    Private Sub UserNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserNameToolStripMenuItem.Click
        Dim strPromptInput As String = "Enter web serivce username"
        Dim strCurrentValue As String = clsDbhConfiguration.GetValue("wsUserName")
        If String.IsNullOrEmpty(strCurrentValue) Then
            strCurrentValue = "[Blank]"
        End If
        ' Cancel, or OK on an unchanged "[Blank]" prompt, keeps the stored value.
        Dim strValue As String = InputBox(strPromptInput, "Web Serivce User Name", strCurrentValue)
        If strValue = "" OrElse strValue = "[Blank]" Then Exit Sub
        strCurrentValue = clsDbhConfiguration.GetValue("wsUserName")
        If String.IsNullOrEmpty(strCurrentValue) Then
            clsDbhConfiguration.Insert("wsUserName", strValue, "Web service user name")
        Else
            ' Update the old value
            Dim strKey As String = "wsUserName"
            Dim objParam(0) As SqlClient.SqlParameter
            objParam(0) = New SqlParameter("@ConfigurationValue", strValue)
            clsDbhConfiguration.Update(strKey, objParam)
        End If
    End Sub

    Private Sub PasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasswordToolStripMenuItem.Click
        Dim strPromptInput As String = "Enter web serivce password"
        Dim strCurrentValue As String = clsDbhConfiguration.GetValue("wsPassword")
        If String.IsNullOrEmpty(strCurrentValue) Then
            strCurrentValue = "[Blank]"
        End If
        Dim strValue As String = InputBox(strPromptInput, "Web Serivce Password", strCurrentValue)
        If strValue = "" OrElse strValue = "[Blank]" Then Exit Sub
        strCurrentValue = clsDbhConfiguration.GetValue("wsPassword")
        If String.IsNullOrEmpty(strCurrentValue) Then
            clsDbhConfiguration.Insert("wsPassword", strValue, "Web service password")
        Else
            ' Update the old value
            Dim strKey As String = "wsPassword"
            Dim objParam(0) As SqlClient.SqlParameter
            objParam(0) = New SqlParameter("@ConfigurationValue", strValue)
            clsDbhConfiguration.Update(strKey, objParam)
        End If
    End Sub

    Private Sub URLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLToolStripMenuItem.Click
        Dim strPromptInput As String = "Enter web serivce url"
        Dim strCurrentValue As String = clsDbhConfiguration.GetValue("wsURL")
        If String.IsNullOrEmpty(strCurrentValue) Then
            strCurrentValue = "[Blank]"
        End If
        Dim strValue As String = InputBox(strPromptInput, "Web Serivce URL", strCurrentValue)
        If strValue = "" OrElse strValue = "[Blank]" Then Exit Sub
        strCurrentValue = clsDbhConfiguration.GetValue("wsURL")
        If String.IsNullOrEmpty(strCurrentValue) Then
            clsDbhConfiguration.Insert("wsURL", strValue, "Web service url")
        Else
            ' Update the old value
            Dim strKey As String = "wsURL"
            Dim objParam(0) As SqlClient.SqlParameter
            objParam(0) = New SqlParameter("@ConfigurationValue", strValue)
            clsDbhConfiguration.Update(strKey, objParam)
        End If
    End Sub

    Private Sub NetworkDomainToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetworkDomainToolStripMenuItem.Click
        Dim strPromptInput As String = "Enter web serivce domain"
        Dim strCurrentValue As String = clsDbhConfiguration.GetValue("wsDomain")
        If String.IsNullOrEmpty(strCurrentValue) Then
            strCurrentValue = "[Blank]"
        End If
        Dim strValue As String = InputBox(strPromptInput, "Web Serivce URL", strCurrentValue)
        If strValue = "" OrElse strValue = "[Blank]" Then Exit Sub
        strCurrentValue = clsDbhConfiguration.GetValue("wsDomain")
        If String.IsNullOrEmpty(strCurrentValue) Then
            clsDbhConfiguration.Insert("wsDomain", strValue, "Web service domain")
        Else
            ' Update the old value
            Dim strKey As String = "wsDomain"
            Dim objParam(0) As SqlClient.SqlParameter
            objParam(0) = New SqlParameter("@ConfigurationValue", strValue)
            clsDbhConfiguration.Update(strKey, objParam)
        End If
    End Sub

    Private Sub UserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserToolStripMenuItem.Click
        ' The mode is written before asking, so answering No still applies it at the next start.
        clsAppConfigSettings.WriteSetting("Mode", "User")
        Dim Response As DialogResult = MessageBox.Show("Application must restart for the change to take affect. Do you want to restart application now?", "Restart Application", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If Response = DialogResult.Yes Then
            System.Windows.Forms.Application.Restart()
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub SyncARGTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SyncARGTToolStripMenuItem.Click
        Dim strPromptInput As String = "Enter Sync ARGT Timer in hours"
        Dim strCurrentValue As String = clsDbhConfiguration.GetValue("SyncARGTTimer")
        If String.IsNullOrEmpty(strCurrentValue) Then
            strCurrentValue = 30
        End If
Look:
        Dim strValue As String = InputBox(strPromptInput, "Sync ARGT Timer", strCurrentValue)
        If IsNumeric(strValue) = False Then
            If String.IsNullOrEmpty(strValue) Then
                Exit Sub
            Else
                strPromptInput = "Value has to be numeric only. Enter Sync ARGT Timer in hours"
                GoTo Look
            End If
        Else
            strCurrentValue = clsDbhConfiguration.GetValue("SyncARGTTimer")
            If String.IsNullOrEmpty(strCurrentValue) Then
                clsDbhConfiguration.Insert("SyncARGTTimer", CInt(strValue), "Sync ARGT Timer - in number of hours")
            Else
                ' Update the old value
                Dim strKey As String = "SyncARGTTimer"
                Dim objParam(0) As SqlClient.SqlParameter
                objParam(0) = New SqlParameter("@ConfigurationValue", CInt(strValue))
                clsDbhConfiguration.Update(strKey, objParam)
            End If

            ' The value is in hours; 3 hours is used at load when nothing is stored. This copy's
            ' sync keeps the fixed 3 hours of bg_ARGTSync_Start.
            m_intSyncARGTTimer = CInt(strValue)
        End If
    End Sub

    Private Sub RescanTimerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RescanTimerToolStripMenuItem.Click
        Dim strPromptInput As String = "Enter Sync Rescan Timer in minutes"
        Dim strCurrentValue As String = clsDbhConfiguration.GetValue("ReturnTimer")
        If String.IsNullOrEmpty(strCurrentValue) Then
            strCurrentValue = 30
        End If
Look:
        Dim strValue As String = InputBox(strPromptInput, "Rescan Timer", strCurrentValue)
        If IsNumeric(strValue) = False Then
            If String.IsNullOrEmpty(strValue) Then
                Exit Sub
            Else
                strPromptInput = "Value has to be numeric only. Enter Rescan Timer in minutes"
                GoTo Look
            End If
        Else
            ' Only the stored ReturnTimer changes. Nothing held by this form is updated.
            strCurrentValue = clsDbhConfiguration.GetValue("ReturnTimer")
            If String.IsNullOrEmpty(strCurrentValue) Then
                clsDbhConfiguration.Insert("ReturnTimer", CInt(strValue), "Rescan Timer in minutes")
            Else
                ' Update the old value
                Dim strKey As String = "ReturnTimer"
                Dim objParam(0) As SqlClient.SqlParameter
                objParam(0) = New SqlParameter("@ConfigurationValue", CInt(strValue))
                clsDbhConfiguration.Update(strKey, objParam)
            End If
        End If
    End Sub

#Region "bgImport"
    Private Sub bgImport_Start()
        Try
            Application.DoEvents()

            bgImport.WorkerSupportsCancellation = True
            ' RunWorkerAsync throws if the worker is still busy. That exception is only logged,
            ' and the running job continues.
            bgImport.RunWorkerAsync()

        Catch ex As Exception
            Logging("bgImport_Start - " & ex.Message)
        End Try
    End Sub

    Private Sub bgImport_Stop()
        Try
            bgImport.CancelAsync()
        Catch ex As Exception
            Logging("bgImport_Stop - " & ex.Message)
        End Try
    End Sub

    Private Sub bgImport_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgImport.DoWork
        Dim clsBartenderCMD As New clsBartenderCommand
        Try
            Dim strDelayTimer As String
            Dim ds As DataSet
            m_strLabelFormat = ""

            ' DelayTimer, the import path and both file patterns are read once when the worker
            ' starts. Changing them in the settings has no effect until the worker runs again.
            ' The Delay Timer menu saves seconds; the sleeps below take milliseconds.
            strDelayTimer = clsDbhConfiguration.GetValue("DelayTimer")
            If Not String.IsNullOrEmpty(strDelayTimer) Then strDelayTimer = CInt(strDelayTimer) * 1000
            If String.IsNullOrEmpty(strDelayTimer) = True Then
                ' With nothing saved by the menu, the worker waits its 10000 ms default.
                strDelayTimer = 10000
                clsAppConfigSettings.WriteSetting("DelayTimer", strDelayTimer)
            End If

            Dim strTagImportFile1 As String = clsAppConfigSettings.ReadSetting("TagImportFile1")
            Dim strTagImportFile2 As String = clsAppConfigSettings.ReadSetting("TagImportFile2")

            Dim strFileName As String = Path.GetFileName(m_strSource)
            Dim strTagImportPath1 As String = clsAppConfigSettings.ReadSetting("TagImportPath1")
            Dim di As New IO.DirectoryInfo(strTagImportPath1)

            ' The loop has no delay of its own beyond this sleep, so DelayTimer is the polling
            ' period in milliseconds; with the default, the folder is scanned every 10 seconds.
            Do
                System.Threading.Thread.Sleep(strDelayTimer)
                Application.DoEvents()

                Dim aryFiles As IO.FileInfo() = di.GetFiles()
                Dim fiFile As IO.FileInfo

                For Each fiFile In aryFiles
                    strFileName = fiFile.Name

                    ' InStr > 0 means the file name only has to contain the configured pattern.
                    ' Pattern 1 is tested first, so a name containing both patterns is printed
                    ' with LabelFormat1.
                    If InStr(strFileName, strTagImportFile1) > 0 Then
                        ' Each matching file gets another full DelayTimer wait before it is read,
                        ' so with the default a file is handled at least 20 seconds after the scan
                        ' begins.
                        System.Threading.Thread.Sleep(strDelayTimer)
                        m_strSource = IO.Path.Combine(strTagImportPath1, strFileName)
                        ' Collapses any doubled backslash already in the configured path
                        ' (Path.Combine adds no separator when the path ends in one).
                        m_strSource = Replace(m_strSource, "\\", "\")
                        ds = ValidateImportFile(m_strSource)
                        ' A file of a type that cannot be read is skipped.
                        If ds.Tables.Count = 0 Then Continue For

                        ' The import time is stamped after validation and before the rows are
                        ' written.
                        dtImportDateTime = Now()

                        ' A failed import is logged; the rows before the failing one are in, so the
                        ' file is removed and their labels printed as usual. Any other exception
                        ' leaves the Do loop through the outer Catch, and the completed handler
                        ' starts the worker again.
                        Try
                            clsDbhTag.Import(ds)
                        Catch ex As Exception
                            Logging("bgImport_DoWork - " & ex.Message)
                        End Try
                        File.Delete(m_strSource)

                        m_strLabelFormat = "LabelFormat1"
                        If Not (String.IsNullOrEmpty(m_strLabelFormat)) Then
                            PrintLabels(m_strLabelFormat)
                        End If
                    ElseIf InStr(strFileName, strTagImportFile2) > 0 Then
                        System.Threading.Thread.Sleep(strDelayTimer)
                        m_strSource = IO.Path.Combine(strTagImportPath1, strFileName)
                        m_strSource = Replace(m_strSource, "\\", "\")
                        ds = ValidateImportFile(m_strSource)
                        If ds.Tables.Count = 0 Then Continue For

                        dtImportDateTime = Now()

                        Try
                            clsDbhTag.Import(ds)
                        Catch ex As Exception
                            Logging("bgImport_DoWork - " & ex.Message)
                        End Try
                        File.Delete(m_strSource)

                        m_strLabelFormat = "LabelFormat2"
                        If Not (String.IsNullOrEmpty(m_strLabelFormat)) Then
                            PrintLabels(m_strLabelFormat)
                        End If
                    End If

                    ' Cancellation is checked once per file entry, after that file is handled,
                    ' and after each pass. Exit Do leaves both the For and the Do.
                    If bgImport.CancellationPending Then
                        Exit Do
                    End If
                Next
                If bgImport.CancellationPending Then
                    Exit Do
                End If
            Loop

            If bgImport.CancellationPending Then
                e.Cancel = True
            End If
        Catch ex As Exception
            Logging("bgImport_DoWork - " & ex.Message)
        End Try
    End Sub
#End Region
End Class
