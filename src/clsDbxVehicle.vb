Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbxVehicle

    ''' <summary>
    ''' Insert a record into the table "xVehicle".
    ''' </summary>
    ''' <param name="dtVehicleDate">Input data to be saved to field [VehicleDate] [datetime] NULL.</param>
    ''' <param name="strVehicleRego">Input data to be saved to field [VehicleRego] [nvarchar](20) NULL.</param>
    ''' <param name="strVehicleDriver">Input data to be saved to field [VehicleDriver] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierNo">Input data to be saved to field [VehicleCarrierNo] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierName">Input data to be saved to field [VehicleCarrierName] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleEntryNo">Input data to be saved to field [VehicleEntryNo] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleRFiDConverted">Input data to be saved to field [VehicleRFiDConverted] [nvarchar](500) NULL.</param>
    ''' <param name="blnVehicleIsPrinted">Input data to be saved to field [VehicleIsPrinted] [bit] NULL.</param>
    ''' <returns>Returns a new GUID for field [VehicleID] [uniqueidentifier] NOT NULL.</returns>
    Friend Overloads Shared Function Insert(ByVal dtVehicleDate As Nullable(Of DateTime), ByVal strVehicleRego As String, ByVal strVehicleDriver As String, ByVal strVehicleCarrierNo As String, ByVal strVehicleCarrierName As String, ByVal strVehicleEntryNo As String, ByVal strVehicleRFiDConverted As String, ByVal blnVehicleIsPrinted As Nullable(Of Boolean)) As Guid
        ' This overload opens its own connection from mdlStart.g_strConnectionString for this one
        ' insert and makes the key itself. The command runs with no transaction, so the row is
        ' committed as soon as the insert runs and cannot be undone by a caller's later rollback.
        Try
            'Build the INSERT statement
            Const strSQL As String = "INSERT INTO [xVehicle] ([VehicleID], [VehicleDate], [VehicleRego], [VehicleDriver], [VehicleCarrierNo], [VehicleCarrierName], [VehicleEntryNo], [VehicleRFiDConverted], [VehicleIsPrinted]) VALUES (@VehicleID, @VehicleDate, @VehicleRego, @VehicleDriver, @VehicleCarrierNo, @VehicleCarrierName, @VehicleEntryNo, @VehicleRFiDConverted, @VehicleIsPrinted)"

            'Generate a new GUID for the primary key
            Dim guidVehicleID As Guid = Guid.NewGuid
            ' The key is made before the connection opens, but the caller only gets it after the
            ' insert has run. If any step throws, no key is returned and the caller gets an
            ' ApplicationException instead.
            Using scConnection As New SqlConnection(mdlStart.g_strConnectionString)
                ' A failure to open (bad connection string, server not reached) goes to the same
                ' catch as an insert error and comes back wrapped the same way.
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' Each parameter name must match a placeholder in strSQL. If a placeholder has
                    ' no parameter, the server rejects the whole statement.
                    scCommand.Parameters.Add("@VehicleID", SqlDbType.UniqueIdentifier).Value = guidVehicleID
                    ' A missing date must be sent as DBNull.Value. SqlClient treats a parameter
                    ' whose Value is Nothing as not supplied, and the statement fails.
                    ' SqlDbType.DateTime only holds dates from 1 January 1753 onward, so a value
                    ' such as DateTime.MinValue (year 1) fails before the insert runs.
                    If Not dtVehicleDate.HasValue Then
                        scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = dtVehicleDate
                    End If
                    ' Only Nothing is stored as NULL; an empty string is stored as an empty
                    ' string. No size is set on the NVarChar parameter, so its length comes from
                    ' the value, and the column widths listed in the summary are not checked here.
                    If strVehicleRego Is Nothing Then
                        scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = strVehicleRego
                    End If
                    If strVehicleDriver Is Nothing Then
                        scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = strVehicleDriver
                    End If
                    If strVehicleCarrierNo Is Nothing Then
                        scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = strVehicleCarrierNo
                    End If
                    If strVehicleCarrierName Is Nothing Then
                        scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = strVehicleCarrierName
                    End If
                    If strVehicleEntryNo Is Nothing Then
                        scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = strVehicleEntryNo
                    End If
                    If strVehicleRFiDConverted Is Nothing Then
                        scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = strVehicleRFiDConverted
                    End If
                    ' For example, Nothing stores NULL, False stores 0 and True stores 1.
                    If Not blnVehicleIsPrinted.HasValue Then
                        scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = blnVehicleIsPrinted
                    End If

                    'Run the INSERT against the Database
                    scCommand.ExecuteNonQuery()
                End Using

                ' On the normal path the connection is closed here. When an exception is thrown,
                ' End Using still disposes and closes it.
                scConnection.Close()
            End Using

            ' Reached only after ExecuteNonQuery returned without error, so the row with this key
            ' has already been committed.
            Return guidVehicleID
        Catch threadEx As System.Threading.ThreadAbortException
            ' The abort is rethrown unchanged so it is not wrapped in an ApplicationException like
            ' every other error.
            Throw
        Catch ex As Exception
            ' Any other error, including server errors, is turned into an ApplicationException.
            ' Its message names the table, and the original error is kept as InnerException.
            Throw New ApplicationException("clsDbxVehicle.Insert: Error inserting record to table ""xVehicle"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Insert a record into the table "xVehicle".
    ''' </summary>
    ''' <param name="guidVehicleID">Data for the new primary key field [VehicleID] [uniqueidentifier] PRIMARY KEY NOT NULL.</param>
    ''' <param name="dtVehicleDate">Input data to be saved to field [VehicleDate] [datetime] NULL.</param>
    ''' <param name="strVehicleRego">Input data to be saved to field [VehicleRego] [nvarchar](20) NULL.</param>
    ''' <param name="strVehicleDriver">Input data to be saved to field [VehicleDriver] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierNo">Input data to be saved to field [VehicleCarrierNo] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierName">Input data to be saved to field [VehicleCarrierName] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleEntryNo">Input data to be saved to field [VehicleEntryNo] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleRFiDConverted">Input data to be saved to field [VehicleRFiDConverted] [nvarchar](500) NULL.</param>
    ''' <param name="blnVehicleIsPrinted">Input data to be saved to field [VehicleIsPrinted] [bit] NULL.</param>
    Friend Overloads Shared Sub Insert(ByVal guidVehicleID As Guid, ByVal dtVehicleDate As Nullable(Of DateTime), ByVal strVehicleRego As String, ByVal strVehicleDriver As String, ByVal strVehicleCarrierNo As String, ByVal strVehicleCarrierName As String, ByVal strVehicleEntryNo As String, ByVal strVehicleRFiDConverted As String, ByVal blnVehicleIsPrinted As Nullable(Of Boolean))
        ' Same as the first overload, except the caller supplies the key and nothing is returned.
        ' The key is written as given, and nothing here checks whether a row already holds it.
        ' Whether a repeated key is refused depends on the table's own constraints; if it is
        ' refused, the caller gets an ApplicationException.
        Try
            'Build the INSERT statement
            Const strSQL As String = "INSERT INTO [xVehicle] ([VehicleID], [VehicleDate], [VehicleRego], [VehicleDriver], [VehicleCarrierNo], [VehicleCarrierName], [VehicleEntryNo], [VehicleRFiDConverted], [VehicleIsPrinted]) VALUES (@VehicleID, @VehicleDate, @VehicleRego, @VehicleDriver, @VehicleCarrierNo, @VehicleCarrierName, @VehicleEntryNo, @VehicleRFiDConverted, @VehicleIsPrinted)"

            ' This opens a separate connection for this call. The insert commits on its own and
            ' cannot be grouped with other statements.
            Using scConnection As New SqlConnection(mdlStart.g_strConnectionString)
                scConnection.Open()

                Using scCommand As New SqlCommand(strSQL, scConnection)
                    ' This is the caller's key, sent unchanged.
                    scCommand.Parameters.Add("@VehicleID", SqlDbType.UniqueIdentifier).Value = guidVehicleID
                    If Not dtVehicleDate.HasValue Then
                        scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = dtVehicleDate
                    End If
                    If strVehicleRego Is Nothing Then
                        scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = strVehicleRego
                    End If
                    If strVehicleDriver Is Nothing Then
                        scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = strVehicleDriver
                    End If
                    If strVehicleCarrierNo Is Nothing Then
                        scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = strVehicleCarrierNo
                    End If
                    If strVehicleCarrierName Is Nothing Then
                        scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = strVehicleCarrierName
                    End If
                    If strVehicleEntryNo Is Nothing Then
                        scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = strVehicleEntryNo
                    End If
                    If strVehicleRFiDConverted Is Nothing Then
                        scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = strVehicleRFiDConverted
                    End If
                    If Not blnVehicleIsPrinted.HasValue Then
                        scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = blnVehicleIsPrinted
                    End If

                    'Run the INSERT against the Database
                    scCommand.ExecuteNonQuery()
                End Using

                ' The Using block still closes the connection if ExecuteNonQuery throws.
                scConnection.Close()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            ' The abort is passed on as is, not wrapped.
            Throw
        Catch ex As Exception
            ' This wraps every other failure, keeping the original error as InnerException.
            Throw New ApplicationException("clsDbxVehicle.Insert: Error inserting record to table ""xVehicle"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Insert a record into the table "xVehicle".
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection to use.</param>
    ''' <param name="dtVehicleDate">Input data to be saved to field [VehicleDate] [datetime] NULL.</param>
    ''' <param name="strVehicleRego">Input data to be saved to field [VehicleRego] [nvarchar](20) NULL.</param>
    ''' <param name="strVehicleDriver">Input data to be saved to field [VehicleDriver] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierNo">Input data to be saved to field [VehicleCarrierNo] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierName">Input data to be saved to field [VehicleCarrierName] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleEntryNo">Input data to be saved to field [VehicleEntryNo] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleRFiDConverted">Input data to be saved to field [VehicleRFiDConverted] [nvarchar](500) NULL.</param>
    ''' <param name="blnVehicleIsPrinted">Input data to be saved to field [VehicleIsPrinted] [bit] NULL.</param>
    ''' <returns>Returns a new GUID for field [VehicleID] [uniqueidentifier] NOT NULL.</returns>
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, ByVal dtVehicleDate As Nullable(Of DateTime), ByVal strVehicleRego As String, ByVal strVehicleDriver As String, ByVal strVehicleCarrierNo As String, ByVal strVehicleCarrierName As String, ByVal strVehicleEntryNo As String, ByVal strVehicleRFiDConverted As String, ByVal blnVehicleIsPrinted As Nullable(Of Boolean)) As Guid
        ' This uses the caller's connection, which must already be open; it is neither opened nor
        ' closed here, so the caller owns it. No transaction is set on the command. If
        ' scConnection has a local transaction pending, SqlClient refuses to run the command, so
        ' use the transaction overloads in that case.
        Try
            'Build the INSERT statement
            Const strSQL As String = "INSERT INTO [xVehicle] ([VehicleID], [VehicleDate], [VehicleRego], [VehicleDriver], [VehicleCarrierNo], [VehicleCarrierName], [VehicleEntryNo], [VehicleRFiDConverted], [VehicleIsPrinted]) VALUES (@VehicleID, @VehicleDate, @VehicleRego, @VehicleDriver, @VehicleCarrierNo, @VehicleCarrierName, @VehicleEntryNo, @VehicleRFiDConverted, @VehicleIsPrinted)"

            'Generate a new GUID for the primary key
            Dim guidVehicleID As Guid = Guid.NewGuid
            ' End Using disposes only the command; scConnection stays open for the caller.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' The generated key is bound here; the same value is returned below.
                scCommand.Parameters.Add("@VehicleID", SqlDbType.UniqueIdentifier).Value = guidVehicleID
                If Not dtVehicleDate.HasValue Then
                    scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = dtVehicleDate
                End If
                If strVehicleRego Is Nothing Then
                    scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = strVehicleRego
                End If
                If strVehicleDriver Is Nothing Then
                    scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = strVehicleDriver
                End If
                If strVehicleCarrierNo Is Nothing Then
                    scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = strVehicleCarrierNo
                End If
                If strVehicleCarrierName Is Nothing Then
                    scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = strVehicleCarrierName
                End If
                If strVehicleEntryNo Is Nothing Then
                    scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = strVehicleEntryNo
                End If
                If strVehicleRFiDConverted Is Nothing Then
                    scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = strVehicleRFiDConverted
                End If
                If Not blnVehicleIsPrinted.HasValue Then
                    scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = blnVehicleIsPrinted
                End If

                'Run the INSERT against the Database
                scCommand.ExecuteNonQuery()
            End Using

            ' Returned only after the insert succeeded. Because there is no transaction, the row
            ' is already committed.
            Return guidVehicleID
        Catch threadEx As System.Threading.ThreadAbortException
            ' The abort is passed on unwrapped.
            Throw
        Catch ex As Exception
            ' A closed connection, a pending transaction or a server error all arrive here and
            ' come back as an ApplicationException.
            Throw New ApplicationException("clsDbxVehicle.Insert: Error inserting record to table ""xVehicle"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Insert a record into the table "xVehicle".
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection to use.</param>
    ''' <param name="guidVehicleID">Data for the new primary key field [VehicleID] [uniqueidentifier] PRIMARY KEY NOT NULL.</param>
    ''' <param name="dtVehicleDate">Input data to be saved to field [VehicleDate] [datetime] NULL.</param>
    ''' <param name="strVehicleRego">Input data to be saved to field [VehicleRego] [nvarchar](20) NULL.</param>
    ''' <param name="strVehicleDriver">Input data to be saved to field [VehicleDriver] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierNo">Input data to be saved to field [VehicleCarrierNo] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierName">Input data to be saved to field [VehicleCarrierName] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleEntryNo">Input data to be saved to field [VehicleEntryNo] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleRFiDConverted">Input data to be saved to field [VehicleRFiDConverted] [nvarchar](500) NULL.</param>
    ''' <param name="blnVehicleIsPrinted">Input data to be saved to field [VehicleIsPrinted] [bit] NULL.</param>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal guidVehicleID As Guid, ByVal dtVehicleDate As Nullable(Of DateTime), ByVal strVehicleRego As String, ByVal strVehicleDriver As String, ByVal strVehicleCarrierNo As String, ByVal strVehicleCarrierName As String, ByVal strVehicleEntryNo As String, ByVal strVehicleRFiDConverted As String, ByVal blnVehicleIsPrinted As Nullable(Of Boolean))
        ' Works like the previous overload, but the caller supplies the key. scConnection must be
        ' open and have no pending local transaction, and the caller keeps ownership of it.
        ' Nothing here checks whether a row already holds the key.
        Try
            'Build the INSERT statement
            Const strSQL As String = "INSERT INTO [xVehicle] ([VehicleID], [VehicleDate], [VehicleRego], [VehicleDriver], [VehicleCarrierNo], [VehicleCarrierName], [VehicleEntryNo], [VehicleRFiDConverted], [VehicleIsPrinted]) VALUES (@VehicleID, @VehicleDate, @VehicleRego, @VehicleDriver, @VehicleCarrierNo, @VehicleCarrierName, @VehicleEntryNo, @VehicleRFiDConverted, @VehicleIsPrinted)"

            ' This disposes only the command; the caller's connection is left open.
            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' This is the caller's key, sent unchanged.
                scCommand.Parameters.Add("@VehicleID", SqlDbType.UniqueIdentifier).Value = guidVehicleID
                If Not dtVehicleDate.HasValue Then
                    scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = dtVehicleDate
                End If
                If strVehicleRego Is Nothing Then
                    scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = strVehicleRego
                End If
                If strVehicleDriver Is Nothing Then
                    scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = strVehicleDriver
                End If
                If strVehicleCarrierNo Is Nothing Then
                    scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = strVehicleCarrierNo
                End If
                If strVehicleCarrierName Is Nothing Then
                    scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = strVehicleCarrierName
                End If
                If strVehicleEntryNo Is Nothing Then
                    scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = strVehicleEntryNo
                End If
                If strVehicleRFiDConverted Is Nothing Then
                    scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = strVehicleRFiDConverted
                End If
                If Not blnVehicleIsPrinted.HasValue Then
                    scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = blnVehicleIsPrinted
                End If

                'Run the INSERT against the Database
                scCommand.ExecuteNonQuery()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            ' The abort is passed on unwrapped.
            Throw
        Catch ex As Exception
            ' Any other failure comes back wrapped, with the original error as InnerException.
            Throw New ApplicationException("clsDbxVehicle.Insert: Error inserting record to table ""xVehicle"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Insert a record into the table "xVehicle".
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection to use.</param>
    ''' <param name="stTransaction">An existing SqlTransaction to use.</param>
    ''' <param name="dtVehicleDate">Input data to be saved to field [VehicleDate] [datetime] NULL.</param>
    ''' <param name="strVehicleRego">Input data to be saved to field [VehicleRego] [nvarchar](20) NULL.</param>
    ''' <param name="strVehicleDriver">Input data to be saved to field [VehicleDriver] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierNo">Input data to be saved to field [VehicleCarrierNo] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierName">Input data to be saved to field [VehicleCarrierName] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleEntryNo">Input data to be saved to field [VehicleEntryNo] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleRFiDConverted">Input data to be saved to field [VehicleRFiDConverted] [nvarchar](500) NULL.</param>
    ''' <param name="blnVehicleIsPrinted">Input data to be saved to field [VehicleIsPrinted] [bit] NULL.</param>
    ''' <returns>Returns a new GUID for field [VehicleID] [uniqueidentifier] NOT NULL.</returns>
    Friend Overloads Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal dtVehicleDate As Nullable(Of DateTime), ByVal strVehicleRego As String, ByVal strVehicleDriver As String, ByVal strVehicleCarrierNo As String, ByVal strVehicleCarrierName As String, ByVal strVehicleEntryNo As String, ByVal strVehicleRFiDConverted As String, ByVal blnVehicleIsPrinted As Nullable(Of Boolean)) As Guid
        ' The insert joins stTransaction, and the caller decides whether to commit or roll back. A
        ' failure here throws but does not roll anything back; the transaction is left for the
        ' caller to end.
        Try
            'Build the INSERT statement
            Const strSQL As String = "INSERT INTO [xVehicle] ([VehicleID], [VehicleDate], [VehicleRego], [VehicleDriver], [VehicleCarrierNo], [VehicleCarrierName], [VehicleEntryNo], [VehicleRFiDConverted], [VehicleIsPrinted]) VALUES (@VehicleID, @VehicleDate, @VehicleRego, @VehicleDriver, @VehicleCarrierNo, @VehicleCarrierName, @VehicleEntryNo, @VehicleRFiDConverted, @VehicleIsPrinted)"

            'Generate a new GUID for the primary key
            Dim guidVehicleID As Guid = Guid.NewGuid
            ' stTransaction must belong to scConnection and still be pending. A transaction from
            ' another connection, or one already committed or rolled back, makes SqlClient refuse
            ' to run the command.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The generated key is bound here and returned below.
                scCommand.Parameters.Add("@VehicleID", SqlDbType.UniqueIdentifier).Value = guidVehicleID
                If Not dtVehicleDate.HasValue Then
                    scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = dtVehicleDate
                End If
                If strVehicleRego Is Nothing Then
                    scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = strVehicleRego
                End If
                If strVehicleDriver Is Nothing Then
                    scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = strVehicleDriver
                End If
                If strVehicleCarrierNo Is Nothing Then
                    scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = strVehicleCarrierNo
                End If
                If strVehicleCarrierName Is Nothing Then
                    scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = strVehicleCarrierName
                End If
                If strVehicleEntryNo Is Nothing Then
                    scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = strVehicleEntryNo
                End If
                If strVehicleRFiDConverted Is Nothing Then
                    scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = strVehicleRFiDConverted
                End If
                If Not blnVehicleIsPrinted.HasValue Then
                    scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = blnVehicleIsPrinted
                End If

                'Run the INSERT against the Database
                scCommand.ExecuteNonQuery()
            End Using

            ' The key is returned before any commit. If the caller later rolls back, no row with
            ' this key remains.
            Return guidVehicleID
        Catch threadEx As System.Threading.ThreadAbortException
            ' The abort is passed on unwrapped, so the caller can still react to it while the
            ' transaction is open.
            Throw
        Catch ex As Exception
            ' Errors come back wrapped, and the transaction is not rolled back here. After a
            ' server error the caller should check whether the transaction can still be used
            ' before committing.
            Throw New ApplicationException("clsDbxVehicle.Insert: Error inserting record to table ""xVehicle"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Insert a record into the table "xVehicle".
    ''' </summary>
    ''' <param name="scConnection">An open SqlConnection to use.</param>
    ''' <param name="stTransaction">An existing SqlTransaction to use.</param>
    ''' <param name="guidVehicleID">Data for the new primary key field [VehicleID] [uniqueidentifier] PRIMARY KEY NOT NULL.</param>
    ''' <param name="dtVehicleDate">Input data to be saved to field [VehicleDate] [datetime] NULL.</param>
    ''' <param name="strVehicleRego">Input data to be saved to field [VehicleRego] [nvarchar](20) NULL.</param>
    ''' <param name="strVehicleDriver">Input data to be saved to field [VehicleDriver] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierNo">Input data to be saved to field [VehicleCarrierNo] [nvarchar](100) NULL.</param>
    ''' <param name="strVehicleCarrierName">Input data to be saved to field [VehicleCarrierName] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleEntryNo">Input data to be saved to field [VehicleEntryNo] [nvarchar](500) NULL.</param>
    ''' <param name="strVehicleRFiDConverted">Input data to be saved to field [VehicleRFiDConverted] [nvarchar](500) NULL.</param>
    ''' <param name="blnVehicleIsPrinted">Input data to be saved to field [VehicleIsPrinted] [bit] NULL.</param>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidVehicleID As Guid, ByVal dtVehicleDate As Nullable(Of DateTime), ByVal strVehicleRego As String, ByVal strVehicleDriver As String, ByVal strVehicleCarrierNo As String, ByVal strVehicleCarrierName As String, ByVal strVehicleEntryNo As String, ByVal strVehicleRFiDConverted As String, ByVal blnVehicleIsPrinted As Nullable(Of Boolean))
        ' This is the transaction overload with a key from the caller; nothing is returned. The
        ' row exists only if the caller commits stTransaction. Nothing here checks whether a row
        ' already holds the key.
        Try
            'Build the INSERT statement
            Const strSQL As String = "INSERT INTO [xVehicle] ([VehicleID], [VehicleDate], [VehicleRego], [VehicleDriver], [VehicleCarrierNo], [VehicleCarrierName], [VehicleEntryNo], [VehicleRFiDConverted], [VehicleIsPrinted]) VALUES (@VehicleID, @VehicleDate, @VehicleRego, @VehicleDriver, @VehicleCarrierNo, @VehicleCarrierName, @VehicleEntryNo, @VehicleRFiDConverted, @VehicleIsPrinted)"

            ' stTransaction must belong to scConnection and still be pending, or the command is
            ' refused.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                ' This is the caller's key, sent unchanged.
                scCommand.Parameters.Add("@VehicleID", SqlDbType.UniqueIdentifier).Value = guidVehicleID
                If Not dtVehicleDate.HasValue Then
                    scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleDate", SqlDbType.DateTime).Value = dtVehicleDate
                End If
                If strVehicleRego Is Nothing Then
                    scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = strVehicleRego
                End If
                If strVehicleDriver Is Nothing Then
                    scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleDriver", SqlDbType.NVarChar).Value = strVehicleDriver
                End If
                If strVehicleCarrierNo Is Nothing Then
                    scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleCarrierNo", SqlDbType.NVarChar).Value = strVehicleCarrierNo
                End If
                If strVehicleCarrierName Is Nothing Then
                    scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleCarrierName", SqlDbType.NVarChar).Value = strVehicleCarrierName
                End If
                If strVehicleEntryNo Is Nothing Then
                    scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleEntryNo", SqlDbType.NVarChar).Value = strVehicleEntryNo
                End If
                If strVehicleRFiDConverted Is Nothing Then
                    scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = strVehicleRFiDConverted
                End If
                If Not blnVehicleIsPrinted.HasValue Then
                    scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = DBNull.Value
                Else
                    scCommand.Parameters.Add("@VehicleIsPrinted", SqlDbType.Bit).Value = blnVehicleIsPrinted
                End If

                'Run the INSERT against the Database
                scCommand.ExecuteNonQuery()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            ' The abort is passed on unwrapped.
            Throw
        Catch ex As Exception
            ' This wraps the failure without rolling back; ending the transaction is left to the
            ' caller.
            Throw New ApplicationException("clsDbxVehicle.Insert: Error inserting record to table ""xVehicle"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>True when a vehicle's [VehicleRFiDConverted] is the tag.</summary>
    Friend Shared Function CheckRFiDTag(ByVal scConnection As SqlConnection, ByVal strVehicleRFiDConverted As String) As Boolean
        Using scCommand As New SqlCommand("SELECT COUNT(*) FROM [xVehicle] WHERE [VehicleRFiDConverted] = @VehicleRFiDConverted", scConnection)
            scCommand.Parameters.Add("@VehicleRFiDConverted", SqlDbType.NVarChar).Value = strVehicleRFiDConverted
            Return CInt(scCommand.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>The [VehicleID] of the vehicle with the registration, Guid.Empty when none.</summary>
    Friend Shared Function GetID(ByVal scConnection As SqlConnection, ByVal strVehicleRego As String) As Guid
        Dim guidVehicleID As Guid
        Using scCommand As New SqlCommand("SELECT [VehicleID] FROM [xVehicle] WHERE [VehicleRego] = @VehicleRego", scConnection)
            scCommand.Parameters.Add("@VehicleRego", SqlDbType.NVarChar).Value = strVehicleRego
            Using sdrData As SqlDataReader = scCommand.ExecuteReader
                While sdrData.Read
                    guidVehicleID = CType(sdrData(0), Guid)
                End While
            End Using
        End Using
        Return guidVehicleID
    End Function

    ''' <summary>
    ''' Partial update on the caller's connection: each parameter name without its '@' is the column to set.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal guidVehicleID As Guid, ByVal ParamArray aspParams() As SqlParameter)
        Dim strFields As New List(Of String)
        Try
            For Each pm As SqlParameter In aspParams
                strFields.Add("[" & pm.ParameterName.TrimStart("@"c) & "] = " & pm.ParameterName)
            Next
            Using scCommand As New SqlCommand("UPDATE [xVehicle] SET " & String.Join(", ", strFields.ToArray()) & " WHERE [VehicleID] = @VehicleID", scConnection)
                scCommand.Parameters.Add("@VehicleID", SqlDbType.UniqueIdentifier).Value = guidVehicleID
                scCommand.Parameters.AddRange(aspParams)
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbxVehicle.Update: Error updating record in table ""xVehicle"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The xVehicle rows matching the parameters on the caller's connection: String values with LIKE, others with =.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet
        Dim dsVehicle As New DataSet
        Dim astrCriteria As New List(Of String)
        Try
            For Each pm As SqlParameter In aspParams
                astrCriteria.Add("[" & pm.ParameterName.TrimStart("@"c) & "] " & If(TypeOf pm.Value Is String, "LIKE ", "= ") & pm.ParameterName)
            Next
            Dim strSQL As String = "SELECT * FROM [xVehicle]"
            If astrCriteria.Count > 0 Then strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.Parameters.AddRange(aspParams)
                Using sdaData As New SqlDataAdapter(scCommand)
                    sdaData.Fill(dsVehicle, "xVehicle")
                End Using
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbxVehicle.GetDataSetLike: Error retrieving data from table ""xVehicle"": " & ex.Message, ex)
        End Try
        Return dsVehicle
    End Function

End Class
