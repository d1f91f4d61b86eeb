Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbhDevice

#Region " Enumerations "

    Friend Enum Status
        _OK
        _MissMatch
        _Error
    End Enum

#End Region ' Enumerations

#Region " Methods Friend Shared "

    ''' <summary>Deletes the device.</summary>
    ''' <param name="scConnection">The SqlConnection to be used.</param>
    ''' <param name="stTransaction">The SqlTransaction to be used.</param>
    ''' <param name="guidDeviceID">The ID of the device.</param>
    Friend Shared Sub Delete(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal guidDeviceID As Guid)

        Try

            Dim strSql As String = "DELETE " & _
                                    "FROM    [hDevice] " & _
                                    "WHERE   [DeviceID] = @DeviceID"

            ' The command is bound to the caller's transaction; SqlClient refuses to run a command
            ' on a connection with a pending transaction unless the command carries that
            ' transaction. The delete therefore commits or rolls back with the caller's other
            ' work.
            Using scCommand As New SqlCommand(strSql, scConnection, stTransaction)
                scCommand.Parameters.AddWithValue("@DeviceID", guidDeviceID)
                scCommand.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that it is not wrapped into an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Other errors are wrapped with the method name, and the original exception is kept as
            ' the inner exception.
            Throw New ApplicationException( _
                "clsDbhDevice.Delete: " & _
                "Error deleting data from table ""hDevice"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>Gets the device name that appears on the top of the list.</summary>
    ''' <returns>The device name that appears on the top of the list.</returns>
    Friend Shared Function GetDefault() As String

        Dim strDeviceName As String = ""
        ' TOP(1) with ORDER BY DeviceCode picks the reader with the lowest code. An empty table
        ' leaves the result as "".
        Dim strSql As String = "SELECT TOP(1) DeviceName " & _
                               "FROM hDevice " & _
                               "ORDER BY DeviceCode"

        Using scConnection As New SqlConnection(g_strConnectionString)
            scConnection.Open()
            Dim scCommand As New SqlCommand(strSql, scConnection)
            Dim srReader As SqlDataReader = scCommand.ExecuteReader()
            ' At most one row comes back, so the loop runs once or not at all.
            While srReader.Read
                strDeviceName = CType(srReader(0), String)
            End While
            srReader.Close()
            scConnection.Close()
        End Using

        Return strDeviceName
    End Function

    ''' <summary>Gets the name of a device.</summary>
    ''' <param name="strAddressIP">The IP address of the device.</param>
    ''' <returns>The name of the device.</returns>
    Friend Shared Function GetName(ByVal strAddressIP As String) As String

        Dim strDeviceName As String = ""
        Dim strSql As String = "SELECT DeviceName " & _
                               "FROM hDevice " & _
                               "WHERE (DeviceIPAddress = @DeviceIPAddress)"

        Using scConnection As New SqlConnection(g_strConnectionString)
            Dim scCommand As New SqlCommand(strSql, scConnection)
            scConnection.Open()
            With scCommand
                .Parameters.AddWithValue("@DeviceIPAddress", strAddressIP).Value = strAddressIP
            End With
            Dim srReader As SqlDataReader = scCommand.ExecuteReader()
            ' Returns "" when no reader has this IP address. If several do, the last row read
            ' wins.
            While srReader.Read
                strDeviceName = CType(srReader(0), String)
            End While
            srReader.Close()
            scConnection.Close()
        End Using

        Return strDeviceName

    End Function

    ''' <summary>Gets the ID of a device.</summary>
    ''' <param name="strMacAddress">The MAC address that identifies the device.</param>
    ''' <returns>The ID of the device.</returns>
    Friend Shared Function GetID(ByVal strMacAddress As String) As Guid

        ' Left uninitialised on purpose: an unknown MAC address returns Guid.Empty.
        Dim guidDeviceID As Guid
        Dim strSql As String = "SELECT DeviceID " & _
                               "FROM hDevice " & _
                               "WHERE (DeviceMACAddress = @DeviceMACAddress)"

        Using scConnection As New SqlConnection(g_strConnectionString)
            Dim scCommand As New SqlCommand(strSql, scConnection)
            scConnection.Open()
            With scCommand
                .Parameters.AddWithValue("@DeviceMACAddress", strMacAddress).Value = strMacAddress
            End With
            Dim srReader As SqlDataReader = scCommand.ExecuteReader()
            ' If the MAC address matches more than one row, the last row read wins.
            While srReader.Read
                guidDeviceID = CType(srReader(0), Guid)
            End While
            srReader.Close()
            scConnection.Close()
        End Using

        Return guidDeviceID

    End Function

    ''' <summary>Gets a MAC address of the device.</summary>
    ''' <param name="strIPAddress">The IP address to be used to find the device.</param>
    ''' <returns>MAC address of the device.</returns>
    Friend Shared Function GetMACAddress(ByVal strIPAddress As String) As String

        Dim strDeviceMACAddress As String = ""
        Dim strSql As String = "SELECT DeviceMACAddress " & _
                               "FROM hDevice " & _
                               "WHERE (DeviceIPAddress = @DeviceIPAddress)"

        Using scConnection As New SqlConnection(g_strConnectionString)
            Dim scCommand As New SqlCommand(strSql, scConnection)
            scConnection.Open()
            With scCommand
                .Parameters.AddWithValue("@DeviceIPAddress", strIPAddress).Value = strIPAddress
            End With
            Dim srReader As SqlDataReader = scCommand.ExecuteReader()
            ' Returns "" when no reader has this IP address.
            While srReader.Read
                strDeviceMACAddress = CType(srReader(0), String)
            End While
            srReader.Close()
            scConnection.Close()
        End Using

        Return strDeviceMACAddress
    End Function

    ''' <summary>Sets the active status of all devices.</summary>
    ''' <param name="blnIsActive">The active status to be set.</param>
    ''' <returns>The number of affected rows.</returns>
    Friend Shared Function SetStatus(ByVal blnIsActive As Boolean) As Integer

        Dim intReturn As Integer
        ' There is no WHERE clause, so every row in hDevice is changed.
        Dim strSql As String = "UPDATE hDevice " & _
                               "SET DeviceIsActive = @DeviceIsActive, " & _
                               "DeviceIsNew = @DeviceIsNew"

        Using scConnection As New SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddWithValue("@DeviceIsActive", blnIsActive)
                ' Every reader is also marked as no longer new, whatever blnIsActive is.
                scCommand.Parameters.AddWithValue("@DeviceIsNew", False)
                ' The return value is the number of rows in the table that were updated; an empty
                ' table gives 0.
                intReturn = scCommand.ExecuteNonQuery()
            End Using
            scConnection.Close()
        End Using

        Return intReturn
    End Function

    ''' <summary>Updates a device IP address.</summary>
    ''' <param name="strIPAddress">The IP address of the device.</param>
    ''' <param name="strMacAddress">The MAC address of the device.</param>
    Friend Shared Function UpdateIPAddress(ByVal strIPAddress As String, _
                                           ByVal strMacAddress As String) As Integer

        Dim intReturn As Integer
        ' A reader whose IP address is updated is also marked active.
        Dim strSql As String = _
            "UPDATE hDevice " & _
            "SET    DeviceIPAddress = @DeviceIPAddress, " & _
            "       DeviceIsActive = @DeviceIsActive " & _
            "WHERE  DeviceMACAddress = @DeviceMACAddress"

        Using scConnection As New SqlConnection(g_strConnectionString)
            scConnection.Open()
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.Parameters.AddWithValue("@DeviceIPAddress", strIPAddress)
                scCommand.Parameters.AddWithValue("@DeviceIsActive", True)
                scCommand.Parameters.AddWithValue("@DeviceMACAddress", strMacAddress)
                ' Returns 0 when no reader has this MAC address. Callers can use that to tell an
                ' unknown reader from an updated one.
                intReturn = scCommand.ExecuteNonQuery()
            End Using
            scConnection.Close()
        End Using

        Return intReturn
    End Function

    ''' <summary>Gets the direction of the RFID device (I or O).</summary>
    ''' <param name="scConnection">The SqlConnection to be used.</param>
    ''' <param name="strDeviceIPAddress">The IP address of the device.</param>
    ''' <returns>The direction of the device.</returns>
    Friend Shared Function GetDirection(ByVal scConnection As SqlConnection, _
                                        ByVal strDeviceIPAddress As String) As Char

        Dim chDirection As Char
        Dim strSql As String = "SELECT DeviceIsIn " & _
                               "FROM hDevice " & _
                               "WHERE (DeviceIPAddress = @DeviceIPAddress)"
        ' Runs on the caller's connection, which must already be open; this method neither opens
        ' nor closes it, so the caller keeps ownership.
        Dim scCommand As New SqlCommand(strSql, scConnection)

        With scCommand
            .Parameters.AddWithValue("@DeviceIPAddress", strDeviceIPAddress).Value = strDeviceIPAddress
        End With

        Dim srReader As SqlDataReader = scCommand.ExecuteReader()
        ' If several readers share the IP address, the last row read wins.
        While srReader.Read
            chDirection = CType(srReader(0), Char)
        End While

        srReader.Close()

        ' With no matching row this is the default Char (Chr(0)), not "I" or "O", so callers must
        ' treat that value as unknown.
        Return chDirection
    End Function

    ''' <summary>Gets the IP address of a device.</summary>
    ''' <param name="intDeviceCode">The code of the device to be used.</param>
    ''' <returns>Returns the IP address of the device.</returns>
    Friend Shared Function GetIPAddress(ByVal intDeviceCode As Integer) As String

        Dim strDeviceIP As String = ""
        Dim strSql As String = "SELECT DeviceIPAddress " & _
                               "FROM   hDevice " & _
                               "WHERE  (DeviceCode = @DeviceCode)"

        Using scConnection As New SqlConnection(g_strConnectionString)
            scConnection.Open()
            Dim scCommand As New SqlCommand(strSql, scConnection)
            With scCommand
                .Parameters.AddWithValue("@DeviceCode", intDeviceCode).Value = intDeviceCode
            End With
            Dim srReader As SqlDataReader = scCommand.ExecuteReader()
            ' Returns "" when no reader has this code.
            While srReader.Read
                strDeviceIP = CType(srReader(0), String)
            End While
            srReader.Close()
            scConnection.Close()
        End Using

        Return strDeviceIP
    End Function

#End Region ' Methods Friend Shared

End Class
