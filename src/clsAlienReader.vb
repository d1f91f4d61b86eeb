''' <summary>
''' Antenna check of one reader for the reader screen's health check.
''' </summary>
Public Class clsAlienReader

    ''' <summary>
    ''' Connects to the reader on port 23 and reads the state of antennas 0 to 3. All four are False
    ''' when the reader cannot be reached.
    ''' </summary>
    Friend Shared Sub Reader_CheckAntennaConnected(ByVal strIPAddress As String, ByRef blnAntenna0 As Boolean, ByRef blnAntenna1 As Boolean, ByRef blnAntenna2 As Boolean, ByRef blnAntenna3 As Boolean)
        Dim objReader As New nsAlienRFID2.clsReader
        blnAntenna0 = False : blnAntenna1 = False : blnAntenna2 = False : blnAntenna3 = False
        Try
            objReader.ConnectAndLogin(strIPAddress, 23, clsAppConfigSettings.ReadSetting("ReaderUserName"), clsAppConfigSettings.ReadSetting("ReaderPassword"))
            Dim blnStatus() As Boolean = objReader.GetAllAntennaStatus
            blnAntenna0 = blnStatus(0) : blnAntenna1 = blnStatus(1) : blnAntenna2 = blnStatus(2) : blnAntenna3 = blnStatus(3)
        Catch ex As Exception
        Finally
            objReader.Disconnect()
        End Try
    End Sub

End Class
