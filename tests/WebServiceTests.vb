''' <summary>The NAV web service through clsWebService against the RFIDIntegration stand-in.</summary>
Public Class WebServiceTests

    <Fact>
    Public Sub CheckConnection_TrueWithTheServiceAndFalseWithout()
        NewDatabase()
        Assert.True(New clsWebService().CheckConnection())
        clsDbhConfiguration.Update("wsURL", New SqlParameter("@ConfigurationValue", "http://127.0.0.1:7099/RFIDIntegration"))
        Assert.False(New clsWebService().CheckConnection())
    End Sub

    <Fact>
    Public Sub InsertAndUpdateRFiD_SendTheReadAndTheTag()
        NewDatabase()
        Dim strRFiD As String = "E2" & Guid.NewGuid.ToString("N").Substring(0, 22).ToUpper
        Dim strErr As String = ""
        Dim dtRead As New Date(2026, 12, 14, 9, 30, 0, DateTimeKind.Local)
        Assert.True(New clsWebService().Insert(strRFiD, 261214093000, "Reader One", dtRead, 0, 0, clsWebService.Direction.Inbound, "T1", "ABC123", strErr), strErr)
        Assert.True(New clsWebService().UpdateRFiD("T2", strRFiD & "X", "Reader One", "", strErr), strErr)

        Dim dicRead As Dictionary(Of String, String) = SentBaleTags().Last(Function(t) t("RFIDNo") = strRFiD)
        Assert.Equal({"261214093000", "Reader One", "1", "T1", "ABC123"}, {dicRead("BatchID"), dicRead("DeviceCode"), dicRead("Direction"), dicRead("TagNo"), dicRead("RegoNo")})
        Assert.Equal(dtRead.ToUniversalTime, Date.Parse(dicRead("DateTime"), Nothing, Globalization.DateTimeStyles.AdjustToUniversal))
        Dim dicTag As Dictionary(Of String, String) = SentBaleTags().Last(Function(t) t("RFIDNo") = strRFiD & "X")
        Assert.Equal({"T2", "Reader One", ""}, {dicTag("TagNo"), dicTag("DeviceCode"), dicTag("Direction")})
    End Sub

    <Fact>
    Public Sub Query_FindsASentTagOnly()
        NewDatabase()
        Dim strRFiD As String = "E2" & Guid.NewGuid.ToString("N").Substring(0, 22).ToUpper
        Dim ws As New clsWebService
        Dim strErr As String = ""
        Assert.False(ws.wsQuery(strRFiD, "Reader One", strErr))
        Assert.True(ws.UpdateRFiD("T3", strRFiD, "Reader One", "", strErr))
        Assert.True(ws.wsQuery(strRFiD, "Reader One", strErr))
    End Sub

    <Fact>
    Public Sub RequestARGT_BringsTestResultsIntoMatchingTags()
        NewDatabase()
        ImportTags("T10", "T11")
        File.WriteAllLines(Path.Combine(RunFolder, "nav", "TestResults.txt"),
                           {"RFIDNo" & vbTab & "Site" & vbTab & "TagNo" & vbTab & "LotNo" & vbTab & "Inactive" & vbTab & "ARGTStatus" & vbTab & "ARGTLevel" & vbTab & "RegoNo",
                            "E2001" & vbTab & "YARD2" & vbTab & "T10" & vbTab & "LOT9" & vbTab & "false" & vbTab & "Positive" & vbTab & "B" & vbTab & ""})
        Dim strErr As String = ""
        Assert.True(New clsWebService().RequestARGT("Reader One", strErr), strErr)
        Dim rows As DataRowCollection = Query("SELECT TagTagNo, TagLocationCode, TagLotNo, TagTestResult, TagLevel FROM hTag ORDER BY TagTagNo")
        Assert.Equal({"T10", "YARD2", "LOT9", "Positive", "B"}, rows(0).ItemArray.Select(Function(o) CStr(o)))
        Assert.Equal({"T11", "12", "LOT1", "Negative", "A"}, rows(1).ItemArray.Select(Function(o) CStr(o)))
    End Sub

    <Fact>
    Public Sub CheckNavision_MarksTheTickedTagsSent()
        NewDatabase()
        ImportTags("T20", "T21")
        Using frm As New frmTagsListCheck
            frm.Show()
            Assert.Equal({Color.Red, Color.Red}, frm.dg.Rows.Select(Function(r) r.Appearance.ForeColor))
            frm.btnCheckNavision.PerformClick()
            Assert.Equal({Color.Blue, Color.Blue}, frm.dg.Rows.Select(Function(r) r.Appearance.ForeColor))
        End Using
        Assert.Equal({True, True}, Query("SELECT TagSentToNav FROM hTag").Cast(Of DataRow).Select(Function(r) CBool(r(0))))
        Assert.Contains(SentBaleTags(), Function(t) t("TagNo") = "T21")
    End Sub

End Class
