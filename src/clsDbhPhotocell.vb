Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbhPhotocell

    ''' <summary>Insert a photocell crossing into the table "hPhotocell" on its own connection.</summary>
    Friend Shared Sub Insert(ByVal strPhotocellDirection As String, ByVal dtPhotocellDateTime As DateTime, ByVal blnPhotocellIsActive As Boolean, ByVal blnPhotocellIsReconciled As Boolean)
        Using scConnection As New SqlConnection(g_strConnectionString)
            scConnection.Open()
            Insert(scConnection, strPhotocellDirection, dtPhotocellDateTime, blnPhotocellIsActive, blnPhotocellIsReconciled)
        End Using
    End Sub

    ''' <summary>Insert a photocell crossing into the table "hPhotocell" on the caller's connection.</summary>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal strPhotocellDirection As String, ByVal dtPhotocellDateTime As DateTime, ByVal blnPhotocellIsActive As Boolean, ByVal blnPhotocellIsReconciled As Boolean)
        Try
            Const strSQL As String = "INSERT INTO [hPhotocell] ([PhotocellID], [PhotocellDirection], [PhotocellDateTime], [PhotocellIsActive], [PhotocellIsReconciled]) VALUES (@PhotocellID, @PhotocellDirection, @PhotocellDateTime, @PhotocellIsActive, @PhotocellIsReconciled)"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@PhotocellID", SqlDbType.UniqueIdentifier).Value = Guid.NewGuid
                scCommand.Parameters.Add("@PhotocellDirection", SqlDbType.NVarChar).Value = strPhotocellDirection
                scCommand.Parameters.Add("@PhotocellDateTime", SqlDbType.DateTime).Value = dtPhotocellDateTime
                scCommand.Parameters.Add("@PhotocellIsActive", SqlDbType.Bit).Value = blnPhotocellIsActive
                scCommand.Parameters.Add("@PhotocellIsReconciled", SqlDbType.Bit).Value = blnPhotocellIsReconciled
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbhPhotocell.Insert: Error inserting record to table ""hPhotocell"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>The time of the newest crossing, Date.MinValue when there is none.</summary>
    Friend Shared Function GetLastEntryDatetime(ByVal scConnection As SqlConnection) As Date
        Dim dtLast As Date = Date.MinValue
        Using scCommand As New SqlCommand("SELECT TOP (1) PhotocellDateTime FROM hPhotocell ORDER BY PhotocellDateTime DESC", scConnection)
            Using sdrData As SqlDataReader = scCommand.ExecuteReader
                While sdrData.Read
                    dtLast = CDate(sdrData(0))
                End While
            End Using
        End Using
        Return dtLast
    End Function

    ''' <summary>The direction of the newest active crossing not yet reconciled, "W" when there is none.</summary>
    Friend Shared Function GetLast(ByVal scConnection As SqlConnection) As Char
        Dim chrDirection As Char = "W"c
        Using scCommand As New SqlCommand("SELECT TOP (1) PhotocellDirection FROM hPhotocell WHERE (PhotocellIsActive = 1) AND (PhotocellIsReconciled = 0) ORDER BY PhotocellDateTime DESC", scConnection)
            Using sdrData As SqlDataReader = scCommand.ExecuteReader
                While sdrData.Read
                    chrDirection = CChar(sdrData(0))
                End While
            End Using
        End Using
        Return chrDirection
    End Function

    ''' <summary>Marks every active crossing but the newest as reconciled.</summary>
    Friend Shared Sub Reconcile(ByVal scConnection As SqlConnection)
        Dim strSQL As String = "UPDATE hPhotocell SET PhotocellIsReconciled = 1 WHERE (PhotocellIsActive = 1) AND (PhotocellDateTime < (SELECT MAX(PhotocellDateTime) FROM hPhotocell))"
        Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Marks every crossing inactive.</summary>
    Friend Shared Sub ChangeActiveStatus()
        Using scConnection As New SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand("UPDATE hPhotocell SET PhotocellIsActive = 0", scConnection)
                scCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
