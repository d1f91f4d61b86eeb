Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Partial Friend NotInheritable Class clsDbhBufferLog

#Region " Insert Functions "

	''' <summary>
	''' Inserts a record into the hBufferLog table.
	''' </summary>
	''' <returns>The primary key value of the newly inserted record, as a Guid.</returns>
	Friend Shared Function Insert(ByVal strBufferLogBatch As String, ByVal strBufferLogRFID As String, ByVal strBufferLogReaderName As String, ByVal strBufferLogReaderCode As String, ByVal strBufferLogDirection As String, ByVal decBufferLogLatitude As Decimal, ByVal decBufferLogLongitude As Decimal, ByVal dtBufferLogCreated As DateTime, ByVal dtBufferLogLastRead As DateTime) As Guid

		Const strINSERTSQL As String = "INSERT INTO [hBufferLog] ([BufferLogID], [BufferLogBatch], [BufferLogRFID], [BufferLogReaderName], [BufferLogReaderCode], [BufferLogDirection], [BufferLogLatitude], [BufferLogLongitude], [BufferLogCreated], [BufferLogLastRead]) VALUES (@BufferLogID, @BufferLogBatch, @BufferLogRFID, @BufferLogReaderName, @BufferLogReaderCode, @BufferLogDirection, @BufferLogLatitude, @BufferLogLongitude, @BufferLogCreated, @BufferLogLastRead)"

		Dim guidBufferLogID As Guid

		Try
			' The key is made here rather than by the database, so it can be returned without
			' reading the row back. It is returned only if the insert did not throw.
			guidBufferLogID = Guid.NewGuid()

			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strINSERTSQL, scConnection)
					scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
					' A Nothing string is sent as a missing parameter rather than as SQL NULL, and
					' the command fails. NVarChar size is taken from the value's length.
					scCommand.Parameters.Add("@BufferLogBatch", SqlDbType.NVarChar).Value = strBufferLogBatch
					scCommand.Parameters.Add("@BufferLogRFID", SqlDbType.NVarChar).Value = strBufferLogRFID
					scCommand.Parameters.Add("@BufferLogReaderName", SqlDbType.NVarChar).Value = strBufferLogReaderName
					scCommand.Parameters.Add("@BufferLogReaderCode", SqlDbType.NVarChar).Value = strBufferLogReaderCode
					scCommand.Parameters.Add("@BufferLogDirection", SqlDbType.NVarChar).Value = strBufferLogDirection
					scCommand.Parameters.Add("@BufferLogLatitude", SqlDbType.Decimal).Value = decBufferLogLatitude
					scCommand.Parameters.Add("@BufferLogLongitude", SqlDbType.Decimal).Value = decBufferLogLongitude
					' SQL datetime stores times in steps of about 3.33 ms. For example,
					' 12:00:00.001 is saved as 12:00:00.000, so a time read back may differ from
					' the one passed. DateTime.MinValue, the default of an unset DateTime, is
					' outside its range and the insert fails.
					scCommand.Parameters.Add("@BufferLogCreated", SqlDbType.DateTime).Value = dtBufferLogCreated
					scCommand.Parameters.Add("@BufferLogLastRead", SqlDbType.DateTime).Value = dtBufferLogLastRead
					scCommand.ExecuteNonQuery()
				End Using

				' This runs only on success. If an exception is thrown, End Using still disposes
				' and closes the connection.
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			' Rethrown unchanged, so a thread abort is not reported as a database error.
			Throw

		Catch ex As Exception
			' Any other failure becomes an ApplicationException naming the method and table. The
			' original exception stays as InnerException.
			Throw New ApplicationException("clsDbhBufferLog.Insert: Error inserting record to table ""hBufferLog"": " & ex.Message, ex)

		End Try

		Return guidBufferLogID

	End Function

	''' <summary>
	''' Inserts a record into the hBufferLog table.
	''' </summary>
	Friend Shared Sub Insert(ByVal guidBufferLogID As Guid, ByVal strBufferLogBatch As String, ByVal strBufferLogRFID As String, ByVal strBufferLogReaderName As String, ByVal strBufferLogReaderCode As String, ByVal strBufferLogDirection As String, ByVal decBufferLogLatitude As Decimal, ByVal decBufferLogLongitude As Decimal, ByVal dtBufferLogCreated As DateTime, ByVal dtBufferLogLastRead As DateTime)

		' The caller supplies the key. An ID already in the table violates the primary key and is
		' reported as an ApplicationException.
		Const strINSERTSQL As String = "INSERT INTO [hBufferLog] ([BufferLogID], [BufferLogBatch], [BufferLogRFID], [BufferLogReaderName], [BufferLogReaderCode], [BufferLogDirection], [BufferLogLatitude], [BufferLogLongitude], [BufferLogCreated], [BufferLogLastRead]) VALUES (@BufferLogID, @BufferLogBatch, @BufferLogRFID, @BufferLogReaderName, @BufferLogReaderCode, @BufferLogDirection, @BufferLogLatitude, @BufferLogLongitude, @BufferLogCreated, @BufferLogLastRead)"

		Try
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strINSERTSQL, scConnection)
					scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
					scCommand.Parameters.Add("@BufferLogBatch", SqlDbType.NVarChar).Value = strBufferLogBatch
					scCommand.Parameters.Add("@BufferLogRFID", SqlDbType.NVarChar).Value = strBufferLogRFID
					scCommand.Parameters.Add("@BufferLogReaderName", SqlDbType.NVarChar).Value = strBufferLogReaderName
					scCommand.Parameters.Add("@BufferLogReaderCode", SqlDbType.NVarChar).Value = strBufferLogReaderCode
					scCommand.Parameters.Add("@BufferLogDirection", SqlDbType.NVarChar).Value = strBufferLogDirection
					scCommand.Parameters.Add("@BufferLogLatitude", SqlDbType.Decimal).Value = decBufferLogLatitude
					scCommand.Parameters.Add("@BufferLogLongitude", SqlDbType.Decimal).Value = decBufferLogLongitude
					scCommand.Parameters.Add("@BufferLogCreated", SqlDbType.DateTime).Value = dtBufferLogCreated
					scCommand.Parameters.Add("@BufferLogLastRead", SqlDbType.DateTime).Value = dtBufferLogLastRead
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Insert: Error inserting record to table ""hBufferLog"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Inserts a record into the hBufferLog table.
	''' </summary>
	''' <returns>The primary key value of the newly inserted record, as a Guid.</returns>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal strBufferLogBatch As String, ByVal strBufferLogRFID As String, ByVal strBufferLogReaderName As String, ByVal strBufferLogReaderCode As String, ByVal strBufferLogDirection As String, ByVal decBufferLogLatitude As Decimal, ByVal decBufferLogLongitude As Decimal, ByVal dtBufferLogCreated As DateTime, ByVal dtBufferLogLastRead As DateTime) As Guid

		' The caller owns scConnection. It must already be open, and it is neither opened nor
		' closed here. Because no transaction is set on the command, it fails if scConnection has
		' a pending transaction.
		Const strINSERTSQL As String = "INSERT INTO [hBufferLog] ([BufferLogID], [BufferLogBatch], [BufferLogRFID], [BufferLogReaderName], [BufferLogReaderCode], [BufferLogDirection], [BufferLogLatitude], [BufferLogLongitude], [BufferLogCreated], [BufferLogLastRead]) VALUES (@BufferLogID, @BufferLogBatch, @BufferLogRFID, @BufferLogReaderName, @BufferLogReaderCode, @BufferLogDirection, @BufferLogLatitude, @BufferLogLongitude, @BufferLogCreated, @BufferLogLastRead)"

		Dim guidBufferLogID As Guid

		Try
			guidBufferLogID = Guid.NewGuid()

			Using scCommand As New SqlCommand(strINSERTSQL, scConnection)
				scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
				scCommand.Parameters.Add("@BufferLogBatch", SqlDbType.NVarChar).Value = strBufferLogBatch
				scCommand.Parameters.Add("@BufferLogRFID", SqlDbType.NVarChar).Value = strBufferLogRFID
				scCommand.Parameters.Add("@BufferLogReaderName", SqlDbType.NVarChar).Value = strBufferLogReaderName
				scCommand.Parameters.Add("@BufferLogReaderCode", SqlDbType.NVarChar).Value = strBufferLogReaderCode
				scCommand.Parameters.Add("@BufferLogDirection", SqlDbType.NVarChar).Value = strBufferLogDirection
				scCommand.Parameters.Add("@BufferLogLatitude", SqlDbType.Decimal).Value = decBufferLogLatitude
				scCommand.Parameters.Add("@BufferLogLongitude", SqlDbType.Decimal).Value = decBufferLogLongitude
				scCommand.Parameters.Add("@BufferLogCreated", SqlDbType.DateTime).Value = dtBufferLogCreated
				scCommand.Parameters.Add("@BufferLogLastRead", SqlDbType.DateTime).Value = dtBufferLogLastRead
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Insert: Error inserting record to table ""hBufferLog"": " & ex.Message, ex)

		End Try

		' The generated key is returned only after ExecuteNonQuery succeeded.
		Return guidBufferLogID

	End Function

	''' <summary>
	''' Inserts a record into the hBufferLog table.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal guidBufferLogID As Guid, ByVal strBufferLogBatch As String, ByVal strBufferLogRFID As String, ByVal strBufferLogReaderName As String, ByVal strBufferLogReaderCode As String, ByVal strBufferLogDirection As String, ByVal decBufferLogLatitude As Decimal, ByVal decBufferLogLongitude As Decimal, ByVal dtBufferLogCreated As DateTime, ByVal dtBufferLogLastRead As DateTime)

		' The caller owns the open scConnection and supplies the key. An existing ID violates the
		' primary key.
		Const strINSERTSQL As String = "INSERT INTO [hBufferLog] ([BufferLogID], [BufferLogBatch], [BufferLogRFID], [BufferLogReaderName], [BufferLogReaderCode], [BufferLogDirection], [BufferLogLatitude], [BufferLogLongitude], [BufferLogCreated], [BufferLogLastRead]) VALUES (@BufferLogID, @BufferLogBatch, @BufferLogRFID, @BufferLogReaderName, @BufferLogReaderCode, @BufferLogDirection, @BufferLogLatitude, @BufferLogLongitude, @BufferLogCreated, @BufferLogLastRead)"

		Try
			Using scCommand As New SqlCommand(strINSERTSQL, scConnection)
				scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
				scCommand.Parameters.Add("@BufferLogBatch", SqlDbType.NVarChar).Value = strBufferLogBatch
				scCommand.Parameters.Add("@BufferLogRFID", SqlDbType.NVarChar).Value = strBufferLogRFID
				scCommand.Parameters.Add("@BufferLogReaderName", SqlDbType.NVarChar).Value = strBufferLogReaderName
				scCommand.Parameters.Add("@BufferLogReaderCode", SqlDbType.NVarChar).Value = strBufferLogReaderCode
				scCommand.Parameters.Add("@BufferLogDirection", SqlDbType.NVarChar).Value = strBufferLogDirection
				scCommand.Parameters.Add("@BufferLogLatitude", SqlDbType.Decimal).Value = decBufferLogLatitude
				scCommand.Parameters.Add("@BufferLogLongitude", SqlDbType.Decimal).Value = decBufferLogLongitude
				scCommand.Parameters.Add("@BufferLogCreated", SqlDbType.DateTime).Value = dtBufferLogCreated
				scCommand.Parameters.Add("@BufferLogLastRead", SqlDbType.DateTime).Value = dtBufferLogLastRead
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Insert: Error inserting record to table ""hBufferLog"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Inserts a record into the hBufferLog table.
	''' </summary>
	''' <returns>The primary key value of the newly inserted record, as a Guid.</returns>
	Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal strBufferLogBatch As String, ByVal strBufferLogRFID As String, ByVal strBufferLogReaderName As String, ByVal strBufferLogReaderCode As String, ByVal strBufferLogDirection As String, ByVal decBufferLogLatitude As Decimal, ByVal decBufferLogLongitude As Decimal, ByVal dtBufferLogCreated As DateTime, ByVal dtBufferLogLastRead As DateTime) As Guid

		' stTransaction must belong to scConnection. The row becomes permanent only when the
		' caller commits, and a rollback removes it even though its key was already returned.
		Const strINSERTSQL As String = "INSERT INTO [hBufferLog] ([BufferLogID], [BufferLogBatch], [BufferLogRFID], [BufferLogReaderName], [BufferLogReaderCode], [BufferLogDirection], [BufferLogLatitude], [BufferLogLongitude], [BufferLogCreated], [BufferLogLastRead]) VALUES (@BufferLogID, @BufferLogBatch, @BufferLogRFID, @BufferLogReaderName, @BufferLogReaderCode, @BufferLogDirection, @BufferLogLatitude, @BufferLogLongitude, @BufferLogCreated, @BufferLogLastRead)"

		Dim guidBufferLogID As Guid

		Try
			guidBufferLogID = Guid.NewGuid()

			Using scCommand As New SqlCommand(strINSERTSQL, scConnection, stTransaction)
				scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
				scCommand.Parameters.Add("@BufferLogBatch", SqlDbType.NVarChar).Value = strBufferLogBatch
				scCommand.Parameters.Add("@BufferLogRFID", SqlDbType.NVarChar).Value = strBufferLogRFID
				scCommand.Parameters.Add("@BufferLogReaderName", SqlDbType.NVarChar).Value = strBufferLogReaderName
				scCommand.Parameters.Add("@BufferLogReaderCode", SqlDbType.NVarChar).Value = strBufferLogReaderCode
				scCommand.Parameters.Add("@BufferLogDirection", SqlDbType.NVarChar).Value = strBufferLogDirection
				scCommand.Parameters.Add("@BufferLogLatitude", SqlDbType.Decimal).Value = decBufferLogLatitude
				scCommand.Parameters.Add("@BufferLogLongitude", SqlDbType.Decimal).Value = decBufferLogLongitude
				scCommand.Parameters.Add("@BufferLogCreated", SqlDbType.DateTime).Value = dtBufferLogCreated
				scCommand.Parameters.Add("@BufferLogLastRead", SqlDbType.DateTime).Value = dtBufferLogLastRead
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Insert: Error inserting record to table ""hBufferLog"": " & ex.Message, ex)

		End Try

		Return guidBufferLogID

	End Function

	''' <summary>
	''' Inserts a record into the hBufferLog table.
	''' </summary>
	Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidBufferLogID As Guid, ByVal strBufferLogBatch As String, ByVal strBufferLogRFID As String, ByVal strBufferLogReaderName As String, ByVal strBufferLogReaderCode As String, ByVal strBufferLogDirection As String, ByVal decBufferLogLatitude As Decimal, ByVal decBufferLogLongitude As Decimal, ByVal dtBufferLogCreated As DateTime, ByVal dtBufferLogLastRead As DateTime)

		' stTransaction must belong to scConnection, and commit or rollback is left to the caller.
		' A duplicate ID violates the primary key.
		Const strINSERTSQL As String = "INSERT INTO [hBufferLog] ([BufferLogID], [BufferLogBatch], [BufferLogRFID], [BufferLogReaderName], [BufferLogReaderCode], [BufferLogDirection], [BufferLogLatitude], [BufferLogLongitude], [BufferLogCreated], [BufferLogLastRead]) VALUES (@BufferLogID, @BufferLogBatch, @BufferLogRFID, @BufferLogReaderName, @BufferLogReaderCode, @BufferLogDirection, @BufferLogLatitude, @BufferLogLongitude, @BufferLogCreated, @BufferLogLastRead)"

		Try
			Using scCommand As New SqlCommand(strINSERTSQL, scConnection, stTransaction)
				scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
				scCommand.Parameters.Add("@BufferLogBatch", SqlDbType.NVarChar).Value = strBufferLogBatch
				scCommand.Parameters.Add("@BufferLogRFID", SqlDbType.NVarChar).Value = strBufferLogRFID
				scCommand.Parameters.Add("@BufferLogReaderName", SqlDbType.NVarChar).Value = strBufferLogReaderName
				scCommand.Parameters.Add("@BufferLogReaderCode", SqlDbType.NVarChar).Value = strBufferLogReaderCode
				scCommand.Parameters.Add("@BufferLogDirection", SqlDbType.NVarChar).Value = strBufferLogDirection
				scCommand.Parameters.Add("@BufferLogLatitude", SqlDbType.Decimal).Value = decBufferLogLatitude
				scCommand.Parameters.Add("@BufferLogLongitude", SqlDbType.Decimal).Value = decBufferLogLongitude
				scCommand.Parameters.Add("@BufferLogCreated", SqlDbType.DateTime).Value = dtBufferLogCreated
				scCommand.Parameters.Add("@BufferLogLastRead", SqlDbType.DateTime).Value = dtBufferLogLastRead
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Insert: Error inserting record to table ""hBufferLog"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

