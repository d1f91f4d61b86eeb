''' <summary>Database set-up, schema update and the reader screen's workers, as Sub Main joins them.</summary>
Public Class StartUpTests

    ''' <summary>The set-up values Sub Main reads before it tries the database.</summary>
    Private Shared Sub ReadSetUpSettings()
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        GetType(mdlStart).GetMethod("GetDatabaseSetUpSettings", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        ' The single edition, and the schema test, create the database the script names; start each test without it.
        SqlConnection.ClearAllPools()
        File.Delete(Path.Combine(RunFolder, "sql", gStrDatabaseName & ".db"))
    End Sub

    <Fact>
    Public Sub SingleEdition_CreatesTheDatabaseOnTheNamedInstance()
        ReadSetUpSettings()
        Dim strErr As String = "", strConnection As String = ""
        Assert.False(clsGeneralMethods.ConnectToDatabase("Data Source=" & Environment.MachineName & "\CYROFEN;Initial Catalog=" & gStrDatabaseName & ";User ID=sa;Password=x"))
        Assert.True(CreateDatabaseForSingle(strErr), strErr)
        Assert.True(CreateTablesForSingle(strErr, strConnection), strErr)
        Assert.StartsWith("Data Source=" & Environment.MachineName & "\CYROFEN;Initial Catalog=ZalbeLio;", strConnection)
        Assert.True(clsGeneralMethods.ConnectToDatabase(strConnection))
        Assert.False(CreateDatabaseForSingle(strErr))
        Assert.Contains("ZalbeLio", strErr)
    End Sub

    <Fact>
    Public Sub EnterpriseEdition_CreatesTheDatabaseOnTheGivenServer()
        ReadSetUpSettings()
        Dim strErr As String = "", strConnection As String = ""
        ' The database is the one typed, not the one the script names.
        Assert.True(CreateDatabaseForEnterprise(strErr, Server, "HayBales2", "sa", "x"), strErr)
        Assert.True(CreateTablesForEnterprise(strErr, strConnection, Server, "HayBales2", "sa", "x"), strErr)
        g_strConnectionString = strConnection
        Assert.Equal(0, Query("SELECT COUNT(*) FROM hTag")(0)(0))
        Assert.False(CreateTablesForEnterprise(strErr, strConnection, Server, "NoSuchDatabase", "sa", "x"))
    End Sub

    <Fact>
    Public Sub SchemaUpdate_AddsTheNewTablesAndColumnsOnce()
        ReadSetUpSettings()
        Dim strErr As String = "", strConnection As String = ""
        Assert.True(CreateDatabaseForEnterprise(strErr, Server, "ZalbeLio", "sa", "x"), strErr)
        Assert.True(CreateTablesForEnterprise(strErr, strConnection, Server, "ZalbeLio", "sa", "x"), strErr)
        g_strConnectionString = strConnection
        Dim fnColumns As Func(Of String, String()) = Function(t) SQLHelper.ExecuteDataSet(g_strConnectionString, CommandType.Text, "SELECT * FROM " & t).Tables(0).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray
        Assert.DoesNotContain("BufferIsSent", fnColumns("hBuffer"))

        SchemaUpdate()
        Assert.Equal({"BufferIsSent", "BufferSentDateTime"}, fnColumns("hBuffer").Skip(fnColumns("hBuffer").Length - 2))
        Assert.Equal({"LoggingID", "LoggingDate", "LoggingMessage"}, fnColumns("xLogging"))
        Assert.Equal({"VehicleID", "VehicleDate", "VehicleRego", "VehicleDriver", "VehicleCarrierNo", "VehicleCarrierName", "VehicleEntryNo", "VehicleRFiDConverted", "VehicleIsPrinted"}, fnColumns("xVehicle"))
        Dim strVersion As String = clsDbhConfiguration.GetValue("Database Version")
        Assert.Equal(FileVersionInfo.GetVersionInfo(GetType(mdlStart).Assembly.Location).ProductVersion, strVersion)

        Dim strBefore As String = String.Join(",", {"hBuffer", "xLogging", "xVehicle"}.SelectMany(fnColumns))
        SchemaUpdate()
        Assert.Equal(strBefore, String.Join(",", {"hBuffer", "xLogging", "xVehicle"}.SelectMany(fnColumns)))
        Assert.Equal(1, Query("SELECT COUNT(*) FROM hConfiguration WHERE ConfigurationKey = 'Database Version'")(0)(0))

        ' A lower version with more digits in a part, as 0.99.99.99 before 1.0.0.0, is updated too.
        clsDbhConfiguration.Update("Database Version", "0.99.99.99", "Database Schema version")
        SchemaUpdate()
        Assert.Equal(strVersion, clsDbhConfiguration.GetValue("Database Version"))
    End Sub

    <Fact>
    Public Sub ReaderScreen_BuffersTheReadersTagsAndUploadsThem()
        NewDatabase()
        Dim strTags() As String = {"E200 3411 B802 0113 0000 " & Guid.NewGuid.ToString("N").Substring(0, 4).ToUpper, "E200 3411 B802 0113 0001 " & Guid.NewGuid.ToString("N").Substring(0, 4).ToUpper}
        Dim strRFiDs() As String = strTags.Select(Function(t) t.Replace(" ", "")).ToArray
        clsDbhDevice.Insert("Reader One", "127.0.0.1", 1, "00-00-00-00-00-00", "alien", "password", "", "I", Now, True, True, 0, 0)
        ' The import worker keeps polling after the form closes: an hour's delay keeps it out of later tests.
        clsDbhConfiguration.Insert("DelayTimer", "3600", " Delay Timer in seconds - import file to copy.")
        ImportTags("T60", "T61")
        clsDbhTag.Update(clsDbhTag.GetID(Open(), "T60"), New SqlParameter("@TagRFiD", strRFiDs(0)))
        clsDbhTag.Update(clsDbhTag.GetID(Open(), "T61"), New SqlParameter("@TagRFiD", strRFiDs(1)))
        ' A tag last buffered inbound before the ReturnTimer is read first: it goes out, and the tags
        ' after it keep the batch's inbound direction.
        Dim strOld As String = "F" & Guid.NewGuid.ToString("N").Substring(0, 23).ToUpper
        clsDbhConfiguration.Insert("ReturnTimer", "10", "Rescan Timer in minutes")
        clsDbhBuffer.Insert(Open(), "OLD", strOld, "Reader One", "1", "I", 0, 0, Now.AddMinutes(-20), True, Now.AddMinutes(-20))
        Dim strTagFile As String = Path.Combine(RunFolder, "reader1.txt")
        Try
            Using frm As New frmMainReader_V2
                frm.Show()
                ' A pass without tags first, so that the batch is running when the tags come.
                WaitFor(Function() False, 3)
                File.WriteAllLines(strTagFile, {strOld}.Concat(strTags))
                Assert.True(WaitFor(Function() CInt(Query("SELECT COUNT(*) FROM hBuffer")(0)(0)) >= 4, 30))
                File.WriteAllText(strTagFile, "")
                ' The upload worker waits a minute between passes; restart it as the menus do.
                CallPrivate(frm, "bg_WebService_Stop")
                WaitFor(Function() Not CBool(frm.GetType().GetField("m_blnExitWebService", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)), 30)
                CallPrivate(frm, "bg_WebService_Start")
                Assert.True(WaitFor(Function() CInt(Query("SELECT COUNT(*) FROM hBuffer WHERE BufferIsSent = 0")(0)(0)) = 0, 60))
                frm.Close()
            End Using
        Finally
            File.WriteAllText(strTagFile, "")
        End Try

        Dim rows As DataRowCollection = Query("SELECT BufferRFID, BufferBatch, BufferDirection, BufferReaderName FROM hBuffer WHERE BufferBatch <> 'OLD' ORDER BY BufferRFID")
        Assert.Equal(strRFiDs.Concat({strOld}), rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).Distinct)
        Assert.Equal({"I", "I", "O"}, rows.Cast(Of DataRow).Select(Function(r) CStr(r(2))))
        Assert.Matches("^\d{12}$", CStr(rows(0)(1)))
        Assert.Equal({"I", "Reader One"}, {CStr(rows(0)(2)), CStr(rows(0)(3))})
        Dim dicSent As Dictionary(Of String, String) = SentBaleTags().Last(Function(t) t("RFIDNo") = strRFiDs(0))
        Assert.Equal({"T60", "1", "Reader One", CStr(rows(0)(1))}, {dicSent("TagNo"), dicSent("Direction"), dicSent("DeviceCode"), dicSent("BatchID")})
    End Sub

    <Fact>
    Public Sub ReaderScreen_ShowsReaderTwoBesideItsAntennasAndSyncsEverySavedHour()
        NewDatabase()
        clsDbhDevice.Insert("Reader Two", "127.0.0.2", 2, "00-00-00-00-00-00", "alien", "password", "", "O", Now, True, True, 0, 0)
        clsDbhConfiguration.Insert("SyncARGTTimer", "1", "Sync ARGT Timer - in number of hours")
        clsDbhConfiguration.Insert("DelayTimer", "3600", " Delay Timer in seconds - import file to copy.")
        Using frm As New frmMainReader_V2
            frm.Show()
            Assert.Equal("Reader Two", frm.lblDeviceName2.Text)
            Dim tmrSync As Timer = frm.GetType().GetProperty("m_tmrARGTSync", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
            Assert.Equal(3600000, tmrSync.Interval)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ImportFolder_TagFileIsImportedLabelledAndRemoved()
        NewDatabase()
        clsDbhConfiguration.Insert("DelayTimer", "1", " Delay Timer in seconds - import file to copy.")
        Dim strImport As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, clsAppConfigSettings.ReadSetting("TagImportPath1"))
        Dim strPrinted As String = Path.Combine("Labels", "Printed")
        If Directory.Exists(strPrinted) Then Directory.Delete(strPrinted, True)
        Directory.CreateDirectory(strImport)
        ' A name in capitals: the file is still removed after its import.
        Dim strFile As String = Path.Combine(strImport, "Import.XLSX")
        File.Delete(strFile)
        LabelCsvTests.WriteXlsx(strFile, TagFile("T70", "T71").Tables(0))

        Using frm As New frmMainReader_V2
            frm.Show()
            Assert.True(WaitFor(Function() Directory.Exists(strPrinted) AndAlso Directory.GetFiles(strPrinted).Length > 0, 60))
            ' A stop is seen while the folder is empty.
            WaitFor(Function() False, 5)
            CallPrivate(frm, "bgImport_Stop")
            Dim bgImport As ComponentModel.BackgroundWorker = frm.GetType().GetProperty("bgImport", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
            Assert.True(WaitFor(Function() Not bgImport.IsBusy, 10))
            frm.Close()
        End Using

        Assert.False(File.Exists(strFile))
        Dim rows As DataRowCollection = Query("SELECT TagTagNo, TagRFiD FROM hTag ORDER BY TagTagNo")
        Assert.Equal({"T70", "T71"}, rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Dim strLabels() As String = File.ReadAllLines(Directory.GetFiles(strPrinted).Single)
        Assert.Equal(2, strLabels.Length)
        Assert.Contains(CStr(rows(1)(1)), strLabels(1))
    End Sub

End Class
