Imports System.Web.Services.Protocols
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Data.SqlClient


''' <summary>
''' Wraps the RFIDIntegration web service proxy. Every call goes through ws.
''' </summary>
Public Class clsWebService
    Private ws As au.com.elrovio.mail.RFIDIntegration
    Private wsBaleTags As au.com.elrovio.mail.BaleTags
    Private wsBaleTag As au.com.elrovio.mail.BaleTag
    Private wsSynchBales As au.com.elrovio.mail.SyncBales
    Private wsSyncBale As au.com.elrovio.mail.SyncBale

    ''' <summary>
    ''' Any failure here is swallowed and leaves ws as Nothing. Later calls then throw, which the
    ''' methods below turn into False or strErr.
    ''' </summary>
    Sub New()
        Dim strUserName As String
        Dim strPassword As String
        Dim strURL As String
        Dim strDomain As String

        Try
            strUserName = clsDbhConfiguration.GetValue("wsUserName")
            strPassword = clsDbhConfiguration.GetValue("wsPassword")
            strURL = clsDbhConfiguration.GetValue("wsURL")
            strDomain = clsDbhConfiguration.GetValue("wsDomain")

            ws = New ZalbeLio.au.com.elrovio.mail.RFIDIntegration
            ' 30000 ms means each service call waits at most 30 seconds.
            ws.Timeout = 30000
            ws.Url = strURL
            ' After the first authenticated request, credentials are sent with each request
            ' instead of waiting for a challenge.
            ws.PreAuthenticate = True
            ws.Credentials = New NetworkCredential(strUserName, strPassword, strDomain)
        Catch ex As Exception
        End Try
    End Sub
    Sub Dispose()
        If ws IsNot Nothing Then ws.Dispose()
    End Sub
    ''' <summary>
    ''' These numeric values are sent as-is in BaleTag.Direction.
    ''' </summary>
    Public Enum Direction
        Undefined = 0
        Inbound = 1
        OutBound = 2
    End Enum

    ''' <summary>
    ''' Returns False, the function default, when the call throws.
    ''' </summary>
    Public Function CheckConnection() As Boolean
        Try
            CheckConnection = ws.IsWebServiceUp
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Stamps the current time in UTC. BatchID, GPS and Direction keep their proxy defaults. strErr
    ''' is only written on failure and is never cleared.
    ''' </summary>
    Public Function UpdateRFiD(strTagNo As String, strRFIDCode As String, strDeviceCode As String, strRegoNumber As String, ByRef strErr As String) As Boolean
        Try
            wsBaleTags = New au.com.elrovio.mail.BaleTags
            wsBaleTag = New au.com.elrovio.mail.BaleTag

            wsBaleTag.TagNo = strTagNo
            wsBaleTag.RFIDNo = strRFIDCode
            wsBaleTag.DeviceCode = strDeviceCode
            wsBaleTag.DateTime = Now.ToUniversalTime
            wsBaleTag.RegoNo = strRegoNumber

            wsBaleTags.BaleTag = wsBaleTag

            UpdateRFiD = ws.InsertRFTag(wsBaleTags)
        Catch ex As Exception
            strErr = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' ToUniversalTime treats a Local or Unspecified date as local time and leaves a Utc date
    ''' unchanged.
    ''' </summary>
    Public Function Insert(ByVal strRFiD As String, lngBatchID As Long, strDeviceCode As String, dtDateTime As Date, _
                    decGPSLatitude As Decimal, decGPSLongitude As Decimal, intDirection As Direction, strTagNo As String, _
                    strRegoNumber As String, ByRef strErr As String) As Boolean
        Try
            wsBaleTags = New au.com.elrovio.mail.BaleTags
            wsBaleTag = New au.com.elrovio.mail.BaleTag

            wsBaleTag.RFIDNo = strRFiD
            wsBaleTag.BatchID = lngBatchID
            wsBaleTag.DeviceCode = strDeviceCode
            wsBaleTag.DateTime = dtDateTime.ToUniversalTime
            wsBaleTag.GPSLatitude = decGPSLatitude
            wsBaleTag.GPSLongitude = decGPSLongitude
            wsBaleTag.Direction = intDirection
            wsBaleTag.TagNo = strTagNo
            wsBaleTag.RegoNo = strRegoNumber

            wsBaleTags.BaleTag = wsBaleTag

            Insert = ws.InsertRFTag(wsBaleTags)
        Catch ex As Exception
            strErr = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Sends only the RFID number and device code.
    ''' </summary>
    Public Function wsQuery(strRFIDCode As String, strDeviceCode As String, ByRef strErr As String) As Boolean
        Try
            wsBaleTags = New au.com.elrovio.mail.BaleTags
            wsBaleTag = New au.com.elrovio.mail.BaleTag

            wsBaleTag.RFIDNo = strRFIDCode
            wsBaleTag.DeviceCode = strDeviceCode

            wsBaleTags.BaleTag = wsBaleTag

            wsQuery = ws.QueryRFTag(wsBaleTags)
        Catch ex As Exception
            strErr = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Runs only when the service reports itself up. Returns False if it is down, the sync fails,
    ''' or any bale update throws.
    ''' </summary>
    Public Function RequestARGT(strDeviceCode As String, ByRef strErr As String) As Boolean
        Dim strRFIDNo As String = ""
        Dim strSite As String = ""
        Dim strTagNo As String = ""
        Dim strLotNo As String = ""
        Dim bolInactive As Boolean = False
        Dim strARGTStatus As String = ""
        Dim strARGTLevel As String = ""
        Dim guiTagID As Guid
        Dim arrSqlParameters() As SqlParameter

        Try
            wsSynchBales = New au.com.elrovio.mail.SyncBales
            wsSyncBale = New au.com.elrovio.mail.SyncBale

            If CheckConnection() Then
                RequestARGT = ws.SyncARGT(strDeviceCode, wsSynchBales)

                If RequestARGT Then
                    'loop through each bale and update the database with the ARGT data
                    Using cnn = New SqlConnection(g_strConnectionString)
                        cnn.Open()

                        ' A SyncBale array of Nothing makes Length throw, which ends up in strErr.
                        For intCounter As Integer = 0 To wsSynchBales.SyncBale.Length - 1
                            strRFIDNo = wsSynchBales.SyncBale(intCounter).RFIDNo
                            strSite = wsSynchBales.SyncBale(intCounter).Site
                            strTagNo = wsSynchBales.SyncBale(intCounter).TagNo
                            strLotNo = wsSynchBales.SyncBale(intCounter).LotNo
                            bolInactive = wsSynchBales.SyncBale(intCounter).Inactive
                            strARGTStatus = wsSynchBales.SyncBale(intCounter).ARGTStatus
                            strARGTLevel = wsSynchBales.SyncBale(intCounter).ARGTLevel
                            ' Tags are matched by TagNo on the already open connection.
                            guiTagID = clsDbhTag.GetID(cnn, strTagNo)

                            ' ReDim (3) gives four slots, 0 to 3, one per parameter.
                            ReDim arrSqlParameters(3)
                            arrSqlParameters(0) = New SqlParameter("@TagLocationCode", strSite)
                            arrSqlParameters(1) = New SqlParameter("@TagLotNo", strLotNo)
                            arrSqlParameters(2) = New SqlParameter("@TagTestResult", strARGTStatus)
                            arrSqlParameters(3) = New SqlParameter("@TagLevel", strARGTLevel)
                            ' Each bale is updated separately, so an exception stops the loop and
                            ' leaves the earlier bales updated.
                            clsDbhTag.Update(cnn, guiTagID, arrSqlParameters)

                        Next
                        cnn.Close()


                    End Using


                End If
            End If

        Catch ex As Exception
            strErr = ex.Message
        End Try
    End Function

End Class
