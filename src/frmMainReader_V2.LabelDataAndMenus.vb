Imports System.Data.SqlClient
Imports nsAlienRFID2
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.IO.Ports
Imports System.Threading
Imports System.IO

Partial Public Class frmMainReader_V2
    Inherits System.Windows.Forms.Form

    Private Sub RetrieveDataForLabels(strLabelFormat As String)

        Dim objDataSet As New DataSet
        Dim objDataSetTag As DataSet
        Dim objTable As DataTable
        Dim objRow As DataRow
        Dim objColumnGrowerNo As DataColumn
        Dim objColumnLotNo As DataColumn
        Dim objColumnTagNo As DataColumn
        Dim objColumnPaddockNo As DataColumn
        Dim objColumnLocationCode As DataColumn
        Dim objColumnBaleNo As DataColumn
        Dim objColumnGrowerName As DataColumn
        Dim objColumnPaddockName As DataColumn
        Dim objColumnQuantity As DataColumn
        Dim objColumnSubAreaNo As DataColumn
        Dim objColumnGroupNo As DataColumn
        Dim objColumnRFiD As DataColumn

        Try
            'RFID is actually a pseudo barcode that needs to be scannable so no space is allowed in the content.
            objTable = New DataTable

            If strLabelFormat = "VehicleLabelFormat" Then
                Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                    Dim objRowDbxVehicle As DataRow
                    scConnection.Open()

                    objDataSet = clsDbxVehicle.GetDataSetLike(scConnection, New SqlClient.SqlParameter("@VehicleIsPrinted", False))
                    ' The CSV is written first: if Write_csv fails, no row is marked printed, so
                    ' the vehicles are read again next time. It disposes objDataSet, whose rows
                    ' stay readable.
                    Write_csv(objDataSet)

                    For Each objRowDbxVehicle In objDataSet.Tables(0).Rows
                        clsDbxVehicle.Update(scConnection, objRowDbxVehicle.Item("VehicleID"), New SqlClient.SqlParameter("@VehicleIsPrinted", True))
                    Next

                    scConnection.Close()
                End Using
            Else
                'Standard label format
                objColumnGrowerNo = New DataColumn("GrowerNo", Type.GetType("System.String"))
                objColumnLotNo = New DataColumn("LotNo", Type.GetType("System.String"))
                objColumnTagNo = New DataColumn("TagNo", Type.GetType("System.String"))
                objColumnRFiD = New DataColumn("RFiD", Type.GetType("System.String"))
                objColumnPaddockNo = New DataColumn("PaddockNo", Type.GetType("System.String"))
                objColumnLocationCode = New DataColumn("LocationCode", Type.GetType("System.String"))
                objColumnBaleNo = New DataColumn("BaleNo", Type.GetType("System.String"))
                objColumnGrowerName = New DataColumn("GrowerName", Type.GetType("System.String"))
                objColumnPaddockName = New DataColumn("PaddockName", Type.GetType("System.String"))
                objColumnSubAreaNo = New DataColumn("SubAreaNo", Type.GetType("System.String"))
                objColumnGroupNo = New DataColumn("GroupNo", Type.GetType("System.String"))
                objColumnQuantity = New DataColumn("Quantity", Type.GetType("System.Int32"))

                objTable.Columns.Add(objColumnGrowerNo)
                objTable.Columns.Add(objColumnLotNo)
                objTable.Columns.Add(objColumnTagNo)
                objTable.Columns.Add(objColumnRFiD)
                objTable.Columns.Add(objColumnPaddockNo)
                objTable.Columns.Add(objColumnLocationCode)
                objTable.Columns.Add(objColumnBaleNo)
                objTable.Columns.Add(objColumnGrowerName)
                objTable.Columns.Add(objColumnPaddockName)
                objTable.Columns.Add(objColumnSubAreaNo)
                objTable.Columns.Add(objColumnGroupNo)
                objTable.Columns.Add(objColumnQuantity)

                Dim objRowDbxRFiD As DataRow
                Dim guidTagID As System.Guid
                Dim intCount As Integer = 0

                objDataSetTag = GetDataset()

                For Each objRowDbxRFiD In objDataSetTag.Tables(0).Rows
                    objRow = objTable.NewRow
                    guidTagID = objRowDbxRFiD.Item("TagID")
                    objRow.Item("GrowerNo") = objRowDbxRFiD.Item("TagGrowerNo")
                    objRow.Item("LotNo") = objRowDbxRFiD.Item("TagLotNo")
                    objRow.Item("TagNo") = objRowDbxRFiD.Item("TagTagNo")
                    intCount += 1

                    'Check to see if RFiD is already exist in database
                    'if not then create RFiD array to obtain a new pseudo barcode number
                    Dim strLabelCount As String
                    Dim strRFiD As String
                    If String.IsNullOrEmpty(objRowDbxRFiD.Item("TagRFiD")) Then
                        ' Only the last three digits of the counter are kept, so row 7 gives "007"
                        ' and row 1007 gives "007" again.
                        strLabelCount = Strings.Right("000" & intCount, 3)
                        ' A new code is TagNo, then the Julian date, then the time as HHmmss, then
                        ' a three-digit counter, padded with zeros and cut to 24 characters. This
                        ' keeps it free of spaces so it stays scannable. For example, TagNo "040"
                        ' on the seventh row gets "007" before the zero padding. A long TagNo can
                        ' push the counter or the time past the 24-character cut.
                        strRFiD = Strings.Left(objRowDbxRFiD.Item("TagTagNo") & clsGeneralMethods.ConvertDateToJulian(Now) & Format(Now, "HHmmss") & strLabelCount & "000000000000000000000000000000", 24)
                    Else
                        strRFiD = objRowDbxRFiD.Item("TagRFiD")
                    End If
                    objRow.Item("RFiD") = strRFiD
                    objRow.Item("PaddockNo") = objRowDbxRFiD.Item("TagPaddockNo")
                    objRow.Item("LocationCode") = objRowDbxRFiD.Item("TagLocationCode")
                    objRow.Item("BaleNo") = objRowDbxRFiD.Item("TagBaleNo")
                    objRow.Item("GrowerName") = objRowDbxRFiD.Item("TagGrowerName")
                    objRow.Item("PaddockName") = objRowDbxRFiD.Item("TagPaddockName")
                    objRow.Item("SubAreaNo") = objRowDbxRFiD.Item("TagSubAreaNo")
                    objRow.Item("GroupNo") = objRowDbxRFiD.Item("TagGroupNo")
                    objRow.Item("Quantity") = 1

                    objTable.Rows.Add(objRow)
                    ' The code is saved back on every row, including reused ones. This happens
                    ' before the CSV is written, so a later failure leaves the new codes stored
                    ' and they are reused on the next print.
                    clsDbhTag.Update(guidTagID, New SqlParameter("@TagRFiD", strRFiD))

                Next

                objDataSet.Tables.Add(objTable)
                Write_csv(objDataSet)
            End If

        Catch ex As Exception
            ' Errors are logged and rethrown, so PrintLabels does not print an older label file.
            ' Database updates made before the failure stay in place.
            Logging("RetrieveDataForLabels - " & ex.Message)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as RetrieveDataForLabels, but without the vehicle branch and without the SubAreaNo
    ''' and GroupNo columns. It logs under the same name, so its entries can't be told apart from
    ''' the main routine's.
    ''' </summary>
    Private Sub RetrieveDataForLabels_org(strLabelFormat As String)

        'datalabel usually contains 
        'GrowerNo, LotNo	TagNo	RFiD	PaddockNo	LocationCode	BaleNo	GrowerName	PaddockName	Quantity
        'E1	2012/02	040	0015	KK	0	0	0	testgrower	test paddock13			1

        Dim objDataSet As New DataSet
        Dim objDataSetTag As DataSet
        Dim objTable As DataTable
        Dim objRow As DataRow
        Dim objColumnGrowerNo As DataColumn
        Dim objColumnLotNo As DataColumn
        Dim objColumnTagNo As DataColumn
        Dim objColumnPaddockNo As DataColumn
        Dim objColumnLocationCode As DataColumn
        Dim objColumnBaleNo As DataColumn
        Dim objColumnGrowerName As DataColumn
        Dim objColumnPaddockName As DataColumn
        Dim objColumnQuantity As DataColumn
        Dim objColumnRFiD As DataColumn

        Try
            'RFID is actually a pseudo barcode that needs to be scannable so no space is allowed in the content.
            objTable = New DataTable
            objColumnGrowerNo = New DataColumn("GrowerNo", Type.GetType("System.String"))
            objColumnLotNo = New DataColumn("LotNo", Type.GetType("System.String"))
            objColumnTagNo = New DataColumn("TagNo", Type.GetType("System.String"))
            objColumnRFiD = New DataColumn("RFiD", Type.GetType("System.String"))
            objColumnPaddockNo = New DataColumn("PaddockNo", Type.GetType("System.String"))
            objColumnLocationCode = New DataColumn("LocationCode", Type.GetType("System.String"))
            objColumnBaleNo = New DataColumn("BaleNo", Type.GetType("System.String"))
            objColumnGrowerName = New DataColumn("GrowerName", Type.GetType("System.String"))
            objColumnPaddockName = New DataColumn("PaddockName", Type.GetType("System.String"))
            objColumnQuantity = New DataColumn("Quantity", Type.GetType("System.Int32"))

            objTable.Columns.Add(objColumnGrowerNo)
            objTable.Columns.Add(objColumnLotNo)
            objTable.Columns.Add(objColumnTagNo)
            objTable.Columns.Add(objColumnRFiD)
            objTable.Columns.Add(objColumnPaddockNo)
            objTable.Columns.Add(objColumnLocationCode)
            objTable.Columns.Add(objColumnBaleNo)
            objTable.Columns.Add(objColumnGrowerName)
            objTable.Columns.Add(objColumnPaddockName)
            objTable.Columns.Add(objColumnQuantity)

            Dim objRowDbxRFiD As DataRow
            Dim guidTagID As System.Guid
            Dim intCount As Integer = 0

            objDataSetTag = GetDataset()

            For Each objRowDbxRFiD In objDataSetTag.Tables(0).Rows
                objRow = objTable.NewRow
                guidTagID = objRowDbxRFiD.Item("TagID")
                objRow.Item("GrowerNo") = objRowDbxRFiD.Item("TagGrowerNo")
                objRow.Item("LotNo") = objRowDbxRFiD.Item("TagLotNo")
                objRow.Item("TagNo") = objRowDbxRFiD.Item("TagTagNo")
                intCount += 1

                'Check to see if RFiD is already exist in database
                'if not then create RFiD array to obtain a new pseudo barcode number
                Dim strLabelCount As String
                Dim strRFiD As String
                ' Same RFiD rule as the main routine: reuse a stored code, otherwise build a
                ' 24-character one from TagNo, date, time and a three-digit counter.
                If String.IsNullOrEmpty(objRowDbxRFiD.Item("TagRFiD")) Then
                    strLabelCount = Strings.Right("000" & intCount, 3)
                    strRFiD = Strings.Left(objRowDbxRFiD.Item("TagTagNo") & clsGeneralMethods.ConvertDateToJulian(Now) & Format(Now, "HHmmss") & strLabelCount & "000000000000000000000000000000", 24)
                Else
                    strRFiD = objRowDbxRFiD.Item("TagRFiD")
                End If
                objRow.Item("RFiD") = strRFiD
                objRow.Item("PaddockNo") = objRowDbxRFiD.Item("TagPaddockNo")
                objRow.Item("LocationCode") = objRowDbxRFiD.Item("TagLocationCode")
                objRow.Item("BaleNo") = objRowDbxRFiD.Item("TagBaleNo")
                objRow.Item("GrowerName") = objRowDbxRFiD.Item("TagGrowerName")
                objRow.Item("PaddockName") = objRowDbxRFiD.Item("TagPaddockName")
                objRow.Item("Quantity") = 1

                objTable.Rows.Add(objRow)
                clsDbhTag.Update(guidTagID, New SqlParameter("@TagRFiD", strRFiD))

            Next

            objDataSet.Tables.Add(objTable)
            Write_csv(objDataSet)
        Catch ex As Exception
            Logging("RetrieveDataForLabels - " & ex.Message)
        End Try
    End Sub
    Private Sub Write_csv(ds As DataSet)
        'generates a csv file and the fields are:
        '[GrowerNo] [LotNo] [TagNo] [RFiD] [PaddockNo] [LocationCode] [BaleNo] [GrowerName] [PaddockName] [Quantity]

        Dim strLabelCSVPath As String = clsAppConfigSettings.ReadSetting("csvLabelPath")
        Dim objCSV As clsCSVFormat

        ' With no csvLabelPath setting, output goes to c:\Labels\csvLabel.csv, and the folder is
        ' created first if needed.
        If String.IsNullOrEmpty(strLabelCSVPath) Then
            If Not Directory.Exists("c:\Labels") Then Directory.CreateDirectory("c:\Labels")
            objCSV = New clsCSVFormat(ds, "c:\Labels\csvLabel.csv")
        Else
            objCSV = New clsCSVFormat(ds, strLabelCSVPath)
        End If
        ' A failed write stops the print, so the labels of an older file are not printed.
        If Not objCSV.writeData() Then Throw New ApplicationException("The label file was not written.")
        clsGeneralMethods.DelaymSeconds(100)
        ' The caller's DataSet is disposed here, so callers must not use it after this call.
        ds.Dispose()
    End Sub
    ''' <summary>
    ''' Reads the device rows. "I" rows set the entry IP and port, and "O" rows set the exit ones.
    ''' Any other value is ignored. If several rows share a type, the last one wins. With no
    ''' matching row, the fields keep their previous values.
    ''' </summary>
    Private Sub GetPhotocellSettings()
        Dim ds As DataSet
        Dim intCounter As Integer

        'get photocell settings
        ds = clsDbhDevice.GetDataSet

        For intCounter = 0 To ds.Tables(0).Rows.Count - 1
            If ds.Tables(0).Rows(intCounter).Item("DeviceIsIn") = "I" Then
                m_strPortEntryIP = ds.Tables(0).Rows(intCounter).Item("DeviceIPAddress")
                ' Entry uses DevicePEPortEntry and exit uses DevicePEPortExit, even though both
                ' come from the same table.
                m_intPortEntry = ds.Tables(0).Rows(intCounter).Item("DevicePEPortEntry")
            ElseIf ds.Tables(0).Rows(intCounter).Item("DeviceIsIn") = "O" Then
                m_strPortExitIP = ds.Tables(0).Rows(intCounter).Item("DeviceIPAddress")
                m_intPortExit = ds.Tables(0).Rows(intCounter).Item("DevicePEPortExit")
            End If
        Next
    End Sub
    Private Sub CheckNavisionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckNavisionToolStripMenuItem.Click
        'code tags checking 
        Dim intCount As Integer
        Dim objfrm As Form

        ' The web service is stopped first, and the check dialog opens only after
        ' m_blnExitWebService turns False.
        bg_WebService_Stop()
        lblStatus.Text = "Please wait...."

        'we have to waiting for the webservice to stop
        For intCount = 0 To 49
            If m_blnExitWebService = False Then
                lblStatus.Text = "Complete"
                objfrm = New frmTagsListCheck
                objfrm.ShowDialog()
                objfrm.Dispose()
                Exit For
            End If
            clsGeneralMethods.DelaymSeconds(500)
        Next
        ' The service is restarted whether or not the dialog was shown.
        bg_WebService_Start()
    End Sub

    Private Sub PinkTagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PinkTagToolStripMenuItem.Click
        'otherwise call Format 1 Pink Tag
        Dim objfrm As New frmBartenderLabels("LabelFormat1")
        objfrm.ShowDialog()
        objfrm.Dispose()
    End Sub

    Private Sub YellowTagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles YellowTagToolStripMenuItem.Click
        'otherwise call Format 2 Yellow Tag
        Dim objfrm As New frmBartenderLabels("LabelFormat2")
        objfrm.ShowDialog()
        objfrm.Dispose()
    End Sub

    Private Sub FileNameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileNameToolStripMenuItem.Click
        Dim strWords As String
        Dim strPath As String

        strWords = "Enter import file name"
        strPath = clsAppConfigSettings.ReadSetting("TagImportFile1")
        If String.IsNullOrEmpty(strPath) Then strPath = "import.xls"
        ' InputBox returns an empty string on Cancel, so the stored setting is kept.
        strPath = InputBox(strWords, "Enter import file name", strPath)

        If Not String.IsNullOrEmpty(strPath) Then clsAppConfigSettings.WriteSetting("TagImportFile1", strPath)
    End Sub
    Private Sub FileNameFormat2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileNameFormat2ToolStripMenuItem.Click
        Dim strWords As String
        Dim strPath As String

        strWords = "Enter import file name"
        strPath = clsAppConfigSettings.ReadSetting("TagImportFile2")
        If String.IsNullOrEmpty(strPath) Then strPath = "import.xls"
        strPath = InputBox(strWords, "Enter import file name", strPath)

        If Not String.IsNullOrEmpty(strPath) Then clsAppConfigSettings.WriteSetting("TagImportFile2", strPath)
    End Sub
    Private Sub FileNameForVehicleLabelToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileNameForVehicleLabelToolStripMenuItem.Click
        Dim strWords As String
        Dim strPath As String

        strWords = "Enter import file name"
        strPath = clsAppConfigSettings.ReadSetting("VehicleFile")
        If String.IsNullOrEmpty(strPath) Then strPath = "Vehicle.xls"
        ' Cancel returns an empty string, so VehicleFile is left unchanged.
        strPath = InputBox(strWords, "Enter import file name for vehicle", strPath)

        If Not String.IsNullOrEmpty(strPath) Then clsAppConfigSettings.WriteSetting("VehicleFile", strPath)
    End Sub
    Private Sub PathToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PathToolStripMenuItem.Click
        Dim objfrm As New frmImportPath

        objfrm.StartPosition = FormStartPosition.CenterScreen
        objfrm.TopMost = True

        objfrm.ShowDialog()
        objfrm.Dispose()
    End Sub
    Private Sub PathFormat2ToolStripMenuItem_Click(sender As Object, e As EventArgs)

        Dim objFolderBrowserDialog As New FolderBrowserDialog
        Dim strDirPath As String

        objFolderBrowserDialog.Description = "Select the directory that you want the system to monitor for import file."
        objFolderBrowserDialog.ShowNewFolderButton = True
        ' The dialog result is ignored. Because the dialog is new, SelectedPath stays empty on
        ' Cancel and nothing is written.
        objFolderBrowserDialog.ShowDialog()

        If Not String.IsNullOrEmpty(objFolderBrowserDialog.SelectedPath) Then
            strDirPath = objFolderBrowserDialog.SelectedPath
            clsAppConfigSettings.WriteSetting("TagImportPath2", strDirPath)
        End If


    End Sub
    Private Sub DelayTimeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DelayTimeToolStripMenuItem.Click
        Dim strWords As String
        Dim strTime As String
        Dim strInput As String

        strWords = "Enter Delay Timer in seconds"
        strTime = clsDbhConfiguration.GetValue("DelayTimer")

        ' When no value is stored, "10000" is offered as the default.
        If String.IsNullOrEmpty(strTime) Then strTime = "10000"

        ' Keeps prompting until the input is numeric. An empty input, such as from Cancel, leaves
        ' without saving.
        Do
            strInput = InputBox(strWords, "Delay Timer", strTime)
            'do validation only.
            If Not IsNumeric(strInput) OrElse Math.Abs(CDbl(strInput)) > Integer.MaxValue Then
                If String.IsNullOrEmpty(strInput) Then Exit Do
                strWords = "Value has to be numeric only. Enter Delay Timer in seconds"
            Else
                'update the value
                strTime = clsDbhConfiguration.GetValue("DelayTimer")
                If String.IsNullOrEmpty(strTime) Then
                    ' CInt rounds fractional input; a value outside the Integer range was asked again.
                    clsDbhConfiguration.Insert("DelayTimer", CInt(strInput), " Delay Timer in seconds - import file to copy.")
                Else
                    'value is there - ok to update.
                    clsDbhConfiguration.Update("DelayTimer", New SqlParameter("@ConfigurationValue", CInt(strInput)))
                End If
                Exit Do
            End If

        Loop


    End Sub
    Private Sub VehicleTagToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VehicleTagToolStripMenuItem.Click
        ' "Vehicles" selects the vehicle label format.
        Dim objfrm As New frmBartenderLabels("Vehicles")
        objfrm.ShowDialog()
    End Sub

End Class
