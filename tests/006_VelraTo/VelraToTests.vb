Imports System.IO
Imports System.Reflection
Imports VelraTo

''' <summary>Part 006, the service: start and stop, and its audit purge cycle on the stand-in database.</summary>
Public Class VelraToTests
    Private Const Db As String = "axdocs_purge"

    ''' <summary>Opens the protected service overrides to the test.</summary>
    Private Class Host
        Inherits AXAR_Service
        Public Sub Act(ByVal action As String)
            Select Case action
                Case "start" : OnStart(New String() {})
                Case "pause" : OnPause()
                Case "continue" : OnContinue()
                Case "stop" : OnStop()
            End Select
        End Sub
    End Class

    Private Shared Function Field(ByVal svc As AXAR_Service, ByVal name As String) As Object
        Return GetType(AXAR_Service).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(svc)
    End Function

    <Fact>
    Public Sub Service_StartsPausesContinuesAndStops()
        Dim svc As New Host
        Assert.Equal("VelraTo_Service", svc.ServiceName)
        svc.Act("start")
        Dim timer = DirectCast(Field(svc, "_WorkerTimer"), System.Timers.Timer)
        Dim threads = DirectCast(Field(svc, "Threads"), Threading.Thread())
        Assert.True(timer.Enabled)
        Assert.All(threads, Sub(t) Assert.True(t.IsAlive))
        svc.Act("pause")
        Assert.False(timer.Enabled)
        svc.Act("continue")
        Assert.True(timer.Enabled)
        svc.Act("stop")
        Assert.False(timer.Enabled)
        Assert.All(threads, Sub(t) Assert.True(t.Join(5000)))
    End Sub

    ''' <summary>
    ''' One timer tick of the service's own code: LoadData reads constrings.dat (a profile that can't
    ''' connect is skipped) and IM_AuditSettings; CheckPurging deletes, per enabled category, the
    ''' audit rows of that application older than its span, and the extended index rows.
    ''' </summary>
    <Fact>
    Public Sub PurgeCycle_DeletesRowsPastEachEnabledCategorysSpan()
        StandInDb.Load(Db)
        Dim cn As ADODB.Connection = StandInDb.Open(Db)
        ' The program's own tables, from part 001's DDL (frmDBTriggers).
        cn.Execute("CREATE TABLE [IM_AuditSettings] ([ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,[Key1] [numeric](18, 0) NOT NULL ,[Key2] [numeric](18, 0) NULL ,[Value] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL  ) ON [PRIMARY]")
        cn.Execute("CREATE TABLE [IM_AppFlags] ([ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,[AppID] [numeric](18, 0) NOT NULL ,[DeleteExtended] [bit] NOT NULL ,[IndexingExtended] [bit] NOT NULL ,[RetentionEnabled] [bit] NOT NULL ,[FileChecksumEnabled] [bit] NOT NULL ,[WorkflowEnabled] [bit] NOT NULL ) ON [PRIMARY]")
        cn.Execute("CREATE TABLE [IM_IndexMod_1] (" & vbTab & "[ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL , [DocID] [numeric](18, 0) NOT NULL , [Tsstamp] [datetime] NOT NULL , [PrevValue1] [varchar] (255) COLLATE SQL_Latin1_General_CP1_CI_AS NULL) ON [PRIMARY]")
        ' CLAIMS (app 1): auto purge on; page views (8) and index changes (7) after 30 days (19, 17).
        ' INVOICES (app 2): auto purge on, no category, so its 120-day page view stays.
        For Each row In New String() {"1,1,'yes'", "8,1,'yes'", "19,1,'30'", "7,1,'yes'", "17,1,'30'", "1,2,'yes'"}
            cn.Execute("insert into IM_AuditSettings (Key1, Key2, Value) values (" & row & ")")
        Next
        cn.Execute("insert into IM_AppFlags (AppID, DeleteExtended, IndexingExtended, RetentionEnabled, FileChecksumEnabled, WorkflowEnabled) values (1, 0, 1, 0, 1, 0)")
        cn.Execute("insert into IM_IndexMod_1 (DocID, Tsstamp, PrevValue1) values (1, getutcdate() - INTERVAL 40 DAY, 'old'), (2, getutcdate() - INTERVAL 1 DAY, 'new')")

        ' constrings.dat beside the program, written as part 001 writes it (modEncryption).
        Dim dir As String = VelraTo.My.MyProject.Application.Info.DirectoryPath
        Using w As New StreamWriter(dir.TrimEnd("\"c) & "\constrings.dat", False, Text.Encoding.UTF8)
            For Each profile In {New String() {"BROKEN", StandInDb.ConString(Db, "wrong")}, New String() {"STANDIN", StandInDb.ConString(Db)}}
                w.WriteLine("NAME=" & profile(0))
                w.WriteLine("CONSTRING=" & modEncryption.EncryptString(profile(1), "ENCRYPTION_KEY_PLACEHOLDER"))
                w.WriteLine("SCHEME=" & modEncryption.EncryptString("", "ENCRYPTION_KEY_PLACEHOLDER"))
            Next
        End Using

        Dim svc As New AXAR_Service
        GetType(AXAR_Service).GetMethod("WorkerTimer_Elapsed", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(svc, New Object() {Nothing, Nothing})

        Dim left As Func(Of String, Integer) = Function(where) CInt(StandInDb.Scalar(cn, "select count(*) from ae_audit where " & where))
        Assert.Equal(0, left("appid=1 and eventid in (15, 18) and tsstamp < getutcdate() - INTERVAL 30 DAY"))
        Assert.Equal(2, left("appid=1 and eventid in (15, 18)"))       ' the recent ones stay
        Assert.Equal(1, left("appid=1 and eventid=13 and tsstamp < getutcdate() - INTERVAL 30 DAY")) ' Add is off
        Assert.Equal(4, left("appid=2"))                               ' no category on: untouched
        Assert.Equal("new", StandInDb.Scalar(cn, "select group_concat(PrevValue1) from IM_IndexMod_1"))
        cn.Close()
    End Sub
End Class
