Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.ComponentModel
Imports System.net.Mail
Imports System.Data.OleDb

Partial Public Class frmMainReader

    Inherits System.Windows.Forms.Form

#Region "Entry / Exit Photos Settings"
    Private WithEvents nsAlienRFID1 As nsAlienRFID2.clsReader
    Private WithEvents nsAlienRFIDMonitor1 As nsAlienRFID2.clsReader
    Private WithEvents nsAlienRFID2 As nsAlienRFID2.clsReader
    Private WithEvents nsAlienRFIDMonitor2 As nsAlienRFID2.clsReader

#End Region

#Region "Webservice"

    Private WithEvents bg_WebService As BackgroundWorker

    Private Sub bg_WebService_Start()
        Try
            'Setup WebService Thread
            bg_WebService = New BackgroundWorker
            bg_WebService.WorkerSupportsCancellation = True
            bg_WebService.WorkerReportsProgress = True
            bg_WebService.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bg_WebService_Stop()
        Try
            ' Setting this before cancelling makes the completed handler dispose the worker
            ' instead of restarting it.
            m_blnExitWebService = True
            bg_WebService.CancelAsync()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bg_WebService_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg_WebService.DoWork

        Try

            Dim oWebService As New clsWebService
            Dim Direction As clsWebService.Direction
            Dim ds As DataSet
            Dim dtCreated As DateTime
            Dim id As Guid
            Dim lngBatch As Long
            Dim strRFiD As String
            Dim strBufferReaderName As String
            Dim strSQL As String
            Dim strTagSerialNo As String
            Dim timerTickCount As Long
            Dim timeDelayMiliSecs As Long
            Dim strErrorMessage, strHexTagNo As String

            ' Only unsent buffer rows are selected, oldest first. The inner join means a buffer
            ' row whose RFID has no hTag record is never picked up.
            strSQL = "SELECT hBuffer.BufferID, hBuffer.BufferBatch, hBuffer.BufferRFID, hBuffer.BufferReaderName, hBuffer.BufferDirection, hTag.TagTagNo, hBuffer.BufferIsSent, hBuffer.BufferCreated FROM hTag INNER JOIN hBuffer ON hTag.TagRFiD = hBuffer.BufferRFID WHERE(hBuffer.BufferIsSent = @BufferIsSent) ORDER BY hBuffer.BufferCreated"

            Using conn As New SqlClient.SqlConnection(g_strConnectionString)
                Dim command As New SqlClient.SqlCommand(strSQL, conn)
                conn.Open()
                command.Parameters.AddWithValue("@BufferIsSent", False).Value = False
                ds = New DataSet
                Dim da As New SqlClient.SqlDataAdapter(command)
                da.Fill(ds, "hBuffer")
                conn.Close()
            End Using

            ' Loop one by one while not cancelled
            Using connUpdateBuffer As New SqlClient.SqlConnection(g_strConnectionString)
                connUpdateBuffer.Open()
                For intRow As Integer = 0 To ds.Tables(0).Rows.Count - 1

                    ' Check cancel pending function.
                    If bg_WebService.CancellationPending Then
                        Exit For
                    End If

                    id = ds.Tables(0).Rows(intRow).Item("BufferID")
                    strRFiD = ds.Tables(0).Rows(intRow).Item("BufferRFID")
                    lngBatch = ds.Tables(0).Rows(intRow).Item("BufferBatch")
                    strBufferReaderName = ds.Tables(0).Rows(intRow).Item("BufferReaderName")

                    strTagSerialNo = ds.Tables(0).Rows(intRow).Item("TagTagNo")
                    strHexTagNo = ConvertHexidecimalToString(strRFiD)

                    ' Directions are compared case-insensitively, so the "I" and "O" codes map to
                    ' Inbound and Outbound. Any other code is sent as Undefined.
                    Select Case LCase(ds.Tables(0).Rows(intRow).Item("BufferDirection"))
                        Case "i"
                            Direction = clsWebService.Direction.Inbound
                        Case "o"
                            Direction = clsWebService.Direction.OutBound
                        Case Else
                            Direction = clsWebService.Direction.Undefined
                    End Select

                    dtCreated = ds.Tables(0).Rows(intRow).Item("BufferCreated")
                    strErrorMessage = ""

                    oWebService.Insert(strRFiD, lngBatch, strBufferReaderName, dtCreated, 0, 0, Direction, strTagSerialNo, strHexTagNo, strErrorMessage)

                    'Update buffer record to sent = true
                    Call clsDbhBuffer.Update(connUpdateBuffer, id, New SqlClient.SqlParameter() {New SqlClient.SqlParameter("@BufferIsSent", True), New SqlClient.SqlParameter("@BufferSentDateTime", Now)})

                Next

                connUpdateBuffer.Close()

                ' Wait timeDelayMiliSecs before the next pass
                timerTickCount = System.Environment.TickCount()

                ' After each pass the worker waits 60 seconds and then completes. The completed
                ' handler starts a new worker, which gives a polling cycle of about one minute.
                timeDelayMiliSecs = 60000 '60 seconds

                '* Count elapsed time, stop early when cancelled ... The difference is taken modulo
                '* 2^32, so the wait also ends when the tick count wraps.
                Do While ((System.Environment.TickCount - timerTickCount) And &HFFFFFFFFL) < timeDelayMiliSecs
                    Application.DoEvents()
                    ' Check cancel pending function.
                    If bg_WebService.CancellationPending Then
                        Exit Do
                    End If
                Loop
            End Using

        Catch ex As Exception
            ' The handler treats an exception as a cancellation. It restarts the worker, after the
            ' same 60 second wait, unless bg_WebService_Stop has set the exit flag.
            e.Cancel = True
            Dim lngErrorTickCount As Long = System.Environment.TickCount
            Do While ((System.Environment.TickCount - lngErrorTickCount) And &HFFFFFFFFL) < 60000 AndAlso Not bg_WebService.CancellationPending
                Threading.Thread.Sleep(100)
            Loop
        End Try

        ' Check cancel pending function.
        If bg_WebService.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    Private Sub bg_WebService_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg_WebService.RunWorkerCompleted
        Try
            If e.Error IsNot Nothing Then
            ElseIf e.Cancelled Then
                '* Dispose the thread when it is cancelled.
                If m_blnExitWebService Then
                    bg_WebService.Dispose()
                    m_blnExitWebService = False
                Else
                    bg_WebService_Start()
                End If

            Else
                ' A normal completion also starts the next pass, so the upload loop runs until it
                ' is stopped.
                bg_WebService_Start()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Entry / Exit Photocells"

    Private WithEvents bg_Photcells As BackgroundWorker

    Private Sub bg_Photcells_Start()
        Try

            'Setup photocell Thread
            bg_Photcells = New BackgroundWorker
            bg_Photcells.WorkerSupportsCancellation = True
            bg_Photcells.WorkerReportsProgress = True
            bg_Photcells.RunWorkerAsync()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub bg_Photcells_Stop()
        Try
            ' The flag must be set before CancelAsync so the completed handler sees it and does
            ' not restart the worker.
            m_blnExitPhoto = True
            bg_Photcells.CancelAsync()
            Threading.Thread.Sleep(1000)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bg_Photcells_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg_Photcells.DoWork
        Dim _inputdata As String

        ' This is reset on every run so that a restarted worker polls again instead of exiting
        ' straight away.
        m_blnExitPE = False

        Try

            'Connect to the 2 readers that contains the photo cells connected
            If Not String.IsNullOrEmpty(m_strIpAddress1) Then
                ' Readers are reached on port 23. Each reader is connected only when its IP
                ' address is configured.
                nsAlienRFID1.ConnectAndLogin(m_strIpAddress1, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))
            End If

            If Not String.IsNullOrEmpty(m_strIpAddress2) Then
                nsAlienRFID2.ConnectAndLogin(m_strIpAddress2, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))
            End If

            'Loop while no event exists
            Do

                ' The direction is cleared on every pass, so only the first active photocell seen
                ' in a pass records a crossing. A second active cell in the same pass updates its
                ' label but inserts no extra hPhotocell row.
                m_strDirection = ""

                If Not String.IsNullOrEmpty(m_strIpAddress1) Then

                    _inputdata = nsAlienRFID1.ExternalInput

                    ' Select Case takes the first match, so if the entry and exit IPs are the
                    ' same, only the entry port is checked on this reader.
                    Select Case m_strIpAddress1
                        Case m_strPortEntryIP 'Entry
                            'Set port 1 active on screen
                            If GetPortActive(_inputdata, m_intPortEntry) Then
                                bg_Photcells.ReportProgress(1, "Active")
                                If String.IsNullOrEmpty(m_strDirection) Then
                                    m_strDirection = "In"
                                    clsDbhPhotocell.Insert("I", Now, True, False)
                                End If
                            Else
                                bg_Photcells.ReportProgress(1, "...")
                            End If
                        Case m_strPortExitIP 'Exit
                            'Set port 2 active on screen
                            If GetPortActive(_inputdata, m_intPortExit) Then
                                bg_Photcells.ReportProgress(2, "Active")
                                If String.IsNullOrEmpty(m_strDirection) Then
                                    m_strDirection = "Out"
                                    clsDbhPhotocell.Insert("O", Now, True, False)
                                End If
                            Else
                                bg_Photcells.ReportProgress(2, "...")
                            End If
                    End Select

                End If

                If Not String.IsNullOrEmpty(m_strIpAddress2) Then

                    _inputdata = nsAlienRFID2.ExternalInput

                    Select Case m_strIpAddress2
                        Case m_strPortEntryIP
                            'Set port 1 active on screen
                            If GetPortActive(_inputdata, m_intPortEntry) Then
                                bg_Photcells.ReportProgress(1, "Active")
                                If String.IsNullOrEmpty(m_strDirection) Then
                                    m_strDirection = "In"
                                    clsDbhPhotocell.Insert("I", Now, True, False)
                                End If
                            Else
                                bg_Photcells.ReportProgress(1, "...")
                            End If
                        Case m_strPortExitIP
                            'Set port 2 active on screen
                            If GetPortActive(_inputdata, m_intPortExit) Then
                                bg_Photcells.ReportProgress(2, "Active")
                                If String.IsNullOrEmpty(m_strDirection) Then
                                    m_strDirection = "Out"
                                    clsDbhPhotocell.Insert("O", Now, True, False)
                                End If
                            Else
                                bg_Photcells.ReportProgress(2, "...")
                            End If
                    End Select

                End If

                Application.DoEvents()

                ' Any recorded crossing ends the polling loop. The worker then completes without
                ' cancelling, which is what starts tag reading.
                If Not String.IsNullOrEmpty(m_strDirection) Then m_blnExitPE = True
                If bg_Photcells.CancellationPending Then m_blnExitPE = True

            Loop Until m_blnExitPE

            nsAlienRFID1.Disconnect()
            nsAlienRFID2.Disconnect()

        Catch ex As Exception
            e.Cancel = True
        End Try

        If bg_Photcells.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    Private Sub bg_Photcells_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bg_Photcells.ProgressChanged
        'Display on screen the progress status for the photocell ports
        Dim intProgressType As Integer
        intProgressType = e.ProgressPercentage
        ' Progress type 1 updates the entry label. Every other value updates the exit label.
        If intProgressType = 1 Then
            lblEntry.Text = e.UserState
        Else
            lblExit.Text = e.UserState
        End If
        Application.DoEvents()
    End Sub

    Private Sub bg_Photcells_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg_Photcells.RunWorkerCompleted

        Try
            If e.Error IsNot Nothing Then
            ElseIf e.Cancelled Then
                '* Dispose the thread when it is cancelled.
                If m_blnExitPhoto Then
                    bg_Photcells.Dispose()
                    m_blnExitPhoto = False
                Else
                    ' After a failure or cancellation without a stop request, the worker pauses
                    ' through DelaymSeconds(10000) before polling again.
                    clsGeneralMethods.DelaymSeconds(10000)
                    bg_Photcells_Start()
                End If
            Else

                ' A crossing was seen, so tag reading starts only on the readers that have an IP
                ' address configured.
                If Not String.IsNullOrEmpty(m_strIpAddress1) Then bg_ReadRFiD1_Start()
                If Not String.IsNullOrEmpty(m_strIpAddress2) Then bg_ReadRFiD2_Start()

            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Function GetPortActive(ByVal strPortData As String, ByVal intPortNumber As Integer) As Boolean
        Dim I As Integer
        Dim _Result(3) As Boolean
        Dim _PortResult As Boolean
        If (IsNumeric(strPortData)) Then
            I = CType(strPortData, Integer)
        End If
        If I >= 8 Then
            I -= 8
            _Result(3) = True
        Else
            _Result(3) = False
        End If
        If I >= 4 Then
            I -= 4
            _Result(2) = True
        Else
            _Result(2) = False
        End If
        If I >= 2 Then
            I -= 2
            _Result(1) = True
        Else
            _Result(1) = False
        End If
        If I >= 1 Then
            I -= 1
            _Result(0) = True
        Else
            _Result(0) = False
        End If
        Select Case intPortNumber
            Case 1 : _PortResult = _Result(0)
            Case 2 : _PortResult = _Result(1)
            Case 3 : _PortResult = _Result(2)
            Case 4 : _PortResult = _Result(3)
        End Select
        GetPortActive = _PortResult
    End Function

    ''' <summary>
    ''' Same bit decoding as the overload above, but returns all four flags. Index 0 holds port 1
    ''' and index 3 holds port 4.
    ''' </summary>
    Private Function GetPortActive(ByVal strPortData As String) As Boolean()
        Dim I As Integer
        Dim _Result(3) As Boolean
        If (IsNumeric(strPortData)) Then
            I = CType(strPortData, Integer)
        End If
        If I >= 8 Then
            I -= 8
            _Result(3) = True
        Else
            _Result(3) = False
        End If
        If I >= 4 Then
            I -= 4
            _Result(2) = True
        Else
            _Result(2) = False
        End If
        If I >= 2 Then
            I -= 2
            _Result(1) = True
        Else
            _Result(1) = False
        End If
        If I >= 1 Then
            I -= 1
            _Result(0) = True
        Else
            _Result(0) = False
        End If
        Return _Result
    End Function

