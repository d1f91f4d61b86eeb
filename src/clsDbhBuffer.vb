Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbhBuffer

#Region "Return"
    Friend Shared Function CheckReturn(ByVal scConnection As SqlClient.SqlConnection, ByVal strRFiDTag As String, ByRef chrDirection As Char) As Boolean
        Dim blnReturning As Boolean = False
        Dim sdrData As SqlClient.SqlDataReader
        Dim scCommand As SqlClient.SqlCommand
        Dim dteBuffer As Date
        Dim intReturn As Integer

        'Return timer
        intReturn = CInt(clsDbhConfiguration.GetValue("ReturnTimer"))

        'SQL Command
        Dim strSQL As String = "SELECT TOP (1) BufferID, BufferCreated, BufferDirection FROM hBuffer WHERE (BufferRFID = @BufferRFID) " & _
                               "ORDER BY BufferCreated DESC"

        'SQL command
        scCommand = New SqlCommand(strSQL, scConnection)
        With scCommand
            .Parameters.AddWithValue("@BufferRFID", strRFiDTag).Value = strRFiDTag
        End With

        'SQL data reader
        sdrData = scCommand.ExecuteReader
        ' TOP (1) gives at most one row. With no row, dteBuffer keeps its default of year 1, so
        ' the tag counts as not returning and chrDirection stays as the caller passed it.
        While sdrData.Read
            'Get return values
            dteBuffer = CDate(sdrData.Item("BufferCreated"))
            chrDirection = CChar(sdrData.Item("BufferDirection"))
        End While
        'Close SQL reader
        sdrData.Close()

        'Create duration
        Dim tsBuffer As TimeSpan = Now - dteBuffer

        'Is valid?
        If tsBuffer.TotalMinutes >= intReturn Then
            ' ReturnTimer is in minutes: with 10, a bale buffered 9.5 minutes ago is returning,
            ' one buffered exactly 10 minutes ago is not.
            blnReturning = False
        Else
            'Check for returning...
            blnReturning = True
        End If

        Return blnReturning
    End Function
#End Region

End Class
