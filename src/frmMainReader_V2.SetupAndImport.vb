Option Explicit On

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports System.Data.Sql
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmMainReader_V2
    Inherits System.Windows.Forms.Form

#Region "Members"

#End Region

#Region "Configurations"

    ''' <summary>
    ''' The web-service settings below share one pattern. The stored value, not the prompt's default
    ''' text, decides whether a row is inserted or updated.
    ''' </summary>
    Private Sub PasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasswordToolStripMenuItem.Click


        Dim prompt As String
        Dim newPassword As String
        Dim currentPassword As String

        prompt = "Enter web serivce password"
        currentPassword = clsDbhConfiguration.GetValue("wsPassword")
        If String.IsNullOrEmpty(currentPassword) Then
            currentPassword = "[Blank]"
        End If
        newPassword = InputBox(prompt, "Web Serivce Password", currentPassword)
        ' Cancel, or OK on the "[Blank]" display text, keeps the stored value.
        If newPassword = "" OrElse newPassword = "[Blank]" Then Exit Sub
        ' Re-read because currentPassword may now hold the "[Blank]" display text, which would
        ' wrongly send an empty setting down the Update path.
        currentPassword = clsDbhConfiguration.GetValue("wsPassword")
        If String.IsNullOrEmpty(currentPassword) Then
            clsDbhConfiguration.Insert("wsPassword", newPassword, "Web service password")
        Else
            clsDbhConfiguration.Update("wsPassword", New System.Data.SqlClient.SqlParameter("@ConfigurationValue", newPassword))
        End If

    End Sub

    Private Sub URLToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles URLToolStripMenuItem.Click

        Dim prompt As String
        Dim newURL As String
        Dim currentURL As String

        prompt = "Enter web serivce url"
        currentURL = clsDbhConfiguration.GetValue("wsURL")
        If String.IsNullOrEmpty(currentURL) Then
            currentURL = "[Blank]"
        End If
        newURL = InputBox(prompt, "Web Serivce URL", currentURL)
        If newURL = "" OrElse newURL = "[Blank]" Then Exit Sub
        currentURL = clsDbhConfiguration.GetValue("wsURL")
        If String.IsNullOrEmpty(currentURL) Then
            clsDbhConfiguration.Insert("wsURL", newURL, "Web service url")
        Else
            clsDbhConfiguration.Update("wsURL", New System.Data.SqlClient.SqlParameter("@ConfigurationValue", newURL))
        End If

    End Sub

    Private Sub NetworkDomainToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NetworkDomainToolStripMenuItem.Click

        Dim prompt As String
        Dim strNewValue As String
        Dim strCurrentValue As String

        prompt = "Enter web serivce domain"
        strCurrentValue = clsDbhConfiguration.GetValue("wsDomain")
        If String.IsNullOrEmpty(strCurrentValue) Then
            strCurrentValue = "[Blank]"
        End If
        strNewValue = InputBox(prompt, "Web Serivce URL", strCurrentValue)
        If strNewValue = "" OrElse strNewValue = "[Blank]" Then Exit Sub
        strCurrentValue = clsDbhConfiguration.GetValue("wsDomain")
        If String.IsNullOrEmpty(strCurrentValue) Then
            clsDbhConfiguration.Insert("wsDomain", strNewValue, "Web service domain")
        Else
            clsDbhConfiguration.Update("wsDomain", New System.Data.SqlClient.SqlParameter("@ConfigurationValue", strNewValue))
        End If

    End Sub

    Private Sub UserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserToolStripMenuItem.Click

        Dim myDialogResult As System.Windows.Forms.DialogResult

        clsAppConfigSettings.WriteSetting("Mode", "User")

        myDialogResult = MessageBox.Show("Application must restart for the change to take affect. Do you want to restart application now?", "Restart Application", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If myDialogResult = DialogResult.Yes Then
            Application.Restart()
        End If

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        Me.Close()

    End Sub

    Private Sub SyncARGTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SyncARGTToolStripMenuItem.Click

        Dim strPromt As String
        Dim strNewTimerValue As String
        Dim strCurrentTimerValue As String


        strPromt = "Enter Sync ARGT Timer in hours"
        strCurrentTimerValue = clsDbhConfiguration.GetValue("SyncARGTTimer")
        If String.IsNullOrEmpty(strCurrentTimerValue) Then
            ' Shown as the dialog default only. Nothing is stored until the user enters a numeric
            ' value.
            strCurrentTimerValue = 30
        End If
RevalidateInput:
        strNewTimerValue = InputBox(strPromt, "Sync ARGT Timer", strCurrentTimerValue)
        ' InputBox returns "" on Cancel, so empty input leaves without saving. Any other
        ' non-numeric text re-prompts.
        If Not IsNumeric(strNewTimerValue) Then
            If String.IsNullOrEmpty(strNewTimerValue) Then
                Exit Sub
            Else
                strPromt = "Value has to be numeric only. Enter Sync ARGT Timer in hours"
                GoTo RevalidateInput
            End If
        Else
            strCurrentTimerValue = clsDbhConfiguration.GetValue("SyncARGTTimer")
            If String.IsNullOrEmpty(strCurrentTimerValue) Then
                ' IsNumeric accepts decimals, and CInt rounds them to even, so "2.5" is stored as
                ' 2 and "3.5" as 4.
                clsDbhConfiguration.Insert("SyncARGTTimer", CInt(strNewTimerValue), "Sync ARGT Timer - in number of hours")
            Else
                clsDbhConfiguration.Update("SyncARGTTimer", New System.Data.SqlClient.SqlParameter("@ConfigurationValue", CInt(strNewTimerValue)))
            End If
            ' Only this timer keeps an in-memory copy. The rescan timer below is written to
            ' configuration alone.
            m_intSyncARGTTimer = CInt(strNewTimerValue)
        End If

    End Sub

    Private Sub RescanTimerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RescanTimerToolStripMenuItem.Click

        Dim strPromt As String
        Dim strNewTimerValue As String
        Dim strCurrentTimerValue As String

        strPromt = "Enter Sync Rescan Timer in minutes"
        strCurrentTimerValue = clsDbhConfiguration.GetValue("ReturnTimer")
        If String.IsNullOrEmpty(strCurrentTimerValue) Then
            strCurrentTimerValue = 30
        End If
RevalidateInput:
        strNewTimerValue = InputBox(strPromt, "Rescan Timer", strCurrentTimerValue)
        If Not IsNumeric(strNewTimerValue) Then
            If String.IsNullOrEmpty(strNewTimerValue) Then
                Exit Sub
            Else
                strPromt = "Value has to be numeric only. Enter Rescan Timer in minutes"
                GoTo RevalidateInput
            End If
        Else
            strCurrentTimerValue = clsDbhConfiguration.GetValue("ReturnTimer")
            If String.IsNullOrEmpty(strCurrentTimerValue) Then
                clsDbhConfiguration.Insert("ReturnTimer", CInt(strNewTimerValue), "Rescan Timer in minutes")
            Else
                clsDbhConfiguration.Update("ReturnTimer", New System.Data.SqlClient.SqlParameter("@ConfigurationValue", CInt(strNewTimerValue)))
            End If
        End If

    End Sub

#End Region

#Region "background bgImport"

    Private Sub bgImport_Start()

        Try
            Application.DoEvents()
            bgImport.WorkerSupportsCancellation = True
            ' RunWorkerAsync throws if the worker is still busy. That exception is logged here
            ' rather than raised.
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

    ''' <summary>
    ''' Polling loop on the worker thread. It runs until cancellation is seen or an exception
    ''' escapes to the outer Catch, which ends the loop. A file of a type it cannot read is skipped.
    ''' </summary>
    Private Sub bgImport_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgImport.DoWork

        Dim ds As System.Data.DataSet
        Dim strDelayTime As String
        Dim strFilePath As String
        Dim strFileName As String
        Dim strImportFile1 As String
        Dim strImportFile2 As String
        Dim strImportFile3 As String
        Dim di As IO.DirectoryInfo
        Dim aryFiles As IO.FileInfo()
        Dim fiFile As IO.FileInfo
        Dim vehid As Guid
        Dim strARGTVehicleCarrierNo As String
        Dim strARGTVehicleCarrierName As String
        Dim strVehicleCode As String
        Dim strEncodedVehCode As String
        Dim strARGTVehicleEntryNo As String

        Try
            m_strLabelFormat = ""
            ' The Delay Timer menu saves seconds; the sleeps below take milliseconds.
            strDelayTime = clsDbhConfiguration.GetValue("DelayTimer")
            If Not String.IsNullOrEmpty(strDelayTime) Then strDelayTime = CInt(strDelayTime) * 1000
            If String.IsNullOrEmpty(strDelayTime) Then
                ' With nothing saved by the menu, the worker waits its 10000 ms default.
                strDelayTime = 10000
                clsAppConfigSettings.WriteSetting("DelayTimer", strDelayTime)
            End If
            strImportFile1 = LCase(clsAppConfigSettings.ReadSetting("TagImportFile1"))
            strImportFile2 = LCase(clsAppConfigSettings.ReadSetting("TagImportFile2"))
            strImportFile3 = LCase(clsAppConfigSettings.ReadSetting("VehicleFile"))
            If String.IsNullOrEmpty(strImportFile3) Then
                ' A placeholder so an unset vehicle file name matches only names containing "@@@".
                strImportFile3 = "@@@"
            End If
            strFileName = System.IO.Path.GetFileName(m_strSource)

            strFilePath = clsAppConfigSettings.ReadSetting("TagImportPath1")
            di = New IO.DirectoryInfo(strFilePath)
            Do
                System.Threading.Thread.Sleep(CInt(strDelayTime))
                ' GetFiles returns a snapshot. Each handled file is deleted after import so the
                ' next pass does not import it again.
                aryFiles = di.GetFiles
                For Each fiFile In aryFiles
                    'CSV files may arrive with csv extension, but it might also arrive interpreted as .txt files so we have to assume both

                    strFileName = LCase(fiFile.Name)
                    ' Matching is a case-insensitive substring test, checked in this order. A name
                    ' containing both tag patterns is treated as tag file 1, and tag files take
                    ' precedence over the vehicle file.
                    If InStr(strFileName, strImportFile1) > 0 And Not String.IsNullOrEmpty(strImportFile1) Then
                        '' Tag file 1
                        System.Threading.Thread.Sleep(CInt(strDelayTime))
                        m_strSource = IO.Path.Combine(strFilePath, fiFile.Name)
                        ' Collapses any doubled backslash already in the configured path (Path.Combine adds
                        ' no separator when the path ends in one).
                        m_strSource = Replace(m_strSource, "\\", "\")
                        ' The path keeps the file's real name, so that File.Delete finds it;
                        ' ValidateImportFile matches its extension case-insensitively.
                        ds = ValidateImportFile(m_strSource)
                        If ds.Tables.Count = 0 Then Continue For
                        ' Taken just before the rows are written. GetDataset uses it as the lower
                        ' bound for tags created by this import.
                        dtImportDateTime = Now
                        'Import Tag Only.....
                        Try
                            clsDbhTag.Import(ds)
                        Catch ex As Exception
                            ' The rows before the failing one are in: the file is removed and
                            ' their labels printed as usual, and the failure is logged.
                            Logging("bgImport_DoWork - " & ex.Message)
                        End Try
                        File.Delete(m_strSource)
                        m_strLabelFormat = "LabelFormat1"
                        If Not String.IsNullOrEmpty(m_strLabelFormat) Then
                            PrintLabels(m_strLabelFormat)
                        End If

                    ElseIf InStr(strFileName, strImportFile2) > 0 And Not String.IsNullOrEmpty(strImportFile2) Then
                        '' Tag file 2 
                        System.Threading.Thread.Sleep(CInt(strDelayTime))
                        m_strSource = IO.Path.Combine(strFilePath, fiFile.Name)
                        m_strSource = Replace(m_strSource, "\\", "\")
                        ds = ValidateImportFile(m_strSource)
                        If ds.Tables.Count = 0 Then Continue For
                        dtImportDateTime = Now
                        'Import Tag Only.....
                        Try
                            clsDbhTag.Import(ds)
                        Catch ex As Exception
                            ' The rows before the failing one are in: the file is removed and
                            ' their labels printed as usual, and the failure is logged.
                            Logging("bgImport_DoWork - " & ex.Message)
                        End Try
                        File.Delete(m_strSource)
                        m_strLabelFormat = "LabelFormat2"
                        '' print labels 
                        If Not String.IsNullOrEmpty(m_strLabelFormat) Then
                            PrintLabels(m_strLabelFormat)
                        End If
                    ElseIf InStr(strFileName, strImportFile3) > 0 And Not String.IsNullOrEmpty(strImportFile3) Then
                        '' Vehicle file

                        System.Threading.Thread.Sleep(CInt(strDelayTime))
                        m_strSource = IO.Path.Combine(strFilePath, fiFile.Name)
                        m_strSource = Replace(m_strSource, "\\", "\")
                        ' Removes the previous copy of this fixed-path file before the new vehicle
                        ' file is read, then pauses one second.
                        If File.Exists("c:\labels\csvVehicles.csv") Then
                            File.Delete("c:\labels\csvVehicles.csv")
                            System.Threading.Thread.Sleep(1000)
                        End If
                        ds = ValidateImportFile(m_strSource)
                        If ds.Tables.Count = 0 Then Continue For
                        ''add record to vehicleTable....

                        ' vehicle data comimg in from ARGT
                        Using con = New SqlConnection(mdlStart.g_strConnectionString)
                            con.Open()
                            ' Columns are read by position: 0 vehicle code, 1 carrier number, 2
                            ' carrier name, 3 entry number. Every row needs at least four columns.
                            For intRow = 0 To ds.Tables(0).Rows.Count - 1
                                strVehicleCode = ds.Tables(0).Rows(intRow).Item(0)
                                strARGTVehicleCarrierNo = ds.Tables(0).Rows(intRow).Item(1)
                                strARGTVehicleCarrierName = ds.Tables(0).Rows(intRow).Item(2)
                                strARGTVehicleEntryNo = ds.Tables(0).Rows(intRow).Item(3)
                                vehid = clsDbxVehicle.GetID(con, strVehicleCode)
                                ' Comparing a Guid with Nothing tests against Guid.Empty. An empty
                                ' ID sends the vehicle to the insert branch.
                                If vehid <> Nothing Then
                                    ' An existing vehicle is refreshed and marked not printed.
                                    clsDbxVehicle.Update(con,
                                    vehid,
                                    New System.Data.SqlClient.SqlParameter("@VehicleCarrierNo", strARGTVehicleCarrierNo),
                                    New System.Data.SqlClient.SqlParameter("@VehicleCarrierName", strARGTVehicleCarrierName),
                                    New System.Data.SqlClient.SqlParameter("@VehicleEntryNo", strARGTVehicleEntryNo),
                                    New System.Data.SqlClient.SqlParameter("@VehicleIsPrinted", False))
                                Else
                                    ' Pads the converted code with zeros and cuts it to exactly 24
                                    ' characters. A 10-character result gains 14 zeros, and
                                    ' anything longer than 24 is truncated.
                                    strEncodedVehCode = Strings.Left(ConvertStringToHexidecimal(strVehicleCode) & "000000000000000000000000", 24)

                                    clsDbxVehicle.Insert(con,
                                    Now,
                                    strVehicleCode,
                                    "",
                                    strARGTVehicleCarrierNo,
                                    strARGTVehicleCarrierName,
                                    strARGTVehicleEntryNo,
                                    strEncodedVehCode,
                                    0)
                                End If

                            Next
                            con.Close()
                        End Using
                        ' Deleted only after every row is written. An exception above leaves the
                        ' file in place for the next run.
                        File.Delete(m_strSource)
                        m_strLabelFormat = "VehicleLabelFormat"
                        '' print labels 
                        If Not String.IsNullOrEmpty(m_strLabelFormat) Then
                            PrintLabels(m_strLabelFormat)
                        End If
                    End If
                    If bgImport.CancellationPending Then
                        Exit Do
                    End If
                Next
                ' Checked after each pass too, so a stop is seen while the folder is empty.
                If bgImport.CancellationPending Then
                    Exit Do
                End If
            Loop
            If bgImport.CancellationPending Then
                ' Flags the run as cancelled so RunWorkerCompleted disposes the worker instead of
                ' restarting it.
                e.Cancel = True
            End If

        Catch ex As Exception
            ' Because errors are caught here, e.Error stays Nothing, and the completion handler
            ' restarts the worker after a failure.
            Logging("bgImport_DoWork - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Error: log only, no restart. Cancelled: dispose. Otherwise the import loop is started again.
    ''' </summary>
    Private Sub bgImport_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgImport.RunWorkerCompleted

        If e.Error IsNot Nothing Then
            Logging("bgImport_RunWorkerCompleted - " & e.Error.Message)
        ElseIf e.Cancelled Then
            bgImport.Dispose()
        Else
            bgImport_Start()
        End If

    End Sub

    ''' <summary>
    ''' Chooses the reader by the text after the last dot. Any other extension returns an empty
    ''' DataSet with no tables.
    ''' </summary>
    Private Function ValidateImportFile(ByVal strImportFile As String) As System.Data.DataSet

        Dim myGeneralMethods As New clsGeneralMethods
        Dim ds As New System.Data.DataSet
        Dim arrImportFile() As String
        Dim intLastIndex As Integer

        ' A path without a dot yields one element, so the whole path is compared.
        arrImportFile = Split(strImportFile, ".")
        intLastIndex = arrImportFile.Length - 1

        Select Case LCase(arrImportFile(intLastIndex))
            Case "csv"
                'File type is CSV
                ds = myGeneralMethods.ConvertcsvToDataset(strImportFile, "Tag", ",")

            Case "txt"
                'File type is TXT
                ds = myGeneralMethods.ConvertcsvToDataset(strImportFile, "Tag", ",")

            Case "xls"
                'file type is XLS - Excel 1997 connection 
                ds = myGeneralMethods.ReadExcelIntoDataset(strImportFile)

            Case "xlsx"
                'file type is XLSX - Excel 2007 connection
                ds = myGeneralMethods.ReadExcelIntoDataset(strImportFile)
        End Select

        Return ds

    End Function

    ''' <summary>
    ''' Returns an empty DataSet if the query fails, since the error is only logged.
    ''' </summary>
    Private Function GetDataset() As System.Data.DataSet

        Dim ds As New System.Data.DataSet
        Dim strTagNo As String
        Dim strTagRFiD As String
        Dim strGrowerName As String
        Dim strDateFrom As String
        Dim strDateTo As String

        Dim queryString As String

        Try
            strTagNo = "%"
            strTagRFiD = "%"
            strGrowerName = "%"

            ' The format drops fractions of a second. Subtracting one second keeps rows from the
            ' import's own second: an import at 10:00:00.700 gives a lower bound of 09:59:59, so a
            ' tag created at 10:00:00.200 is included.
            strDateFrom = Format(dtImportDateTime.AddSeconds(-1), "yyyy-MM-dd HH:mm:ss")
            ' The upper bound reaches five minutes past the current time.
            strDateTo = Format(Now.AddMinutes(5), "yyyy-MM-dd HH:mm:ss")
            queryString = "SELECT TagID, TagTagNo, TagRFiD, TagARGTReferenceNo, TagLocationCode, TagTestModel, TagPaddockNo, TagSeason, TagLotNo, TagLevel, TagSubAreaNo, TagGroupNo, TagBaleNo, " &
              "TagNoofBales, TagNoofCores, TagTotalCoreWgt, TagNoofBaleTags, TagNoofTestLabels, TagCancelled, TagTestResult, TagTestLinesGenerated, TagDescription, TagInspector, " &
              "TagScheduledInspectionDate, TagGrowerNo, TagGrowerName, TagPaddockName, TagPrintSequence, TagPrintSet, TagReceipted, TagDateCreated, TagTimeCreated, TagUserCreated, " &
              "TagGPSMappingRequired, TagGPSMappingCompleted, TagImportedDate " &
              "FROM hTag " &
              "WHERE (TagDateCreated BETWEEN CONVERT(DATETIME, @DateFrom, 102) " &
              "AND CONVERT(DATETIME, @DateTo, 102)) " &
              "ORDER BY TagTagNo"

            Using con = New SqlConnection(mdlStart.g_strConnectionString)
                Dim command As New SqlCommand(queryString, con)

                con.Open()
                With command
                    .Parameters.AddWithValue("@TagTagNo", strTagNo).Value = strTagNo
                    .Parameters.AddWithValue("@TagRFiD", strTagRFiD).Value = strTagRFiD
                    .Parameters.AddWithValue("@TagGrowerName", strGrowerName).Value = strGrowerName
                    .Parameters.AddWithValue("@DateFrom", strDateFrom)
                    .Parameters.AddWithValue("@DateTo", strDateTo)
                End With

                Dim da As New SqlDataAdapter(command)
                da.Fill(ds, "hTag")
                con.Close()
            End Using

        Catch ex As Exception
            Logging("Print Label GetDataset - " & ex.Message)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Tag formats print and then upload. The vehicle format prints and returns before any
    ''' web-service upload.
    ''' </summary>
    Private Sub PrintLabels(ByVal strFormat As String)

        Dim x As Integer
        Dim ds As System.Data.DataSet
        Dim guidTagID As System.Guid
        Dim strDefaultDevice As String
        Dim webservice As New clsWebService
        Dim strStatusMessage As String = ""
        Dim strFileFullPathTemplate As String = ""
        Dim strSelectedPrinter As String = ""
        Dim objBartender As New clsBartenderCommand
        Dim strTagNo As String
        Dim strRFiDTag As String

        Try
            Cursor.Current = Cursors.WaitCursor
            ' Pauses one second before the template and printer settings are read.
            clsGeneralMethods.DelaymSeconds(1000)

            If strFormat = "LabelFormat1" Then
                strFileFullPathTemplate = clsAppConfigSettings.ReadSetting("LabelFormat1")
                strSelectedPrinter = clsAppConfigSettings.ReadSetting("LabelPrinter1")

                RetrieveDataForLabels(strFileFullPathTemplate)
            ElseIf strFormat = "LabelFormat2" Then
                strFileFullPathTemplate = clsAppConfigSettings.ReadSetting("LabelFormat2")
                strSelectedPrinter = clsAppConfigSettings.ReadSetting("LabelPrinter2")
                RetrieveDataForLabels(strFileFullPathTemplate)
            ElseIf strFormat = "VehicleLabelFormat" Then
                strFileFullPathTemplate = clsAppConfigSettings.ReadSetting("VehiclesFormat")
                strSelectedPrinter = clsAppConfigSettings.ReadSetting("VehiclesPrinter")

                ' Passes the format name rather than the template path read above.
                RetrieveDataForLabels("VehicleLabelFormat")
                g_strBartenderPath = clsAppConfigSettings.ReadSetting("BartenderPath")
                ' Checked after the label data is prepared, so that work is still done when the
                ' path is unset.
                If String.IsNullOrEmpty(g_strBartenderPath) Then
                    MessageBox.Show("Set bartender Path.")
                    ' Exit Sub inside Try still runs the Finally block, so the cursor is restored.
                    Exit Sub
                End If
                objBartender.OpenLabelAndPrint(strFileFullPathTemplate)
                Exit Sub
            End If
            

            g_strBartenderPath = clsAppConfigSettings.ReadSetting("BartenderPath")
            If String.IsNullOrEmpty(g_strBartenderPath) Then
                MessageBox.Show("Set bartender Path.")
                Exit Sub
            End If

            objBartender.OpenLabelAndPrint(strFileFullPathTemplate)

            ' When the service is unreachable, nothing is sent and no rows are flagged.
            If webservice.CheckConnection = True Then


                strDefaultDevice = clsDbhDevice.GetDefault

                ds = clsDbhTag.UploadToNav


                For x = 0 To ds.Tables(0).Rows.Count - 1

                    guidTagID = ds.Tables(0).Rows(x).Item("TagID")
                    strTagNo = ds.Tables(0).Rows(x).Item("TagTagNo")
                    strRFiDTag = ds.Tables(0).Rows(x).Item("TagRFiD")

                    ' A row is flagged as sent only when UpdateRFiD returns True. Rows that fail
                    ' are left unflagged.
                    If webservice.UpdateRFiD(strTagNo, strRFiDTag, strDefaultDevice, "", strStatusMessage) Then
                        clsDbhTag.Update(guidTagID, New System.Data.SqlClient.SqlParameter("@TagSentToNav", True))
                    End If

                Next

            End If

        Catch ex As Exception
            Logging("PrintLabels - " & ex.Message)

        Finally
            ' Runs on every exit path, including the early Exit Sub returns.
            Cursor.Current = Cursors.Default

        End Try

    End Sub

#End Region


End Class
