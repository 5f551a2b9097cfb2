Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Tasks

' Test peers on 127.0.0.1: a one-session SMTP server and a POP3 server that answer as the code
' under test reads them, and record what the client sent.
Public Class MailPeer
    Implements IDisposable
    ''' <summary>
    ''' Every line received from the client, in order, including AUTH and DATA lines but not the
    ''' message text.
    ''' </summary>
    Public ReadOnly Commands As New List(Of String)
    ''' <summary>
    ''' The message text between DATA and the closing ".", each line ending in CRLF, without the dot
    ''' line.
    ''' </summary>
    Public Data As String = ""
    Public AuthUser As String, AuthPassword As String
    ''' <summary>
    ''' The port actually bound. Passing 0 lets the system choose a free one, which the client must
    ''' then be given.
    ''' </summary>
    Public Port As Integer
    Private ReadOnly Listener As TcpListener
    Private ReadOnly Session As Task

    ''' <summary>
    ''' Binds and starts listening before returning, so a client can connect at once. Session
    ''' accepts one connection only and serves it until serve returns.
    ''' </summary>
    Private Sub New(port As Integer, serve As Action(Of StreamReader, StreamWriter))
        Listener = New TcpListener(IPAddress.Loopback, port)
        ' Allows the fixed POP3 port to be bound again right after an earlier test's sockets
        ' closed.
        Listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Listener.Start()
        Me.Port = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Session = Task.Run(Sub()
                               Using client = Listener.AcceptTcpClient(), stream = client.GetStream(),
                                     reader As New StreamReader(stream, Encoding.ASCII), writer As New StreamWriter(stream, Encoding.ASCII)
                                   writer.NewLine = vbCrLf
                                   ' Each reply reaches the client before the peer blocks on its
                                   ' next read; without flushing, both sides would wait.
                                   writer.AutoFlush = True
                                   serve(reader, writer)
                               End Using
                           End Sub)
    End Sub

    Private Shared Function Decode(text As String) As String
        Return Encoding.UTF8.GetString(Convert.FromBase64String(text))
    End Function

    Public Shared Function Smtp() As MailPeer
        Dim peer As MailPeer = Nothing
        ' peer is used only after a line arrives. By then Smtp has returned, so the captured
        ' variable holds the instance.
        peer = New MailPeer(0, Sub(r, w)
                                   w.WriteLine("220 localhost ESMTP")
                                   Do
                                       Dim line = r.ReadLine()
                                       If line Is Nothing Then Exit Do
                                       peer.Commands.Add(line)
                                       Dim verb = line.Split(" "c)(0).ToUpper()
                                       If verb = "EHLO" Then
                                           ' A multi-line reply: "250-" marks a continuation line
                                           ' and "250 " the last one, which advertises AUTH LOGIN
                                           ' and PLAIN.
                                           w.WriteLine("250-localhost") : w.WriteLine("250 AUTH LOGIN PLAIN")
                                       ElseIf line.ToUpper().StartsWith("AUTH PLAIN ") Then
                                           ' Substring(11) skips "AUTH PLAIN ". The decoded
                                           ' payload is authorization id, NUL, user, NUL,
                                           ' password, so parts 1 and 2 hold user and password.
                                           Dim parts = Decode(line.Substring(11)).Split(ChrW(0))
                                           peer.AuthUser = parts(1) : peer.AuthPassword = parts(2)
                                           w.WriteLine("235 accepted")
                                       ElseIf line.ToUpper().StartsWith("AUTH LOGIN") Then
                                           ' Each challenge is followed by one base64 line from
                                           ' the client: first the user, then the password.
                                           w.WriteLine("334 VXNlcm5hbWU6")
                                           peer.AuthUser = Decode(r.ReadLine())
                                           w.WriteLine("334 UGFzc3dvcmQ6")
                                           peer.AuthPassword = Decode(r.ReadLine())
                                           w.WriteLine("235 accepted")
                                       ElseIf verb = "DATA" Then
                                           w.WriteLine("354 go ahead")
                                           Dim body As New StringBuilder
                                           Do
                                               Dim l = r.ReadLine()
                                               If l = "." Then Exit Do
                                               body.Append(l).Append(vbCrLf)
                                           Loop
                                           peer.Data = body.ToString()
                                           w.WriteLine("250 queued")
                                       ElseIf verb = "QUIT" Then
                                           ' QUIT ends serve, which ends Session, so Finish
                                           ' returns.
                                           w.WriteLine("221 bye") : Exit Do
                                       Else
                                           ' Any other command, such as MAIL FROM or RCPT TO, is
                                           ' accepted with 250.
                                           w.WriteLine("250 ok")
                                       End If
                                   Loop
                               End Sub)
        Return peer
    End Function

    ' Greets, then answers each command with one status line, as Pop3 reads them; RETR sends the given
    ' message as messages 1 and 2, and -ERR for any other. At the command hangUp it closes the connection
    ' unanswered, or for a RETR after the message's text, without its ending ".".
    Public Shared Function Pop3(passReply As String, message As String, Optional hangUp As String = Nothing) As MailPeer
        Dim peer As MailPeer = Nothing
        ' Bound to the standard POP3 port, 110.
        peer = New MailPeer(110, Sub(r, w)
                                     w.WriteLine("+OK POP3 ready")
                                     Do
                                         Dim line = r.ReadLine()
                                         If line Is Nothing Then Exit Do
                                         peer.Commands.Add(line)
                                         ' hangUp is compared with the whole line before any
                                         ' reply, so a session can be cut at an exact command.
                                         If line = hangUp Then
                                             If line.StartsWith("RETR") Then w.WriteLine("+OK message follows") : w.Write(message)
                                             Exit Do
                                         End If
                                         Select Case line.Split(" "c)(0).ToUpper()
                                             Case "PASS" : w.WriteLine(passReply)
                                             ' Two messages of equal size: for a 100-character
                                             ' message the reply is "+OK 2 200".
                                             Case "STAT" : w.WriteLine("+OK 2 " & message.Length * 2)
                                             Case "LIST" : w.WriteLine("+OK 2 messages") : w.WriteLine("1 " & message.Length) : w.WriteLine("2 " & message.Length) : w.WriteLine(".")
                                             ' Substring(5) skips "RETR ". The text is written as
                                             ' given, so it must end in CRLF for the "." to stand
                                             ' on its own line.
                                             Case "RETR" : If CInt(line.Substring(5)) > 2 Then w.WriteLine("-ERR no such message") Else w.WriteLine("+OK message follows") : w.Write(message) : w.WriteLine(".")
                                             Case "DELE" : w.WriteLine("+OK deleted")
                                             Case "QUIT" : w.WriteLine("+OK bye") : Exit Do
                                             Case Else : w.WriteLine("+OK ready")
                                         End Select
                                     Loop
                                 End Sub)
        Return peer
    End Function

    Public Sub Finish()
        ' Fails the test if the client has not quit or disconnected within 10 seconds.
        Assert.True(Session.Wait(10000), "peer session did not end")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops accepting connections; a session already running is not ended by this.
        Listener.Stop()
    End Sub
End Class
