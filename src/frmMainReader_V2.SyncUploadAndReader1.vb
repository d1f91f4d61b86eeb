#Region " Imports "

Option Explicit On

Imports nsAlienRFID2

#End Region

Partial Public Class frmMainReader_V2
    Inherits System.Windows.Forms.Form

    Private WithEvents m_tmrRefreshStatus As Timer
    Private WithEvents m_tmrChangePhotocellStatus As Timer

#Region " AR-GT Sync"

    Private WithEvents nsAlienRFID1 As clsReader
    Private WithEvents nsAlienRFIDMonitor1 As clsReader

    Private WithEvents nsAlienRFID2 As clsReader
    Private WithEvents nsAlienRFIDMonitor2 As clsReader
    Private WithEvents bg_ARGTSync As System.ComponentModel.BackgroundWorker
    Private Sub bg_ARGTSync_Start()

        Try
            ' m_intSyncARGTTimer is in hours (3 when none is saved). The timer stays off while a
            ' sync runs and is switched back on when a sync ends, with or without an error, but not after a cancel.
            m_tmrARGTSync.Interval = m_intSyncARGTTimer * 3600000
            m_tmrARGTSync.Enabled = False

            bg_ARGTSync = New System.ComponentModel.BackgroundWorker

            bg_ARGTSync.WorkerSupportsCancellation = True
            bg_ARGTSync.WorkerReportsProgress = True

            bg_ARGTSync.RunWorkerAsync()

        Catch ex As Exception
            Logging(String.Format("bg_ARGTSync_Start - {0}", ex.Message))
        End Try

    End Sub
    Private Sub bg_ARGTSync_Stop()

        Try
            blnARGTSync_Exit = True
            bg_ARGTSync.CancelAsync()
        Catch ex As Exception
            Logging(String.Format("bg_ARGTSync_Stop - {0}", ex.Message))
        End Try

    End Sub
    Private Sub bg_ARGTSync_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg_ARGTSync.DoWork

        Dim objWebService As New clsWebService
        Dim strDefaultDevice As String = clsDbhDevice.GetDefault
        Dim msg As String = ""

        objWebService.RequestARGT(strDefaultDevice, msg)

        ' Cancellation is only checked after RequestARGT returns, so a running request is not
        ' interrupted.
        If bg_ARGTSync.CancellationPending Then
            e.Cancel = True
        End If

    End Sub
    Private Sub bg_ARGTSync_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg_ARGTSync.RunWorkerCompleted

        Try
            ' After an error the next sync is scheduled as after a completed one.
            If (e.Error IsNot Nothing) Then
                Logging("bg_ARGTSync - " & e.Error.Message)
                m_tmrARGTSync.Enabled = True
            ElseIf e.Cancelled Then

                bg_ARGTSync.Dispose()
                ' Resetting the flag lets a later tick start the sync again.
                blnARGTSync_Exit = False
                m_tmrARGTSync.Enabled = False
            Else
                m_tmrARGTSync.Enabled = True
            End If

        Catch ex As Exception

        End Try

    End Sub
    Private Sub m_tmrARGTSync_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrARGTSync.Tick

        ' The timer is stopped before starting, so a tick cannot start a second sync while one is
        ' running.
        m_tmrARGTSync.Enabled = False

        If blnARGTSync_Exit = False Then
            bg_ARGTSync_Start()
        End If

    End Sub

#End Region

