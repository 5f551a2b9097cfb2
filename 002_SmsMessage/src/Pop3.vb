Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.Net.Sockets

Public Class Pop3
    Private _ServerAdd As String
    Private _UserName As String
    Private _Password As String

    Private _LastError As String

    Private Server As TcpClient
    Private NetStrm As NetworkStream
    Private RdStrm As StreamReader

    Public ReadOnly Property LastError() As String
        Get
            Return _LastError
        End Get
    End Property

    Public Property ServerAddress() As String
        Get
            Return _ServerAdd
        End Get
        Set(ByVal value As String)
            _ServerAdd = value
        End Set
    End Property

    Public Property Username() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            _UserName = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(ByVal value As String)
            _Password = value
        End Set
    End Property

    Public Function connect() As Integer
        If _ServerAdd Is Nothing OrElse _ServerAdd.Trim = "" Then Exit Function

        Try
            Try
                Server = New TcpClient(_ServerAdd, 110)
                NetStrm = Server.GetStream()
                RdStrm = New System.IO.StreamReader(Server.GetStream)
                ' The server greets first; a -ERR greeting refuses the connection.
                If RdStrm.ReadLine().StartsWith("-ERR") Then Return -1
            Catch ex As Exception
                Return -1
            End Try

            Dim strData As String
            strData = "USER " & _UserName & vbCrLf
            Dim strDataChar As Char() = strData.ToCharArray()
            Dim strDataByte() As Byte = System.Text.Encoding.ASCII.GetBytes(strDataChar)
            NetStrm.Write(strDataByte, 0, strDataByte.Length)

            If RdStrm.EndOfStream Then Throw New IOException("The POP3 server closed the connection.")
            Dim result As String = RdStrm.ReadLine()
            Debug.WriteLine("POP3 USER Response: " & result)

            If result.Substring(0, 4) = "-ERR" Then
                Return -2
            End If

            strData = "PASS " & _Password & vbCrLf
            strDataChar = strData.ToCharArray()
            strDataByte = System.Text.Encoding.ASCII.GetBytes(strDataChar)
            NetStrm.Write(strDataByte, 0, strDataByte.Length)

            If RdStrm.EndOfStream Then Throw New IOException("The POP3 server closed the connection.")
            result = RdStrm.ReadLine()
            Debug.WriteLine("POP3 PASS Response: " & result)
            If result.Substring(0, 4) = "-ERR" Then
                Return -3
            End If

            strData = "STAT" & vbCrLf
            strDataChar = strData.ToCharArray()
            strDataByte = System.Text.Encoding.ASCII.GetBytes(strDataChar)
            NetStrm.Write(strDataByte, 0, strDataByte.Length)

            If RdStrm.EndOfStream Then Throw New IOException("The POP3 server closed the connection.")
            result = RdStrm.ReadLine()
            Debug.WriteLine("POP3 STAT Response: " & result)

            If result.Substring(0, 4) = "-ERR" Then
                Return -4
            End If

            strData = "LIST" & vbCrLf
            strDataChar = strData.ToCharArray()
            strDataByte = System.Text.Encoding.ASCII.GetBytes(strDataChar)
            NetStrm.Write(strDataByte, 0, strDataByte.Length)

            If RdStrm.EndOfStream Then Throw New IOException("The POP3 server closed the connection.")
            result = RdStrm.ReadLine()
            Debug.WriteLine("POP3 Stat Response: " & result)
            If result.Substring(0, 4) = "-ERR" Then
                Return -5
            End If
            ' The listing lines follow up to a lone "."; read them so that later replies are each command's own
            Dim listLine As String = RdStrm.ReadLine()
            While listLine IsNot Nothing AndAlso listLine <> "."
                listLine = RdStrm.ReadLine()
            End While

            'Get Mail Count
            Dim resultItems() As String
            resultItems = result.Split(" "c)
            Dim mc As Object
            mc = CInt(resultItems(1))

            Return CInt(mc)

        Catch ex As Exception
            _LastError = ex.Message & ControlChars.CrLf & ex.StackTrace

            Return -9
        End Try
    End Function

    Public Function DeleteMessage(ByVal msgIndex As Integer) As Integer
        Dim strData As String

        strData = "DELE " & msgIndex.ToString() & vbCrLf

        Dim strDataByte() As Byte = System.Text.Encoding.ASCII.GetBytes(strData.ToCharArray())
        NetStrm.Write(strDataByte, 0, strDataByte.Length)
        System.Threading.Thread.Sleep(100)
        Dim result As String = RdStrm.ReadLine()
        Debug.WriteLine("POP3 DEL Response: " & result)
        If result.Substring(0, 4) = "-ERR" Then
            Return -1
        End If

        Return 11
    End Function

    Public Function Quit() As String
        On Error Resume Next

        Dim strData As String
        strData = "QUIT" & vbCrLf
        Dim strDataChar As Char() = strData.ToCharArray()
        Dim strDataByte() As Byte = System.Text.Encoding.ASCII.GetBytes(strDataChar)
        NetStrm.Write(strDataByte, 0, strDataByte.Length)
        System.Threading.Thread.Sleep(100)
        Dim result As String = RdStrm.ReadLine()
        Debug.WriteLine("POP3 QUIT Response: " & result)

        NetStrm.Close()
        RdStrm.Close()
        Server.Close()

        Return result
    End Function

    Public Structure Message
        Public _From As String
        Public _To As String
        Public _Date As String
        Public _Subject As String
        Public _CC As String
        Public _BCC As String
        Public _Body As String
        Public _Received As String
    End Structure

    Private Function CreateFromText(ByVal strMessage As String) As Message
        'Returns a message from raw mime formatted string
        '   NOTE: This is very simple, and very dependent upon following the RFC
        '         2045 (MIME) and 822 (RFC Body) standards.
        Dim msg As New Message()

        'Pull the Headers from the text
        Dim indx As Integer
        Dim lField As String
        Dim lValue As String
        Dim sLines As String
        Dim LineIdx() As String

        Dim sHeaders As String
        Dim sBody As String

        'NOTE: there is a standard that defines the Header/Body divider
        indx = InStr(1, strMessage, vbCrLf & vbCrLf)

        If indx Then
            sHeaders = strMessage.Substring(0, indx - 1)
            sBody = strMessage.Substring(indx + 3, strMessage.Length - sHeaders.Length - 4)
            msg._Body = sBody
        Else
            Throw New Exception("Invalid Message Format")
        End If

        'Split the Headers
        LineIdx = Split(sHeaders, vbCrLf)

        For Each sLines In LineIdx
            indx = sLines.IndexOf(":")
            If indx >= 0 Then        ' If we find ":"
                lField = sLines.Substring(0, indx)
            Else
                lField = ""
            End If

            lValue = sLines.Substring(indx + 1) ' We take everything after ":" as Values

            Select Case lField.ToLower()
                Case "received"
                    msg._Received = lValue
                Case "from"
                    msg._From = lValue
                Case "to"
                    msg._To = lValue
                Case "cc"
                    msg._CC = lValue
                Case "bcc"
                    msg._BCC = lValue
                Case "subject"
                    msg._Subject = lValue
                Case "date"
                    msg._Date = lValue
            End Select
        Next

        Return msg
    End Function

    Public Function GetMessage(ByVal MsgId As Integer) As Message
        '
        ' Returns a newly-created message object, containing message information
        '   of the specified mail message (identified by Msg ID).
        '
        Dim rawmsg As String

        rawmsg = DownloadMessage(MsgId)
        Return CreateFromText(rawmsg)
    End Function

    Private Function DownloadMessage(ByVal msgIndex As Integer) As String
        '
        ' Accepts a message Id, and returns a block of text containing that
        '   message's detail (all headers and body, raw encoding).
        '
        Dim result As String = ""

        Dim strData As String
        Try
            strData = "RETR " & msgIndex.ToString() & vbCrLf

            Dim strDataByte() As Byte = System.Text.Encoding.ASCII.GetBytes(strData.ToCharArray())

            RdStrm.BaseStream.Flush()
            NetStrm.Write(strDataByte, 0, strDataByte.Length)
            If RdStrm.EndOfStream Then Throw New IOException("The POP3 server closed the connection.")
            Dim strMsgRes As String

            'Messages begin with +OK MESSAGE FOLLOWS or variations... This
            ' excludes extraneous data or status returned from the mail server; a -ERR reply ends it
            strMsgRes = RdStrm.ReadLine()
            While Not (strMsgRes.Length >= 8 AndAlso strMsgRes.Substring(0, 8).ToUpper = "+OK MESS" OrElse strMsgRes.StartsWith("-ERR"))
                Debug.WriteLine(vbTab & "(BeforeMessageStart)" & vbTab & strMsgRes)
                strMsgRes = RdStrm.ReadLine()
            End While

            Debug.WriteLine(vbTab & "DownloadMessage Received: [" & strMsgRes & "]")

            'NOTE: This could be where we lose SMTP Support info, and other
            ' info... Seem to recall that some info is contained between MSG beginning
            ' and actual beginning of message contents... like To:,From:,.. etc...
            If strMsgRes.Substring(0, 4) <> "-ERR" Then
                While strMsgRes <> "."
                    result = result & strMsgRes & vbCrLf
                    ' Read from the stream 
                    If RdStrm.EndOfStream Then Throw New IOException("The POP3 server closed the connection.")
                    strMsgRes = RdStrm.ReadLine()
                End While
            End If
        Catch e As InvalidOperationException
            MsgBox("Message retrieval failed: " & vbCrLf & Err.ToString)
        Catch e As Exception
            Debug.WriteLine("ERROR: Message retrieval failed. Description=" & e.Message)
            ' A message cut off, e.g. by the server closing the connection, is not returned as whole
            result = ""
        End Try

        Debug.WriteLine(vbTab & "(Done Reading)")
        Return result
    End Function
End Class
