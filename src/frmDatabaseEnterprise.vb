''' <summary>
''' Creates the database and its tables on a chosen server (Enterprise version). On success the
''' new connection string is stored and the dialog closes with Yes; Cancel closes with Cancel.
''' </summary>
Public Class frmDatabaseEnterprise

    Public Sub New()
        InitializeComponent()
        Me.txtDatabase.Text = gStrDatabaseName
    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Dim strErr As String = ""
        Dim strConn As String = ""
        Me.lblStatus.Text = "Creating database..."
        Application.DoEvents()
        If Not CreateDatabaseForEnterprise(strErr, Me.txtServer.Text, Me.txtDatabase.Text, Me.txtUser.Text, Me.txtPassword.Text) Then
            Me.lblStatus.Text = If(strErr = "", "Failed to create Database !", strErr)
        ElseIf Not CreateTablesForEnterprise(strErr, strConn, Me.txtServer.Text, Me.txtDatabase.Text, Me.txtUser.Text, Me.txtPassword.Text) Then
            Me.lblStatus.Text = If(strErr = "", "Failed to create Tables !", strErr)
        Else
            clsAppConfigSettings.WriteSetting("ConnectionString", strConn)
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If
    End Sub

End Class
