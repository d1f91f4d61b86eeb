''' <summary>
''' Edits the TagImportPath1 setting, the folder the tag import polls.
''' </summary>
Public Class frmImportPath

    Private Sub frmImportPath_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtPath.Text = clsAppConfigSettings.ReadSetting("TagImportPath1")
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Me.fbdPath.SelectedPath = Me.txtPath.Text
        If Me.fbdPath.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Me.txtPath.Text = Me.fbdPath.SelectedPath
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        clsAppConfigSettings.WriteSetting("TagImportPath1", Me.txtPath.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