#End Region

#Region "Reader 1"
    Private WithEvents bg_ReadRFiD1 As BackgroundWorker

    Private Sub bg_ReadRFiD1_Start()
        Try
            bg_ReadRFiD1 = New BackgroundWorker
            bg_ReadRFiD1.WorkerSupportsCancellation = True
            bg_ReadRFiD1.WorkerReportsProgress = True
            bg_ReadRFiD1.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bg_ReadRFiD1_Stop()
        Try
            m_blnExit1 = True
            bg_ReadRFiD1.CancelAsync()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "ARGT Sync "
    Private WithEvents bg_ARGTSync As BackgroundWorker

    Private Sub bg_ARGTSync_Start()
        Try
            ' 3 * 60 * 60 * 1000 = 10,800,000 ms, which is 3 hours.
            m_tmrARGTSync.Interval = 3 * 60 * 60 * 1000
            ' The timer stays off while a sync runs so ticks cannot start overlapping workers. It
            ' is switched back on when a sync ends, with or without an error (not after a cancel),
            ' so each gap is measured from the end of the previous sync.
            m_tmrARGTSync.Enabled = False

            bg_ARGTSync = New BackgroundWorker
            bg_ARGTSync.WorkerSupportsCancellation = True
            bg_ARGTSync.WorkerReportsProgress = True
            bg_ARGTSync.RunWorkerAsync()
        Catch ex As Exception
            Logging("bg_ARGTSync_Start - " & ex.Message)
        End Try
    End Sub

    Private Sub bg_ARGTSync_Stop()
        Try
            blnARGTSync_Exit = True
            bg_ARGTSync.CancelAsync()
        Catch ex As Exception
            Logging("bg_ARGTSync_Stop - " & ex.Message)
        End Try
    End Sub

    Private Sub bg_ARGTSync_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg_ARGTSync.DoWork

        Dim WebService As New clsWebService

        Dim strDBHDevice As String
        Dim strErrorMessage As String

        strDBHDevice = clsDbhDevice.GetDefault()
        strErrorMessage = ""
        WebService.RequestARGT(strDBHDevice, strErrorMessage)

        If bg_ARGTSync.CancellationPending Then
            e.Cancel = True
        End If

    End Sub

    Private Sub bg_ARGTSync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg_ARGTSync.RunWorkerCompleted

        Try
            ' After an error the next sync is scheduled as after a completed one.
            If e.Error IsNot Nothing Then
                Logging("bg_ARGTSync - " & e.Error.Message)
                m_tmrARGTSync.Enabled = True
            ElseIf e.Cancelled Then
                bg_ARGTSync.Dispose()
                blnARGTSync_Exit = False
                m_tmrARGTSync.Enabled = False
            Else
                m_tmrARGTSync.Enabled = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub m_tmrARGTSync_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_tmrARGTSync.Tick
        ' The timer is disabled first so that each tick starts at most one sync. No sync starts
        ' once a stop has been requested.
        m_tmrARGTSync.Enabled = False
        If blnARGTSync_Exit = False Then
            Call bg_ARGTSync_Start()
        End If

    End Sub

#End Region

End Class
