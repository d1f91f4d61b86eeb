''' <summary>
''' Edits the SQL Server connection. Save tests the new connection string and, when it connects,
''' stores it as ConnectionString and closes with Yes; Cancel closes with No.
''' </summary>
Public Class frmDatabaseConnection

    ''' <summary>
    ''' "Single" (any case) pre-fills the local CYROFEN instance and the default database name.
    ''' </summary>
    Public Sub New(ByVal strSoftwareVersion As String)
        InitializeComponent()
        If LCase(strSoftwareVersion) = "single" Then
            Me.txtServer.Text = Environment.MachineName & "\CYROFEN"
            Me.txtDatabase.Text = gStrDatabaseName
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strConnection As String = "Data Source=" & Me.txtServer.Text & ";Initial Catalog=" & Me.txtDatabase.Text & _
            ";Persist Security Info=True;User ID=" & Me.txtUser.Text & ";Password=" & Me.txtPassword.Text
        Me.lblStatus.Text = "Connecting..."
        Application.DoEvents()
        If clsGeneralMethods.ConnectToDatabase(strConnection) Then
            clsAppConfigSettings.WriteSetting("ConnectionString", strConnection)
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        Else
            Me.lblStatus.Text = "Cannot connect to the database with these settings."
        End If
    End Sub

End Class
