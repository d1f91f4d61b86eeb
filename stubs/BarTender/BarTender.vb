' Stand-in for BarTender (label printing program): takes /F="format" /P /X, reads a plain text format
' (Data=<csv>, Printer=<name>, Label=<text with {Field}>) and "prints" one line per CSV row to <csv folder>/Printed/.
Imports System.IO

Module BarTender
    Function Main(args As String()) As Integer
        Dim strFormat As String = Nothing, blnPrint As Boolean
        For Each a In args
            If a.StartsWith("/F=", StringComparison.OrdinalIgnoreCase) Then strFormat = a.Substring(3).Trim(""""c)
            If a.Equals("/P", StringComparison.OrdinalIgnoreCase) Then blnPrint = True
        Next
        Try
            If strFormat Is Nothing Then Throw New Exception("no /F=<format file> given")
            strFormat = FixPath(strFormat)
            If Not File.Exists(strFormat) Then Throw New Exception("format file not found: " & strFormat)
            Dim kv = File.ReadAllLines(strFormat).Where(Function(l) l.Contains("=")).
                ToDictionary(Function(l) l.Substring(0, l.IndexOf("="c)).Trim().ToLower(), Function(l) l.Substring(l.IndexOf("="c) + 1).Trim())
            If Not kv.ContainsKey("data") OrElse kv("data") = "" Then Throw New Exception("no Data line in " & strFormat)
            Dim strData = Path.GetFullPath(FixPath(kv("data")))
            If Not File.Exists(strData) Then Throw New Exception("data file not found: " & strData)
            Dim lines = File.ReadAllLines(strData).Where(Function(l) l <> "").ToArray()
            If lines.Length = 0 Then Throw New Exception("data file has no header: " & strData)
            Dim cols = lines(0).Split(","c).Select(Function(c) c.Trim()).ToList()
            Dim strLabel = If(kv.ContainsKey("label"), kv("label"), "")
            Dim strPrinter = If(kv.ContainsKey("printer"), kv("printer"), "")
            For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(strLabel, "\{([^}]*)\}")
                If Not cols.Contains(m.Groups(1).Value) Then Throw New Exception("unknown field {" & m.Groups(1).Value & "} in " & strFormat)
            Next
            Dim strName = Path.GetFileNameWithoutExtension(strFormat)
            If Not blnPrint Then Console.WriteLine("BarTender: opened " & strName & ", nothing printed (no /P)") : Return 0
            Dim outLines As New List(Of String)
            For Each l In lines.Skip(1)
                Dim vals = l.Trim().Substring(1, l.Trim().Length - 2).Split(New String() {""","""}, StringSplitOptions.None)
                Dim s = strLabel
                For i = 0 To cols.Count - 1
                    s = s.Replace("{" & cols(i) & "}", If(i < vals.Length, vals(i).Replace("""""", """"), ""))
                Next
                outLines.Add(s)
            Next
            Dim strDir = Path.Combine(Path.GetDirectoryName(strData), "Printed")
            Directory.CreateDirectory(strDir)
            Dim strFile = strName & If(strPrinter = "", "", "-" & strPrinter) & "-" & Now.ToString("yyyyMMdd-HHmmss-fff")
            strFile = Path.Combine(strDir, String.Concat(strFile.Select(Function(c) If(Path.GetInvalidFileNameChars().Contains(c) OrElse c = "\"c, "_"c, c))) & ".txt")
            File.WriteAllLines(strFile, outLines)
            Console.WriteLine("BarTender: printed " & outLines.Count & " label(s) of " & strName & If(strPrinter = "", "", " on " & strPrinter) & " to " & strFile)
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("BarTender: " & ex.Message)
            Return 1
        End Try
    End Function

    Function FixPath(p As String) As String
        Return p.Replace("\"c, Path.DirectorySeparatorChar)
    End Function
End Module
