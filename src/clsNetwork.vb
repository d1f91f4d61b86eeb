Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Data.SqlClient

Public Class clsNetwork
    ''' <summary>
    ''' SendARP returns 0 on success, writes the hardware address into pMacAddr and sets PhyAddrLen
    ''' to the number of bytes written.
    ''' </summary>
    Declare Function SendARP Lib "iphlpapi.dll" (ByVal DestIP As UInt32, ByVal SrcIP As UInt32, ByVal pMacAddr() As Byte, ByRef PhyAddrLen As Integer) As Integer

    ''' <summary>
    ''' Returns the MAC as hyphen-separated hex pairs, e.g. six bytes give a string shaped like
    ''' AA-BB-CC-DD-EE-FF, or an empty string when SendARP fails (the host did not answer).
    ''' </summary>
    Public Shared Function GetMAC(ByVal IPAddress As String) As String
            Dim objIPAddress As System.Net.IPAddress = System.Net.IPAddress.Parse(IPAddress)

            ' macA(6) declares indexes 0 to 6, so the buffer is 7 bytes and macAddrLen starts at 7
            ' until SendARP lowers it.
            Dim macA(6) As Byte
            Dim macAddrLen As Integer = macA.Length
            ' IPAddress.Address throws for an IPv6 address, so only IPv4 strings can be resolved
            ' here.
            If SendARP(CType(objIPAddress.Address, UInt32), 0, macA, macAddrLen) <> 0 Then Return ""
            ' Only the macAddrLen bytes reported by SendARP are formatted.
            GetMAC = System.BitConverter.ToString(macA, 0, macAddrLen)
    End Function
    ''' <summary>
    ''' Returns Nothing if the host name lookup throws.
    ''' </summary>
    Public Shared Function GetMachineName() As String
        Dim strComputerName As String

        Try
            strComputerName = Dns.GetHostName()
        Catch ex As Exception
        End Try

        Return strComputerName
    End Function
    Public Shared Function GetComputerName(ByVal strIPAddress As String) As String
        Return Dns.GetHostEntry(strIPAddress).HostName
    End Function
    Public Shared Function GetMachineIPAddress() As String
        Dim strHostName As String
        Dim strIPAddress As String = ""
        Dim strIPAddressDigits As String = ""
        Dim bolAllDigits As Boolean = False
        Dim intIPAddressCounter As Integer
        Dim intCharIndex As Integer
        Dim arrIPAddresses() As System.Net.IPAddress

        Try
            strHostName = Dns.GetHostName()
            arrIPAddresses = Dns.GetHostAddresses(strHostName)

            For intIPAddressCounter = 0 To arrIPAddresses.Length - 1

                strIPAddressDigits = arrIPAddresses(intIPAddressCounter).ToString
                strIPAddressDigits = Replace(strIPAddressDigits, ".", "")
                bolAllDigits = True

                For intCharIndex = 0 To strIPAddressDigits.Length - 1
                    If Not IsNumeric(Mid(strIPAddressDigits, intCharIndex + 1, 1)) Then bolAllDigits = False : Exit For
                Next

                If bolAllDigits Then Exit For

            Next

            ' Resolves the host again and relies on the same address order as the loop above.
            strIPAddress = Dns.GetHostAddresses(strHostName)(intIPAddressCounter).ToString

        Catch ex As Exception
        End Try

        Return strIPAddress
    End Function
    ''' <summary>
    ''' Pings the server's first address within 200 ms. If that fails it returns Nothing. Otherwise
    ''' it sweeps .1 to .255 in the same first three octets, 500 ms each (worst case about 2
    ''' minutes), and lists the responders in one "IP Address" column.
    ''' </summary>
    Public Shared Function GetIPAddresses(ByVal strServerName As String) As DataSet
        Dim parts() As String
        Dim myDataTable As New DataTable
        Dim myDataColumn As DataColumn
        Dim myDataRow As DataRow
        Dim intAutoCounter As Integer
        Dim strIPAddress As String
        'Create IP Address column
        myDataColumn = New DataColumn
        myDataColumn.DataType = Type.GetType("System.String")
        myDataColumn.ColumnName = "IP Address"
        myDataTable.Columns.Add(myDataColumn)

        strIPAddress = Dns.GetHostAddresses(strServerName)(0).ToString
        ' Needs an IPv4 address so that parts(0) to parts(2) exist.
        parts = Split(strIPAddress, ".")

        If My.Computer.Network.Ping(strIPAddress, 200) Then
            For intAutoCounter = 1 To 255 'last segment of an IP
                strIPAddress = parts(0) + "." + parts(1) + "." + parts(2) + "." + CStr(intAutoCounter)
                If My.Computer.Network.Ping(strIPAddress, 500) Then
                    myDataRow = myDataTable.NewRow
                    myDataRow("IP Address") = strIPAddress
                    myDataTable.Rows.Add(myDataRow)
                End If
            Next intAutoCounter
            GetIPAddresses = New DataSet
            GetIPAddresses.Tables.Add(myDataTable)
        Else
            GetIPAddresses = Nothing
        End If
    End Function

End Class