#Region " Web Service "

    Private WithEvents bg_WebService As System.ComponentModel.BackgroundWorker
    Private Sub bg_WebService_Start()

        Try
            bg_WebService = New System.ComponentModel.BackgroundWorker

            bg_WebService.WorkerSupportsCancellation = True
            bg_WebService.WorkerReportsProgress = True

            bg_WebService.RunWorkerAsync()
        Catch ex As Exception
        End Try

    End Sub
    Private Sub bg_WebService_Stop()

        Try
            m_blnExitWebService = True
            bg_WebService.CancelAsync()
        Catch ex As Exception

        End Try

    End Sub
    Private Sub bg_WebService_DoWork(ByVal sender As object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg_WebService.DoWork
        Dim lngTickCount, lngTicksToSleep As Long

        Try
            Dim objWebService As New clsWebService
            Dim dsBuffer As DataSet
            Dim strRegistrationNo As String = ""

            Dim dteCreated As Date
            Dim uniqueID As Guid
            Dim direction As clsWebService.Direction
            Dim msg As String

            Dim lngCurrentBufferBatch As Long
            Dim lngBufferBatch As Long
            Dim strBufferReaderName As String
            Dim strRFID As String
            Dim strTagNo As String
            Dim blnOk As Boolean
            Dim intIndex As Integer

            ' Only unsent rows are selected, oldest first.
            Dim strSql As String = "SELECT BufferID, BufferBatch, BufferRFID, BufferReaderName, BufferReaderCode, BufferDirection, BufferLatitude, BufferLongitude, BufferCreated, BufferIsSent, BufferSentDateTime" & _
                                    " FROM hBuffer" & _
                                    " WHERE(hBuffer.BufferIsSent = @BufferIsSent)" & _
                                    " ORDER BY BufferCreated"

            'Get the unsent hBuffer rows
            Using cnSelect As New SqlClient.SqlConnection(g_strConnectionString)

                Dim cmdSelect As New SqlClient.SqlCommand(strSql, cnSelect)

                Dim da As SqlClient.SqlDataAdapter

                cnSelect.Open()

                With cmdSelect
                    .Parameters.AddWithValue("@BufferIsSent", False).Value = False
                End With

                dsBuffer = New DataSet
                da = New SqlClient.SqlDataAdapter(cmdSelect)
                da.Fill(dsBuffer, "hBuffer")

                cnSelect.Close()

            End Using

            Using cnUpdate As New SqlClient.SqlConnection(g_strConnectionString)

                cnUpdate.Open()

                For intIndex = 0 To dsBuffer.Tables(0).Rows.Count - 1

                    If bg_WebService.CancellationPending Then
                        Exit For
                    End If

                    uniqueID = CType(dsBuffer.Tables(0).Rows(intIndex).Item("BufferID"), Guid)
                    strRFID = CType(dsBuffer.Tables(0).Rows(intIndex).Item("BufferRFID"), String)
                    lngBufferBatch = CLng(dsBuffer.Tables(0).Rows(intIndex).Item("BufferBatch"))
                    strBufferReaderName = CType(dsBuffer.Tables(0).Rows(intIndex).Item("BufferReaderName"), String)

                    ' Or does not short-circuit, so both lookups always run.
                    blnOk = clsDbhTag.CheckRFiDTag(cnUpdate, strRFID) Or clsDbxVehicle.CheckRFiDTag(cnUpdate, strRFID)

                    If blnOk Then

                        ' A vehicle tag is not forwarded itself. Its decoded registration stays in
                        ' strRegistrationNo for the tag rows after it in the same batch, which
                        ' relies on the BufferCreated ordering.
                        If clsDbxVehicle.CheckRFiDTag(cnUpdate, strRFID) Then
                            strRegistrationNo = mdlApplication.ConvertHexidecimalToString(strRFID)
                            strRegistrationNo = clsGeneralMethods.CleanInput(strRegistrationNo)
                        Else
                            strTagNo = clsDbhTag.GetTagNo(cnUpdate, strRFID)

                            ' The registration is cleared when the batch changes, so it never
                            ' carries into another batch. lngCurrentBufferBatch starts at 0 on
                            ' each pass.
                            If lngCurrentBufferBatch <> lngBufferBatch Then
                                strRegistrationNo = ""
                            End If

                            If clsDbxVehicle.GetID(cnUpdate, strRegistrationNo) = Nothing Then

                                ' Only i or o, in either case, map to a direction. Any other value
                                ' is sent as Undefined.
                                Select Case LCase(dsBuffer.Tables(0).Rows(intIndex).Item("BufferDirection"))
                                    Case "i" : direction = clsWebService.Direction.Inbound
                                    Case "o" : direction = clsWebService.Direction.OutBound
                                    Case Else : direction = clsWebService.Direction.Undefined
                                End Select

                                dteCreated = CDate(dsBuffer.Tables(0).Rows(intIndex).Item("BufferCreated"))

                                msg = ""
                                ' Latitude and longitude are sent as 0, matching the 0, 0 the
                                ' reader stores.
                                objWebService.Insert(strRFID, lngBufferBatch, strBufferReaderName, dteCreated, 0, 0, direction, strTagNo, strRegistrationNo, msg)

                                Call clsDbxLogging.Insert(Now, String.Format("WEB - {0}", msg))
                                Call clsDbxLogging.Insert(Now, String.Format("RFiD - {0}", strRFID))
                                Call clsDbxLogging.Insert(Now, String.Format("Tag - {0}", strTagNo))
                                Call clsDbxLogging.Insert(Now, String.Format("Reg - {0}", strRegistrationNo))

                            End If

                        End If

                    End If

                    ' Every row that is reached is marked sent, including unknown tags, vehicle
                    ' tags and skipped rows, so none is retried. Rows left after a cancel or an
                    ' exception stay unsent for the next pass.
                    clsDbhBuffer.Update(cnUpdate, uniqueID, New SqlClient.SqlParameter("@BufferIsSent", True), New SqlClient.SqlParameter("@BufferSentDateTime", Now))

                    lngCurrentBufferBatch = lngBufferBatch

                Next

                cnUpdate.Close()

            End Using

        Catch ex As Exception

            ' A caught error is reported as a cancel, so the completed handler restarts the pass,
            ' after the same 60 second wait below, unless a stop was requested.
            e.Cancel = True

            Call clsDbxLogging.Insert(Now, String.Format("ERROR - {0}", ex.Message))

        End Try

        'Wait before the next pass
        lngTickCount = Environment.TickCount
        ' This gives one pass per minute. The worker waits 60000 ms before completing,
        ' which triggers the restart, and stops waiting as soon as a cancel is requested.
        lngTicksToSleep = 60000

        ' The difference is taken modulo 2^32, so the wait also ends when the tick count wraps.
        Do While ((System.Environment.TickCount - lngTickCount) And &HFFFFFFFFL) < lngTicksToSleep
            Threading.Thread.Sleep(100)
            If bg_WebService.CancellationPending Then
                Exit Do
            End If
        Loop

        If bg_WebService.CancellationPending Then
            e.Cancel = True
        End If

    End Sub
    Private Sub bg_WebService_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg_WebService.RunWorkerCompleted

        Try

            If (e.Error IsNot Nothing) Then

            ElseIf e.Cancelled Then             'Operation was cancelled

                ' m_blnExitWebService tells a requested stop apart from a cancel caused by an
                ' error.
                If m_blnExitWebService Then
                    bg_WebService.Dispose()
                    m_blnExitWebService = False
                Else
                    'Restart the operation
                    bg_WebService_Start()
                End If

            Else                                'Operation ran to completion
                bg_WebService_Start()
            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Background Reader 1"

    Private WithEvents bg_ReadRFiD1 As System.ComponentModel.BackgroundWorker
    Private Sub bg_ReadRFiD1_Start()

        Try
            bg_ReadRFiD1 = New System.ComponentModel.BackgroundWorker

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
    Private Sub bg_ReadRFiD1_DoWork(ByVal sender As object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bg_ReadRFiD1.DoWork

        ' Cleared on every run because the previous run ended by setting it.
        m_blnExitRF1 = False

        Dim strTag As String

        Try
            m_strRFiDData = ""

            nsAlienRFID1.ConnectAndLogin(m_strIpAddress1, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))

            'Alien RFID 1
            System.Threading.Thread.Sleep(1000)

            m_strReaderNumber1 = nsAlienRFID1.ReaderNumber
            m_strReaderName1 = clsDbhDevice.GetName(m_strIpAddress1)

            Do

                Dim i, j As Integer
                Dim strCurBatch As String
                Dim dteCurBatch As Date
                Dim dteNow As Date
                Dim chrCurBatchDirection As Char
                Dim chrTagDirection As Char

                Dim strTagLines() As String
                Dim strTagFields() As String

                Dim midField(10) As String

                'Get NEW Batch No - 150510150931
                If String.IsNullOrEmpty(m_strBatchNumber) Then
                    m_strBatchNumber = Format(Now(), "yyMMddHHmmss")
                Else
                    'Check if the batch is greater than polling time from last scan
                    'Convert to Date - 10/05/15 15:09:31
                    midField(0) = Mid(m_strBatchNumber, 5, 2)
                    midField(1) = "/"
                    midField(2) = Mid(m_strBatchNumber, 3, 2)
                    midField(3) = "/"
                    midField(4) = Mid(m_strBatchNumber, 1, 2)
                    midField(5) = " "
                    midField(6) = Mid(m_strBatchNumber, 7, 2)
                    midField(7) = ":"
                    midField(8) = Mid(m_strBatchNumber, 9, 2)
                    midField(9) = ":"
                    midField(10) = Mid(m_strBatchNumber, 11, 2)

                    ' The pieces give dd/MM/yy HH:mm:ss, so batch 150510150931 becomes "10/05/15
                    ' 15:09:31", read day-first whatever the culture.
                    strCurBatch = String.Concat(midField)
                    dteCurBatch = Date.ParseExact(strCurBatch, "dd/MM/yy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                    dteNow = Now

                    ' A batch lasts m_intBatchPollingTimer seconds from its start, not from the
                    ' last read. With 30, batch 150510150931 is replaced by the first pass at or
                    ' after 15:10:01.
                    If DateDiff(DateInterval.Second, dteCurBatch, dteNow) >= m_intBatchPollingTimer Then
                        m_strBatchNumber = Format(Now(), "yyMMddHHmmss")
                    End If

                End If

                m_strRFiDData = nsAlienRFID1.TagList               'Get read tags from memory

                ' (No Tags) means nothing was read, and the loop polls again after 100 ms.
                If InStr(m_strRFiDData, "(No Tags)") > 0 Then

                Else

                    strTagLines = Split(m_strRFiDData, vbNewLine)    'Format example - "Tag:X1 X2 X3 X4 X5 X6 X7 X8 X9, YYY-MM-DD HH:MM:SS"

                    'Get Batch Direction (O or I)

                    Using cnBufferSelect As New SqlClient.SqlConnection(g_strConnectionString)

                        cnBufferSelect.Open()

                        chrCurBatchDirection = "X"

                        For i = 0 To strTagLines.Length - 1

                            strTagFields = Split(strTagLines(i), ",", , CompareMethod.Binary)
                            strTag = Replace(strTagFields(0), "Tag:", "")

                            chrCurBatchDirection = clsDbhBuffer.GetDirection(cnBufferSelect, strTag, m_strBatchNumber)

                            If chrCurBatchDirection <> "X" Then
                                Exit For
                            End If

                        Next

                        If chrCurBatchDirection = "X" Then
                            chrCurBatchDirection = "I"
                        End If

                        'Buffer and log each tag
                        For j = 0 To strTagLines.Length - 1

                            strTagFields = Split(strTagLines(j), ",", , CompareMethod.Binary)
                            strTag = Replace(strTagFields(0), "Tag:", "")
                            strTag = Replace(strTag, " ", "")
                            chrTagDirection = chrCurBatchDirection

                            ' Order matters here. Vehicle tags are always buffered, and an unseen
                            ' tag is buffered with the batch direction. A seen tag is buffered
                            ' only when CheckReturn is False, and then with the opposite
                            ' direction.
                            If clsDbxVehicle.CheckRFiDTag(cnBufferSelect, strTag) Then               'Chip/Pallet serial is a vehicle RFiD number

                                'Add direct to Queue buffer
                                clsDbhBuffer.Insert(cnBufferSelect, m_strBatchNumber, strTag, m_strReaderName1, m_strReaderNumber1, chrCurBatchDirection, 0, 0, Date.Now, False, Nothing)

                            ElseIf clsDbhBuffer.Check(cnBufferSelect, strTag) = False Then           'Can be Inbound OR Outbound

                                'Add to Inbound buffer
                                clsDbhBuffer.Insert(cnBufferSelect, m_strBatchNumber, strTag, m_strReaderName1, m_strReaderNumber1, chrCurBatchDirection, 0, 0, Date.Now, False, Nothing)

                            ElseIf clsDbhBuffer.CheckReturn(cnBufferSelect, strTag, chrTagDirection) = False Then     'Is an Inbound that resulted in an Outbound before 'BATCH' went to zero

                                'Add to Inbound buffer
                                Select Case chrTagDirection

                                    Case "I"
                                        ' The flipped direction is this tag's only, and it is what
                                        ' the log row below records; the next tags keep the batch's.
                                        chrTagDirection = "O"          'Change direction
                                    Case "O"
                                        chrTagDirection = "I"          'Change direction

                                End Select

                                clsDbhBuffer.Insert(cnBufferSelect, m_strBatchNumber, strTag, m_strReaderName1, m_strReaderNumber1, chrTagDirection, 0, 0, Date.Now, False, Nothing)

                            End If

                            ' Every read line is logged, whether or not it was buffered.
                            clsDbhBufferLog.Insert(cnBufferSelect, m_strBatchNumber, strTag, m_strReaderName1, m_strReaderNumber1, chrTagDirection, 0, 0, Date.Now, Date.Now)

                        Next

                        cnBufferSelect.Close()

                    End Using

                    ' One non-empty tag list ends the run, so the completed handler refreshes the
                    ' grid and starts a new run. m_strBatchNumber is kept between runs.
                    m_blnExitRF1 = True

                End If

                Threading.Thread.Sleep(100)

                If Me.bg_ReadRFiD1.CancellationPending Then
                    m_blnExitRF1 = True
                End If

            Loop Until m_blnExitRF1 = True

            nsAlienRFID1.Disconnect()

        Catch ex As Exception

            e.Cancel = True
            nsAlienRFID1.Disconnect()

        End Try

        If Me.bg_ReadRFiD1.CancellationPending Then
            e.Cancel = True
        End If

    End Sub
    Private Sub bg_ReadRFiD1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bg_ReadRFiD1.RunWorkerCompleted

        Try

            If (e.Error IsNot Nothing) Then

            ElseIf e.Cancelled Then             'Operation was cancelled

                If m_blnExit1 Then
                    'Clean up
                    bg_ReadRFiD1.Dispose()
                    m_blnExit1 = False
                Else
                    'Restart the operation
                    clsGeneralMethods.DelaymSeconds(10000)
                    ' Restart comes after the 10 second delay above, so a failing reader is
                    ' retried no more than once every 10 seconds.
                    bg_ReadRFiD1_Start()
                End If

            Else                                'Operation ran to completion

                'Refresh the DG
                Populate_dg()
                Threading.Thread.Sleep(100)
                Application.DoEvents()

                ' The health check runs only after a completed read, once per m_blnHealthCheck
                ' request. The refresh timer is switched back on afterwards.
                If m_blnHealthCheck Then
                    Reader_HealthCheck(m_strIpAddress1, 1)
                    m_blnHealthCheck = False
                    m_tmrRefreshStatus.Enabled = True
                End If

                bg_ReadRFiD1_Start()

            End If

        Catch ex As Exception
            ' A failed grid refresh or health check must not stop the reader.
            Logging("bg_ReadRFiD1_RunWorkerCompleted - " & ex.Message)
            bg_ReadRFiD1_Start()
        End Try

    End Sub

#End Region

End Class
