''' <summary>
''' Lists the readers in hDevice and adds, changes or checks one.
''' </summary>
Public Class frmReaderConfiguration

    ''' <summary>
    ''' Reloads the grid from hDevice.
    ''' </summary>
    Private Sub LoadReaders()
        Try
            Me.dgvReaders.DataSource = clsDbhDevice.GetDataSet().Tables(0)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Reader Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The hDevice row of the selected grid line, or Nothing.
    ''' </summary>
    Private Function SelectedRow() As DataRow
        If Me.dgvReaders.CurrentRow Is Nothing Then Return Nothing
        Return CType(Me.dgvReaders.CurrentRow.DataBoundItem, DataRowView).Row
    End Function

    Private Sub frmReaderConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadReaders()
    End Sub

    Private Sub dgvReaders_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvReaders.SelectionChanged
        Dim row As DataRow = SelectedRow()
        If row Is Nothing Then Exit Sub
        Me.txtCode.Text = row("DeviceCode").ToString
        Me.txtName.Text = row("DeviceName").ToString
        Me.txtIPAddress.Text = row("DeviceIPAddress").ToString
        Me.txtDirection.Text = row("DeviceIsIn").ToString
        Me.txtEntryPort.Text = row("DevicePEPortEntry").ToString
        Me.txtExitPort.Text = row("DevicePEPortExit").ToString
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            clsDbhDevice.Insert(Me.txtName.Text, Me.txtIPAddress.Text, CInt(Me.txtCode.Text), clsNetwork.GetMAC(Me.txtIPAddress.Text), _
                "alien", "password", "", Me.txtDirection.Text, Now, True, True, CInt(Me.txtEntryPort.Text), CInt(Me.txtExitPort.Text))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Reader Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        LoadReaders()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim row As DataRow = SelectedRow()
        If row Is Nothing Then Exit Sub
        Try
            Using scConnection As New SqlClient.SqlConnection(g_strConnectionString)
                scConnection.Open()
                clsDbhDevice.Update(scConnection, row("DeviceID"), Me.txtName.Text, Me.txtIPAddress.Text, CInt(Me.txtCode.Text), _
                    row("DeviceMACAddress").ToString, row("DeviceUserName").ToString, row("DevicePassword").ToString, _
                    row("DeviceLocation").ToString, Me.txtDirection.Text, row("DeviceCreated"), row("DeviceIsActive"), _
                    row("DeviceIsNew"), CInt(Me.txtEntryPort.Text), CInt(Me.txtExitPort.Text))
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Reader Configuration", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        LoadReaders()
    End Sub

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        Dim strError As String = ""
        If clsSystemCheck.Reader_Check(Me.txtIPAddress.Text, strError) Then
            MessageBox.Show("Reader OK", "Reader Check")
        Else
            MessageBox.Show(strError, "Reader Check")
        End If
    End Sub

End Class
