Imports System.IO.Compression

''' <summary>Tag files imported into hTag, and labels printed through the BarTender stand-in.</summary>
Public Class LabelCsvTests

    <Fact>
    Public Sub WriteData_ReplacesTheFileWithHeaderAndQuotedValues()
        Dim strPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"), "csvLabel.csv")
        Dim ds As New DataSet
        ds.Tables.Add("Labels").Columns.AddRange({New DataColumn("TagNo"), New DataColumn("RFiD")})
        ds.Tables(0).Rows.Add("T1", "E200")
        Assert.True(New clsCSVFormat(ds, strPath).writeData())

        ds.Tables(0).Rows(0)("TagNo") = "T2"
        Assert.True(New clsCSVFormat(ds, strPath).writeData())

        Assert.Equal({"TagNo,RFiD", """T2"",""E200"""}, File.ReadAllLines(strPath))

        ' A bare file name is written in the working folder, and quotes in a value are doubled.
        ds.Tables(0).Rows(0)("TagNo") = "5"" wide"
        Assert.True(New clsCSVFormat(ds, "csvBare.csv").writeData())
        Assert.Equal({"TagNo,RFiD", """5"""" wide"",""E200"""}, File.ReadAllLines("csvBare.csv"))
    End Sub

    <Fact>
    Public Sub CsvTagFile_IsImportedIntoHTag()
        NewDatabase()
        Dim strPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".csv")
        Call New clsCSVFormat(TagFile("T30", "T31"), strPath).writeData()
        Dim ds As DataSet = New clsGeneralMethods().ConvertcsvToDataset(strPath, "Tag", ",")
        Assert.Equal("Tag", ds.Tables(0).TableName)
        clsDbhTag.Import(ds)
        AssertImported("T30", "T31")

        ' A row that cannot be imported stops the import with its tag number.
        ds = TagFile("T32")
        ds.Tables(0).Rows(0)("Grower Name") = DBNull.Value
        Assert.Contains("T32", Assert.Throws(Of ApplicationException)(Sub() clsDbhTag.Import(ds)).Message)
    End Sub

    <Fact>
    Public Sub ExcelTagFile_IsImportedIntoHTag()
        NewDatabase()
        Dim strPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xlsx")
        WriteXlsx(strPath, TagFile("T40", "T41").Tables(0))
        clsDbhTag.Import(New clsGeneralMethods().ReadExcelIntoDataset(strPath))
        AssertImported("T40", "T41")
    End Sub

    Private Shared Sub AssertImported(ByVal ParamArray strTagNos() As String)
        Dim rows As DataRowCollection = Query("SELECT TagTagNo, TagGrowerName, TagGrowerNo, TagSeason, TagDescription FROM hTag ORDER BY TagTagNo")
        Assert.Equal(strTagNos, rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal({"Smith", "77", "2026", "Oaten hay"}, rows(0).ItemArray.Skip(1).Select(Function(o) CStr(o)))
    End Sub

    <Fact>
    Public Sub PrintLabels_GivesBlankTagsAnRFiDPrintsThemAndSendsThem()
        NewDatabase()
        ImportTags("T50", "T51")
        clsDbhTag.Update(clsDbhTag.GetID(Open(), "T51"), New SqlParameter("@TagRFiD", "E2005100"))
        Dim strPrinted As String = Path.Combine("Labels", "Printed")
        If Directory.Exists(strPrinted) Then Directory.Delete(strPrinted, True)

        Using frm As New frmTagsList
            frm.Show()
            frm.btnSelectAll.PerformClick()
            frm.btnPrintLabels.PerformClick()
        End Using

        Dim strRFiD As String = CStr(Query("SELECT TagRFiD FROM hTag WHERE TagTagNo = 'T50'")(0)(0))
        Assert.Equal(24, strRFiD.Length)
        Assert.StartsWith("T50" & clsGeneralMethods.ConvertDateToJulian(Now), strRFiD)
        Dim strLabels() As String = File.ReadAllLines(Directory.GetFiles(strPrinted).Single)
        Assert.Equal(2, strLabels.Length)
        Assert.Contains(strRFiD, strLabels(0))
        Assert.Contains("E2005100", strLabels(1))
        Assert.Contains(SentBaleTags(), Function(t) t("TagNo") = "T50" AndAlso t("RFIDNo") = strRFiD)
        Assert.Equal({True, True}, Query("SELECT TagSentToNav FROM hTag").Cast(Of DataRow).Select(Function(r) CBool(r(0))))
    End Sub

    ''' <summary>Writes the table as the first sheet of an .xlsx file, header row first, values as inline strings.</summary>
    Friend Shared Sub WriteXlsx(ByVal strPath As String, ByVal dt As DataTable)
        Dim sbRows As New Text.StringBuilder
        Dim lstRows As New List(Of Object())({dt.Columns.Cast(Of DataColumn).Select(Function(c) CObj(c.ColumnName)).ToArray})
        lstRows.AddRange(dt.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray))
        For Each objRow As Object() In lstRows
            sbRows.Append("<row>")
            For Each objValue As Object In objRow
                sbRows.Append("<c t=""inlineStr""><is><t>" & Security.SecurityElement.Escape(CStr(objValue)) & "</t></is></c>")
            Next
            sbRows.Append("</row>")
        Next
        Dim dicParts As New Dictionary(Of String, String) From {
            {"[Content_Types].xml", "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/><Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/><Override PartName=""/xl/worksheets/sheet1.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/></Types>"},
            {"_rels/.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""xl/workbook.xml""/></Relationships>"},
            {"xl/workbook.xml", "<workbook xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main"" xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""><sheets><sheet name=""Tags"" sheetId=""1"" r:id=""rId1""/></sheets></workbook>"},
            {"xl/_rels/workbook.xml.rels", "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet"" Target=""worksheets/sheet1.xml""/></Relationships>"},
            {"xl/worksheets/sheet1.xml", "<worksheet xmlns=""http://schemas.openxmlformats.org/spreadsheetml/2006/main""><sheetData>" & sbRows.ToString & "</sheetData></worksheet>"}}
        Using zip As ZipArchive = ZipFile.Open(strPath, ZipArchiveMode.Create)
            For Each kvPart As KeyValuePair(Of String, String) In dicParts
                Using sw As New StreamWriter(zip.CreateEntry(kvPart.Key).Open())
                    sw.Write(kvPart.Value)
                End Using
            Next
        End Using
    End Sub

End Class
