''' <summary>
''' Main form of Mode "user": hosts frmTagsList filling the whole window.
''' </summary>
Public Class frmMainUser

    Private Sub frmMainUser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frm As New frmTagsList
        frm.TopLevel = False
        frm.WindowState = FormWindowState.Normal
        frm.Dock = DockStyle.Fill
        Me.Controls.Add(frm)
        frm.Show()
    End Sub

End Class
