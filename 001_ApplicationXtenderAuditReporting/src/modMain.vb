' Keeps the program-wide ADO connection, the lookup tables read from the audit database, and the
' helpers that query, report on and format that data. Assigning ConnectionString is the entry
' point. It opens _AdoCon and then fills, in a fixed order, the version, users, paths,
' applications, application flags, impersonation settings, per-application purge settings, groups,
' memberships and workstations, which forms then read through the module fields. DBScheme must be
' set before that assignment, because each ae_ table name is prefixed from it while loading. The
' settings, trigger, table and query helpers all run on _AdoCon, so they work only after a
' successful assignment. Connection profiles and prompt answers are saved to local files, and
' search criteria are either turned into SQL text or tested in memory against a recordset row.
Imports MigrationMaster.Objects

Module modMain
    ''' <summary>
    ''' Holds AdoConnection profiles keyed by profile name; LoadConStrings replaces it from the
    ''' profile file and SaveConStrings writes every entry back.
    ''' </summary>
    Public ConStrings As Collection
    Public _MyLicensing As New ImageMentorLicensing.LicensingClient
    Public WelcomeForm As frmWelcome
    ''' <summary>
    ''' Keeps the raw text last given to ConnectionString; when it starts with "AxAuditFile" the
    ''' setter reads a file instead of opening a database.
    ''' </summary>
    Public _ConString As String
    Public CurrentDatasourceName As String
    ''' <summary>
    ''' The one connection every query helper here uses. It stays Nothing until ConnectionString
    ''' opens it, and each new assignment replaces it with a new object rather than closing the old
    ''' one.
    ''' </summary>
    Public _AdoCon As ADODB.Connection
    ''' <summary>
    ''' DropTrigger and DoesTableExist choose their SQL dialect from this value, so it must already
    ''' hold the detected database type, for example the result of GetDBType, before they run; with
    ''' Unknown, DropTrigger returns False at once.
    ''' </summary>
    Public _DbType As modMain.DBTypes
    ''' <summary>
    ''' Parsed from the second column of ae_cfg row cfgid=1 during ConnectionString; a missing row,
    ''' a null value or text that is not a version leaves it at 1.0.0.0.
    ''' </summary>
    Public _DbVersion As System.Version
    ''' <summary>
    ''' Backing field for DBScheme. The loaders in ConnectionString put it in front of each ae_
    ''' table name followed by a dot, so "dbo" turns ae_apps into dbo.ae_apps. The IM_ tables are
    ''' queried without it.
    ''' </summary>
    Public _DbScheme As String = ""
    ''' <summary>
    ''' False in audit-file mode and True as soon as the ADO connection opens; a later loading step
    ''' that fails does not change it.
    ''' </summary>
    Public CanUseDBTools As Boolean
    Public UndeleteLicensed As Boolean
    Public RetentionLicensed As Boolean
    Public AuditingLicensed As Boolean
    Public WorkflowLicensed As Boolean
    ''' <summary>
    ''' True only when IM_AppFlags returned at least one row. A later failure reading IM_Config or
    ''' IM_AuditSettings sets it back to False even though the flag lists were already filled.
    ''' </summary>
    Public _HasExtendedAuditing As Boolean
    ''' <summary>
    ''' Each list collects the AppID of every IM_AppFlags row whose matching flag column is nonzero,
    ''' so one application can appear in several lists.
    ''' </summary>
    Public _AppsWithExtendedDeleteAuditing As List(Of Integer)
    Public _AppsWithExtendedIndexAuditing As List(Of Integer)
    Public _AppsWithRetention As List(Of Integer)
    Public _AppsWithWorkflow As List(Of Integer)
    Public AllowModifyReports As Boolean
    Public AllowModifySharedReports As Boolean
    Public AllowConfigureRetention As Boolean
    Public AllowViewRetention As Boolean
    Public frmMaster As MDIParent1
    Public colAppNames As Collections.Specialized.NameValueCollection
    Public colFieldNames As Collections.Specialized.NameValueCollection
    Public colFieldIds As Collections.Specialized.NameValueCollection
    Public colUserNames As Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Filled from IM_Config rows with key1=0: key2 1 gives Name, 2 the decrypted Password and 3
    ''' Domain. Because it is a structure field, the setter changes its members in place on the
    ''' module's copy.
    ''' </summary>
    Friend ImpersonationAccount As WindowsAccountInfo
    ''' <summary>
    ''' Taken from IM_Config key1=0, key2=4, with trailing spaces removed; it keeps its earlier
    ''' value when that row is absent.
    ''' </summary>
    Friend PurgeBackupFolder As String
    ''' <summary>
    ''' Maps pathid text to the path with trailing padding removed; it is cleared and refilled on
    ''' each ConnectionString assignment.
    ''' </summary>
    Public PathsById As New Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Maps a user's display name to its id text, with "User Not Specified" mapped to "0".
    ''' NameValueCollection joins values under a repeated key, so two users shown with the same name
    ''' read back as "3,7" rather than one id.
    ''' </summary>
    Public _UserNamesToId As New Collections.Specialized.NameValueCollection
    Public _UserIdsToName As New Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Maps a group id to the user ids in it. Each membership row adds under the same key, so a
    ''' group holding users 4 and 9 reads back as "4,9" through the indexer, or as two items through
    ''' GetValues.
    ''' </summary>
    Public _UserIdsInGroupID As New Collections.Specialized.NameValueCollection
    Public _GroupNamesToId As New Collections.Specialized.NameValueCollection
    Public _GroupIdsToName As New Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Maps appid text to the trimmed, upper-cased application name, with "0" seeded as
    ''' "Application Not Specified". Its keys also drive the per-application loop that reads purge
    ''' settings.
    ''' </summary>
    Public _AppIDsToName As New Collections.Specialized.NameValueCollection
    Public _AppNamesToID As New Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Maps workstation id text to its name. Only the id-to-name direction is kept, and "0" is
    ''' seeded as "Workstation Not Specified".
    ''' </summary>
    Public _WorkstationIdsToName As New Collections.Specialized.NameValueCollection
    ''' <summary>
    ''' Holds one AuditPurgeSettings for each application that has at least one IM_AuditSettings
    ''' row, keyed by that application's name from _AppIDsToName.
    ''' </summary>
    Public _AuditPurgeSettings As New Collection
    Friend myPerms As Integer = 0

    ''' <summary>
    ''' While True, the SplitUrl error handler offers to stop in the debugger and resume at the next
    ''' statement.
    ''' </summary>
    Public InDebug As Boolean = True
    Public AdoIsAccess As Boolean = False
    ''' <summary>
    ''' Maps a prompt name to "True" or "False" as text, as SetPrompted writes it and LoadPrompts
    ''' reads it back from the per-user prompts file.
    ''' </summary>
    Dim _Prompts As New Collections.Specialized.NameValueCollection

    ''' <summary>
    ''' Implicit conversion turns the stored text into a Boolean, so "True" gives True.
    ''' AllKeys.Contains compares case-sensitively while the collection's own lookup ignores case,
    ''' so a name spelled in a different case from the stored one returns False here.
    ''' </summary>
    Public Function HasPrompted(ByVal PromptName As String) As Boolean
        If _Prompts.AllKeys.Contains(PromptName) Then
            Return _Prompts(PromptName)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Removes any earlier entry first so the key holds one value instead of a comma-joined pair.
    ''' It then rewrites the whole prompts file, so each call is saved at once. The removal test is
    ''' case-sensitive.
    ''' </summary>
    Public Sub SetPrompted(ByVal PromptName As String, Optional SetValueAs As Boolean = True)
        If _Prompts.AllKeys.Contains(PromptName) Then
            _Prompts.Remove(PromptName)
        End If
        _Prompts.Add(PromptName, SetValueAs.ToString)

        SavePrompts()
    End Sub

    Public Sub SavePrompts()
        ' Writes one name=value line per prompt into the current user's application data folder,
        ' replacing the file each time, in the form LoadPrompts splits on "=".
        Using oWriter As New System.IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\axarprompts.ini", False)
            For Each sKey In _Prompts.AllKeys
                oWriter.WriteLine(sKey & "=" & _Prompts(sKey))
            Next
            oWriter.Flush()
            oWriter.Close()
        End Using
    End Sub

    Public Sub LoadPrompts()
        ' The collection is replaced before reading, so a missing file leaves no prompts and a
        ' read error keeps only the entries read before it.
        _Prompts = New Collections.Specialized.NameValueCollection
        Try
            Dim sLine As String

            If System.IO.File.Exists(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\axarprompts.ini") Then
                Using oReader As New System.IO.StreamReader(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\axarprompts.ini")
                    Do While oReader.EndOfStream = False
                        sLine = oReader.ReadLine
                        ' A line without "=" has no second element and throws; the Catch logs the
                        ' error and loading ends at that line. A value that contains "=" keeps
                        ' only its first part.
                        Dim sData() As String = sLine.Split("="c)
                        _Prompts.Add(sData(0), sData(1))
                    Loop
                    oReader.Close()
                End Using
            End If
        Catch ex As Exception
            LogEvent("Error occured loading prompts. Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
        End Try
    End Sub

    ''' <summary>
    ''' Trims the name and turns Nothing into "", so the ConnectionString loaders can test Length
    ''' without a null check.
    ''' </summary>
    Public Property DBScheme As String
        Set(ByVal value As String)
            If value Is Nothing Then
                _DbScheme = ""
            Else
                _DbScheme = value.Trim
            End If
        End Set
        Get
            Return _DbScheme
        End Get
    End Property

    ''' <summary>
    ''' All loading happens in this setter, in this order: open the connection, then read the
    ''' version, users, paths, applications, application flags, IM_Config, purge settings, groups,
    ''' memberships and workstations. A failure to open, to load users, applications, groups,
    ''' memberships or workstations, or to run the paths query, throws and skips every later step.
    ''' Errors while reading path rows, flags, IM_Config or purge settings are only logged or
    ''' defaulted, and a bad version row gives 1.0.0.0.
    ''' </summary>
    Public WriteOnly Property ConnectionString As String
        Set(ByVal value As String)
            _ConString = value

            Try
                ' Audit-file mode takes the path as everything after the first "=", so
                ' "AxAuditFile=audit.txt" opens "audit.txt". This branch opens no ADO connection.
                If _ConString.StartsWith("AxAuditFile") Then 'Audit file. 
                    CanUseDBTools = False

                    Dim oDt As New DataTable

                    oDt.Columns.Add(New DataColumn("tsstamp", Type.GetType("Date")))
                    oDt.Columns.Add(New DataColumn("fullnam", Type.GetType("System.String")))
                    oDt.Columns.Add(New DataColumn("wsname", Type.GetType("System.String")))
                    oDt.Columns.Add(New DataColumn("EventID", Type.GetType("Integer")))
                    oDt.Columns.Add(New DataColumn("DocID", Type.GetType("Long")))
                    oDt.Columns.Add(New DataColumn("Desc", Type.GetType("System.String")))

                    Dim oStream As New System.IO.StreamReader(_ConString.Substring(_ConString.IndexOf("=") + 1))
                    Dim sLine As String
                    Do While oStream.EndOfStream = False
                        sLine = oStream.ReadLine
                    Loop
                    oStream.Close()
                    oStream.Dispose()
                Else
                    ' A client-side cursor lets recordsets report RecordCount, which DropTrigger
                    ' and DoesTableExist rely on. Opening may take up to 60 seconds, and
                    ' CommandTimeout 0 lets each command run with no time limit.
                    _AdoCon = New ADODB.Connection
                    _AdoCon.ConnectionTimeout = 60
                    _AdoCon.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    _AdoCon.CommandTimeout = 0
                    _AdoCon.Open(value)

                    ' Writes every provider property to debug output only. GetDBType and
                    ' ReadDbType later read the "DBMS Name" property from this same list.
                    For Each oProp As ADODB.Property In _AdoCon.Properties
                        Debug.WriteLine(oProp.Name & " = " & oProp.Value)
                    Next
                    CanUseDBTools = True
                End If
            Catch ex As Exception
                ' Wraps any open or file error so callers get one message, with the original
                ' exception kept as the inner exception.
                Throw New Exception("Failed to connect to selected database. Description=" & ex.Message, ex)
            End Try

            Dim oRs As New ADODB.Recordset
            oRs.CacheSize = 100
            oRs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            oRs.CursorType = ADODB.CursorTypeEnum.adOpenForwardOnly

            Try
                ' The same schema test comes before each ae_ query: "dbo" gives "select * from
                ' dbo.ae_cfg ..." and an empty scheme gives the bare table name.
                If _DbScheme.Length > 0 Then
                    oRs = _AdoCon.Execute("select * from " & _DbScheme & ".ae_cfg where cfgid=1")
                Else
                    oRs = _AdoCon.Execute("select * from ae_cfg where cfgid=1")
                End If
                If oRs.EOF = False AndAlso IsDBNull(oRs.Fields(1).Value) = False Then
                    _DbVersion = New System.Version(oRs.Fields(1).Value)
                Else
                    _DbVersion = New System.Version(1, 0, 0, 0)
                End If
            Catch ex As System.Exception
                _DbVersion = New System.Version(1, 0, 0, 0)
            Finally
                ' State 0 is the closed state, so a recordset that is already closed or was never
                ' opened is not closed a second time.
                If Not oRs Is Nothing Then
                    If Not oRs.State = 0 Then
                        oRs.Close()
                    End If
                    oRs = Nothing
                End If

            End Try

            Dim sDomain As String = ""
            Try
                _UserIdsToName = New Collections.Specialized.NameValueCollection
                _UserNamesToId = New Collections.Specialized.NameValueCollection

                ' Id 0 is seeded in both directions so that rows with no user still resolve to a
                ' name.
                _UserIdsToName.Add("0", "User Not Specified")
                _UserNamesToId.Add("User Not Specified", "0")

                If _DbScheme.Length > 0 Then
                    oRs = _AdoCon.Execute("select usrid,usrnam,fullnam,domnam from " & _DbScheme & ".ae_login")
                Else
                    oRs = _AdoCon.Execute("select usrid,usrnam,fullnam,domnam from ae_login")
                End If

                Do Until oRs.EOF = True
                    If IsDBNull(oRs.Fields("domnam").Value) = False AndAlso oRs.Fields("domnam").Value.ToString.Length > 0 Then
                        sDomain = oRs.Fields("domnam").Value.ToString.Trim.ToUpper & "\"
                    End If

                    ' The display name is the full name in proper case when there is one,
                    ' otherwise the trimmed login name, so "QUALITY DESK " becomes "Quality Desk".
                    If IsDBNull(oRs.Fields("fullnam").Value) = False AndAlso oRs.Fields("fullnam").Value.ToString.Length > 0 Then
                        sDomain = StrConv(oRs.Fields("fullnam").Value.ToString.Trim, VbStrConv.ProperCase)
                    Else
                        sDomain = oRs.Fields("usrnam").Value.ToString.Trim
                    End If

                    _UserIdsToName.Add(oRs.Fields("usrid").Value.ToString, sDomain)
                    ' Users that end up with the same display name share one key here, with their
                    ' ids comma-joined.
                    _UserNamesToId.Add(sDomain, oRs.Fields("usrid").Value.ToString)
                    oRs.MoveNext()
                Loop
            Catch ex As Exception
                LogEvent("Error occured loading list of users. Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                Throw New Exception("Failed to load list of users for this system. Description=" & ex.Message, ex)
            End Try
            oRs.Close()

            If _DbScheme IsNot Nothing AndAlso _DbScheme.Length > 0 Then
                oRs = _AdoCon.Execute("select pathid,path from  " & _DbScheme & ".ae_paths")
            Else
                oRs = _AdoCon.Execute("select pathid,path from ae_paths")
            End If
            Try
                PathsById.Clear()
                Do Until oRs.EOF = True
                    ' An error on a row is logged and keeps the paths added before it. A failure
                    ' of the paths query just above is outside this Try and throws out of the
                    ' setter.
                    PathsById.Add(oRs.Fields("pathid").Value.ToString, oRs.Fields("path").Value.ToString.TrimEnd())
                    oRs.MoveNext()
                Loop
            Catch ex As Exception
                LogEvent("Error occured loading paths. Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            End Try
            oRs.Close()

            ' Both maps are rebuilt for each connection so ids from a previous database do not
            ' linger.
            _AppIDsToName = New Collections.Specialized.NameValueCollection
            _AppNamesToID = New Collections.Specialized.NameValueCollection

            _AppIDsToName.Add("0", "Application Not Specified")
            _AppNamesToID.Add("Application Not Specified", "0")
            Try
                If _DbScheme.Length > 0 Then
                    oRs = _AdoCon.Execute("select appid,appname,appdesc from  " & _DbScheme & ".ae_apps")
                Else
                    oRs = _AdoCon.Execute("select appid,appname,appdesc from ae_apps")
                End If

                Do Until oRs.EOF = True
                    ' Names are trimmed and upper-cased, and this same text becomes the key under
                    ' which _AuditPurgeSettings stores the application's settings.
                    sDomain = oRs.Fields("appname").Value.ToString.Trim.ToUpper
                    _AppIDsToName.Add(oRs.Fields("appid").Value.ToString, sDomain)
                    _AppNamesToID.Add(sDomain, oRs.Fields("appid").Value.ToString)
                    oRs.MoveNext()
                Loop
            Catch ex As Exception
                LogEvent("Error occured loading list of applications. Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                Throw New Exception("Failed to load list of applications for this system. Description=" & ex.Message, ex)
            End Try

            oRs.Close()

            Try
                ' IM_AppFlags, like IM_Config and IM_AuditSettings below, is queried without the
                ' DBScheme prefix.
                oRs = _AdoCon.Execute("select * from IM_AppFlags")
                ' With no rows, or when the table cannot be read, _HasExtendedAuditing is False and
                ' the four lists are not rebuilt. Check the flag before using the lists.
                If Not oRs.EOF Then
                    _HasExtendedAuditing = True

                    _AppsWithExtendedDeleteAuditing = New List(Of Integer)
                    _AppsWithExtendedIndexAuditing = New List(Of Integer)
                    _AppsWithRetention = New List(Of Integer)
                    _AppsWithWorkflow = New List(Of Integer)

                    Do Until oRs.EOF
                        ' Any nonzero value counts as enabled, and each flag is tested on its own,
                        ' so one row can add its AppID to all four lists.
                        If oRs.Fields("DeleteExtended").Value <> 0 Then
                            _AppsWithExtendedDeleteAuditing.Add(oRs.Fields("AppID").Value)
                        End If

                        If oRs.Fields("IndexingExtended").Value <> 0 Then
                            _AppsWithExtendedIndexAuditing.Add(oRs.Fields("AppID").Value)
                        End If

                        If oRs.Fields("RetentionEnabled").Value <> 0 Then
                            _AppsWithRetention.Add(oRs.Fields("AppID").Value)
                        End If

                        If oRs.Fields("WorkflowEnabled").Value <> 0 Then
                            _AppsWithWorkflow.Add(oRs.Fields("AppID").Value)
                        End If

                        oRs.MoveNext()
                    Loop

                    oRs.Close()
                Else
                    _HasExtendedAuditing = False
                End If


            Catch ex As Exception
                LogEvent("Error occured loading application flags. Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                _HasExtendedAuditing = False
            End Try

            Try
                ' The inner Catch handles errors while reading rows and logs them. The outer Catch
                ' handles a failed query, such as a missing table, without logging. Both set
                ' _HasExtendedAuditing to False.
                oRs = _AdoCon.Execute("select * from IM_Config where key1=0")
                Try
                    Do While Not oRs.EOF
                        ' Key2 picks the setting: 1 is the account name, 2 the encrypted password,
                        ' 3 the domain and 4 the purge backup folder, and other values are
                        ' skipped. A Key2 that is not an integer throws into the inner Catch and
                        ' ends the loop.
                        Select Case Int32.Parse(oRs.Fields("Key2").Value)
                            Case 1
                                ImpersonationAccount.Name = oRs.Fields("Value").Value.ToString.TrimEnd()
                            Case 2
                                ' The password is stored encrypted, in the form StoreConfigSetting
                                ' writes when called with Encrypted True, and is decrypted here
                                ' with the same key.
                                ImpersonationAccount.Password = DecryptString(oRs.Fields("Value").Value.ToString.TrimEnd(), "ENCRYPTION_KEY_PLACEHOLDER")
                            Case 3
                                ImpersonationAccount.Domain = oRs.Fields("Value").Value.ToString.TrimEnd()
                            Case 4
                                PurgeBackupFolder = oRs.Fields("Value").Value.ToString.TrimEnd()
                        End Select
                        oRs.MoveNext()
                    Loop
                Catch ex As Exception
                    LogEvent("Error occured loading configuration settings. Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                    _HasExtendedAuditing = False
                End Try
            Catch ex As Exception
                _HasExtendedAuditing = False
            End Try
            ' oRs may still hold the IM_AppFlags recordset when the IM_Config query failed; the
            ' State test closes whatever oRs holds, and only when it is open.
            If Not oRs.State = 0 Then
                oRs.Close()
            End If
            oRs = Nothing

            _AuditPurgeSettings = New Collection

            ' These three variables are declared outside the loops and carry over between rows and
            ' applications. A value like "7.00:00:00" parses to seven days, text that does not
            ' parse gives 365 days, and a value containing "\" leaves SettingTimespan as the
            ' previous row set it. A time-span value leaves ConfigValue unchanged.
            Dim SettingTimespan As TimeSpan
            Dim SettingValue As String
            Dim ConfigValue As Boolean = False

            ' The seeded id "0" is included, so settings stored with key2=0 are kept under
            ' "Application Not Specified".
            For Each sAppID In _AppIDsToName.AllKeys
                Dim Key2 As Integer = CInt(sAppID)
                Try
                    ' New without arguments is the structure's default, so every flag starts False
                    ' and every time span at zero; the defaults that New(DefaultTimespan) sets are
                    ' not applied.
                    Dim oAuditSetting As AuditPurgeSettings = New AuditPurgeSettings
                    Try
                        ' A failed query ends the whole loop through Exit For, so the applications
                        ' after it get no purge settings and _HasExtendedAuditing becomes False.
                        oRs = _AdoCon.Execute("select * from IM_AuditSettings where key2=" & Key2.ToString)
                    Catch ex As Exception
                        _HasExtendedAuditing = False
                        If oRs IsNot Nothing AndAlso Not oRs.State = 0 Then
                            oRs.Close()
                        End If
                        oRs = Nothing
                        Exit For
                    End Try

                    If Not oRs Is Nothing AndAlso oRs.EOF = False Then
                        Do Until oRs.EOF
                            Try
                                SettingValue = oRs.Fields("Value").Value.ToString.Trim.ToLower
                                ' Only yes, true and 1, or no, false and 0, in any case and with
                                ' surrounding spaces, count as Booleans. Any other value is tried
                                ' as a time span instead.
                                If (SettingValue = "yes") OrElse (SettingValue = "true") OrElse (SettingValue = "1") Then
                                    ConfigValue = True
                                ElseIf (SettingValue = "no") OrElse (SettingValue = "false") OrElse (SettingValue = "0") Then
                                    ConfigValue = False
                                Else
                                    If Not oRs.Fields("Value").Value.ToString.Contains("\") Then
                                        Try
                                            SettingTimespan = TimeSpan.Parse(oRs.Fields("Value").Value.ToString)
                                        Catch ex As Exception
                                            SettingTimespan = New TimeSpan(365, 0, 0, 0)
                                        End Try
                                    End If
                                End If
                            Catch ex As Exception
                                ConfigValue = False
                            End Try
                            Dim k1 As Integer = Integer.Parse(oRs.Fields("key2").Value)

                            ' key1 is read as a SettingsKey. Values 1 to 10 set flags from
                            ' ConfigValue and 11 to 19 set spans from SettingTimespan, so a flag
                            ' row that holds a time span takes the Boolean left by an earlier row.
                            ' Key1 20, 21 or any other number matches no case and is ignored.
                            Select Case CType(oRs.Fields("key1").Value, SettingsKey)
                                Case SettingsKey.AutoPurgeRecords
                                    oAuditSetting.AutoPurgeRecords = ConfigValue
                                Case SettingsKey.Purge_Add
                                    oAuditSetting.Purge_Add = ConfigValue
                                Case SettingsKey.Purge_AdminAccess
                                    oAuditSetting.Purge_AdminAccess = ConfigValue
                                Case SettingsKey.purge_allothers
                                    oAuditSetting.Purge_AllOthers = ConfigValue
                                Case SettingsKey.Purge_Delete
                                    oAuditSetting.Purge_Delete = ConfigValue
                                Case SettingsKey.Purge_Hippa
                                    oAuditSetting.Purge_Hippa = ConfigValue
                                Case SettingsKey.Purge_Login
                                    oAuditSetting.Purge_Login = ConfigValue
                                Case SettingsKey.Purge_ModifyIndex
                                    oAuditSetting.Purge_ModifyIndex = ConfigValue
                                Case SettingsKey.Purge_PageView
                                    oAuditSetting.Purge_PageView = ConfigValue
                                Case SettingsKey.Purge_Retention
                                    oAuditSetting.Purge_Retention = ConfigValue
                                Case SettingsKey.timespan_Add
                                    oAuditSetting.timespan_Add = SettingTimespan
                                Case SettingsKey.timespan_Admin
                                    oAuditSetting.timespan_Admin = SettingTimespan
                                Case SettingsKey.timespan_AllOthers
                                    oAuditSetting.timespan_AllOthers = SettingTimespan
                                Case SettingsKey.timespan_Delete
                                    oAuditSetting.timespan_Delete = SettingTimespan
                                Case SettingsKey.timespan_Hippa
                                    oAuditSetting.timespan_Hippa = SettingTimespan
                                Case SettingsKey.timespan_Login
                                    oAuditSetting.timespan_Login = SettingTimespan
                                Case SettingsKey.timespan_Modify
                                    oAuditSetting.timespan_Modify = SettingTimespan
                                Case SettingsKey.timespan_Retention
                                    oAuditSetting.timespan_Retention = SettingTimespan
                                Case SettingsKey.timespan_View
                                    oAuditSetting.timespan_View = SettingTimespan
                            End Select

                            oRs.MoveNext()
                        Loop
                        ' Collection keys must be unique, ignoring case, so a second application
                        ' with the same name makes Add throw; the Catch logs the error and that
                        ' application's settings are dropped.
                        _AuditPurgeSettings.Add(oAuditSetting, _AppIDsToName(Key2.ToString))
                    Else
                        ' Applications with no rows are skipped. DoEvents lets the forms repaint
                        ' during this long loop.
                        Application.DoEvents()
                    End If

                Catch ex As Exception
                    LogEvent("Error occured loading audit settings for application id " & Key2.ToString & ". Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                    Application.DoEvents()
                End Try
            Next

            _GroupIdsToName = New Collections.Specialized.NameValueCollection
            _GroupNamesToId = New Collections.Specialized.NameValueCollection

            Try
                If _DbScheme.Length > 0 Then
                    oRs = _AdoCon.Execute("select * from " & _DbScheme & ".ae_ag")
                Else
                    oRs = _AdoCon.Execute("select * from ae_ag")
                End If

                Do Until oRs.EOF = True
                    ' Group names are proper-cased in both maps, so "ACCOUNTS PAYABLE" is stored
                    ' as "Accounts Payable".
                    _GroupIdsToName.Add(oRs.Fields("grpid").Value.ToString, StrConv(oRs.Fields("grpname").Value.ToString, VbStrConv.ProperCase))
                    _GroupNamesToId.Add(StrConv(oRs.Fields("grpname").Value.ToString, VbStrConv.ProperCase), oRs.Fields("grpid").Value.ToString)
                    oRs.MoveNext()
                Loop
            Catch ex As Exception
                LogEvent("Error occured loading user groups. Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                Throw New Exception("Failed to load list of user groups for this system. Description=" & ex.Message, ex)
            End Try
            oRs.Close()

            ' Membership rows are added with the group id as the key; _UserIdsInGroupID describes
            ' how repeated keys read back.
            _UserIdsInGroupID = New Collections.Specialized.NameValueCollection

            Try
                If _DbScheme.Length > 0 Then
                    oRs = _AdoCon.Execute("select * from " & _DbScheme & ".ae_ags")
                Else
                    oRs = _AdoCon.Execute("select * from ae_ags")
                End If

                Do Until oRs.EOF = True
                    _UserIdsInGroupID.Add(oRs.Fields("grpid").Value.ToString, oRs.Fields("usrid").Value.ToString)
                    oRs.MoveNext()
                Loop

            Catch ex As Exception
                LogEvent("Error occured loading user to group mappings. Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                Throw New Exception("Failed to load user\group mapping for this system. Description=" & ex.Message, ex)
            End Try
            oRs.Close()

            _WorkstationIdsToName = New Collections.Specialized.NameValueCollection

            ' Id 0 is seeded so that rows with no workstation still show a name.
            _WorkstationIdsToName.Add("0", "Workstation Not Specified")

            Try
                If _DbScheme.Length > 0 Then
                    oRs = _AdoCon.Execute("select * from " & _DbScheme & ".ae_wsname")
                Else
                    oRs = _AdoCon.Execute("select * from ae_wsname")
                End If

                Do Until oRs.EOF = True
                    ' Rows are keyed by workstation id with the name as the value, as the seed
                    ' entry "0" is.
                    _WorkstationIdsToName.Add(oRs.Fields("wsid").Value.ToString, oRs.Fields("wsname").Value.ToString.TrimEnd())
                    oRs.MoveNext()
                Loop
            Catch ex As Exception
                LogEvent("Error occured loading list of workstation names. Description= " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                Throw New Exception("Failed to load list of workstations for this system. Description=" & ex.Message, ex)
            End Try

            oRs.Close()
        End Set
    End Property

    ''' <summary>
    ''' Builds one parenthesized condition on the column "field" plus FieldID, taking values from
    ''' QueryData as an Object array with single quotes doubled. FieldID 3 with EqualTo "A'B" gives
    ''' "(field3='A''B' or field3 like 'A''B')", and "AB*" gives "(field3 like 'AB%')". Between uses
    ''' elements 0 and 1 as inclusive bounds, and a Type with no case here returns Nothing.
    ''' </summary>
    Friend Function ConvertSearchToSQL(ByVal SearchCriteria As QueryData) As String
        Dim SQL As String
        Select Case SearchCriteria.Type
            Case QueryType.EqualTo
                If (CType(SearchCriteria.QueryData, Object())(0)).ToString.Contains("*") = False Then
                    SQL = "(field" & SearchCriteria.FieldID.ToString & "='" & CType(SearchCriteria.QueryData, Object())(0).ToString.Replace("'", "''") & "' or"
                    SQL &= " field" & SearchCriteria.FieldID.ToString & " like '" & CType(SearchCriteria.QueryData, Object())(0).ToString.Replace("'", "''") & "')"
                Else
                    SQL = "(field" & SearchCriteria.FieldID.ToString & " like '" & CType(SearchCriteria.QueryData, Object())(0).ToString.Replace("*", "%").Replace("'", "''") & "')"
                End If
            Case QueryType.Between
                SQL = "(field" & SearchCriteria.FieldID.ToString & ">='" & CType(SearchCriteria.QueryData, Object())(0).ToString.Replace("'", "''") & "' and"
                SQL &= " field" & SearchCriteria.FieldID.ToString & "<='" & CType(SearchCriteria.QueryData, Object())(1).ToString.Replace("'", "''") & "')"
            Case QueryType.GreaterThan
                SQL = "(field" & SearchCriteria.FieldID.ToString & ">'" & CType(SearchCriteria.QueryData, Object())(0).ToString.Replace("'", "''") & "')"
            Case QueryType.LessThan
                SQL = "(field" & SearchCriteria.FieldID.ToString & "<'" & CType(SearchCriteria.QueryData, Object())(0).ToString.Replace("'", "''") & "')"
            Case QueryType.SelectFrom
                SQL = "(field" & SearchCriteria.FieldID.ToString & " in ("
                ' Each element becomes a quoted item. For values "A" and "B" the text so far is
                ' "(field3 in ('A','B',", and TrimEnd drops the last comma before "))" is added,
                ' giving "(field3 in ('A','B'))".
                For i = 0 To UBound(CType(SearchCriteria.QueryData, Object()))
                    SQL &= "'" & CType(SearchCriteria.QueryData, Object())(i).ToString.Replace("*", "%").Replace("'", "''") & "',"
                Next
                SQL = SQL.TrimEnd(",") & "))"
        End Select
        Return SQL
    End Function


    ''' <summary>
    ''' Turns an audit event code into its label, and codes not listed return Nothing. EventIDByName
    ''' is the reverse map, so the two must be changed together.
    ''' </summary>
    Public Function EventNameByID(ByVal ID As Long) As String
        Select Case ID
            Case -1 : Return "Configuration"
            Case 0 : Return "Login"
            Case 1 : Return "Logout"
            Case 2 : Return "Create Application"
            Case 3 : Return "Delete Application"
            Case 4 : Return "Modify Application"
            Case 5 : Return "Create Group"
            Case 6 : Return "Delete Group"
            Case 7 : Return "Modify Group"
            Case 8 : Return "Create User"
            Case 9 : Return "Delete User"
            Case 10 : Return "Modify User"
            Case 11 : Return "Create Queue"
            Case 12 : Return "Delete Queue"
            Case 13 : Return "New Document"
            Case 14 : Return "Delete Document"
            Case 15 : Return "Modify Index"
            Case 16 : Return "New Index"
            Case 17 : Return "Delete Index"
            Case 18 : Return "Open Page"
            Case 19 : Return "Insert Page"
            Case 20 : Return "Delete Page"
            Case 21 : Return "Insert Version"
            Case 22 : Return "Delete Version"
            Case 23 : Return "Annotate Page"
            Case 24 : Return "OCR Page"
            Case 25 : Return "Create Batch"
            Case 26 : Return "Delete Batch"
            Case 27 : Return "Batch Import"
            Case 28 : Return "Batch Index"
            Case 29 : Return "Add Batch Page"
            Case 30 : Return "Delete Batch Page"
            Case 31 : Return "Attach Batch Page"
            Case 32 : Return "Execute Query"
            Case 33 : Return "Save Query"
            Case 34 : Return "Delete Query"
            Case 35 : Return "Modify Query"
            Case 36 : Return "ODMA"
            Case 37 : Return "Import"
            Case 38 : Return "Archive"
            Case 39 : Return "Migration"
            Case 40 : Return "Generic Import"
            Case 41 : Return "License Server"
            Case 42 : Return "Create Anno Group"
            Case 43 : Return "Delete Anno Group"
            Case 44 : Return "Modify Anno Group"
            Case 500 : Return "Reason Code Required"
            Case 501 : Return "Reason Code Display"
            Case 502 : Return "Reason Code Print"
            Case 503 : Return "Reason Code Export"
            Case 504 : Return "Reason Code Email"
            Case 600 : Return "RM Retention"
            Case 601 : Return "RM Transfer"
            Case 602 : Return "Retention Job"
            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Matching ignores case through ToUpper. An unknown name returns 0, the same as "Login", so
    ''' callers cannot tell the two apart, and a Nothing name throws.
    ''' </summary>
    Public Function EventIDByName(ByVal Name As String) As Long
        Select Case Name.ToUpper
            Case "CONFIGURATION" : Return -1
            Case "LOGIN" : Return 0
            Case "LOGOUT" : Return 1
            Case "CREATE APPLICATION" : Return 2
            Case "DELETE APPLICATION" : Return 3
            Case "MODIFY APPLICATION" : Return 4
            Case "CREATE GROUP" : Return 5
            Case "DELETE GROUP" : Return 6
            Case "MODIFY GROUP" : Return 7
            Case "CREATE USER" : Return 8
            Case "DELETE USER" : Return 9
            Case "MODIFY USER" : Return 10
            Case "CREATE QUEUE" : Return 11
            Case "DELETE QUEUE" : Return 12
            Case "NEW DOCUMENT" : Return 13
            Case "DELETE DOCUMENT" : Return 14
            Case "MODIFY INDEX" : Return 15
            Case "NEW INDEX" : Return 16
            Case "DELETE INDEX" : Return 17
            Case "OPEN PAGE" : Return 18
            Case "INSERT PAGE" : Return 19
            Case "DELETE PAGE" : Return 20
            Case "INSERT VERSION" : Return 21
            Case "DELETE VERSION" : Return 22
            Case "ANNOTATE PAGE" : Return 23
            Case "OCR PAGE" : Return 24
            Case "CREATE BATCH" : Return 25
            Case "DELETE BATCH" : Return 26
            Case "BATCH IMPORT" : Return 27
            Case "BATCH INDEX" : Return 28
            Case "ADD BATCH PAGE" : Return 29
            Case "DELETE BATCH PAGE" : Return 30
            Case "ATTACH BATCH PAGE" : Return 31
            Case "EXECUTE QUERY" : Return 32
            Case "SAVE QUERY" : Return 33
            Case "DELETE QUERY" : Return 34
            Case "MODIFY QUERY" : Return 35
            Case "ODMA" : Return 36
            Case "IMPORT" : Return 37
            Case "ARCHIVE" : Return 38
            Case "MIGRATION" : Return 39
            Case "GENERIC IMPORT" : Return 40
            Case "LICENSE SERVER" : Return 41
            Case "CREATE ANNO GROUP" : Return 42
            Case "DELETE ANNO GROUP" : Return 43
            Case "MODIFY ANNO GROUP" : Return 44
            Case "REASON CODE REQUIRED" : Return 500
            Case "REASON CODE DISPLAY" : Return 501
            Case "REASON CODE PRINT" : Return 502
            Case "REASON CODE EXPORT" : Return 503
            Case "REASON CODE EMAIL" : Return 504
            Case "RM RETENTION" : Return 600
            Case "RM TRANSFER" : Return 601
            Case "RETENTION JOB" : Return 602
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Reads profiles from constrings.dat in the program's folder. Each profile begins with a NAME
    ''' line followed by KEY=value lines whose values are decrypted.
    ''' </summary>
    Sub LoadConStrings()
        Dim strConStringPath As String = My.Application.Info.DirectoryPath.TrimEnd("\") & "\constrings.dat"
        Dim oReader As System.IO.StreamReader
        ConStrings = New Collection
        Try

            If System.IO.File.Exists(strConStringPath) = True Then
                LogEvent("Loading connection strings from: " & strConStringPath, LogLevel.Standard)
                oReader = New System.IO.StreamReader(strConStringPath)
                Dim sLine As String
                ' AdoConnection is a structure, so ActiveConnection starts with Name set to
                ' Nothing. The first NAME line therefore adds nothing, each later NAME adds the
                ' finished profile before starting the next, and the last profile is added after
                ' the loop. Lines before the first NAME are discarded.
                Dim ActiveConnection As AdoConnection
                Do Until oReader.EndOfStream = True
                    sLine = oReader.ReadLine
                    ' A limit of 2 keeps any "=" inside the value, so "CONSTRING=a=b" gives the
                    ' key "CONSTRING" and the value "a=b".
                    Dim sData() As String = sLine.Split(New Char() {"="c}, 2)
                    ' Keys match in any case and unknown keys are skipped. A listed key on a line
                    ' with no "=" has no value and throws, which ends the load and shows the
                    ' error.
                    Select Case sData(0).ToUpper
                        Case "NAME"
                            If Not ActiveConnection.Name Is Nothing Then
                                ' Collection keys are unique, ignoring case, so a repeated profile
                                ' name throws; loading stops at that profile and the message box
                                ' is shown.
                                ConStrings.Add(ActiveConnection, ActiveConnection.Name)
                            End If
                            ActiveConnection = New AdoConnection
                            ActiveConnection.Name = sData(1)

                        Case "CONSTRING"
                            ActiveConnection.ConString = (DecryptString(sData(1), "ENCRYPTION_KEY_PLACEHOLDER"))
                        Case "USERNAME"
                            ActiveConnection.User = (DecryptString(sData(1), "ENCRYPTION_KEY_PLACEHOLDER"))
                        Case "PASSWORD"
                            ActiveConnection.Password = (DecryptString(sData(1), "ENCRYPTION_KEY_PLACEHOLDER"))
                        Case "SERVER"
                            ActiveConnection.Server = (DecryptString(sData(1), "ENCRYPTION_KEY_PLACEHOLDER"))
                        Case "TYPE"
                            ActiveConnection.Type = (DecryptString(sData(1), "ENCRYPTION_KEY_PLACEHOLDER"))
                        Case "DBASE"
                            ActiveConnection.Dbase = (DecryptString(sData(1), "ENCRYPTION_KEY_PLACEHOLDER"))
                        Case "SCHEME"
                            ActiveConnection.Scheme = (DecryptString(sData(1), "ENCRYPTION_KEY_PLACEHOLDER"))
                    End Select
                Loop
                If Not ActiveConnection.Name Is Nothing Then
                    ConStrings.Add(ActiveConnection, ActiveConnection.Name)
                End If
            End If
        Catch ex As Exception
            LogEvent("Error occured loading connection strings. Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to load connection profiles. Description: " & ex.Message)
        Finally
            ' Runs on success and failure alike so the file is not left open.
            If Not oReader Is Nothing Then
                oReader.Close()
                oReader.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the old file before writing, so a failure part-way leaves only the profiles written
    ''' so far. NAME comes first in each block because LoadConStrings starts a new profile at each
    ''' NAME line; the other keys may follow in any order.
    ''' </summary>
    Sub SaveConStrings()
        Dim strConStringPath As String = My.Application.Info.DirectoryPath.TrimEnd("\") & "\constrings.dat"
        Dim oWrite As System.IO.StreamWriter

        If System.IO.File.Exists(strConStringPath) Then
            System.IO.File.Delete(strConStringPath)
        End If
        Try
            oWrite = New System.IO.StreamWriter(strConStringPath, False, System.Text.Encoding.UTF8)
            Dim dbuser As AdoConnection
            For Each dbuser In ConStrings
                oWrite.WriteLine("NAME=" & dbuser.Name)
                oWrite.WriteLine("CONSTRING=" & (EncryptString(dbuser.ConString, "ENCRYPTION_KEY_PLACEHOLDER")))
                oWrite.WriteLine("DBASE=" & (EncryptString(dbuser.Dbase, "ENCRYPTION_KEY_PLACEHOLDER")))
                oWrite.WriteLine("PASSWORD=" & (EncryptString(dbuser.Password, "ENCRYPTION_KEY_PLACEHOLDER")))
                oWrite.WriteLine("USERNAME=" & (EncryptString(dbuser.User, "ENCRYPTION_KEY_PLACEHOLDER")))
                oWrite.WriteLine("SERVER=" & (EncryptString(dbuser.Server, "ENCRYPTION_KEY_PLACEHOLDER")))
                oWrite.WriteLine("TYPE=" & (EncryptString(dbuser.Type, "ENCRYPTION_KEY_PLACEHOLDER")))
                oWrite.WriteLine("SCHEME=" & (EncryptString(dbuser.Scheme, "ENCRYPTION_KEY_PLACEHOLDER")))
            Next
        Catch ex As Exception
            LogEvent("Error occured saving connection strings. Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to save connection profiles. Description: " & ex.Message)
        Finally
            If Not oWrite Is Nothing Then
                oWrite.Close()
                oWrite.Dispose()
            End If

        End Try
    End Sub

#Region "Settings"
    ''' <summary>
    ''' Key1 values of IM_AuditSettings. The ConnectionString setter reads 1 to 10 as flags and 11
    ''' to 19 as time spans into AuditPurgeSettings, and does not read 20 or 21.
    ''' </summary>
    Public Enum SettingsKey As Integer
        AutoPurgeRecords = 1
        Purge_Add = 2
        Purge_AdminAccess = 3
        Purge_Delete = 4
        Purge_Hippa = 5
        Purge_Login = 6
        Purge_ModifyIndex = 7
        Purge_PageView = 8
        Purge_Retention = 9
        purge_allothers = 10
        timespan_Add = 11
        timespan_Admin = 12
        timespan_AllOthers = 13
        timespan_Delete = 14
        timespan_Hippa = 15
        timespan_Login = 16
        timespan_Modify = 17
        timespan_Retention = 18
        timespan_View = 19
        MonitorFiles = 20
        BackupLocation = 21
    End Enum

    ''' <summary>
    ''' Deletes and then inserts, so each Key1 and Key2 pair keeps one row. Concatenating the enum
    ''' gives its number: Purge_Add, 5 and "true" give "delete ... where Key1=2 and Key2=5" and then
    ''' "Values(2,'5','true')". Quotes in Value are doubled, and on failure the SQL is logged and
    ''' False is returned.
    ''' </summary>
    Public Function StoreAuditSetting(ByVal Key1 As SettingsKey, ByVal Key2 As Integer, ByVal Value As String) As Boolean
        Dim SQL As String
        Try
            SQL = "delete from IM_AuditSettings where Key1=" & Key1 & " and Key2=" & Key2.ToString

            _AdoCon.Execute(SQL)

            SQL = "insert into IM_AuditSettings(Key1,Key2,Value) Values("
            SQL &= Key1 & ",'" & Key2.ToString & "','"

            SQL &= Value.Replace("'", "''") & "')"

            _AdoCon.Execute(SQL)
            SQL = Nothing

            Return True
        Catch ex As Exception
            LogEvent("Error occured storing audit setting. " & vbNewLine & "SQL: " & SQL & vbNewLine & "Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Key2 0 drops the application filter, so the first row for Key1 from any application is
    ''' returned. No row gives Nothing. A query error is logged and returns False, which the String
    ''' return type turns into "False".
    ''' </summary>
    Public Function GetAuditSetting(ByVal Key1 As SettingsKey, ByRef Key2 As Integer) As String
        Dim oRs As ADODB.Recordset
        Dim SQL As String = "select * from IM_AuditSettings where Key1=" & Key1
        Dim Result As String
        If Key2 <> 0 Then
            SQL &= " and key2=" & Key2.ToString
        End If
        Try

            oRs = _AdoCon.Execute(SQL)

            If oRs.EOF = False Then
                Result = oRs.Fields("Value").Value.ToString.TrimEnd()
                Return Result
            Else
                Return Nothing
            End If
        Catch ex As Exception
            LogEvent("Error occured getting audit setting. " & vbNewLine & "SQL: " & SQL & vbNewLine & "Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            Return False
        Finally
            If Not oRs Is Nothing AndAlso Not oRs.State = 0 Then
                oRs.Close()
            End If
            If Not oRs Is Nothing Then
                oRs = Nothing
            End If
        End Try
    End Function


    ''' <summary>
    ''' Looks up the column number of a field by its description within one application. -1 means no
    ''' match, and errors are logged and rethrown.
    ''' </summary>
    Public Function GetFieldId(ByVal AppID As Integer, ByVal FieldName As String) As Integer
        Dim oRs As ADODB.Recordset
        Try
            oRs = _AdoCon.Execute("select colnum from ae_adefs where appid=" & AppID.ToString & " and ColDesc='" & Replace(FieldName, "'", "''") & "'")

            If oRs.EOF = False Then
                Return CType(oRs.Fields(0).Value, Integer)
            End If
            Return -1
        Catch ex As Exception
            LogEvent("Error occured getting FieldID for FieldName '" & FieldName & "'. Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            Throw New Exception("Failed to GetFieldID for FieldName '" & FieldName & "'. Error=" & ex.Message, ex)
        Finally
            If Not oRs Is Nothing Then
                If Not oRs.State = 0 Then
                    oRs.Close()
                End If
                oRs = Nothing
            End If

        End Try
    End Function


    Public Function GetDBType() As modMain.DBTypes
        Dim oRs As ADODB.Recordset
        Dim Result As modMain.DBTypes = modMain.DBTypes.Unknown
        Dim ConString As String = _AdoCon.ConnectionString
        For Each prop As ADODB.Property In _AdoCon.Properties
            If prop.Name.ToLower = "dbms name" Then
                Dim DBMName As String = prop.Value.ToString.ToLower()
                If DBMName = "microsoft sql server" Then
                    Result = modMain.DBTypes.SQL
                ElseIf DBMName = "ms jet" Then
                    Result = modMain.DBTypes.Access
                ElseIf prop.Value.ToString.ToLower.Contains("oracle") Then
                    Result = modMain.DBTypes.Oracle
                End If
            End If
        Next
        ' Checked only when the DBMS Name property matched none of the three known names.
        If Result = DBTypes.Unknown Then

            If ConString.IndexOf("MICROSOFT.ACE.OLEDB") > 0 Then
                Result = modMain.DBTypes.Access
            ElseIf ConString.IndexOf("MICROSOFT ACCESS DRIVER") > 0 Then
                Result = modMain.DBTypes.Access
            ElseIf ConString.IndexOf("MICROSOFT.JET.OLEDB") > 0 Then
                Result = modMain.DBTypes.Access
            End If

            Debug.WriteLine(_AdoCon.Provider)
            Select Case _AdoCon.Provider.ToLower
                Case "MSDASQL.1"
                    Result = modMain.DBTypes.SQL
                Case "Microsoft.Jet.OLEDB.4.0"
                    Result = modMain.DBTypes.Access
                Case Else
                    'Oracle Has a provier of Nothing, we can eliminate all the others.
                    If ConString.Contains("Oracle") Then
                        Result = DBTypes.Oracle
                    ElseIf ConString.Contains("MSDAORA") Then
                        Result = DBTypes.Oracle
                    Else
                        Try
                            ' Probe errors are swallowed so the next probe can run. GoTo skips the
                            ' Close here and leaves the shared cleanup below to close the
                            ' recordset.
                            oRs = _AdoCon.Execute("select * from v$version")
                            If Not oRs.EOF Then
                                If Not IsDBNull(oRs.Fields(0).Value) Then
                                    Result = DBTypes.Oracle
                                    GoTo CloseRecordset
                                End If
                            End If

                            oRs.Close()
                        Catch ex As Exception
                        End Try
                        If Result = modMain.DBTypes.Unknown Then
                            Try
                                oRs = _AdoCon.Execute("select Version()")
                                Result = DBTypes.MySQL
                                oRs.Close()
                            Catch ex As Exception

                            End Try
                        End If
                        If Result = DBTypes.Unknown Then
                            ' Unlike the probes above, this Execute is outside the Try, so a
                            ' failure here goes to the caller.
                            oRs = _AdoCon.Execute("Select @@version")
                            Try
                                If Not oRs.EOF Then
                                    If Not IsDBNull(oRs.Fields(0).Value) Then
                                        Result = DBTypes.SQL
                                        GoTo CloseRecordset
                                    End If
                                End If
                                oRs.Close()
                            Catch ex As Exception

                            End Try
                        End If
                    End If

            End Select
        End If
' Shared exit: every path, including the GoTo jumps, closes the last probe recordset here before
' returning.
CloseRecordset:
        Try
            If Not oRs Is Nothing Then
                If Not oRs.State = 0 Then
                    oRs.Close()
                End If
                oRs = Nothing
            End If

        Catch ex As Exception

        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns True when the trigger was found, whether or not the drop then succeeds, because a
    ''' failed drop is only logged. Only SQL Server (sysobjects type TR) and Oracle (user_triggers)
    ''' are searched, and other types return False without a query.
    ''' </summary>
    Public Function DropTrigger(ByVal TriggerName As String) As Boolean
        Dim Result As Boolean = False
        Dim oRs As ADODB.Recordset
        Dim SQL As String

        Select Case _DbType
            Case DBTypes.SQL
                SQL = "SELECT * FROM sysobjects where lower(name) = '" & TriggerName.ToLower.Replace("'", "''") & "' AND type = 'TR'"
            Case DBTypes.Oracle
                SQL = "select trigger_name,status from user_triggers where lower(trigger_name) = '" & TriggerName.ToLower.Replace("'", "''") & "'"

            Case Else
                Return False
        End Select

        Try
            oRs = _AdoCon.Execute(SQL)
            If oRs IsNot Nothing Then
                ' RecordCount can be read here because the connection opens client-side
                ' recordsets.
                If oRs.RecordCount > 0 Then
                    Result = True
                Else
                    Result = False
                End If
            Else
                Result = False
            End If
        Catch ex As Exception
            LogEvent("Failed to find trigger [" & TriggerName & "]. Error = " & ex.Message, LogLevel.Standard)
            Result = False
        End Try


        Try
            If oRs IsNot Nothing Then
                If Not oRs.State = 0 Then
                    oRs.Close()
                End If
                oRs = Nothing
            End If

        Catch ex As Exception

        End Try
        If Result = True Then

            Select Case _DbType
                Case DBTypes.SQL
                    ' The drop uses TriggerName as passed, while the lookup compared it in lower
                    ' case.
                    SQL = "drop trigger " & TriggerName
                Case DBTypes.Oracle
                    SQL = "drop trigger " & TriggerName

            End Select
            Try
                _AdoCon.Execute(SQL)
            Catch ex As Exception
                LogEvent("Failed to drop trigger [" & TriggerName & "]. Error = " & ex.Message, LogLevel.Standard)
            End Try
        End If
        Return Result
    End Function

    ''' <summary>Runs SQL with its values as "?" parameters.</summary>
    Public Function Query(ByVal sql As String, ByVal ParamArray Values() As Object) As ADODB.Recordset
        ' Each value becomes the next positional "?" parameter: a Boolean as adBoolean, an Integer
        ' or Long as adInteger, and anything else as adVarChar of size 1024. Query("select * from
        ' ae_apps where appid=?", 5) sends 5 as an integer. The caller owns the returned recordset
        ' and must close it.
        Dim cmd As New ADODB.Command With {.ActiveConnection = _AdoCon, .CommandText = sql}
        For Each v In Values
            Dim t As ADODB.DataTypeEnum = ADODB.DataTypeEnum.adVarChar
            If TypeOf v Is Boolean Then t = ADODB.DataTypeEnum.adBoolean
            If TypeOf v Is Integer OrElse TypeOf v Is Long Then t = ADODB.DataTypeEnum.adInteger
            cmd.Parameters.Append(cmd.CreateParameter("", t, ADODB.ParameterDirectionEnum.adParamInput, 1024, v))
        Next
        Return cmd.Execute()
    End Function

    Public Function DoesTableExist(ByVal TableName As String) As Boolean
        Dim Result As Boolean = False
        Dim oRs As ADODB.Recordset
        Dim SQL As String
        ' On Oracle the catalog name is lower-cased and compared with TableName as given, so the
        ' name must be passed in lower case. Other databases look the table up through object_id,
        ' with DBScheme as the bracketed schema when it is set.
        If _DbType = modMain.DBTypes.Oracle Then
            SQL = "SELECT * FROM dba_tables where lower(table_name) = '" & Replace(TableName, "'", "''") & "'"
        Else

            If Not DBScheme = "" Then
                SQL = "select * from dbo.sysobjects where id = object_id(N'[" & Replace(DBScheme, "'", "''") & "].[" & Replace(TableName, "'", "''") & "]') and OBJECTPROPERTY(id, N'IsUserTable') = 1"
            Else
                SQL = "select * from dbo.sysobjects where id = object_id(N'[" & Replace(TableName, "'", "''") & "]') and OBJECTPROPERTY(id, N'IsUserTable') = 1"
            End If
        End If
        Try

            oRs = _AdoCon.Execute(SQL)
            If oRs IsNot Nothing Then
                If oRs.RecordCount > 0 Then
                    Result = True
                Else
                    Result = False
                End If
            Else
                Result = False
            End If
        Catch ex As Exception
            LogEvent("Failed to find table [" & TableName & "]. Error = " & ex.Message, LogLevel.Standard)
            Result = False
        End Try


        Try
            If oRs IsNot Nothing Then
                If Not oRs.State = 0 Then
                    oRs.Close()
                End If
                oRs = Nothing
            End If

        Catch ex As Exception

        End Try

        Return Result
    End Function

    ''' <summary>
    ''' Deletes and then inserts, so each Key1 and Key2 pair holds one row, and on Oracle the id
    ''' column comes from the IM_Config_seq sequence. With Encrypted True the value is encrypted
    ''' before its quotes are doubled. Key1 0 with Key2 4 writes the folder the ConnectionString
    ''' setter loads into PurgeBackupFolder, and Key2 2 with Encrypted True writes the impersonation
    ''' password.
    ''' </summary>
    Public Function StoreConfigSetting(ByVal DbType As DBTypes, ByVal Key1 As Integer, ByVal Key2 As Integer, ByVal Value As String, Optional Encrypted As Boolean = False) As Boolean
        Dim SQL As String
        Try
            SQL = "delete from IM_Config where Key1=" & Key1.ToString & " and Key2=" & Key2.ToString

            _AdoCon.Execute(SQL)
            If DbType = DBTypes.Oracle Then
                SQL = "insert into IM_Config(id,Key1,Key2,Value) Values(IM_Config_seq.NEXTVAL,"
            Else
                SQL = "insert into IM_Config(Key1,Key2,Value) Values("
            End If
            SQL &= Key1.ToString & ",'" & Key2.ToString & "','"
            If Encrypted = False Then
                SQL &= Value.Replace("'", "''") & "')"
            Else
                SQL &= EncryptString(Value, "ENCRYPTION_KEY_PLACEHOLDER").Replace("'", "''") & "')"
            End If

            _AdoCon.Execute(SQL)
            SQL = Nothing

            Return True
        Catch ex As Exception
            LogEvent("Error occured storing configuration setting. " & vbNewLine & "SQL: " & SQL & vbNewLine & "Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Key2 0 drops the key2 filter and returns the first row the database gives for Key1. Pass
    ''' Encrypted True only for values that were stored encrypted. No row or a query error returns
    ''' Nothing.
    ''' </summary>
    Public Function GetConfigSetting(ByVal Key1 As Integer, ByRef Key2 As Integer, Optional Encrypted As Boolean = False) As String
        Dim oRs As ADODB.Recordset
        Dim SQL As String = "select * from IM_Config where Key1=" & Key1.ToString
        Dim Result As String
        If Key2 <> 0 Then
            SQL &= " and key2=" & Key2.ToString
        End If
        Try

            oRs = _AdoCon.Execute(SQL)

            If oRs.EOF = False Then
                Result = oRs.Fields("Value").Value.ToString.TrimEnd()
                If Encrypted = True Then
                    Result = DecryptString(Result, "ENCRYPTION_KEY_PLACEHOLDER")
                End If
                Return Result
            Else
                Return Nothing
            End If
        Catch ex As Exception
            LogEvent("Error occured getting configuration setting. " & vbNewLine & "SQL: " & SQL & vbNewLine & "Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            Return Nothing
        Finally
            If Not oRs Is Nothing AndAlso Not oRs.State = 0 Then
                oRs.Close()
            End If
            If Not oRs Is Nothing Then
                oRs = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' The ConnectionString setter builds this with no arguments, so all flags start False and all
    ''' spans at zero. New(DefaultTimespan) instead turns on Purge_PageView and Purge_AllOthers and
    ''' sets every span to DefaultTimespan.
    ''' </summary>
    Public Structure AuditPurgeSettings
        Public AutoPurgeRecords As Boolean
        Public Purge_Add As Boolean
        Public Purge_AdminAccess As Boolean
        Public Purge_Delete As Boolean
        Public Purge_Hippa As Boolean
        Public Purge_Login As Boolean
        Public Purge_ModifyIndex As Boolean
        Public Purge_PageView As Boolean
        Public Purge_Retention As Boolean
        Public Purge_AllOthers As Boolean

        Public timespan_Add As TimeSpan
        Public timespan_Admin As TimeSpan
        Public timespan_AllOthers As TimeSpan
        Public timespan_Delete As TimeSpan
        Public timespan_Hippa As TimeSpan
        Public timespan_Login As TimeSpan
        Public timespan_Modify As TimeSpan
        Public timespan_Retention As TimeSpan
        Public timespan_View As TimeSpan

        Public Sub New(ByVal DefaultTimespan As TimeSpan)
            AutoPurgeRecords = False
            Purge_Add = False
            Purge_AdminAccess = False
            Purge_Delete = False
            Purge_Hippa = False
            Purge_ModifyIndex = False
            Purge_PageView = True
            Purge_Retention = False
            Purge_AllOthers = True

            timespan_Add = DefaultTimespan
            timespan_Admin = DefaultTimespan
            timespan_AllOthers = DefaultTimespan
            timespan_Delete = DefaultTimespan
            timespan_Hippa = DefaultTimespan
            timespan_Login = DefaultTimespan
            timespan_Modify = DefaultTimespan
            timespan_Retention = DefaultTimespan
            timespan_View = DefaultTimespan
        End Sub
    End Structure
#End Region

    ''' <summary>
    ''' One saved connection profile. SaveConStrings stores every field except Name encrypted, and
    ''' LoadConStrings keys the profile by Name.
    ''' </summary>
    Public Structure AdoConnection
        Public Name As String
        Public Type As String
        Public User As String
        Public Password As String
        Public Server As String
        Public Dbase As String
        Public Scheme As String
        Public ConString As String
    End Structure

#Region "Retention Management"


    ''' <summary>
    ''' Structure that represents the values for a retention schedule.
    ''' </summary>
    ''' <remarks>Retention Management must be licensed in Application Xtender for this to be of any use. This object is also untested.</remarks>
    Public Structure RetentionSchedule
        Public ID As Integer
        Public Name As String
        Public AppName As String
        Public Enabled As Boolean
        Public DateFieldName As String
        Public DateFieldID As Integer
        Public CanBeOverridden As Boolean
        Public OverridesExisting As Boolean
        Public LockDocumentTimespan As TimeSpan 'Ensure timespan units match interval units (i.e. 1 day Timespan to a day interval)
        Public DeleteDocumentTimespan As TimeSpan
        Public ReviewAfterTimespan As TimeSpan
        Public EnableAutoDelete As Boolean
        Public RequiresReview As Boolean
        ''' <summary>
        ''' The same QueryData items that ConvertSearchToSQL turns into SQL and TestDocumentCriteria
        ''' tests in memory.
        ''' </summary>
        Public SearchCriteria As List(Of QueryData)
    End Structure
#End Region

    ''' <summary>
    ''' IM_Config Key1 values of the date fields the access and modified triggers stamp.
    ''' </summary>
    Public Enum ConfigSettingTypes As Integer
        DateLastAccessed = 2
        DateLastModified = 3
    End Enum

    ''' <summary>
    ''' Releases a COM object of the document system's client and clears the reference.
    ''' </summary>
    Public Sub UnloadObject(ByRef Obj As Object)
        ' Obj is ByRef, so the caller's own variable is set to Nothing; an object that is not a
        ' COM object is just dropped.
        If Obj IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(Obj) Then Runtime.InteropServices.Marshal.ReleaseComObject(Obj)
        Obj = Nothing
    End Sub

    ''' <summary>
    ''' Unknown is 0, so it is the value of a field that was never set; the DbType codes ReadDbType
    ''' returns line up with these numbers.
    ''' </summary>
    Public Enum DBTypes As Integer
        Unknown
        SQL
        Access
        Oracle
        MySQL
    End Enum

    ''' <summary>
    ''' Joins the nonzero days, hours, minutes and seconds, largest first, with ", " between them; a
    ''' zero or negative span gives "". For example, 1 day 2 hours gives "1 day, 2 hours", and 2
    ''' hours 30 minutes gives "2 hours, 30 minutes".
    ''' </summary>
    Public Function TimespanToFriendlyText(ByVal _Timespan As TimeSpan) As String
        Dim Result As String = ""
        Dim LastSet As TimeSpan = _Timespan
        Dim PreviousValue As Boolean = False

        If LastSet.Days > 0 Then
            If _Timespan.Days > 1 Then
                ' Despite its name, "months" holds whole years of 365.4 days, as the time span
                ' selector counts them. 400 days gives 1 year and Fix(400 - 365.4) = 34 days,
                ' shown as "1 years, 34 days".
                Dim months As Integer = Math.Abs(Fix(_Timespan.Days / 365.4))
                Dim days As Integer = Fix(_Timespan.Days - (months * 365.4))

                ' Spans under a year give months 0 and show the days alone, so 30 days gives "30
                ' days". 730 days gives Fix(1.998) = 1 and Fix(730 - 365.4) = 364, shown as "1
                ' years, 364 days".
                If months > 0 Then
                    Result &= months.ToString("#,###") & " years"
                    If days > 0 Then
                        Result &= ", " & days.ToString & " days"
                    End If
                Else
                    If days > 0 Then
                        Result &= days.ToString & " days"
                    End If
                End If
            Else
                ' Exactly one day gives "1 day".
                Result &= _Timespan.Days.ToString("#,###") & " day"
            End If

            LastSet = LastSet.Subtract(New TimeSpan(LastSet.Days, 0, 0, 0))
            ' PreviousValue tells each later part to put ", " before itself.
            PreviousValue = True
        End If

        If LastSet.Hours > 0 Then
            If PreviousValue = True Then
                Result &= ", "
            End If
            If LastSet.Hours > 1 Then

                Result &= _Timespan.Hours.ToString & " hours"
            Else
                Result &= _Timespan.Hours.ToString & " hour"
            End If

            LastSet = LastSet.Subtract(New TimeSpan(0, LastSet.Hours, 0, 0))
            PreviousValue = True
        End If

        If LastSet.Minutes > 0 Then
            If PreviousValue = True Then
                Result &= ", "
            End If
            If LastSet.Minutes > 1 Then
                Result &= _Timespan.Minutes.ToString & " minutes"
            Else
                Result &= _Timespan.Minutes.ToString & " minute"
            End If

            LastSet = LastSet.Subtract(New TimeSpan(0, 0, LastSet.Minutes, 0))
            PreviousValue = True
        End If

        If LastSet.Seconds > 0 Then
            If PreviousValue = True Then
                Result &= ", "
            End If
            If LastSet.Seconds > 1 Then
                Result &= _Timespan.Seconds.ToString("#0") & " seconds"
            Else
                Result &= _Timespan.Seconds.ToString("#0") & " second"
            End If

            LastSet = LastSet.Subtract(New TimeSpan(0, 0, LastSet.Minutes, 0))
        End If
        Return Result
    End Function


    ''' <summary>
    ''' Splits the id into two folder levels: the number of whole 1,048,576 units, then the number
    ''' of whole 1,024 units in the remainder, then "&lt;id&gt;.bin". 3,000,000 gives 2 and 881, so
    ''' the path is "2\881\3000000.bin". An id above Integer.MaxValue overflows in the conversion
    ''' and throws.
    ''' </summary>
    Public Function ComputeBinPath(ByVal ObjectID As Long) As String
        Dim iValue As Integer = CType(ObjectID, Integer)
        Dim mb As Integer = Fix(iValue / (1024 * 1024))
        Dim Result As String = mb
        mb = Fix((iValue - (mb * (1024 * 1024))) / 1024)
        Result &= "\" & mb
        Result &= "\" & iValue & ".bin"
        Return Result
    End Function

    ''' <summary>
    ''' Tests the current row of a recordset against every criterion. All must pass, so the first
    ''' failure returns False, and an empty or missing list returns True. Fields are found by
    ''' FieldName rather than by FieldID as in ConvertSearchToSQL, text compares trimmed and
    ''' ignoring case, and "*" has no wildcard meaning here.
    ''' </summary>
    Public Function TestDocumentCriteria(ByRef adoRecordset As ADODB.Recordset, ByVal QueryData() As MigrationMaster.Objects.QueryData) As Boolean
        Dim Value As String
        Dim Result As Boolean = False
        If QueryData Is Nothing OrElse QueryData.Count < 1 Then Return True
        For Each oQuery In QueryData
            ' A null field's ToString gives "", which fails the date and number tests and compares
            ' as empty text.
            Value = adoRecordset.Fields(oQuery.FieldName).Value.ToString

            Select Case oQuery.Type
                Case MigrationMaster.Objects.QueryType.EqualTo
                    ' When both sides read as dates, only the date part is compared, so two times
                    ' on the same day are equal.
                    If IsDate(Value) And IsDate(CType(oQuery.QueryData, Object())(0)) Then
                        If Date.Parse(Value).Date = Date.Parse(CType(oQuery.QueryData, Object())(0)).Date Then
                            Result = True
                        Else
                            Return False
                        End If
                    Else
                        If Value.ToLower.Trim = CType(oQuery.QueryData, Object())(0).ToString.ToLower.Trim Then
                            Result = True
                        Else
                            Return False
                        End If
                    End If
                Case MigrationMaster.Objects.QueryType.GreaterThan

                    ' The order is date, then number, then text. "10" against "9" compares as
                    ' numbers, so 10 > 9 passes, although as text "10" sorts before "9".
                    If IsDate(Value) And IsDate(CType(oQuery.QueryData, Object())(0)) Then
                        If Date.Parse(Value).Date > Date.Parse(CType(oQuery.QueryData, Object())(0)).Date Then
                            Result = True
                        Else
                            Return False
                        End If
                    ElseIf IsNumeric(Value) And IsNumeric(CType(oQuery.QueryData, Object())(0)) Then
                        If Double.Parse(Value) > Double.Parse(CType(oQuery.QueryData, Object())(0)) Then
                            Result = True
                        Else
                            Return False
                        End If
                    Else
                        If String.Compare(Value.ToLower.Trim, CType(oQuery.QueryData, Object())(0).ToString.ToLower.Trim) > 0 Then
                            Result = True
                        Else
                            Return False
                        End If
                    End If
                Case MigrationMaster.Objects.QueryType.LessThan

                    If IsDate(Value) And IsDate(CType(oQuery.QueryData, Object())(0)) Then
                        If Date.Parse(Value).Date < Date.Parse(CType(oQuery.QueryData, Object())(0)).Date Then
                            Result = True
                        Else
                            Return False
                        End If
                    ElseIf IsNumeric(Value) And IsNumeric(CType(oQuery.QueryData, Object())(0)) Then
                        If Double.Parse(Value) < Double.Parse(CType(oQuery.QueryData, Object())(0)) Then
                            Result = True
                        Else
                            Return False
                        End If
                    Else
                        If String.Compare(Value.ToLower.Trim, CType(oQuery.QueryData, Object())(0).ToString.ToLower.Trim) < 0 Then
                            Result = True
                        Else
                            Return False
                        End If
                    End If
                Case MigrationMaster.Objects.QueryType.SelectFrom
                    Dim bFound As Boolean = False
                    ' Each element is converted to String, and the row passes when it equals any
                    ' one of them: by date when both read as dates, otherwise as trimmed text
                    ' ignoring case.
                    For Each sVal2 As String In oQuery.QueryData
                        If IsDate(Value) And IsDate(sVal2) Then
                            If Date.Parse(Value).Date = Date.Parse(sVal2).Date Then
                                bFound = True
                            End If
                        Else
                            If Value.ToLower.Trim = sVal2.ToLower.Trim Then
                                bFound = True
                            End If
                        End If
                    Next
                    If bFound = False Then
                        Return False
                    End If
                    Result = True
                Case MigrationMaster.Objects.QueryType.Between

                    ' The bounds are lower-cased and trimmed first, so the text comparison below
                    ' ignores case.
                    Dim sThis As String = CType(oQuery.QueryData, Object())(0).ToString.ToLower.Trim
                    Dim sNext As String = CType(oQuery.QueryData, Object())(1).ToString.ToLower.Trim

                    If IsDate(sThis) And IsDate(sNext) Then
                        ' Between includes both bounds, as the >= and <= of ConvertSearchToSQL
                        ' do. With bounds 1 and 10, a value of 10 passes. The bounds alone choose
                        ' date, number or text comparison. Value is then parsed with that type,
                        ' and a value that does not parse so (an empty field) does not pass.
                        If IsDate(Value) AndAlso Date.Parse(Value).Date <= Date.Parse(sNext).Date AndAlso Date.Parse(Value).Date >= Date.Parse(sThis).Date Then
                            Result = True
                        Else
                            Return False
                        End If
                    ElseIf IsNumeric(sNext) And IsNumeric(sThis) Then
                        If IsNumeric(Value) AndAlso Double.Parse(Value) <= Double.Parse(sNext) AndAlso Double.Parse(Value) >= Double.Parse(sThis) Then
                            Result = True
                        Else
                            Return False
                        End If
                    Else
                        If String.Compare(Value.ToLower.Trim, sNext) <= 0 AndAlso String.Compare(Value.ToLower.Trim, sThis) >= 0 Then
                            Result = True
                        Else
                            Return False
                        End If
                    End If

            End Select
        Next
        ' Result becomes True once any criterion passes. A criterion whose type has no case here
        ' leaves it unchanged, so a list that holds only such criteria returns False.
        Return Result
    End Function


    ''' <summary>
    ''' Repeats the detection steps of GetDBType but keeps the result in System.Data.DbType members
    ''' whose numbers line up with DBTypes: AnsiString 0 is Unknown, Binary 1 SQL, Byte 2 Access,
    ''' Boolean 3 Oracle and Currency 4 MySQL. The return converts by that number. The Oracle probe
    ''' here ends with ";".
    ''' </summary>
    Public Function ReadDbType() As modMain.DBTypes
        Dim oRs As ADODB.Recordset
        Dim Result As DbType = DbType.AnsiString
        Dim ConString As String = _AdoCon.ConnectionString
        For Each prop As ADODB.Property In _AdoCon.Properties
            If prop.Name.ToLower = "dbms name" Then
                Dim DBMName As String = prop.Value.ToString.ToLower()
                If DBMName = "microsoft sql server" Then
                    Result = DbType.Binary
                ElseIf DBMName = "ms jet" Then
                    Result = DbType.Byte
                ElseIf prop.Value.ToString.ToLower.Contains("oracle") Then
                    Result = DbType.Boolean
                End If
            End If
        Next
        If Result = DbType.AnsiString Then

            If ConString.IndexOf("MICROSOFT.ACE.OLEDB") > 0 Then
                Result = DbType.Byte
            ElseIf ConString.IndexOf("MICROSOFT ACCESS DRIVER") > 0 Then
                Result = DbType.Byte
            ElseIf ConString.IndexOf("MICROSOFT.JET.OLEDB") > 0 Then
                Result = DbType.Byte
            End If

            Debug.WriteLine(_AdoCon.Provider)
            Select Case _AdoCon.Provider.ToLower
                Case "MSDASQL.1"
                    Result = DbType.Binary
                Case "Microsoft.Jet.OLEDB.4.0"
                    Result = DbType.Byte
                Case Else
                    'Oracle Has a provier of Nothing, we can eliminate all the others.
                    If ConString.Contains("Oracle") Then
                        Result = DbType.Boolean
                    ElseIf ConString.Contains("MSDAORA") Then
                        Result = DbType.Boolean
                    Else
                        Try
                            oRs = _AdoCon.Execute("select * from v$version;")
                            If Not oRs.EOF Then
                                If Not IsDBNull(oRs.Fields(0).Value) Then
                                    Result = DbType.Boolean
                                    GoTo CloseRecordset
                                End If
                            End If

                            oRs.Close()
                        Catch ex As Exception
                        End Try
                        If Result = DbType.AnsiString Then
                            Try
                                oRs = _AdoCon.Execute("select Version()")
                                Result = DbType.Currency ' DBTypes.MySQL
                                oRs.Close()
                            Catch ex As Exception

                            End Try
                        End If
                        If Result = DbType.AnsiString Then
                            oRs = _AdoCon.Execute("Select @@version")
                            Try
                                If Not oRs.EOF Then
                                    If Not IsDBNull(oRs.Fields(0).Value) Then
                                        Result = DbType.Binary
                                        GoTo CloseRecordset
                                    End If
                                End If
                                oRs.Close()
                            Catch ex As Exception

                            End Try
                        End If
                    End If

            End Select
        End If
CloseRecordset:
        Try
            If Not oRs Is Nothing Then
                If Not oRs.State = 0 Then
                    oRs.Close()
                End If
                oRs = Nothing
            End If

        Catch ex As Exception

        End Try
        Return Result
    End Function


#Region "File Functions"
    ''' <summary>
    ''' Cuts at the last "\", or at the last "/" when there is no "\", but only past the drive part.
    ''' "C:\dir\file.txt" gives "C:\dir", while "C:\file.txt" comes back unchanged because its slash
    ''' at index 2 is not past IndexOf(":") + 2 = 3.
    ''' </summary>
    Public Function RemoveFilename(ByVal strPath As String) As String
        Dim slashLoc As Integer = strPath.LastIndexOf("\")
        If slashLoc = -1 Then
            slashLoc = strPath.LastIndexOf("/")
        End If
        If slashLoc > strPath.IndexOf(":") + 2 Then
            Return Left(strPath, slashLoc)
        Else
            Return strPath
        End If
    End Function
#End Region


#Region "String Functions"

    ''' <summary>
    ''' Plain holder for the impersonation account that the ConnectionString setter reads from
    ''' IM_Config.
    ''' </summary>
    Public Structure WindowsAccountInfo
        Public Name As String
        Public Password As String
        Public Domain As String
    End Structure

    ''' <summary>
    ''' Splits an HTML anchor into its link text, its href value and its raw title attribute, and
    ''' returns them through the ByRef arguments. For "&lt;a href='x.htm'&gt;Home&lt;/a&gt;", the
    ''' text after the first "&gt;" loses its last four characters to give "Home". The href part "
    ''' href='x.htm" loses its first six characters and its quote to give "x.htm". Errors jump to
    ''' ErrHand.
    ''' </summary>
    Public Sub SplitUrl(ByVal strUrlData As String, ByRef strUrlTag As String, ByRef strUrl As String, ByRef strTitleTag As String)
        On Error GoTo ErrHand

        System.Windows.Forms.Application.DoEvents()

        Dim intAtPos As Integer = 0
        Dim intClosePos As Integer = 0
        Dim intClosePos2 As Integer = 0


        Dim strTempUrlData As String
        If strUrlData = "" Then Exit Sub
        If strUrl = Nothing Then strUrl = ""

        strUrlData = RemoveLinkWhiteSpaces(strUrlData)
        intAtPos = InStr(strUrlData, ">", CompareMethod.Text)

        ' The link text is everything after the first ">" without its last four characters, which
        ' drops a closing "</a>".
        If intAtPos > 4 Then
            strTempUrlData = strUrlData.Substring(intAtPos)

            If strTempUrlData <> "" Then
                strTempUrlData = strTempUrlData.Remove(strTempUrlData.Length - 4, 4)
                strUrlTag = strTempUrlData
            Else
                strUrlTag = ""
            End If
        Else
            strUrlTag = ""
        End If

        ' strTitleTag keeps the attribute from " title=" up to its closing quote, without the
        ' quote, such as " title='Go". That text is then removed from strUrlData and strUrl so the
        ' href search below cannot pick it up.
        intAtPos = InStr(strUrlData, " title=", CompareMethod.Text)

        If intAtPos > 0 Then
            Select Case Mid(strUrlData, intAtPos + 7, 1)
                Case "'"
                    intClosePos = InStr(intAtPos + 8, strUrlData, "'", CompareMethod.Text)
                    strTempUrlData = Mid(strUrlData, intAtPos, intClosePos - intAtPos)

                Case """"
                    intClosePos = InStr(intAtPos + 8, strUrlData, """", CompareMethod.Text)
                    strTempUrlData = Mid(strUrlData, intAtPos, intClosePos - intAtPos)
                Case Else
                    intClosePos = InStr(intAtPos + 8, strUrlData, ">", CompareMethod.Text)
                    intClosePos2 = InStr(intAtPos + 8, strUrlData, " ", CompareMethod.Text)

                    If intClosePos2 > 0 And intClosePos2 < intClosePos Then
                        intClosePos = intClosePos2
                    End If
                    If intClosePos = 0 Then intClosePos = intClosePos2

                    strTempUrlData = Mid(strUrlData, intAtPos, intClosePos - intAtPos)
            End Select

            strTitleTag = strTempUrlData
            strUrlData = strUrlData.Replace(strTitleTag, "")
            strUrl = strUrl.Replace(strTitleTag, "")
        Else
            strTitleTag = ""
        End If

        intAtPos = InStr(strUrlData, " href=", CompareMethod.Text)

        ' The second search allows a space before "=", although RemoveLinkWhiteSpaces has already
        ' removed such spaces.
        If intAtPos = 0 Then
            intAtPos = InStr(strUrlData, " href =", CompareMethod.Text)
        End If

        If intAtPos > 0 Then
            Select Case Mid(strUrlData, intAtPos + 6, 1)
                Case "'"
                    intClosePos = InStr(intAtPos + 7, strUrlData, "'", CompareMethod.Text)
                    strTempUrlData = Mid(strUrlData, intAtPos, intClosePos - intAtPos)
                Case """"
                    intClosePos = InStr(intAtPos + 7, strUrlData, """", CompareMethod.Text)
                    ' InStr returns 0 when no closing double quote follows, and the value is then
                    ' taken from just after the quote up to, but not including, the last four
                    ' characters of the text.
                    If intClosePos < intAtPos Then
                        strTempUrlData = Mid(strUrlData, intAtPos + 7, Len(strUrlData) - 3 - (intAtPos + 7))
                    Else
                        strTempUrlData = Mid(strUrlData, intAtPos, intClosePos - intAtPos)
                    End If
                Case Else
                    intClosePos = InStr(intAtPos + 6, strUrlData, ">", CompareMethod.Text)
                    intClosePos2 = InStr(intAtPos + 6, strUrlData, " ", CompareMethod.Text)

                    If intClosePos2 > 0 And intClosePos2 < intClosePos Then
                        intClosePos = intClosePos2
                    End If
                    If intClosePos = 0 Then intClosePos = intClosePos2

                    strTempUrlData = Mid(strUrlData, intAtPos, intClosePos - intAtPos)
            End Select

            ' The first six characters are " href=", so the rest is the value; one surrounding
            ' quote is removed at each end.
            If strTempUrlData.Length > 6 Then
                strUrl = strTempUrlData.Remove(0, 6)

                If strUrl.Length > 0 Then
                    If strUrl(0) = """"c Or strUrl(0) = "'" Then
                        strUrl = strUrl.Remove(0, 1)
                    End If

                    If strUrl.Length > 0 Then
                        If strUrl(strUrl.Length - 1) = """"c Or strUrl(strUrl.Length - 1) = "'" Then
                            strUrl = strUrl.Remove(strUrl.Length - 1, 1)
                        End If
                    Else
                        strUrl = ""
                    End If
                Else
                    strUrl = ""
                End If
            End If
        Else
            Select Case Mid(strUrlData, 1, 1)
                Case "'"
                    intClosePos = InStr(2, strUrlData, "'", CompareMethod.Text)
                    strTempUrlData = Mid(strUrlData, 2, intClosePos - 2)
                Case """"
                    intClosePos = InStr(2, strUrlData, """", CompareMethod.Text)
                    If intClosePos < 2 Then
                        strTempUrlData = Mid(strUrlData, 2, Len(strUrlData) - 3 - 2)
                    Else
                        strTempUrlData = Mid(strUrlData, 2, intClosePos - 2)
                    End If
                Case Else
                    intClosePos = InStr(2, strUrlData, ">", CompareMethod.Text)
                    intClosePos2 = InStr(2, strUrlData, " ", CompareMethod.Text)

                    If intClosePos2 > 0 And intClosePos2 < intClosePos Then
                        intClosePos = intClosePos2
                    End If
                    If intClosePos = 0 Then intClosePos = intClosePos2

                    If intClosePos > 0 Then
                        strTempUrlData = Mid(strUrlData, 2, intClosePos - 2)
                    Else
                        strTempUrlData = strUrlData
                    End If
            End Select
        End If

        intAtPos = InStr(strUrlData, " alt=", CompareMethod.Text)
        If intAtPos > 0 Then
        End If

        intAtPos = InStr(strUrlData, " name=", CompareMethod.Text)
        If intAtPos > 0 Then
        End If

        intAtPos = InStr(strUrlData, " src=", CompareMethod.Text)
        If intAtPos > 0 Then
        End If
        Exit Sub
' With InDebug set, the handler can stop and resume at the next statement. Otherwise it asks
' before sending the error number, description and URL text through DebugHelpers.SubmitError.
ErrHand:
        If InDebug Then
            If MsgBox("An error has occured, do you wish to debug?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Stop
                Resume Next
            End If
        End If

        If MsgBox("There was an error that occured. Is it okay to submit this to SEO Position Plus?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If DebugHelpers.SubmitError(Err.Number, Err.Description, "SplitURL", "URL: " & strUrlData & vbNewLine & "Line: " & Err.Erl) Then
                MsgBox("Submission was successful.")
            Else
                MsgBox("Submission failed.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Decodes entities first, then drops every character between "&lt;" and "&gt;". It counts
    ''' nesting, so "&lt;&lt;a&gt;b&gt;" is removed whole, and a "&gt;" outside any tag is kept.
    ''' "&lt;b&gt;A &amp;amp; B&lt;/b&gt;" gives "A &amp; B", and the result is trimmed.
    ''' </summary>
    Public Function RemoveHtml(ByVal inHtml As String) As String
        Dim Result As String = ""
        Dim inArrow As Integer = 0
        If inHtml = Nothing Then Return ""
        Dim x As Integer
        Dim CurrentChar As Char
        ReplaceHtmlCodes(inHtml)
        For x = 0 To inHtml.Length - 1
            CurrentChar = inHtml.Chars(x)
            If CurrentChar = "<" Then
                inArrow += 1
            ElseIf CurrentChar = ">" And inArrow > 0 Then
                inArrow -= 1
            Else
                If inArrow <= 0 Then
                    Result &= CurrentChar
                End If
            End If
        Next
        Return Trim(Result)
    End Function


    ''' <summary>
    ''' StringValue is ByRef, so the caller's string is replaced by its form without control
    ''' characters. Runs of spaces shrink to one, then spaces around "=" are removed, so "a  href =
    ''' 'x'" becomes "a href='x'".
    ''' </summary>
    Public Function RemoveLinkWhiteSpaces(ByRef StringValue As String) As String
        Dim [Char] As Char
        Dim Result As String = ""
        Dim LastSpace As Boolean = False
        If StringValue = Nothing Then Return ""
        If StringValue = "" Then Return ""

        StringValue = RemoveOtherChars(StringValue)
        For i As Integer = 0 To StringValue.Length - 1
            [Char] = StringValue.Chars(i)
            If [Char] = " " And LastSpace = True Then
            ElseIf [Char] = " " Then
                LastSpace = True
                Result &= [Char]
            Else
                LastSpace = False
                Result &= [Char]
            End If
        Next
        Result = Result.Replace(" = ", "=")
        Result = Result.Replace("= ", "=")
        Result = Result.Replace(" =", "=")
        Return Result
    End Function

    Public Sub ReplaceHtmlCodes(ByRef strData As String)
        ' Works in place on the caller's string, replacing a fixed list of percent codes and named
        ' entities, ignoring case; any code not listed stays as it is.
        strData = Replace(strData, "%20", " ", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "%2F", "/", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "%3A", ":", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&nbsp;", " ", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&copy;", "©", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&acute;", "'", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&cent;", "¢", 1, -1, CompareMethod.Text)
        ' &amp; is replaced before &lt; and &gt;, so "&amp;lt;" ends up as "<". Matching ignores
        ' case.
        strData = Replace(strData, "&amp;", "&", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&deg;", "°", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&divide;", "÷", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&gt;", ">", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&lt;", "<", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&micro;", "µ", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&reg;", "®", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&trade;", "™", 1, -1, CompareMethod.Text)
        strData = Replace(strData, "&quot;", """", 1, -1, CompareMethod.Text)
    End Sub

    ''' <summary>
    ''' Removes characters 0 to 31, which takes out tabs and line breaks as well as the other
    ''' control characters.
    ''' </summary>
    Public Function RemoveOtherChars(ByVal InString As String) As String
        Dim CharNum As Short = 0
        For CharNum = 0 To 31
            InString = Replace(InString, Chr(CharNum), "")
        Next
        Return InString
    End Function
#End Region

    ''' <summary>
    ''' True only for a file with at least one byte. An empty file returns False, and so does any
    ''' path FileLen fails on, through the On Error jump.
    ''' </summary>
    Public Function FileExists(ByVal strFileName As String) As Boolean
        On Error GoTo L0
        If FileLen(strFileName) > 0 Then
            Return True
        End If
        Return False
L0:
        Return False
    End Function

    ''' <summary>
    ''' Returns ReplaceVal for Nothing or DBNull, and otherwise the value itself.
    ''' </summary>
    Public Function ReplaceDBNull(ByVal InValue As Object, ByRef ReplaceVal As Object) As Object
        If InValue Is Nothing Then
            Return ReplaceVal
        ElseIf IsDBNull(InValue) Then
            Return ReplaceVal
        Else
            Return InValue
        End If
    End Function


    ''' <summary>
    ''' DBNull gives False. Numbers, or text that reads as a number, give False for zero and True
    ''' otherwise, so "1" is True. Other text goes to Boolean.Parse, which accepts "True" or "False"
    ''' and throws for words such as "yes".
    ''' </summary>
    Public Function ParseDBBoolean(ByVal FieldValue As Object) As Boolean
        If IsDBNull(FieldValue) = False Then
            If IsNumeric(FieldValue) = True Then
                If FieldValue = 0 Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return Boolean.Parse(FieldValue)
            End If
        Else
            Return False
        End If
    End Function
End Module
