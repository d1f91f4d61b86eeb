Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win

Imports nsAlienRFID2

Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.IO.Ports


Partial Public Class frmMainReader
        Inherits System.Windows.Forms.Form

    Private Sub bg_ReadRFiD1_DoWork(sender As Object, e As DoWorkEventArgs) Handles bg_ReadRFiD1.DoWork
        Dim strArr() As String
        Dim strArr2() As String
        Dim strBatchTime As String
        Dim dtmLastCrossing As DateTime
        Dim dtmLast As DateTime
        Dim dtmNow As DateTime
        Dim strTime As String
        Dim strTagID As String
        Dim strPortActive As String
        Dim chrDirection As Char
        Dim chrTagDirection As Char

        ' The exit flag is reset on every start. The worker instance is new each time, but the
        ' flag is a form field.
        m_blnExitRF1 = False

        Try
            m_strRFiDData = ""

            'Connect To RFiD
            nsAlienRFID1.ConnectAndLogin(m_strIpAddress1, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))
            Threading.Thread.Sleep(1000)

            m_strReaderNumber1 = nsAlienRFID1.ReaderNumber
            m_strReaderName1 = clsDbhDevice.GetName(m_strIpAddress1)

            Do
                'Port Direction
                m_strDirection = ""

                'Check Input Ports
                strPortActive = nsAlienRFID1.ExternalInput

                ' Photocell handling runs only when this reader's IP matches the entry or exit
                ' port IP. If both port IPs are equal, the entry case wins.
                Select Case m_strIpAddress1
                    Case m_strPortEntryIP
                        'Photocell Entry
                        If GetPortActive(strPortActive, m_intPortEntry) = True Then
                            bg_ReadRFiD1.ReportProgress(1, "Active")

                            ' m_strDirection is cleared at the start of every pass, so at most one
                            ' photocell record is attempted per pass.
                            If String.IsNullOrEmpty(m_strDirection) = True Then
                                m_strDirection = "I"
                                'Entry Photocell

                                Using cn As New SqlConnection(g_strConnectionString)
                                    cn.Open()

                                    'Record New Entry
                                    dtmLastCrossing = clsDbhPhotocell.GetLastEntryDatetime(cn)

                                    ' Holding the barrier active repeats this branch every 100 ms.
                                    ' The 30-second gap stops those passes from recording more
                                    ' than one entry. Reconcile still runs on every active pass.
                                    If DateDiff(DateInterval.Second, dtmLastCrossing, Now) >= 30 Then
                                        clsDbhPhotocell.Insert(cn, "I", Now, True, False)
                                    End If
                                    clsDbhPhotocell.Reconcile(cn)

                                    cn.Close()
                                End Using
                            End If
                        Else
                            bg_ReadRFiD1.ReportProgress(1, "...")
                        End If

                    Case m_strPortExitIP
                        If GetPortActive(strPortActive, m_intPortExit) = True Then
                            bg_ReadRFiD1.ReportProgress(2, "Active")

                            If String.IsNullOrEmpty(m_strDirection) = True Then
                                m_strDirection = "O"
                                'Exit Photocell

                                Using cn As New SqlConnection(g_strConnectionString)
                                    cn.Open()

                                    'Record New Entry
                                    dtmLastCrossing = clsDbhPhotocell.GetLastEntryDatetime(cn)

                                    If DateDiff(DateInterval.Second, dtmLastCrossing, Now) >= 30 Then
                                        clsDbhPhotocell.Insert(cn, "O", Now, True, False)
                                    End If
                                    clsDbhPhotocell.Reconcile(cn)

                                    cn.Close()
                                End Using
                            End If
                        Else
                            bg_ReadRFiD1.ReportProgress(2, "...")
                        End If

                End Select

                'Start New Batch
                If String.IsNullOrEmpty(m_strBatchNumber1) = True Then
                    ' A batch number is the Julian date text followed by the HHmmss time. The
                    ' batch check below depends on the time being the final six characters.
                    m_strBatchNumber1 = clsGeneralMethods.ConvertDateToJulian(Now) & Format(Now, "HHmmss")
                Else
                    ' The last six characters of the batch number are the HHmmss time it was
                    ' opened. They are rebuilt as a time on today's date, or yesterday's when that
                    ' lies ahead (a batch opened before midnight), to measure how old the batch is.
                    strBatchTime = Microsoft.VisualBasic.Right(m_strBatchNumber1, 6)

                    strTime = Mid(strBatchTime, 1, 2) & ":" & Mid(strBatchTime, 3, 2) & ":" & Mid(strBatchTime, 5, 2)
                    dtmLast = Today.Add(TimeSpan.Parse(strTime))
                    dtmNow = Now
                    If dtmLast > dtmNow Then dtmLast = dtmLast.AddDays(-1)

                    ' Example: a batch ending "140509" with m_intBatchPollingTimer = 300 is kept
                    ' until 14:10:09. From then on the next pass opens a new batch.
                    If DateDiff(DateInterval.Second, dtmLast, dtmNow) >= m_intBatchPollingTimer Then
                        m_strBatchNumber1 = clsGeneralMethods.ConvertDateToJulian(Now) & Format(Now, "HHmmss")
                    End If
                End If

                m_strRFiDData = nsAlienRFID1.TagList

                ' The reader reports an empty list as "(No Tags)". In that case nothing is written
                ' and polling continues.
                If InStr(m_strRFiDData, "(No Tags)") > 0 Then
                    'No Tags Read
                Else
                    ' Each line is one tag. Its first comma field is the tag ID with a "Tag:"
                    ' prefix.
                    strArr = Split(m_strRFiDData, vbNewLine)    'New Line

                    Using cn As New SqlConnection(g_strConnectionString)
                        cn.Open()

                        chrDirection = "X"c

                        'Get Device Antenna Direction
                        For i As Integer = 0 To strArr.Length - 1
                            strArr2 = Split(strArr(i), ",")
                            strTagID = Replace(strArr2(0), "Tag:", "")

                            If clsDbhBuffer.Check(cn, strTagID) = True Then
                                chrDirection = clsDbhBuffer.GetDirection(cn, strTagID, m_strBatchNumber1)
                                Exit For
                            End If
                        Next

                        'Temporary Database Workaround
                        If chrDirection = "X" Then
                            chrDirection = clsDbhPhotocell.GetLast(cn)

                            If chrDirection = "W" Then
                                chrDirection = clsDbhDevice.GetDirection(cn, m_strIpAddress1)
                            End If
                        End If

                        For i As Integer = 0 To strArr.Length - 1
                            strArr2 = Split(strArr(i), ",")
                            strTagID = Replace(strArr2(0), "Tag:", "")
                            ' Spaces are removed from the ID before it is checked, buffered or
                            ' logged.
                            strTagID = Replace(strTagID, " ", "")
                            chrTagDirection = chrDirection

                            If clsDbhBuffer.Check(cn, strTagID) = False Then
                                'Not Yet Read
                                clsDbhBuffer.Insert(cn, m_strBatchNumber1, strTagID, m_strReaderName1, m_strReaderNumber1, chrDirection, 0, 0, Now, False, Nothing)
                            Else
                                ' When CheckReturn is False the direction is flipped and the tag
                                ' is buffered again in the current batch. The flip is kept in
                                ' chrTagDirection, so only this tag's buffer and log rows use it.
                                If clsDbhBuffer.CheckReturn(cn, strTagID, chrTagDirection) = False Then
                                    'Is Return
                                    Select Case chrTagDirection
                                        Case "I"c
                                            chrTagDirection = "O"c
                                        Case "O"c
                                            chrTagDirection = "I"c
                                    End Select

                                    clsDbhBuffer.Insert(cn, m_strBatchNumber1, strTagID, m_strReaderName1, m_strReaderNumber1, chrTagDirection, 0, 0, Now, False, Nothing)
                                End If
                            End If

                            ' Every tag read is logged, whether or not a buffer row was added.
                            clsDbhBufferLog.Insert(cn, m_strBatchNumber1, strTagID, m_strReaderName1, m_strReaderNumber1, chrTagDirection, 0, 0, Now, Now)
                        Next

                        cn.Close()
                    End Using

                    ' A read that returns tags ends the loop, so each worker run handles at most
                    ' one tag list. The completed handler then refreshes the grid and starts a
                    ' fresh worker.
                    m_blnExitRF1 = True
                End If

                ' This pause sets the polling rate while no tags are present.
                Threading.Thread.Sleep(100)
                Application.DoEvents()

                ' Cancellation is checked only once per pass, so a stop takes effect after the
                ' current pass finishes.
                If bg_ReadRFiD1.CancellationPending = True Then
                    m_blnExitRF1 = True
                End If
            Loop Until m_blnExitRF1 = True

            nsAlienRFID1.Disconnect()
        Catch ex As Exception
            ' Any exception ends the run as cancelled, and the reader is disconnected. Unless the
            ' exit flag is set, the completed handler waits 10 seconds and reconnects.
            e.Cancel = True
            nsAlienRFID1.Disconnect()
        End Try

        If bg_ReadRFiD1.CancellationPending = True Then
            e.Cancel = True
        End If
    End Sub
    Private Sub bg_ReadRFiD1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bg_ReadRFiD1.RunWorkerCompleted
        Try
            ' A run that ends with e.Error set is not restarted. Only the cancelled and normal
            ' branches start a new worker.
            If Not e.Error Is Nothing Then
            ElseIf e.Cancelled Then
                ' The exit flag separates a deliberate stop from a failure or a cancel. Only a
                ' deliberate stop disposes the worker without restarting it.
                If m_blnExit1 = True Then
                    bg_ReadRFiD1.Dispose()
                    m_blnExit1 = False
                Else
                    'Pause For a while & restart
                    clsGeneralMethods.DelaymSeconds(10000)
                    bg_ReadRFiD1_Start()
                End If
            Else
                Populate_dg()

                Threading.Thread.Sleep(100)
                Application.DoEvents()

                ' m_blnHealthCheck is shared by both readers. The first worker to complete
                ' normally runs the check for its own reader, clears the flag and re-enables the
                ' refresh timer.
                If m_blnHealthCheck = True Then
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
    Private Sub bg_ReadRFiD1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bg_ReadRFiD1.ProgressChanged
        ' Progress value 1 updates the entry label. Any other value updates the exit label.
        Select Case e.ProgressPercentage
            Case 1
                'EntryPort
                lblEntry.Text = e.UserState
            Case Else
                'ExitPort
                lblExit.Text = e.UserState
        End Select

        Application.DoEvents()
    End Sub

    Private WithEvents bg_ReadRFiD2 As BackgroundWorker
    Private Sub bg_ReadRFiD2_Start()
        Try
            ' A new worker is created on every start. Assigning it to the WithEvents field
            ' attaches the Handles methods to the new instance.
            bg_ReadRFiD2 = New BackgroundWorker

            ' CancelAsync in the stop routine needs cancellation support. ReportProgress throws
            ' unless progress reporting is enabled.
            bg_ReadRFiD2.WorkerSupportsCancellation = True
            bg_ReadRFiD2.WorkerReportsProgress = True

            bg_ReadRFiD2.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub bg_ReadRFiD2_Stop()

        Try
            ' The exit flag is set before cancelling so the completed handler sees a deliberate
            ' stop and does not restart the reader.
            m_blnExit2 = True

            bg_ReadRFiD2.CancelAsync()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same polling loop as reader 1, but it uses the reader 2 connection, batch number and exit
    ''' flags.
    ''' </summary>
    Private Sub bg_ReadRFiD2_DoWork(sender As Object, e As DoWorkEventArgs) Handles bg_ReadRFiD2.DoWork
        Dim strArr() As String
        Dim strArr2() As String
        Dim strBatchTime As String
        Dim dtmLastCrossing As DateTime
        Dim dtmLast As DateTime
        Dim dtmNow As DateTime
        Dim strTime As String
        Dim strTagID As String
        Dim strPortActive As String
        Dim chrDirection As Char
        Dim chrTagDirection As Char

        m_blnExitRF2 = False

        Try
            m_strRFiDData = ""

            'Connect To RFiD
            nsAlienRFID2.ConnectAndLogin(m_strIpAddress2, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))
            Threading.Thread.Sleep(1000)

            m_strReaderNumber2 = nsAlienRFID2.ReaderNumber
            m_strReaderName2 = clsDbhDevice.GetName(m_strIpAddress2)

            Do
                'Port Direction
                m_strDirection = ""

                'Check Input Ports
                strPortActive = nsAlienRFID2.ExternalInput

                Select Case m_strIpAddress2
                    Case m_strPortEntryIP
                        'Photocell Entry
                        If GetPortActive(strPortActive, m_intPortEntry) = True Then
                            bg_ReadRFiD2.ReportProgress(1, "Active")

                            If String.IsNullOrEmpty(m_strDirection) = True Then
                                m_strDirection = "I"
                                'Entry Photocell

                                Using cn As New SqlConnection(g_strConnectionString)
                                    cn.Open()

                                    'Record New Entry
                                    dtmLastCrossing = clsDbhPhotocell.GetLastEntryDatetime(cn)

                                    If DateDiff(DateInterval.Second, dtmLastCrossing, Now) >= 30 Then
                                        clsDbhPhotocell.Insert(cn, "I", Now, True, False)
                                    End If
                                    clsDbhPhotocell.Reconcile(cn)

                                    cn.Close()
                                End Using
                            End If
                        Else
                            bg_ReadRFiD2.ReportProgress(1, "...")
                        End If

                    Case m_strPortExitIP
                        If GetPortActive(strPortActive, m_intPortExit) = True Then
                            bg_ReadRFiD2.ReportProgress(2, "Active")

                            If String.IsNullOrEmpty(m_strDirection) = True Then
                                m_strDirection = "O"
                                'Exit Photocell

                                Using cn As New SqlConnection(g_strConnectionString)
                                    cn.Open()

                                    'Record New Entry
                                    dtmLastCrossing = clsDbhPhotocell.GetLastEntryDatetime(cn)

                                    If DateDiff(DateInterval.Second, dtmLastCrossing, Now) >= 30 Then
                                        clsDbhPhotocell.Insert(cn, "O", Now, True, False)
                                    End If
                                    clsDbhPhotocell.Reconcile(cn)

                                    cn.Close()
                                End Using
                            End If
                        Else
                            bg_ReadRFiD2.ReportProgress(2, "...")
                        End If
                End Select

                'Start New Batch
                If String.IsNullOrEmpty(m_strBatchNumber2) = True Then
                    m_strBatchNumber2 = clsGeneralMethods.ConvertDateToJulian(Now) & Format(Now, "HHmmss")
                Else
                    strBatchTime = Microsoft.VisualBasic.Right(m_strBatchNumber2, 6)

                    strTime = Mid(strBatchTime, 1, 2) & ":" & Mid(strBatchTime, 3, 2) & ":" & Mid(strBatchTime, 5, 2)
                    dtmLast = Today.Add(TimeSpan.Parse(strTime))
                    dtmNow = Now
                    If dtmLast > dtmNow Then dtmLast = dtmLast.AddDays(-1)

                    If DateDiff(DateInterval.Second, dtmLast, dtmNow) >= m_intBatchPollingTimer Then
                        m_strBatchNumber2 = clsGeneralMethods.ConvertDateToJulian(Now) & Format(Now, "HHmmss")
                    End If
                End If

                m_strRFiDData = nsAlienRFID2.TagList

                If InStr(m_strRFiDData, "(No Tags)") > 0 Then
                    'No Tags Read
                Else
                    strArr = Split(m_strRFiDData, vbNewLine)    'New Line

                    Using cn As New SqlConnection(g_strConnectionString)
                        cn.Open()

                        chrDirection = "X"c

                        'Get Device Antenna Direction
                        For i As Integer = 0 To strArr.Length - 1
                            strArr2 = Split(strArr(i), ",")
                            strTagID = Replace(strArr2(0), "Tag:", "")

                            If clsDbhBuffer.Check(cn, strTagID) = True Then
                                chrDirection = clsDbhBuffer.GetDirection(cn, strTagID, m_strBatchNumber2)
                                Exit For
                            End If
                        Next

                        'Temporary Database Workaround
                        If chrDirection = "X" Then
                            chrDirection = clsDbhPhotocell.GetLast(cn)

                            If chrDirection = "W" Then
                                chrDirection = clsDbhDevice.GetDirection(cn, m_strIpAddress2)
                            End If
                        End If

                        For i As Integer = 0 To strArr.Length - 1
                            strArr2 = Split(strArr(i), ",")
                            strTagID = Replace(strArr2(0), "Tag:", "")
                            strTagID = Replace(strTagID, " ", "")
                            chrTagDirection = chrDirection

                            If clsDbhBuffer.Check(cn, strTagID) = False Then
                                'Not Yet Read
                                clsDbhBuffer.Insert(cn, m_strBatchNumber2, strTagID, m_strReaderName2, m_strReaderNumber2, chrDirection, 0, 0, Now, False, Nothing)
                            Else
                                If clsDbhBuffer.CheckReturn(cn, strTagID, chrTagDirection) = False Then
                                    'Is Return: the flipped direction is this tag's only.
                                    Select Case chrTagDirection
                                        Case "I"c
                                            chrTagDirection = "O"c
                                        Case "O"c
                                            chrTagDirection = "I"c
                                    End Select

                                    clsDbhBuffer.Insert(cn, m_strBatchNumber2, strTagID, m_strReaderName2, m_strReaderNumber2, chrTagDirection, 0, 0, Now, False, Nothing)
                                End If
                            End If

                            clsDbhBufferLog.Insert(cn, m_strBatchNumber2, strTagID, m_strReaderName2, m_strReaderNumber2, chrTagDirection, 0, 0, Now, Now)
                        Next

                        cn.Close()
                    End Using

                    m_blnExitRF2 = True
                End If

                Threading.Thread.Sleep(100)
                Application.DoEvents()

                If bg_ReadRFiD2.CancellationPending = True Then
                    m_blnExitRF2 = True
                End If
            Loop Until m_blnExitRF2 = True

            nsAlienRFID2.Disconnect()
        Catch ex As Exception
            e.Cancel = True
            nsAlienRFID2.Disconnect()
        End Try

        If bg_ReadRFiD2.CancellationPending = True Then
            e.Cancel = True
        End If
    End Sub
    Private Sub bg_ReadRFiD2_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bg_ReadRFiD2.RunWorkerCompleted
        Try
            If Not e.Error Is Nothing Then
            ElseIf e.Cancelled Then
                ' m_blnExit2 is set only by bg_ReadRFiD2_Stop.
                If m_blnExit2 = True Then
                    bg_ReadRFiD2.Dispose()
                    m_blnExit2 = False
                Else
                    'Pause For a while & restart
                    clsGeneralMethods.DelaymSeconds(10000)
                    bg_ReadRFiD2_Start()
                End If
            Else
                ' The grid is refreshed only after a run that processed tags.
                Populate_dg()

                Threading.Thread.Sleep(100)
                Application.DoEvents()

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
    Private Sub bg_ReadRFiD2_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles bg_ReadRFiD2.ProgressChanged
        Select Case e.ProgressPercentage
            Case 1
                'EntryPort
                lblEntry.Text = e.UserState
            Case Else
                'ExitPort
                lblExit.Text = e.UserState
        End Select

        Application.DoEvents()
    End Sub
End Class
