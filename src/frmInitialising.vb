''' <summary>
''' Modal start of reader mode: runs the reader system check once shown, reports any problem and
''' closes itself.
''' </summary>
Public Class frmInitialising

    Private Sub frmInitialising_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim strError As String = ""
        Me.lblStatus.Text = "Checking readers..."
        Application.DoEvents()
        Try
            clsSystemCheck.SystemCheck(strError)
        Catch ex As Exception
            strError = ex.Message
        End Try
        If Not String.IsNullOrEmpty(strError) Then
            MessageBox.Show(strError, "System Check", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        Me.Close()
    End Sub

End Class
