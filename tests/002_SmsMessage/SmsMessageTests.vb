Imports System.Text

Public Class SmsMessageTests

    ''' <summary>
    ''' Points the message at the peer's port on the loopback address and fills the sender, subject
    ''' and text; each test then sets the recipient and whatever else it checks.
    ''' </summary>
    Private Shared Function NewMessage(peer As MailPeer) As SmsMessage.SmsMessage
        Dim sms As New SmsMessage.SmsMessage
        sms.MailServer = "127.0.0.1"
        sms.OutboundPort = peer.Port
        sms.From = "alerts@example.org"
        sms.Subject = "Retention"
        sms.Msg = "3 documents purged"
        Return sms
    End Function

    <Fact>
    Public Sub SendMessage_ToACarrierSendsToTheDigitsAtItsDomainWithCredentials()
        Dim peer = MailPeer.Smtp()
        Dim sms = NewMessage(peer)
        sms.To = "(555) 123-4567"
        sms.Carrier = "@vtext.com"
        sms.MailUser = "mailer"
        sms.MailPassword = "secret"
        sms.SendMessage()
        peer.Finish()

        Assert.Contains("RCPT TO:<5551234567@vtext.com>", peer.Commands)
        Assert.Equal({"mailer", "secret"}, {peer.AuthUser, peer.AuthPassword})
        Assert.Contains("Subject: Retention", peer.Data)
        Assert.Contains("3 documents purged", peer.Data)
    End Sub

    <Fact>
    Public Sub SendMessage_HtmlBodyWithoutCarrierOrUser()
        Dim peer = MailPeer.Smtp()
        Dim sms = NewMessage(peer)
        sms.To = "ops@example.org"
        sms.MailUser = "mailer"
        ' With no Carrier the To address is used as given, and an HTML body is sent base64-encoded
        ' in UTF-16, as the Content-Type charset declares.
        sms.IsHtml = True
        sms.Msg = "<b>3</b> documents purged"
        sms.SendMessage()
        peer.Finish()

        Assert.Contains("RCPT TO:<ops@example.org>", peer.Commands)
        Assert.Contains("Subject: Retention" & vbCrLf, peer.Data)
        Assert.Contains("Content-Type: text/html; charset=utf-16", peer.Data)
        ' The body starts after the first blank line, which ends the headers; Trim drops the
        ' surrounding line breaks before the base64 decode.
        Dim body = peer.Data.Substring(peer.Data.IndexOf(vbCrLf & vbCrLf)).Trim()
        Assert.Equal(sms.Msg, Encoding.Unicode.GetString(Convert.FromBase64String(body)))
    End Sub

    <Fact>
    Public Sub SendMessage_HtmlBodyKeepsNonAsciiText()
        Dim peer = MailPeer.Smtp()
        Dim sms = NewMessage(peer)
        sms.To = "ops@example.org"
        sms.MailUser = "mailer"
        sms.IsHtml = True
        ' The accented letters and the en dash have no ASCII form, so they come back intact only
        ' if the UTF-16 encoding is kept end to end.
        sms.Msg = "<b>Caf" & ChrW(233) & "</b> " & ChrW(8211) & " M" & ChrW(252) & "ller"
        sms.SendMessage()
        peer.Finish()

        Assert.Contains("RCPT TO:<ops@example.org>", peer.Commands)
        Dim body = peer.Data.Substring(peer.Data.IndexOf(vbCrLf & vbCrLf)).Trim()
        Assert.Equal(sms.Msg, Encoding.Unicode.GetString(Convert.FromBase64String(body)))
    End Sub

    <Fact>
    Public Sub SendMessage_WrapsAFailureWithTheRecipient()
        ' No peer is started, so the send to port 1 on the loopback address is expected to fail.
        Dim sms As New SmsMessage.SmsMessage With {.MailServer = "127.0.0.1", .OutboundPort = 1, .From = "a@example.org", .To = "b@example.org", .Subject = "s", .Msg = "m"}
        Dim ex = Assert.Throws(Of Exception)(Sub() sms.SendMessage())
        Assert.StartsWith("Failed to send SMS message To: b@example.org. Error: ", ex.Message)
        Assert.NotNull(ex.InnerException)
    End Sub

End Class
