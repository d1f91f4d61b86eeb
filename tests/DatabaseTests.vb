''' <summary>The data layer against the SQL Server stand-in, each test on its own fresh database.</summary>
Public Class DatabaseTests

    <Fact>
    Public Sub Tag_InsertReadUploadAndUpdate()
        NewDatabase()
        Dim dtCreated As New Date(2026, 3, 4, 5, 6, 7)
        Dim guidTagID As Guid
        Using cn As SqlConnection = Open()
            guidTagID = clsDbhTag.Insert(cn, "T100", "", "A1", "12", "3", "P1", 2026, "L1", Nothing, 1, 2, 3, 1, 1, 1.5, 1, 1, "No", "Negative", "Yes",
                                         Nothing, "", "", 77, "Smith", "Back", 0, "", "", dtCreated, dtCreated, "RFiD System", "No", "No", Nothing, False)
            Assert.Equal(guidTagID, clsDbhTag.GetID(cn, "T100"))
            Assert.Equal(Guid.Empty, clsDbhTag.GetID(cn, "T999"))
            Assert.Equal(1, clsDbhTag.GetNoOfBales(cn, "T100"))
            Assert.Equal(0, clsDbhTag.UploadToNav().Tables(0).Rows.Count)

            clsDbhTag.Update(guidTagID, New SqlParameter("@TagRFiD", "E200ABC"), New SqlParameter("@TagDescription", DBNull.Value))
            Assert.True(clsDbhTag.CheckRFiDTag(cn, "E200ABC"))
            Assert.False(clsDbhTag.CheckRFiDTag(cn, "E200ABD"))
            Assert.Equal("T100", clsDbhTag.GetTagNo(cn, "E200ABC"))
        End Using

        Dim row As DataRow = clsDbhTag.UploadToNav().Tables(0).Rows.Cast(Of DataRow).Single
        Assert.Equal(guidTagID, row("TagID"))
        Assert.Equal(False, row("TagSentToNav"))
        Assert.Equal(dtCreated, row("TagDateCreated"))
        Assert.Equal(2026, row("TagSeason"))
        Assert.Equal(1.5, row("TagTotalCoreWgt"))
        Assert.Equal(DBNull.Value, row("TagLevel"))
        Assert.Equal(DBNull.Value, row("TagDescription"))

        clsDbhTag.Update(guidTagID, New SqlParameter("@TagSentToNav", True))
        Assert.Equal(0, clsDbhTag.UploadToNav().Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub Configuration_InsertReadAndUpdate()
        NewDatabase()
        Assert.Null(clsDbhConfiguration.GetValue("ReturnTimer"))
        clsDbhConfiguration.Insert("ReturnTimer", "10", "Rescan Timer in minutes")
        Assert.Equal("10", clsDbhConfiguration.GetValue("ReturnTimer"))
        clsDbhConfiguration.Update("ReturnTimer", New SqlParameter("@ConfigurationValue", 20))
        Assert.Equal("20", clsDbhConfiguration.GetValue("ReturnTimer"))
        clsDbhConfiguration.Update("ReturnTimer", "30", "Rescan")
        Assert.Equal("30", clsDbhConfiguration.GetValue("ReturnTimer"))
        Assert.Equal("Rescan", Query("SELECT ConfigurationDescription FROM hConfiguration WHERE ConfigurationKey = 'ReturnTimer'")(0)(0))
    End Sub

    <Fact>
    Public Sub Logging_WritesAnXLoggingRow()
        NewDatabase()
        Logging("reader 1 started")
        Dim row As DataRow = Query("SELECT LoggingID, LoggingDate, LoggingMessage FROM xLogging")(0)
        Assert.Equal("reader 1 started", row("LoggingMessage"))
        Assert.NotEqual(Guid.Empty, row("LoggingID"))
        Assert.True(Math.Abs((CDate(row("LoggingDate")) - Now).TotalMinutes) < 1)
    End Sub

    <Fact>
    Public Sub ConnectToDatabase_OpensOnlyAnExistingDatabase()
        Dim strName As String = NewDatabase()
        Assert.True(clsGeneralMethods.ConnectToDatabase(ConnectionString(strName)))
        Assert.False(clsGeneralMethods.ConnectToDatabase(ConnectionString("NoSuchDatabase")))
        Assert.False(clsGeneralMethods.ConnectToDatabase(""))
    End Sub

    <Fact>
    Public Sub FailingStatement_ReachesTheCallerAsSqlException()
        NewDatabase()
        Dim ex As SqlException = Assert.Throws(Of SqlException)(Sub() SQLHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, "UPDATE hNoSuchTable SET x = 1"))
        Assert.Contains("hNoSuchTable", ex.Message)
        Dim exWrapped As ApplicationException = Assert.Throws(Of ApplicationException)(Sub() clsDbhTag.Update(Guid.NewGuid, New SqlParameter("@NoSuchColumn", 1)))
        Assert.IsType(Of SqlException)(exWrapped.InnerException)
    End Sub

    <Fact>
    Public Sub DefaultDevice_IsTheReaderWithTheLowestCode()
        NewDatabase()
        clsDbhDevice.Insert("Reader Two", "127.0.0.2", 2, "M2", "alien", "password", "", "O", Now, True, True, 0, 0)
        clsDbhDevice.Insert("Reader One", "127.0.0.1", 1, "M1", "alien", "password", "", "I", Now, True, True, 0, 0)
        Assert.Equal("Reader One", clsDbhDevice.GetDefault())
    End Sub

    <Fact>
    Public Sub TagList_SearchFiltersByTextAndDateRange()
        NewDatabase()
        ImportTags("T200", "T201", "X300")
        clsDbhTag.Update(clsDbhTag.GetID(Open(), "T201"), New SqlParameter("@TagRFiD", "E201"))
        clsDbhTag.Update(clsDbhTag.GetID(Open(), "X300"), New SqlParameter("@TagDateCreated", Now.AddDays(-40)))
        Using frm As New frmTagsList
            frm.dtFrom.Value = Now.AddDays(-1)
            frm.dtTo.Value = Now
            frm.txtTagNo.Text = "T20"
            CallPrivate(frm, "populate_dg")
            Assert.Equal({"T200", "T201"}, frm.dg.Rows.Select(Function(r) CStr(r.Cells("TagTagNo").Value)))

            frm.chkShowOnlyBlankRFiD.Checked = True
            CallPrivate(frm, "populate_dg")
            Assert.Equal({"T200"}, frm.dg.Rows.Select(Function(r) CStr(r.Cells("TagTagNo").Value)))

            frm.chkShowOnlyBlankRFiD.Checked = False
            frm.txtTagNo.Text = ""
            frm.dtFrom.Value = Now.AddDays(-50)
            frm.dtTo.Value = Now.AddDays(-30)
            CallPrivate(frm, "populate_dg")
            Assert.Equal({"X300"}, frm.dg.Rows.Select(Function(r) CStr(r.Cells("TagTagNo").Value)))
        End Using
    End Sub

    <Fact>
    Public Sub Config_BackUpAndRestore()
        Dim strFolder As String = "ZalbeLioTest" & Guid.NewGuid.ToString("N")
        Assert.False(clsGeneralMethods.RestoreConfig(strFolder))
        Dim strMode As String = clsAppConfigSettings.ReadSetting("Mode")
        clsGeneralMethods.BackUpConfig(strFolder)
        Assert.False(clsGeneralMethods.RestoreConfig(strFolder))

        clsAppConfigSettings.WriteSetting("Mode", "user")
        Assert.Equal("user", clsAppConfigSettings.ReadSetting("Mode"))
        Assert.True(clsGeneralMethods.RestoreConfig(strFolder))
        Assert.Equal(strMode, clsAppConfigSettings.ReadSetting("Mode"))
        Assert.Null(clsAppConfigSettings.ReadSetting("NoSuchKey"))
    End Sub

End Class
