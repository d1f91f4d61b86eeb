''' <summary>
''' Asks what to do when the database cannot be reached. The buttons close the dialog with
''' Yes (connect to a server), OK (create a new database, first run only) or Cancel.
''' </summary>
Public Class frmDatabaseConnectionLost

    Public Sub New(ByVal strMessage As String, ByVal blnIsFirstRun As Boolean)
        InitializeComponent()
        Me.lblMessage.Text = strMessage
        Me.btnCreate.Visible = blnIsFirstRun
    End Sub

End Class
