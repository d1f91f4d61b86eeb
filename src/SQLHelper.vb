Imports System.Data.SqlClient

''' <summary>
''' Runs a command on its own connection. Errors go to the caller.
''' </summary>
Friend NotInheritable Class SQLHelper

    Friend Shared Function ExecuteDataSet(ByVal strConnectionString As String, ByVal ctCommandType As CommandType, ByVal strCommandText As String, ByVal ParamArray aspParams() As SqlParameter) As DataSet
        Dim dsData As New DataSet
        Using scConnection As New SqlConnection(strConnectionString)
            Using sdaData As New SqlDataAdapter(CreateCommand(scConnection, ctCommandType, strCommandText, aspParams))
                sdaData.Fill(dsData)
            End Using
        End Using
        Return dsData
    End Function

    Friend Shared Function ExecuteNonQuery(ByVal strConnectionString As String, ByVal ctCommandType As CommandType, ByVal strCommandText As String, ByVal ParamArray aspParams() As SqlParameter) As Integer
        Using scConnection As New SqlConnection(strConnectionString)
            scConnection.Open()
            Using scCommand As SqlCommand = CreateCommand(scConnection, ctCommandType, strCommandText, aspParams)
                Return scCommand.ExecuteNonQuery()
            End Using
        End Using
    End Function

    Private Shared Function CreateCommand(ByVal scConnection As SqlConnection, ByVal ctCommandType As CommandType, ByVal strCommandText As String, ByVal aspParams() As SqlParameter) As SqlCommand
        Dim scCommand As New SqlCommand(strCommandText, scConnection)
        scCommand.CommandType = ctCommandType
        If aspParams IsNot Nothing Then scCommand.Parameters.AddRange(aspParams)
        Return scCommand
    End Function

End Class
