''' <summary>
''' Hidden manual test (Ctrl+Q) of the Navision web service calls.
''' </summary>
Public Class frmNavisionWebserviceTest

    Private Sub btnCheckConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckConnection.Click
        Me.lblResult.Text = If(New clsWebService().CheckConnection(), "Connected", "Not connected")
    End Sub

    Private Sub btnSendTag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendTag.Click
        Dim strErr As String = ""
        If New clsWebService().UpdateRFiD(Me.txtTagNo.Text, Me.txtRFID.Text, Me.txtDeviceCode.Text, "", strErr) Then
            Me.lblResult.Text = "Sent"
        Else
            Me.lblResult.Text = "Failed: " & strErr
        End If
    End Sub

    Private Sub btnQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuery.Click
        Dim strErr As String = ""
        If New clsWebService().wsQuery(Me.txtRFID.Text, Me.txtDeviceCode.Text, strErr) Then
            Me.lblResult.Text = "Found"
        Else
            Me.lblResult.Text = "Not found" & If(strErr = "", "", ": " & strErr)
        End If
    End Sub

End Class
