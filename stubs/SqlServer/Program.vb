' Stand-in for Microsoft SQL Server (named instance CYROFEN) and its SQL Browser: a TDS 7.4 server on 127.0.0.1
' (port 1433 by default, SSRP on UDP 1434) whose databases are SQLite files <name>.db in the data folder.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Numerics
Imports System.Text
Imports System.Threading
Imports Microsoft.Data.Sqlite

Module Program
    Public DataDir As String, Port As Integer = 1433
    Public ReadOnly DbLock As New Object(), NotSupplied As New Object()
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public Const Instance As String = "CYROFEN"

    Sub Main(args As String())
        If args.Length < 1 Then Console.Error.WriteLine("usage: SqlServer <dataFolder> [port]") : Environment.Exit(2)
        DataDir = Path.GetFullPath(args(0))
        If args.Length > 1 Then Port = CInt(args(1))
        Directory.CreateDirectory(DataDir)
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        If DbPath("master") Is Nothing Then CreateDb("master")
        Dim b As New Thread(AddressOf Browser) With {.IsBackground = True}
        b.Start()
        Dim l As New TcpListener(IPAddress.Loopback, Port)
        l.Start()
        Console.WriteLine("SqlServer stand-in on 127.0.0.1," & Port & " (instance " & Instance & "), data in " & DataDir)
        Do
            Dim s As New Session(l.AcceptTcpClient())
            Dim t As New Thread(AddressOf s.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    ' SQL Browser (SSRP): answers instance look-ups with this server's TCP port.
    Sub Browser()
        Try
            Using u As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
                Do
                    Dim ep As New IPEndPoint(IPAddress.Any, 0)
                    Dim q = u.Receive(ep)
                    If q.Length = 0 OrElse q(0) < 2 OrElse q(0) > 4 Then Continue Do
                    If q(0) = 4 AndAlso Not Encoding.ASCII.GetString(q, 1, q.Length - 1).TrimEnd(ChrW(0)).Equals(Instance, StringComparison.OrdinalIgnoreCase) Then Continue Do
                    Dim r = Encoding.ASCII.GetBytes("ServerName;" & Environment.MachineName.ToUpperInvariant() & ";InstanceName;" & Instance &
                                                    ";IsClustered;No;Version;11.0.2100.60;tcp;" & Port & ";;")
                    Dim p(r.Length + 2) As Byte
                    p(0) = 5 : p(1) = CByte(r.Length And 255) : p(2) = CByte(r.Length >> 8)
                    r.CopyTo(p, 3)
                    u.Send(p, p.Length, ep)
                Loop
            End Using
        Catch ex As Exception
            Console.Error.WriteLine("SQL Browser on UDP 1434 not available: " & ex.Message)
        End Try
    End Sub

    Function DbPath(name As String) As String
        If name = "" OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return Nothing
        For Each f In Directory.GetFiles(DataDir, "*.db")
            If Path.GetFileNameWithoutExtension(f).Equals(name, StringComparison.OrdinalIgnoreCase) Then Return f
        Next
        Return Nothing
    End Function

    Function OpenDb(file As String) As SqliteConnection
        Dim c As New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = file, .Pooling = False}.ToString())
        c.Open()
        Return c
    End Function

    Sub CreateDb(name As String)
        If name = "" OrElse name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Throw New SqlErr(102, "Incorrect syntax near '" & name & "'.")
        Using c = OpenDb(Path.Combine(DataDir, name & ".db")), cmd = c.CreateCommand()
            cmd.CommandText = "PRAGMA user_version=1"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Function DtText(d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function
End Module

Class SqlErr
    Inherits Exception
    Public Num As Integer
    Sub New(n As Integer, m As String)
        MyBase.New(m)
        Num = n
    End Sub
End Class

' Reads TDS request data: RPC parameter type info and values, as SqlClient sends them.
Class TdsReader
    Public M As Byte(), P As Integer
    Sub New(m As Byte(), p As Integer)
        Me.M = m : Me.P = p
    End Sub
    Function B() As Byte
        P += 1 : Return M(P - 1)
    End Function
    Function U16() As Integer
        P += 2 : Return BitConverter.ToUInt16(M, P - 2)
    End Function
    Function I32() As Integer
        P += 4 : Return BitConverter.ToInt32(M, P - 4)
    End Function
    Function Bytes(n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(M, P, r, 0, n) : P += n
        Return r
    End Function
    Function Str(n As Integer) As String
        P += n * 2 : Return Encoding.Unicode.GetString(M, P - n * 2, n * 2)
    End Function

    ' Values are returned in the forms the databases keep: Guid and date as canonical text, bit as 0/1, numbers as Long/Double.
    Function Value() As Object
        Dim t = B(), n As Integer, d As Byte()
        Select Case t
            Case &H26, &H68, &H6D, &H6F, &H24 ' INTN BITN FLTN DATETIMN GUIDN
                B() : n = B()
                If n = 0 Then Return Nothing
                d = Bytes(n)
                Select Case t
                    Case &H26 : Return If(n = 1, CLng(d(0)), If(n = 2, CLng(BitConverter.ToInt16(d, 0)), If(n = 4, CLng(BitConverter.ToInt32(d, 0)), BitConverter.ToInt64(d, 0))))
                    Case &H68 : Return If(d(0) <> 0, 1L, 0L)
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(d, 0)), BitConverter.ToDouble(d, 0))
                    Case &H24 : Return New Guid(d).ToString("D").ToUpperInvariant()
                    Case Else
                        Dim z As New Date(1900, 1, 1)
                        If n = 4 Then Return DtText(z.AddDays(BitConverter.ToUInt16(d, 0)).AddMinutes(BitConverter.ToUInt16(d, 2)))
                        Return DtText(z.AddDays(BitConverter.ToInt32(d, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, 4) * 10 / 3.0)))
                End Select
            Case &H6A, &H6C ' DECIMALN NUMERICN
                B() : B() : Dim sc = B()
                n = B()
                If n = 0 Then Return Nothing
                Dim sg = B(), mag = Bytes(n - 1)
                ReDim Preserve mag(n - 1)
                Return CType(New BigInteger(mag), Double) / 10 ^ sc * If(sg = 0, -1, 1)
            Case &HE7, &HEF, &HA7, &HAF, &H63, &H23 ' NVARCHAR NCHAR VARCHAR CHAR NTEXT TEXT
                If t = &H63 OrElse t = &H23 Then
                    I32() : P += 5 : n = I32()
                    If n = -1 Then Return Nothing
                    d = Bytes(n)
                ElseIf U16() = &HFFFF Then
                    P += 5
                    If BitConverter.ToUInt64(M, P) = UInt64.MaxValue Then P += 8 : Return Nothing
                    P += 8
                    Dim ms As New MemoryStream()
                    Do
                        n = I32()
                        If n = 0 Then Exit Do
                        ms.Write(M, P, n) : P += n
                    Loop
                    d = ms.ToArray()
                Else
                    P += 5 : n = U16()
                    If n = &HFFFF Then Return Nothing
                    d = Bytes(n)
                End If
                Return If(t = &HE7 OrElse t = &HEF OrElse t = &H63, Encoding.Unicode.GetString(d), Encoding.GetEncoding(1252).GetString(d))
        End Select
        Throw New SqlErr(8016, "Parameter data type 0x" & t.ToString("X2") & " is not supported here.")
    End Function
