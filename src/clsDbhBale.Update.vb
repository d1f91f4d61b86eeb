Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbhBale

#Region "Update"

    ''' <summary>Updates a record in the table.</summary>
    ''' <param name="lngBaleID">The [BaleID] of the row to update; it is not changed.</param>
	''' <param name="strBaleRFiDNo">Replaces the value of the [BaleRFiDNo] field.</param>
	''' <param name="strBaleDeviceCodeLast">Replaces the value of the [BaleDeviceCodeLast] field.</param>
	''' <param name="dtBaleDateTimeLast">Replaces the value of the [BaleDateTimeLast] field.</param>
	''' <param name="strBaleSite">Replaces the value of the [BaleSite] field.</param>
	''' <param name="strBaleDeviceCodePrevious">Replaces the value of the [BaleDeviceCodePrevious] field.</param>
	''' <param name="strBaleTagNo">Replaces the value of the [BaleTagNo] field.</param>
	''' <param name="decBaleGPSLatitude">Replaces the value of the [BaleGPSLatitude] field.</param>
	''' <param name="decBaleGPDLongitude">Replaces the value of the [BaleGPDLongitude] field.</param>
	''' <param name="strBaleDirection">Replaces the value of the [BaleDirection] field.</param>
	''' <param name="strBaleLotNo">Replaces the value of the [BaleLotNo] field.</param>
	''' <param name="strBaleSeason">Replaces the value of the [BaleSeason] field.</param>
	''' <param name="strBaleARGTStatus">Replaces the value of the [BaleARGTStatus] field.</param>
	''' <param name="strBaleARGTLevel">Replaces the value of the [BaleARGTLevel] field.</param>
	''' <param name="strBaleInboundDocketNo">Replaces the value of the [BaleInboundDocketNo] field.</param>
	''' <param name="strBaleInboundDocketType">Replaces the value of the [BaleInboundDocketType] field.</param>
	''' <param name="dtBaleDateTimeIn">Replaces the value of the [BaleDateTimeIn] field.</param>
	''' <param name="strBaleOutBoundDocketNo">Replaces the value of the [BaleOutBoundDocketNo] field.</param>
	''' <param name="strBaleOutboundDocketType">Replaces the value of the [BaleOutboundDocketType] field.</param>
	''' <param name="dtBaleDateTimeOut">Replaces the value of the [BaleDateTimeOut] field.</param>
	''' <param name="strBaleUserModified">Replaces the value of the [BaleUserModified] field.</param>
	''' <param name="dtBaleModifiedDateTime">Replaces the value of the [BaleModifiedDateTime] field.</param>
	''' <param name="strBaleComment">Replaces the value of the [BaleComment] field.</param>
	''' <param name="blnBaleOnSite">Replaces the value of the [BaleOnSite] field.</param>
	''' <param name="blnBaleInactive">Replaces the value of the [BaleInactive] field.</param>
	''' <param name="blnBaleAssignmentError">Replaces the value of the [BaleAssignmentError] field.</param>
	''' <param name="blnBaleRFUpdate">Replaces the value of the [BaleRFUpdate] field.</param>
	''' <param name="blnBaleRFUpdateError">Replaces the value of the [BaleRFUpdateError] field.</param>
	''' <param name="blnBaleGPSUpdateError">Replaces the value of the [BaleGPSUpdateError] field.</param>
	''' <param name="lngBaleLastRFTXNo">Replaces the value of the [BaleLastRFTXNo] field.</param>
	''' <param name="lngBalePreviousRFTXNo">Replaces the value of the [BalePreviousRFTXNo] field.</param>
	''' <param name="blnBaleSyncRFDevice">Replaces the value of the [BaleSyncRFDevice] field.</param>
	''' <param name="blnBaleMark">Replaces the value of the [BaleMark] field.</param>
    Friend Shared Sub Update( _
        ByVal lngBaleID As Long, _
        ByVal strBaleRFiDNo As String, _
        ByVal strBaleDeviceCodeLast As String, _
        ByVal dtBaleDateTimeLast As Date, _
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
        ByVal dtBaleDateTimeIn As Date, _
        ByVal strBaleOutBoundDocketNo As String, _
        ByVal strBaleOutboundDocketType As String, _
        ByVal dtBaleDateTimeOut As Date, _
        ByVal strBaleUserModified As String, _
        ByVal dtBaleModifiedDateTime As Date, _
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

        'SQL statement to run
        Dim strSQL As String = "" _
            & "UPDATE [hBale] SET " _
            & "[BaleRFiDNo] = @BaleRFiDNo, " _
            & "[BaleDeviceCodeLast] = @BaleDeviceCodeLast, " _
            & "[BaleDateTimeLast] = @BaleDateTimeLast, " _
            & "[BaleSite] = @BaleSite, " _
            & "[BaleDeviceCodePrevious] = @BaleDeviceCodePrevious, " _
            & "[BaleTagNo] = @BaleTagNo, " _
            & "[BaleGPSLatitude] = @BaleGPSLatitude, " _
            & "[BaleGPDLongitude] = @BaleGPDLongitude, " _
            & "[BaleDirection] = @BaleDirection, " _
            & "[BaleLotNo] = @BaleLotNo, " _
            & "[BaleSeason] = @BaleSeason, " _
            & "[BaleARGTStatus] = @BaleARGTStatus, " _
            & "[BaleARGTLevel] = @BaleARGTLevel, " _
            & "[BaleInboundDocketNo] = @BaleInboundDocketNo, " _
            & "[BaleInboundDocketType] = @BaleInboundDocketType, " _
            & "[BaleDateTimeIn] = @BaleDateTimeIn, " _
            & "[BaleOutBoundDocketNo] = @BaleOutBoundDocketNo, " _
            & "[BaleOutboundDocketType] = @BaleOutboundDocketType, " _
            & "[BaleDateTimeOut] = @BaleDateTimeOut, " _
            & "[BaleUserModified] = @BaleUserModified, " _
            & "[BaleModifiedDateTime] = @BaleModifiedDateTime, " _
            & "[BaleComment] = @BaleComment, " _
            & "[BaleOnSite] = @BaleOnSite, " _
            & "[BaleInactive] = @BaleInactive, " _
            & "[BaleAssignmentError] = @BaleAssignmentError, " _
            & "[BaleRFUpdate] = @BaleRFUpdate, " _
            & "[BaleRFUpdateError] = @BaleRFUpdateError, " _
            & "[BaleGPSUpdateError] = @BaleGPSUpdateError, " _
            & "[BaleLastRFTXNo] = @BaleLastRFTXNo, " _
            & "[BalePreviousRFTXNo] = @BalePreviousRFTXNo, " _
            & "[BaleSyncRFDevice] = @BaleSyncRFDevice, " _
            & "[BaleMark] = @BaleMark " _
            & "WHERE [BaleID] = @BaleID"

        ' Every column except BaleID is overwritten, so a caller changing one field must still
        ' pass the current values of all the others. The field-by-field overload writes only the
        ' columns it is given. BaleID only finds the row and is never changed. An ID that matches
        ' no row updates nothing and raises no error, because the count returned by
        ' ExecuteNonQuery is not read.
        Try 'to update a record in the database

            'Open connection to the database
            Using cnDB As New SqlConnection(g_strConnectionString)
                ' This overload owns its connection. It is opened for this one statement and
                ' disposed at End Using, even when the update throws.
                cnDB.Open()

                'Create a database command on the connection using query
                Using cmdDB As New SqlCommand(strSQL, cnDB)

                    'add parameters and their values
                    cmdDB.Parameters.Add("@BaleID", SqlDbType.BigInt).Value = lngBaleID
					' Parameters bind by name, so their order need not follow the SQL text, and
					' @BaleID can be declared first although the statement uses it last. Each
					' string argument must be a real string. A parameter whose Value is Nothing
					' counts as not supplied, and the command then fails.
					cmdDB.Parameters.Add("@BaleRFiDNo", SqlDbType.NVarChar).Value = strBaleRFiDNo
					cmdDB.Parameters.Add("@BaleDeviceCodeLast", SqlDbType.NVarChar).Value = strBaleDeviceCodeLast
					' A Date outside the SQL datetime range, such as an uninitialised Date, raises
					' an overflow error when the command runs. datetime also rounds times to steps
					' of about three milliseconds, so a value read back may differ slightly from
					' the one sent.
					cmdDB.Parameters.Add("@BaleDateTimeLast", SqlDbType.DateTime).Value = dtBaleDateTimeLast
					cmdDB.Parameters.Add("@BaleSite", SqlDbType.NVarChar).Value = strBaleSite
					cmdDB.Parameters.Add("@BaleDeviceCodePrevious", SqlDbType.NVarChar).Value = strBaleDeviceCodePrevious
					cmdDB.Parameters.Add("@BaleTagNo", SqlDbType.NVarChar).Value = strBaleTagNo
					' Precision and scale are left unset here. The value is converted to the
					' column's own decimal type on assignment, and a value too large for that type
					' raises an arithmetic overflow.
					cmdDB.Parameters.Add("@BaleGPSLatitude", SqlDbType.Decimal).Value = decBaleGPSLatitude
					cmdDB.Parameters.Add("@BaleGPDLongitude", SqlDbType.Decimal).Value = decBaleGPDLongitude
					cmdDB.Parameters.Add("@BaleDirection", SqlDbType.NVarChar).Value = strBaleDirection
					cmdDB.Parameters.Add("@BaleLotNo", SqlDbType.NVarChar).Value = strBaleLotNo
					cmdDB.Parameters.Add("@BaleSeason", SqlDbType.NVarChar).Value = strBaleSeason
					cmdDB.Parameters.Add("@BaleARGTStatus", SqlDbType.NVarChar).Value = strBaleARGTStatus
					cmdDB.Parameters.Add("@BaleARGTLevel", SqlDbType.NVarChar).Value = strBaleARGTLevel
					cmdDB.Parameters.Add("@BaleInboundDocketNo", SqlDbType.NVarChar).Value = strBaleInboundDocketNo
					cmdDB.Parameters.Add("@BaleInboundDocketType", SqlDbType.NVarChar).Value = strBaleInboundDocketType
					cmdDB.Parameters.Add("@BaleDateTimeIn", SqlDbType.DateTime).Value = dtBaleDateTimeIn
					cmdDB.Parameters.Add("@BaleOutBoundDocketNo", SqlDbType.NVarChar).Value = strBaleOutBoundDocketNo
					cmdDB.Parameters.Add("@BaleOutboundDocketType", SqlDbType.NVarChar).Value = strBaleOutboundDocketType
					cmdDB.Parameters.Add("@BaleDateTimeOut", SqlDbType.DateTime).Value = dtBaleDateTimeOut
					cmdDB.Parameters.Add("@BaleUserModified", SqlDbType.NVarChar).Value = strBaleUserModified
					cmdDB.Parameters.Add("@BaleModifiedDateTime", SqlDbType.DateTime).Value = dtBaleModifiedDateTime
					' A string longer than its column allows makes the whole update fail rather
					' than being cut short.
					cmdDB.Parameters.Add("@BaleComment", SqlDbType.NVarChar).Value = strBaleComment
					cmdDB.Parameters.Add("@BaleOnSite", SqlDbType.Bit).Value = blnBaleOnSite
					cmdDB.Parameters.Add("@BaleInactive", SqlDbType.Bit).Value = blnBaleInactive
					cmdDB.Parameters.Add("@BaleAssignmentError", SqlDbType.Bit).Value = blnBaleAssignmentError
					cmdDB.Parameters.Add("@BaleRFUpdate", SqlDbType.Bit).Value = blnBaleRFUpdate
					cmdDB.Parameters.Add("@BaleRFUpdateError", SqlDbType.Bit).Value = blnBaleRFUpdateError
					cmdDB.Parameters.Add("@BaleGPSUpdateError", SqlDbType.Bit).Value = blnBaleGPSUpdateError
					cmdDB.Parameters.Add("@BaleLastRFTXNo", SqlDbType.BigInt).Value = lngBaleLastRFTXNo
					cmdDB.Parameters.Add("@BalePreviousRFTXNo", SqlDbType.BigInt).Value = lngBalePreviousRFTXNo
					cmdDB.Parameters.Add("@BaleSyncRFDevice", SqlDbType.Bit).Value = blnBaleSyncRFDevice
					cmdDB.Parameters.Add("@BaleMark", SqlDbType.Bit).Value = blnBaleMark

                    'Run query
                    cmdDB.ExecuteNonQuery()

                End Using 'dispose of database command

                ' Dispose at End Using also closes the connection. If the update throws, this line
                ' is skipped and disposal alone closes it.
                cnDB.Close()

            End Using 'dispose of database connection

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Thread aborts are passed on unwrapped. Every other failure, including a failed Open,
            ' is wrapped below in an ApplicationException that names this method and table and
            ' keeps the original error as InnerException.
            Throw

        Catch ex As Exception
            'trap error

            Throw New ApplicationException( _
                "clsDbhBale.Update: Error updating record in table ""hBale"": " _
                & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>Updates a record in the table.</summary>
    ''' <param name="lngBaleID">Pk.</param>
    ''' <param name="aspParams">One SqlParameter per column to set, named "@" and the column name.</param>
    Friend Shared Sub Update( _
        ByVal lngBaleID As Long, _
        ByVal ParamArray aspParams() As SqlParameter)

        ' Holds one "[Column] = @Column" entry per parameter. The column name is taken from the
        ' parameter name, so names must match hBale columns exactly.
        Dim astrFieldSets As New List(Of String)

        ' Only the columns passed are changed, and the rest of the row keeps its values.
        ' Validation, SQL building and the update all sit inside this Try, so a bad parameter name
        ' also reaches the caller as the wrapped ApplicationException.
        Try 'to update a record in the database

            For Each spParam As SqlParameter In aspParams
                ' Without the leading @ the SET entry would read [X] = X, which assigns the column
                ' to itself instead of the parameter value. Such names are refused before any
                ' connection is opened.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " _
                        & "Parameter: " & spParam.ParameterName)
                End If
                ' For example, "@BaleSite" becomes "[BaleSite] = @BaleSite". TrimStart removes
                ' every leading '@', not just the first one.
                astrFieldSets.Add( _
                    "[" & spParam.ParameterName.TrimStart("@"c) & "] = " _
                    & spParam.ParameterName)
            Next

            ' With @BaleSite and @BaleMark passed, the text is "UPDATE [hBale] SET [BaleSite] =
            ' @BaleSite, [BaleMark] = @BaleMark WHERE [BaleID] = @BaleID". With no parameters the
            ' SET list is empty, and the server rejects the statement. The server also rejects the
            ' same column named twice, and a parameter named @BaleID, because @BaleID is added
            ' again below.
            Dim strSQL As String = "" _
                & "UPDATE [hBale] SET " _
                & String.Join(", ", astrFieldSets.ToArray) _
                & " WHERE [BaleID] = @BaleID"

            'Open connection to the database
            Using cnDB As New SqlConnection(g_strConnectionString)
                ' As in the full overload, this connection belongs to the call alone and is
                ' disposed even on failure.
                cnDB.Open()

                'Create a database command on the connection using query
                Using cmdDB As New SqlCommand(strSQL, cnDB)

                    'add parameters and their values
                    cmdDB.Parameters.Add("@BaleID", SqlDbType.BigInt).Value = lngBaleID
                    ' The caller's SqlParameter objects are attached as they are, keeping their
                    ' types, sizes and values. A parameter already held by another command's
                    ' collection is refused with an exception.
                    cmdDB.Parameters.AddRange(aspParams)

                    'Run query
                    cmdDB.ExecuteNonQuery()

                End Using 'dispose of database command

                ' Disposal at End Using closes the connection as well, including when this line is
                ' skipped by an exception.
                cnDB.Close()

            End Using 'dispose of database connection

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Thread aborts go up unwrapped. Other errors, including the missing '@' check above,
            ' are wrapped below.
            Throw

        Catch ex As Exception
            'trap error

            Throw New ApplicationException( _
                "clsDbhBale.Update: Error updating record in table ""hBale"": " _
                & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>Updates a record in the table.</summary>
    ''' <param name="scConnection">SQL Connection to the database.</param>
    ''' <param name="lngBaleID">The [BaleID] of the row to update; it is not changed.</param>
	''' <param name="strBaleRFiDNo">Replaces the value of the [BaleRFiDNo] field.</param>
	''' <param name="strBaleDeviceCodeLast">Replaces the value of the [BaleDeviceCodeLast] field.</param>
	''' <param name="dtBaleDateTimeLast">Replaces the value of the [BaleDateTimeLast] field.</param>
	''' <param name="strBaleSite">Replaces the value of the [BaleSite] field.</param>
	''' <param name="strBaleDeviceCodePrevious">Replaces the value of the [BaleDeviceCodePrevious] field.</param>
	''' <param name="strBaleTagNo">Replaces the value of the [BaleTagNo] field.</param>
	''' <param name="decBaleGPSLatitude">Replaces the value of the [BaleGPSLatitude] field.</param>
	''' <param name="decBaleGPDLongitude">Replaces the value of the [BaleGPDLongitude] field.</param>
	''' <param name="strBaleDirection">Replaces the value of the [BaleDirection] field.</param>
	''' <param name="strBaleLotNo">Replaces the value of the [BaleLotNo] field.</param>
	''' <param name="strBaleSeason">Replaces the value of the [BaleSeason] field.</param>
	''' <param name="strBaleARGTStatus">Replaces the value of the [BaleARGTStatus] field.</param>
	''' <param name="strBaleARGTLevel">Replaces the value of the [BaleARGTLevel] field.</param>
	''' <param name="strBaleInboundDocketNo">Replaces the value of the [BaleInboundDocketNo] field.</param>
	''' <param name="strBaleInboundDocketType">Replaces the value of the [BaleInboundDocketType] field.</param>
	''' <param name="dtBaleDateTimeIn">Replaces the value of the [BaleDateTimeIn] field.</param>
	''' <param name="strBaleOutBoundDocketNo">Replaces the value of the [BaleOutBoundDocketNo] field.</param>
	''' <param name="strBaleOutboundDocketType">Replaces the value of the [BaleOutboundDocketType] field.</param>
	''' <param name="dtBaleDateTimeOut">Replaces the value of the [BaleDateTimeOut] field.</param>
	''' <param name="strBaleUserModified">Replaces the value of the [BaleUserModified] field.</param>
	''' <param name="dtBaleModifiedDateTime">Replaces the value of the [BaleModifiedDateTime] field.</param>
	''' <param name="strBaleComment">Replaces the value of the [BaleComment] field.</param>
	''' <param name="blnBaleOnSite">Replaces the value of the [BaleOnSite] field.</param>
	''' <param name="blnBaleInactive">Replaces the value of the [BaleInactive] field.</param>
	''' <param name="blnBaleAssignmentError">Replaces the value of the [BaleAssignmentError] field.</param>
	''' <param name="blnBaleRFUpdate">Replaces the value of the [BaleRFUpdate] field.</param>
	''' <param name="blnBaleRFUpdateError">Replaces the value of the [BaleRFUpdateError] field.</param>
	''' <param name="blnBaleGPSUpdateError">Replaces the value of the [BaleGPSUpdateError] field.</param>
	''' <param name="lngBaleLastRFTXNo">Replaces the value of the [BaleLastRFTXNo] field.</param>
	''' <param name="lngBalePreviousRFTXNo">Replaces the value of the [BalePreviousRFTXNo] field.</param>
	''' <param name="blnBaleSyncRFDevice">Replaces the value of the [BaleSyncRFDevice] field.</param>
	''' <param name="blnBaleMark">Replaces the value of the [BaleMark] field.</param>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal lngBaleID As Long, _
        ByVal strBaleRFiDNo As String, _
        ByVal strBaleDeviceCodeLast As String, _
        ByVal dtBaleDateTimeLast As Date, _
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
        ByVal dtBaleDateTimeIn As Date, _
        ByVal strBaleOutBoundDocketNo As String, _
        ByVal strBaleOutboundDocketType As String, _
        ByVal dtBaleDateTimeOut As Date, _
        ByVal strBaleUserModified As String, _
        ByVal dtBaleModifiedDateTime As Date, _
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

        'SQL statement to run
        Dim strSQL As String = "" _
            & "UPDATE [hBale] SET " _
            & "[BaleRFiDNo] = @BaleRFiDNo, " _
            & "[BaleDeviceCodeLast] = @BaleDeviceCodeLast, " _
            & "[BaleDateTimeLast] = @BaleDateTimeLast, " _
            & "[BaleSite] = @BaleSite, " _
            & "[BaleDeviceCodePrevious] = @BaleDeviceCodePrevious, " _
            & "[BaleTagNo] = @BaleTagNo, " _
            & "[BaleGPSLatitude] = @BaleGPSLatitude, " _
            & "[BaleGPDLongitude] = @BaleGPDLongitude, " _
            & "[BaleDirection] = @BaleDirection, " _
            & "[BaleLotNo] = @BaleLotNo, " _
            & "[BaleSeason] = @BaleSeason, " _
            & "[BaleARGTStatus] = @BaleARGTStatus, " _
            & "[BaleARGTLevel] = @BaleARGTLevel, " _
            & "[BaleInboundDocketNo] = @BaleInboundDocketNo, " _
            & "[BaleInboundDocketType] = @BaleInboundDocketType, " _
            & "[BaleDateTimeIn] = @BaleDateTimeIn, " _
            & "[BaleOutBoundDocketNo] = @BaleOutBoundDocketNo, " _
            & "[BaleOutboundDocketType] = @BaleOutboundDocketType, " _
            & "[BaleDateTimeOut] = @BaleDateTimeOut, " _
            & "[BaleUserModified] = @BaleUserModified, " _
            & "[BaleModifiedDateTime] = @BaleModifiedDateTime, " _
            & "[BaleComment] = @BaleComment, " _
            & "[BaleOnSite] = @BaleOnSite, " _
            & "[BaleInactive] = @BaleInactive, " _
            & "[BaleAssignmentError] = @BaleAssignmentError, " _
            & "[BaleRFUpdate] = @BaleRFUpdate, " _
            & "[BaleRFUpdateError] = @BaleRFUpdateError, " _
            & "[BaleGPSUpdateError] = @BaleGPSUpdateError, " _
            & "[BaleLastRFTXNo] = @BaleLastRFTXNo, " _
            & "[BalePreviousRFTXNo] = @BalePreviousRFTXNo, " _
            & "[BaleSyncRFDevice] = @BaleSyncRFDevice, " _
            & "[BaleMark] = @BaleMark " _
            & "WHERE [BaleID] = @BaleID"

        ' The connection is the caller's. It must already be open, and it is left open afterwards.
        ' If it has a pending local transaction the command fails, because a command on such a
        ' connection must carry that transaction. Use the overload that takes one. As with the
        ' own-connection version, every column except BaleID is overwritten.
        Try 'to update a record in the database

            'Create a database command on the connection using query
            Using cmdDB As New SqlCommand(strSQL, scConnection)

                'add parameters and their values
                cmdDB.Parameters.Add("@BaleID", SqlDbType.BigInt).Value = lngBaleID
				' The same rules apply as in the own-connection overload: binding is by name, no
				' string may be Nothing, dates must fall within the datetime range, and strings
				' must fit their columns.
				cmdDB.Parameters.Add("@BaleRFiDNo", SqlDbType.NVarChar).Value = strBaleRFiDNo
				cmdDB.Parameters.Add("@BaleDeviceCodeLast", SqlDbType.NVarChar).Value = strBaleDeviceCodeLast
				cmdDB.Parameters.Add("@BaleDateTimeLast", SqlDbType.DateTime).Value = dtBaleDateTimeLast
				cmdDB.Parameters.Add("@BaleSite", SqlDbType.NVarChar).Value = strBaleSite
				cmdDB.Parameters.Add("@BaleDeviceCodePrevious", SqlDbType.NVarChar).Value = strBaleDeviceCodePrevious
				cmdDB.Parameters.Add("@BaleTagNo", SqlDbType.NVarChar).Value = strBaleTagNo
				cmdDB.Parameters.Add("@BaleGPSLatitude", SqlDbType.Decimal).Value = decBaleGPSLatitude
				cmdDB.Parameters.Add("@BaleGPDLongitude", SqlDbType.Decimal).Value = decBaleGPDLongitude
				cmdDB.Parameters.Add("@BaleDirection", SqlDbType.NVarChar).Value = strBaleDirection
				cmdDB.Parameters.Add("@BaleLotNo", SqlDbType.NVarChar).Value = strBaleLotNo
				cmdDB.Parameters.Add("@BaleSeason", SqlDbType.NVarChar).Value = strBaleSeason
				cmdDB.Parameters.Add("@BaleARGTStatus", SqlDbType.NVarChar).Value = strBaleARGTStatus
				cmdDB.Parameters.Add("@BaleARGTLevel", SqlDbType.NVarChar).Value = strBaleARGTLevel
				cmdDB.Parameters.Add("@BaleInboundDocketNo", SqlDbType.NVarChar).Value = strBaleInboundDocketNo
				cmdDB.Parameters.Add("@BaleInboundDocketType", SqlDbType.NVarChar).Value = strBaleInboundDocketType
				cmdDB.Parameters.Add("@BaleDateTimeIn", SqlDbType.DateTime).Value = dtBaleDateTimeIn
				cmdDB.Parameters.Add("@BaleOutBoundDocketNo", SqlDbType.NVarChar).Value = strBaleOutBoundDocketNo
				cmdDB.Parameters.Add("@BaleOutboundDocketType", SqlDbType.NVarChar).Value = strBaleOutboundDocketType
				cmdDB.Parameters.Add("@BaleDateTimeOut", SqlDbType.DateTime).Value = dtBaleDateTimeOut
				cmdDB.Parameters.Add("@BaleUserModified", SqlDbType.NVarChar).Value = strBaleUserModified
				cmdDB.Parameters.Add("@BaleModifiedDateTime", SqlDbType.DateTime).Value = dtBaleModifiedDateTime
				cmdDB.Parameters.Add("@BaleComment", SqlDbType.NVarChar).Value = strBaleComment
				cmdDB.Parameters.Add("@BaleOnSite", SqlDbType.Bit).Value = blnBaleOnSite
				cmdDB.Parameters.Add("@BaleInactive", SqlDbType.Bit).Value = blnBaleInactive
				cmdDB.Parameters.Add("@BaleAssignmentError", SqlDbType.Bit).Value = blnBaleAssignmentError
				cmdDB.Parameters.Add("@BaleRFUpdate", SqlDbType.Bit).Value = blnBaleRFUpdate
				cmdDB.Parameters.Add("@BaleRFUpdateError", SqlDbType.Bit).Value = blnBaleRFUpdateError
				cmdDB.Parameters.Add("@BaleGPSUpdateError", SqlDbType.Bit).Value = blnBaleGPSUpdateError
				cmdDB.Parameters.Add("@BaleLastRFTXNo", SqlDbType.BigInt).Value = lngBaleLastRFTXNo
				cmdDB.Parameters.Add("@BalePreviousRFTXNo", SqlDbType.BigInt).Value = lngBalePreviousRFTXNo
				cmdDB.Parameters.Add("@BaleSyncRFDevice", SqlDbType.Bit).Value = blnBaleSyncRFDevice
				cmdDB.Parameters.Add("@BaleMark", SqlDbType.Bit).Value = blnBaleMark

                'Run query
                cmdDB.ExecuteNonQuery()

            End Using 'dispose of database command

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Thread aborts go up unwrapped. Other errors are wrapped below, and the caller's
            ' connection is not closed.
            Throw

        Catch ex As Exception
            'trap error

            Throw New ApplicationException( _
                "clsDbhBale.Update: Error updating record in table ""hBale"": " _
                & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>Updates a record in the table.</summary>
    ''' <param name="scConnection">SQL Connection to the database.</param>
    ''' <param name="lngBaleID">Pk.</param>
    ''' <param name="aspParams">One SqlParameter per column to set, named "@" and the column name.</param>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal lngBaleID As Long, _
        ByVal ParamArray aspParams() As SqlParameter)

        ' This works like the other field-by-field overload, but on the caller's open connection,
        ' which is neither opened nor closed here.
        Dim astrFieldSets As New List(Of String)

        ' The name check and SQL building run before the command is created, so a rejected name
        ' never touches the connection.
        Try 'to update a record in the database

            For Each spParam As SqlParameter In aspParams
                ' A name without the leading @ would produce [X] = X and silently keep the old
                ' value, so it is refused here.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. " _
                        & "Parameter: " & spParam.ParameterName)
                End If
                astrFieldSets.Add( _
                    "[" & spParam.ParameterName.TrimStart("@"c) & "] = " _
                    & spParam.ParameterName)
            Next

            ' This builds the same SET list as the own-connection version. An empty parameter
            ' list, a repeated column or a parameter named @BaleID still yields a statement the
            ' server rejects.
            Dim strSQL As String = "" _
                & "UPDATE [hBale] SET " _
                & String.Join(", ", astrFieldSets.ToArray) _
                & " WHERE [BaleID] = @BaleID"

            'Create a database command on the connection using query
            Using cmdDB As New SqlCommand(strSQL, scConnection)

                'add parameters and their values
                cmdDB.Parameters.Add("@BaleID", SqlDbType.BigInt).Value = lngBaleID
                ' A SqlParameter already attached to another command's collection cannot be added
                ' here.
                cmdDB.Parameters.AddRange(aspParams)

                'Run query
                cmdDB.ExecuteNonQuery()

            End Using 'dispose of database command

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Thread aborts go up unwrapped. Other errors are wrapped below, and the connection
            ' stays as the caller left it.
            Throw

        Catch ex As Exception
            'trap error

            Throw New ApplicationException( _
                "clsDbhBale.Update: Error updating record in table ""hBale"": " _
                & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>Updates a record in the table.</summary>
    ''' <param name="scConnection">SQL Connection to the database.</param>
    ''' <param name="stTransaction">SQL Transaction (or Nothing if none).</param>
    ''' <param name="lngBaleID">The [BaleID] of the row to update; it is not changed.</param>
	''' <param name="strBaleRFiDNo">Replaces the value of the [BaleRFiDNo] field.</param>
	''' <param name="strBaleDeviceCodeLast">Replaces the value of the [BaleDeviceCodeLast] field.</param>
	''' <param name="dtBaleDateTimeLast">Replaces the value of the [BaleDateTimeLast] field.</param>
	''' <param name="strBaleSite">Replaces the value of the [BaleSite] field.</param>
	''' <param name="strBaleDeviceCodePrevious">Replaces the value of the [BaleDeviceCodePrevious] field.</param>
	''' <param name="strBaleTagNo">Replaces the value of the [BaleTagNo] field.</param>
	''' <param name="decBaleGPSLatitude">Replaces the value of the [BaleGPSLatitude] field.</param>
	''' <param name="decBaleGPDLongitude">Replaces the value of the [BaleGPDLongitude] field.</param>
	''' <param name="strBaleDirection">Replaces the value of the [BaleDirection] field.</param>
	''' <param name="strBaleLotNo">Replaces the value of the [BaleLotNo] field.</param>
	''' <param name="strBaleSeason">Replaces the value of the [BaleSeason] field.</param>
	''' <param name="strBaleARGTStatus">Replaces the value of the [BaleARGTStatus] field.</param>
	''' <param name="strBaleARGTLevel">Replaces the value of the [BaleARGTLevel] field.</param>
	''' <param name="strBaleInboundDocketNo">Replaces the value of the [BaleInboundDocketNo] field.</param>
	''' <param name="strBaleInboundDocketType">Replaces the value of the [BaleInboundDocketType] field.</param>
	''' <param name="dtBaleDateTimeIn">Replaces the value of the [BaleDateTimeIn] field.</param>
	''' <param name="strBaleOutBoundDocketNo">Replaces the value of the [BaleOutBoundDocketNo] field.</param>
	''' <param name="strBaleOutboundDocketType">Replaces the value of the [BaleOutboundDocketType] field.</param>
	''' <param name="dtBaleDateTimeOut">Replaces the value of the [BaleDateTimeOut] field.</param>
	''' <param name="strBaleUserModified">Replaces the value of the [BaleUserModified] field.</param>
	''' <param name="dtBaleModifiedDateTime">Replaces the value of the [BaleModifiedDateTime] field.</param>
	''' <param name="strBaleComment">Replaces the value of the [BaleComment] field.</param>
	''' <param name="blnBaleOnSite">Replaces the value of the [BaleOnSite] field.</param>
	''' <param name="blnBaleInactive">Replaces the value of the [BaleInactive] field.</param>
	''' <param name="blnBaleAssignmentError">Replaces the value of the [BaleAssignmentError] field.</param>
	''' <param name="blnBaleRFUpdate">Replaces the value of the [BaleRFUpdate] field.</param>
	''' <param name="blnBaleRFUpdateError">Replaces the value of the [BaleRFUpdateError] field.</param>
	''' <param name="blnBaleGPSUpdateError">Replaces the value of the [BaleGPSUpdateError] field.</param>
	''' <param name="lngBaleLastRFTXNo">Replaces the value of the [BaleLastRFTXNo] field.</param>
	''' <param name="lngBalePreviousRFTXNo">Replaces the value of the [BalePreviousRFTXNo] field.</param>
	''' <param name="blnBaleSyncRFDevice">Replaces the value of the [BaleSyncRFDevice] field.</param>
	''' <param name="blnBaleMark">Replaces the value of the [BaleMark] field.</param>
    Friend Shared Sub Update( _
        ByVal scConnection As SqlConnection, _
        ByVal stTransaction As SqlTransaction, _
        ByVal lngBaleID As Long, _
        ByVal strBaleRFiDNo As String, _
        ByVal strBaleDeviceCodeLast As String, _
        ByVal dtBaleDateTimeLast As Date, _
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
        ByVal dtBaleDateTimeIn As Date, _
        ByVal strBaleOutBoundDocketNo As String, _
        ByVal strBaleOutboundDocketType As String, _
        ByVal dtBaleDateTimeOut As Date, _
        ByVal strBaleUserModified As String, _
        ByVal dtBaleModifiedDateTime As Date, _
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

        'SQL statement to run
        Dim strSQL As String = "" _
            & "UPDATE [hBale] SET " _
            & "[BaleRFiDNo] = @BaleRFiDNo, " _
            & "[BaleDeviceCodeLast] = @BaleDeviceCodeLast, " _
            & "[BaleDateTimeLast] = @BaleDateTimeLast, " _
            & "[BaleSite] = @BaleSite, " _
            & "[BaleDeviceCodePrevious] = @BaleDeviceCodePrevious, " _
            & "[BaleTagNo] = @BaleTagNo, " _
            & "[BaleGPSLatitude] = @BaleGPSLatitude, " _
            & "[BaleGPDLongitude] = @BaleGPDLongitude, " _
            & "[BaleDirection] = @BaleDirection, " _
            & "[BaleLotNo] = @BaleLotNo, " _
            & "[BaleSeason] = @BaleSeason, " _
            & "[BaleARGTStatus] = @BaleARGTStatus, " _
            & "[BaleARGTLevel] = @BaleARGTLevel, " _
            & "[BaleInboundDocketNo] = @BaleInboundDocketNo, " _
            & "[BaleInboundDocketType] = @BaleInboundDocketType, " _
            & "[BaleDateTimeIn] = @BaleDateTimeIn, " _
            & "[BaleOutBoundDocketNo] = @BaleOutBoundDocketNo, " _
            & "[BaleOutboundDocketType] = @BaleOutboundDocketType, " _
            & "[BaleDateTimeOut] = @BaleDateTimeOut, " _
            & "[BaleUserModified] = @BaleUserModified, " _
            & "[BaleModifiedDateTime] = @BaleModifiedDateTime, " _
            & "[BaleComment] = @BaleComment, " _
            & "[BaleOnSite] = @BaleOnSite, " _
            & "[BaleInactive] = @BaleInactive, " _
            & "[BaleAssignmentError] = @BaleAssignmentError, " _
            & "[BaleRFUpdate] = @BaleRFUpdate, " _
            & "[BaleRFUpdateError] = @BaleRFUpdateError, " _
            & "[BaleGPSUpdateError] = @BaleGPSUpdateError, " _
            & "[BaleLastRFTXNo] = @BaleLastRFTXNo, " _
            & "[BalePreviousRFTXNo] = @BalePreviousRFTXNo, " _
            & "[BaleSyncRFDevice] = @BaleSyncRFDevice, " _
            & "[BaleMark] = @BaleMark " _
            & "WHERE [BaleID] = @BaleID"

        ' When given, the transaction must belong to scConnection and still be active, or the
        ' command fails. Committing or rolling back is left to the caller, since a failure here is
        ' rethrown without rolling anything back. Passing Nothing runs the update outside any
        ' transaction, which fails if the connection has one pending.
        Try 'to update a record in the database

            'Create a database command on the connection using query
            Using cmdDB As New SqlCommand(strSQL, scConnection, stTransaction)

                'add parameters and their values
                cmdDB.Parameters.Add("@BaleID", SqlDbType.BigInt).Value = lngBaleID
				' The same rules apply as in the other full overloads: binding is by name, no
				' string may be Nothing, dates must fall within the datetime range, and strings
				' must fit their columns.
				cmdDB.Parameters.Add("@BaleRFiDNo", SqlDbType.NVarChar).Value = strBaleRFiDNo
				cmdDB.Parameters.Add("@BaleDeviceCodeLast", SqlDbType.NVarChar).Value = strBaleDeviceCodeLast
				cmdDB.Parameters.Add("@BaleDateTimeLast", SqlDbType.DateTime).Value = dtBaleDateTimeLast
				cmdDB.Parameters.Add("@BaleSite", SqlDbType.NVarChar).Value = strBaleSite
				cmdDB.Parameters.Add("@BaleDeviceCodePrevious", SqlDbType.NVarChar).Value = strBaleDeviceCodePrevious
				cmdDB.Parameters.Add("@BaleTagNo", SqlDbType.NVarChar).Value = strBaleTagNo
				cmdDB.Parameters.Add("@BaleGPSLatitude", SqlDbType.Decimal).Value = decBaleGPSLatitude
				cmdDB.Parameters.Add("@BaleGPDLongitude", SqlDbType.Decimal).Value = decBaleGPDLongitude
				cmdDB.Parameters.Add("@BaleDirection", SqlDbType.NVarChar).Value = strBaleDirection
				cmdDB.Parameters.Add("@BaleLotNo", SqlDbType.NVarChar).Value = strBaleLotNo
				cmdDB.Parameters.Add("@BaleSeason", SqlDbType.NVarChar).Value = strBaleSeason
				cmdDB.Parameters.Add("@BaleARGTStatus", SqlDbType.NVarChar).Value = strBaleARGTStatus
				cmdDB.Parameters.Add("@BaleARGTLevel", SqlDbType.NVarChar).Value = strBaleARGTLevel
				cmdDB.Parameters.Add("@BaleInboundDocketNo", SqlDbType.NVarChar).Value = strBaleInboundDocketNo
				cmdDB.Parameters.Add("@BaleInboundDocketType", SqlDbType.NVarChar).Value = strBaleInboundDocketType
				cmdDB.Parameters.Add("@BaleDateTimeIn", SqlDbType.DateTime).Value = dtBaleDateTimeIn
				cmdDB.Parameters.Add("@BaleOutBoundDocketNo", SqlDbType.NVarChar).Value = strBaleOutBoundDocketNo
				cmdDB.Parameters.Add("@BaleOutboundDocketType", SqlDbType.NVarChar).Value = strBaleOutboundDocketType
				cmdDB.Parameters.Add("@BaleDateTimeOut", SqlDbType.DateTime).Value = dtBaleDateTimeOut
				cmdDB.Parameters.Add("@BaleUserModified", SqlDbType.NVarChar).Value = strBaleUserModified
				cmdDB.Parameters.Add("@BaleModifiedDateTime", SqlDbType.DateTime).Value = dtBaleModifiedDateTime
				cmdDB.Parameters.Add("@BaleComment", SqlDbType.NVarChar).Value = strBaleComment
				cmdDB.Parameters.Add("@BaleOnSite", SqlDbType.Bit).Value = blnBaleOnSite
				cmdDB.Parameters.Add("@BaleInactive", SqlDbType.Bit).Value = blnBaleInactive
				cmdDB.Parameters.Add("@BaleAssignmentError", SqlDbType.Bit).Value = blnBaleAssignmentError
				cmdDB.Parameters.Add("@BaleRFUpdate", SqlDbType.Bit).Value = blnBaleRFUpdate
				cmdDB.Parameters.Add("@BaleRFUpdateError", SqlDbType.Bit).Value = blnBaleRFUpdateError
				cmdDB.Parameters.Add("@BaleGPSUpdateError", SqlDbType.Bit).Value = blnBaleGPSUpdateError
				cmdDB.Parameters.Add("@BaleLastRFTXNo", SqlDbType.BigInt).Value = lngBaleLastRFTXNo
				cmdDB.Parameters.Add("@BalePreviousRFTXNo", SqlDbType.BigInt).Value = lngBalePreviousRFTXNo
				cmdDB.Parameters.Add("@BaleSyncRFDevice", SqlDbType.Bit).Value = blnBaleSyncRFDevice
				cmdDB.Parameters.Add("@BaleMark", SqlDbType.Bit).Value = blnBaleMark

                'Run query
                cmdDB.ExecuteNonQuery()

            End Using 'dispose of database command

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' Thread aborts go up unwrapped. Other errors are wrapped below, and the transaction
            ' is not rolled back here.
            Throw

        Catch ex As Exception
            'trap error

            Throw New ApplicationException( _
                "clsDbhBale.Update: Error updating record in table ""hBale"": " _
                & ex.Message, ex)

        End Try

    End Sub

#End Region

End Class
