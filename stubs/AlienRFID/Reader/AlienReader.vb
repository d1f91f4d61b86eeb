' Stands in for an Alien RFID reader (the device). Serves stubs/AlienRFID/Library's line protocol:
' "login <user> <password>" (alien/password), then "get ReaderName|ReaderNumber|TagList|ExternalInput|AntennaStatus";
' each answer ends with a NUL character.
' Usage: AlienReader <address> <port> <name> <number> <antennas: 4 chars of 0/1, antenna 0 first> <input 0-15> <tag file>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module AlienReader
    Private m_args As String()

    Sub Main(args As String())
        m_args = args
        Dim listener As New TcpListener(IPAddress.Parse(args(0)), CInt(args(1)))
        listener.Start()
        Console.WriteLine("Alien reader " & args(2) & " listening on " & args(0) & ":" & args(1))
        Do
            Dim tcp As TcpClient = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(tcp)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub Serve(tcp As TcpClient)
        Try
            Using tcp
                tcp.NoDelay = True
                Dim sr As New StreamReader(tcp.GetStream())
                Dim sw As New StreamWriter(tcp.GetStream()) With {.AutoFlush = True}
                Dim blnLoggedIn As Boolean = False
                Do
                    Dim strLine As String = sr.ReadLine()
                    If strLine Is Nothing Then Exit Do
                    Dim strParts As String() = strLine.Trim().Split(" "c)
                    Dim strAnswer As String
                    If strParts(0) = "login" Then
                        blnLoggedIn = strLine.Trim() = "login alien password"
                        strAnswer = If(blnLoggedIn, "OK", "Error: Invalid login")
                    ElseIf Not blnLoggedIn Then
                        strAnswer = "Error: Not logged in"
                    Else
                        Select Case strParts.Last()
                            Case "ReaderName" : strAnswer = m_args(2)
                            Case "ReaderNumber" : strAnswer = m_args(3)
                            Case "AntennaStatus" : strAnswer = m_args(4)
                            Case "ExternalInput" : strAnswer = m_args(5)
                            Case "TagList" : strAnswer = TagList()
                            Case Else : strAnswer = "Error: Unknown command"
                        End Select
                    End If
                    sw.Write(strAnswer & ChrW(0))
                    If Not blnLoggedIn Then Exit Do
                Loop
            End Using
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The tags of the tag file in Alien's TagList text, or "(No Tags)".</summary>
    Private Function TagList() As String
        Dim strNow As String = Now.ToString("yyyy\/MM\/dd HH:mm:ss")
        Dim lstTags As New List(Of String)
        If File.Exists(m_args(6)) Then
            For Each strLine As String In File.ReadAllLines(m_args(6))
                Dim strHex As String = strLine.Replace(" ", "").Trim().ToUpperInvariant()
                If strHex = "" Then Continue For
                Dim strGroups As New List(Of String)
                For i As Integer = 0 To strHex.Length - 1 Step 4
                    strGroups.Add(strHex.Substring(i, Math.Min(4, strHex.Length - i)))
                Next
                lstTags.Add("Tag:" & String.Join(" ", strGroups) & ", Disc:" & strNow & ", Last:" & strNow & ", Count:1, Ant:0")
            Next
        End If
        Return If(lstTags.Count = 0, "(No Tags)", String.Join(vbCrLf, lstTags))
    End Function
End Module