End Class

Class Col
    Public Name As String, Kind As Char, Size As Byte = 4, Prec As Byte = 18, Scale As Byte
End Class

' One client connection: PRELOGIN, LOGIN7, SQL batches and sp_executesql RPCs.
Class Session
    ReadOnly cl As TcpClient, ns As NetworkStream, o As New MemoryStream(), w As BinaryWriter
    Dim db As SqliteConnection
    Shared ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34} ' Latin1 CI_AS, sort id 52 (code page 1252)

    Sub New(c As TcpClient)
        cl = c : cl.NoDelay = True : ns = c.GetStream() : w = New BinaryWriter(o)
    End Sub

    Sub Run()
        Try
            Do
                Dim typ, st As Byte
                Dim m = ReadMsg(typ, st)
                If m Is Nothing Then Exit Do
                If (st And &H18) <> 0 Then w.Write(New Byte() {&HE3, 3, 0, 18, 0, 0}) ' reset connection ack
                Select Case typ
                    Case &H12 : w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 11, 0, 8, 52, 0, 0, 2, 0, 0})
                    Case &H10
                        If Not Login(m) Then Flush() : Exit Do
                    Case 1 : Batch(Encoding.Unicode.GetString(m, BitConverter.ToInt32(m, 0), m.Length - BitConverter.ToInt32(m, 0)), Nothing)
                    Case 3 : Rpc(m)
                    Case 6 : Done(&HFD, &H20, 0, 0)
                    Case Else : ErrorTok(New SqlErr(40000, "TDS request type " & typ & " is not supported.")) : Done(&HFD, 2, 0, 0)
                End Select
                Flush()
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine("Session ended: " & ex.ToString())
        Finally
            cl.Close()
            If db IsNot Nothing Then db.Dispose()
        End Try
    End Sub

    Function ReadMsg(ByRef typ As Byte, ByRef st As Byte) As Byte()
        Dim ms As New MemoryStream(), h(7) As Byte
        Do
            If Not ReadFull(h) Then Return Nothing
            If ms.Length = 0 Then typ = h(0) : st = h(1)
            Dim b((CInt(h(2)) << 8 Or h(3)) - 9) As Byte
            If Not ReadFull(b) Then Return Nothing
            ms.Write(b, 0, b.Length)
            If (h(1) And 1) <> 0 Then Return ms.ToArray()
        Loop
    End Function

    Function ReadFull(b As Byte()) As Boolean
        Dim p = 0
        While p < b.Length
            Dim k = ns.Read(b, p, b.Length - p)
            If k <= 0 Then Return False
            p += k
        End While
        Return True
    End Function

    Sub Flush()
        Dim d = o.ToArray(), r As New MemoryStream(), p = 0, id = 1
        o.SetLength(0)
        Do
            Dim n = Math.Min(4088, d.Length - p)
            r.Write(New Byte() {4, CByte(If(p + n >= d.Length, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 51, CByte(id And 255), 0}, 0, 8)
            r.Write(d, p, n)
            p += n : id += 1
        Loop While p < d.Length
        ns.Write(r.ToArray(), 0, CInt(r.Length))
    End Sub

    Sub Text(s As String)
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Sub BStr(s As String)
        w.Write(CByte(s.Length)) : Text(s)
    End Sub

    Sub EnvChange(typ As Byte, nv As String, ov As String)
        w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 2 * (nv.Length + ov.Length))) : w.Write(typ) : BStr(nv) : BStr(ov)
    End Sub

    Sub Done(tok As Byte, status As Integer, cmd As Integer, count As Long)
        w.Write(tok) : w.Write(CUShort(status)) : w.Write(CUShort(cmd)) : w.Write(count)
    End Sub

    Sub ErrorTok(e As SqlErr, Optional severity As Byte = 16)
        Dim msg = If(e.Message.Length > 2000, e.Message.Substring(0, 2000), e.Message), srv = Environment.MachineName
        w.Write(CByte(&HAA)) : w.Write(CUShort(15 + 2 * (msg.Length + srv.Length)))
        w.Write(e.Num) : w.Write(CByte(1)) : w.Write(severity)
        w.Write(CUShort(msg.Length)) : Text(msg) : BStr(srv) : w.Write(CByte(0)) : w.Write(1)
    End Sub

    Function Login(m As Byte()) As Boolean
        Dim ls = Function(off As Integer) Encoding.Unicode.GetString(m, BitConverter.ToUInt16(m, off), BitConverter.ToUInt16(m, off + 2) * 2)
        Dim name = ls(68)
        If name = "" Then name = "master"
        Dim file = DbPath(name)
        If file Is Nothing Then
            ErrorTok(New SqlErr(4060, "Cannot open database """ & name & """ requested by the login. The login failed."), 11)
            ErrorTok(New SqlErr(18456, "Login failed for user '" & ls(40) & "'."), 14)
            Done(&HFD, 2, 0, 0)
            Return False
        End If
        db = OpenDb(file)
        db.CreateFunction(Of Object, String)("cnvdt", AddressOf Sql.CnvDt)
        EnvChange(1, Path.GetFileNameWithoutExtension(file), "master")
        w.Write(New Byte() {&HE3, 8, 0, 7, 5}) : w.Write(Collation) : w.Write(CByte(0))
        Const pn = "Microsoft SQL Server"
        w.Write(CByte(&HAD)) : w.Write(CUShort(10 + 2 * pn.Length)) : w.Write(New Byte() {1, &H74, 0, 0, 4}) : BStr(pn) : w.Write(New Byte() {11, 0, 8, 52})
        EnvChange(4, BitConverter.ToInt32(m, 8).ToString(Inv), "4096")
        Done(&HFD, 0, 0, 0)
        Return True
    End Function

    Sub Rpc(m As Byte())
        Dim r As New TdsReader(m, BitConverter.ToInt32(m, 0)), vals As New List(Of Object)
        Dim ps As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Try
            Dim nl = r.U16(), proc = If(nl = &HFFFF, If(r.U16() = 10, "sp_executesql", "#proc"), r.Str(nl))
            r.U16()
            While r.P < m.Length AndAlso m(r.P) < &H80
                Dim nm = r.Str(r.B()), st = r.B(), v = r.Value()
                If (st And 2) <> 0 Then v = NotSupplied
                If vals.Count >= 2 Then ps(nm) = v
                vals.Add(v)
            End While
            If Not proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then Throw New SqlErr(2812, "Could not find stored procedure '" & proc & "'.")
        Catch e As Exception
            ErrorTok(Sql.Wrap(e)) : Done(&HFE, 2, 0, 0)
            Return
        End Try
        Batch(CStr(vals(0)), ps)
    End Sub

    ' Runs the statements of a batch (ps is Nothing) or of an sp_executesql call, stopping at the first error.
    Sub Batch(text As String, ps As Dictionary(Of String, Object))
        Dim rpc = ps IsNot Nothing, tok As Byte = If(rpc, &HFF, &HFD), fail = False
        Dim stmts = Sql.Split(text)
        SyncLock DbLock
            For i = 0 To stmts.Count - 1
                Dim mark = o.Length
                Try
                    Exec(stmts(i), ps, tok, If(rpc OrElse i < stmts.Count - 1, 1, 0))
                Catch e As Exception
                    Console.Error.WriteLine("SQL error: " & e.Message & vbLf & "  in: " & Sql.Join(stmts(i)))
                    o.SetLength(mark)
                    ErrorTok(Sql.Wrap(e)) : fail = True
                    If Not rpc Then Done(&HFD, 2, 0, 0)
                    Exit For
                End Try
            Next
        End SyncLock
        If rpc Then
            w.Write(CByte(&H79)) : w.Write(0) : Done(&HFE, If(fail, 2, 0), 0, 0)
        ElseIf stmts.Count = 0 Then
            Done(&HFD, 0, 0, 0)
        End If
    End Sub

    Sub Exec(t As List(Of String), ps As Dictionary(Of String, Object), tok As Byte, more As Integer)
        Dim k = t(0).ToUpperInvariant()
        If k = "SET" Then Done(tok, more, 0, 0) : Return
        If k = "CREATE" AndAlso t.Count > 2 AndAlso t(1).ToUpperInvariant() = "DATABASE" Then
            Dim n = t(2).Trim("["c, "]"c, """"c)
            If DbPath(n) IsNot Nothing Then Throw New SqlErr(1801, "Database '" & n & "' already exists. Choose a different database name.")
            CreateDb(n) : Done(tok, more, 0, 0)
            Return
        End If
        Using cmd = db.CreateCommand()
            cmd.CommandText = Sql.Translate(t, ps)
            For Each x In t
                If x.StartsWith("@") AndAlso Not x.StartsWith("@@") AndAlso Not cmd.Parameters.Contains(x) Then
                    Dim v As Object = Nothing
                    If ps Is Nothing OrElse Not ps.TryGetValue(x, v) Then Throw New SqlErr(137, "Must declare the scalar variable """ & x & """.")
                    If v Is NotSupplied Then Throw New SqlErr(8178, "The parameterized query expects the parameter '" & x & "', which was not supplied.")
                    cmd.Parameters.AddWithValue(x, If(v, DBNull.Value))
                End If
            Next
            Using r = cmd.ExecuteReader()
                If r.FieldCount > 0 Then
                    Result(r, tok, more)
                Else
                    Dim c = Array.IndexOf({"INSERT", "DELETE", "UPDATE"}, k)
                    If c >= 0 Then Done(tok, more Or &H10, &HC3 + c, r.RecordsAffected) Else Done(tok, more, 0, 0)
                End If
            End Using
        End Using
    End Sub

    Sub Result(r As SqliteDataReader, tok As Byte, more As Integer)
        Dim n = r.FieldCount, rows As New List(Of Object()), cols(n - 1) As Col, decl(n - 1) As String
        For i = 0 To n - 1
            Try
                decl(i) = r.GetDataTypeName(i).Trim() ' SQLite's own upper-case names: an expression, typed by its values
                If {"INTEGER", "REAL", "TEXT", "BLOB"}.Contains(decl(i)) Then decl(i) = ""
            Catch
                decl(i) = ""
            End Try
        Next
        While r.Read()
            Dim a(n - 1) As Object
            r.GetValues(a) : rows.Add(a)
        End While
        w.Write(CByte(&H81)) : w.Write(CUShort(n))
        For i = 0 To n - 1
            Dim c = Sql.ColType(decl(i), rows, i)
            c.Name = r.GetName(i) : cols(i) = c
            w.Write(0) : w.Write(CUShort(1))
            Select Case c.Kind
                Case "i"c : w.Write(New Byte() {&H26, c.Size})
                Case "b"c : w.Write(New Byte() {&H68, 1})
                Case "f"c : w.Write(New Byte() {&H6D, 8})
                Case "d"c : w.Write(New Byte() {&H6F, 8})
                Case "g"c : w.Write(New Byte() {&H24, 16})
                Case "n"c : w.Write(New Byte() {&H6C, 17, c.Prec, c.Scale})
                Case Else : w.Write(CByte(&HE7)) : w.Write(CUShort(8000)) : w.Write(Collation)
            End Select
            BStr(c.Name)
        Next
        For Each a In rows
            w.Write(CByte(&HD1))
            For i = 0 To n - 1
                Dim v = a(i), c = cols(i)
                If v Is DBNull.Value Then
                    If c.Kind = "s"c Then w.Write(CUShort(&HFFFF)) Else w.Write(CByte(0))
                    Continue For
                End If
                Select Case c.Kind
                    Case "i"c
                        w.Write(c.Size)
                        Select Case c.Size
                            Case 1 : w.Write(CByte(v))
                            Case 2 : w.Write(CShort(v))
                            Case 4 : w.Write(CInt(v))
                            Case Else : w.Write(CLng(v))
                        End Select
                    Case "b"c : w.Write(CByte(1)) : w.Write(CByte(If(CBool(v), 1, 0)))
                    Case "f"c : w.Write(CByte(8)) : w.Write(CDbl(v))
                    Case "d"c
                        Dim d = Date.Parse(CStr(v), Inv), t300 = CLng(Math.Round(d.TimeOfDay.Ticks * 3 / 100000.0)), days = (d.Date - New Date(1900, 1, 1)).Days
                        If t300 >= 25920000 Then t300 = 0 : days += 1
                        w.Write(CByte(8)) : w.Write(days) : w.Write(CUInt(t300))
                    Case "g"c : w.Write(CByte(16)) : w.Write(Guid.Parse(CStr(v)).ToByteArray())
                    Case "n"c
                        Dim dv = Math.Round(CDec(v), c.Scale), u(15) As Byte
                        BigInteger.Abs(New BigInteger(dv * CDec(10 ^ c.Scale))).ToByteArray(True).CopyTo(u, 0)
                        w.Write(CByte(17)) : w.Write(CByte(If(dv < 0, 0, 1))) : w.Write(u)
                    Case Else
                        Dim s = Convert.ToString(v, Inv)
                        w.Write(CUShort(s.Length * 2)) : Text(s)
                End Select
            Next
        Next
        Done(tok, more Or &H10, &HC1, rows.Count)
    End Sub
End Class
