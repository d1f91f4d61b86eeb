Imports System.Data.SqlClient
Public Class frmTagsListCheck
    Dim m_ds As New DataSet
    ''' <summary>
    ''' This is the value given to the Select column on every refill, so it decides whether rows
    ''' come back ticked or unticked.
    ''' </summary>
    Dim m_blnSelect As Boolean

    'Methods
    Private Sub populate_dg()
        Try
            'Declarations

            Dim ds As New DataSet
            Dim strSearchTagNo As String
            Dim strSearchRFID As String
            Dim strSearchGrowerName As String
            Dim strSQL As String
            Dim conn As SqlConnection
            Dim cmd As SqlCommand
            Dim da As SqlDataAdapter

            'Initialise
            strSearchTagNo = "%" & txtTagNo.Text & "%"
            ' With the box ticked no wildcards are added, so LIKE matches the typed text exactly,
            ' and an empty box matches only tags whose RFID is an empty string. A NULL TagRFiD
            ' never satisfies LIKE, whether or not the box is ticked.
            If chkShowOnlyBlankRFiD.Checked Then
                strSearchRFID = txtRFiD.Text
            Else
                strSearchRFID = "%" & txtRFiD.Text & "%"
            End If
            strSearchGrowerName = "%" & txtGrowerName.Text & "%"

            strSQL = "SELECT TagID," & _
            " TagTagNo," & _
            " TagRFiD," & _
            " TagARGTReferenceNo," & _
            " TagLocationCode," & _
            " TagTestModel," & _
            " TagPaddockNo," & _
            " TagSeason," & _
            " TagLotNo," & _
            " TagLevel," & _
            " TagSubAreaNo," & _
            " TagGroupNo," & _
            " TagBaleNo," & _
            " TagNoofBales," & _
            " TagNoofCores," & _
            " TagTotalCoreWgt," & _
            " TagNoofBaleTags," & _
            " TagNoofTestLabels," & _
            " TagCancelled," & _
            " TagTestResult," & _
            " TagTestLinesGenerated," & _
            " TagDescription," & _
            " TagInspector," & _
            " TagScheduledInspectionDate," & _
            " TagGrowerNo," & _
            " TagGrowerName," & _
            " TagPaddockName," & _
            " TagPrintSequence," & _
            " TagPrintSet," & _
            " TagReceipted," & _
            " TagDateCreated," & _
            " TagTimeCreated," & _
            " TagUserCreated," & _
            " TagGPSMappingRequired," & _
            " TagGPSMappingCompleted," & _
            " TagImportedDate," & _
            " TagSentToNav" & _
            " FROM hTag" & _
            " WHERE (TagTagNo LIKE @TagTagNo)" & _
            " AND (TagRFiD LIKE @TagRFiD)" & _
            " AND (TagGrowerName LIKE @TagGrowerName)" & _
            " AND " & _
            " (TagDateCreated BETWEEN CONVERT(DATETIME, @DateFrom, 102) AND CONVERT(DATETIME, @DateTo, 102))" & _
            " ORDER BY TagTagNo"

            conn = New SqlConnection(g_strConnectionString)
            Using (conn)
                cmd = New SqlCommand(strSQL, conn)
                conn.Open()

                With cmd
                    .Parameters.AddWithValue("@TagTagNo", strSearchTagNo).Value = strSearchTagNo
                    .Parameters.AddWithValue("@TagRFiD", strSearchRFID).Value = strSearchRFID
                    .Parameters.AddWithValue("@TagGrowerName", strSearchGrowerName).Value = strSearchGrowerName
                    ' Style 102 in CONVERT reads the date as yyyy.mm.dd. Padding the start with
                    ' 00:00:00 and the end with 23:59:59 makes both picked days inclusive, so
                    ' equal From and To values return that whole day.
                    .Parameters.AddWithValue("@DateFrom", Format(dtFrom.Value, "yyyy-MM-dd") & " 00:00:00")
                    .Parameters.AddWithValue("@DateTo", Format(dtTo.Value, "yyyy-MM-dd") & " 23:59:59")
                End With

                da = New SqlDataAdapter(cmd)
                da.Fill(ds, "hTag")
                conn.Close()
            End Using

            'Select
            ds.Tables(0).Columns.Add("Select", m_blnSelect.GetType)
            For Each dr As DataRow In ds.Tables(0).Rows
                dr.Item("Select") = m_blnSelect
            Next
            'Databind
            dg.DataSource = ds
            dg.DataBind()
            ' Clearing the active row means no row shows as highlighted straight after a refill.
            dg.ActiveRow = Nothing

        Catch ex As Exception
            MessageBox.Show("Search - " & ex.Message, "Tags List", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
  
    'Event Procedures
    Private Sub dg_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dg.InitializeLayout
        ' This replaces the Solid border set in the designer.
        dg.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Rounded1Etched

        'Header - Select
        dg.DisplayLayout.Bands(0).Columns("Select").Header.Caption = ""
        ' TagID sits at position 0 and is hidden, so position 1 makes the tick column the first
        ' one visible.
        dg.DisplayLayout.Bands(0).Columns("Select").Header.VisiblePosition = 1

        'ID
        dg.DisplayLayout.Bands(0).Columns("TagID").Hidden = True

        'Tag No
        dg.DisplayLayout.Bands(0).Columns("TagTagNo").Header.Caption = "Tag No."

        'RFiD
        dg.DisplayLayout.Bands(0).Columns("TagRFiD").Header.Caption = "RFID Data"

        'ARGT Reference No
        dg.DisplayLayout.Bands(0).Columns("TagARGTReferenceNo").Header.Caption = "ARGT Ref No."

        'Location Code
        dg.DisplayLayout.Bands(0).Columns("TagLocationCode").Header.Caption = "Location"

        'Test Model
        dg.DisplayLayout.Bands(0).Columns("TagTestModel").Header.Caption = "Test Model"

        'Paddock No
        dg.DisplayLayout.Bands(0).Columns("TagPaddockNo").Header.Caption = "Paddock No."

        'Season
        dg.DisplayLayout.Bands(0).Columns("TagSeason").Header.Caption = "Season"

        'Lot No
        dg.DisplayLayout.Bands(0).Columns("TagLotNo").Header.Caption = "Lot No."

        'Level
        dg.DisplayLayout.Bands(0).Columns("TagLevel").Header.Caption = "Level"
        dg.DisplayLayout.Bands(0).Columns("TagLevel").Hidden = True

        'Sub Area No
        dg.DisplayLayout.Bands(0).Columns("TagSubAreaNo").Header.Caption = "Sub Area No."
        dg.DisplayLayout.Bands(0).Columns("TagSubAreaNo").Hidden = True

        'Group No
        dg.DisplayLayout.Bands(0).Columns("TagGroupNo").Header.Caption = "Group No."
        dg.DisplayLayout.Bands(0).Columns("TagGroupNo").Hidden = True

        'Bale No
        dg.DisplayLayout.Bands(0).Columns("TagBaleNo").Header.Caption = "Bale No."
        dg.DisplayLayout.Bands(0).Columns("TagBaleNo").Hidden = True

        'Number of Bales
        dg.DisplayLayout.Bands(0).Columns("TagNoofBales").Header.Caption = "No of Bales"
        dg.DisplayLayout.Bands(0).Columns("TagNoofBales").Hidden = True

        'Number of Cores
        dg.DisplayLayout.Bands(0).Columns("TagNoofCores").Header.Caption = "No of Cores"
        dg.DisplayLayout.Bands(0).Columns("TagNoofCores").Hidden = True

        'Total Core Weight
        dg.DisplayLayout.Bands(0).Columns("TagTotalCoreWgt").Header.Caption = "Total Core Wgt"
        dg.DisplayLayout.Bands(0).Columns("TagTotalCoreWgt").Hidden = True

        'No of Bale Tags
        dg.DisplayLayout.Bands(0).Columns("TagNoofBaleTags").Header.Caption = "No of Bale Tags"
        dg.DisplayLayout.Bands(0).Columns("TagNoofBaleTags").Hidden = True

        'No of Test Labels
        dg.DisplayLayout.Bands(0).Columns("TagNoofTestLabels").Header.Caption = "No of Test Labels"
        dg.DisplayLayout.Bands(0).Columns("TagNoofTestLabels").Hidden = True

        'Cancelled
        dg.DisplayLayout.Bands(0).Columns("TagCancelled").Header.Caption = "Cancelled"
        dg.DisplayLayout.Bands(0).Columns("TagCancelled").Hidden = True

        'Test Result
        dg.DisplayLayout.Bands(0).Columns("TagTestResult").Header.Caption = "Test Result"
        dg.DisplayLayout.Bands(0).Columns("TagTestResult").Hidden = True

        'Test Lines Generated
        dg.DisplayLayout.Bands(0).Columns("TagTestLinesGenerated").Header.Caption = "Test Lines Generated"
        dg.DisplayLayout.Bands(0).Columns("TagTestLinesGenerated").Hidden = True

        'Description
        dg.DisplayLayout.Bands(0).Columns("TagDescription").Header.Caption = "Description"

        'Inspector
        dg.DisplayLayout.Bands(0).Columns("TagInspector").Header.Caption = "Inspector"
        dg.DisplayLayout.Bands(0).Columns("TagInspector").Hidden = True

        'Scheduled Inspection Date
        dg.DisplayLayout.Bands(0).Columns("TagScheduledInspectionDate").Header.Caption = "Scheduled Inspection Date"
        dg.DisplayLayout.Bands(0).Columns("TagScheduledInspectionDate").Hidden = True

        'Grower No
        dg.DisplayLayout.Bands(0).Columns("TagGrowerNo").Header.Caption = "GrowerNo"

        'Grower Name
        dg.DisplayLayout.Bands(0).Columns("TagGrowerName").Header.Caption = "Grower Name"

        'Paddock Name
        dg.DisplayLayout.Bands(0).Columns("TagPaddockName").Hidden = True

        'Print Sequence
        dg.DisplayLayout.Bands(0).Columns("TagPrintSequence").Hidden = True

        'Print Set
        dg.DisplayLayout.Bands(0).Columns("TagPrintSet").Hidden = True

        'Receipted
        dg.DisplayLayout.Bands(0).Columns("TagReceipted").Hidden = True

        'Date Created
        dg.DisplayLayout.Bands(0).Columns("TagDateCreated").Hidden = True

        'Time Created
        dg.DisplayLayout.Bands(0).Columns("TagTimeCreated").Hidden = True

        'User Created
        dg.DisplayLayout.Bands(0).Columns("TagUserCreated").Hidden = True

        'GPS Mapping Required
        dg.DisplayLayout.Bands(0).Columns("TagGPSMappingRequired").Hidden = True

        'GPS Mapping Completed
        dg.DisplayLayout.Bands(0).Columns("TagGPSMappingCompleted").Hidden = True

        'Imported Date
        dg.DisplayLayout.Bands(0).Columns("TagImportedDate").Hidden = True

        'Sent to navision
        dg.DisplayLayout.Bands(0).Columns("TagSentToNav").Header.Caption = "Navision"

    End Sub
    Private Sub frmTagsListCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initialise
        dtFrom.Value = New Date(Now.Year, Now.Month, 1)
        dtTo.Value = Now
        m_blnSelect = True
        'Code
        populate_dg()
    End Sub
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        populate_dg()
    End Sub
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ' Select All and Deselect All rerun the search with the current filters rather than
        ' changing the existing rows, so any ticks set by hand are replaced.
        m_blnSelect = True
        populate_dg()
    End Sub
    Private Sub btnDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeselectAll.Click
        m_blnSelect = False
        populate_dg()
    End Sub
    Private Sub btnCheckNavision_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckNavision.Click
        'Initialise
        Dim objWebservice As New clsWebService
        Dim strErr As String = ""
        Dim strDeviceName As String
        Dim guidTagID As Guid
        Dim strTagTagNo As String
        Dim strTagRFiD As String

        ' The default reader's name is read once and used for every tag in the loop.
        strDeviceName = clsDbhDevice.GetDefault

        'Code
        Try
            Cursor.Current = Cursors.WaitCursor

            For Each row As Infragistics.Win.UltraWinGrid.UltraGridRow In dg.Rows
                ' Select is the Boolean column added in populate_dg, and its cell text reads
                ' "True" when ticked.
                If row.Cells("Select").Text = "True" Then
                    guidTagID = row.Cells("TagID").Value
                    strTagTagNo = row.Cells("TagTagNo").Value
                    strTagRFiD = row.Cells("TagRFiD").Value
                    ' A tag is marked TagSentToNav only when the web service returns True. Failed
                    ' tags stay unmarked, keep their red colour and can be sent again.
                    If objWebservice.UpdateRFiD(strTagTagNo, strTagRFiD, strDeviceName, "", strErr) = True Then
                        'Update
                        clsDbhTag.Update(guidTagID, New SqlClient.SqlParameter("@TagSentToNav", True))
                    End If
                End If
            Next
            ' Requerying reloads TagSentToNav so row colours show the new state. It also resets
            ' every Select tick to m_blnSelect.
            populate_dg()

        Catch ex As Exception
            ' The tags sent so far show as sent; the rest are still to be sent.
            MessageBox.Show("Check Navision - " & ex.Message, "Tags List", MessageBoxButtons.OK, MessageBoxIcon.Error)
            populate_dg()
        End Try

        ' This sits outside the Try so the wait cursor is always reset, even when the send loop
        ' fails.
        Cursor.Current = Cursors.Default

    End Sub
    Private Sub dg_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles dg.InitializeRow
        ' Rows still to be sent show red, and rows already marked as sent show blue.
        If e.Row.Cells("TagSentToNav").Value = False Then
            e.Row.Appearance.ForeColor = Color.Red
        Else
            e.Row.Appearance.ForeColor = Color.Blue
        End If
    End Sub

End Class
