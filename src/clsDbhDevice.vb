Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbhDevice

  ''' <summary>
  ''' Update a record in table hDevice
  ''' </summary>
  Friend Shared Sub Update( _
    ByVal scConnection As SqlConnection, _
    ByVal guidDeviceID As System.Guid, _
    ByVal strDeviceName As String, _
    ByVal strDeviceIPAddress As String, _
    ByVal intDeviceCode As Integer, _
    ByVal strDeviceMACAddress As String, _
    ByVal strDeviceUserName As String, _
    ByVal strDevicePassword As String, _
    ByVal strDeviceLocation As String, _
    ByVal strDeviceIsIn As String, _
    ByVal dtDeviceCreated As DateTime, _
    ByVal blnDeviceIsActive As Boolean, _
    ByVal blnDeviceIsNew As Boolean, _
    ByVal intDevicePEPortEntry As Integer, _
    ByVal intDevicePEPortExit As Integer _
  )
    Try
      Dim strSQL As String = "UPDATE [hDevice] SET " & _
          "[DeviceName] = @DeviceName, " & _
          "[DeviceIPAddress] = @DeviceIPAddress, " & _
          "[DeviceCode] = @DeviceCode, " & _
          "[DeviceMACAddress] = @DeviceMACAddress, " & _
          "[DeviceUserName] = @DeviceUserName, " & _
          "[DevicePassword] = @DevicePassword, " & _
          "[DeviceLocation] = @DeviceLocation, " & _
          "[DeviceIsIn] = @DeviceIsIn, " & _
          "[DeviceCreated] = @DeviceCreated, " & _
          "[DeviceIsActive] = @DeviceIsActive, " & _
          "[DeviceIsNew] = @DeviceIsNew, " & _
          "[DevicePEPortEntry] = @DevicePEPortEntry, " & _
          "[DevicePEPortExit] = @DevicePEPortExit WHERE " & _
          "[DeviceID] = @DeviceID"
      ' The caller owns the connection, and it must already be open; this method neither opens nor
      ' closes it.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.Parameters.Add("@DeviceID", SqlDbType.UniqueIdentifier).Value = guidDeviceID
        ' A Nothing string leaves the parameter with no value, and SQL Server then rejects the
        ' statement for a missing parameter. NVarChar without a size takes its length from the
        ' value.
        scCommand.Parameters.Add("@DeviceName", SqlDbType.NVarChar).Value = strDeviceName
        scCommand.Parameters.Add("@DeviceIPAddress", SqlDbType.NVarChar).Value = strDeviceIPAddress
        scCommand.Parameters.Add("@DeviceCode", SqlDbType.Int).Value = intDeviceCode
        scCommand.Parameters.Add("@DeviceMACAddress", SqlDbType.NVarChar).Value = strDeviceMACAddress
        scCommand.Parameters.Add("@DeviceUserName", SqlDbType.NVarChar).Value = strDeviceUserName
        scCommand.Parameters.Add("@DevicePassword", SqlDbType.NVarChar).Value = strDevicePassword
        scCommand.Parameters.Add("@DeviceLocation", SqlDbType.NVarChar).Value = strDeviceLocation
        scCommand.Parameters.Add("@DeviceIsIn", SqlDbType.NVarChar).Value = strDeviceIsIn
        ' SqlDbType.DateTime covers a narrower range than .NET DateTime. A value such as
        ' DateTime.MinValue falls outside it and makes the command fail.
        scCommand.Parameters.Add("@DeviceCreated", SqlDbType.DateTime).Value = dtDeviceCreated
        scCommand.Parameters.Add("@DeviceIsActive", SqlDbType.Bit).Value = blnDeviceIsActive
        scCommand.Parameters.Add("@DeviceIsNew", SqlDbType.Bit).Value = blnDeviceIsNew
        scCommand.Parameters.Add("@DevicePEPortEntry", SqlDbType.Int).Value = intDevicePEPortEntry
        scCommand.Parameters.Add("@DevicePEPortExit", SqlDbType.Int).Value = intDevicePEPortExit
        ' The affected-row count is not checked, so an unknown DeviceID updates nothing and raises
        ' no error.
        scCommand.ExecuteNonQuery()
      End Using
    Catch Ex As Threading.ThreadAbortException
      ' ThreadAbortException is rethrown unchanged so that the wrapper below never turns an abort
      ' into an ApplicationException.
      Throw
    Catch Ex As Exception
      ' Every other failure reaches callers as ApplicationException with the original kept as
      ' InnerException. Callers only need to catch this one type.
      Throw New ApplicationException("clsDbhDevice.Update: Error updating record in table ""hDevice"": " & Ex.Message, Ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update records in hDevice according to field/value parameter pairs
  ''' </summary>
  ''' <remarks>All identifiers are auto-generated and should not be provided in aspParams</remarks>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal guidDeviceID As System.Guid, ByVal ParamArray aspParams() As SqlParameter)
    Dim strSQL As String
    Dim astrSets As New List(Of String)

    Try
      For Each paramCurr As SqlParameter In aspParams
        ' This check runs inside the Try, so its ApplicationException is caught below and wrapped
        ' again, and the caller sees it as the inner exception.
        If Not paramCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramCurr.ParameterName)
        ' The column name is the parameter name without its '@', so "@DeviceLocation" becomes
        ' "[DeviceLocation] = @DeviceLocation". Names must match column names exactly.
        astrSets.Add("[" & paramCurr.ParameterName.TrimStart("@"c) & "] = " & paramCurr.ParameterName)
      Next
      ' At least one parameter is needed. With none, the SET list is empty, the statement is
      ' rejected and the caller gets an ApplicationException.
      strSQL = "UPDATE [hDevice] SET " & String.Join(", ", astrSets.ToArray) & " WHERE [DeviceID] = @DeviceID"
      Using scCommand As New SqlCommand(strSQL, scConnection)
        ' A caller parameter named @DeviceID would clash with this one and would also appear in
        ' the SET list. This is why identifiers stay out of aspParams.
        scCommand.Parameters.Add("@DeviceID", SqlDbType.UniqueIdentifier).Value = guidDeviceID
        ' The caller's SqlParameter objects join this command's collection. ADO.NET refuses to add
        ' a parameter that another collection already holds, so each call needs fresh parameter
        ' objects.
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.Update: Error updating record in table ""hDevice"": " & Ex.Message, Ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update a record in table hDevice
  ''' </summary>
  Friend Shared Sub Update( _
    ByVal scConnection As SqlConnection, _
    ByVal stTransaction As SqlTransaction, _
    ByVal guidDeviceID As System.Guid, _
    ByVal strDeviceName As String, _
    ByVal strDeviceIPAddress As String, _
    ByVal intDeviceCode As Integer, _
    ByVal strDeviceMACAddress As String, _
    ByVal strDeviceUserName As String, _
    ByVal strDevicePassword As String, _
    ByVal strDeviceLocation As String, _
    ByVal strDeviceIsIn As String, _
    ByVal dtDeviceCreated As DateTime, _
    ByVal blnDeviceIsActive As Boolean, _
    ByVal blnDeviceIsNew As Boolean, _
    ByVal intDevicePEPortEntry As Integer, _
    ByVal intDevicePEPortExit As Integer _
  )
    Try
      Dim strSQL As String = "UPDATE [hDevice] SET " & _
          "[DeviceName] = @DeviceName, " & _
          "[DeviceIPAddress] = @DeviceIPAddress, " & _
          "[DeviceCode] = @DeviceCode, " & _
          "[DeviceMACAddress] = @DeviceMACAddress, " & _
          "[DeviceUserName] = @DeviceUserName, " & _
          "[DevicePassword] = @DevicePassword, " & _
          "[DeviceLocation] = @DeviceLocation, " & _
          "[DeviceIsIn] = @DeviceIsIn, " & _
          "[DeviceCreated] = @DeviceCreated, " & _
          "[DeviceIsActive] = @DeviceIsActive, " & _
          "[DeviceIsNew] = @DeviceIsNew, " & _
          "[DevicePEPortEntry] = @DevicePEPortEntry, " & _
          "[DevicePEPortExit] = @DevicePEPortExit WHERE " & _
          "[DeviceID] = @DeviceID"
      ' The command runs inside the caller's transaction, so the update commits or rolls back with
      ' it. The transaction must belong to scConnection.
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.Parameters.Add("@DeviceID", SqlDbType.UniqueIdentifier).Value = guidDeviceID
        scCommand.Parameters.Add("@DeviceName", SqlDbType.NVarChar).Value = strDeviceName
        scCommand.Parameters.Add("@DeviceIPAddress", SqlDbType.NVarChar).Value = strDeviceIPAddress
        scCommand.Parameters.Add("@DeviceCode", SqlDbType.Int).Value = intDeviceCode
        scCommand.Parameters.Add("@DeviceMACAddress", SqlDbType.NVarChar).Value = strDeviceMACAddress
        scCommand.Parameters.Add("@DeviceUserName", SqlDbType.NVarChar).Value = strDeviceUserName
        scCommand.Parameters.Add("@DevicePassword", SqlDbType.NVarChar).Value = strDevicePassword
        scCommand.Parameters.Add("@DeviceLocation", SqlDbType.NVarChar).Value = strDeviceLocation
        scCommand.Parameters.Add("@DeviceIsIn", SqlDbType.NVarChar).Value = strDeviceIsIn
        scCommand.Parameters.Add("@DeviceCreated", SqlDbType.DateTime).Value = dtDeviceCreated
        scCommand.Parameters.Add("@DeviceIsActive", SqlDbType.Bit).Value = blnDeviceIsActive
        scCommand.Parameters.Add("@DeviceIsNew", SqlDbType.Bit).Value = blnDeviceIsNew
        scCommand.Parameters.Add("@DevicePEPortEntry", SqlDbType.Int).Value = intDevicePEPortEntry
        scCommand.Parameters.Add("@DevicePEPortExit", SqlDbType.Int).Value = intDevicePEPortExit
        scCommand.ExecuteNonQuery()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.Update: Error updating record in table ""hDevice"": " & Ex.Message, Ex)
    End Try
  End Sub

  ''' <summary>
  ''' Update records in hDevice according to field/value parameter pairs
  ''' </summary>
  ''' <remarks>All identifiers are auto-generated and should not be provided in aspParams</remarks>
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal guidDeviceID As System.Guid, ByVal ParamArray aspParams() As SqlParameter)
    Dim strSQL As String
    Dim astrSets As New List(Of String)

    Try
      For Each paramCurr As SqlParameter In aspParams
        If Not paramCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramCurr.ParameterName)
        astrSets.Add("[" & paramCurr.ParameterName.TrimStart("@"c) & "] = " & paramCurr.ParameterName)
      Next
      strSQL = "UPDATE [hDevice] SET " & String.Join(", ", astrSets.ToArray) & " WHERE [DeviceID] = @DeviceID"
      Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
        scCommand.Parameters.Add("@DeviceID", SqlDbType.UniqueIdentifier).Value = guidDeviceID
        scCommand.Parameters.AddRange(aspParams)
        scCommand.ExecuteNonQuery()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.Update: Error updating record in table ""hDevice"": " & Ex.Message, Ex)
    End Try
  End Sub

  ''' <summary>
  ''' Retrieve datarow record from table hDevice
  ''' </summary>
  Friend Shared Function GetDataRow() As DataRow
    Dim datarowCurr As DataRow = Nothing
    Dim strSQL As String
    Try
      strSQL = "SELECT " & _
          "[DeviceID], " & _
          "[DeviceName], " & _
          "[DeviceIPAddress], " & _
          "[DeviceCode], " & _
          "[DeviceMACAddress], " & _
          "[DeviceUserName], " & _
          "[DevicePassword], " & _
          "[DeviceLocation], " & _
          "[DeviceIsIn], " & _
          "[DeviceCreated], " & _
          "[DeviceIsActive], " & _
          "[DeviceIsNew], " & _
          "[DevicePEPortEntry], " & _
          "[DevicePEPortExit] FROM [hDevice]"
      ' Each read opens its own connection from g_strConnectionString, so it takes no part in any
      ' transaction a caller holds on another connection.
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Using dtCurr As New DataTable("hDevice")
              sdaAdapter.Fill(dtCurr)
              ' The query has no ORDER BY, so when several rows exist the server decides which one
              ' comes first.
              If dtCurr.Rows.Count > 0 Then datarowCurr = dtCurr.Rows(0)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.GetDataRow: Error retrieving data from table ""hDevice"": " & Ex.Message, Ex)
    End Try
    ' Returns Nothing when the table is empty.
    Return datarowCurr
  End Function

  ''' <summary>
  ''' Retrieve datarow record from table hDevice according to field/value parameter pairs
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As DataRow
    Dim datarowCurr As DataRow = Nothing
    Dim astrCriteria As New List(Of String)
    Dim strSQL As String
    Try
      strSQL = "SELECT " & _
          "[DeviceID], " & _
          "[DeviceName], " & _
          "[DeviceIPAddress], " & _
          "[DeviceCode], " & _
          "[DeviceMACAddress], " & _
          "[DeviceUserName], " & _
          "[DevicePassword], " & _
          "[DeviceLocation], " & _
          "[DeviceIsIn], " & _
          "[DeviceCreated], " & _
          "[DeviceIsActive], " & _
          "[DeviceIsNew], " & _
          "[DevicePEPortEntry], " & _
          "[DevicePEPortExit] FROM [hDevice]"
      For Each paramCurr As SqlParameter In aspParams
        If Not paramCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramCurr.ParameterName)
        ' Trim strips '@' from both ends of the name, unlike TrimStart in Update. Criteria are
        ' joined with AND, so every pair must match.
        astrCriteria.Add("[" & paramCurr.ParameterName.Trim("@"c) & "] = " & paramCurr.ParameterName)
      Next
      ' With no parameters there is no WHERE clause, and the first row of the whole table is
      ' returned.
      If astrCriteria.Count > 0 Then strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Using dtCurr As New DataTable("hDevice")
              sdaAdapter.Fill(dtCurr)
              ' When several rows match, only the first is returned and which one is not fixed.
              If dtCurr.Rows.Count > 0 Then datarowCurr = dtCurr.Rows(0)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.GetDataRow: Error retrieving data from table ""hDevice"": " & Ex.Message, Ex)
    End Try
    Return datarowCurr
  End Function

  ''' <summary>
  ''' Retrieve datarow record from table hDevice according to field/value SQL LIKE comparison parameter pairs
  ''' </summary>
  ''' <remarks>This function will use the SQL Like comparison if a string parameter
  ''' value is provided. Otherwise, it will use the equals comparison.</remarks>
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As DataRow
    Dim datarowCurr As DataRow = Nothing
    Dim astrCriteria As New List(Of String)
    Dim strSQL As String
    Try
      strSQL = "SELECT " & _
          "[DeviceID], " & _
          "[DeviceName], " & _
          "[DeviceIPAddress], " & _
          "[DeviceCode], " & _
          "[DeviceMACAddress], " & _
          "[DeviceUserName], " & _
          "[DevicePassword], " & _
          "[DeviceLocation], " & _
          "[DeviceIsIn], " & _
          "[DeviceCreated], " & _
          "[DeviceIsActive], " & _
          "[DeviceIsNew], " & _
          "[DevicePEPortEntry], " & _
          "[DevicePEPortExit] FROM [hDevice]"
      For Each paramCurr As SqlParameter In aspParams
        If Not paramCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramCurr.ParameterName)
        ' The choice between LIKE and = follows the runtime type of Value, not the declared
        ' SqlDbType. A value of "Barn%" matches "Barn 2", and % and _ in any string value act as
        ' wildcards. A Nothing, DBNull or numeric value is compared with =.
        If TypeOf paramCurr.Value Is String Then
          astrCriteria.Add("[" & paramCurr.ParameterName.Trim("@"c) & "] LIKE " & paramCurr.ParameterName)
        Else
          astrCriteria.Add("[" & paramCurr.ParameterName.Trim("@"c) & "] = " & paramCurr.ParameterName)
        End If
      Next
      ' With no parameters every row qualifies, as in GetDataRow.
      If astrCriteria.Count > 0 Then strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Using dtCurr As New DataTable("hDevice")
              sdaAdapter.Fill(dtCurr)
              If dtCurr.Rows.Count > 0 Then datarowCurr = dtCurr.Rows(0)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.GetDataRow: Error retrieving data from table ""hDevice"": " & Ex.Message, Ex)
    End Try
    Return datarowCurr
  End Function

  ''' <summary>
  ''' Retrieve datarow record from table hDevice
  ''' </summary>
  Friend Shared Function GetDataRow( _
    ByVal guidDeviceID As System.Guid _
  ) As DataRow
    Dim datarowCurr As DataRow = Nothing
    Dim strSQL As String
    Try
      strSQL = "SELECT " & _
          "[DeviceID], " & _
          "[DeviceName], " & _
          "[DeviceIPAddress], " & _
          "[DeviceCode], " & _
          "[DeviceMACAddress], " & _
          "[DeviceUserName], " & _
          "[DevicePassword], " & _
          "[DeviceLocation], " & _
          "[DeviceIsIn], " & _
          "[DeviceCreated], " & _
          "[DeviceIsActive], " & _
          "[DeviceIsNew], " & _
          "[DevicePEPortEntry], " & _
          "[DevicePEPortExit] FROM [hDevice] WHERE " & _
          "[DeviceID] = @DeviceID"
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          ' AddWithValue infers UniqueIdentifier from the Guid value.
          scCommand.Parameters.AddWithValue("@DeviceID", guidDeviceID)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Using dtCurr As New DataTable("hDevice")
              sdaAdapter.Fill(dtCurr)
              ' DeviceID is matched by equality, so at most the single row with that ID is
              ' expected. Nothing is returned when no row matches.
              If dtCurr.Rows.Count > 0 Then datarowCurr = dtCurr.Rows(0)
            End Using
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.GetDataRow: Error retrieving data from table ""hDevice"": " & Ex.Message, Ex)
    End Try
    Return datarowCurr
  End Function

  ''' <summary>
  ''' Retrieve datatable from table hDevice
  ''' </summary>
  Friend Shared Function GetDataTable() As DataTable
    ' dtCurr is only read after Fill succeeds; every failure path throws before the Return.
    Dim dtCurr As DataTable
    Dim strSQL As String
    Try
      strSQL = "SELECT " & _
          "[DeviceID], " & _
          "[DeviceName], " & _
          "[DeviceIPAddress], " & _
          "[DeviceCode], " & _
          "[DeviceMACAddress], " & _
          "[DeviceUserName], " & _
          "[DevicePassword], " & _
          "[DeviceLocation], " & _
          "[DeviceIsIn], " & _
          "[DeviceCreated], " & _
          "[DeviceIsActive], " & _
          "[DeviceIsNew], " & _
          "[DevicePEPortEntry], " & _
          "[DevicePEPortExit] FROM [hDevice]"
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            ' The table is created here but not disposed, because it is handed back and the caller
            ' owns it.
            dtCurr = New DataTable("hDevice")
            sdaAdapter.Fill(dtCurr)
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.GetDataTable: Error retrieving data from table ""hDevice"": " & Ex.Message, Ex)
    End Try
    ' A table with zero rows, not Nothing, is returned when hDevice is empty.
    Return dtCurr
  End Function

  ''' <summary>
  ''' Retrieve datatable in specified order from table hDevice
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As DataTable
    Dim dtCurr As DataTable
    Dim strSQL As String
    Try
      ' The sort text is concatenated straight into the SQL, so only a comma-separated list of
      ' column names (bracketed or dotted), each with an optional ASC or DESC, may pass. For example
      ' "[DeviceName] DESC, DeviceCode" is accepted, but a second word after a column, or any text
      ' with a quote, semicolon, hyphen or parenthesis, is rejected. Nothing and the empty string
      ' also pass this check but leave ORDER BY with nothing after it, so the query fails and
      ' surfaces as ApplicationException.
      If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^(\s*\[?\w+\]?(\.\[?\w+\]?)*(\s+(ASC|DESC))?\s*(,(?!\s*$)|$))*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      strSQL = "SELECT " & _
          "[DeviceID], " & _
          "[DeviceName], " & _
          "[DeviceIPAddress], " & _
          "[DeviceCode], " & _
          "[DeviceMACAddress], " & _
          "[DeviceUserName], " & _
          "[DevicePassword], " & _
          "[DeviceLocation], " & _
          "[DeviceIsIn], " & _
          "[DeviceCreated], " & _
          "[DeviceIsActive], " & _
          "[DeviceIsNew], " & _
          "[DevicePEPortEntry], " & _
          "[DevicePEPortExit] FROM [hDevice] " & _
          "ORDER BY " & strOrderBy
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            ' The rows keep the server's ORDER BY order in the returned table.
            dtCurr = New DataTable("hDevice")
            sdaAdapter.Fill(dtCurr)
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.GetDataTable: Error retrieving data from table ""hDevice"": " & Ex.Message, Ex)
    End Try
    Return dtCurr
  End Function

  ''' <summary>
  ''' Retrieve datatable from table hDevice according to field/value parameter pairs
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As DataTable
    Dim dtCurr As DataTable
    Dim astrCriteria As New List(Of String)
    Dim strSQL As String
    Try
      strSQL = "SELECT " & _
          "[DeviceID], " & _
          "[DeviceName], " & _
          "[DeviceIPAddress], " & _
          "[DeviceCode], " & _
          "[DeviceMACAddress], " & _
          "[DeviceUserName], " & _
          "[DevicePassword], " & _
          "[DeviceLocation], " & _
          "[DeviceIsIn], " & _
          "[DeviceCreated], " & _
          "[DeviceIsActive], " & _
          "[DeviceIsNew], " & _
          "[DevicePEPortEntry], " & _
          "[DevicePEPortExit] FROM [hDevice]"
      For Each paramCurr As SqlParameter In aspParams
        If Not paramCurr.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & paramCurr.ParameterName)
        astrCriteria.Add("[" & paramCurr.ParameterName.Trim("@"c) & "] = " & paramCurr.ParameterName)
      Next
      ' Without parameters the whole table is returned, the same as GetDataTable().
      If astrCriteria.Count > 0 Then strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          ' As in Update, these parameter objects become owned by this command's collection and
          ' cannot be added to another one.
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            dtCurr = New DataTable("hDevice")
            ' A filter that matches nothing yields an empty table, not Nothing.
            sdaAdapter.Fill(dtCurr)
          End Using
        End Using
        scConnection.Close()
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.GetDataTable: Error retrieving data from table ""hDevice"": " & Ex.Message, Ex)
    End Try
    Return dtCurr
  End Function

  ''' <summary>
  ''' Insert a record into the table hDevice
  ''' </summary>
  ''' <returns>Returns a new GUID for field [DeviceID].</returns>
  Friend Shared Function Insert(ByVal strDeviceName As String, ByVal strDeviceIPAddress As String, ByVal intDeviceCode As Integer, ByVal strDeviceMACAddress As String, ByVal strDeviceUserName As String, ByVal strDevicePassword As String, ByVal strDeviceLocation As String, ByVal strDeviceIsIn As String, ByVal dtDeviceCreated As DateTime, ByVal blnDeviceIsActive As Boolean, ByVal blnDeviceIsNew As Boolean, ByVal intDevicePEPortEntry As Integer, ByVal intDevicePEPortExit As Integer) As Guid
    Dim guidDeviceID As Guid = Guid.NewGuid
    Try
      Dim strSQL As String = "INSERT INTO [hDevice] ([DeviceID], [DeviceName], [DeviceIPAddress], [DeviceCode], [DeviceMACAddress], [DeviceUserName], [DevicePassword], [DeviceLocation], [DeviceIsIn], [DeviceCreated], [DeviceIsActive], [DeviceIsNew], [DevicePEPortEntry], [DevicePEPortExit]) " & _
          "VALUES (@DeviceID, @DeviceName, @DeviceIPAddress, @DeviceCode, @DeviceMACAddress, @DeviceUserName, @DevicePassword, @DeviceLocation, @DeviceIsIn, @DeviceCreated, @DeviceIsActive, @DeviceIsNew, @DevicePEPortEntry, @DevicePEPortExit)"
      Using scConnection As New SqlConnection(g_strConnectionString)
        scConnection.Open()
        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.Parameters.Add("@DeviceID", SqlDbType.UniqueIdentifier).Value = guidDeviceID
          scCommand.Parameters.Add("@DeviceName", SqlDbType.NVarChar).Value = strDeviceName
          scCommand.Parameters.Add("@DeviceIPAddress", SqlDbType.NVarChar).Value = strDeviceIPAddress
          scCommand.Parameters.Add("@DeviceCode", SqlDbType.Int).Value = intDeviceCode
          scCommand.Parameters.Add("@DeviceMACAddress", SqlDbType.NVarChar).Value = strDeviceMACAddress
          scCommand.Parameters.Add("@DeviceUserName", SqlDbType.NVarChar).Value = strDeviceUserName
          scCommand.Parameters.Add("@DevicePassword", SqlDbType.NVarChar).Value = strDevicePassword
          scCommand.Parameters.Add("@DeviceLocation", SqlDbType.NVarChar).Value = strDeviceLocation
          scCommand.Parameters.Add("@DeviceIsIn", SqlDbType.NVarChar).Value = strDeviceIsIn
          scCommand.Parameters.Add("@DeviceCreated", SqlDbType.DateTime).Value = dtDeviceCreated
          scCommand.Parameters.Add("@DeviceIsActive", SqlDbType.Bit).Value = blnDeviceIsActive
          scCommand.Parameters.Add("@DeviceIsNew", SqlDbType.Bit).Value = blnDeviceIsNew
          scCommand.Parameters.Add("@DevicePEPortEntry", SqlDbType.Int).Value = intDevicePEPortEntry
          scCommand.Parameters.Add("@DevicePEPortExit", SqlDbType.Int).Value = intDevicePEPortExit
          scCommand.ExecuteNonQuery()
        End Using
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.Insert: Error inserting record to table ""hDevice"": " & Ex.Message, Ex)
    End Try
    Return guidDeviceID
  End Function

  ''' <summary>
  ''' Retrieve all readers from table hDevice
  ''' </summary>
  Friend Shared Function GetDataSet() As DataSet
    Dim dsCurr As New DataSet
    dsCurr.Tables.Add(GetDataTable())
    Return dsCurr
  End Function

  ''' <summary>
  ''' Retrieve dataset from table hDevice according to field/value SQL LIKE comparison parameter pairs
  ''' </summary>
  ''' <remarks>String values are compared with LIKE, other values with =, as in GetDataRowLike.</remarks>
  Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As DataSet
    Dim dsCurr As New DataSet
    Dim astrCriteria As New List(Of String)
    Try
      For Each paramCurr As SqlParameter In aspParams
        If TypeOf paramCurr.Value Is String Then
          astrCriteria.Add("[" & paramCurr.ParameterName.Trim("@"c) & "] LIKE " & paramCurr.ParameterName)
        Else
          astrCriteria.Add("[" & paramCurr.ParameterName.Trim("@"c) & "] = " & paramCurr.ParameterName)
        End If
      Next
      Dim strSQL As String = "SELECT * FROM [hDevice]"
      If astrCriteria.Count > 0 Then strSQL &= " WHERE " & Join(astrCriteria.ToArray, " AND ")
      Using scConnection As New SqlConnection(g_strConnectionString)
        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.Parameters.AddRange(aspParams)
          Using sdaAdapter As New SqlDataAdapter(scCommand)
            sdaAdapter.Fill(dsCurr, "hDevice")
          End Using
        End Using
      End Using
    Catch Ex As Threading.ThreadAbortException
      Throw
    Catch Ex As Exception
      Throw New ApplicationException("clsDbhDevice.GetDataSetLike: Error retrieving data from table ""hDevice"": " & Ex.Message, Ex)
    End Try
    Return dsCurr
  End Function

End Class
