''' <summary>
''' Exercises the SmsMessage.Pop3 client against MailPeer, a POP3 peer on the loopback address that
''' answers the password with a given line, serves the given message and records each command it
''' receives. Each test calls connect before any other client call, and calls peer.Finish before
''' reading peer.Commands. connect reports its outcome as an integer code, checked here for a
''' successful login, a refused login, a missing peer and a closed connection.
''' </summary>
Public Class Pop3Tests

    ''' <summary>
    ''' Headers and body are split by the empty line; the parsed header values keep the space after
    ''' each colon, as the final assertion shows.
    ''' </summary>
    Private Const Mail As String = "From: alerts@example.org" & vbCrLf & "To: ops@example.org" & vbCrLf &
        "Subject: Purge report" & vbCrLf & "Date: Mon, 14 Dec 2026 10:00:00 +0000" & vbCrLf & vbCrLf &
        "3 documents purged" & vbCrLf

    <Fact>
    Public Sub ConnectGetDeleteQuit()
        Dim msg As SmsMessage.Pop3.Message
        Using peer = MailPeer.Pop3("+OK logged in", Mail)
            Dim pop As New SmsMessage.Pop3 With {.ServerAddress = "127.0.0.1", .Username = "ops", .Password = "pw"}
            Assert.Equal(2, pop.connect())
            msg = pop.GetMessage(1)
            ' Asking for message 3 throws instead of returning an empty message, and the RETR 3
            ' command still appears in the recorded list.
            Assert.Equal("Invalid Message Format", Assert.Throws(Of Exception)(Function() pop.GetMessage(3)).Message)
            Assert.Equal(11, pop.DeleteMessage(1))
            Assert.Equal("+OK bye", pop.Quit())
            peer.Finish()

            Assert.Equal({"USER ops", "PASS pw", "STAT", "LIST", "RETR 1", "RETR 3", "DELE 1", "QUIT"}, peer.Commands)
        End Using
        ' msg is read after the peer is disposed, so GetMessage has already filled every field
        ' before returning.
        Assert.Equal({" alerts@example.org", " ops@example.org", " Purge report", " Mon, 14 Dec 2026 10:00:00 +0000", "3 documents purged" & vbCrLf},
                     {msg._From, msg._To, msg._Subject, msg._Date, msg._Body})
    End Sub

    <Fact>
    Public Sub Connect_ReturnsANegativeCodeOnRefusal()
        Using peer = MailPeer.Pop3("-ERR bad password", Mail)
            Dim pop As New SmsMessage.Pop3 With {.ServerAddress = "127.0.0.1", .Username = "ops", .Password = "wrong"}
            Assert.Equal(-3, pop.connect())
            pop.Quit()
            peer.Finish()
        End Using
        ' With no peer running, connect returns -1 instead of throwing.
        Assert.Equal(-1, New SmsMessage.Pop3 With {.ServerAddress = "127.0.0.1"}.connect())
    End Sub

    ' Connect reads the whole message listing, so the next command reads its own reply.
    <Fact>
    Public Sub ConnectReadsTheWholeListing()
        Using peer = MailPeer.Pop3("+OK logged in", Mail)
            Dim pop As New SmsMessage.Pop3 With {.ServerAddress = "127.0.0.1", .Username = "ops", .Password = "pw"}
            Assert.Equal(2, pop.connect())
            Assert.Equal("+OK bye", pop.Quit())
            peer.Finish()
        End Using
    End Sub

    ' A server that closes the connection, at login or inside a message, ends the call as a failure.
    <Fact>
    Public Sub AClosedConnectionEndsTheCallAsAFailure()
        Using peer = MailPeer.Pop3("+OK logged in", Mail, "PASS pw")
            ' Running on a task lets a hung connect fail the wait assertion instead of blocking
            ' the test run.
            Dim connecting = Threading.Tasks.Task.Run(Function() New SmsMessage.Pop3 With {.ServerAddress = "127.0.0.1", .Username = "ops", .Password = "pw"}.connect())
            Assert.True(connecting.Wait(10000), "connect did not return")
            Assert.Equal(-9, connecting.Result)
            peer.Finish()
        End Using
        Using peer = MailPeer.Pop3("+OK logged in", Mail, "RETR 1")
            Dim pop As New SmsMessage.Pop3 With {.ServerAddress = "127.0.0.1", .Username = "ops", .Password = "pw"}
            Assert.Equal(2, pop.connect())
            Dim reading = Threading.Tasks.Task.Run(Function() pop.GetMessage(1))
            ' Task.Wait wraps the exception from GetMessage in an AggregateException, so the
            ' message is read from InnerException.
            Assert.Equal("Invalid Message Format", Assert.Throws(Of AggregateException)(Sub() reading.Wait(10000)).InnerException.Message)
            peer.Finish()
        End Using
    End Sub

End Class
