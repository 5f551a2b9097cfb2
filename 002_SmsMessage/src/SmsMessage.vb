Imports System.Net
Imports System.Net.Mail
Imports System.Text
Imports SmsMessage.Pop3

Public Class SmsMessage
    Public MailServer As String
    Public MailUser As String
    Public MailPassword As String
    Public IsHtml As Boolean = False
    ''' <summary>
    ''' Used as the SMTP client port in SendMessage; 587 is the standard mail submission port and
    ''' applies unless a caller assigns another value before sending.
    ''' </summary>
    Public OutboundPort As Integer = 587
    ''' <summary>
    ''' Holds either a full address or a phone number; when there is no "@" and Carrier is set,
    ''' SendMessage rewrites this field in place, so the instance keeps the rewritten address after
    ''' sending.
    ''' </summary>
    Public [To] As String
    Public From As String
    Public Msg As String
    Public Subject As String
    ''' <summary>
    ''' Expected in the same form as the Carriers entries, starting with "@", since SendMessage
    ''' appends it directly to the digits of To.
    ''' </summary>
    Public Carrier As String
    ''' <summary>
    ''' A VB Collection of gateway domain suffixes, each with the leading "@" that SendMessage
    ''' expects in Carrier, so an entry can be assigned to Carrier as is; SendMessage reads Carrier,
    ''' not this list.
    ''' </summary>
    Public Carriers As New Collection

    Sub New()
        'Carrier information for sending SMSMessages through MMS systems. If there are errors
        'it is likely that the Cell Carrier has changed it's interface.
        'see this list for prefixes: http://www.sms-gateways-sms-security.com/sms-gateways-for-sending-sms-by-email.html

        Carriers.Add("@itelemigcelular.com.br")
        Carriers.Add("@message.alltel.com")
        Carriers.Add("@message.pioneerenidcellular.com")
        Carriers.Add("@messaging.cellone-sf.com")
        Carriers.Add("@messaging.centurytel.net")
        Carriers.Add("@messaging.sprintpcs.com")
        Carriers.Add("@mms.att.net")
        Carriers.Add("@txt.att.net")
        Carriers.Add("@mobile.cell1se.com")
        Carriers.Add("@mobile.celloneusa.com")
        Carriers.Add("@mobile.dobson.net")
        Carriers.Add("@mobile.mycingular.com")
        Carriers.Add("@mobile.mycingular.net")
        Carriers.Add("@mobile.surewest.com")
        Carriers.Add("@msg.acsalaska.com")
        Carriers.Add("@msg.clearnet.com")
        Carriers.Add("@msg.mactel.com")
        Carriers.Add("@msg.myvzw.com")
        Carriers.Add("@msg.telus.com")
        Carriers.Add("@mycellular.com")
        Carriers.Add("@mycingular.com")
        Carriers.Add("@mycingular.net")
        Carriers.Add("@mycingular.textmsg.com")
        Carriers.Add("@o2.net.br")
        Carriers.Add("@ondefor.com")
        Carriers.Add("@pcs.rogers.com")
        Carriers.Add("@personal-net.com.ar")
        Carriers.Add("@personal.net.py")
        Carriers.Add("@portafree.com")
        Carriers.Add("@qwest.com")
        Carriers.Add("@qwestmp.com")
        Carriers.Add("@sbcemail.com")
        Carriers.Add("@sms.bluecell.com")
        Carriers.Add("@sms.cwjamaica.com")
        Carriers.Add("@sms.edgewireless.com")
        Carriers.Add("@sms.hickorytech.com")
        Carriers.Add("@sms.net.nz")
        Carriers.Add("@sms.pscel.com")
        Carriers.Add("@smsc.vzpacifica.net")
        Carriers.Add("@speedmemo.com")
        Carriers.Add("@suncom1.com")
        Carriers.Add("@sungram.com")
        Carriers.Add("@telesurf.com.py")
        Carriers.Add("@teletexto.rcp.net.pe")
        Carriers.Add("@text.houstoncellular.net")
        Carriers.Add("@text.telus.com")
        Carriers.Add("@timnet.com")
        Carriers.Add("@timnet.com.br")
        Carriers.Add("@tms.suncom.com")
        Carriers.Add("@tmomail.net")
        Carriers.Add("@tsttmobile.co.tt")
        Carriers.Add("@txt.bellmobility.ca")
        Carriers.Add("@typetalk.ruralcellular.com")
        Carriers.Add("@unistar.unifon.com.ar")
        Carriers.Add("@uscc.textmsg.com")
        Carriers.Add("@voicestream.net")
        Carriers.Add("@vtext.com")
        Carriers.Add("@wireless.bellsouth.com")
    End Sub

    ''' <summary>
    ''' Builds a MailMessage from the public fields, sends it over SMTP, and wraps any failure in a
    ''' new exception that names the recipient.
    ''' </summary>
    Public Sub SendMessage()
        Try
            'Carrier burden
            If Carrier IsNot Nothing AndAlso Carrier.Length > 0 AndAlso [To].IndexOf("@") < 0 Then
                Dim n As String = ""
                For Each c As Char In [To].ToCharArray
                    Select Case c
                        Case "0"c To "9"c 'Carriers computer validation ignores anything that is not numeric and a "@"
                            n &= c
                    End Select
                Next
                [To] = n
                ' Stripping removes any "@", so after the loop this test is true and the carrier
                ' suffix is appended.
                If [To].IndexOf("@") <= 0 Then [To] &= Carrier
            End If

            Dim mailObj As MailMessage
            ' IsHtml picks both the body format and the encoding: HTML mail is sent as UTF-16,
            ' plain mail as ASCII.
            If IsHtml Then
                'Create the Unicode "from UTF-8" encoding.
                'Had problems with VB "sniffing" the string's current encoding, even though
                'it was in fact an ascii string. Trying to be explicit.
                Dim asciiEncoder As System.Text.Encoding = System.Text.Encoding.UTF8
                Dim unicodeEncoder As System.Text.Encoding = System.Text.Encoding.Unicode
                'Convert the string to a byte[].
                Dim mBody() As Byte = asciiEncoder.GetBytes(Msg)
                'Perform the conversion from one encoding to the other.
                Dim UnicodeBytes() As Byte
                UnicodeBytes = System.Text.Encoding.Convert(asciiEncoder, unicodeEncoder, mBody)
                'Convert the new byte] into a char[] and then into a string.
                'This is a slightly different approach to converting to illustrate
                'the use of GetCharCount/GetChars.
                Dim unicodeChars(asciiEncoder.GetCharCount(mBody, 0, mBody.Length) - 1) As Char
                ' Decoding the UTF-8 bytes of Msg back into chars yields the same text, which
                ' becomes the message body.
                asciiEncoder.GetChars(mBody, 0, mBody.Length, unicodeChars, 0)

                Dim UMsg As New String(unicodeChars)
                mBody = asciiEncoder.GetBytes(From)
                UnicodeBytes = System.Text.Encoding.Convert(asciiEncoder, unicodeEncoder, mBody)
                ReDim unicodeChars(unicodeEncoder.GetCharCount(mBody, 0, mBody.Length) * 2)
                asciiEncoder.GetChars(mBody, 0, mBody.Length, unicodeChars, 0)

                Dim UFrom As New String(unicodeChars)
                mBody = asciiEncoder.GetBytes(Subject)
                UnicodeBytes = System.Text.Encoding.Convert(asciiEncoder, unicodeEncoder, mBody)
                ReDim unicodeChars(asciiEncoder.GetCharCount(mBody, 0, mBody.Length) - 1)
                asciiEncoder.GetChars(mBody, 0, mBody.Length, unicodeChars, 0)

                ' The message is built from the original From and To plus these rebuilt subject
                ' and body strings.
                Dim USubject As New String(unicodeChars)
                mBody = asciiEncoder.GetBytes([To])
                UnicodeBytes = System.Text.Encoding.Convert(asciiEncoder, unicodeEncoder, mBody)
                ReDim unicodeChars(unicodeEncoder.GetCharCount(mBody, 0, mBody.Length) * 2)
                asciiEncoder.GetChars(mBody, 0, mBody.Length, unicodeChars, 0)

                Dim UTo As New String(unicodeChars)
                mailObj = New MailMessage(From, [To], USubject, UMsg)
                ' Encoding.Unicode is UTF-16, so characters outside ASCII in the body are carried
                ' through.
                mailObj.BodyEncoding = System.Text.Encoding.Unicode
                mailObj.IsBodyHtml = True
                asciiEncoder = Nothing
                unicodeEncoder = Nothing
                mBody = Nothing
                unicodeChars = Nothing
                UnicodeBytes = Nothing
                UFrom = Nothing
                UMsg = Nothing
                USubject = Nothing
            Else
                mailObj = New MailMessage(From, [To], Subject, Msg)
                ' ASCIIEncoding replaces any character above 127 with "?", so plain-text messages
                ' should hold ASCII text only.
                mailObj.BodyEncoding = System.Text.Encoding.ASCII
                mailObj.IsBodyHtml = False
            End If

            ' The nested Using blocks dispose the message and the SMTP client even when Send
            ' throws.
            Using mailObj
            Using SmtpHelper As New SmtpClient(MailServer)
            ' A null, empty or whitespace-only user name falls back to the process's default
            ' credentials; otherwise MailUser and MailPassword are sent as explicit credentials.
            If MailUser IsNot Nothing AndAlso MailUser.Trim.Length > 0 Then
                Dim cred As New NetworkCredential
                cred.UserName = MailUser
                cred.Password = MailPassword
                SmtpHelper.Credentials = cred
            Else
                SmtpHelper.UseDefaultCredentials = True
            End If

            ' The port is set before Send, so a change to OutboundPort made before SendMessage is
            ' called takes effect.
            SmtpHelper.Port = OutboundPort

            SmtpHelper.Send(mailObj)
            End Using
            End Using
        Catch ex As Exception
            ' To may already hold the rewritten digits-plus-carrier address at this point; the
            ' original exception is kept as InnerException.
            Dim errorText As String = "Failed to send SMS message To: " & [To] & ". Error: " & ex.Message
            Throw New Exception(errorText, ex)
        End Try
    End Sub

End Class

Public Module Common
    ''' <summary>
    ''' Groups server, login and sender settings that SmsMessage otherwise holds in the separate
    ''' MailServer, MailUser, MailPassword and From fields.
    ''' </summary>
    Public Structure SmtpServer
        Dim Server As String
        Dim UserName As String
        Dim Password As String
        Dim FromEmail As String
    End Structure

End Module
