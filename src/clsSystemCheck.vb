Imports System.Net.NetworkInformation

Public Class clsSystemCheck
    ''' <summary>
    ''' Both checks connect and disconnect this one shared reader object, so one check must finish
    ''' before another starts.
    ''' </summary>
    Private Shared nsAlienRFID2 As New nsAlienRFID2.clsReader

    ''' <summary>
    ''' Connects over port 23 and checks antennas 0 to 3. Returns True only when no error text was
    ''' collected.
    ''' </summary>
    Friend Shared Function Reader_Check(ByVal strIPAddress As String, ByRef strError As String) As Boolean
        Dim bolSystemCheck As Boolean = False  ' Initial value
        Dim ReaderNumber As String = ""
        Dim strMACAddress As String
        Dim AntennaStatus() As Boolean
        Dim strReaderName As String
        Dim bolReadError As Boolean = False

        strError = ""

        Try
            nsAlienRFID2.ConnectAndLogin(strIPAddress, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))
            strReaderName = nsAlienRFID2.ReaderName
            ReaderNumber = nsAlienRFID2.ReaderNumber
            strMACAddress = clsNetwork.GetMAC(strIPAddress)

            ' An array shorter than four entries throws on indexing and is reported as a
            ' connection failure.
            AntennaStatus = nsAlienRFID2.GetAllAntennaStatus

            If AntennaStatus(0) = False Then
                strError = strError + "Cannot detect antenna 0 on reader " + ReaderNumber + vbNewLine
            End If
            If AntennaStatus(1) = False Then
                strError = strError + "Cannot detect antenna 1 on reader " + ReaderNumber + vbNewLine
            End If
            If AntennaStatus(2) = False Then
                strError = strError + "Cannot detect antenna 2 on reader " + ReaderNumber + vbNewLine
            End If
            If AntennaStatus(3) = False Then
                strError = strError + "Cannot detect antenna 3 on reader " + ReaderNumber + vbNewLine
            End If

            nsAlienRFID2.Disconnect()

        Catch ex As Exception
            ' ReaderNumber is still "" if the failure came before the reader number was read.
            strError = strError + "Can not connect to reader number " + ReaderNumber
            nsAlienRFID2.Disconnect()
        End Try

        If String.IsNullOrEmpty(strError) Then
            bolSystemCheck = True
        Else
            bolSystemCheck = False
        End If

        Return bolSystemCheck

    End Function
    ''' <summary>
    ''' For each stored device, pings its stored IP and reads the MAC. A matching MAC needs nothing.
    ''' An unknown MAC is inserted as a new reader. A MAC stored elsewhere has its IP updated to
    ''' this address. Returns True only when strError ends empty.
    ''' </summary>
    Friend Shared Function SystemCheck(ByRef strError As String) As Boolean
        Dim guiEmptyID As Guid
        Dim bolSystemCheck As Boolean = False  ' Initial value
        Dim dsDevices As DataSet
        Dim dtDevices As DataTable
        Dim ReaderNumber As String = ""
        Dim strDeviceIPAddress As String
        Dim strMACAddress As String

        dsDevices = clsDbhDevice.GetDataSet
        dtDevices = dsDevices.Tables(0)
        ' This message survives only when the table has no rows, because the first row clears it.
        strError = "No device logged in system"

        For intDeviceCounter As Integer = 0 To dtDevices.Rows.Count - 1
            Dim strReaderName As String
            If intDeviceCounter = 0 Then strError = ""
            strDeviceIPAddress = CStr(dtDevices.Rows(intDeviceCounter).Item("DeviceIPAddress"))
            If My.Computer.Network.Ping(strDeviceIPAddress) Then
                Try
                    ReaderNumber = CStr(dtDevices.Rows(intDeviceCounter).Item("DeviceCode"))

                    nsAlienRFID2.ConnectAndLogin(strDeviceIPAddress, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))
                    strReaderName = nsAlienRFID2.ReaderName
                    ReaderNumber = nsAlienRFID2.ReaderNumber
                    strMACAddress = clsNetwork.GetMAC(strDeviceIPAddress)

                    If strMACAddress = dtDevices.Rows(intDeviceCounter).Item("DeviceMACAddress") Then
                        'Device already updated
                    ElseIf clsDbhDevice.GetID(strMACAddress) = guiEmptyID Then
                        'New Device
                        clsDbhDevice.Insert(strReaderName, strDeviceIPAddress, CInt(ReaderNumber), strMACAddress, "alien", "password", "", "", Now, True, True, 0, 0)

                        strError = strError + "Detected new reader at IP " + strDeviceIPAddress

                    Else
                        'Change in device IP Address
                        strError = strError + "Reader Number " + ReaderNumber + "IP address updated." + vbNewLine

                        clsDbhDevice.UpdateIPAddress(strDeviceIPAddress, strMACAddress)

                    End If

                    nsAlienRFID2.Disconnect()

                Catch ex As Exception
                    strError = strError + "Can not connect to reader number " + ReaderNumber
                    nsAlienRFID2.Disconnect()
                End Try
            Else
                ' The reader was never reached, so the number comes from the stored DeviceCode.
                ReaderNumber = CStr(dtDevices.Rows(intDeviceCounter).Item("DeviceCode"))
                strError = strError + "Can not connect to reader number " + ReaderNumber
            End If
        Next

        If String.IsNullOrEmpty(strError) Then
            bolSystemCheck = True
        Else
            bolSystemCheck = False
        End If

        Return bolSystemCheck

    End Function
End Class