#Region " Update Functions "

	''' <summary>
	''' Updates a record in the hBufferLog table.
	''' </summary>
	Friend Shared Sub Update(ByVal guidBufferLogID As Guid, ByVal strBufferLogBatch As String, ByVal strBufferLogRFID As String, ByVal strBufferLogReaderName As String, ByVal strBufferLogReaderCode As String, ByVal strBufferLogDirection As String, ByVal decBufferLogLatitude As Decimal, ByVal decBufferLogLongitude As Decimal, ByVal dtBufferLogCreated As DateTime, ByVal dtBufferLogLastRead As DateTime)

		' Every column is overwritten, including BufferLogCreated. Callers must pass the stored
		' creation time to keep it.
		Const strUPDATESQL As String = "UPDATE [hBufferLog] SET [BufferLogBatch] = @BufferLogBatch, [BufferLogRFID] = @BufferLogRFID, [BufferLogReaderName] = @BufferLogReaderName, [BufferLogReaderCode] = @BufferLogReaderCode, [BufferLogDirection] = @BufferLogDirection, [BufferLogLatitude] = @BufferLogLatitude, [BufferLogLongitude] = @BufferLogLongitude, [BufferLogCreated] = @BufferLogCreated, [BufferLogLastRead] = @BufferLogLastRead WHERE [BufferLogID] = @BufferLogID"

		Try
			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strUPDATESQL, scConnection)
					scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
					scCommand.Parameters.Add("@BufferLogBatch", SqlDbType.NVarChar).Value = strBufferLogBatch
					scCommand.Parameters.Add("@BufferLogRFID", SqlDbType.NVarChar).Value = strBufferLogRFID
					scCommand.Parameters.Add("@BufferLogReaderName", SqlDbType.NVarChar).Value = strBufferLogReaderName
					scCommand.Parameters.Add("@BufferLogReaderCode", SqlDbType.NVarChar).Value = strBufferLogReaderCode
					scCommand.Parameters.Add("@BufferLogDirection", SqlDbType.NVarChar).Value = strBufferLogDirection
					scCommand.Parameters.Add("@BufferLogLatitude", SqlDbType.Decimal).Value = decBufferLogLatitude
					scCommand.Parameters.Add("@BufferLogLongitude", SqlDbType.Decimal).Value = decBufferLogLongitude
					scCommand.Parameters.Add("@BufferLogCreated", SqlDbType.DateTime).Value = dtBufferLogCreated
					scCommand.Parameters.Add("@BufferLogLastRead", SqlDbType.DateTime).Value = dtBufferLogLastRead
					scCommand.ExecuteNonQuery()
				End Using

				' This runs only on success. On an exception, End Using closes the connection.
				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Update: Error updating record in table ""hBufferLog"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Updates a record in the hBufferLog table.
	''' </summary>
	Friend Shared Sub Update(ByVal guidBufferLogID As Guid, ByVal ParamArray aspParams() As SqlParameter)

		' SET entries follow the order of the parameters as passed.
		Dim alstrColumns As New List(Of String)
		Dim strUPDATESQL As String

		Try
			For Each spParam As SqlParameter In aspParams
				' Every name must start with '@' because it serves both as the SQL variable and,
				' with the '@' removed, as the column being set.
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				' For example "@BufferLogRFID" gives "[BufferLogRFID] = @BufferLogRFID". TrimStart
				' removes every leading '@', not just one. The name goes into the SQL text as
				' given, so it must match an existing hBufferLog column.
				alstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' With no parameters the SET list is empty, the statement is not valid SQL, and the
			' failure surfaces as the ApplicationException below.
			strUPDATESQL = "UPDATE [hBufferLog] SET " & String.Join(", ", alstrColumns.ToArray) & " WHERE [BufferLogID] = @BufferLogID"

			Using scConnection As New SqlConnection(g_strConnectionString)
				scConnection.Open()

				Using scCommand As New SqlCommand(strUPDATESQL, scConnection)
					' The key is always bound here. A caller parameter also named "@BufferLogID"
					' would duplicate this variable, and the command fails.
					scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
					' A SqlParameter can belong to only one command's collection. The same
					' parameter objects therefore cannot be passed to a second call.
					scCommand.Parameters.AddRange(aspParams)
					' An ID that matches no row is not an error. Zero rows are affected and the
					' count is ignored.
					scCommand.ExecuteNonQuery()
				End Using

				scConnection.Close()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Update: Error updating record in table ""hBufferLog"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Updates a record in the hBufferLog table.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal guidBufferLogID As Guid, ByVal strBufferLogBatch As String, ByVal strBufferLogRFID As String, ByVal strBufferLogReaderName As String, ByVal strBufferLogReaderCode As String, ByVal strBufferLogDirection As String, ByVal decBufferLogLatitude As Decimal, ByVal decBufferLogLongitude As Decimal, ByVal dtBufferLogCreated As DateTime, ByVal dtBufferLogLastRead As DateTime)

		' The caller owns the open scConnection, which is not closed here. Every column is
		' overwritten, including BufferLogCreated.
		Const strUPDATESQL As String = "UPDATE [hBufferLog] SET [BufferLogBatch] = @BufferLogBatch, [BufferLogRFID] = @BufferLogRFID, [BufferLogReaderName] = @BufferLogReaderName, [BufferLogReaderCode] = @BufferLogReaderCode, [BufferLogDirection] = @BufferLogDirection, [BufferLogLatitude] = @BufferLogLatitude, [BufferLogLongitude] = @BufferLogLongitude, [BufferLogCreated] = @BufferLogCreated, [BufferLogLastRead] = @BufferLogLastRead WHERE [BufferLogID] = @BufferLogID"

		Try
			Using scCommand As New SqlCommand(strUPDATESQL, scConnection)
				scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
				scCommand.Parameters.Add("@BufferLogBatch", SqlDbType.NVarChar).Value = strBufferLogBatch
				scCommand.Parameters.Add("@BufferLogRFID", SqlDbType.NVarChar).Value = strBufferLogRFID
				scCommand.Parameters.Add("@BufferLogReaderName", SqlDbType.NVarChar).Value = strBufferLogReaderName
				scCommand.Parameters.Add("@BufferLogReaderCode", SqlDbType.NVarChar).Value = strBufferLogReaderCode
				scCommand.Parameters.Add("@BufferLogDirection", SqlDbType.NVarChar).Value = strBufferLogDirection
				scCommand.Parameters.Add("@BufferLogLatitude", SqlDbType.Decimal).Value = decBufferLogLatitude
				scCommand.Parameters.Add("@BufferLogLongitude", SqlDbType.Decimal).Value = decBufferLogLongitude
				scCommand.Parameters.Add("@BufferLogCreated", SqlDbType.DateTime).Value = dtBufferLogCreated
				scCommand.Parameters.Add("@BufferLogLastRead", SqlDbType.DateTime).Value = dtBufferLogLastRead
				' An ID that matches no row is not an error. Zero rows are affected and the count
				' is ignored.
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Update: Error updating record in table ""hBufferLog"": " & ex.Message, ex)

		End Try

	End Sub

	''' <summary>
	''' Updates a record in the hBufferLog table.
	''' </summary>
	Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal guidBufferLogID As Guid, ByVal ParamArray aspParams() As SqlParameter)

		' The caller owns the open scConnection. Only the columns named by the parameters change,
		' and all others keep their stored values.
		Dim alstrColumns As New List(Of String)
		Dim strUPDATESQL As String

		Try
			For Each spParam As SqlParameter In aspParams
				' Every name must start with '@'. The column name is derived by trimming it, so
				' "@BufferLogDirection" sets [BufferLogDirection].
				If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
				alstrColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
			Next

			' An empty parameter list leaves SET with nothing to assign, and the statement fails.
			strUPDATESQL = "UPDATE [hBufferLog] SET " & String.Join(", ", alstrColumns.ToArray) & " WHERE [BufferLogID] = @BufferLogID"

			Using scCommand As New SqlCommand(strUPDATESQL, scConnection)
				' The key is always bound here, so a caller parameter named "@BufferLogID" would
				' duplicate it and the command fails.
				scCommand.Parameters.Add("@BufferLogID", SqlDbType.UniqueIdentifier).Value = guidBufferLogID
				' These parameter objects become owned by this command's collection and cannot be
				' added to another command.
				scCommand.Parameters.AddRange(aspParams)
				scCommand.ExecuteNonQuery()
			End Using

		Catch ex As Threading.ThreadAbortException
			Throw

		Catch ex As Exception
			Throw New ApplicationException("clsDbhBufferLog.Update: Error updating record in table ""hBufferLog"": " & ex.Message, ex)

		End Try

	End Sub

#End Region

End Class
