Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbhConfiguration

    ''' <summary>Gets the value stored under the key; Nothing when the key is not stored.</summary>
    Friend Shared Function GetValue(ByVal strConfigurationKey As String) As String
        Dim strValue As String = Nothing
        Dim strSql As String = "SELECT ConfigurationValue FROM hConfiguration WHERE (ConfigurationKey = @ConfigurationKey)"

        Using scConnection As New SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddWithValue("@ConfigurationKey", strConfigurationKey)
                Using srReader As SqlDataReader = scCommand.ExecuteReader()
                    While srReader.Read
                        If Not IsDBNull(srReader(0)) Then strValue = CStr(srReader(0))
                    End While
                End Using
            End Using
        End Using

        Return strValue
    End Function

    ''' <summary>Insert a record into the table "hConfiguration".</summary>
    Friend Shared Sub Insert(ByVal strConfigurationKey As String, ByVal strConfigurationValue As String, ByVal strConfigurationDescription As String)
        Try
            Const strSQL As String = "INSERT INTO [hConfiguration] ([ConfigurationID], [ConfigurationKey], [ConfigurationValue], [ConfigurationDescription]) VALUES (@ConfigurationID, @ConfigurationKey, @ConfigurationValue, @ConfigurationDescription)"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSQL, scConnection)
                    scCommand.Parameters.Add("@ConfigurationID", SqlDbType.UniqueIdentifier).Value = Guid.NewGuid
                    scCommand.Parameters.Add("@ConfigurationKey", SqlDbType.NVarChar).Value = strConfigurationKey
                    scCommand.Parameters.Add("@ConfigurationValue", SqlDbType.NVarChar).Value = strConfigurationValue
                    scCommand.Parameters.Add("@ConfigurationDescription", SqlDbType.NVarChar).Value = strConfigurationDescription
                    scCommand.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbhConfiguration.Insert: Error inserting record to table ""hConfiguration"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>Sets the value and description stored under the key.</summary>
    Friend Shared Sub Update(ByVal strConfigurationKey As String, ByVal strConfigurationValue As String, ByVal strConfigurationDescription As String)
        Update(strConfigurationKey, New SqlParameter("@ConfigurationValue", strConfigurationValue), New SqlParameter("@ConfigurationDescription", strConfigurationDescription))
    End Sub

    ''' <summary>
    ''' Partial update of the key's row: each parameter name without its '@' is the column to set.
    ''' </summary>
    Friend Shared Sub Update(ByVal strConfigurationKey As String, ByVal ParamArray aspParams() As SqlParameter)
        Dim strFields As New List(Of String)
        Try
            For Each pm As SqlParameter In aspParams
                strFields.Add("[" & pm.ParameterName.TrimStart("@"c) & "] = " & pm.ParameterName)
            Next
            Dim strSql As String = "UPDATE [hConfiguration] SET " & String.Join(", ", strFields.ToArray()) & " WHERE [ConfigurationKey] = @ConfigurationKey"
            Using scConnection As New SqlConnection(g_strConnectionString)
                scConnection.Open()
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.Parameters.Add("@ConfigurationKey", SqlDbType.NVarChar).Value = strConfigurationKey
                    scCommand.Parameters.AddRange(aspParams)
                    scCommand.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbhConfiguration.Update: Error updating record in table ""hConfiguration"": " & ex.Message, ex)
        End Try
    End Sub

End Class
