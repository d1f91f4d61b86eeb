Imports System.Data.Sql
Imports System.Data
Imports System.Drawing.Printing

''' <summary>
''' Dialog that edits the label-design file and printer for one label kind, then restarts the
''' application.
''' </summary>
Public Class frmBartenderLabels

    Dim m_strLabelFormat As String

    ''' <summary>
    ''' strLabelFormat picks the settings pair: "LabelFormat1" uses LabelFormat1/LabelPrinter1,
    ''' "LabelFormat2" uses LabelFormat2/LabelPrinter2, and "Vehicles" uses
    ''' VehiclesFormat/VehiclesPrinter. Any other value loads and saves nothing.
    ''' </summary>
    Public Sub New(ByVal strLabelFormat As String)

        ' This call is required by the designer.
        InitializeComponent()

        m_strLabelFormat = strLabelFormat

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Closes without saving or restarting.
        Me.Close()
    End Sub

    Private Sub btnSaveExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveExit.Click

        If m_strLabelFormat = "LabelFormat1" Then
            clsAppConfigSettings.WriteSetting("LabelFormat1", Me.txtLabelFormat1.Text)
            clsAppConfigSettings.WriteSetting("LabelPrinter1", Me.cmbPrinters.Text)
        ElseIf m_strLabelFormat = "LabelFormat2" Then
            clsAppConfigSettings.WriteSetting("LabelFormat2", Me.txtLabelFormat1.Text)
            clsAppConfigSettings.WriteSetting("LabelPrinter2", Me.cmbPrinters.Text)
        ElseIf m_strLabelFormat = "Vehicles" Then
            clsAppConfigSettings.WriteSetting("VehiclesFormat", Me.txtLabelFormat1.Text)
            clsAppConfigSettings.WriteSetting("VehiclesPrinter", Me.cmbPrinters.Text)
        End If

        ' Restarts the whole application, closing every open form. This runs even when the
        ' selector matched nothing and no setting was written.
        Application.Restart()
        ' Called from this modal dialog, Restart under Mono closes every form but loses its quit
        ' message, so Application.Run in Sub Main never returns: this copy ends here instead.
        Environment.Exit(0)

    End Sub

    Private Sub frmBartenderLabels_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strLabelFormatPath As String

        If m_strLabelFormat = "LabelFormat1" Then
            strLabelFormatPath = clsAppConfigSettings.ReadSetting("LabelFormat1")
            ' A null or empty stored value is written back as an empty string. The text box gets
            ' the same value either way.
            If String.IsNullOrEmpty(strLabelFormatPath) = True Then
                Me.txtLabelFormat1.Text = strLabelFormatPath
                clsAppConfigSettings.WriteSetting("LabelFormat1", "")
            Else
                Me.txtLabelFormat1.Text = strLabelFormatPath
            End If
        ElseIf m_strLabelFormat = "LabelFormat2" Then
            strLabelFormatPath = clsAppConfigSettings.ReadSetting("LabelFormat2")
            If String.IsNullOrEmpty(strLabelFormatPath) = True Then
                Me.txtLabelFormat1.Text = strLabelFormatPath
                clsAppConfigSettings.WriteSetting("LabelFormat2", "")
            Else
                Me.txtLabelFormat1.Text = strLabelFormatPath
            End If
        ElseIf m_strLabelFormat = "Vehicles" Then
            strLabelFormatPath = clsAppConfigSettings.ReadSetting("VehiclesFormat")
            If String.IsNullOrEmpty(strLabelFormatPath) = True Then
                Me.txtLabelFormat1.Text = strLabelFormatPath
                clsAppConfigSettings.WriteSetting("VehiclesFormat", "")
            Else
                Me.txtLabelFormat1.Text = strLabelFormatPath
            End If
        End If

        Populate_cmbPrinters()

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        Dim fd As OpenFileDialog = New OpenFileDialog()

        fd.Title = "Select a Label Format"
        ' The *.btw* pattern also matches any extension that starts with btw.
        fd.Filter = "Bartender files (*.btw*)|*.btw*|All files (*.*)|*.*"

        If fd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Me.txtLabelFormat1.Text = fd.FileName

        End If
        fd.Dispose()

    End Sub

    Private Sub Populate_cmbPrinters()

        ' Declare variables.
        Dim dsPrinters As DataSet = New DataSet
        Dim tbl As DataTable = New DataTable
        ' Create the "Name" column and add it to the table.
        Dim col0 As DataColumn = New DataColumn("Name", Type.GetType("System.String"))
        tbl.Columns.Add(col0)
        Dim row As DataRow

        ' One row per installed printer. With none installed, the list stays empty.
        For Each PrinterName As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            row = tbl.NewRow
            row("Name") = PrinterName
            tbl.Rows.Add(row)

        Next

        dsPrinters.Tables.Add(tbl)

        Me.cmbPrinters.DataSource = dsPrinters
        Me.cmbPrinters.DisplayMember = "Name"
        Me.cmbPrinters.ValueMember = "Name"
        Me.cmbPrinters.DataBind()

        ' This runs after DataBind, so the saved printer name is applied over the bound list.
        If m_strLabelFormat = "LabelFormat1" Then
            Dim strPrinterName As String

            strPrinterName = clsAppConfigSettings.ReadSetting("LabelPrinter1")

            Me.cmbPrinters.Text = strPrinterName
        ElseIf m_strLabelFormat = "LabelFormat2" Then
            Dim strPrinterName As String

            strPrinterName = clsAppConfigSettings.ReadSetting("LabelPrinter2")

            Me.cmbPrinters.Text = strPrinterName
        ElseIf m_strLabelFormat = "Vehicles" Then
            Dim strPrinterName As String

            strPrinterName = clsAppConfigSettings.ReadSetting("VehiclesPrinter")

            Me.cmbPrinters.Text = strPrinterName
        End If

    End Sub

    Private Sub cmbPrinters_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbPrinters.InitializeLayout
        ' "Name" must match the column created in Populate_cmbPrinters. This handler runs when the
        ' combo is bound.
        cmbPrinters.DisplayLayout.Bands(0).Columns.Item("Name").Width = 500
        cmbPrinters.DisplayLayout.Bands(0).Columns.Item("Name").Header.Caption = "Printer Name"
    End Sub

End Class
