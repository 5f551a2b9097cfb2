' Builds the service's list of per-datasource settings. For each connection entry it opens an ADO
' connection, works out the database engine, and reads version, account, mail, application, path,
' audit, purge, workflow and retention data into a DbConfig, which is then appended to DbConfigs.
' The whole pass runs under a lock, and DbConfigs is replaced by a new list at the start. A
' datasource that cannot be opened is logged and skipped, and failures in most later sections are
' logged while the datasource is still added with whatever did load. Failures reading the extended
' settings or the application list throw, and a failure reading retention criteria returns False,
' so either one ends the whole load.
Option Explicit On
Imports System.IO
Imports System.Data
Imports ADODB
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Security.Permissions
Imports System.Timers
Imports System.Diagnostics
Imports MigrationMaster.Objects

Partial Public Class AXAR_Service
    Inherits System.ServiceProcess.ServiceBase
    ''' <summary>
    ''' Returns False when no connection strings are available or when a retention policy's criteria
    ''' cannot be read, and True otherwise, even if every datasource failed to connect. Failures
    ''' loading extended settings or application names are rethrown to the caller. Every exit first
    ''' calls EndUnit when unit timing is on, so StartUnit and EndUnit stay paired. On an early
    ''' False, DbConfigs keeps only the datasources finished before the failure.
    ''' </summary>
    Private Function LoadData() As Boolean
        If _UnitTiming Then MyTester.StartUnit("LoadData", True)
        ' A Static local is created once per service instance, and the language makes its
        ' initialisation thread-safe. Concurrent calls on the same instance therefore rebuild
        ' DbConfigs one at a time.
        Static mylock As New Object
        SyncLock mylock
            ' ConStrings is read immediately after this call, so the check below sees whatever
            ' LoadConStrings leaves there.
            LoadConStrings()

            ' The list is replaced before the empty check, so a load with no connection strings
            ' still leaves DbConfigs empty rather than keeping the previous entries.
            DbConfigs = New Generic.List(Of DbConfig)
            ' A Nothing list and an empty list are handled the same way: one event-log error, then
            ' False.
            If ConStrings Is Nothing OrElse ConStrings.Count < 1 Then
                EventLog.WriteEntry("No connection strings loaded. Is your [constrings.dat] file current?", EventLogEntryType.Error)
                If _UnitTiming Then MyTester.EndUnit("LoadData")
                Return False
            End If

            ' Each entry supplies a connection string, a display name and an optional schema
            ' prefix. One DbConfig is built per entry that connects.
            For Each x As AdoConnection In ConStrings
                Dim dbcs As String = x.ConString

                Dim cfg As New DbConfig
                Try
                    ' A 60-second timeout applies only to opening the connection. CommandTimeout 0
                    ' tells ADO to wait indefinitely for every command run later on this
                    ' connection, including the long queries below. Client-side cursors let the
                    ' recordsets below be read after Execute returns.
                    cfg.DbCon = New ADODB.Connection
                    cfg.DbCon.ConnectionTimeout = 60
                    cfg.DbCon.CursorLocation = CursorLocationEnum.adUseClient
                    cfg.DbCon.CommandTimeout = 0
                    cfg.DbCon.Open(dbcs)
                Catch exOpen As Exception
                    ' The failure is written both to the service log and to the Windows event log.
                    ' Continue For then drops this datasource entirely, so it never reaches
                    ' DbConfigs.
                    LogEvent("ERROR: Could not connect to datasource '" & x.Name & "'. Processing will not be done on this datasource. Error description=" & exOpen.Message, modLogging.LogLevel.ErrorOnly)
                    EventLog.WriteEntry("ERROR: Could not connect to datasource '" & x.Name & "'. Processing will not be done on this datasource. Error description=" & exOpen.Message, EventLogEntryType.Error)
                    Continue For
                End Try

                cfg.Name = x.Name
                ' The schema, when present, is prefixed to the ae_ table names below. The IM_
                ' queries further down use unqualified names whatever this value is.
                If Not x.Scheme Is Nothing AndAlso x.Scheme.Length > 0 Then
                    cfg._DbScheme = x.Scheme
                Else
                    cfg._DbScheme = ""
                End If
                'check database type
                cfg.DBType = DBTypes.Unknown
                ' Engine detection runs in two stages. First comes the provider's "DBMS Name"
                ' property; if that leaves the type Unknown, the connection string, the provider
                ' name and finally two test queries are tried.
                Dim dbms As String

                For Each p As ADODB.Property In cfg.DbCon.Properties
                    ' The property name and value are compared in lower case, so the provider's
                    ' capitalisation does not matter. Any value containing "oracle", such as
                    ' "Oracle Database", is treated as Oracle.
                    If p.Name.ToLower = "dbms name" Then
                        dbms = p.Value.ToString.ToLower
                        If dbms = "microsoft sql server" Then
                            cfg.DBType = DBTypes.SQL
                        ElseIf dbms = "ms jet" Then
                            cfg.DBType = DBTypes.Access
                        Else
                            ' Unrecognised engine names are logged at debug level to help diagnose
                            ' why detection fell through.
                            LogEvent("DBMS Name: " & p.Value.ToString, modLogging.LogLevel.Debugging)
                            If p.Value.ToString.ToLower.Contains("oracle") Then
                                cfg.DBType = DBTypes.Oracle
                            End If
                        End If
                    End If
                Next

                If cfg.DBType = DBTypes.Unknown Then
                    ' IndexOf is case-sensitive, and a result greater than 0 requires the text to
                    ' appear after the first character. A lower-case connection string, or one
                    ' that begins with these words, does not match here.
                    If dbcs.IndexOf("MICROSOFT.ACE.OLEDB") > 0 Then
                        cfg.DBType = DBTypes.Access
                    ElseIf dbcs.IndexOf("MICROSOFT ACCESS DRIVER") > 0 Then
                        cfg.DBType = DBTypes.Access
                    ElseIf dbcs.IndexOf("MICROSOFT.JET.OLEDB") > 0 Then
                        cfg.DBType = DBTypes.Access
                    End If

                    ' Debug.WriteLine is compiled only into debug builds, so release builds skip
                    ' it.
                    Debug.WriteLine(cfg.DbCon.Provider)
                    ' The provider check runs even when the connection-string test has already
                    ' chosen Access, and a matching provider overrides that choice. For example,
                    ' "MSDASQL.1" always yields SQL.
                    Select Case cfg.DbCon.Provider.ToLower
                        Case "MSDASQL.1".ToLower
                            cfg.DBType = DBTypes.SQL
                        Case "Microsoft.Jet.OLEDB.4.0".ToLower
                            cfg.DBType = DBTypes.Access
                        Case Else
                            ' These Contains tests are case-sensitive, unlike the property check
                            ' above. "Oracle" and "MSDAORA" must appear with exactly this
                            ' capitalisation.
                            If dbcs.Contains("Oracle") Then
                                cfg.DBType = DBTypes.Oracle
                            ElseIf dbcs.Contains("MSDAORA") Then
                                cfg.DBType = DBTypes.Oracle
                            Else
                                Dim rsDBInfo As ADODB.Recordset
                                Try
                                    ' v$version exists only on Oracle, so on other engines this
                                    ' query throws. The empty Catch lets detection move on to the
                                    ' SQL Server probe.
                                    rsDBInfo = cfg.DbCon.Execute("select * from v$version;")
                                    If Not rsDBInfo.EOF AndAlso Not IsDBNull(rsDBInfo.Fields(0).Value) Then
                                        cfg.DBType = DBTypes.Oracle
                                        rsDBInfo.Close()
                                        ' The jump goes past the SQL Server probe once Oracle has
                                        ' answered with a non-null row.
                                        GoTo Skip_Check
                                    Else
                                        rsDBInfo.Close()
                                    End If
                                Catch ex As Exception

                                End Try

                                If cfg.DBType = DBTypes.Unknown Then
                                    ' @@version answers on SQL Server. An error from this Execute
                                    ' is outside the Try just below, so it leaves LoadData instead
                                    ' of being absorbed.
                                    rsDBInfo = cfg.DbCon.Execute("Select @@version")
                                    Try
                                        If Not rsDBInfo.EOF AndAlso Not IsDBNull(rsDBInfo.Fields(0).Value) Then
                                            cfg.DBType = DBTypes.SQL
                                            rsDBInfo.Close()
                                            GoTo Skip_Check
                                        Else
                                            rsDBInfo.Close()
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
' When every probe fails, the label is reached with the type still Unknown, and loading continues
' with that type.
Skip_Check:

                            End If
                    End Select
                End If

                ' The detected type, including Unknown, is logged before any settings are read, so
                ' later failures can be matched to an engine.
                LogEvent("Database Type: " & cfg.DBType.ToString, modLogging.LogLevel.Debugging)

                Dim rsScheme As ADODB.Recordset
                Try
                    ' The first field of the cfgid=1 row is parsed as a version string. For
                    ' example, "4.2.1" gives 4.2.1, while a missing row, a null value or
                    ' unparsable text all give 1.0.0.0.
                    If cfg._DbScheme.Length > 0 Then
                        rsScheme = cfg.DbCon.Execute("select usrid,usrnam,fullnam,domnam from " & cfg._DbScheme & ".ae_cfg where cfgid=1")
                    Else
                        rsScheme = cfg.DbCon.Execute("select usrid,usrnam,fullnam,domnam from ae_cfg where cfgid=1")
                    End If
                    If Not rsScheme.EOF AndAlso Not IsDBNull(rsScheme.Fields(0).Value) Then
                        cfg.DbVersion = New System.Version(CStr(rsScheme.Fields(0).Value))
                    Else
                        cfg.DbVersion = New System.Version(1, 0, 0, 0)
                    End If
                Catch ex As Exception
                    cfg.DbVersion = New System.Version(1, 0, 0, 0)
                Finally
                    ' If Execute threw, rsScheme is still Nothing, so it is closed only when it
                    ' exists and is still open.
                    If Not rsScheme Is Nothing Then
                        If rsScheme.State <> ObjectStateEnum.adStateClosed Then rsScheme.Close()
                        rsScheme = Nothing
                    End If
                End Try


                'Load Windows Account Info
                cfg.ImpersonationAccount.Name = GetConfigSetting(cfg.DbCon, 0, 1)
                ' Settings are addressed by a group and an item number: group 0 holds items 1 to 5
                ' (account name, password, domain, purge backup folder and last change date). The
                ' extra True is passed only for the password item here, and for the SMTP password
                ' in group 11.
                cfg.ImpersonationAccount.Password = GetConfigSetting(cfg.DbCon, 0, 2, True)
                cfg.ImpersonationAccount.Domain = GetConfigSetting(cfg.DbCon, 0, 3)
                cfg.PurgeBackupFolder = GetConfigSetting(cfg.DbCon, 0, 4)
                Try
                    ' A last-change value that is missing or fails DateTime.Parse falls back to
                    ' the current time rather than failing the datasource.
                    cfg.LastDBChangeDate = DateTime.Parse(GetConfigSetting(cfg.DbCon, 0, 5))
                Catch ex As Exception
                    cfg.LastDBChangeDate = Now
                End Try

                ' The account is logged as "domain\name", and the password is left out of the log.
                LogEvent("Using Account Name [" & cfg.ImpersonationAccount.Domain & "\" & cfg.ImpersonationAccount.Name & "] for deletion rights.", modLogging.LogLevel.Debugging)
                LogEvent("Purge Backup Location: " & cfg.PurgeBackupFolder, modLogging.LogLevel.Debugging)

                'Load extended settings
                cfg.Settings = New System.Collections.Specialized.NameValueCollection()
                Try
                    ' Group 10 holds two URLs and group 11 holds four mail settings (server, user,
                    ' password and port). All six must read without error, or the datasource load
                    ' ends.
                    cfg.Settings.Add("AxWebUrl", GetConfigSetting(cfg.DbCon, 10, 1))
                    cfg.Settings.Add("AxWebServiceUrl", GetConfigSetting(cfg.DbCon, 10, 2))

                    cfg.Settings.Add("Smtp_Server", GetConfigSetting(cfg.DbCon, 11, 1))
                    cfg.Settings.Add("Smtp_User", GetConfigSetting(cfg.DbCon, 11, 2))
                    cfg.Settings.Add("Smtp_Pass", GetConfigSetting(cfg.DbCon, 11, 3, True))
                    cfg.Settings.Add("Smtp_Port", GetConfigSetting(cfg.DbCon, 11, 4))

                Catch ex As Exception
                    ' Unlike the sections that follow, this failure closes the connection and
                    ' rethrows, which ends the whole LoadData call. Datasources finished earlier
                    ' stay in DbConfigs.
                    If cfg.DbCon.State <> ObjectStateEnum.adStateClosed Then cfg.DbCon.Close()
                    If _UnitTiming Then MyTester.EndUnit("LoadData")
                    Throw New Exception("Failed to load additional settings for data source '" & cfg.Name & "'. Description=" & ex.Message, ex)
                End Try

                'Load app names here...
                cfg._AppIDsToName = New System.Collections.Specialized.NameValueCollection()
                cfg._AppNamesToID = New System.Collections.Specialized.NameValueCollection()

                ' Entry "0" is added first on both maps, so ID 0 always resolves to a name. The
                ' purge loop below therefore also queries key2=0.
                cfg._AppIDsToName.Add("0", "Application Not Specified")
                cfg._AppNamesToID.Add("Application Not Specified", "0")

                Dim rsApps As ADODB.Recordset
                Try
                    Dim tmpName As String
                    If cfg._DbScheme.Length > 0 Then
                        rsApps = cfg.DbCon.Execute("select appid,appname,appdesc from  " & cfg._DbScheme & ".ae_apps")
                    Else
                        rsApps = cfg.DbCon.Execute("select appid,appname,appdesc from ae_apps")
                    End If

                    Do While Not rsApps.EOF
                        ' A display name is the trimmed, upper-cased appname, followed by " - "
                        ' and the proper-cased description when that is present. For example,
                        ' appname "claims " with appdesc "new business" gives "CLAIMS - New
                        ' Business".
                        tmpName = rsApps.Fields("appname").Value.ToString.Trim.ToUpper

                        If Not IsDBNull(rsApps.Fields("appdesc").Value) AndAlso rsApps.Fields("appdesc").Value.ToString.Trim.Length > 0 Then
                            tmpName = tmpName & " - " & StrConv(rsApps.Fields("appdesc").Value.ToString.Trim, vbProperCase)
                        End If


                        ' The two collections form a two-way map between IDs and names.
                        ' NameValueCollection.Add does not reject a repeated key: it appends the
                        ' value to the same key, comma-separated.
                        cfg._AppIDsToName.Add(rsApps.Fields("appid").Value.ToString, tmpName)
                        cfg._AppNamesToID.Add(tmpName, rsApps.Fields("appid").Value.ToString)

                        rsApps.MoveNext()
                    Loop
                Catch ex As Exception
                    ' A failure reading applications also closes the connection and rethrows, so
                    ' LoadData ends here as well.
                    If cfg.DbCon.State <> ObjectStateEnum.adStateClosed Then cfg.DbCon.Close()
                    If _UnitTiming Then MyTester.EndUnit("LoadData")
                    Throw New Exception("Failed to load list of applications for this system. Description=" & ex.Message, ex)
                End Try
                rsApps.Close()

                ' The map goes from pathid to path, with trailing spaces trimmed. This block has
                ' no Try, so a query or read error leaves LoadData directly.
                cfg.PathsById = New Collections.Specialized.NameValueCollection
                Dim rsPaths As ADODB.Recordset
                If Not cfg._DbScheme Is Nothing AndAlso cfg._DbScheme.Length > 0 Then
                    rsPaths = cfg.DbCon.Execute("select pathid,path from  " & cfg._DbScheme & ".ae_paths")
                Else
                    rsPaths = cfg.DbCon.Execute("select pathid,path from ae_paths")
                End If
                Do While Not rsPaths.EOF
                    cfg.PathsById.Add(rsPaths.Fields("pathid").Value.ToString, rsPaths.Fields("path").Value.ToString.TrimEnd)
                    rsPaths.MoveNext()
                Loop
                rsPaths.Close()


                'Load our audit settings and set our Delete Audit settings.
                Try
                    ' All four lists are created before the query runs, so they exist and are
                    ' empty even when IM_AppFlags is missing or fails to read.
                    cfg._AppsWithExtendedDeleteAuditing = New List(Of Integer)
                    cfg._AppsWithExtendedIndexAuditing = New List(Of Integer)
                    cfg._AppsWithRetention = New List(Of Integer)
                    cfg._AppsWithFileChecksumMonitoring = New List(Of Integer)

                    Dim rsExtendedFlags As ADODB.Recordset = cfg.DbCon.Execute("select * from IM_AppFlags")
                    ' An IM_AppFlags table with no rows, or any error reading it, leaves
                    ' _HasExtendedAuditing False. All four app lists then stay empty.
                    If Not rsExtendedFlags.EOF Then
                        cfg._HasExtendedAuditing = True

                        Do Until rsExtendedFlags.EOF
                            ' Delete and retention flags count only when the matching licence is
                            ' held. Index and checksum flags are honoured regardless of licensing.
                            If UndeleteLicensed Then
                                ' Each flag is treated as on when its value is non-zero. The AppID
                                ' of that row is then added to the matching list, so one app may
                                ' appear in several lists.
                                If rsExtendedFlags.Fields("DeleteExtended").Value <> 0 Then
                                    cfg._AppsWithExtendedDeleteAuditing.Add(rsExtendedFlags.Fields("AppID").Value)
                                End If
                            End If
                            If rsExtendedFlags.Fields("IndexingExtended").Value <> 0 Then
                                cfg._AppsWithExtendedIndexAuditing.Add(rsExtendedFlags.Fields("AppID").Value)
                            End If
                            If RetentionLicensed Then
                                If rsExtendedFlags.Fields("RetentionEnabled").Value <> 0 Then
                                    cfg._AppsWithRetention.Add(rsExtendedFlags.Fields("AppID").Value)
                                End If
                            End If
                            If rsExtendedFlags.Fields("FileChecksumEnabled").Value <> 0 Then
                                cfg._AppsWithFileChecksumMonitoring.Add(rsExtendedFlags.Fields("AppID").Value)
                            End If

                            rsExtendedFlags.MoveNext()
                        Loop
                        rsExtendedFlags.Close()
                    Else
                        cfg._HasExtendedAuditing = False
                    End If

                Catch ex As Exception
                    cfg._HasExtendedAuditing = False
                End Try

                'Load Purge Settings
                Try
                    ' The Try opened just above spans purge, workflow and retention loading. Its
                    ' final Catch logs any escaping error and lets the datasource be added anyway.
                    Dim aps As DbConfig.AuditPurgeSettings
                    cfg._AuditPurgeSettings = New Collection
                    ' Success and tmpSpan are declared outside the row loop, so a row whose value
                    ' sets neither one keeps the value from an earlier row.
                    Dim Success As Boolean = False

                    ' The string keys of the ID-to-name map are converted to Integer here. Key "0"
                    ' is included, so apps are visited in the order they were added, starting with
                    ' 0.
                    For Each AppID As Integer In cfg._AppIDsToName.AllKeys
                        aps = New DbConfig.AuditPurgeSettings
                        Dim rsAudits As ADODB.Recordset
                        Try
                            Dim tmpSpan As TimeSpan
                            ' Rows are matched on key2 as the app ID, and key1 selects which purge
                            ' setting the row fills.
                            rsAudits = cfg.DbCon.Execute("select * from IM_AuditSettings where key2=" & AppID.ToString)

                            If Not rsAudits.EOF Then
                                Do Until rsAudits.EOF

                                    Try
                                        ' Values are read in two ways. "yes", "true" and "1" mean
                                        ' True, and "no", "false" and "0" mean False,
                                        ' case-insensitively after trimming. Any other value
                                        ' without a backslash is parsed as a TimeSpan, falling
                                        ' back to 365 days when parsing fails. For example,
                                        ' "30.00:00:00" gives 30 days.
                                        Select Case rsAudits.Fields("Value").Value.ToString.Trim.ToLower
                                            Case "yes", "true", "1"
                                                Success = True
                                            Case "no", "false", "0"
                                                Success = False
                                            Case Else
                                                If rsAudits.Fields("Value").Value.ToString.Contains("\") = False Then
                                                    Try
                                                        tmpSpan = TimeSpan.Parse(rsAudits.Fields("Value").Value.ToString)
                                                    Catch ex As Exception
                                                        tmpSpan = New TimeSpan(365, 0, 0, 0)
                                                    End Try
                                                End If
                                        End Select
                                    Catch ex As Exception
                                        Success = False
                                    End Try

                                    Dim key1 As Integer = Integer.Parse(rsAudits.Fields("key2").Value)
                                    ' key1 values 1 to 10 set the on/off flags from Success.
                                    ' Values 11 to 19 set the matching retention period from
                                    ' tmpSpan; for example, key1 14 with value "90" sets
                                    ' timespan_Delete to 90 days.
                                    Select Case CInt(rsAudits.Fields("key1").Value)
                                        Case 1
                                            aps.AutoPurgeRecords = Success
                                        Case 2
                                            aps.Purge_Add = Success
                                        Case 3
                                            aps.Purge_AdminAccess = Success
                                        Case 10
                                            aps.Purge_AllOthers = Success
                                        Case 4
                                            aps.Purge_Delete = Success
                                        Case 5
                                            aps.Purge_Hippa = Success
                                        Case 6
                                            aps.Purge_Login = Success
                                        Case 7
                                            aps.Purge_ModifyIndex = Success
                                        Case 8
                                            aps.Purge_PageView = Success
                                        Case 9
                                            aps.Purge_Retention = Success

                                        Case 11
                                            aps.timespan_Add = tmpSpan
                                        Case 11 + 1
                                            aps.timespan_Admin = tmpSpan
                                        Case 11 + 2
                                            aps.timespan_AllOthers = tmpSpan
                                        Case 11 + 3
                                            aps.timespan_Delete = tmpSpan
                                        Case 11 + 4
                                            aps.timespan_Hippa = tmpSpan
                                        Case 11 + 5
                                            aps.timespan_Login = tmpSpan
                                        Case 11 + 6
                                            aps.timespan_Modify = tmpSpan
                                        Case 11 + 7
                                            aps.timespan_Retention = tmpSpan
                                        Case 11 + 8
                                            aps.timespan_View = tmpSpan
                                    End Select

                                    rsAudits.MoveNext()
                                Loop
                                ' A purge entry is stored under the app's display name only when
                                ' the app has at least one settings row. Apps with no rows have no
                                ' entry.
                                cfg._AuditPurgeSettings.Add(aps, cfg._AppIDsToName(AppID.ToString))
                            End If
                        Catch exSettings As Exception
                            LogEvent("ERROR: Could not connect to datasource '" & x.Name & "'. Processing will not be done on this datasource. Error description=" & exSettings.Message, modLogging.LogLevel.ErrorOnly)
                            EventLog.WriteEntry("ERROR: Could not connect to datasource '" & x.Name & "'. Processing will not be done on this datasource. Error description=" & exSettings.Message, EventLogEntryType.Error)
                            ' Exit For stops purge loading for the remaining apps of this
                            ' datasource. Loading then continues with workflows.
                            Exit For
                        Finally
                            ' rsAudits is closed and cleared on every pass, so the next app's
                            ' query starts with no open recordset.
                            If Not rsAudits Is Nothing Then
                                If rsAudits.State <> ObjectStateEnum.adStateClosed Then rsAudits.Close()
                                rsAudits = Nothing
                            End If
                        End Try
                    Next

                'Load Workflow Objects
                Try
                    Dim wfSuccess As Boolean = False

                    ' Without a workflow licence, _Workflows is not assigned at all and no
                    ' workflow query runs.
                    If WorkflowLicensed = False Then
                        wfSuccess = False
                    Else
                        cfg._Workflows = New Collection

                        Try
                            ' Only workflows whose Enabled column is non-zero are read. An empty
                            ' result is logged at debug level and leaves _Workflows as the empty
                            ' collection created above.
                            Dim rsWorkflows As ADODB.Recordset = cfg.DbCon.Execute("select * from IM_Workflows where Enabled<>0")
                            If Not rsWorkflows.EOF Then
                                wfSuccess = True
                            Else
                                wfSuccess = False
                                LogEvent("     -> No active workflows found.", modLogging.LogLevel.Debugging)
                            End If

                            If wfSuccess Then
                                Dim wfs As New Collection
                                Dim sql As String

                                ' Each workflow is loaded in four steps: its properties, then the
                                ' conditions, exclusions and actions from IM_WFAttributes. A
                                ' failure at any step sets hasError, skips the remaining steps and
                                ' leaves that workflow out, while the other workflows still load.
                                Do While Not rsWorkflows.EOF
                                    Dim hasError As Boolean = False
                                    Dim wfs_item As New DbConfig.WorkflowItem
                                    Dim actions As New List(Of DbConfig.WorkflowItemData)
                                    Dim conditions As New List(Of DbConfig.WorkflowItemData)
                                    Dim exclusions As New List(Of DbConfig.WorkflowItemData)
                                    Dim rsWC As ADODB.Recordset

                                    Try
                                        wfs_item.Name = rsWorkflows.Fields("name").Value.ToString.TrimEnd
                                        LogEvent("   -> Loading workflow '" & wfs_item.Name & "'", modLogging.LogLevel.Debugging)
                                        ' The id column is converted to Short. A value that does
                                        ' not fit throws here and marks this workflow as failed.
                                        wfs_item.WorkflowID = CType(rsWorkflows.Fields("id").Value, Short)
                                        wfs_item.AppId = CInt(rsWorkflows.Fields("appid").Value)
                                        wfs_item.Trigger = rsWorkflows.Fields("trigger").Value.ToString.TrimEnd

                                    Catch wfEx As Exception
                                        LogEvent("Error occured loading properties for Workflow ID " & wfs_item.WorkflowID.ToString & ". " & vbNewLine & "SQL: " & sql & vbNewLine & "Description= " & wfEx.Message & vbNewLine & "Stack: " & wfEx.StackTrace, LogLevel.Standard)
                                        EventLog.WriteEntry("Failed to load properties for workflow ID " & wfs_item.WorkflowID.ToString & ". Description=" & wfEx.Message, EventLogEntryType.Error)
                                        hasError = True
                                    End Try

                                    'Load conditions
                                    If hasError = False Then
                                        Try
                                            'Load conditions
                                            sql = "select * from IM_WFAttributes where WorkflowID=" & wfs_item.WorkflowID.ToString & " and Section=1 order by ParentName,AttrName,Part"
                                            rsWC = cfg.DbCon.Execute(sql)
                                            If Not rsWC.EOF Then
                                                Dim tmpName As String = ""
                                                Dim curItem As New DbConfig.WorkflowItemData
                                                Dim curData As New Collections.Generic.Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

                                                Do Until rsWC.EOF

                                                    ' A change of ParentName closes the current item and
                                                    ' starts a new one. For example, rows (A,x), (A,y),
                                                    ' (B,z) give item A with keys x and y, then item B
                                                    ' with key z.
                                                    If tmpName <> rsWC.Fields("ParentName").Value.ToString.TrimEnd Then
                                                        ' The check on tmpName stops the empty item that
                                                        ' exists before the first parent from being added.
                                                        ' Rows with a blank ParentName that sort before any
                                                        ' named parent go into a dictionary no item holds,
                                                        ' so they are dropped.
                                                        If Not tmpName Is Nothing AndAlso tmpName.Length > 0 Then
                                                            conditions.Add(curItem)
                                                        End If
                                                        tmpName = rsWC.Fields("ParentName").Value.ToString.TrimEnd
                                                        curItem = New DbConfig.WorkflowItemData
                                                        curData = New Collections.Generic.Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                                                        curItem.Name = tmpName
                                                        curItem.Data = curData
                                                    End If

                                                    ' Attribute names are matched without regard to
                                                    ' case. A second row with the same AttrName under
                                                    ' one parent makes Add throw, which marks the
                                                    ' workflow as failed.
                                                    curData.Add(rsWC.Fields("AttrName").Value.ToString.TrimEnd, rsWC.Fields("Value").Value.ToString.TrimEnd)

                                                    rsWC.MoveNext()
                                                Loop

                                                ' The last group has no following ParentName change
                                                ' to close it, so it is added here after the loop
                                                ' ends.
                                                If Not curItem.Name Is Nothing AndAlso curItem.Name.Length > 0 Then
                                                    conditions.Add(curItem)
                                                End If
                                            End If

                                        Catch wfEx As Exception
                                            LogEvent("Error occured loading conditions for Workflow ID " & wfs_item.WorkflowID.ToString & ". " & vbNewLine & "SQL: " & sql & vbNewLine & "Description= " & wfEx.Message & vbNewLine & "Stack: " & wfEx.StackTrace, LogLevel.Standard)
                                            EventLog.WriteEntry("Failed to load conditions for workflow ID " & wfs_item.WorkflowID.ToString & ". Description=" & wfEx.Message, EventLogEntryType.Error)
                                            hasError = True
                                        End Try
                                    End If

                                    ' rsWC is reused for all three sections, so it is closed and
                                    ' cleared between them whether or not the section succeeded.
                                    If Not rsWC Is Nothing Then
                                        If rsWC.State <> ObjectStateEnum.adStateClosed Then rsWC.Close()
                                        rsWC = Nothing
                                    End If


                                    'Load exclusions (this has to be an ugly repeat of above, I'm sure. I just dont have the drive to loop this.  Its ugly enough).
                                    If hasError = False Then
                                        Try
                                            'Load exclusions
                                            sql = "select * from IM_WFAttributes where WorkflowID=" & wfs_item.WorkflowID.ToString & " and Section=2 order by ParentName,AttrName,Part"
                                            rsWC = cfg.DbCon.Execute(sql)
                                            ' The loop below still checks rsWC.EOF, so a section 2
                                            ' query with no rows adds no exclusions.
                                            If Not rsWorkflows.EOF Then
                                                Dim tmpName As String = ""
                                                Dim curItem As New DbConfig.WorkflowItemData
                                                Dim curData As New Collections.Generic.Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

                                                ' Exclusions are grouped by ParentName in the same
                                                ' way as conditions above.
                                                Do Until rsWC.EOF

                                                    If tmpName <> rsWC.Fields("ParentName").Value.ToString.TrimEnd Then
                                                        If Not tmpName Is Nothing AndAlso tmpName.Length > 0 Then
                                                            exclusions.Add(curItem)
                                                        End If
                                                        tmpName = rsWC.Fields("ParentName").Value.ToString.TrimEnd
                                                        curItem = New DbConfig.WorkflowItemData
                                                        curData = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                                                        curItem.Name = tmpName
                                                        curItem.Data = curData
                                                    End If

                                                    curData.Add(rsWC.Fields("AttrName").Value.ToString.TrimEnd, rsWC.Fields("Value").Value.ToString.TrimEnd)

                                                    rsWC.MoveNext()
                                                Loop

                                                If Not curItem.Name Is Nothing AndAlso curItem.Name.Length > 0 Then
                                                    exclusions.Add(curItem)
                                                End If
                                            End If

                                        Catch wfEx As Exception
                                            LogEvent("Error occured loading exlusions for Workflow ID " & wfs_item.WorkflowID.ToString & ". " & vbNewLine & "SQL: " & sql & vbNewLine & "Description= " & wfEx.Message & vbNewLine & "Stack: " & wfEx.StackTrace, LogLevel.Standard)
                                            EventLog.WriteEntry("Failed to load exlusion for workflow ID " & wfs_item.WorkflowID.ToString & ". Description=" & wfEx.Message, EventLogEntryType.Error)
                                            hasError = True
                                        End Try
                                    End If

                                    If Not rsWC Is Nothing Then
                                        If rsWC.State <> ObjectStateEnum.adStateClosed Then rsWC.Close()
                                        rsWC = Nothing
                                    End If


                                    'Load actions
                                    If hasError = False Then
                                        Try
                                            sql = "select * from IM_WFAttributes where WorkflowID=" & wfs_item.WorkflowID.ToString & " and Section=0 order by ParentName,AttrName,Part"
                                            rsWC = cfg.DbCon.Execute(sql)
                                            If Not rsWC.EOF Then
                                                Dim tmpName As String = ""
                                                Dim curItem As New DbConfig.WorkflowItemData
                                                Dim curData As New Collections.Generic.Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

                                                ' Actions are grouped by ParentName in the same way
                                                ' as conditions above.
                                                Do Until rsWC.EOF

                                                    If tmpName <> rsWC.Fields("ParentName").Value.ToString.TrimEnd Then
                                                        If Not tmpName Is Nothing AndAlso tmpName.Length > 0 Then
                                                            actions.Add(curItem)
                                                        End If
                                                        tmpName = rsWC.Fields("ParentName").Value.ToString.TrimEnd
                                                        curItem = New DbConfig.WorkflowItemData
                                                        curData = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                                                        curItem.Name = tmpName
                                                        curItem.Data = curData
                                                    End If

                                                    curData.Add(rsWC.Fields("AttrName").Value.ToString.TrimEnd, rsWC.Fields("Value").Value.ToString.TrimEnd)

                                                    rsWC.MoveNext()
                                                Loop

                                                If Not curItem.Name Is Nothing AndAlso curItem.Name.Length > 0 Then
                                                    actions.Add(curItem)
                                                End If
                                            End If

                                        Catch wfEx As Exception
                                            LogEvent("Error occured loading actions for Workflow ID " & wfs_item.WorkflowID.ToString & ". " & vbNewLine & "SQL: " & sql & vbNewLine & "Description= " & wfEx.Message & vbNewLine & "Stack: " & wfEx.StackTrace, LogLevel.Standard)
                                            EventLog.WriteEntry("Failed to load actions for workflow ID " & wfs_item.WorkflowID.ToString & ". Description=" & wfEx.Message, EventLogEntryType.Error)
                                            hasError = True
                                        End Try
                                    End If

                                    If Not rsWC Is Nothing Then
                                        If rsWC.State <> ObjectStateEnum.adStateClosed Then rsWC.Close()
                                        rsWC = Nothing
                                    End If


                                    ' A workflow is added only after all three sections loaded. A
                                    ' failure at any step leaves it out of the collection
                                    ' entirely.
                                    If hasError = False Then
                                        wfs_item.Actions = actions
                                        wfs_item.Conditions = conditions
                                        wfs_item.Exclusions = exclusions
                                        wfs.Add(wfs_item)
                                    End If

                                    rsWorkflows.MoveNext()
                                Loop

                                ' The new collection replaces the one created before the query, so
                                ' _Workflows holds only the workflows that loaded without error.
                                cfg._Workflows = wfs

                                If Not cfg._Workflows Is Nothing Then
                                    LogEvent("   " & cfg._Workflows.Count.ToString("#,##0") & " workflows loaded.", modLogging.LogLevel.Standard)
                                End If

                            End If
                        Catch wfsException As Exception
                            ' This Catch handles a failure of the workflow query itself or of
                            ' moving through its rows. _Workflows is left as it stood when the
                            ' error occurred.
                            EventLog.WriteEntry("Exception occured loading workflows. Error=" & wfsException.Message & vbNewLine & "Stack: " & wfsException.StackTrace)
                            LogEvent("Exception occured loading workflows. Error=" & wfsException.Message & vbNewLine & "Stack: " & wfsException.StackTrace, LogLevel.ErrorOnly)
                        End Try
                    End If

                Catch wfEx As Exception
                    EventLog.WriteEntry("Exception occured loading workflows for datasource. Error=" & wfEx.Message & vbNewLine & "Stack: " & wfEx.StackTrace)
                    LogEvent("Exception occured loading workflows for datasource. Error=" & wfEx.Message & vbNewLine & "Stack: " & wfEx.StackTrace, LogLevel.ErrorOnly)
                End Try


                Dim rsRetentions As ADODB.Recordset
                Try
                    Dim SelectedSuccess As Boolean = False
                    Dim rsRetentionCriteria As ADODB.Recordset
                    Dim rp As DbConfig.RetentionPolicy
                    Dim tmpId As Integer
                    ' Without a retention licence, _RetentionSettings is not assigned and the
                    ' policy loop is skipped.
                    If RetentionLicensed = False Then
                        SelectedSuccess = False
                    Else
                        cfg._RetentionSettings = New Collection

                        Try
                            ' A failing query is taken to mean there are no retention settings. It
                            ' is logged only at debug level, and the datasource carries on without
                            ' policies.
                            rsRetentions = cfg.DbCon.Execute("select * from IM_Retentions")
                            SelectedSuccess = True
                        Catch ex As Exception
                            LogEvent("  No retention settings found for datasource '" & cfg.Name & "'.", modLogging.LogLevel.Debugging)
                            SelectedSuccess = False
                        End Try
                    End If

                    If SelectedSuccess Then
                        Do Until rsRetentions.EOF
                            tmpId = CInt(rsRetentions.Fields("appid").Value)
                            ' rp is reused for every row. Every field shown is reassigned on each
                            ' pass, so no value from the previous policy remains.
                            rp.AppId = tmpId
                            rp.PolicyId = CInt(rsRetentions.Fields("ID").Value)
                            rp.PolicyName = rsRetentions.Fields("PolicyName").Value.ToString.TrimEnd
                            rp.LinkedFieldName = rsRetentions.Fields("LinkedFieldName").Value.ToString.TrimEnd
                            ' LinkedFieldID is converted through its trimmed text. A null or
                            ' non-numeric value throws, which sends control to the Catch at the
                            ' end of this section.
                            rp.LinkedFieldId = CType(rsRetentions.Fields("LinkedFieldID").Value.ToString.TrimEnd, Integer)
                            rp.BackupBeforePurge = CBool(rsRetentions.Fields("BackupDocuments").Value)
                            rp.CanBeOverridden = CBool(rsRetentions.Fields("CanBeOverridden").Value)
                            rp.Enabled = CBool(rsRetentions.Fields("Enabled").Value)
                            rp.EnablePurge = CBool(rsRetentions.Fields("PurgeDocuments").Value)
                            rp.LockDocuments = CBool(rsRetentions.Fields("LockDocuments").Value)
                            rp.OverridesAll = CBool(rsRetentions.Fields("OverridesAll").Value)
                            rp.RequiresReview = CBool(rsRetentions.Fields("RequireReview").Value)
                            ' A blank or null backup location falls back to the datasource-wide
                            ' purge backup folder read from group 0, item 4.
                            If Not IsDBNull(rsRetentions.Fields("BackupLocation").Value) AndAlso rsRetentions.Fields("BackupLocation").Value.ToString.Trim.Length > 0 Then
                                rp.BackupFolder = CStr(rsRetentions.Fields("BackupLocation").Value)
                            Else
                                rp.BackupFolder = cfg.PurgeBackupFolder
                            End If
                            ' A null lock or delete timespan becomes a zero TimeSpan. Text that
                            ' TimeSpan.Parse rejects throws, which stops loading the remaining
                            ' policies of this datasource.
                            If Not IsDBNull(rsRetentions.Fields("LockTimespan").Value) Then
                                rp.LockDocumentsTimespan = TimeSpan.Parse(CStr(rsRetentions.Fields("LockTimespan").Value))
                            Else
                                rp.LockDocumentsTimespan = New TimeSpan
                            End If
                            If Not IsDBNull(rsRetentions.Fields("DeleteTimespan").Value) Then
                                rp.PurgeDocumentsTimespan = TimeSpan.Parse(CStr(rsRetentions.Fields("DeleteTimespan").Value))
                            Else
                                rp.PurgeDocumentsTimespan = New TimeSpan
                            End If

                            Try
                                'load our query criteria for this policy.
                                Dim criteria As New Generic.List(Of QueryData)
                                Dim thisItem As QueryData
                                rsRetentionCriteria = cfg.DbCon.Execute("select * from IM_RetentionCriteria where PolicyID=" & rp.PolicyId.ToString)

                                Do Until rsRetentionCriteria.EOF
                                    thisItem = New QueryData
                                    ' SearchCriteria is "<QueryType name>|<value>[|<value>...]", e.g. "EqualTo|OPEN" or "Between|1|10".
                                    Dim Criterion As String = rsRetentionCriteria.Fields("SearchCriteria").Value.ToString.TrimEnd
                                    ' Enum.Parse is case-sensitive and throws on an unknown type
                                    ' name, which ends LoadData through the Catch below.
                                    thisItem.Type = [Enum].Parse(GetType(QueryType), Criterion.Split("|"c)(0))
                                    ' When the criterion has no "|", IndexOf returns -1 and
                                    ' Substring(0) keeps the whole string. QueryData then holds
                                    ' the type name as its only value.
                                    thisItem.QueryData = Criterion.Substring(Criterion.IndexOf("|"c) + 1).Split("|"c)
                                    thisItem.FieldName = rsRetentionCriteria.Fields("LinkedFieldName").Value.ToString.TrimEnd
                                    thisItem.FieldID = rsRetentionCriteria.Fields("LinkedFieldID").Value
                                    criteria.Add(thisItem)
                                    rsRetentionCriteria.MoveNext()
                                Loop
                                rp.QueryData = criteria.ToArray
                            Catch ex As Exception
                                EventLog.WriteEntry("Exception occured in LoadData. Error=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
                                LogEvent("Exception occured in LoadData. Error=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                                ' Unlike the other retention errors, a criteria failure closes
                                ' this datasource's connection and returns False from LoadData.
                                ' This datasource is not added, and the ones after it are not
                                ' visited.
                                If cfg.DbCon.State <> ObjectStateEnum.adStateClosed Then cfg.DbCon.Close()
                                If _UnitTiming Then MyTester.EndUnit("LoadData")
                                Return False
                            Finally
                                If Not rsRetentionCriteria Is Nothing Then
                                    If rsRetentionCriteria.State <> ObjectStateEnum.adStateClosed Then rsRetentionCriteria.Close()
                                    rsRetentionCriteria = Nothing
                                End If
                            End Try

                            ' Policies are keyed by their ID as text. A repeated ID makes
                            ' Collection.Add throw, and the Catch below then stops loading the
                            ' rest.
                            cfg._RetentionSettings.Add(rp, rp.PolicyId.ToString)
                            LogEvent("  Retention policy [" & rp.PolicyName & "] for AppID " & rp.AppId.ToString & ", Datasource '" & cfg.Name & "' loaded successfully.", modLogging.LogLevel.Debugging)
                            rsRetentions.MoveNext()
                        Loop
                        LogEvent("Configuration settings for datasource '" & cfg.Name & "' loaded successfully.", modLogging.LogLevel.Debugging)
                    End If
                Catch ex As Exception
                    ' Errors reaching this Catch stop retention loading for this datasource. The
                    ' datasource is still added with the policies that loaded before the error.
                    EventLog.WriteEntry("Exception occured in LoadData. Error=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
                    LogEvent("Exception occured in LoadData. Error=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                Finally
                    If Not rsRetentions Is Nothing Then
                        If rsRetentions.State <> ObjectStateEnum.adStateClosed Then rsRetentions.Close()
                        rsRetentions = Nothing
                    End If
                End Try
                Catch ex As Exception
                    ' This Catch closes the Try opened before purge loading. It logs the error and
                    ' falls through, so the datasource is still added with partly loaded settings.
                    EventLog.WriteEntry("Exception occured in LoadData. Error=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
                    LogEvent("Exception occured in LoadData. Error=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                End Try


                ' The DbConfig is added with its connection left open. Datasources that failed to
                ' connect never reach this line.
                DbConfigs.Add(cfg)
            Next
        End SyncLock

        ' EndUnit is called after the lock is released, on the normal path where every connection
        ' entry has been processed.
        If _UnitTiming Then MyTester.EndUnit("LoadData")
        Return True
    End Function
End Class
