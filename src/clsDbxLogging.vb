Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbxLogging

    ''' <summary>
    ''' Insert a record into the table "xLogging". LoggingID comes from the column's default.
    ''' </summary>
    Friend Shared Sub Insert(ByVal dtLoggingDate As DateTime, ByVal strLoggingMessage As String)
        Try
            Const strSQL As String = "INSERT INTO [xLogging] ([LoggingDate], [LoggingMessage]) VALUES (@LoggingDate, @LoggingMessage)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.Add("@LoggingDate", SqlDbType.DateTime).Value = dtLoggingDate
                    scCommand.Parameters.Add("@LoggingMessage", SqlDbType.NVarChar).Value = strLoggingMessage
                    scCommand.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbxLogging.Insert: Error inserting record to table ""xLogging"": " & ex.Message, ex)
        End Try
    End Sub

End Class
