Imports ADODB

''' <summary>The ADODB stand-in over MariaDB, with the SQL that parts 001 and 006 send.</summary>
Public Class AdodbTests
    Private Const Db As String = "axdocs_adodb"
    Private Shared Loaded As Boolean

    Public Sub New()
        If Not Loaded Then StandInDb.Load(Db) : Loaded = True
    End Sub

    <Fact>
    Public Sub Open_SqlOledbProfile_ReadsRowsAsAdoDoes()
        Dim cn As Connection = StandInDb.Open(Db)
        Assert.Equal(CInt(ObjectStateEnum.adStateOpen), cn.State)
        Assert.Equal("Microsoft SQL Server", cn.Properties("DBMS Name").Value)
        Dim rs As Recordset = cn.Execute("select appid, appname, appdesc from ae_apps order by appid")
        Assert.Equal(2, rs.RecordCount)
        Assert.Equal("CLAIMS", rs("appname").Value)
        Assert.Equal(1, CInt(rs.Fields(0).Value))
        rs.MoveNext() : rs.MoveNext()
        Assert.True(rs.EOF)
        rs.Close()
        Assert.True(IsDBNull(Scalar(cn, "select ftts from ae_dt1 where docid=1")))
        Dim cats As New List(Of String)
        rs = cn.OpenSchema(SchemaEnum.adSchemaCatalogs)
        Do Until rs.EOF : cats.Add(CStr(rs.Fields("CATALOG_NAME").Value)) : rs.MoveNext() : Loop
        Assert.Contains(Db, cats)
        cn.Close()
    End Sub

    <Fact>
    Public Sub Open_ProvidersThatCantBeHad_FailClearly()
        Dim ex = Assert.Throws(Of InvalidOperationException)(Sub() Call New Connection().Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=c:\audit.mdb;"))
        Assert.Contains("Microsoft.Jet.OLEDB.4.0", ex.Message)
        ex = Assert.Throws(Of InvalidOperationException)(Sub() Call New Connection().Open("DSN=Audit;Uid=u;Pwd=p"))
        Assert.Contains("DSN", ex.Message)
    End Sub

    <Fact>
    Public Sub TsqlDdl_AsFrmDBTriggersSendsIt_CreatesIndexesAndRenames()
        Dim cn As Connection = StandInDb.Open(Db)
        cn.Execute("CREATE TABLE [IM_AuditSettings] ([ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,[Key1] [numeric](18, 0) NOT NULL ,[Key2] [numeric](18, 0) NULL ,[Value] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL  ) ON [PRIMARY]")
        Dim exists As String = "select * from dbo.sysobjects where id = object_id(N'[im_auditsettings]') and OBJECTPROPERTY(id, N'IsUserTable') = 1"
        Assert.Equal(1, cn.Execute(exists).RecordCount)
        cn.Execute("insert into IM_AuditSettings (Key1, Key2, Value) values (1, 0, 'yes')")
        Assert.Equal(1, CInt(Scalar(cn, "select ID from IM_AuditSettings")))
        cn.Execute(" CREATE NONCLUSTERED INDEX [index1] ON [ae_dl1]  ( [pathid] ASC, [objectid] ASC )WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]")
        cn.Execute("sp_rename ae_dl2, 'OLD-ae_dl2-26-12-15'")
        Assert.Equal(2, CInt(Scalar(cn, "select count(*) from [OLD-ae_dl2-26-12-15]")))
        cn.Execute("sp_rename 'OLD-ae_dl2-26-12-15','ae_dl2'")
        cn.Close()
    End Sub

    <Fact>
    Public Sub CreateTrigger_IsRecordedByName_ForLookupAndDrop()
        Dim cn As Connection = StandInDb.Open(Db)
        Dim lookup As String = "SELECT * FROM sysobjects where lower(name) = 'im_indextrigger_1' AND type = 'TR'"
        cn.Execute("CREATE TRIGGER [IM_IndexTrigger_1] ON ae_dt1" & vbCrLf & "FOR INSERT, UPDATE" & vbCrLf & "AS" & vbCrLf & "DECLARE @Cinfo VARBINARY(128) " & vbCrLf & "SELECT @Cinfo = Context_Info()" & vbCrLf & "select @DocID = (select docid from inserted)")
        Assert.Equal(1, cn.Execute(lookup).RecordCount)
        cn.Execute("drop trigger IM_IndexTrigger_1")
        Assert.Equal(0, cn.Execute(lookup).RecordCount)
        Assert.Throws(Of InvalidOperationException)(Sub() cn.Execute("DROP TRIGGER [IM_IndexTrigger_1]"))
        cn.Close()
    End Sub

    <Fact>
    Public Sub Batch_ContextInfoTopAndUtcDate_Run()
        Dim cn As Connection = StandInDb.Open(Db)
        cn.Execute("SET Context_Info 0x53535" & vbCrLf & "update ae_dt2 set iscom=136 where docid=1")
        Dim rs As Recordset = cn.Execute("select top 1 * from ae_dt2 where iscom=136 order by docid")
        Assert.Equal(1, rs.RecordCount)
        Assert.Equal("INV-501", rs("field1").Value)
        cn.Execute("insert into ae_audit (appid, eventid, usrid, docid, tsstamp) values (2, 32, 1, 0, getutcdate())")
        Assert.InRange(CDate(Scalar(cn, "select tsstamp from ae_audit where eventid=32")), DateTime.UtcNow.AddMinutes(-5), DateTime.UtcNow.AddMinutes(5))
        cn.Close()
    End Sub

    <Fact>
    Public Sub Command_PositionalParameters_InsertAndSelect()
        Dim cn As Connection = StandInDb.Open(Db)
        cn.Execute("CREATE TABLE IM_Scripts ( ID numeric(18, 0) NOT NULL IDENTITY (1, 1), Name char(60) NOT NULL, [Desc] nvarchar(2048) NULL, Active bit NULL, LastModified date NOT NULL, ModifiedBy char(50) NULL, Code nvarchar(MAX) NULL, Compiled varbinary(MAX) NULL)")
        Dim cmd As New Command With {.CommandType = CommandTypeEnum.adCmdText, .ActiveConnection = cn}
        cmd.CommandText = "insert into IM_Scripts ([Name],[Desc],[Active],LastModified,ModifiedBy,[Code]) values (?,?,?,?,?,?)"
        For Each v As Object In New Object() {"Script One", "", 1, Now.ToUniversalTime, "tester", "Public Class X : End Class"}
            Dim p As Parameter = cmd.CreateParameter("", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 60, System.Reflection.Missing.Value)
            cmd.Parameters.Append(p)
            p.Value = v
        Next
        cmd.Execute()
        Dim check As New Command With {.CommandType = CommandTypeEnum.adCmdText, .ActiveConnection = cn, .CommandText = "select code from IM_Scripts where Name like ?"}
        check.Parameters.Append(check.CreateParameter("", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 10, "Script O%"))
        Dim rs As Recordset = check.Execute()
        Assert.Equal("Public Class X : End Class", rs.Fields("code").Value)
        cn.Close()
    End Sub
End Class
