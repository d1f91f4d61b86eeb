''' <summary>The label data file that BarTender prints from.</summary>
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
    End Sub

End Class
