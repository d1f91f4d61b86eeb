Imports System.Data.SqlClient
Imports ZalbeLio.mdlStart
Partial Friend NotInheritable Class clsDbhBale
#Region " Methods - Insert "
    ''' <summary>
    ''' Opens its own pooled connection from g_strConnectionString for this single insert. The row
    ''' is therefore not tied to any SqlTransaction the caller holds. Use the overloads below to run
    ''' several inserts on one connection or transaction.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
        ByVal lngBaleID As Long, _
        ByVal strBaleRFiDNo As String, _
        ByVal strBaleDeviceCodeLast As String, _
        ByVal dtBaleDateTimeLast As DateTime, _
        ByVal strBaleSite As String, _
        ByVal strBaleDeviceCodePrevious As String, _
        ByVal strBaleTagNo As String, _
        ByVal decBaleGPSLatitude As Decimal, _
        ByVal decBaleGPDLongitude As Decimal, _
        ByVal strBaleDirection As String, _
        ByVal strBaleLotNo As String, _
        ByVal strBaleSeason As String, _
        ByVal strBaleARGTStatus As String, _
        ByVal strBaleARGTLevel As String, _
        ByVal strBaleInboundDocketNo As String, _
        ByVal strBaleInboundDocketType As String, _
        ByVal dtBaleDateTimeIn As DateTime, _
        ByVal strBaleOutBoundDocketNo As String, _
        ByVal strBaleOutboundDocketType As String, _
        ByVal dtBaleDateTimeOut As DateTime, _
        ByVal strBaleUserModified As String, _
        ByVal dtBaleModifiedDateTime As DateTime, _
        ByVal strBaleComment As String, _
        ByVal blnBaleOnSite As Boolean, _
        ByVal blnBaleInactive As Boolean, _
        ByVal blnBaleAssignmentError As Boolean, _
        ByVal blnBaleRFUpdate As Boolean, _
        ByVal blnBaleRFUpdateError As Boolean, _
        ByVal blnBaleGPSUpdateError As Boolean, _
        ByVal lngBaleLastRFTXNo As Long, _
        ByVal lngBalePreviousRFTXNo As Long, _
        ByVal blnBaleSyncRFDevice As Boolean, _
        ByVal blnBaleMark As Boolean)
        ' *****************************************************************
        ' Adds a RFiD Bale to the database.
        ' *****************************************************************
        Dim strSQL As String

        ' The Try covers opening the connection as well as the insert, so every failure in this
        ' overload leaves through the two Catch clauses below.
        Try

            ' Create the sql statement (use a parameterised insert statement).
            strSQL = "INSERT INTO [hBale] " & _
              "([BaleID], " & _
              "[BaleRFiDNo], " & _
              "[BaleDeviceCodeLast], " & _
              "[BaleDateTimeLast], " & _
              "[BaleSite], " & _
              "[BaleDeviceCodePrevious], " & _
              "[BaleTagNo], " & _
              "[BaleGPSLatitude], " & _
              "[BaleGPDLongitude], " & _
              "[BaleDirection], " & _
              "[BaleLotNo], " & _
              "[BaleSeason], " & _
              "[BaleARGTStatus], " & _
              "[BaleARGTLevel], " & _
              "[BaleInboundDocketNo], " & _
              "[BaleInboundDocketType], " & _
              "[BaleDateTimeIn], " & _
              "[BaleOutBoundDocketNo], " & _
              "[BaleOutboundDocketType], " & _
              "[BaleDateTimeOut], " & _
              "[BaleUserModified], " & _
              "[BaleModifiedDateTime], " & _
              "[BaleComment], " & _
              "[BaleOnSite], " & _
              "[BaleInactive], " & _
              "[BaleAssignmentError], " & _
              "[BaleRFUpdate], " & _
              "[BaleRFUpdateError], " & _
              "[BaleGPSUpdateError], " & _
              "[BaleLastRFTXNo], " & _
              "[BalePreviousRFTXNo], " & _
              "[BaleSyncRFDevice], " & _
              "[BaleMark]) " & _
            "VALUES " & _
              "(@BaleID, " & _
              "@BaleRFiDNo, " & _
              "@BaleDeviceCodeLast, " & _
              "@BaleDateTimeLast, " & _
              "@BaleSite, " & _
              "@BaleDeviceCodePrevious, " & _
              "@BaleTagNo, " & _
              "@BaleGPSLatitude, " & _
              "@BaleGPDLongitude, " & _
              "@BaleDirection, " & _
              "@BaleLotNo, " & _
              "@BaleSeason, " & _
              "@BaleARGTStatus, " & _
              "@BaleARGTLevel, " & _
              "@BaleInboundDocketNo, " & _
              "@BaleInboundDocketType, " & _
              "@BaleDateTimeIn, " & _
              "@BaleOutBoundDocketNo, " & _
              "@BaleOutboundDocketType, " & _
              "@BaleDateTimeOut, " & _
              "@BaleUserModified, " & _
              "@BaleModifiedDateTime, " & _
              "@BaleComment, " & _
              "@BaleOnSite, " & _
              "@BaleInactive, " & _
              "@BaleAssignmentError, " & _
              "@BaleRFUpdate, " & _
              "@BaleRFUpdateError, " & _
              "@BaleGPSUpdateError, " & _
              "@BaleLastRFTXNo, " & _
              "@BalePreviousRFTXNo, " & _
              "@BaleSyncRFDevice, " & _
              "@BaleMark)"

            ' Open the database connection.
            Using scConnection As New SqlConnection(g_strConnectionString)
                ' A failure to open is caught below and rethrown as ApplicationException, for
                ' example a wrong connection string or an unreachable server. The Using block
                ' returns the connection to the pool even when the insert throws.
                scConnection.Open()

                ' Insert the record.
                Using scCommand As New SqlCommand(strSQL, scConnection)

                    ' Add the parameters and values.
                    With scCommand.Parameters
                        ' Each name must match a placeholder in strSQL exactly. SqlClient binds by
                        ' name, so the order of these Add calls does not matter, but a misspelt or
                        ' missing name fails the insert. The column list, placeholders and
                        ' parameters are repeated in all three overloads, so a column change must
                        ' be made in each.
                        .Add("@BaleID", SqlDbType.BigInt).Value = lngBaleID
                        ' A string argument of Nothing leaves this parameter without a value, and
                        ' SqlClient then fails the insert as a missing parameter. An empty string
                        ' is stored as an empty string. The same holds for every NVarChar
                        ' parameter below. No size is given, so SqlClient sizes each one from the
                        ' length of its value.
                        .Add("@BaleRFiDNo", SqlDbType.NVarChar).Value = strBaleRFiDNo
                        .Add("@BaleDeviceCodeLast", SqlDbType.NVarChar).Value = strBaleDeviceCodeLast
                        ' SQL Server datetime keeps time in steps of about 3.33 ms, so
                        ' 23:59:59.999 is stored as midnight of the next day. A default DateTime
                        ' (DateTime.MinValue) lies below the datetime range and fails with an
                        ' overflow. Each of the four date parameters must therefore hold a value
                        ' inside that range.
                        .Add("@BaleDateTimeLast", SqlDbType.DateTime).Value = dtBaleDateTimeLast
                        .Add("@BaleSite", SqlDbType.NVarChar).Value = strBaleSite
                        .Add("@BaleDeviceCodePrevious", SqlDbType.NVarChar).Value = strBaleDeviceCodePrevious
                        .Add("@BaleTagNo", SqlDbType.NVarChar).Value = strBaleTagNo
                        ' No precision or scale is set, so SqlClient derives them from the value.
                        ' The server then converts it to the column's own type, rounding extra
                        ' decimal places and failing if the value has too many integer digits.
                        .Add("@BaleGPSLatitude", SqlDbType.Decimal).Value = decBaleGPSLatitude
                        .Add("@BaleGPDLongitude", SqlDbType.Decimal).Value = decBaleGPDLongitude
                        .Add("@BaleDirection", SqlDbType.NVarChar).Value = strBaleDirection
                        .Add("@BaleLotNo", SqlDbType.NVarChar).Value = strBaleLotNo
                        .Add("@BaleSeason", SqlDbType.NVarChar).Value = strBaleSeason
                        .Add("@BaleARGTStatus", SqlDbType.NVarChar).Value = strBaleARGTStatus
                        .Add("@BaleARGTLevel", SqlDbType.NVarChar).Value = strBaleARGTLevel
                        .Add("@BaleInboundDocketNo", SqlDbType.NVarChar).Value = strBaleInboundDocketNo
                        .Add("@BaleInboundDocketType", SqlDbType.NVarChar).Value = strBaleInboundDocketType
                        .Add("@BaleDateTimeIn", SqlDbType.DateTime).Value = dtBaleDateTimeIn
                        .Add("@BaleOutBoundDocketNo", SqlDbType.NVarChar).Value = strBaleOutBoundDocketNo
                        .Add("@BaleOutboundDocketType", SqlDbType.NVarChar).Value = strBaleOutboundDocketType
                        .Add("@BaleDateTimeOut", SqlDbType.DateTime).Value = dtBaleDateTimeOut
                        .Add("@BaleUserModified", SqlDbType.NVarChar).Value = strBaleUserModified
                        .Add("@BaleModifiedDateTime", SqlDbType.DateTime).Value = dtBaleModifiedDateTime
                        .Add("@BaleComment", SqlDbType.NVarChar).Value = strBaleComment
                        .Add("@BaleOnSite", SqlDbType.Bit).Value = blnBaleOnSite
                        .Add("@BaleInactive", SqlDbType.Bit).Value = blnBaleInactive
                        .Add("@BaleAssignmentError", SqlDbType.Bit).Value = blnBaleAssignmentError
                        .Add("@BaleRFUpdate", SqlDbType.Bit).Value = blnBaleRFUpdate
                        .Add("@BaleRFUpdateError", SqlDbType.Bit).Value = blnBaleRFUpdateError
                        .Add("@BaleGPSUpdateError", SqlDbType.Bit).Value = blnBaleGPSUpdateError
                        .Add("@BaleLastRFTXNo", SqlDbType.BigInt).Value = lngBaleLastRFTXNo
                        .Add("@BalePreviousRFTXNo", SqlDbType.BigInt).Value = lngBalePreviousRFTXNo
                        .Add("@BaleSyncRFDevice", SqlDbType.Bit).Value = blnBaleSyncRFDevice
                        .Add("@BaleMark", SqlDbType.Bit).Value = blnBaleMark
                    End With

                    ' Execute the query.
                    scCommand.ExecuteNonQuery()

                End Using

                ' Close connection.
                scConnection.Close()
            End Using

        Catch Exp As System.Threading.ThreadAbortException
            ' This clause must stay before the general Exception clause. Catch clauses are tried
            ' in order, and this rethrow keeps a thread abort from being wrapped in the
            ' ApplicationException below.
            Throw

        Catch Exp As Exception
            ' Every other failure reaches the caller as ApplicationException, with the method and
            ' table named in the message. That includes a failed Open, a constraint violation or a
            ' timeout. The original exception, usually a SqlException, is kept as InnerException,
            ' so callers that need its error number must look there.
            Throw New System.ApplicationException( _
              "clsDbhBale.Insert: Error inserting record to table ""hBale"": " & _
              Exp.Message, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The connection belongs to the caller and must already be open. This overload never opens,
    ''' closes or disposes it, and disposing the command leaves it open. If a local transaction is
    ''' pending on this connection, SqlClient refuses a command that lacks that transaction, so such
    ''' callers must use the overload that takes it.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal lngBaleID As Long, _
        ByVal strBaleRFiDNo As String, _
        ByVal strBaleDeviceCodeLast As String, _
        ByVal dtBaleDateTimeLast As DateTime, _
        ByVal strBaleSite As String, _
        ByVal strBaleDeviceCodePrevious As String, _
        ByVal strBaleTagNo As String, _
        ByVal decBaleGPSLatitude As Decimal, _
        ByVal decBaleGPDLongitude As Decimal, _
        ByVal strBaleDirection As String, _
        ByVal strBaleLotNo As String, _
        ByVal strBaleSeason As String, _
        ByVal strBaleARGTStatus As String, _
        ByVal strBaleARGTLevel As String, _
        ByVal strBaleInboundDocketNo As String, _
        ByVal strBaleInboundDocketType As String, _
        ByVal dtBaleDateTimeIn As DateTime, _
        ByVal strBaleOutBoundDocketNo As String, _
        ByVal strBaleOutboundDocketType As String, _
        ByVal dtBaleDateTimeOut As DateTime, _
        ByVal strBaleUserModified As String, _
        ByVal dtBaleModifiedDateTime As DateTime, _
        ByVal strBaleComment As String, _
        ByVal blnBaleOnSite As Boolean, _
        ByVal blnBaleInactive As Boolean, _
        ByVal blnBaleAssignmentError As Boolean, _
        ByVal blnBaleRFUpdate As Boolean, _
        ByVal blnBaleRFUpdateError As Boolean, _
        ByVal blnBaleGPSUpdateError As Boolean, _
        ByVal lngBaleLastRFTXNo As Long, _
        ByVal lngBalePreviousRFTXNo As Long, _
        ByVal blnBaleSyncRFDevice As Boolean, _
        ByVal blnBaleMark As Boolean)
        ' *****************************************************************
        ' Adds a RFiD Bale to the database.
        ' *****************************************************************
        Dim strSQL As String

        ' Only the command is created here. Any failure, including a connection that is closed or
        ' busy, is rethrown as ApplicationException below.
        Try
            ' Create the sql statement (use a parameterised insert statement).
            strSQL = "INSERT INTO [hBale] " & _
              "([BaleID], " & _
              "[BaleRFiDNo], " & _
              "[BaleDeviceCodeLast], " & _
              "[BaleDateTimeLast], " & _
              "[BaleSite], " & _
              "[BaleDeviceCodePrevious], " & _
              "[BaleTagNo], " & _
              "[BaleGPSLatitude], " & _
              "[BaleGPDLongitude], " & _
              "[BaleDirection], " & _
              "[BaleLotNo], " & _
              "[BaleSeason], " & _
              "[BaleARGTStatus], " & _
              "[BaleARGTLevel], " & _
              "[BaleInboundDocketNo], " & _
              "[BaleInboundDocketType], " & _
              "[BaleDateTimeIn], " & _
              "[BaleOutBoundDocketNo], " & _
              "[BaleOutboundDocketType], " & _
              "[BaleDateTimeOut], " & _
              "[BaleUserModified], " & _
              "[BaleModifiedDateTime], " & _
              "[BaleComment], " & _
              "[BaleOnSite], " & _
              "[BaleInactive], " & _
              "[BaleAssignmentError], " & _
              "[BaleRFUpdate], " & _
              "[BaleRFUpdateError], " & _
              "[BaleGPSUpdateError], " & _
              "[BaleLastRFTXNo], " & _
              "[BalePreviousRFTXNo], " & _
              "[BaleSyncRFDevice], " & _
              "[BaleMark]) " & _
            "VALUES " & _
              "(@BaleID, " & _
              "@BaleRFiDNo, " & _
              "@BaleDeviceCodeLast, " & _
              "@BaleDateTimeLast, " & _
              "@BaleSite, " & _
              "@BaleDeviceCodePrevious, " & _
              "@BaleTagNo, " & _
              "@BaleGPSLatitude, " & _
              "@BaleGPDLongitude, " & _
              "@BaleDirection, " & _
              "@BaleLotNo, " & _
              "@BaleSeason, " & _
              "@BaleARGTStatus, " & _
              "@BaleARGTLevel, " & _
              "@BaleInboundDocketNo, " & _
              "@BaleInboundDocketType, " & _
              "@BaleDateTimeIn, " & _
              "@BaleOutBoundDocketNo, " & _
              "@BaleOutboundDocketType, " & _
              "@BaleDateTimeOut, " & _
              "@BaleUserModified, " & _
              "@BaleModifiedDateTime, " & _
              "@BaleComment, " & _
              "@BaleOnSite, " & _
              "@BaleInactive, " & _
              "@BaleAssignmentError, " & _
              "@BaleRFUpdate, " & _
              "@BaleRFUpdateError, " & _
              "@BaleGPSUpdateError, " & _
              "@BaleLastRFTXNo, " & _
              "@BalePreviousRFTXNo, " & _
              "@BaleSyncRFDevice, " & _
              "@BaleMark)"

            ' Insert the record.
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Add the parameters and values.
                With scCommand.Parameters
                    ' Same parameter rules as the first overload: names must match strSQL, and
                    ' Nothing strings or out-of-range dates fail the insert.
                    .Add("@BaleID", SqlDbType.BigInt).Value = lngBaleID
                    .Add("@BaleRFiDNo", SqlDbType.NVarChar).Value = strBaleRFiDNo
                    .Add("@BaleDeviceCodeLast", SqlDbType.NVarChar).Value = strBaleDeviceCodeLast
                    .Add("@BaleDateTimeLast", SqlDbType.DateTime).Value = dtBaleDateTimeLast
                    .Add("@BaleSite", SqlDbType.NVarChar).Value = strBaleSite
                    .Add("@BaleDeviceCodePrevious", SqlDbType.NVarChar).Value = strBaleDeviceCodePrevious
                    .Add("@BaleTagNo", SqlDbType.NVarChar).Value = strBaleTagNo
                    .Add("@BaleGPSLatitude", SqlDbType.Decimal).Value = decBaleGPSLatitude
                    .Add("@BaleGPDLongitude", SqlDbType.Decimal).Value = decBaleGPDLongitude
                    .Add("@BaleDirection", SqlDbType.NVarChar).Value = strBaleDirection
                    .Add("@BaleLotNo", SqlDbType.NVarChar).Value = strBaleLotNo
                    .Add("@BaleSeason", SqlDbType.NVarChar).Value = strBaleSeason
                    .Add("@BaleARGTStatus", SqlDbType.NVarChar).Value = strBaleARGTStatus
                    .Add("@BaleARGTLevel", SqlDbType.NVarChar).Value = strBaleARGTLevel
                    .Add("@BaleInboundDocketNo", SqlDbType.NVarChar).Value = strBaleInboundDocketNo
                    .Add("@BaleInboundDocketType", SqlDbType.NVarChar).Value = strBaleInboundDocketType
                    .Add("@BaleDateTimeIn", SqlDbType.DateTime).Value = dtBaleDateTimeIn
                    .Add("@BaleOutBoundDocketNo", SqlDbType.NVarChar).Value = strBaleOutBoundDocketNo
                    .Add("@BaleOutboundDocketType", SqlDbType.NVarChar).Value = strBaleOutboundDocketType
                    .Add("@BaleDateTimeOut", SqlDbType.DateTime).Value = dtBaleDateTimeOut
                    .Add("@BaleUserModified", SqlDbType.NVarChar).Value = strBaleUserModified
                    .Add("@BaleModifiedDateTime", SqlDbType.DateTime).Value = dtBaleModifiedDateTime
                    .Add("@BaleComment", SqlDbType.NVarChar).Value = strBaleComment
                    .Add("@BaleOnSite", SqlDbType.Bit).Value = blnBaleOnSite
                    .Add("@BaleInactive", SqlDbType.Bit).Value = blnBaleInactive
                    .Add("@BaleAssignmentError", SqlDbType.Bit).Value = blnBaleAssignmentError
                    .Add("@BaleRFUpdate", SqlDbType.Bit).Value = blnBaleRFUpdate
                    .Add("@BaleRFUpdateError", SqlDbType.Bit).Value = blnBaleRFUpdateError
                    .Add("@BaleGPSUpdateError", SqlDbType.Bit).Value = blnBaleGPSUpdateError
                    .Add("@BaleLastRFTXNo", SqlDbType.BigInt).Value = lngBaleLastRFTXNo
                    .Add("@BalePreviousRFTXNo", SqlDbType.BigInt).Value = lngBalePreviousRFTXNo
                    .Add("@BaleSyncRFDevice", SqlDbType.Bit).Value = blnBaleSyncRFDevice
                    .Add("@BaleMark", SqlDbType.Bit).Value = blnBaleMark
                End With

                ' Execute the query.
                scCommand.ExecuteNonQuery()

            End Using
        Catch Exp As System.Threading.ThreadAbortException
            ' Kept ahead of the general clause so a thread abort is not wrapped.
            Throw

        Catch Exp As Exception
            ' On failure the caller's connection stays open and remains the caller's to close.
            Throw New System.ApplicationException( _
              "clsDbhBale.Insert: Error inserting record to table ""hBale"": " & _
              Exp.Message, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' The transaction must have been started on scConnection, or SqlClient rejects the command.
    ''' The row only becomes permanent when the caller commits, and a caller rollback removes it.
    ''' Nothing here commits or rolls back, even when the insert fails.
    ''' </summary>
    Friend Overloads Shared Sub Insert( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal lngBaleID As Long, _
        ByVal strBaleRFiDNo As String, _
        ByVal strBaleDeviceCodeLast As String, _
        ByVal dtBaleDateTimeLast As DateTime, _
        ByVal strBaleSite As String, _
        ByVal strBaleDeviceCodePrevious As String, _
        ByVal strBaleTagNo As String, _
        ByVal decBaleGPSLatitude As Decimal, _
        ByVal decBaleGPDLongitude As Decimal, _
        ByVal strBaleDirection As String, _
        ByVal strBaleLotNo As String, _
        ByVal strBaleSeason As String, _
        ByVal strBaleARGTStatus As String, _
        ByVal strBaleARGTLevel As String, _
        ByVal strBaleInboundDocketNo As String, _
        ByVal strBaleInboundDocketType As String, _
        ByVal dtBaleDateTimeIn As DateTime, _
        ByVal strBaleOutBoundDocketNo As String, _
        ByVal strBaleOutboundDocketType As String, _
        ByVal dtBaleDateTimeOut As DateTime, _
        ByVal strBaleUserModified As String, _
        ByVal dtBaleModifiedDateTime As DateTime, _
        ByVal strBaleComment As String, _
        ByVal blnBaleOnSite As Boolean, _
        ByVal blnBaleInactive As Boolean, _
        ByVal blnBaleAssignmentError As Boolean, _
        ByVal blnBaleRFUpdate As Boolean, _
        ByVal blnBaleRFUpdateError As Boolean, _
        ByVal blnBaleGPSUpdateError As Boolean, _
        ByVal lngBaleLastRFTXNo As Long, _
        ByVal lngBalePreviousRFTXNo As Long, _
        ByVal blnBaleSyncRFDevice As Boolean, _
        ByVal blnBaleMark As Boolean)
        ' *****************************************************************
        ' Adds a RFiD Bale to the database.
        ' *****************************************************************
        Dim strSQL As String

        ' After a wrapped failure the caller's transaction may still be open on the server.
        ' Whether to roll it back is left to the caller.
        Try
            ' Create the sql statement (use a parameterised insert statement).
            strSQL = "INSERT INTO [hBale] " & _
              "([BaleID], " & _
              "[BaleRFiDNo], " & _
              "[BaleDeviceCodeLast], " & _
              "[BaleDateTimeLast], " & _
              "[BaleSite], " & _
              "[BaleDeviceCodePrevious], " & _
              "[BaleTagNo], " & _
              "[BaleGPSLatitude], " & _
              "[BaleGPDLongitude], " & _
              "[BaleDirection], " & _
              "[BaleLotNo], " & _
              "[BaleSeason], " & _
              "[BaleARGTStatus], " & _
              "[BaleARGTLevel], " & _
              "[BaleInboundDocketNo], " & _
              "[BaleInboundDocketType], " & _
              "[BaleDateTimeIn], " & _
              "[BaleOutBoundDocketNo], " & _
              "[BaleOutboundDocketType], " & _
              "[BaleDateTimeOut], " & _
              "[BaleUserModified], " & _
              "[BaleModifiedDateTime], " & _
              "[BaleComment], " & _
              "[BaleOnSite], " & _
              "[BaleInactive], " & _
              "[BaleAssignmentError], " & _
              "[BaleRFUpdate], " & _
              "[BaleRFUpdateError], " & _
              "[BaleGPSUpdateError], " & _
              "[BaleLastRFTXNo], " & _
              "[BalePreviousRFTXNo], " & _
              "[BaleSyncRFDevice], " & _
              "[BaleMark]) " & _
            "VALUES " & _
              "(@BaleID, " & _
              "@BaleRFiDNo, " & _
              "@BaleDeviceCodeLast, " & _
              "@BaleDateTimeLast, " & _
              "@BaleSite, " & _
              "@BaleDeviceCodePrevious, " & _
              "@BaleTagNo, " & _
              "@BaleGPSLatitude, " & _
              "@BaleGPDLongitude, " & _
              "@BaleDirection, " & _
              "@BaleLotNo, " & _
              "@BaleSeason, " & _
              "@BaleARGTStatus, " & _
              "@BaleARGTLevel, " & _
              "@BaleInboundDocketNo, " & _
              "@BaleInboundDocketType, " & _
              "@BaleDateTimeIn, " & _
              "@BaleOutBoundDocketNo, " & _
              "@BaleOutboundDocketType, " & _
              "@BaleDateTimeOut, " & _
              "@BaleUserModified, " & _
              "@BaleModifiedDateTime, " & _
              "@BaleComment, " & _
              "@BaleOnSite, " & _
              "@BaleInactive, " & _
              "@BaleAssignmentError, " & _
              "@BaleRFUpdate, " & _
              "@BaleRFUpdateError, " & _
              "@BaleGPSUpdateError, " & _
              "@BaleLastRFTXNo, " & _
              "@BalePreviousRFTXNo, " & _
              "@BaleSyncRFDevice, " & _
              "@BaleMark)"

            ' Insert the record.
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)

                ' Add the parameters and values.
                With scCommand.Parameters
                    ' Same parameter rules as the first overload: names must match strSQL, and
                    ' Nothing strings or out-of-range dates fail the insert.
                    .Add("@BaleID", SqlDbType.BigInt).Value = lngBaleID
                    .Add("@BaleRFiDNo", SqlDbType.NVarChar).Value = strBaleRFiDNo
                    .Add("@BaleDeviceCodeLast", SqlDbType.NVarChar).Value = strBaleDeviceCodeLast
                    .Add("@BaleDateTimeLast", SqlDbType.DateTime).Value = dtBaleDateTimeLast
                    .Add("@BaleSite", SqlDbType.NVarChar).Value = strBaleSite
                    .Add("@BaleDeviceCodePrevious", SqlDbType.NVarChar).Value = strBaleDeviceCodePrevious
                    .Add("@BaleTagNo", SqlDbType.NVarChar).Value = strBaleTagNo
                    .Add("@BaleGPSLatitude", SqlDbType.Decimal).Value = decBaleGPSLatitude
                    .Add("@BaleGPDLongitude", SqlDbType.Decimal).Value = decBaleGPDLongitude
                    .Add("@BaleDirection", SqlDbType.NVarChar).Value = strBaleDirection
                    .Add("@BaleLotNo", SqlDbType.NVarChar).Value = strBaleLotNo
                    .Add("@BaleSeason", SqlDbType.NVarChar).Value = strBaleSeason
                    .Add("@BaleARGTStatus", SqlDbType.NVarChar).Value = strBaleARGTStatus
                    .Add("@BaleARGTLevel", SqlDbType.NVarChar).Value = strBaleARGTLevel
                    .Add("@BaleInboundDocketNo", SqlDbType.NVarChar).Value = strBaleInboundDocketNo
                    .Add("@BaleInboundDocketType", SqlDbType.NVarChar).Value = strBaleInboundDocketType
                    .Add("@BaleDateTimeIn", SqlDbType.DateTime).Value = dtBaleDateTimeIn
                    .Add("@BaleOutBoundDocketNo", SqlDbType.NVarChar).Value = strBaleOutBoundDocketNo
                    .Add("@BaleOutboundDocketType", SqlDbType.NVarChar).Value = strBaleOutboundDocketType
                    .Add("@BaleDateTimeOut", SqlDbType.DateTime).Value = dtBaleDateTimeOut
                    .Add("@BaleUserModified", SqlDbType.NVarChar).Value = strBaleUserModified
                    .Add("@BaleModifiedDateTime", SqlDbType.DateTime).Value = dtBaleModifiedDateTime
                    .Add("@BaleComment", SqlDbType.NVarChar).Value = strBaleComment
                    .Add("@BaleOnSite", SqlDbType.Bit).Value = blnBaleOnSite
                    .Add("@BaleInactive", SqlDbType.Bit).Value = blnBaleInactive
                    .Add("@BaleAssignmentError", SqlDbType.Bit).Value = blnBaleAssignmentError
                    .Add("@BaleRFUpdate", SqlDbType.Bit).Value = blnBaleRFUpdate
                    .Add("@BaleRFUpdateError", SqlDbType.Bit).Value = blnBaleRFUpdateError
                    .Add("@BaleGPSUpdateError", SqlDbType.Bit).Value = blnBaleGPSUpdateError
                    .Add("@BaleLastRFTXNo", SqlDbType.BigInt).Value = lngBaleLastRFTXNo
                    .Add("@BalePreviousRFTXNo", SqlDbType.BigInt).Value = lngBalePreviousRFTXNo
                    .Add("@BaleSyncRFDevice", SqlDbType.Bit).Value = blnBaleSyncRFDevice
                    .Add("@BaleMark", SqlDbType.Bit).Value = blnBaleMark
                End With

                ' Execute the query.
                scCommand.ExecuteNonQuery()

            End Using

        Catch Exp As System.Threading.ThreadAbortException
            ' Kept ahead of the general clause so a thread abort is not wrapped.
            Throw

        Catch Exp As Exception
            ' The connection and transaction are left exactly as the caller passed them in. Only
            ' the exception is wrapped.
            Throw New System.ApplicationException( _
              "clsDbhBale.Insert: Error inserting record to table ""hBale"": " & _
              Exp.Message, Exp)
        End Try
    End Sub
#End Region

End Class
