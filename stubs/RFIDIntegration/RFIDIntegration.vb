' Stand-in for the Dynamics NAV codeunit web service RFIDIntegration: SOAP 1.1 (document/literal, wrapped) over HttpListener.
' Usage: RFIDIntegration <http://127.0.0.1:port/> <dataFolder>. Kept tags go to BaleTags.txt, SyncARGT answers from TestResults.txt.
Imports System.IO
Imports System.Net
Imports System.Text

Module RFIDIntegration
    ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    ReadOnly CU As XNamespace = "urn:microsoft-dynamics-schemas/codeunit/RFIDIntegration"
    ReadOnly BT As XNamespace = "urn:microsoft-dynamics-nav/xmlports/BaleTag"
    ReadOnly SB As XNamespace = "urn:microsoft-dynamics-nav/xmlports/SyncBale"
    ReadOnly TagFields As String() = Split("RFIDNo Site BatchID DeviceCode DateTime GPSLatitude GPSLongitude Direction TagNo LotNo Inactive SubareaNo GroupNo BaleNo ARGTStatus ARGTLevel Season GrowerNo GrowerName Paddock RegoNo")
    ReadOnly SyncFields As String() = Split("RFIDNo Site TagNo LotNo Inactive ARGTStatus ARGTLevel RegoNo")
    Dim TagsFile, ResultsFile As String

    Sub Main(args As String())
        If args.Length < 2 Then Console.Error.WriteLine("usage: RFIDIntegration <http://127.0.0.1:port/> <dataFolder>") : Environment.Exit(2)
        Directory.CreateDirectory(args(1))
        TagsFile = Path.Combine(args(1), "BaleTags.txt")
        ResultsFile = Path.Combine(args(1), "TestResults.txt")
        If Not File.Exists(ResultsFile) Then File.WriteAllText(ResultsFile, Join(SyncFields, vbTab) & vbLf)
        Dim l As New HttpListener
        l.Prefixes.Add(If(args(0).EndsWith("/"), args(0), args(0) & "/"))
        l.Start()
        Console.WriteLine("RFIDIntegration listening on " & args(0) & ", data in " & args(1))
        Do
            Dim c = l.GetContext(), body As XElement, code = 200
            Try
                body = Handle(c.Request)
            Catch ex As SoapFault
                body = Fault("soap:Client", ex.Message) : code = 500
            Catch ex As Exception
                body = Fault("soap:Server", ex.Message) : code = 500
            End Try
            Dim b = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" &
                New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap), New XElement(Soap + "Body", body)).ToString(SaveOptions.DisableFormatting))
            c.Response.StatusCode = code
            c.Response.ContentType = "text/xml; charset=utf-8"
            c.Response.ContentLength64 = b.Length
            c.Response.OutputStream.Write(b, 0, b.Length)
            c.Response.Close()
        Loop
    End Sub

    Class SoapFault
        Inherits Exception
        Sub New(msg As String)
            MyBase.New(msg)
        End Sub
    End Class

    Function Fault(code As String, msg As String) As XElement
        Console.WriteLine("fault: " & msg)
        Return New XElement(Soap + "Fault", New XElement("faultcode", code), New XElement("faultstring", msg), New XElement("detail"))
    End Function

    Function Handle(rq As HttpListenerRequest) As XElement
        Dim req As XElement = Nothing
        Try
            req = XDocument.Load(rq.InputStream).Root.Element(Soap + "Body").Elements().First()
        Catch
            Throw New SoapFault("Request is not a SOAP 1.1 envelope")
        End Try
        Dim op = If(rq.Headers("SOAPAction"), "").Trim(""""c)
        op = If(op = "", req.Name.LocalName, op.Substring(op.LastIndexOfAny(":/".ToCharArray) + 1))
        Console.WriteLine(Now.ToString("s") & " " & op)
        Dim tag = req.Element(CU + "baleTag")?.Element(BT + "BaleTag")
        Select Case op
            Case "IsWebServiceUp"
                Return Result(op, True)
            Case "InsertRFTag"
                If tag Is Nothing Then Throw New SoapFault("baleTag/BaleTag is missing")
                If Not File.Exists(TagsFile) Then File.WriteAllText(TagsFile, Join(TagFields, vbTab) & vbLf)
                File.AppendAllText(TagsFile, Join(TagFields.Select(Function(f) Clean(tag.Element(BT + f)?.Value)).ToArray, vbTab) & vbLf)
                Return Result(op, True, New XElement(CU + "baleTag", tag))
            Case "QueryRFTag"
                Dim no = tag?.Element(BT + "RFIDNo")?.Value
                Dim r = ReadRows(TagsFile).LastOrDefault(Function(d) d.ContainsKey("RFIDNo") AndAlso d("RFIDNo") = no)
                If r Is Nothing Then Return Result(op, False, req.Element(CU + "baleTag"))
                Return Result(op, True, New XElement(CU + "baleTag", New XElement(BT + "BaleTag",
                    From f In TagFields Where r.ContainsKey(f) AndAlso r(f) <> "" Select New XElement(BT + f, If(f = "Inactive", Bool(r(f)), r(f))))))
            Case "SyncARGT"
                Dim rows = ReadRows(ResultsFile)
                Return Result(op, rows.Count > 0, New XElement(CU + "syncBale",
                    From d In rows Select New XElement(SB + "SyncBale",
                        From f In SyncFields Where f = "Inactive" OrElse (d.ContainsKey(f) AndAlso d(f) <> "")
                        Select New XElement(SB + f, If(f = "Inactive", Bool(If(d.ContainsKey(f), d(f), "")), d(f))))))
        End Select
        Throw New SoapFault("Unknown operation '" & op & "'")
    End Function

    Function Result(op As String, value As Boolean, Optional extra As XElement = Nothing) As XElement
        Return New XElement(CU + (op & "_Result"), New XElement(CU + "return_value", If(value, "true", "false")), extra)
    End Function

    Function Clean(s As String) As String
        Return If(s, "").Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
    End Function

    Function Bool(s As String) As String
        Return If("true 1 yes y".Split(" "c).Contains(s.Trim.ToLowerInvariant), "true", "false")
    End Function

    ' Rows of a tab-separated file whose first line names the fields; blank lines are skipped.
    Function ReadRows(file As String) As List(Of Dictionary(Of String, String))
        Dim rows As New List(Of Dictionary(Of String, String))
        If Not IO.File.Exists(file) Then Return rows
        Dim lines = IO.File.ReadAllLines(file).Where(Function(x) x.Trim <> "").ToArray
        If lines.Length = 0 Then Return rows
        Dim head = lines(0).Split(vbTab(0)).Select(Function(h) h.Trim).ToArray
        For Each ln In lines.Skip(1)
            Dim v = ln.Split(vbTab(0)), d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For i = 0 To head.Length - 1
                d(head(i)) = If(i < v.Length, v(i).Trim, "")
            Next
            rows.Add(d)
        Next
        Return rows
    End Function
End Module
