Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports VelraTo

''' <summary>
''' Part 006, the service's retention and workflow cycles: each through the timer tick of the
''' service's own code (LoadData, then the cycle) on a fresh stand-in database, behind the licence
''' check (the licence stand-in refuses, so the test sets the flag a licence would set).
''' </summary>
Public Class CycleTests

    ''' <summary>Opens the protected service overrides to the test.</summary>
    Private Class Host
        Inherits AXAR_Service
        Public Sub Start()
            OnStart(New String() {})
            ' The test ticks itself.
            CType(GetType(AXAR_Service).GetField("_WorkerTimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me), Timers.Timer).Stop()
        End Sub
        Public Sub Tick()
            GetType(AXAR_Service).GetMethod("WorkerTimer_Elapsed", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Me, New Object() {Nothing, Nothing})
        End Sub
        Public Sub [Stop]()
            OnStop()
        End Sub
    End Class

    ''' <summary>The program's own tables, from part 001's DDL (frmDBTriggers), and ae_dlsd as its EnableRetentionOnApp builds it.</summary>
    Private Shared ReadOnly Ddl As String() = {
        "CREATE TABLE [IM_AppFlags] ([ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,[AppID] [numeric](18, 0) NOT NULL ,[DeleteExtended] [bit] NOT NULL ,[IndexingExtended] [bit] NOT NULL ,[RetentionEnabled] [bit] NOT NULL ,[FileChecksumEnabled] [bit] NOT NULL ,[WorkflowEnabled] [bit] NOT NULL ) ON [PRIMARY]",
        "CREATE TABLE [IM_Config] ([ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,[Key1] [numeric](18, 0) NOT NULL ,[Key2] [numeric](18, 0) NULL ,[Value] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL  ) ON [PRIMARY]",
        "CREATE TABLE [IM_Retentions] ([ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,[AppID] [numeric](18, 0) NOT NULL ,[PolicyName] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,[LinkedFieldName] [char] (64) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,[LinkedFieldID] [numeric](18, 0) NOT NULL ,[Enabled] [bit] NOT NULL ,[RequireReview] [bit] NOT NULL ,[OverridesAll] [bit] NOT NULL ,[LockDocuments] [bit] NOT NULL ,[PurgeDocuments] [bit] NOT NULL ,[BackupDocuments] [bit] NOT NULL ,[CanBeOverridden] [bit] NOT NULL ,[BackupLocation] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,[LockTimespan] [char] (64) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,[DeleteTimespan] [char] (64) COLLATE SQL_Latin1_General_CP1_CI_AS NULL) ON [PRIMARY]",
        "CREATE TABLE [IM_RetentionCriteria] ([ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,[PolicyID] [numeric](18, 0) NOT NULL ,[LinkedFieldName] [char] (64) COLLATE SQL_Latin1_General_CP1_CI_AS NULL ,[LinkedFieldID] [numeric](18, 0) NOT NULL ,[SearchCriteria] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL) ON [PRIMARY]",
        "CREATE TABLE [IM_RetentionReview] ([ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,[AppID] [numeric](18, 0) NOT NULL ,[DocID] [numeric](18, 0) NOT NULL ,[Reason] [numeric](18, 0) NOT NULL, [tsstamp] [datetime] NOT NULL) ON [PRIMARY]",
        "CREATE TABLE [ae_dlsd1]( [docid] [int] NULL, [pagenum] [int] NULL, [subpagenum] [smallint] NULL, [pagever] [tinyint] NULL, [objectid] [int] NULL, [pathid] [smallint] NULL, [clipid] [varchar](82) NULL, [filets] [varchar](16) NULL, [annote] [smallint] NULL, [formatid] [int] NULL, [annoteid] [int] NULL, [data1] [int] NULL, [data2] [int] NULL, [data3] [int] NULL, [ftoffset] [int] NULL, [ftcount] [int] NULL) ON [PRIMARY]",
        "CREATE TABLE IM_Scripts ( ID numeric(18, 0) NOT NULL IDENTITY (1, 1), Name char(60) NOT NULL, [Desc] nvarchar(2048) NULL, Active bit NULL, LastModified date NOT NULL, ModifiedBy char(50) NULL, Code nvarchar(MAX) NULL, Compiled varbinary(MAX) NULL)",
        "CREATE TABLE IM_Workflows ( ID numeric(18, 0) NOT NULL IDENTITY (1, 1), AppID numeric(18, 0) NOT NULL, Name char(60) NOT NULL, [Desc] char(500) NULL, Enabled bit NOT NULL, LastModified date NOT NULL, ModifiedBy char(50) NULL, [Trigger] char(50) NULL, Active bit NULL, LastCheckin date NULL, Workstation char(50) NULL) ",
        "CREATE TABLE IM_WFTasks ( ID numeric(18, 0) NOT NULL IDENTITY (1, 1), AppID numeric(18, 0) NOT NULL, DocID numeric(18, 0) NOT NULL, WFID numeric(18, 0) NOT NULL, ActionID numeric(18, 0) NOT NULL, Status numeric(18, 0) NOT NULL, [Details] char(500) NULL, ModifiedBy char(50) NULL, LastCheckin datetime NULL, Workstation char(50) NULL) ",
        "CREATE TABLE [IM_WfToCheck]( [ID] numeric(18, 0) IDENTITY(1,1) NOT NULL, [APPID] numeric(18, 0) NOT NULL, [DocID] numeric(18, 0) NOT NULL, [Reason] numeric(18, 0) NOT NULL, [Status] numeric(18, 0) NULL, [Tstamp] datetime NULL )",
        "CREATE TABLE IM_WFAttributes ( ID numeric(18, 0) NOT NULL IDENTITY (1, 1), WorkflowId numeric(18, 0) NOT NULL, Section numeric(18, 0) NOT NULL, ParentName char(50) NULL, AttrName char(50) NULL, Part INT NULL, Value varchar(500) NULL)"}

    Private Shared Sub Exec(ByVal cn As ADODB.Connection, ByVal sql As String, ByVal ParamArray values() As Object)
        Dim cmd As New ADODB.Command With {.ActiveConnection = cn, .CommandText = sql}
        For Each v In values
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, v.ToString.Length), v))
        Next
        cmd.Execute()
    End Sub

    ''' <summary>
    ''' A fresh stand-in database with the program's tables, retention on for CLAIMS (app 1) as
    ''' part 001 turns it on (IM_AppFlags, ae_dlsd1 holding the page rows), the page files copied
    ''' to a folder of the test's own, and constrings.dat beside the program naming it.
    ''' </summary>
    Private Shared Function Fresh(ByVal db As String, ByVal dir As String) As ADODB.Connection
        StandInDb.Load(db)
        Dim cn As ADODB.Connection = StandInDb.Open(db)
        For Each statement In Ddl
            cn.Execute(statement)
        Next
        cn.Execute("insert into ae_dlsd1 (docid, pagenum, subpagenum, pagever, objectid, pathid) select docid, pagenum, subpagenum, pagever, objectid, pathid from ae_dl1")
        cn.Execute("insert into IM_AppFlags (AppID, DeleteExtended, IndexingExtended, RetentionEnabled, FileChecksumEnabled, WorkflowEnabled) values (1, 0, 0, 1, 1, 1)")
        Dim src As String = Path.Combine(StandInDb.RepoRoot(), "stubs", "db", "pages")
        For Each f In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.GetDirectoryName(dir & f.Substring(src.Length)))
            File.Copy(f, dir & f.Substring(src.Length))
        Next
        Exec(cn, "update ae_paths set path=? where pathid=1", dir)
        Using w As New StreamWriter(VelraTo.My.MyProject.Application.Info.DirectoryPath.TrimEnd("\"c) & "\constrings.dat", False, Text.Encoding.UTF8)
            w.WriteLine("NAME=STANDIN")
            w.WriteLine("CONSTRING=" & modEncryption.EncryptString(StandInDb.ConString(db), "ENCRYPTION_KEY_PLACEHOLDER"))
        End Using
        Return cn
    End Function

    ''' <summary>Removes a passed test's database and folder (a run's own: other runs may share the server).</summary>
    Private Shared Sub Drop(ByVal cn As ADODB.Connection, ByVal db As String, ByVal dir As String)
        cn.Execute("drop database " & db)
        cn.Close()
        Directory.Delete(dir, True)
    End Sub

    Private Shared Function Licensed(ByVal ParamArray flags() As String) As Host
        Dim svc As New Host
        For Each flag In flags
            GetType(AXAR_Service).GetField(flag, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(svc, True)
        Next
        Return svc
    End Function

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Debian's aiosmtpd on 127.0.0.1, printing each message it receives into Received.</summary>
    Private Class SmtpServer
        Implements IDisposable
        Public ReadOnly Received As New Text.StringBuilder
        Private ReadOnly Server As Process
        Public Sub New(ByVal port As Integer)
            Server = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            AddHandler Server.OutputDataReceived, Sub(s, e)
                                                      SyncLock Received
                                                          Received.AppendLine(e.Data)
                                                      End SyncLock
                                                  End Sub
            Server.BeginOutputReadLine()
            For i As Integer = 1 To 100
                Try
                    Using c As New TcpClient("127.0.0.1", port)
                    End Using
                    Exit For
                Catch ex As SocketException
                    Threading.Thread.Sleep(100)
                End Try
            Next
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            Server.Kill()
        End Sub
    End Class

    Private Shared Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "velrato-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' CLAIMS has two policies on its CLAIM DATE (field3): claims lock after 30 days and are
    ''' deleted after a year with a backup; open claims (criterion STATUS = OPEN) go to review
    ''' instead, over the first. Claim 1 (closed, 400 days) is deleted, claim 2 (open, 400 days) is
    ''' locked and queued (keeping the one lock row that the service's earlier pass left), claim 3
    ''' (open, 10 days) is unlocked and left.
    ''' </summary>
    <Fact>
    Public Sub Retention_DeletesWhatIsDue_QueuesReview_UnlocksTheRest()
        Assert.True(Type.GetType("Mono.Runtime") Is Nothing OrElse Environment.GetEnvironmentVariable("MONO_IOMAP") = "all", "The service names page and backup files with backslashes: run the tests with MONO_IOMAP=all.")
        Dim dir As String = TempDir()
        Dim db As String = "axdocs_retention" & Process.GetCurrentProcess().Id
        Dim cn As ADODB.Connection = Fresh(db, Path.Combine(dir, "pages"))
        Dim backup As String = Directory.CreateDirectory(Path.Combine(dir, "backup")).FullName
        ' Claim 1's second page is claim 3's page file (shared).
        cn.Execute("insert into ae_dlsd1 (docid, pagenum, subpagenum, pagever, objectid, pathid) values (1, 2, 1, 1, 1004, 1)")
        For Each d In {1, 2, 3}
            Exec(cn, "update ae_dt1 set field3=? where docid=" & d, Today.AddDays(If(d = 3, -10, -400)).ToString("yyyy-MM-dd"))
        Next
        Exec(cn, "insert into IM_Retentions (AppID, PolicyName, LinkedFieldName, LinkedFieldID, Enabled, RequireReview, OverridesAll, LockDocuments, PurgeDocuments, BackupDocuments, CanBeOverridden, BackupLocation, LockTimespan, DeleteTimespan) values (1, 'Claims', 'CLAIM DATE', 3, 1, 0, 0, 1, 1, 1, 0, ?, '30.00:00:00', '365.00:00:00')", backup)
        cn.Execute("insert into IM_Retentions (AppID, PolicyName, LinkedFieldName, LinkedFieldID, Enabled, RequireReview, OverridesAll, LockDocuments, PurgeDocuments, BackupDocuments, CanBeOverridden, BackupLocation, LockTimespan, DeleteTimespan) values (1, 'Open claims', 'CLAIM DATE', 3, 1, 1, 1, 0, 1, 0, 0, NULL, NULL, '365.00:00:00')")
        cn.Execute("insert into IM_RetentionCriteria (PolicyID, LinkedFieldName, LinkedFieldID, SearchCriteria) values (2, 'field4', 4, 'EqualTo|OPEN')")
        cn.Execute("insert into ae_lock (usrid, sessionid, keytype, keyid1, keyid2, keyid3, keyid4, seqnum, ts, locktype, flags) values (0, 0, 2, 1, 2, 0, 0, 1, getutcdate(), 1, 0)")

        Dim svc As Host = Licensed("RetentionLicensed")
        svc.Start()
        svc.Tick()
        svc.Stop()

        Dim count As Func(Of String, Integer) = Function(sql) CInt(StandInDb.Scalar(cn, "select count(*) from " & sql))
        Dim month As String = Now.ToString("yyyy-MMM")
        Dim app As String = "CLAIMS - Insurance Claims"
        ' Claim 1: rows and own page file gone (the one claim 3 shares kept), page files and index
        ' text in the policy's backup folder.
        Assert.Equal(0, count("ae_dt1 where docid=1") + count("ae_dlsd1 where docid=1"))
        Assert.False(File.Exists(Path.Combine(dir, "pages", "CLAIMS", "0", "0", "1001.bin")))
        Assert.True(File.Exists(Path.Combine(dir, "pages", "CLAIMS", "0", "0", "1004.bin")))
        Assert.True(File.Exists(Path.Combine(backup, app, month, "1004.bin")))
        Assert.True(File.Exists(Path.Combine(backup, app, month, "1001.bin")))
        Assert.StartsWith("C-1001|ACME LTD|" & Today.AddDays(-400).ToString("yyyy-MM-dd") & "|CLOSED" & vbCrLf & "@@", File.ReadAllText(Path.Combine(backup, "AXAR-" & app & "-" & month & ".txt")))
        ' Claim 2: locked (iscom 136) and queued for review (reason 3), its pages kept.
        Assert.Equal(1, count("IM_RetentionReview where AppID=1 and DocID=2 and Reason=3"))
        Assert.Equal(136, CInt(StandInDb.Scalar(cn, "select iscom from ae_dt1 where docid=2")))
        Assert.Equal(2, count("ae_dlsd1 where docid=2"))
        Assert.Equal(1, count("ae_lock where keyid1=1 and keyid2=2"))
        ' Claim 3: the service's lock row removed, the document left as it was.
        Assert.Equal(0, count("ae_lock where keyid1=1 and keyid2=3"))
        Assert.Equal(0, CInt(StandInDb.Scalar(cn, "select iscom from ae_dt1 where docid=3")))
        Assert.Equal(1, count("IM_RetentionReview"))
        Drop(cn, db, dir)
    End Sub

    ''' <summary>
    ''' Three policies in turn, all claims past their CLAIM DATE spans: open ACME claims go to review,
    ''' claims closed (CLOSED ON, field5) within the dates, bounds included, go to review, all claims
    ''' are deleted.
    ''' Claim 1 (closed, ACME) fails the first and is taken by the second; claim 2 (open, BLUE SKY,
    ''' no CLOSED ON) matches neither, as its claimant is not in the list and it has no closing date,
    ''' so it is deleted; claim 3 (open, ACME) goes to review.
    ''' </summary>
    <Fact>
    Public Sub Retention_CriteriaThatFail_SkipOnlyTheirPolicy()
        Dim dir As String = TempDir()
        Dim db As String = "axdocs_retcrit" & Process.GetCurrentProcess().Id
        Dim cn As ADODB.Connection = Fresh(db, Path.Combine(dir, "pages"))
        cn.Execute("alter table ae_dt1 add field5 varchar(40) null")
        cn.Execute("update ae_dt1 set field3='2020-01-01', field5=case docid when 1 then '2021-06-30' end")
        cn.Execute("insert into IM_Retentions (AppID, PolicyName, LinkedFieldName, LinkedFieldID, Enabled, RequireReview, OverridesAll, LockDocuments, PurgeDocuments, BackupDocuments, CanBeOverridden, BackupLocation, LockTimespan, DeleteTimespan) values (1, 'Open ACME claims', 'CLAIM DATE', 3, 1, 1, 1, 0, 1, 0, 0, NULL, NULL, '365.00:00:00'), (1, 'Closed claims', 'CLAIM DATE', 3, 1, 1, 1, 0, 1, 0, 0, NULL, NULL, '365.00:00:00'), (1, 'Claims', 'CLAIM DATE', 3, 1, 0, 0, 1, 1, 0, 0, NULL, '30.00:00:00', '365.00:00:00')")
        cn.Execute("insert into IM_RetentionCriteria (PolicyID, LinkedFieldName, LinkedFieldID, SearchCriteria) values (1, 'field4', 4, 'EqualTo|OPEN'), (1, 'field2', 2, 'InList|ACME LTD|ACME INC'), (2, 'field5', 5, 'Between|2000-01-01|2021-06-30')")

        Dim svc As Host = Licensed("RetentionLicensed")
        svc.Start()
        svc.Tick()
        svc.Stop()

        Assert.Equal("1,3", StandInDb.Scalar(cn, "select group_concat(DocID order by DocID) from IM_RetentionReview"))
        Assert.Equal("1,3", StandInDb.Scalar(cn, "select group_concat(docid order by docid) from ae_dt1"))
        Drop(cn, db, dir)
    End Sub

    ''' <summary>
    ''' A policy that fails on the document (its criterion names a field CLAIMS does not have) stops
    ''' the evaluation: the delete that the first policy had decided is not carried out, and the
    ''' service's lock is released.
    ''' </summary>
    <Fact>
    Public Sub Retention_FailedEvaluation_ActsOnNoPartialDecision()
        Dim dir As String = TempDir()
        Dim db As String = "axdocs_retfail" & Process.GetCurrentProcess().Id
        Dim cn As ADODB.Connection = Fresh(db, Path.Combine(dir, "pages"))
        cn.Execute("update ae_dt1 set field3='2020-01-01'")
        cn.Execute("insert into IM_Retentions (AppID, PolicyName, LinkedFieldName, LinkedFieldID, Enabled, RequireReview, OverridesAll, LockDocuments, PurgeDocuments, BackupDocuments, CanBeOverridden, BackupLocation, LockTimespan, DeleteTimespan) values (1, 'Claims', 'CLAIM DATE', 3, 1, 0, 0, 1, 1, 0, 0, NULL, '30.00:00:00', '365.00:00:00'), (1, 'Open claims', 'CLAIM DATE', 3, 1, 1, 1, 0, 1, 0, 0, NULL, NULL, '365.00:00:00')")
        cn.Execute("insert into IM_RetentionCriteria (PolicyID, LinkedFieldName, LinkedFieldID, SearchCriteria) values (2, 'field5', 5, 'EqualTo|OPEN')")

        Dim svc As Host = Licensed("RetentionLicensed")
        svc.Start()
        svc.Tick()
        svc.Stop()

        Assert.Equal(3, CInt(StandInDb.Scalar(cn, "select count(*) from ae_dt1")))
        Assert.Equal(0, CInt(StandInDb.Scalar(cn, "select count(*) from ae_lock")))
        Drop(cn, db, dir)
    End Sub

    ''' <summary>
    ''' Two CLAIMS workflows: "New claim" locks the document, reads its pages through the web
    ''' services (Move Document), runs a script that marks the claimant, mails the claim and sets
    ''' its STATUS; "Withdrawn claim" deletes the document through the web services and mails a
    ''' notice with no subject or message. CLAIM DATE's description is stored padded. The first pass
    ''' takes the queue (IM_WfToCheck: a new claim 2, a changed claim 1, a deleted claim 3 that no
    ''' workflow takes) into tasks and fails a task stale for two hours; the next pass, a minute
    ''' on, runs the tasks.
    ''' </summary>
    <Fact>
    Public Sub Workflows_StartFromTheQueue_RunEachActionUnderALock()
        ' The script engine's VB compiles run vbnc from PATH: the repository's stand-in.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(StandInDb.RepoRoot(), "stubs", "vbnc") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim dir As String = TempDir()
        Dim db As String = "axdocs_workflow" & Process.GetCurrentProcess().Id
        Dim cn As ADODB.Connection = Fresh(db, Path.Combine(dir, "pages"))
        cn.Execute("update ae_adefs set coldesc='CLAIM DATE  ' where appid=1 and colnum=3")
        Dim svc As Host = Licensed("RetentionLicensed", "WorkflowLicensed")
        Dim port As Integer = FreePort(), mailPort As Integer = FreePort()
        For Each setting In {({10, 1, "http://127.0.0.1:" & port & "/AxServicesInterface.asmx"}), ({10, 4, "ADMIN"}), ({10, 5, "secret"}), ({10, 7, db}),
                             ({11, 1, "127.0.0.1"}), ({11, 2, "axar"}), ({11, 3, "mail-secret"}), ({11, 4, mailPort.ToString}), ({11, 5, "axar@localhost"})}
            svc.StoreConfigSetting(cn, DbType.String, setting(0), setting(1), setting(2), setting(1) = If(setting(0) = 10, 5, 3))
        Next
        Exec(cn, "insert into IM_Scripts (Name, Active, LastModified, Code) values ('Mark claimant', 1, '2026-01-01', ?)",
             "Imports System.Collections.Generic" & vbLf & "Public Class MarkClaimant : Implements ImageMentor.BasicWorkflowScript" & vbLf &
             "    Public Function RunScript(ByRef Fields As Dictionary(Of String, String)) As Boolean Implements ImageMentor.BasicWorkflowScript.RunScript" & vbLf &
             "        Fields(""AxField:CLAIMANT"") &= "" (CHECKED)"" : Return True" & vbLf & "    End Function" & vbLf & "End Class")
        cn.Execute("insert into IM_Workflows (AppID, Name, Enabled, LastModified, [Trigger]) values (1, 'New claim', 1, '2026-01-01', 'New Document'), (1, 'Withdrawn claim', 1, '2026-01-01', 'Index Modified')")
        For Each a In {({1, "Lock Document", "", ""}), ({1, "Move Document", "DestApp", "INVOICES - Accounts Payable"}), ({1, "Run Script", "ScriptName", "Mark claimant"}),
                       ({1, "Send Email", "SendTo", "claims@localhost"}), ({1, "Send Email", "Subject", "Claim {%AxField:CLAIM NUMBER%}"}), ({1, "Send Email", "Message", "{%AxField:CLAIMANT%}, last by {%Ax_LastAccessedBy%}"}),
                       ({1, "Set Field Value", "Field", "STATUS"}), ({1, "Set Field Value", "Value", "'REVIEWED'"}), ({2, "Delete Document", "DisableUndelete", "True"}), ({2, "Send Email", "SendTo", "claims@localhost"})}
            Exec(cn, "insert into IM_WFAttributes (WorkflowId, Section, ParentName, AttrName, Part, Value) values (?, 0, ?, ?, 0, ?)", a)
        Next
        cn.Execute("insert into IM_WfToCheck (APPID, DocID, Reason, Status, Tstamp) values (1, 2, 1, 0, getutcdate()), (1, 1, 2, 0, getutcdate()), (1, 3, 0, 0, getutcdate())")
        cn.Execute("insert into IM_WFTasks (AppID, DocID, WFID, ActionID, Status, LastCheckin) values (1, 3, 1, 2, 1, getutcdate() - INTERVAL 2 HOUR)")
        ' A finished task sent back to pending: action -1 fails outside any single action.
        cn.Execute("insert into IM_WFTasks (AppID, DocID, WFID, ActionID, Status, LastCheckin) values (1, 3, 1, -1, 0, getutcdate() - INTERVAL 2 HOUR)")

        Dim count As Func(Of String, Integer) = Function(sql) CInt(StandInDb.Scalar(cn, "select count(*) from " & sql))
        Using server As New AxWebServer.AxServer(port, "Server=127.0.0.1;User ID=axar;Password=axar-stand-in"), mail As New SmtpServer(mailPort)
            server.Start()
            svc.Start()
            svc.Tick()
            Assert.Equal(0, count("IM_WfToCheck"))
            Assert.Equal(2, count("IM_WFTasks where Status=0 and ActionID=0"))
            Assert.Equal(1, count("IM_WFTasks where DocID=3 and Status=-2 and Details like 'Timout occured performing action # 2%'"))
            Assert.Equal(1, count("IM_WFTasks where DocID=3 and Status=-2 and ActionID=-1"))
            cn.Execute("update IM_WFTasks set LastCheckin = LastCheckin - INTERVAL 1 MINUTE where Status=0")
            svc.Tick()
            svc.Stop()

            Assert.Equal(2, count("IM_WFTasks where Status=-1 and ActionID=-1"))
            Assert.Equal(0, count("ae_lock"))
            Assert.Equal("136|BLUE SKY INC (CHECKED)|REVIEWED", StandInDb.Scalar(cn, "select concat(iscom, '|', field2, '|', field4) from ae_dt1 where docid=2"))
            Assert.Equal(0, count("ae_dt1 where docid=1") + count("ae_dl1 where docid=1") + count("ae_dlsd1 where docid=1"))
            Assert.False(File.Exists(Path.Combine(dir, "pages", "CLAIMS", "0", "0", "1001.bin")))
            For i As Integer = 1 To 50
                If mail.Received.ToString.Split({"END MESSAGE"}, StringSplitOptions.None).Length > 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Contains("Subject: Claim C-1002", mail.Received.ToString)
            Assert.Contains("BLUE SKY INC (CHECKED), last by LOCAL\Jane Smith", mail.Received.ToString)
        End Using
        Drop(cn, db, dir)
    End Sub

    ''' <summary>
    ''' With unit timing on, stopping the service writes, through part 005, each timed unit's count
    ''' and times (stats.csv) and each timing's ticks (stat_details.csv) beside the program.
    ''' </summary>
    <Fact>
    Public Sub UnitTiming_WritesStatisticsAtStop()
        Dim dir As String = VelraTo.My.MyProject.Application.Info.DirectoryPath.TrimEnd("\"c)
        For Each f In {"\constrings.dat", "\stats.csv", "\stat_details.csv"}
            File.Delete(dir & f)
        Next
        Dim svc As New Host With {._UnitTiming = True}
        svc.Start()
        svc.Tick()
        svc.Stop()
        Assert.Matches("^Date,Unit,Count,Avg,Max,Min\r?\n\d\d/\d\d/\d\d \d\d:\d\d,loaddata,1,", File.ReadAllText(dir & "\stats.csv"))
        Assert.Matches("^loaddata,\d+\r?\n", File.ReadAllText(dir & "\stat_details.csv"))
    End Sub
End Class
