' Carries out the actions a workflow can run against one document of an application: building the
' document's variable set, deleting or moving it through the web-service interface, emailing about
' it, setting a profile field and running a stored script on it. GetAxVariables builds a
' case-insensitive dictionary whose profile entries are keyed "AxField:" plus the column
' description, and the email, field and script actions read from that dictionary. The web-service
' actions read URLs and credentials through GetConfigSetting from IM_Config key group 10, and
' email reads group 11. RunScriptOnAxDoc keeps compiled scripts in the DbConfig's _Scripts
' collection and sends each profile field a script changed to SetAxFieldValue.
Imports System.ServiceProcess
Imports System.Timers
Imports System.Configuration
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports XtenderSolutions.Services.TransferObjects
Imports VelraTo.AxWebServices

Imports SmsMessage

Partial Public Class AXAR_Service
    Inherits ServiceBase

#Region "Action Functions"
    ''' <summary>
    ''' Fills the dictionary in three stages: last access data from the newest ae_audit row, the
    ''' user name from ae_login, then one entry per described profile column of the document's ae_dt
    ''' row. With no audit row the user ID stays 0 and the date stays DateTime.MinValue, and those
    ''' defaults are still added.
    ''' </summary>
    Public Function GetAxVariables(ByVal DbCon As DbConfig, ByVal AppID As Integer, ByVal DocID As Integer) As Dictionary(Of String, String)

        ' Case-insensitive keys let tokens such as {%ax_lastaccessedby%} and "axfield:" lookups
        ' match whatever casing the workflow author used.
        Dim AxVariables As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase())
        Dim rstLocal As ADODB.Recordset
        Dim LastAccessedBy As String = ""
        Dim LastAccessedWorkstation As String
        Dim LastAccessedUserID As Integer
        Dim LastAccessedDateTime As DateTime

        'get last accessed
        rstLocal = DbCon.DbCon.Execute("select * from ae_audit where appid=" & AppID.ToString & " and docid=" & DocID.ToString & " order by tsstamp DESC")
        ' Only the first row is read, and the query sorts by tsstamp descending, so this is the
        ' most recent access.
        If rstLocal.EOF = False Then
            LastAccessedUserID = CInt(rstLocal.Fields("usrid").Value)
            LastAccessedWorkstation = rstLocal.Fields("wsName").Value.ToString.TrimEnd
            ' A DateTime read this way has Unspecified kind, so ToLocalTime treats the stored
            ' stamp as UTC and converts it.
            LastAccessedDateTime = CType(rstLocal.Fields("tsstamp").Value, DateTime).ToLocalTime
        End If
        rstLocal.Close()

        rstLocal = Nothing

        'get last accessed by 
        rstLocal = DbCon.DbCon.Execute("select * from ae_login where usrid=" & LastAccessedUserID.ToString)
        If rstLocal.EOF = False Then
            ' The full name wins only when it is non-null and not blank after trimming; otherwise
            ' the login name is used as stored.
            If Not IsDBNull(rstLocal.Fields("fullnam").Value) AndAlso rstLocal.Fields("fullnam").Value.ToString.TrimEnd.Length > 0 Then
                LastAccessedBy = rstLocal.Fields("fullnam").Value.ToString.TrimEnd
            Else
                LastAccessedBy = rstLocal.Fields("usrnam").Value.ToString
            End If

            ' A non-blank domain is prefixed with a backslash, e.g. domnam "HQ" and usrnam
            ' "scan01" give "HQ\scan01".
            If Not IsDBNull(rstLocal.Fields("domnam").Value) AndAlso rstLocal.Fields("domnam").Value.ToString.TrimEnd.Length > 0 Then
                LastAccessedBy = rstLocal.Fields("domnam").Value.ToString.TrimEnd & "\" & LastAccessedBy
            End If
        End If
        rstLocal.Close()

        rstLocal = Nothing

        'build list of all of them in AX action variables
        AxVariables.Add("Ax_LastAccessedUserID", LastAccessedUserID.ToString)
        AxVariables.Add("Ax_LastAccessedBy", LastAccessedBy)
        AxVariables.Add("Ax_LastAccessedWsName", LastAccessedWorkstation)
        ' ToString, ToShortTimeString and ToShortDateString all follow the current culture, so
        ' these strings change with the service account's regional settings.
        AxVariables.Add("Ax_LastAccessedTimestamp", LastAccessedDateTime.ToString)
        AxVariables.Add("Ax_LastAccessedTime", LastAccessedDateTime.ToShortTimeString)
        AxVariables.Add("Ax_LastAccessedDate", LastAccessedDateTime.ToShortDateString)

        ' Maps physical column name to its description, the reverse of the map built in
        ' SetAxFieldValue.
        Dim ColumnNames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase())

        rstLocal = DbCon.DbCon.Execute("select * from ae_adefs where appid=" & AppID.ToString)
        While rstLocal.EOF = False
            ' Dictionary.Add throws on a duplicate, so two column names equal apart from case
            ' would make the whole call fail.
            ColumnNames.Add(rstLocal.Fields("colname").Value.ToString.TrimEnd, rstLocal.Fields("coldesc").Value.ToString.TrimEnd)
            rstLocal.MoveNext()
        End While
        ' Exposes the numobjects column as AxField:PageCount. An ae_adefs row named numobjects
        ' would clash here and throw.
        ColumnNames.Add("numobjects", "PageCount") ' Added to grab the page count.
        ' The table name is built from the application number, e.g. AppID 12 reads ae_dt12.
        rstLocal = DbCon.DbCon.Execute("select * from ae_dt" & AppID.ToString & " where docid = " & DocID.ToString)

        'get AX document profile fields
        If rstLocal.EOF = False Then
            ' Only columns with a definition are exposed, e.g. column "f3" described "Invoice No"
            ' becomes "AxField:Invoice No". A NULL column gives "" because DBNull.ToString returns
            ' an empty string.
            For Each field As ADODB.Field In rstLocal.Fields
                If ColumnNames.ContainsKey(field.Name) Then
                    AxVariables.Add("AxField:" & ColumnNames(field.Name), field.Value.ToString.TrimEnd)
                End If
            Next
        End If
        rstLocal.Close()
        rstLocal = Nothing

        Dim AxWebUrl As String = ""
        If DbCon.DbVersion.Major > 7 Then
            ' AxWebUrl's are not supported as of AX 2.0 or XCM2CS 2.5. Both of which use XML Repository
        Else
        End If

        ' The key is always present, so a {%AxWebDisplayURL%} token resolves to the empty string
        ' rather than staying in the text.
        AxVariables.Add("AxWebDisplayURL", AxWebUrl)

        Return AxVariables
    End Function

    ''' <summary>
    ''' Picks the route from configuration: a non-empty web-service URL (10-1) binds, logs in,
    ''' deletes and logs out. A non-empty XcmUrl (10-3) alone returns without deleting, and neither
    ''' URL throws.
    ''' </summary>
    Private Sub DeleteAxDoc(ByRef DbConnection As DbConfig, ByVal AppId As Integer, ByVal DocId As Integer)

        'first get a connection.
        Dim AxUrl As String = GetConfigSetting(DbConnection.DbCon, 10, 1)
        Dim XcmUrl As String = GetConfigSetting(DbConnection.DbCon, 10, 3)
        Dim AxUserName As String = GetConfigSetting(DbConnection.DbCon, 10, 4)
        ' The password is stored encrypted and decrypted by GetConfigSetting when Encrypted is
        ' True.
        Dim AxPassword As String = GetConfigSetting(DbConnection.DbCon, 10, 5, True)
        Dim AxDataSource As String = GetConfigSetting(DbConnection.DbCon, 10, 7)
        Dim WebServicesUseWindowsSec As String = GetConfigSetting(DbConnection.DbCon, 10, 6)
        Dim UseWindowsSecForWebServices As Boolean
        ' Only these four spellings count as true, so "yes" or "tRUE" select name and password
        ' login. A missing setting comes back as Nothing, which VB compares as "", so it also
        ' gives False.
        If WebServicesUseWindowsSec = "true" OrElse WebServicesUseWindowsSec = "True" OrElse WebServicesUseWindowsSec = "TRUE" OrElse WebServicesUseWindowsSec = "1" Then
            UseWindowsSecForWebServices = True
        Else
            UseWindowsSecForWebServices = False
        End If

        If AxUrl IsNot Nothing AndAlso AxUrl.Length > 0 Then
            Dim UserTicket As String = ""
            ' Using disposes the interface even when one of the Throw statements below leaves the
            ' block.
            Using ax = New AxServicesInterface
                Try
                    ax.Url = AxUrl
                    ax.Discover()
                Catch ex As Exception
                    Throw New Exception("Failed to perform action 'Delete Document'. Description = Unable to bind to AX Web Services URL: " & AxUrl, ex)
                End Try

                Try
                    If UseWindowsSecForWebServices Then
                        ' The ticket starts empty and the value returned by the login replaces it.
                        UserTicket = ax.WindowsLogin(UserTicket, AxDataSource, 0)
                    Else
                        UserTicket = ax.Login(UserTicket, AxDataSource, AxUserName, AxPassword, 0)
                    End If
                    ' This Throw sits inside the Try, so it is caught below and wrapped again,
                    ' giving a message that repeats the login text.
                    If UserTicket Is Nothing OrElse UserTicket.Length < 1 Then
                        Throw New Exception("Failed to login to AX Web Services. Check username or password. If using Windows security, ensure AXAR service is running under the appropriate account.")
                    End If
                Catch ex As Exception
                    Throw New Exception("Failed to login to AX Web Services. Description = " & ex.Message, ex)
                End Try

                Try
                    ' The service identifies the document by application, object ID and data
                    ' source, passed as the XML that SerializerHelper produces.
                    Dim DocPointer As New AxDocumentPointer
                    DocPointer.AppId = AppId
                    DocPointer.ObjId = DocId
                    DocPointer.DataSourceName = AxDataSource
                    Dim DocPointerString As String
                    DocPointerString = SerializerHelper.ToXml(DocPointer)
                    DocPointer = Nothing
                    ax.DeleteDocument(UserTicket, DocPointerString)
                Catch ex As Exception
                    ' On a failed delete the session is closed first. A logout error is only
                    ' logged at Standard level, so the delete error is still the one thrown.
                    Try
                        ax.Logout(UserTicket)
                        UserTicket = Nothing
                    Catch ex2 As Exception
                        LogEvent("Exception occured trying to logout of AX WebServices after exception deleting document. Description=" & ex.Message, LogLevel.Standard)
                    End Try
                    Throw New Exception("Failed to delete AX document via Web Services. Description = " & ex.Message, ex)
                End Try

                Try
                    ' Skipped when the ticket was cleared by an earlier logout.
                    If (UserTicket IsNot Nothing AndAlso UserTicket.Length > 0) Then
                        ax.Logout(UserTicket)
                    End If
                Catch ex As Exception
                    Throw New Exception("Failed to log out of AX Web Services interface. Description = " & ex.Message, ex)
                End Try
            End Using

        ElseIf XcmUrl IsNot Nothing AndAlso XcmUrl.Length > 0 Then
            ' Removed as part of XCM2CS support code removal
            Return

        Else
            Throw New Exception("Failed to perform action 'Delete Document'. Description = No service URLs to AX were found.")

        End If

    End Sub

    ''' <summary>
    ''' Uses the same settings, binding and login sequence as DeleteAxDoc. It then reads the
    ''' document's revision list, takes its page count from the latest revision, fetches the page
    ''' list and requests each page's image file before logging out. Variables and ActionFlags are
    ''' accepted but not read.
    ''' </summary>
    Private Sub MoveAxDoc(ByRef DbConnection As DbConfig, ByVal AppId As Integer, ByVal DocId As Integer, ByRef Variables As Dictionary(Of String, String), ByRef ActionFlags As Dictionary(Of String, String))
        'first get a connection.
        Dim AxUrl As String = GetConfigSetting(DbConnection.DbCon, 10, 1)
        Dim XcmUrl As String = GetConfigSetting(DbConnection.DbCon, 10, 3)
        Dim AxUserName As String = GetConfigSetting(DbConnection.DbCon, 10, 4)
        Dim AxPassword As String = GetConfigSetting(DbConnection.DbCon, 10, 5, True)
        Dim AxDataSource As String = GetConfigSetting(DbConnection.DbCon, 10, 7)
        Dim WebServicesUseWindowsSec As String = GetConfigSetting(DbConnection.DbCon, 10, 6)
        Dim UseWindowsSecForWebServices As Boolean
        If WebServicesUseWindowsSec = "true" OrElse WebServicesUseWindowsSec = "True" OrElse WebServicesUseWindowsSec = "TRUE" OrElse WebServicesUseWindowsSec = "1" Then
            UseWindowsSecForWebServices = True
        Else
            UseWindowsSecForWebServices = False
        End If

        If AxUrl IsNot Nothing AndAlso AxUrl.Length > 0 Then
            Dim UserTicket As String = ""

            Using ax = New AxServicesInterface
                Try
                    ax.Url = AxUrl
                    ax.Discover()
                Catch ex As Exception
                    Throw New Exception("Failed to perform action 'Move Document'. Description = Unable to bind to AX Web Services URL: " & AxUrl, ex)
                End Try

                Try
                    If UseWindowsSecForWebServices Then
                        UserTicket = ax.WindowsLogin(UserTicket, AxDataSource, 0)
                    Else
                        UserTicket = ax.Login(UserTicket, AxDataSource, AxUserName, AxPassword, 0)
                    End If
                    If UserTicket Is Nothing OrElse UserTicket.Length < 1 Then
                        Throw New Exception("Failed to login to AX Web Services. Check username or password. If using Windows security, ensure AXAR service is running under the appropriate account.")
                    End If
                Catch ex As Exception
                    Throw New Exception("Failed to login to AX Web Services. Description = " & ex.Message, ex)
                End Try

                Try
                    Dim DocPointer As New AxDocumentPointer
                    DocPointer.AppId = AppId
                    DocPointer.ObjId = DocId
                    DocPointer.DataSourceName = AxDataSource
                    Dim DocPointerString As String
                    DocPointerString = SerializerHelper.ToXml(DocPointer)
                    DocPointer = Nothing
                    Dim DocHistoryString As String = ax.GetDocumentRevisions(UserTicket, DocPointerString)
                    Dim DocHistoryArray As AxRevisionHistoryArray = SerializerHelper.FromXml(DocHistoryString, GetType(AxRevisionHistoryArray))
                    ' The last revision in the array is taken as current. An empty array makes the
                    ' index -1, which throws and is reported as a move failure.
                    Dim CurrentDocHistory As AxRevisionHistory = DocHistoryArray.Items(DocHistoryArray.Items.Count - 1)
                    Dim NumPages As Integer = CInt(CurrentDocHistory.GetProperty("PageCount"))
                    ' Pages are requested from index 0 for NumPages pages, matching the loop
                    ' below.
                    Dim PageListString As String = ax.GetDocumentPageList(UserTicket, DocPointerString, 0, NumPages)
                    Dim DocPageList As AxPageArray = SerializerHelper.FromXml(PageListString, GetType(AxPageArray))
                    ' PageNumber starts with zero. Need to subtract one. 
                    Dim DocStreamData As AxStreamData() = New AxStreamData(NumPages) {}
                    DocStreamData.Initialize()
                    Dim ImageFileName As String
                    Dim VersionRef As String
                    ' For three pages, i runs 0, 1, 2 and reads Items(0) to Items(2) of the page
                    ' list.
                    For i As Integer = 0 To NumPages - 1
                        ImageFileName = DocPageList.Items(i).FileName
                        Dim FileData As New AxImageFileData
                        FileData.DataType = AxImageFileData.DataTypes.Native
                        FileData.VersionReference = (VersionRef = ax.GetImageFile(UserTicket, ImageFileName))
                    Next

                Catch ex As Exception
                    Try
                        ax.Logout(UserTicket)
                        UserTicket = Nothing
                    Catch ex2 As Exception
                        ' As in DeleteAxDoc, a logout error here is only logged, and the move
                        ' error is still thrown.
                        LogEvent("Exception occured trying to logout of AX WebServices after exception moving document. Description=" & ex.Message, LogLevel.Standard)
                    End Try
                    Throw New Exception("Failed to move AX document via Web Services. Description = " & ex.Message, ex)
                End Try

                Try
                    If (UserTicket IsNot Nothing AndAlso UserTicket.Length > 0) Then
                        ax.Logout(UserTicket)
                    End If
                Catch ex As Exception
                    Throw New Exception("Failed to log out of AX Web Services interface. Description = " & ex.Message, ex)
                End Try
            End Using

        ElseIf XcmUrl IsNot Nothing AndAlso XcmUrl.Length > 0 Then
            ' Removed as part of XCM2CS support code removal
            Return

        Else
            Throw New Exception("Failed to perform action 'Move Document'. Description = No service URLs to AX were found.")

        End If

    End Sub

    ''' <summary>
    ''' SendTo is required and throws when absent; Subject, Priority and Message are optional.
    ''' {%name%} tokens in the recipient, subject and body are replaced from Variables, and then one
    ''' message is sent to each semicolon-separated recipient.
    ''' </summary>
    Private Sub SendEmailOnAxDoc(ByRef DbConnection As DbConfig, ByVal AppId As Integer, ByVal DocId As Integer, ByRef Variables As Dictionary(Of String, String), ByRef ActionFlags As Dictionary(Of String, String))
        Dim prio As String = Nothing
        Dim msg As String = Nothing
        Dim subject As String = Nothing

        'determine recipient
        Dim recipient As String
        If ActionFlags.ContainsKey("SendTo") Then
            recipient = ActionFlags("SendTo")
        Else
            Throw New Exception("Unable to send email message. No recipient specified.")
        End If

        If ActionFlags.ContainsKey("Subject") Then
            subject = ActionFlags("Subject")
        End If

        If ActionFlags.ContainsKey("Priority") Then
            prio = ActionFlags("Priority")
        End If

        If ActionFlags.ContainsKey("Message") Then
            msg = ActionFlags("Message")
        End If

        ' Key group 11 holds the mail settings: 1 server, 2 user, 3 encrypted password, 4 port, 5
        ' sender.
        Dim mailserver As String = GetConfigSetting(DbConnection.DbCon, 11, 1)
        Dim mailuser As String = GetConfigSetting(DbConnection.DbCon, 11, 2)
        Dim mailpass As String = GetConfigSetting(DbConnection.DbCon, 11, 3, True)
        ' Integer.Parse sits outside any Try, so a missing or non-numeric port setting surfaces as
        ' a raw parse exception.
        Dim mailport As Integer = Integer.Parse(GetConfigSetting(DbConnection.DbCon, 11, 4))
        Dim mailfrom As String = GetConfigSetting(DbConnection.DbCon, 11, 5)

        'replace variables
        Dim temp As String
        ' The lazy .*? keeps "{%A%} and {%B%}" as two matches instead of one match spanning both
        ' tokens.
        Dim rx As New Regex("{%.*?%}")
        Dim m As Match = rx.Match(recipient)
        Try
            While m.Success
                temp = m.Value
                ' Strips the two-character delimiters on each side, e.g. "{%Ax_LastAccessedBy%}"
                ' gives "Ax_LastAccessedBy". Tokens naming unknown variables are left in the text
                ' as written.
                Dim key As String = temp.Substring(2, temp.Length - 4)
                If Variables.ContainsKey(key) Then
                    ' Matches come from the original string and Replace changes every occurrence,
                    ' so a token repeated later is already replaced and its later match changes
                    ' nothing.
                    recipient = recipient.Replace(temp, Variables(key))
                End If
                m = m.NextMatch()
            End While
        Catch ex As Exception
            Throw New Exception("Exception occured replacing variables in the TO field. Description=" + ex.Message, ex)
        End Try

        Try
            ' Subject and Message are optional flags. When one is absent the value stays
            ' Nothing and is matched as an empty string, so nothing is replaced.
            m = rx.Match(If(subject, ""))
            While m.Success
                temp = m.Value
                Dim key As String = temp.Substring(2, temp.Length - 4)
                If Variables.ContainsKey(key) Then
                    subject = subject.Replace(temp, Variables(key))
                End If
                m = m.NextMatch()
            End While
        Catch ex As Exception
            Throw New Exception("Exception occured replacing variables in the subject field. Description=" + ex.Message, ex)
        End Try

        Try
            m = rx.Match(If(msg, ""))
            While m.Success
                temp = m.Value
                Dim key As String = temp.Substring(2, temp.Length - 4)
                If Variables.ContainsKey(key) Then
                    msg = msg.Replace(temp, Variables(key))
                End If
                m = m.NextMatch()
            End While
        Catch ex As Exception
            Throw New Exception("Exception occured replacing variables in the message body. Description=" + ex.Message, ex)
        End Try

        Try
            Dim recip() As String = recipient.Split(";"c)
            For i As Integer = 0 To recip.Length - 1
                ' Send Message
                Dim sms As SmsMessage.SmsMessage = New SmsMessage.SmsMessage
                sms.MailServer = mailserver
                sms.MailUser = mailuser
                sms.MailPassword = mailpass
                sms.OutboundPort = mailport
                sms.To = recip(i).Trim
                sms.From = mailfrom
                sms.IsHtml = False
                sms.Msg = msg
                sms.Subject = subject
                sms.SendMessage()

                ' Release Resources
                sms = Nothing

            Next
        Catch ex As Exception
            Throw New Exception("Exception occured sending email for action. Descriptioin=" & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The Field flag names a column by its description. The Value flag is a quoted literal, a
    ''' {tag}, or the description of another field whose current value is copied. The UPDATE also
    ''' requires every AxField column to still hold its value in Variables, so it changes the row
    ''' only while those values still match.
    ''' </summary>
    Private Sub SetAxFieldValue(ByRef DbConnection As DbConfig, ByVal AppId As Integer, ByVal DocId As Integer, ByRef Variables As Dictionary(Of String, String), ByRef ActionFlags As Dictionary(Of String, String))
        Dim NewValue As String = ActionFlags("Value")
        Dim ColumnDesc As String = ActionFlags("Field")
        ' 15 is only the initial capacity; the builder grows as conditions are appended.
        Dim SQL As New Text.StringBuilder(15)
        Dim ColumnNames As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase())
        Dim GetColumnDef As ADODB.Recordset

        ' The first and last characters are dropped without checking the last one, e.g. "'abc'"
        ' gives "abc". A lone "'" makes Substring throw.
        If NewValue.StartsWith("'") Then
            NewValue = NewValue.Substring(1, NewValue.Length - 2)
        ElseIf NewValue.StartsWith("{") Then
            ' We are dealing with a tag at this point.
            Dim tag As String = NewValue.ToLower
            ' ToLower makes the tag case-insensitive. {datetime} is the only tag recognised, and
            ' any other braced value is written exactly as given.
            If tag = "{datetime}" Then
                Dim dt As DateTime = DateTime.Now
                ' Written as local time in the culture's default DateTime format.
                NewValue = dt.ToString
            End If
        Else
            ' A bare value is a field description, e.g. "Invoice No" copies
            ' Variables("AxField:Invoice No"). A description with no such key throws
            ' KeyNotFoundException.
            NewValue = Variables("AxField:" & NewValue)
        End If

        ' Here the map runs from description to column name, so the keys of the AxField variables
        ' can be turned back into columns.
        GetColumnDef = DbConnection.DbCon.Execute("select coldesc,colname from ae_adefs where appid=" & AppId.ToString)
        While GetColumnDef.EOF = False
            ColumnNames.Add(GetColumnDef.Fields(0).Value.ToString.TrimEnd, GetColumnDef.Fields(1).Value.ToString.TrimEnd)
            GetColumnDef.MoveNext()
        End While

        GetColumnDef.Close()
        GetColumnDef = Nothing
        ' Add the page count, under the name GetAxVariables gives it.
        ColumnNames.Add("PageCount", "numobjects")

        'AxField will always be a field.
        GetColumnDef = DbConnection.DbCon.Execute("select colname from ae_adefs where appid=" & AppId.ToString & " and coldesc='" & Replace(ColumnDesc, "'", "''") & "'")


        ' With no column for the description, the action fails with "Could not find field".
        If GetColumnDef.EOF = False Then
            Dim ColumnName As String = GetColumnDef.Fields(0).Value.ToString.TrimEnd
            Try
                Dim UpdateCmd As New ADODB.Command
                ' E.g. AppId 12, column f3 and DocId 7 give "update ae_dt12 set f3=? where
                ' docid=7".
                SQL.Append("update ae_dt" & AppId.ToString & " set " & ColumnName & "=? where docid=" & DocId.ToString)
                ' ADODB binds ? markers by position, so the parameters must be appended in the
                ' same order as the markers.
                AppendValueParameter(UpdateCmd, NewValue)

                ' Each AxField variable adds one condition, e.g. AxField:PageCount adds " and
                ' numobjects =?". A description missing from ColumnNames throws, and that is
                ' logged and rethrown below.
                For Each key As String In Variables.Keys
                    If key.StartsWith("AxField:") Then
                        Dim columnDescription As String = key.Substring(8)
                        columnDescription = ColumnNames(columnDescription)
                        Dim value As String = Variables(key)
                        SQL.Append(" and " & columnDescription & " =?")
                        AppendValueParameter(UpdateCmd, value)
                    End If
                Next

                UpdateCmd.ActiveConnection = DbConnection.DbCon
                UpdateCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
                UpdateCmd.CommandText = SQL.ToString
                UpdateCmd.Execute()
            Catch ex As Exception
                ' The log at ErrorOnly level includes the built SQL text, and the recordset is
                ' closed before the error is rethrown.
                LogEvent("Exception occured updating field '" & ColumnDesc & "' in AX application # " & AppId.ToString & ". Description=" & ex.Message & vbCrLf & "SQL: " & SQL.ToString, LogLevel.ErrorOnly)
                GetColumnDef.Close()
                GetColumnDef = Nothing
                Throw New Exception("Exception occured updating field '" & ColumnDesc & "' in AX application # " & AppId.ToString & ". Description=" & ex.Message, ex)
            End Try
        Else
            GetColumnDef.Close()
            GetColumnDef = Nothing
            Throw New Exception("Could not find field '" & ColumnDesc & "' in AX application # " & AppId.ToString)

        End If
        ' Reached only after a successful update; both failure paths close the recordset
        ' themselves before throwing.
        GetColumnDef.Close()
    End Sub

    ''' <summary>
    ''' Numeric text is bound as adDouble and any other text as adVarWChar, e.g. "42" becomes 42.0,
    ''' "ABC" is a string of size 3 and "" is a string of size 1.
    ''' </summary>
    Private Shared Sub AppendValueParameter(ByVal Cmd As ADODB.Command, ByVal Value As String)
        ' Nothing is bound as an empty string, never as a database NULL.
        If Value Is Nothing Then Value = ""
        If IsNumeric(Value) Then
            Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, 0, CDbl(Value)))
        Else
            Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Value.Length), Value))
        End If
    End Sub

    ''' <summary>
    ''' Runs the named IM_Scripts script, compiled once per pass as a BasicWorkflowScript (kept in
    ''' _Scripts), on a copy of the document's variables, and writes each AxField value it changed
    ''' back as Set Field Value does.
    ''' </summary>
    Private Sub RunScriptOnAxDoc(ByRef DbConnection As DbConfig, ByVal ScriptName As String, ByVal AppId As String, ByVal DocId As String, ByRef Variables As Dictionary(Of String, String))
        ' Created on first use. Entries are keyed by script name, so a name is fetched and
        ' compiled only once while this DbConfig keeps its collection.
        If DbConnection._Scripts Is Nothing Then DbConnection._Scripts = New Collection
        If Not DbConnection._Scripts.Contains(ScriptName) Then
            ' The name is passed as a parameter rather than pasted into the SQL text.
            Dim Cmd As New ADODB.Command With {.ActiveConnection = DbConnection.DbCon, .CommandText = "select Code from IM_Scripts where Name=?"}
            Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, ScriptName.Length), ScriptName))
            Dim rs As ADODB.Recordset = Cmd.Execute()
            If rs.EOF Then Throw New Exception("Script '" & ScriptName & "' not found.")
            Dim Code As String = rs.Fields("Code").Value.ToString
            rs.Close()
            Dim Engine As New BelmeTec.ScriptEngine(BelmeTec.ScriptEngine.ScriptLanguage.VB)
            ' A compile failure throws before anything is cached, so the next call fetches and
            ' compiles again.
            If Not Engine.CompileScript(BelmeTec.ScriptEngine.ScriptTypeEnum.BasicWorkflowScript, Code) Then Throw New Exception("Script '" & ScriptName & "' does not compile as a BasicWorkflowScript.")
            DbConnection._Scripts.Add(New DbConfig.ScriptItem With {.Name = ScriptName, .Assembly = Engine.CompiledScript}, ScriptName)
        End If
        ' The script works on a copy, so its edits can be compared with the original Variables
        ' afterwards.
        Dim Fields As New Dictionary(Of String, String)(Variables, StringComparer.OrdinalIgnoreCase)
        CType(DbConnection._Scripts(ScriptName), DbConfig.ScriptItem).Assembly.RunScript(Fields)
        For Each Key As String In Fields.Keys
            ' Only AxField entries whose value changed are written back; other changes the script
            ' makes are discarded. An AxField key the script added that is absent from Variables
            ' makes Variables(Key) throw.
            If Key.StartsWith("AxField:") AndAlso Fields(Key) <> Variables(Key) Then
                ' The value is wrapped in quotes so SetAxFieldValue takes it literally and strips
                ' them off. Variables still holds the old values here, so the WHERE conditions
                ' match the row as it stands.
                SetAxFieldValue(DbConnection, AppId, DocId, Variables, New Dictionary(Of String, String) From {{"Field", Key.Substring(8)}, {"Value", "'" & Fields(Key) & "'"}})
                ' Updated after the write, so the next changed field's WHERE conditions match the
                ' column just written.
                Variables(Key) = Fields(Key)
            End If
        Next
    End Sub

#End Region



    ''' <summary>
    ''' Key2 = 0 drops the key2 filter, so the first row found for Key1 is used. The Value column is
    ''' returned trimmed and, when Encrypted is set, decrypted. The result is Nothing when there is
    ''' no row or any error, so callers must test for Nothing.
    ''' </summary>
    Public Function GetConfigSetting(ByRef DbCon As ADODB.Connection, ByVal Key1 As Integer, ByRef Key2 As Integer, Optional ByVal Encrypted As Boolean = False) As String
        Dim sql As String = "select * from IM_Config where Key1=" & Key1.ToString
        If Key2 <> 0 Then
            sql = sql & " and key2=" & Key2.ToString
        End If

        Dim rst As ADODB.Recordset
        Dim ReturnValue As String

        Try
            rst = DbCon.Execute(sql)

            ' Only the first row of the result is read.
            If Not rst.EOF Then
                ReturnValue = rst.Fields("Value").Value.ToString.TrimEnd
                If Encrypted Then
                    ReturnValue = DecryptString(ReturnValue, "ENCRYPTION_KEY_PLACEHOLDER")
                End If
                Return ReturnValue
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Log the error.
            LogEvent("Exception occurred loading configuration setting for Key " & Key1.ToString & "-" & Key2.ToString & ". Description=" & ex.Message, LogLevel.Standard)
            ' A failed query and a missing row both return Nothing; only the failure is logged.
            Return Nothing
        Finally
            ' Finally runs on every path, including the Returns inside Try, so an open recordset
            ' is always closed.
            If rst IsNot Nothing AndAlso rst.State <> ADODB.ObjectStateEnum.adStateClosed Then rst.Close()
            If rst IsNot Nothing Then rst = Nothing
        End Try

    End Function


End Class
