Partial Public Class frmMainReader
    Inherits Form

    Private Sub bgImport_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgImport.RunWorkerCompleted
        If Not e.Error Is Nothing Then
            'error during loading: 
            Logging("bgImport_RunWorkerCompleted - " & e.Error.Message)
        ElseIf e.Cancelled Then
            'do some canceled action...
            bgImport.Dispose()
        Else
            ' A clean finish starts the import worker again, so it keeps running until it is
            ' cancelled or fails; after an error it is not restarted.
            bgImport_Start()
        End If
    End Sub

    ''' <summary>
    ''' Loads an import file into a DataSet by its extension. csv and txt are read as
    ''' comma-separated with "Tag" as the table name.
    ''' </summary>
    Private Function ValidateImportFile(ByVal strImportFile As String) As DataSet
        Dim objGeneralMethods As New clsGeneralMethods
        Dim ds As New DataSet

        Dim arryFileExtensions() As String = Split(strImportFile, ".")
        ' The extension is the text after the last dot, compared case-sensitively. "CSV", any
        ' other extension or a name without a dot returns an empty DataSet with no tables.
        Dim strFileExtenstion As String = arryFileExtensions(arryFileExtensions.Length - 1)
        If strFileExtenstion = "csv" Then
            ds = objGeneralMethods.ConvertcsvToDataset(strImportFile, "Tag", ",")

        ElseIf strFileExtenstion = "txt" Then
            ds = objGeneralMethods.ConvertcsvToDataset(strImportFile, "Tag", ",")

        ElseIf strFileExtenstion = "xls" Then
            ds = objGeneralMethods.ReadExcelIntoDataset(strImportFile)

        ElseIf strFileExtenstion = "xlsx" Then
            ds = objGeneralMethods.ReadExcelIntoDataset(strImportFile)

        End If
        Return ds
    End Function

    ''' <summary>
    ''' Reads every tag created between the import time and five minutes from now, ordered by tag
    ''' number.
    ''' </summary>
    Private Function GetDataset() As DataSet
        Dim ds As New DataSet
        Dim blnNoLogic As Boolean = True

        Try
            Dim strTagTagNo As String = "%"
            Dim strTagRFiD As String = "%"
            Dim strTagGrowerName As String = "%"

            Dim strSelect As String = "SELECT TagID, TagTagNo, TagRFiD, TagARGTReferenceNo, TagLocationCode, TagTestModel, TagPaddockNo, " & _
                                      "TagSeason, TagLotNo, TagLevel, TagSubAreaNo, TagGroupNo, TagBaleNo, TagNoofBales, TagNoofCores, " & _
                                      "TagTotalCoreWgt, TagNoofBaleTags, TagNoofTestLabels, TagCancelled, TagTestResult, TagTestLinesGenerated, " & _
                                      "TagDescription, TagInspector, TagScheduledInspectionDate, TagGrowerNo, TagGrowerName, TagPaddockName, " & _
                                      "TagPrintSequence, TagPrintSet, TagReceipted, TagDateCreated, TagTimeCreated, TagUserCreated, TagGPSMappingRequired, " & _
                                      "TagGPSMappingCompleted, TagImportedDate " & _
                                      "FROM hTag " & _
                                      "WHERE (TagDateCreated BETWEEN @ImportDateFrom AND @ImportDateTo) " & _
                                      "ORDER BY TagTagNo"

            Using SQLConnection As New SqlClient.SqlConnection(g_strConnectionString)
                Dim SQLCommand As New SqlClient.SqlCommand(strSelect, SQLConnection)
                SQLConnection.Open()

                With SQLCommand
                    .Parameters.AddWithValue("@TagTagNo", strTagTagNo).Value = strTagTagNo
                    .Parameters.AddWithValue("@TagRFiD", strTagRFiD).Value = strTagRFiD
                    .Parameters.AddWithValue("@TagGrowerName", strTagGrowerName).Value = strTagGrowerName
                    ' The window runs from one second before the import time to five minutes after
                    ' now, so only tags created since that import are labelled.
                    .Parameters.AddWithValue("@ImportDateFrom", dtImportDateTime.AddSeconds(-1))
                    .Parameters.AddWithValue("@ImportDateTo", Now.AddMinutes(5))
                End With

                Dim SQLAdapter = New SqlClient.SqlDataAdapter(SQLCommand)
                SQLAdapter.Fill(ds, "hTag")

                SQLConnection.Close()
            End Using ' SQLConnection

        Catch ex As Exception
            Logging("Print Label GetDataset - " & ex.Message)
        End Try
        ' On a query error this returns a DataSet with no tables. The caller's Tables(0) then
        ' throws, and that error is logged there.
        Return ds
    End Function

    ''' <summary>
    ''' Writes the label CSV, prints it through BarTender, then reports pending tags to the web
    ''' service when a connection is available.
    ''' </summary>
    Private Sub PrintLabels(ByVal strFormat As String)
        Dim objWebSvc As New clsWebService
        Dim strResults As String = ""
        Dim strLabelName As String = ""
        Dim objBarTender As New clsBarTender
        Dim strPrinterName As String = ""
        Dim objBarCmd As New clsBartenderCommand

        Try
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()
            clsGeneralMethods.DelaymSeconds(1000)
            Application.DoEvents()

            ' Any other format name leaves the label and printer names empty.
            If strFormat = "LabelFormat1" Then
                strLabelName = clsAppConfigSettings.ReadSetting("LabelFormat1")
                strPrinterName = clsAppConfigSettings.ReadSetting("LabelPrinter1")
            ElseIf strFormat = "LabelFormat2" Then
                strLabelName = clsAppConfigSettings.ReadSetting("LabelFormat2")
                strPrinterName = clsAppConfigSettings.ReadSetting("LabelPrinter2")
            End If

            ' This runs before the BarTender path check, so the CSV is written and RFIDs are saved
            ' even when printing then stops for a missing path.
            RetrieveDataForLabels(strLabelName)

            g_strBartenderPath = clsAppConfigSettings.ReadSetting("BartenderPath")
            If String.IsNullOrEmpty(g_strBartenderPath) Then
                MessageBox.Show("Set bartender Path.")
                Exit Sub
            End If

            objBarCmd.OpenLabelAndPrint(strLabelName)

            ' Without a connection nothing is reported. Unsent tags are not marked, so they stay
            ' unmarked for a later run.
            If objWebSvc.CheckConnection Then
                Application.DoEvents()

                Dim strCreatedDeviceCode As String = clsDbhDevice.GetDefault
                Dim uidTagID As Guid
                Dim strTagTagNo As String
                Dim strTagRFiD As String
                Dim dsTags As DataSet
                dsTags = clsDbhTag.UploadToNav

                For i As Integer = 0 To dsTags.Tables(0).Rows.Count - 1
                    uidTagID = dsTags.Tables(0).Rows(i).Item("TagID")
                    strTagTagNo = dsTags.Tables(0).Rows(i).Item("TagTagNo")
                    strTagRFiD = dsTags.Tables(0).Rows(i).Item("TagRFiD")

                    ' A tag is marked as sent only when the web service call returns True; a
                    ' failed call leaves it unmarked.
                    If objWebSvc.UpdateRFiD(strTagTagNo, strTagRFiD, strCreatedDeviceCode, "", strResults) Then
                        clsDbhTag.Update(uidTagID, New System.Data.SqlClient.SqlParameter("@TagSentToNav", True))
                    End If
                Next ' dsTags
                Application.DoEvents()
            Else
                Application.DoEvents()
            End If
        Catch ex As Exception
            Logging("PrintLabels - " & ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#Region "Retrieve Labels Data"

    ''' <summary>
    ''' Builds one label row per tag in the import window, gives any tag without an RFID a new one,
    ''' stores it, and writes all rows to the label CSV. An error in any row stops the loop, and the
    ''' CSV is then not written.
    ''' </summary>
    Private Sub RetrieveDataForLabels(ByVal strLabelFormat As String)
        Dim ds As New DataSet
        Try
            Dim dt As New DataTable
            Dim dtrow As DataRow
            Dim dc1 As New DataColumn("GrowerNo", System.Type.GetType("System.String"))
            Dim dc2 As New DataColumn("LotNo", System.Type.GetType("System.String"))
            Dim dc3 As New DataColumn("TagNo", System.Type.GetType("System.String"))
            Dim dc4 As New DataColumn("RFiD", System.Type.GetType("System.String"))
            Dim dc5 As New DataColumn("PaddockNo", System.Type.GetType("System.String"))
            Dim dc6 As New DataColumn("LocationCode", System.Type.GetType("System.String"))
            Dim dc7 As New DataColumn("BaleNo", System.Type.GetType("System.String"))
            Dim dc8 As New DataColumn("GrowerName", System.Type.GetType("System.String"))
            Dim dc9 As New DataColumn("PaddockName", System.Type.GetType("System.String"))
            Dim dc10 As New DataColumn("SubAreaNo", System.Type.GetType("System.String"))
            Dim dc11 As New DataColumn("GroupNo", System.Type.GetType("System.String"))
            Dim dc12 As New DataColumn("Quantity", System.Type.GetType("System.Int32"))

            dt.Columns.Add(dc1)
            dt.Columns.Add(dc2)
            dt.Columns.Add(dc3)
            dt.Columns.Add(dc4)
            dt.Columns.Add(dc5)
            dt.Columns.Add(dc6)
            dt.Columns.Add(dc7)
            dt.Columns.Add(dc8)
            dt.Columns.Add(dc9)
            dt.Columns.Add(dc10)
            dt.Columns.Add(dc11)
            dt.Columns.Add(dc12)

            Dim intLabelCount As Integer = 0
            Dim strLabelCount As String
            Dim strRFiD As String
            Dim uidTagID As Guid
            Dim ds1 As DataSet
            ds1 = GetDataset()
            For Each row As DataRow In ds1.Tables(0).Rows
                dtrow = dt.NewRow()
                uidTagID = row("TagID")

                dtrow.Item("GrowerNo") = row("TagGrowerNo")
                dtrow.Item("LotNo") = row("TagLotNo")
                dtrow.Item("TagNo") = row("TagTagNo")
                intLabelCount += 1

                If String.IsNullOrEmpty(CStr(row("TagRFiD"))) Then
                    strLabelCount = Microsoft.VisualBasic.Right("000" & CStr(intLabelCount), 3)
                    ' New RFID is the tag number, the Julian date, the time as HHmmss and a
                    ' three-digit running count, padded with zeros and cut to 24 characters. Count
                    ' 7 becomes "007"; count 1000 becomes "000", so counts wrap after 999. A long
                    ' tag number pushes the time and count past the 24-character cut.
                    strRFiD = Microsoft.VisualBasic.Left(row("TagTagNo") & clsGeneralMethods.ConvertDateToJulian(Now()) & _
                                  Format(Now, "HHmmss") & strLabelCount & "000000000000000000000000000000", 24)
                Else
                    strRFiD = row("TagRFiD")
                End If

                dtrow.Item("RFiD") = strRFiD
                dtrow.Item("PaddockNo") = row("TagPaddockNo")
                dtrow.Item("LocationCode") = row("TagLocationCode")
                dtrow.Item("BaleNo") = row("TagBaleNo")
                dtrow.Item("GrowerName") = row("TagGrowerName")
                dtrow.Item("PaddockName") = row("TagPaddockName")
                dtrow.Item("SubAreaNo") = row("TagSubAreaNo")
                dtrow.Item("GroupNo") = row("TagGroupNo")
                ' Each row asks for one label.
                dtrow.Item("Quantity") = 1

                dt.Rows.Add(dtrow)
                ' The RFID is saved back per row, so a later print of the same tag takes the Else
                ' branch and reuses it instead of generating a new one.
                clsDbhTag.Update(uidTagID, New System.Data.SqlClient.SqlParameter("@TagRFiD", strRFiD))
            Next

            ds.Tables.Add(dt)
            Write_csv(ds)
        Catch ex As Exception
            ' Logged and rethrown, so PrintLabels does not print an older label file.
            Logging("RetrieveDataForLabels - " & ex.Message)
            Throw
        End Try
    End Sub

    Private Sub RetrieveDataForLabels_org(ByVal strLabelFormat As String)
        Dim ds As New DataSet
        Try
            Dim dt As New DataTable
            Dim dtrow As DataRow
            Dim dc1 As New DataColumn("GrowerNo", System.Type.GetType("System.String"))
            Dim dc2 As New DataColumn("LotNo", System.Type.GetType("System.String"))
            Dim dc3 As New DataColumn("TagNo", System.Type.GetType("System.String"))
            Dim dc4 As New DataColumn("RFiD", System.Type.GetType("System.String"))
            Dim dc5 As New DataColumn("PaddockNo", System.Type.GetType("System.String"))
            Dim dc6 As New DataColumn("LocationCode", System.Type.GetType("System.String"))
            Dim dc7 As New DataColumn("BaleNo", System.Type.GetType("System.String"))
            Dim dc8 As New DataColumn("GrowerName", System.Type.GetType("System.String"))
            Dim dc9 As New DataColumn("PaddockName", System.Type.GetType("System.String"))
            Dim dc10 As New DataColumn("Quantity", System.Type.GetType("System.Int32"))

            dt.Columns.Add(dc1)
            dt.Columns.Add(dc2)
            dt.Columns.Add(dc3)
            dt.Columns.Add(dc4)
            dt.Columns.Add(dc5)
            dt.Columns.Add(dc6)
            dt.Columns.Add(dc7)
            dt.Columns.Add(dc8)
            dt.Columns.Add(dc9)
            dt.Columns.Add(dc10)

            Dim intLabelCount As Integer = 0
            Dim strLabelCount As String
            Dim strRFiD As String
            Dim uidTagID As Guid
            Dim ds1 As DataSet
            ds1 = GetDataset()
            For Each row As DataRow In ds1.Tables(0).Rows
                dtrow = dt.NewRow()
                uidTagID = row("TagID")

                dtrow.Item("GrowerNo") = row("TagGrowerNo")
                dtrow.Item("LotNo") = row("TagLotNo")
                dtrow.Item("TagNo") = row("TagTagNo")
                intLabelCount += 1

                If String.IsNullOrEmpty(CStr(row("TagRFiD"))) Then
                    strLabelCount = Microsoft.VisualBasic.Right("000" & CStr(intLabelCount), 3)
                    strRFiD = Microsoft.VisualBasic.Left(row("TagTagNo") & clsGeneralMethods.ConvertDateToJulian(Now()) & _
                                  Format(Now, "HHmmss") & strLabelCount & "000000000000000000000000000000", 24)
                Else
                    strRFiD = row("TagRFiD")
                End If

                dtrow.Item("RFiD") = strRFiD
                dtrow.Item("PaddockNo") = row("TagPaddockNo")
                dtrow.Item("LocationCode") = row("TagLocationCode")
                dtrow.Item("BaleNo") = row("TagBaleNo")
                dtrow.Item("GrowerName") = row("TagGrowerName")
                dtrow.Item("PaddockName") = row("TagPaddockName")
                dtrow.Item("Quantity") = 1

                dt.Rows.Add(dtrow)
                clsDbhTag.Update(uidTagID, New System.Data.SqlClient.SqlParameter("@TagRFiD", strRFiD))
            Next

            ds.Tables.Add(dt)
            Write_csv(ds)
        Catch ex As Exception
            Logging("RetrieveDataForLabels - " & ex.Message)
        End Try
    End Sub

    Private Sub Write_csv(ByVal ds As DataSet)
        Dim strFilePath As String = clsAppConfigSettings.ReadSetting("csvLabelPath")
        Dim csvFile As clsCSVFormat

        If String.IsNullOrEmpty(strFilePath) Then
            If Not System.IO.Directory.Exists("c:\Labels") Then
                System.IO.Directory.CreateDirectory("c:\Labels")
            End If
            ' With no path setting, the CSV goes to c:\Labels\csvLabel.csv, and the folder is
            ' created first if needed.
            csvFile = New clsCSVFormat(ds, "c:\Labels\csvLabel.csv")
        Else
            csvFile = New clsCSVFormat(ds, strFilePath)
        End If

        ' A failed write stops the print, so the labels of an older file are not printed.
        If Not csvFile.writeData() Then Throw New ApplicationException("The label file was not written.")
        clsGeneralMethods.DelaymSeconds(100)

        ' The DataSet passed in is disposed here, so callers must not use it afterwards.
        ds.Dispose()
    End Sub
#End Region

#Region "Settings menu click event"
    ''' <summary>
    ''' Loads the entry and exit photocell addresses and ports from the device table, keyed by
    ''' DeviceIsIn "I" or "O".
    ''' </summary>
    Private Sub GetPhotocellSettings()
        Dim ds As DataSet
        ds = clsDbhDevice.GetDataSet()

        For intcount As Integer = 0 To ds.Tables(0).Rows.Count - 1
            ' If several devices share the same direction, the last matching row wins. Entry and
            ' exit read different port columns.
            If ds.Tables(0).Rows(intcount).Item("DeviceIsIn") = "I" Then
                m_strPortEntryIP = CStr(ds.Tables(0).Rows(intcount).Item("DeviceIPAddress"))
                m_intPortEntry = ds.Tables(0).Rows(intcount).Item("DevicePEPortEntry")
            ElseIf ds.Tables(0).Rows(intcount).Item("DeviceIsIn") = "O" Then
                m_strPortExitIP = CStr(ds.Tables(0).Rows(intcount).Item("DeviceIPAddress"))
                m_intPortExit = ds.Tables(0).Rows(intcount).Item("DevicePEPortExit")
            End If
        Next
    End Sub

    Private Sub CheckNavisionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CheckNavisionToolStripMenuItem.Click
        bg_WebService_Stop()

        lblStatus.Text = "Please wait...."

        ' Polls up to 50 times, 500 ms apart (about 25 seconds), for the web service loop to stop.
        ' If it never stops, the list form is not shown, but the service is restarted anyway.
        For i As Integer = 0 To 49
            If m_blnExitWebService = False Then
                lblStatus.Text = "Complete"
                Dim frmList1 As New frmTagsListCheck
                frmList1.ShowDialog()
                frmList1.Dispose()
                Exit For
            End If
            clsGeneralMethods.DelaymSeconds(500)
        Next

        bg_WebService_Start()
    End Sub

    Private Sub PinkTagToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PinkTagToolStripMenuItem.Click
        Dim frmBartLbl1 As New frmBartenderLabels("LabelFormat1")
        frmBartLbl1.ShowDialog()
        frmBartLbl1.Dispose()
    End Sub

    Private Sub YellowTagToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles YellowTagToolStripMenuItem.Click
        Dim frmBartLbl2 As New frmBartenderLabels("LabelFormat2")
        frmBartLbl2.ShowDialog()
        frmBartLbl2.Dispose()
    End Sub


#Region "File Name"
    Private Sub FileNameToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileNameToolStripMenuItem.Click
        Dim strFileName As String
        Dim strPrompt As String = "Enter import file name"
        strFileName = clsAppConfigSettings.ReadSetting("TagImportFile1")

        ' Shows "import.xls" as the suggestion when no name is stored yet.
        If String.IsNullOrEmpty(strFileName) Then
            strFileName = "import.xls"
        End If

        strFileName = InputBox(strPrompt, "Enter import file name", strFileName)
        ' An empty reply, including Cancel, keeps the stored name.
        If Not String.IsNullOrEmpty(strFileName) Then
            clsAppConfigSettings.WriteSetting("TagImportFile1", strFileName)
        End If
    End Sub

    Private Sub FileNameFormat2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FileNameFormat2ToolStripMenuItem.Click
        Dim strFileName As String
        Dim strPrompt As String = "Enter import file name"
        strFileName = clsAppConfigSettings.ReadSetting("TagImportFile2")

        If String.IsNullOrEmpty(strFileName) Then
            strFileName = "import.xls"
        End If

        strFileName = InputBox(strPrompt, "Enter import file name", strFileName)
        If Not String.IsNullOrEmpty(strFileName) Then
            clsAppConfigSettings.WriteSetting("TagImportFile2", strFileName)
        End If
    End Sub
#End Region


    Private Sub PathToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PathToolStripMenuItem.Click
        Dim frmPath As New frmImportPath
        frmPath.StartPosition = FormStartPosition.CenterScreen
        frmPath.TopMost = True
        frmPath.ShowDialog()
        frmPath.Dispose()
    End Sub

    Private Sub PathFormat2ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim fbd As New FolderBrowserDialog
        Dim strPath As String
        fbd.Description = "Select the directory that you want the system to monitor for import file."
        fbd.ShowNewFolderButton = True
        fbd.ShowDialog()
        ' Cancelling the dialog leaves SelectedPath empty, so the stored path is kept.
        If String.IsNullOrEmpty(fbd.SelectedPath) = False Then
            strPath = fbd.SelectedPath
            clsAppConfigSettings.WriteSetting("TagImportPath2", strPath)
        End If

    End Sub

    Private Sub DelayTimeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DelayTimeToolStripMenuItem.Click
        Dim strPrompt As String = "Enter Delay Timer in seconds"
        Dim strDelayTimer As String
        strDelayTimer = clsDbhConfiguration.GetValue("DelayTimer")

        If String.IsNullOrEmpty(strDelayTimer) Then strDelayTimer = "10000"
DOAGAIN:
        Dim strDelayTime As String
        strDelayTime = InputBox(strPrompt, "Delay Timer", strDelayTimer)

        ' Non-numeric input prompts again with a stricter message. An empty reply, which is also
        ' what Cancel gives, leaves the setting unchanged.
        If IsNumeric(strDelayTime) = False OrElse Math.Abs(CDbl(strDelayTime)) > Integer.MaxValue Then
            If String.IsNullOrEmpty(strDelayTime) Then
                Exit Sub
            Else
                strPrompt = "Value has to be numeric only. Enter Delay Timer in seconds"
                GoTo DOAGAIN
            End If
        Else
            ' Re-reading the setting decides between insert and update. CInt rounds to even, so
            ' "2.5" stores 2 and "3.5" stores 4. A value outside the Integer range was asked again.
            strDelayTimer = clsDbhConfiguration.GetValue("DelayTimer")
            If String.IsNullOrEmpty(strDelayTimer) Then
                clsDbhConfiguration.Insert("DelayTimer", CStr(CInt(strDelayTime)), " Delay Timer in seconds - import file to copy.")
            Else
                clsDbhConfiguration.Update("DelayTimer", New System.Data.SqlClient.SqlParameter("@ConfigurationValue", CInt(strDelayTime)))
            End If

        End If
    End Sub

#End Region
End Class
