' Stands in for the Alien RFID reader library (nsAlienRFID2.clsReader): only the members ZalbeLio calls.
' Talks to the reader stand-in (stubs/AlienRFID/Reader) over TCP: "login <user> <password>" or "get <name>"
' per line; each answer is text ended by a NUL character.
Imports System.IO
Imports System.Net.Sockets

Namespace nsAlienRFID2
    Public Class clsReader
        Private m_tcp As TcpClient
        Private m_in As StreamReader
        Private m_out As StreamWriter

        ''' <summary>Connects and logs in; throws if nothing answers or the login is refused.</summary>
        Public Sub ConnectAndLogin(ByVal strAddress As String, ByVal intPort As Integer, ByVal strUser As String, ByVal strPassword As String)
            Disconnect()
            Dim tcp As New TcpClient
            Try
                Dim ar As IAsyncResult = tcp.BeginConnect(strAddress, intPort, Nothing, Nothing)
                If Not ar.AsyncWaitHandle.WaitOne(5000) Then Throw New IOException("No answer from " & strAddress & ":" & intPort)
                tcp.EndConnect(ar)
                tcp.ReceiveTimeout = 5000
                tcp.NoDelay = True
                m_tcp = tcp
                m_in = New StreamReader(tcp.GetStream())
                m_out = New StreamWriter(tcp.GetStream()) With {.AutoFlush = True}
                Dim strAnswer As String = Send("login " & strUser & " " & strPassword)
                If strAnswer <> "OK" Then Throw New IOException(strAnswer)
            Catch
                Disconnect()
                tcp.Close()
                Throw
            End Try
        End Sub

        Public Sub Disconnect()
            If m_tcp IsNot Nothing Then m_tcp.Close()
            m_tcp = Nothing
        End Sub

        Public ReadOnly Property ReaderName As String
            Get
                Return Send("get ReaderName")
            End Get
        End Property

        Public ReadOnly Property ReaderNumber As String
            Get
                Return Send("get ReaderNumber")
            End Get
        End Property

        ''' <summary>One "Tag:XXXX XXXX ..., Disc:..., Last:..., Count:n, Ant:n" line per tag (vbCrLf between), or "(No Tags)".</summary>
        Public ReadOnly Property TagList As String
            Get
                Return Send("get TagList")
            End Get
        End Property

        ''' <summary>The input bit mask as "0" to "15".</summary>
        Public ReadOnly Property ExternalInput As String
            Get
                Return Send("get ExternalInput")
            End Get
        End Property

        ''' <summary>Four flags, antennas 0 to 3.</summary>
        Public Function GetAllAntennaStatus() As Boolean()
            Return Send("get AntennaStatus").Select(Function(c) c = "1"c).ToArray()
        End Function

        Private Function Send(ByVal strCommand As String) As String
            If m_tcp Is Nothing Then Throw New InvalidOperationException("Not connected")
            m_out.Write(strCommand & vbLf)
            Dim sb As New System.Text.StringBuilder
            Do
                Dim intChar As Integer = m_in.Read()
                If intChar < 0 Then Throw New IOException("Connection closed by reader")
                If intChar = 0 Then Return sb.ToString()
                sb.Append(ChrW(intChar))
            Loop
        End Function
    End Class
End Namespace
