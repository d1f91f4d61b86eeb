' Stand-in for SQL Server's T-SQL dialect: turns the few T-SQL constructs ZalbeLio uses into SQLite SQL, maps column
' types to TDS types and SQLite errors to SQL Server error numbers.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Module Sql
    ReadOnly TokRx As New Regex("\s+|--[^\n]*|/\*.*?\*/|N?'(?:[^']|'')*'|\[[^\]]*\]|""[^""]*""|[\w$#@]+|<>|<=|>=|!=|\|\||.", RegexOptions.Singleline)
    ReadOnly CharTypes As String() = {"CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "UNIQUEIDENTIFIER"}
    Const GuidExpr = "(hex(randomblob(4))||'-'||hex(randomblob(2))||'-'||hex(randomblob(2))||'-'||hex(randomblob(2))||'-'||hex(randomblob(6)))"

    ' Tokens of each statement of a batch (split at ';'), without comments; N'..' loses its N.
    Function Split(sql As String) As List(Of List(Of String))
        Dim r As New List(Of List(Of String)), cur As New List(Of String)
        For Each m As Match In TokRx.Matches(sql)
            Dim t = m.Value
            If t.Trim() = "" OrElse t.StartsWith("--") OrElse t.StartsWith("/*") Then Continue For
            If t = ";" Then
                If cur.Count > 0 Then r.Add(cur) : cur = New List(Of String)
            Else
                cur.Add(If(t.StartsWith("N'"), t.Substring(1), t))
            End If
        Next
        If cur.Count > 0 Then r.Add(cur)
        Return r
    End Function

    Function Join(t As List(Of String)) As String
        Dim sb As New StringBuilder()
        For i = 0 To t.Count - 1
            If i > 0 AndAlso Not ("(),.".Contains(t(i)) OrElse t(i - 1) = "(" OrElse t(i - 1) = ".") Then sb.Append(" "c)
            sb.Append(t(i))
        Next
        Return sb.ToString()
    End Function

    Function MatchingParen(t As List(Of String), k As Integer) As Integer
        Dim d = 0
        For j = k To t.Count - 1
            If t(j) = "(" Then d += 1
            If t(j) = ")" Then d -= 1
            If d = 0 Then Return j
        Next
        Throw New SqlErr(102, "Incorrect syntax near '('.")
    End Function

    Function TopComma(t As List(Of String), a As Integer, e As Integer) As Integer
        Dim d = 0
        For j = a To e - 1
            If t(j) = "(" Then d += 1
            If t(j) = ")" Then d -= 1
            If d = 0 AndAlso t(j) = "," Then Return j
        Next
        Return e
    End Function

    Function IsStr(x As String, ps As Dictionary(Of String, Object)) As Boolean
        Return x.StartsWith("'") OrElse (x.StartsWith("@") AndAlso ps IsNot Nothing AndAlso ps.ContainsKey(x) AndAlso TypeOf ps(x) Is String)
    End Function

    ' TOP (n) -> LIMIT n, CONVERT(DATETIME, x, style) -> cnvdt(x), CONVERT(t, x) -> CAST(x AS t), NewSequentialID()/NEWID() ->
    ' random Guid text, string + -> ||; in CREATE/ALTER TABLE text types compare case-insensitively and numeric(p,s) keeps p and s.
    Function Translate(t As List(Of String), ps As Dictionary(Of String, Object)) As String
        Dim ddl = t.Count > 1 AndAlso (t(0).ToUpperInvariant() = "CREATE" OrElse t(0).ToUpperInvariant() = "ALTER") AndAlso t(1).ToUpperInvariant() = "TABLE"
        Dim limit As String = Nothing, i = 0
        While i < t.Count
            Dim u = t(i).ToUpperInvariant(), nx = If(i + 1 < t.Count, t(i + 1), ""), pv = If(i > 0, t(i - 1).ToUpperInvariant(), "")
            If u = "TOP" AndAlso (pv = "SELECT" OrElse pv = "DISTINCT") Then
                If nx = "(" Then
                    Dim j = MatchingParen(t, i + 1)
                    limit = Join(t.GetRange(i + 2, j - i - 2)) : t.RemoveRange(i, j - i + 1)
                Else
                    limit = nx : t.RemoveRange(i, 2)
                End If
                Continue While
            ElseIf u = "CONVERT" AndAlso nx = "(" Then
                Dim j = MatchingParen(t, i + 1), c = TopComma(t, i + 2, j), c2 = TopComma(t, c + 1, j)
                Dim ty = t.GetRange(i + 2, c - i - 2), rep As New List(Of String)
                If Join(ty).ToUpperInvariant().Contains("DATE") Then
                    rep.AddRange({"cnvdt", "("}) : rep.AddRange(t.GetRange(c + 1, c2 - c - 1)) : rep.Add(")")
                Else
                    rep.AddRange({"CAST", "("}) : rep.AddRange(t.GetRange(c + 1, c2 - c - 1)) : rep.Add("AS") : rep.AddRange(ty) : rep.Add(")")
                End If
                t.RemoveRange(i, j - i + 1) : t.InsertRange(i, rep)
            ElseIf (u = "NEWSEQUENTIALID" OrElse u = "NEWID") AndAlso nx = "(" Then
                t.RemoveRange(i, 3) : t.Insert(i, GuidExpr)
            ElseIf t(i) = "+" AndAlso i > 0 AndAlso (IsStr(t(i - 1), ps) OrElse IsStr(nx, ps)) Then
                t(i) = "||"
            ElseIf ddl AndAlso i > 0 AndAlso Not {"(", ",", "ADD", "TABLE", "COLUMN"}.Contains(pv) Then
                If (u = "NUMERIC" OrElse u = "DECIMAL") AndAlso nx = "(" Then
                    Dim j = MatchingParen(t, i + 1)
                    t(i) = "numeric_" & t(i + 2) & "_" & If(j > i + 3, t(i + 4), "0")
                    t.RemoveRange(i + 1, j - i)
                ElseIf CharTypes.Contains(u) Then
                    Dim j = If(nx = "(", MatchingParen(t, i + 1), i)
                    t(i) = t(i).ToLowerInvariant()
                    t.InsertRange(j + 1, {"COLLATE", "NOCASE"})
                    i = j + 2
                End If
            End If
            i += 1
        End While
        If limit IsNot Nothing Then t.AddRange({"LIMIT", limit})
        Return Join(t)
    End Function

    Function CnvDt(v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return Nothing
        Dim s = Regex.Replace(Convert.ToString(v, Inv).Trim(), "^(\d{4})[./](\d{1,2})[./](\d{1,2})", "$1-$2-$3"), d As Date
        If Not Date.TryParse(s, Inv, DateTimeStyles.None, d) Then Throw New SqlErr(241, "Conversion failed when converting date and/or time from character string.")
        Return DtText(d)
    End Function

    ' Column type from its declared SQL Server type, or for an expression from the values it holds.
    Function ColType(decl As String, rows As List(Of Object()), i As Integer) As Col
        Dim m = Regex.Match(decl.ToLowerInvariant(), "^([a-z0-9]+?)(?:_(\d+)_(\d+))?$"), c As New Col
        Select Case m.Groups(1).Value
            Case "int" : c.Kind = "i"c
            Case "smallint" : c.Kind = "i"c : c.Size = 2
            Case "tinyint" : c.Kind = "i"c : c.Size = 1
            Case "bigint" : c.Kind = "i"c : c.Size = 8
            Case "bit" : c.Kind = "b"c
            Case "float", "real" : c.Kind = "f"c
            Case "datetime", "smalldatetime", "date", "datetime2" : c.Kind = "d"c
            Case "uniqueidentifier" : c.Kind = "g"c
            Case "numeric", "decimal"
                c.Kind = "n"c : c.Scale = 0
                If m.Groups(2).Success Then c.Prec = CByte(m.Groups(2).Value) : c.Scale = CByte(m.Groups(3).Value)
            Case "char", "varchar", "nchar", "nvarchar", "text", "ntext" : c.Kind = "s"c
            Case Else
                Dim v = rows.Select(Function(a) a(i)).FirstOrDefault(Function(x) x IsNot DBNull.Value)
                c.Kind = "i"c
                If rows.Any(Function(a) TypeOf a(i) Is Double) Then
                    c.Kind = "f"c
                ElseIf TypeOf v Is String Then
                    c.Kind = If(Regex.IsMatch(v, "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$"), "d"c, If(Regex.IsMatch(v, "^[0-9A-F]{8}(-[0-9A-F]{4}){3}-[0-9A-F]{12}$"), "g"c, "s"c))
                ElseIf rows.Any(Function(a) TypeOf a(i) Is Long AndAlso (CLng(a(i)) > Integer.MaxValue OrElse CLng(a(i)) < Integer.MinValue)) Then
                    c.Size = 8
                End If
        End Select
        Return c
    End Function

    Function Wrap(e As Exception) As SqlErr
        If TypeOf e Is SqlErr Then Return CType(e, SqlErr)
        Dim m = e.Message
        If TypeOf e Is SqliteException Then m = Regex.Replace(m, "^SQLite Error \d+: '(.*)'\.?$", "$1", RegexOptions.Singleline)
        For Each p In {("^no such table: (?:\w+\.)?(.+)$", 208, "Invalid object name '$1'."),
                       ("^no such column: (.+)$", 207, "Invalid column name '$1'."),
                       ("^table (\S+) already exists$", 2714, "There is already an object named '$1' in the database."),
                       ("^duplicate column name: (.+)$", 2705, "Column names in each table must be unique. Column name '$1' is specified more than once."),
                       ("^UNIQUE constraint failed: (\w+)\..*$", 2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key in object 'dbo.$1'."),
                       ("^NOT NULL constraint failed: (\w+)\.(\w+)$", 515, "Cannot insert the value NULL into column '$2', table '$1'; column does not allow nulls."),
                       ("^near ""(.*)"": syntax error$", 102, "Incorrect syntax near '$1'.")}
            If Regex.IsMatch(m, p.Item1) Then Return New SqlErr(p.Item2, Regex.Replace(m, p.Item1, p.Item3))
        Next
        Return New SqlErr(50000, m)
    End Function
End Module
