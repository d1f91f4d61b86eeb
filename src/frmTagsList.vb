Imports System.Data.SqlClient
Imports System.IO

Public Class frmTagsList
    Dim m_ds As New DataSet
    Dim m_blnPrintSelect As Boolean
    Dim clsBarTender As New clsBarTender

    ''' <summary>
    ''' Reloads the grid from hTag using the filter boxes and date range. Any error is shown and
    ''' leaves the grid as it was.
    ''' </summary>
    Private Sub populate_dg()
        Dim ds As New DataSet
        Try
            Dim Sql As String
            Dim cmd As SqlCommand
            Dim da As SqlDataAdapter
            Dim row As DataRow
            Dim str_TagNo As String
            Dim str_RFiD As String
            Dim str_GrowerName As String

            ' Wildcards on both sides give a contains search. An empty box gives "%%", which
            ' matches every non-NULL value.
            str_TagNo = "%" & txtTagNo.Text & "%"
            ' With the box ticked, no wildcards are added. An empty RFID box then matches only
            ' rows whose TagRFiD is an empty string. Rows with NULL never match LIKE.
            If chkShowOnlyBlankRFiD.Checked = True Then
                str_RFiD = txtRFiD.Text
            Else
                str_RFiD = "%" & txtRFiD.Text & "%"
            End If

            str_GrowerName = "%" & txtGrowerName.Text & "%"

            Sql = "SELECT TagID, " _
            & "TagTagNo, " _
            & "TagRFiD, " _
            & "TagARGTReferenceNo, " _
            & "TagLocationCode, " _
            & "TagTestModel, " _
            & "TagPaddockNo, " _
            & "TagSeason, " _
            & "TagLotNo, " _
            & "TagLevel, " _
            & "TagSubAreaNo, " _
            & "TagGroupNo, " _
            & "TagBaleNo, " _
            & "TagNoofBales, " _
            & "TagNoofCores, " _
            & "TagTotalCoreWgt, " _
            & "TagNoofBaleTags, " _
            & "TagNoofTestLabels, " _
            & "TagCancelled, " _
            & "TagTestResult, " _
            & "TagTestLinesGenerated, " _
            & "TagDescription, " _
            & "TagInspector, " _
            & "TagScheduledInspectionDate, " _
            & "TagGrowerNo, " _
            & "TagGrowerName, " _
            & "TagPaddockName, " _
            & "TagPrintSequence, " _
            & "TagPrintSet, " _
            & "TagReceipted, " _
            & "TagDateCreated, " _
            & "TagTimeCreated, " _
            & "TagUserCreated, " _
            & "TagGPSMappingRequired, " _
            & "TagGPSMappingCompleted, " _
            & "TagImportedDate " _
            & "FROM hTag " _
            & "WHERE (TagTagNo LIKE @TagTagNo) AND (TagRFiD LIKE @TagRFiD) AND (TagGrowerName LIKE @TagGrowerName)" _
            & " AND  (TagDateCreated BETWEEN CONVERT(DATETIME, @DateFrom + ' 00:00:00', 102) AND CONVERT(DATETIME, @DateTo + ' 23:59:59', 102))" _
            & " ORDER BY TagTagNo"

            Using Cn As New SqlConnection(g_strConnectionString)
                cmd = New SqlCommand(Sql, Cn)

                Cn.Open()
                With cmd
                    With .Parameters
                        .AddWithValue("@TagTagNo", str_TagNo).Value = str_TagNo
                        .AddWithValue("@TagRFiD", str_RFiD).Value = str_RFiD
                        .AddWithValue("@TagGrowerName", str_GrowerName).Value = str_GrowerName
                        ' Dates go in as yyyy-MM-dd text. The query widens them to cover the whole
                        ' of both days.
                        .AddWithValue("@DateFrom", Format(dtFrom.Value, "yyyy-MM-dd"))
                        .AddWithValue("@DateTo", Format(dtTo.Value, "yyyy-MM-dd"))
                    End With
                End With
                da = New SqlDataAdapter(cmd)
                da.Fill(ds, "hTag")
                Cn.Close()
            End Using

            ' The Select column exists only in this DataSet and is never saved. Every reload
            ' resets all ticks to m_blnPrintSelect, so manual ticks are lost on each search.
            ds.Tables(0).Columns.Add("Select", m_blnPrintSelect.GetType)
            For Each row In ds.Tables(0).Rows
                row("Select") = m_blnPrintSelect
            Next

            dg.DataSource = ds
            dg.DataBind()
        Catch ex As Exception
            MessageBox.Show("Search - " & ex.Message, "Tags List", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dg_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dg.InitializeLayout
        dg.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.RoundedSoft

        ' Every column named here must come back from the query in populate_dg. A renamed or
        ' dropped column makes this handler fail.
        dg.DisplayLayout.Bands(0).Columns("Select").Header.Caption = ""
        dg.DisplayLayout.Bands(0).Columns("Select").Header.VisiblePosition = 1

        dg.DisplayLayout.Bands(0).Columns("TagID").Hidden = True
        dg.DisplayLayout.Bands(0).Columns("TagTagNo").Header.Caption = "Tag No."
        dg.DisplayLayout.Bands(0).Columns("TagRFiD").Header.Caption = "RFID Data"
        dg.DisplayLayout.Bands(0).Columns("TagARGTReferenceNo").Header.Caption = "ARGT Ref No."
        dg.DisplayLayout.Bands(0).Columns("TagLocationCode").Header.Caption = "Location"
        dg.DisplayLayout.Bands(0).Columns("TagTestModel").Header.Caption = "Test Model"
        dg.DisplayLayout.Bands(0).Columns("TagPaddockNo").Header.Caption = "Paddock No."
        dg.DisplayLayout.Bands(0).Columns("TagSeason").Header.Caption = "Season"
        dg.DisplayLayout.Bands(0).Columns("TagLotNo").Header.Caption = "Lot No."
        dg.DisplayLayout.Bands(0).Columns("TagLevel").Header.Caption = "Level"
        dg.DisplayLayout.Bands(0).Columns("TagSubAreaNo").Header.Caption = "Sub Area No."
        dg.DisplayLayout.Bands(0).Columns("TagGroupNo").Header.Caption = "Group No."
        dg.DisplayLayout.Bands(0).Columns("TagBaleNo").Header.Caption = "Bale No."
        dg.DisplayLayout.Bands(0).Columns("TagNoofBales").Header.Caption = "No of Bales"
        dg.DisplayLayout.Bands(0).Columns("TagNoofCores").Header.Caption = "No of Cores"
        dg.DisplayLayout.Bands(0).Columns("TagTotalCoreWgt").Header.Caption = "Total Core Wgt"
        dg.DisplayLayout.Bands(0).Columns("TagNoofBaleTags").Header.Caption = "No of Bale Tags"
        dg.DisplayLayout.Bands(0).Columns("TagNoofTestLabels").Header.Caption = "No of Test Labels"
        dg.DisplayLayout.Bands(0).Columns("TagCancelled").Header.Caption = "Cancelled"
        dg.DisplayLayout.Bands(0).Columns("TagTestResult").Header.Caption = "Test Result"
        dg.DisplayLayout.Bands(0).Columns("TagTestLinesGenerated").Header.Caption = "Test Lines Generated"
        dg.DisplayLayout.Bands(0).Columns("TagDescription").Header.Caption = "Description"
        dg.DisplayLayout.Bands(0).Columns("TagInspector").Header.Caption = "Inspector"
        dg.DisplayLayout.Bands(0).Columns("TagScheduledInspectionDate").Header.Caption = "Scheduled Inspection Date"
        dg.DisplayLayout.Bands(0).Columns("TagGrowerNo").Header.Caption = "GrowerNo"
        dg.DisplayLayout.Bands(0).Columns("TagGrowerName").Header.Caption = "Grower Name"
        dg.DisplayLayout.Bands(0).Columns("TagPaddockName").Header.Caption = "Paddock Name"
        dg.DisplayLayout.Bands(0).Columns("TagPrintSequence").Header.Caption = "Print Sequence"
        dg.DisplayLayout.Bands(0).Columns("TagPrintSet").Header.Caption = "Print Set"
        dg.DisplayLayout.Bands(0).Columns("TagReceipted").Header.Caption = "Receipted"

        dg.DisplayLayout.Bands(0).Columns("TagDateCreated").Header.Caption = "Date Created"
        dg.DisplayLayout.Bands(0).Columns("TagDateCreated").Format = "dd/MM/yyyy"

        dg.DisplayLayout.Bands(0).Columns("TagTimeCreated").Header.Caption = "Time Created"
        dg.DisplayLayout.Bands(0).Columns("TagTimeCreated").Format = "HH:mm:ss"

        dg.DisplayLayout.Bands(0).Columns("TagUserCreated").Header.Caption = "User Created"
        dg.DisplayLayout.Bands(0).Columns("TagGPSMappingRequired").Header.Caption = "GPS Mapping Required"
        dg.DisplayLayout.Bands(0).Columns("TagGPSMappingCompleted").Header.Caption = "GPS Mapping Completed"
        dg.DisplayLayout.Bands(0).Columns("TagImportedDate").Hidden = True

    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        m_blnPrintSelect = True
        populate_dg()
    End Sub

    Private Sub btnDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeselectAll.Click
        m_blnPrintSelect = False
        populate_dg()
    End Sub

    ''' <summary>
    ''' Builds the CSV, saves generated codes, prints through Bartender, then sends codes to
    ''' Navision when it can be reached.
    ''' </summary>
    Private Sub btnPrintLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintLabels.Click
        Dim webService = New clsWebService
        Dim dsToUPload As DataSet
        Dim strErr As String = ""
        Dim cBartenderCommand As New clsBartenderCommand
        Dim guidTagID As Guid
        Dim devicedefault As String
        Try
            Cursor.Current = Cursors.WaitCursor
            Me.lblStatus.Text = "Please wait printing labels..."
            ' Lets the status label paint before the blocking print work starts.
            Application.DoEvents()
            Dim _labelFormat = clsAppConfigSettings.ReadSetting("LabelFormat1")
            ' PrintLabels writes the CSV and saves the generated codes before the Bartender path
            ' is checked. With no path set, codes are already stored but nothing is printed.
            PrintLabels(_labelFormat)
            g_strBartenderPath = clsAppConfigSettings.ReadSetting("BartenderPath")
            If String.IsNullOrEmpty(g_strBartenderPath) Then
                MessageBox.Show("Set bartender Path.")
                Exit Sub
            End If
            cBartenderCommand.OpenLabelAndPrint(_labelFormat)
            ' The upload runs only after a successful connection check.
            If webService.CheckConnection = True Then
                '#NAV Upload
                Me.lblStatus.Text = "Please wait uploading to Navision..."
                Application.DoEvents()
                devicedefault = clsDbhDevice.GetDefault
                dsToUPload = clsDbhTag.UploadToNav

                ' UpdateRFiD is passed the tag number, its code and the default device.
                For index As Integer = 0 To dsToUPload.Tables(0).Rows.Count - 1
                    guidTagID = CType(dsToUPload.Tables(0).Rows(index).Item("TagID"), Guid)
                    Dim tagno = CType(dsToUPload.Tables(0).Rows(index).Item("TagTagNo"), String)
                    Dim tagrfid = CType(dsToUPload.Tables(0).Rows(index).Item("TagRFiD"), String)
                    ' A tag is flagged TagSentToNav only when its own update call succeeds. A
                    ' failure leaves that tag unflagged and the loop carries on.
                    If webService.UpdateRFiD(tagno, tagrfid, devicedefault, "", strErr) = True Then
                        clsDbhTag.Update(guidTagID, New SqlParameter("@TagSentToNav", True))
                    End If
                Next
                Me.lblStatus.Text = "Upload complete..."
                Application.DoEvents()
            Else
                Me.lblStatus.Text = "Can not connect to Navision webservice..."
                Application.DoEvents()
            End If
        Catch ex As Exception
            MessageBox.Show("Print Labels - " & ex.Message, "Tags List", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.lblStatus.Text = ""
            ' This runs even after the Exit Sub above. The grid then reloads with the saved codes,
            ' and ticks reset to m_blnPrintSelect.
            populate_dg()
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds one label row with quantity 1 for each ticked grid row. Each tag without an RFID gets
    ''' a generated code.
    ''' </summary>
    Private Sub PrintLabels(ByVal strLabelFormat As String)
        Dim ds As New DataSet
        Dim dt As New DataTable

        Dim dcGrowerNo As New DataColumn("GrowerNo", System.Type.GetType("System.String"))
        Dim dcLotNo As New DataColumn("LotNo", System.Type.GetType("System.String"))
        Dim dcTagNo As New DataColumn("TagNo", System.Type.GetType("System.String"))
        Dim dcRFiD As New DataColumn("RFiD", System.Type.GetType("System.String"))
        Dim dcPaddockNo As New DataColumn("PaddockNo", System.Type.GetType("System.String"))
        Dim dcLocationCode As New DataColumn("LocationCode", System.Type.GetType("System.String"))
        Dim dcBaleNo As New DataColumn("BaleNo", System.Type.GetType("System.String"))
        Dim dcGrowerName As New DataColumn("GrowerName", System.Type.GetType("System.String"))
        Dim dcPaddockName As New DataColumn("PaddockName", System.Type.GetType("System.String"))
        Dim dcQuantity As New DataColumn("Quantity", System.Type.GetType("System.Int32"))

        dt.Columns.Add(dcGrowerNo)
        dt.Columns.Add(dcLotNo)
        dt.Columns.Add(dcTagNo)
        dt.Columns.Add(dcRFiD)
        dt.Columns.Add(dcPaddockNo)
        dt.Columns.Add(dcLocationCode)
        dt.Columns.Add(dcBaleNo)
        dt.Columns.Add(dcGrowerName)
        dt.Columns.Add(dcPaddockName)
        dt.Columns.Add(dcQuantity)

        Dim dr As DataRow
        Dim guidTagID As Guid
        Dim intCount As Integer = 0
        For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In dg.Rows
            ' A row is printed only when its Select cell reads exactly "True".
            If row.Cells("Select").Text = "True" Then
                dr = dt.NewRow
                guidTagID = CType(row.Cells("TagID").Value, Guid)
                dr("GrowerNo") = row.Cells("TagGrowerNo").Value
                dr("LotNo") = row.Cells("TagLotNo").Value
                dr("TagNo") = row.Cells("TagTagNo").Value
                intCount = intCount + 1
                Dim strcount As String
                Dim strRFiD As String
                If String.IsNullOrEmpty(row.Cells("TagRFiD").Value) Then
                    ' Pads the running count to 3 digits, so 7 gives "007". Past 999 only the last
                    ' three digits remain: 1234 gives "234".
                    strcount = Strings.Right("000" & intCount, 3)
                    ' The generated code is the tag number, the Julian date, the time as HHmmss
                    ' and the 3-digit count, padded with zeros and cut to 24 characters. A long
                    ' tag number pushes the later parts past 24 and drops them.
                    strRFiD = Strings.Left(row.Cells("TagTagNo").Value & clsGeneralMethods.ConvertDateToJulian(Now) & Format(Now, "HHmmss") & strcount & "000000000000000000000000000000", 24)
                Else
                    strRFiD = row.Cells("TagRFiD").Value
                End If

                dr("RFiD") = strRFiD
                dr("PaddockNo") = row.Cells("TagPaddockNo").Value
                dr("LocationCode") = row.Cells("TagLocationCode").Value
                dr("BaleNo") = row.Cells("TagBaleNo").Value
                dr("GrowerName") = row.Cells("TagGrowerName").Value
                dr("PaddockName") = row.Cells("TagPaddockName").Value
                dr("Quantity") = 1
                dt.Rows.Add(dr)
                ' The code is saved back to the tag before the CSV is written. Tags that already
                ' had a code are rewritten with the same value.
                clsDbhTag.Update(guidTagID, New SqlParameter("@TagRFiD", strRFiD))
            End If
        Next
        ds.Tables.Add(dt)
        Write_csv(ds)
    End Sub

    Private Sub Write_csv(ByVal ds As DataSet)
        Dim csvLabelPath = clsAppConfigSettings.ReadSetting("csvLabelPath")
        Dim CSVFormat As clsCSVFormat
        If String.IsNullOrEmpty(csvLabelPath) Then
            ' Used when csvLabelPath is empty. The folder is created if missing.
            If Not Directory.Exists("c:\Labels") Then
                Directory.CreateDirectory("c:\Labels")
            End If
            CSVFormat = New clsCSVFormat(ds, "c:\Labels\csvLabel.csv")
        Else
            CSVFormat = New clsCSVFormat(ds, csvLabelPath)
        End If

        ' A failed write stops the print, so the labels of an older file are not printed.
        If Not CSVFormat.writeData() Then Throw New ApplicationException("The label file was not written.")
        clsGeneralMethods.DelaymSeconds(100)
        ds.Dispose()
    End Sub

    Private Sub frmTagsList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first of the current month, whatever the culture.
        dtFrom.Value = New Date(Now.Year, Now.Month, 1)
        dtTo.Value = Now
        m_blnPrintSelect = False
        populate_dg()
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        populate_dg()
    End Sub
End Class
