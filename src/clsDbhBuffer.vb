Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbhBuffer

#Region "Return"
    Friend Shared Function CheckReturn(ByVal scConnection As SqlClient.SqlConnection, ByVal strRFiDTag As String, ByRef chrDirection As Char) As Boolean
        Dim blnReturning As Boolean = False
        Dim sdrData As SqlClient.SqlDataReader
        Dim scCommand As SqlClient.SqlCommand
        Dim dteBuffer As Date
        Dim intReturnTimer As Integer

        'Return timer
        intReturnTimer = CInt(clsDbhConfiguration.GetValue("ReturnTimer"))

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
        If tsBuffer.TotalMinutes >= intReturnTimer Then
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

#Region "Buffer"
    ''' <summary>True when hBuffer holds the tag. The tag is compared with its spaces removed.</summary>
    Friend Shared Function Check(ByVal scConnection As SqlConnection, ByVal strRFiDTag As String) As Boolean
        Dim strSQL As String = "SELECT COUNT(*) FROM hBuffer WHERE (REPLACE(BufferRFID, ' ', '') = REPLACE(@BufferRFID, ' ', ''))"
        Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddWithValue("@BufferRFID", strRFiDTag)
            Return CInt(scCommand.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>The tag's direction in the batch, "X" when the batch does not hold the tag.</summary>
    Friend Shared Function GetDirection(ByVal scConnection As SqlConnection, ByVal strRFiDTag As String, ByVal strBatch As String) As Char
        Dim chrDirection As Char = "X"c
        Dim strSQL As String = "SELECT TOP (1) BufferDirection FROM hBuffer WHERE (REPLACE(BufferRFID, ' ', '') = REPLACE(@BufferRFID, ' ', '')) AND (BufferBatch = @BufferBatch) " & _
                               "ORDER BY BufferCreated DESC"
        Using scCommand As New SqlCommand(strSQL, scConnection)
            scCommand.Parameters.AddWithValue("@BufferRFID", strRFiDTag)
            scCommand.Parameters.AddWithValue("@BufferBatch", strBatch)
            Using sdrData As SqlDataReader = scCommand.ExecuteReader
                While sdrData.Read
                    chrDirection = CChar(sdrData.Item("BufferDirection"))
                End While
            End Using
        End Using
        Return chrDirection
    End Function

    ''' <summary>Insert a record into the table "hBuffer".</summary>
    ''' <returns>Returns a new GUID for field [BufferID].</returns>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strBufferBatch As String, ByVal strBufferRFID As String, ByVal strBufferReaderName As String, ByVal strBufferReaderCode As String, ByVal strBufferDirection As String, ByVal decBufferLatitude As Decimal, ByVal decBufferLongitude As Decimal, ByVal dtBufferCreated As DateTime, ByVal blnBufferIsSent As Boolean, ByVal dtBufferSentDateTime As Nullable(Of DateTime)) As Guid
        Try
            Const strSQL As String = "INSERT INTO [hBuffer] ([BufferID], [BufferBatch], [BufferRFID], [BufferReaderName], [BufferReaderCode], [BufferDirection], [BufferLatitude], [BufferLongitude], [BufferCreated], [BufferIsSent], [BufferSentDateTime]) " & _
                                     "VALUES (@BufferID, @BufferBatch, @BufferRFID, @BufferReaderName, @BufferReaderCode, @BufferDirection, @BufferLatitude, @BufferLongitude, @BufferCreated, @BufferIsSent, @BufferSentDateTime)"
            Dim guidBufferID As Guid = Guid.NewGuid
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.Add("@BufferID", SqlDbType.UniqueIdentifier).Value = guidBufferID
                scCommand.Parameters.Add("@BufferBatch", SqlDbType.NVarChar).Value = strBufferBatch
                scCommand.Parameters.Add("@BufferRFID", SqlDbType.NVarChar).Value = strBufferRFID
                scCommand.Parameters.Add("@BufferReaderName", SqlDbType.NVarChar).Value = strBufferReaderName
                scCommand.Parameters.Add("@BufferReaderCode", SqlDbType.NVarChar).Value = strBufferReaderCode
                scCommand.Parameters.Add("@BufferDirection", SqlDbType.NVarChar).Value = strBufferDirection
                scCommand.Parameters.Add("@BufferLatitude", SqlDbType.Decimal).Value = decBufferLatitude
                scCommand.Parameters.Add("@BufferLongitude", SqlDbType.Decimal).Value = decBufferLongitude
                scCommand.Parameters.Add("@BufferCreated", SqlDbType.DateTime).Value = dtBufferCreated
                scCommand.Parameters.Add("@BufferIsSent", SqlDbType.Bit).Value = blnBufferIsSent
                If dtBufferSentDateTime.HasValue Then
                    scCommand.Parameters.Add("@BufferSentDateTime", SqlDbType.DateTime).Value = dtBufferSentDateTime.Value
                Else
                    scCommand.Parameters.Add("@BufferSentDateTime", SqlDbType.DateTime).Value = DBNull.Value
                End If
                scCommand.ExecuteNonQuery()
            End Using
            Return guidBufferID
        Catch ex As Exception
            Throw New ApplicationException("clsDbhBuffer.Insert: Error inserting record to table ""hBuffer"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Partial update on the caller's connection: each parameter name without its '@' is the column to set.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal guidBufferID As Guid, ByVal ParamArray aspParams() As SqlParameter)
        Dim strFields As New List(Of String)
        Try
            For Each pm As SqlParameter In aspParams
                strFields.Add("[" & pm.ParameterName.TrimStart("@"c) & "] = " & pm.ParameterName)
            Next
            Using scCommand As New SqlCommand("UPDATE [hBuffer] SET " & String.Join(", ", strFields.ToArray()) & " WHERE [BufferID] = @BufferID", scConnection)
                scCommand.Parameters.Add("@BufferID", SqlDbType.UniqueIdentifier).Value = guidBufferID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbhBuffer.Update: Error updating record in table ""hBuffer"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>The buffered reads for the reader screen's grid, newest first.</summary>
    Friend Shared Function GetDataDisplay() As DataSet
        Dim dsBuffer As New DataSet
        Dim strSQL As String = "SELECT BufferID, BufferBatch, BufferRFID, BufferReaderName, BufferReaderCode, BufferDirection, BufferLatitude, BufferLongitude, BufferCreated, BufferIsSent, BufferSentDateTime " & _
                               "FROM hBuffer ORDER BY BufferCreated DESC"
        Using scConnection As New SqlConnection(g_strConnectionString)
            Using sdaData As New SqlDataAdapter(strSQL, scConnection)
                sdaData.Fill(dsBuffer)
            End Using
        End Using
        Return dsBuffer
    End Function
#End Region

End Class
