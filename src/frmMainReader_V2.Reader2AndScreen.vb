Partial Public Class frmMainReader_V2
    Inherits System.Windows.Forms.Form

    Private WithEvents bg_ReadRFiD2 As System.ComponentModel.BackgroundWorker

    ' ----------------------------------------------------
    ' Name:         bg_ReadRFiD1_ProgressChanged
    ' Comment:      Progress Check
    ' ----------------------------------------------------
    Private Sub bg_ReadRFiD1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bg_ReadRFiD1.ProgressChanged

        ' Progress value 1 goes to the entry label; any other value goes to the exit label.
        Select Case e.ProgressPercentage
            Case 1
                lblEntry.Text = e.UserState
            Case Else
                lblExit.Text = e.UserState
        End Select

        Application.DoEvents()
    End Sub

    ' ----------------------------------------------------
    ' Name:         bg_ReadRFiD2_Start
    ' Date:         18 Jun 2017
    ' Comment:      Start Reading from RFiD Reader
    ' ----------------------------------------------------
    Private Sub bg_ReadRFiD2_Start()
        Try

            ' A new worker is built on each start. Assigning to the WithEvents field moves the
            ' Handles bindings below onto the new instance.
            bg_ReadRFiD2 = New System.ComponentModel.BackgroundWorker()
            bg_ReadRFiD2.WorkerSupportsCancellation = True
            bg_ReadRFiD2.WorkerReportsProgress = True
            bg_ReadRFiD2.RunWorkerAsync()

        Catch ex As Exception
            ' Nothing
        End Try
    End Sub

    ' ----------------------------------------------------
    ' Name:         bg_ReadRFiD2_Stop
    ' Date:         18 Jun 2017
    ' Comment:      Stop Reading from RFiD Reader
    ' ----------------------------------------------------
    Private Sub bg_ReadRFiD2_Stop()
        Try
            ' Set before CancelAsync so the completion handler treats the cancel as a stop.
            ' Cancellation is only seen at the check inside the loop, after any blocking reader or
            ' database call has returned.
            m_blnExit2 = True
            bg_ReadRFiD2.CancelAsync()
        Catch ex As Exception
            ' Nothing
        End Try
    End Sub

    ' ----------------------------------------------------
    ' Name:         bg_ReadRFiD2_DoWork
    ' Date:         18 Jun 2017
    ' Comment:      Read from RFiD Reader 
    ' ----------------------------------------------------
    Private Sub bg_ReadRFiD2_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg_ReadRFiD2.DoWork

        Dim strArray() As String, i As Integer, strSplitArray() As String, j As Integer
        Dim strCurBatch As String, chrDirection As Char, dteCurBatch As Date, dteCurrent As Date
        Dim chrTagDirection As Char
        Dim strTagID As String

        Try
            m_blnExitRF2 = False

            m_strRFiDData = ""
            nsAlienRFID2.ConnectAndLogin(m_strIpAddress2, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))

            System.Threading.Thread.Sleep(1000)

            ' The reader number and device name are read once per run and stamped on every buffer
            ' and log row.
            m_strReaderNumber2 = nsAlienRFID2.ReaderNumber
            m_strReaderName2 = clsDbhDevice.GetName(m_strIpAddress2)

            Do

                ' Get Current Batch No
                ' make batchno = current date/time
                If String.IsNullOrEmpty(m_strBatchNumber) Then
                    m_strBatchNumber = Format$(Now(), "yyMMddHHmmss")
                Else
                    ' This rebuilds the yyMMddHHmmss batch number as day-first text:
                    ' "170618143005" becomes "18/06/17 14:30:05", read day-first whatever the culture.
                    strCurBatch = Mid$(m_strBatchNumber, 5, 2) & "/" & Mid$(m_strBatchNumber, 3, 2) & "/" & Mid$(m_strBatchNumber, 1, 2) & " " & _
                                        Mid$(m_strBatchNumber, 7, 2) & ":" & Mid$(m_strBatchNumber, 9, 2) & ":" & Mid$(m_strBatchNumber, 11, 2)
                    dteCurBatch = Date.ParseExact(strCurBatch, "dd/MM/yy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                    dteCurrent = Now()
                    ' check time different between date scan and current time >= polling timer -> new batchnumber
                    If DateDiff(DateInterval.Second, dteCurBatch, dteCurrent) >= m_intBatchPollingTimer Then
                        m_strBatchNumber = Format$(Now(), "yyMMddHHmmss")
                    Else
                        ' keep current batch no
                    End If
                End If

                ' Get RFiD Data from Reader 
                ' Read the RFID tags from the reader and save them into the hBuffer Table 
                m_strRFiDData = nsAlienRFID2.TagList
                ' The reader answers "(No Tags)" when nothing is in range. No database work is
                ' done and the loop keeps polling.
                If InStr(m_strRFiDData, "(No Tags)") > 0 Then
                Else
                    strArray = Split(m_strRFiDData, vbCrLf)
                    Using cn As New SqlClient.SqlConnection(g_strConnectionString)
                        cn.Open()
                        chrDirection = "X"
                        For i = 0 To strArray.Length - 1
                            strSplitArray = Split(strArray(i), ",")
                            strTagID = Replace(strSplitArray(0), "Tag:", "")
                            chrDirection = clsDbhBuffer.GetDirection(cn, strTagID, m_strBatchNumber)
                            If chrDirection <> "X" Then
                                Exit For
                            End If
                        Next
                        If chrDirection = "X" Then
                            chrDirection = "I"
                        End If
                        For j = 0 To strArray.Length - 1
                            strSplitArray = Split(strArray(j), ",")
                            ' Spaces are stripped here before the buffer lookup and insert.
                            strTagID = Replace(strSplitArray(0), "Tag:", "")
                            strTagID = Replace(strTagID, " ", "")
                            chrTagDirection = chrDirection

                            ' The tag is not yet buffered, so it is inserted with the direction
                            ' found for this batch.
                            If clsDbhBuffer.Check(cn, strTagID) = False Then
                                ' Insert Buffer
                                ' - if Not Exists -> Add into Buffer -> read from Inbound / Outbound reader
                                clsDbhBuffer.Insert(cn, m_strBatchNumber, strTagID, m_strReaderName2, m_strReaderNumber2, chrDirection, 0, 0, Now(), False, Nothing)

                            Else
                                ' Record Exist -> return 
                                If clsDbhBuffer.CheckReturn(cn, strTagID, chrTagDirection) = False Then
                                    ' The flipped direction is this tag's only.
                                    Select Case chrTagDirection
                                        Case "I"
                                            chrTagDirection = "O"
                                        Case "O"
                                            chrTagDirection = "I"
                                    End Select

                                    clsDbhBuffer.Insert(cn, m_strBatchNumber, strTagID, m_strReaderName2, m_strReaderNumber2, chrTagDirection, 0, 0, Now(), False, Nothing)

                                End If
                            End If
                            ' Insert Buffer LOG
                            clsDbhBufferLog.Insert(cn, m_strBatchNumber, strTagID, m_strReaderName2, m_strReaderNumber2, chrTagDirection, 0, 0, Now(), Now())

                        Next j
                        cn.Close()
                    End Using

                    ' After one non-empty tag list the loop ends, so the worker completes
                    ' normally. RunWorkerCompleted then refreshes the grid and starts a new
                    ' worker, which reconnects to the reader.
                    m_blnExitRF2 = True
                End If


                System.Threading.Thread.Sleep(100)

                If bg_ReadRFiD2.CancellationPending = True Then
                    m_blnExitRF2 = True
                End If
            Loop While m_blnExitRF2 = False

            nsAlienRFID2.Disconnect()

        Catch ex As Exception
            ' Any failure ends the run as cancelled. With m_blnExit2 still False,
            ' RunWorkerCompleted waits and starts a new worker, so connection errors are retried.
            e.Cancel = True
            nsAlienRFID2.Disconnect()
        End Try

        If bg_ReadRFiD2.CancellationPending = True Then
            e.Cancel = True
        End If

    End Sub

    ' ----------------------------------------------------
    ' Name:         bg_ReadRFiD2_RunWorkerCompleted
    ' Date:         18 Jun 2017
    ' Comment:      Completed Reading
    ' ----------------------------------------------------
    Private Sub bg_ReadRFiD2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg_ReadRFiD2.RunWorkerCompleted

        Try

            If e.Error IsNot Nothing Then

            ElseIf e.Cancelled Then

                ' m_blnExit2 is set only by bg_ReadRFiD2_Stop. It separates a deliberate stop,
                ' which disposes the worker, from a failed run, which is retried after
                ' DelaymSeconds(10000).
                If m_blnExit2 = True Then
                    bg_ReadRFiD2.Dispose()
                    m_blnExit2 = False
                Else
                    clsGeneralMethods.DelaymSeconds(10000)

                    ' check connection to RFiD reader 
                    bg_ReadRFiD2_Start()

                End If
            Else
                Populate_dg()

                ' sleep
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()


                ' m_blnHealthCheck is raised by m_tmrRefreshStatus_Tick. The check runs here only
                ' after a completed read cycle, and the timer is re-enabled afterwards, so there
                ' is at most one check per interval.
                If m_blnHealthCheck = True Then
                    Reader_HealthCheck(m_strIpAddress2, 2)
                    m_blnHealthCheck = False
                    m_tmrRefreshStatus.Enabled = True
                End If

                bg_ReadRFiD2_Start()

            End If

        Catch ex As Exception
            ' A failed grid refresh or health check must not stop the reader.
            Logging("bg_ReadRFiD2_RunWorkerCompleted - " & ex.Message)
            bg_ReadRFiD2_Start()
        End Try


    End Sub


    ' ----------------------------------------------------
    ' Name:         bg_ReadRFiD2_ProgressChanged
    ' Date:         18 Jun 2017
    ' Comment:      Progress Check
    ' ----------------------------------------------------
    Private Sub bg_ReadRFiD2_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bg_ReadRFiD2.ProgressChanged

        Select Case e.ProgressPercentage
            Case 1
                lblEntry.Text = e.UserState
            Case Else
                lblExit.Text = e.UserState
        End Select

        Application.DoEvents()
    End Sub


    ' ----------------------------------------------------
    ' Name:         Reader_HealthCheck
    ' Date:         1 Jul 2017
    ' Comment:      Check Reader Healthcheck
    '               Get Device list according to IP Address 
    ' ----------------------------------------------------
    Private Sub Reader_HealthCheck(strIpAddress As String, intDeviceCode As Integer)

        Dim blnAnt0 As Boolean, blnAnt1 As Boolean, blnAnt2 As Boolean, blnAnt3 As Boolean
        Dim dsReader As DataSet
        ' The labels are updated only when exactly one device row matches the IP address. No
        ' match, or several matches, leaves them unchanged.
        dsReader = clsDbhDevice.GetDataSetLike(New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@DeviceIPAddress", strIpAddress)})
        If dsReader.Tables(0).Rows.Count = 1 Then
            ' The stored address is used for the antenna check, not the value that was passed in.
            strIpAddress = dsReader.Tables(0).Rows(0)("DeviceIPAddress")
            clsAlienReader.Reader_CheckAntennaConnected(strIpAddress, blnAnt0, blnAnt1, blnAnt2, blnAnt3)
            ' Device code 1 fills the first set of labels and 2 the second. Any other code runs
            ' the antenna check but shows nothing.
            If intDeviceCode = 1 Then
                lblDeviceName1.Text = dsReader.Tables(0).Rows(0)("DeviceName")

                If blnAnt0 = True Then
                    lblAnt01.Text = "Ant 0 - Connected"
                    lblAnt01.ForeColor = Color.Green
                Else
                    lblAnt01.Text = "Ant 0 - ERROR"
                    lblAnt01.ForeColor = Color.Red
                End If
                If blnAnt1 = True Then
                    lblAnt11.Text = "Ant 1 - Connected"
                    lblAnt11.ForeColor = Color.Green
                Else
                    lblAnt11.Text = "Ant 1 - ERROR"
                    lblAnt11.ForeColor = Color.Red
                End If


                If blnAnt2 = True Then
                    lblAnt21.Text = "Ant 2 - Connected"
                    lblAnt21.ForeColor = Color.Green
                Else
                    lblAnt21.Text = "Ant 2 - ERROR"
                    lblAnt21.ForeColor = Color.Red
                End If


                If blnAnt3 = True Then
                    lblAnt31.Text = "Ant 3 - Connected"
                    lblAnt31.ForeColor = Color.Green
                Else
                    lblAnt31.Text = "Ant 3 - ERROR"
                    lblAnt31.ForeColor = Color.Red
                End If
            Else
                If intDeviceCode = 2 Then
                    lblDeviceName2.Text = dsReader.Tables(0).Rows(0)("DeviceName")

                    If blnAnt0 = True Then
                        lblAnt02.Text = "Ant 0 - Connected"
                        lblAnt02.ForeColor = Color.Green
                    Else
                        lblAnt02.Text = "Ant 0 - ERROR"
                        lblAnt02.ForeColor = Color.Red
                    End If
                    If blnAnt1 = True Then
                        lblAnt12.Text = "Ant 1 - Connected"
                        lblAnt12.ForeColor = Color.Green
                    Else
                        lblAnt12.Text = "Ant 1 - ERROR"
                        lblAnt12.ForeColor = Color.Red
                    End If


                    If blnAnt2 = True Then
                        lblAnt22.Text = "Ant 2 - Connected"
                        lblAnt22.ForeColor = Color.Green
                    Else
                        lblAnt22.Text = "Ant 2 - ERROR"
                        lblAnt22.ForeColor = Color.Red
                    End If


                    If blnAnt3 = True Then
                        lblAnt32.Text = "Ant 3 - Connected"
                        lblAnt32.ForeColor = Color.Green
                    Else
                        lblAnt32.Text = "Ant 3 - ERROR"
                        lblAnt32.ForeColor = Color.Red
                    End If
                End If
            End If
        End If

    End Sub
    ' ----------------------------------------------------
    ' Name:         frmMainReader_KeyUp
    ' Date:         2 Jul 2017
    ' Comment:      Show hidden form for testing webservice
    ' ----------------------------------------------------
    Private Sub frmMainReader_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyData
            ' Ctrl+Q reaches the form even when a child control has focus, because KeyPreview is
            ' set at the end of load.
            Case Keys.Control Or Keys.Q
                Dim frm As frmNavisionWebserviceTest = New frmNavisionWebserviceTest()
                frm.ShowDialog()
        End Select
    End Sub

    ' ----------------------------------------------------
    ' Name:         frmMain_Load
    ' Date:         13 Jun 2017
    ' Comment:      Start Button
    ' ----------------------------------------------------
    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try

            Me.Text = "RFiD Hay Bale Reader     " & String.Format("Version - {0}", My.Application.Info.Version.ToString)
            SplitContainer1.SplitterDistance = 200
            SplitContainer2.SplitterDistance = 30
            lblIPAddress.Text = "IP Address : " & clsNetwork.GetMachineIPAddress()
            lblComputerName.Text = "Computer Name : " & Environment.MachineName


            Dim strDatabase() As String, intLoop As Integer
            strDatabase = Split(g_strConnectionString, ";")

            For intLoop = 0 To strDatabase.Length - 1
                ' The whole "Data Source=..." and "Initial Catalog=..." parts are shown, key
                ' included. The match ignores case.
                If InStr(LCase(strDatabase(intLoop)), "data source") > 0 Then
                    lblSQLServer.Text = strDatabase(intLoop)
                Else
                    If InStr(LCase(strDatabase(intLoop)), "initial catalog") > 0 Then
                        lblSQLDatabase.Text = strDatabase(intLoop)
                    End If
                End If
            Next

            clsDbhPhotocell.ChangeActiveStatus()
            m_tmrChangePhotocellStatus = New Timer
            ' 18,000,000 ms is 5 hours between photocell status changes.
            m_tmrChangePhotocellStatus.Interval = 18000000
            m_tmrChangePhotocellStatus.Enabled = True

            m_strIpAddress1 = clsDbhDevice.GetIPAddress(1)
            m_strIpAddress2 = clsDbhDevice.GetIPAddress(2)

            GetPhotocellSettings()

            Reader_HealthCheck(m_strIpAddress1, 1)
            Reader_HealthCheck(m_strIpAddress2, 2)
            Populate_dg()

            m_tmrRefreshStatus = New Timer
            If String.IsNullOrEmpty(clsDbhConfiguration.GetValue("HealthCheckTimer")) = True OrElse CDbl(clsDbhConfiguration.GetValue("HealthCheckTimer")) <= 0 Then
                m_tmrRefreshStatus.Interval = 5000
            Else
                ' The setting is in seconds and may be fractional, so "2.5" gives 2500 ms. An
                ' empty setting, or one not above zero, gives 5000 ms.
                m_tmrRefreshStatus.Interval = CInt(1000 * CDbl(clsDbhConfiguration.GetValue("HealthCheckTimer")))
            End If

            ' The timer starts off while the flag starts on. The first completed read cycle
            ' therefore runs a health check and then enables the timer.
            m_tmrRefreshStatus.Enabled = False
            m_blnHealthCheck = True

            If String.IsNullOrEmpty(clsDbhConfiguration.GetValue("BatchPollingTimer")) = True Then
                ' Seconds; this is read on every loop pass of the reader worker, so changes apply
                ' without a restart.
                m_intBatchPollingTimer = 5
            Else
                m_intBatchPollingTimer = clsDbhConfiguration.GetValue("BatchPollingTimer")
            End If

            lblEntry.Text = "..."
            lblExit.Text = "..."

            ' A reader's worker starts only when that device has an IP address configured.
            If String.IsNullOrEmpty(m_strIpAddress1) = False Then
                nsAlienRFID1 = New nsAlienRFID2.clsReader
                nsAlienRFIDMonitor1 = New nsAlienRFID2.clsReader
                bg_ReadRFiD1_Start()
            End If

            If String.IsNullOrEmpty(m_strIpAddress2) = False Then
                nsAlienRFID2 = New nsAlienRFID2.clsReader
                nsAlienRFIDMonitor2 = New nsAlienRFID2.clsReader
                bg_ReadRFiD2_Start()
            End If

            bg_WebService_Start()

            If String.IsNullOrEmpty(clsDbhConfiguration.GetValue("SyncARGTTimer")) = True Then
                m_intSyncARGTTimer = 3
            Else
                m_intSyncARGTTimer = clsDbhConfiguration.GetValue("SyncARGTTimer")
            End If

            bg_ARGTSync_Start()

            bgImport_Start()
            Me.KeyPreview = True
        Catch ex As Exception
            Logging("frmKnockingBoxAuto_Load - " & ex.Message)
        End Try
    End Sub

    ' ----------------------------------------------------
    ' Name:         frmMain_FormClosing
    ' Date:         13 Jun 2017
    ' Comment:      Stop Reader
    ' ----------------------------------------------------
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        bg_ReadRFiD1_Stop()
        bg_ReadRFiD2_Stop()
        bg_WebService_Stop()
        bg_ARGTSync_Stop()
        bgImport_Stop()
    End Sub

    ' ----------------------------------------------------
    ' Name:         Populate_dg
    ' Date:         13 Jun 2017
    ' Comment:      Populate Data Display from the hBuffer Table
    ' ----------------------------------------------------
    Private Sub Populate_dg()

        Dim ds As DataSet
        ds = clsDbhBuffer.GetDataDisplay()
        dg.DataSource = ds

        ' The count is of rows returned for display from the first table.
        lblStatus.Text = "Total Count = " & ds.Tables(0).Rows.Count

    End Sub

    ' ----------------------------------------------------
    ' Name:         dg_AfterRowActivate
    ' Date:         13 Jun 2017
    ' Comment:      Disables Highlight of rows
    ' ----------------------------------------------------
    Private Sub dg_AfterRowActivate(sender As Object, e As System.EventArgs) Handles dg.AfterRowActivate
        ' Clearing the active row after each activation keeps rows from showing as selected.
        dg.ActiveRow = Nothing
    End Sub

    ' ----------------------------------------------------
    ' Name:         dg_InitializeLayout
    ' Date:         13 Jun 2017
    ' Comment:      Column Headers
    ' ----------------------------------------------------
    Private Sub dg_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dg.InitializeLayout

        dg.DisplayLayout.BorderStyle = CType(11, Infragistics.Win.UIElementBorderStyle)
        ' These names must match the columns returned by clsDbhBuffer.GetDataDisplay, or the
        ' indexer throws.
        dg.DisplayLayout.Bands(0).Columns("BufferID").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("BufferBatch").Header.Caption = "Batch"
        dg.DisplayLayout.Bands(0).Columns("BufferRFID").Header.Caption = "RFID Data"
        dg.DisplayLayout.Bands(0).Columns("BufferReaderCode").Header.Caption = "Device Code"
        dg.DisplayLayout.Bands(0).Columns("BufferDirection").Header.Caption = "Direction"
        dg.DisplayLayout.Bands(0).Columns("BufferLatitude").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("BufferLongitude").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("BufferCreated").Header.Caption = "Time"
        dg.DisplayLayout.Bands(0).Columns("BufferCreated").Format = "dd/MM/yyyy HH:mm:ss"
        dg.DisplayLayout.Bands(0).Columns("BufferIsSent").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("BufferSentDateTime").Hidden = True

    End Sub

    ' ----------------------------------------------------
    ' Name:         m_tmrRefreshStatus_Tick
    ' Date:         14 Jun 2017
    ' Comment:      Refresh Field
    ' ----------------------------------------------------
    Private Sub m_tmrRefreshStatus_Tick(sender As Object, e As System.EventArgs) Handles m_tmrRefreshStatus.Tick
        ' The timer stops itself here. Whichever reader's RunWorkerCompleted runs the check turns it
        ' back on.
        m_tmrRefreshStatus.Enabled = False
        m_blnHealthCheck = True
    End Sub

    ' ----------------------------------------------------
    ' Name:         m_tmrChangePhotocellStatus_Tick
    ' Date:         8 Jul 2017
    ' Comment:      Timer to change photocell status
    ' ----------------------------------------------------
    Private Sub m_tmrChangePhotocellStatus_Tick(sender As Object, e As EventArgs) Handles m_tmrChangePhotocellStatus.Tick
        ' The interval restarts only after ChangeActiveStatus returns.
        m_tmrChangePhotocellStatus.Enabled = False
        clsDbhPhotocell.ChangeActiveStatus()
        m_tmrChangePhotocellStatus.Enabled = True
    End Sub

    ' ----------------------------------------------------
    ' Name:         ReaderConfigurationToolStripMenuItem_Click
    ' Date:         22 Jun 2017
    ' Comment:      Open Reader Configuration Form
    ' ----------------------------------------------------
    Private Sub ReaderConfigurationToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ReaderConfigurationToolStripMenuItem.Click
        ' All workers but the import worker are stopped before the dialog opens and restarted after
        ' it closes. The reader workers restart with the IP addresses read at load time.
        bg_ReadRFiD1_Stop()
        bg_ReadRFiD2_Stop()
        bg_WebService_Stop()
        bg_ARGTSync_Stop()

        Dim frm As frmReaderConfiguration = New frmReaderConfiguration
        frm.ShowDialog()

        bg_WebService_Start()

        bg_ARGTSync_Start()

        If String.IsNullOrEmpty(m_strIpAddress1) = False Then
            bg_ReadRFiD1_Start()
        End If

        If String.IsNullOrEmpty(m_strIpAddress2) = False Then
            bg_ReadRFiD2_Start()
        End If

    End Sub

    ' ----------------------------------------------------
    ' Name:         DatabaseToolStripMenuItem_Click
    ' Date:         23 Jun 2017
    ' Comment:      Call upon Database and Path Update
    ' ----------------------------------------------------
    Private Sub DatabaseToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles DatabaseToolStripMenuItem.Click
        bg_ReadRFiD1_Stop()
        bg_ReadRFiD2_Stop()
        bg_WebService_Stop()
        bg_ARGTSync_Stop()

        ' The workers stay stopped while the connection settings may change, so none of them uses
        ' the old connection string in the meantime.
        mdlStartUpCheckFirstTimeRun.CheckFirstTimeRun(True)

        bg_WebService_Start()

        bg_ARGTSync_Start()

        If String.IsNullOrEmpty(m_strIpAddress1) = False Then
            bg_ReadRFiD1_Start()
        End If

        If String.IsNullOrEmpty(m_strIpAddress2) = False Then
            bg_ReadRFiD2_Start()
        End If

    End Sub

    ' ----------------------------------------------------
    ' Name:         DispayToolStripMenuItem_Click
    ' Date:         26 Jun 2017
    ' Comment:      Change Healthcheck Timer
    ' ----------------------------------------------------
    Private Sub DispayToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles DispayToolStripMenuItem.Click

        Dim strPrompt As String, strValue As String, strInput As String

        strPrompt = "Enter Health Check Timer Polling in seconds"
        strValue = clsDbhConfiguration.GetValue("HealthCheckTimer")
        If String.IsNullOrEmpty(strValue) = True Then
            ' 30 is only the value pre-filled in the box.
            strValue = 30
        End If

        Do While True
            strInput = InputBox(strPrompt, "Health Check Timer", strValue)
            ' InputBox returns an empty string on Cancel, which ends the prompt. Any other text
            ' that is not a number above zero asks again.
            If IsNumeric(strInput) = False OrElse CInt(strInput) <= 0 Then
                If String.IsNullOrEmpty(strInput) = True Then
                    ' User cancelling
                    Exit Do
                Else
                    strPrompt = "Value has to be numeric only. Enter Health Check Timer Polling in seconds"
                End If
            Else
                ' The setting is read again to choose between Insert and Update.
                strValue = clsDbhConfiguration.GetValue("HealthCheckTimer")
                If String.IsNullOrEmpty(strValue) = True Then
                    ' CInt rounds decimals, so "7.6" is stored as 8 seconds.
                    clsDbhConfiguration.Insert("HealthCheckTimer", CInt(strInput), "Health check timer - check system connection status")
                Else
                    clsDbhConfiguration.Update("HealthCheckTimer", New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@ConfigurationValue", CInt(strInput))})
                End If
                ' The new interval applies from the next time the timer is enabled.
                m_tmrRefreshStatus.Interval = 1000 * CInt(strInput)
                m_tmrRefreshStatus.Enabled = False
                ' The next completed read runs a health check and enables the timer again.
                m_blnHealthCheck = True
                Exit Do
            End If
        Loop

    End Sub

    ' ----------------------------------------------------
    ' Name:         BatchNumberPollingToolStripMenuItem_Click
    ' Date:         27 Jun 2017
    ' Comment:      Change Batch Polling Timer
    ' ----------------------------------------------------
    Private Sub BatchNumberPollingToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles BatchNumberPollingToolStripMenuItem.Click

        Dim strPrompt As String, strValue As String, strInput As String

        strPrompt = "Enter Batch Polling Timer in seconds"
        strValue = clsDbhConfiguration.GetValue("BatchPollingTimer")
        If String.IsNullOrEmpty(strValue) = True Then
            strValue = 30
        End If


        Do While True
            strInput = InputBox(strPrompt, "Health Check Timer", strValue)
            If IsNumeric(strInput) = False Then
                If String.IsNullOrEmpty(strInput) = True Then
                    ' User cancelling
                    Exit Do
                Else
                    strPrompt = "Value has to be numeric only. Enter Batch Polling Timer in seconds"
                End If

            Else
                strValue = clsDbhConfiguration.GetValue("BatchPollingTimer")
                If String.IsNullOrEmpty(strValue) = True Then
                    clsDbhConfiguration.Insert("BatchPollingTimer", CInt(strInput), "Batch Polling Timer - in number of seconds")
                Else
                    clsDbhConfiguration.Update("BatchPollingTimer", New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@ConfigurationValue", CInt(strInput))})
                End If
                ' This takes effect on the reader worker's next batch check.
                m_intBatchPollingTimer = CInt(strInput)
                Exit Do

            End If
        Loop

    End Sub

    ' ----------------------------------------------------
    ' Name:         UserNameToolStripMenuItem_Click
    ' Date:         17 Aug 2017
    ' Comment:      Update Username
    ' ----------------------------------------------------
    Private Sub UserNameToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles UserNameToolStripMenuItem.Click

        Dim strPrompt As String, strValue As String, strInput As String

        strPrompt = "Enter web serivce username"
        strValue = clsDbhConfiguration.GetValue("wsUserName")
        If String.IsNullOrEmpty(strValue) = True Then
            strValue = "[Blank]"
        End If

        ' Cancel, or OK on the "[Blank]" display text, keeps the stored value.
        strInput = InputBox(strPrompt, "Web Serivce User Name", strValue)
        If strInput = "" OrElse strInput = "[Blank]" Then Exit Sub

        strValue = clsDbhConfiguration.GetValue("wsUserName")
        If String.IsNullOrEmpty(strValue) = True Then
            clsDbhConfiguration.Insert("wsUserName", strInput, "Web service user name")
        Else
            clsDbhConfiguration.Update("wsUserName", New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@ConfigurationValue", strInput)})
        End If

    End Sub

End Class
