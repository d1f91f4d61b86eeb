''' <summary>
''' Tells the user to restart after a settings change. Closing it (Exit or the X) ends the
''' process, whether it runs under Application.Run or as a modal dialog.
''' </summary>
Public Class frmRestartScreen

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub frmRestartScreen_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Environment.Exit(0)
    End Sub

End Class
