' Builds and runs SQL Server or Oracle DDL, chosen by DBType, that installs per-application
' database triggers. One trigger copies an application's previous index values into an
' IM_IndexMod_<appid> history table. One stamps a last-accessed date field and queues retention
' reviews when ae_audit rows arrive. One stamps a modified date field on updates.
' EnableIndexAuditing checks that the history table has a PrevValue column for every field, backs
' it up and rebuilds it if needed, then recreates its trigger. The triggers share a session marker
' in SQL Server context info or Oracle client info: triggers that write to ae_dt set it first, and
' triggers on ae_dt return early when they see it, so those stamping writes are not logged or
' re-stamped.
Partial Public Class frmDBTriggers
    Inherits System.Windows.Forms.Form
    ''holds the count of fields by app id
    ''' <summary>
    ''' Each Enable/Had flag pair and each field/Old field pair keeps a setting next to its
    ''' counterpart, so the two values can be compared.
    ''' </summary>
    Private Structure AppSetting
        Public AppID As Integer
        Public EnableIndexAuditing As Boolean
        Public HadIndexAuditing As Boolean
        Public EnableDeleteAuditing As Boolean
        Public HadDeleteAuditing As Boolean
        Public RetentionEnabled As Boolean
        Public HadRetention As Boolean
        Public ModifyDateField As String
        Public OldModifiedDateField As String
        Public AccessedDateField As String
        Public OldAccessedDateField As String
        Public FileChecksumMonitoring As Boolean
        Public HadChecksumMonitoring As Boolean
        Public WorkflowEnabled As Boolean
        Public HadWorkflow As Boolean
    End Structure
    ''' <summary>
    ''' drops a triggre used for indexing
    ''' </summary>
    ''' <param name="AppId"></param>
    ''' <remarks></remarks>
    Private Sub DisableIndexAuditing(ByVal AppId As Integer)
        ' Errors are swallowed in both branches, so calling this for an application that has no
        ' trigger reports nothing. The SQL Server name is bracketed and the Oracle name is bare,
        ' matching how EnableIndexAuditing names the same trigger.
        Dim SQL As String
        Select Case DBType
            Case DBTypes.SQL
                SQL = "DROP TRIGGER [IM_IndexTrigger_" & AppId.ToString() & "]"
                Try
                    _DBCon.Execute(SQL)
                Catch ex As Exception
                End Try
            Case DBTypes.Oracle
                SQL = "DROP TRIGGER IM_IndexTrigger_" & AppId.ToString()
                Try
                    _DBCon.Execute(SQL)
                Catch ex As Exception
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' Works in two phases. First it probes the IM_IndexMod table and, when needed, rebuilds it
    ''' with DocID, Tsstamp and one PrevValueN column per field of the app. Then it drops and
    ''' recreates the trigger on ae_dt&lt;appid&gt; that fills that table, even when the table
    ''' needed no change.
    ''' </summary>
    Private Sub EnableIndexAuditing(ByVal AppId As Integer)

        Dim Rs As ADODB.Recordset
        ''gets the field count
        Dim FieldCount As Integer = CInt(Me.FieldCountByAppID(AppId.ToString()))
        ' Set to False below when the probe query succeeds. A True value after the probe sends
        ' control into the backup-and-rebuild block.
        Dim Tblexists As Boolean = True
        Dim Success As Boolean = False
        Dim SQL As String
        Select Case DBType
            Case DBTypes.SQL
                ' The probe names every expected column, so it fails when the table is missing and
                ' also when it has fewer PrevValue columns than the app now has fields. With
                ' FieldCount 3 and AppId 7 it reads select top 1
                ' docid,tsstamp,PrevValue1,PrevValue2,PrevValue3 from IM_IndexMod_7. With
                ' FieldCount 0 the loop adds nothing and TrimEnd strips the comma after tsstamp.
                SQL = "select top 1 docid,tsstamp,"

                ' CShort throws OverflowException for a count above 32767; every later loop
                ' repeats the same conversion.
                For X As Short = 1 To CShort(FieldCount)
                    SQL = SQL & "PrevValue" & CStr(X) & ","
                Next
                SQL = SQL.TrimEnd(","c)
                SQL = SQL & " from IM_IndexMod_" & AppId.ToString()
                Try
                    Rs = _DBCon.Execute(SQL)
                    ' Getting here means every probed column exists, so no rebuild is needed.
                    Tblexists = False
                Catch ex As Exception
                    Tblexists = True
                End Try
                ' Rs stays Nothing when Execute threw. The State check skips Close on a recordset
                ' that is already closed (state 0).
                If Not Rs Is Nothing Then
                    If Not Rs.State = 0 Then
                        Rs.Close()
                    End If
                    Rs = Nothing
                End If
            Case DBTypes.Oracle
                ' Oracle has no TOP, so the probe selects all rows. Only success or failure
                ' matters, and the recordset is closed right after.
                SQL = "select docid,tsstamp,"
                For X As Short = 1 To CShort(FieldCount)
                    SQL = SQL + "PrevValue" & CStr(X) & ","
                Next
                SQL = SQL.TrimEnd(","c)
                SQL = SQL & " from IM_IndexMod_" & AppId.ToString()
                Try
                    Rs = _DBCon.Execute(SQL)
                    Tblexists = False
                Catch ex As Exception
                    Tblexists = True
                End Try
                If Not Rs Is Nothing Then
                    If Not Rs.State = 0 Then
                        Rs.Close()
                    End If
                    Rs = Nothing
                End If
        End Select

        If Tblexists = True Then
            ' This name-only check tells a missing table, which is simply created, from one with
            ' the wrong columns, which is first renamed aside so its history is kept.
            Dim TableExists As Boolean = DoesTableExist("im_indexmod_" & AppId.ToString())
            Select Case DBType
                Case DBTypes.SQL
                    If TableExists = True Then
                        Try
                            ' The backup name appends month_day_year_hour_minute, with hh on the
                            ' 12-hour clock. A failed rename is reported but does not stop the
                            ' create that follows.
                            _DBCon.Execute("sp_RENAME 'IM_IndexMod_" & AppId.ToString() & "','IM_IndexMod_" & AppId.ToString _
                                         & "_" & Now.ToString("MM_dd_yy_hh_mm") & "'")
                        Catch ex As Exception
                            MsgBox("Failed to create backup of database table [IM_IndexMod_" & AppId.ToString() & "]. Description=" & ex.Message)
                        End Try

                    End If
                    ''create indexmod table
                    SQL = "CREATE TABLE [IM_IndexMod_" & AppId.ToString() & "] ("
                    ' ID is an identity column, so the trigger never supplies it. PrevValue
                    ' columns must allow NULL because on an INSERT the deleted table is empty and
                    ' the trigger writes NULLs.
                    SQL = SQL + vbTab & "[ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
                    SQL = SQL + " [DocID] [numeric](18, 0) NOT NULL ,"
                    SQL = SQL + " [Tsstamp] [datetime] NOT NULL ,"
                    For X As Short = 1 To CShort(FieldCount)
                        SQL = SQL + " [PrevValue" & CStr(X) & "] [varchar] (255) COLLATE SQL_Latin1_General_CP1_CI_AS NULL,"
                    Next
                    SQL = SQL.TrimEnd(","c) + ") ON [PRIMARY]"
                    Try
                        _DBCon.Execute(SQL)
                        Success = True
                    Catch ex As Exception
                        MsgBox("Failed to create database table [IM_IndexMod_" & AppId.ToString() & "]. Description=" & ex.Message)
                        Success = False
                    End Try
                Case DBTypes.Oracle
                    ' The Oracle trigger is dropped before the rename, while the SQL Server
                    ' trigger is dropped just before it is recreated below.
                    DropTrigger("IM_IndexTrigger_" + AppId.ToString())
                    If TableExists = True Then
                        Try
                            _DBCon.Execute("ALTER TABLE IM_IndexMod_" & AppId.ToString() & " RENAME TO IM_IndexMod_" & AppId.ToString _
                                         & "_" & Now.ToString("MM_dd_yy_hh_mm"))
                        Catch ex As Exception
                            MsgBox("Failed to create backup of database table [IM_IndexMod_" & AppId.ToString() & "]. Description=" & ex.Message)
                        End Try

                    End If
                    SQL = "CREATE TABLE IM_IndexMod_" & AppId.ToString() & " ("
                    ' Oracle gets no identity here. ID starts nullable, becomes the primary key in
                    ' the ALTER below, and is filled by IM_IndexMod_<appid>_seq, which the trigger
                    ' reads with NEXTVAL. The table, constraint, sequence and trigger names must
                    ' stay in step.
                    SQL = SQL & vbTab & "ID NUMBER(18, 0) NULL ,"
                    SQL = SQL & " DocID NUMBER(18, 0) NOT NULL ,"
                    SQL = SQL & " Tsstamp DATE NOT NULL ,"
                    For X As Short = 1 To CShort(FieldCount)
                        SQL = SQL & " PrevValue" & CStr(X) & " VARCHAR2(255) NULL,"
                    Next
                    SQL = SQL.TrimEnd(","c) + ")"
                    Try
                        _DBCon.Execute(SQL)
                    Catch ex As Exception
                        MsgBox("Failed to create database table [IM_IndexMod_" & AppId.ToString() & "]. Description=" & ex.Message)
                        Success = False
                    End Try
                    ''set primary key
                    SQL = "ALTER TABLE IM_IndexMod_" & AppId.ToString() & " ADD (CONSTRAINT ImIndexMod" & AppId.ToString() & "ID PRIMARY KEY (ID))"
                    Try
                        _DBCon.Execute(SQL)
                    Catch ex As Exception
                        MsgBox("Failed to set primary key on table [IM_IndexMod_" & AppId.ToString() & "]. Description=" & ex.Message)
                        Success = False
                    End Try
                    ''set sequence
                    SQL = "CREATE SEQUENCE IM_IndexMod_" & AppId.ToString() & "_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
                    Try
                        _DBCon.Execute(SQL)
                    Catch ex As Exception
                        MsgBox("Failed to create id sequence for table [IM_IndexMod_" & AppId.ToString() & "]. Description=" & ex.Message)
                        Success = False
                    End Try
            End Select
        End If
        ' This block runs whether or not the table was rebuilt, so each call refreshes the trigger
        ' to match the current field count.
        Select Case DBType
            Case DBTypes.SQL
                ' SQL Server CREATE TRIGGER fails if the name already exists, so the old trigger
                ' is dropped first; the Oracle branch uses CREATE OR REPLACE instead.
                DropTrigger("IM_IndexTrigger_" + AppId.ToString())
                SQL = "CREATE TRIGGER [IM_IndexTrigger_" + AppId.ToString() + "] ON ae_dt" + AppId.ToString + vbCrLf
                SQL = SQL & "FOR INSERT, UPDATE" & vbCrLf
                SQL = SQL & "AS" & vbCrLf
                SQL = SQL & "DECLARE @Cinfo VARBINARY(128) " & vbCrLf
                SQL = SQL & "SELECT @Cinfo = Context_Info()" & vbCrLf
                ' The trigger returns when context info holds the marker that the access and
                ' modified triggers set before updating ae_dt, so their date stamps are not
                ' recorded as index changes.
                SQL = SQL & "IF @Cinfo = 0x53535 RETURN" & vbCrLf
                ''get fields in app
                Dim FieldRes As ADODB.Recordset = DBCon.Execute("select * from ae_adefs where appid=" & AppId.ToString())
                SQL = SQL & "DECLARE @DocID INT" & vbCrLf
                For X As Short = 1 To CShort(FieldCount)
                    SQL = SQL & "DECLARE @OldVal" & CStr(X) & " as varchar(255)" & vbCrLf
                Next
                FieldRes.Close()
                SQL = SQL & "DECLARE @tsstamp as datetime" & vbCrLf
                ' DocID comes from inserted and each @OldValN from fieldN in deleted. On an
                ' INSERT, deleted is empty, so every @OldValN is NULL and the history row records
                ' a new document with no prior values.
                SQL = SQL & "select @DocID = (select docid from inserted)" & vbCrLf
                For X As Short = 1 To CShort(FieldCount)
                    SQL = SQL & "select @OldVal" & CStr(X) & " = (select field" & CStr(X) & " from deleted)" & vbCrLf
                Next
                SQL = SQL & "select @Tsstamp = getutcdate()" & vbCrLf
                ' The IF guards only the single INSERT that follows, skipping the write when no
                ' DocID was found.
                SQL = SQL & "if (@DocID is not null)" & vbCrLf
                ' Parallel loops build the column and value lists, and both end in tsstamp, so no
                ' trailing comma needs trimming. With FieldCount 2 and AppId 7 this gives insert
                ' into IM_IndexMod_7(DocID,PrevValue1,PrevValue2,tsstamp)
                ' Values(@DocID,@OldVal1,@OldVal2,@tsstamp).
                SQL = SQL & "insert into IM_IndexMod_" + AppId.ToString() + "(DocID,"
                For X As Short = 1 To CShort(FieldCount)
                    SQL = SQL & "PrevValue" & CStr(X) & ","
                Next
                SQL = SQL & "tsstamp) Values(@DocID,"
                For X As Short = 1 To CShort(FieldCount)
                    SQL = SQL & "@OldVal" & CStr(X) & ","
                Next
                SQL = SQL & "@tsstamp)" & vbCrLf
                Try
                    _DBCon.Execute(SQL)
                Catch ex As Exception
                    MsgBox("Failed to create DB Trigger for indexing. Description=" + ex.Message)
                    Success = False
                End Try
            Case DBTypes.Oracle
                ' The Oracle row-level trigger reads pre-change values through :old, numbers each
                ' history row from the app's sequence and stamps it with SYSDATE, whereas SQL
                ' Server uses getutcdate(). The client-info check plays the role of context info.
                SQL = "CREATE OR REPLACE TRIGGER IM_IndexTrigger_" + AppId.ToString()
                SQL = SQL + "    AFTER INSERT OR UPDATE" & vbCrLf
                SQL = SQL + "    ON ae_dt" + AppId.ToString() + " FOR EACH ROW" & vbCrLf
                SQL = SQL + "DECLARE" & vbCrLf
                SQL = SQL + "Cinfo varchar2(64); " & vbCrLf
                SQL = SQL + "begin" & vbCrLf
                SQL = SQL + "DBMS_APPLICATION_INFO.READ_CLIENT_INFO (Cinfo);" & vbCrLf
                SQL = SQL + "IF Cinfo = '0x53535' THEN" & vbCrLf
                SQL = SQL + "  RETURN;" & vbCrLf
                SQL = SQL + "END IF;" & vbCrLf
                SQL = SQL + "insert into IM_IndexMod_" & AppId.ToString() & "(ID,DocID," & vbCrLf
                For X As Short = 1 To CShort(FieldCount)
                    SQL = SQL & "PrevValue" & CStr(X) & "," & vbCrLf
                Next
                SQL = SQL & "tsstamp) Values(IM_IndexMod_" & AppId.ToString() & "_seq.NEXTVAL,:old.DocID," & vbCrLf
                For X As Short = 1 To CShort(FieldCount)
                    SQL = SQL & ":old.field" & CStr(X) & "," & vbCrLf
                Next
                SQL = SQL & "SYSDATE);" & vbCrLf
                SQL = SQL & "end;" & vbCrLf
                Try
                    _DBCon.Execute(SQL)
                Catch ex As Exception
                    MsgBox("Failed to create DB Trigger for indexing. Description=" + ex.Message)
                    Success = False
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' creates the trigger used to populate last accessed date
    ''' </summary>
    ''' <param name="AppId">the application being created scripts for</param>
    ''' <param name="FieldId">the id of the last accessed field</param>
    ''' <param name="FieldName">the field name of the last accessed field</param>
    ''' <remarks></remarks>
    Private Sub CreateDocAccessTrigger(ByVal AppId As Integer, ByVal FieldId As Integer, ByVal FieldName As String,
                                       ByVal EnableLastAccessField As Boolean, ByVal HasRetention As Boolean)

        ' This trigger sits on ae_audit, not ae_dt. For audit rows of this application with
        ' eventid 18 it stamps the last-accessed field, queues a retention review, or does both,
        ' depending on the two flags.
        Dim SQL As String
        Select Case DBType
            Case DBTypes.SQL
                ' SQL Server drops the old trigger unconditionally, so passing False for both
                ' flags just removes access tracking for the app.
                DropTrigger("IM_FieldTrigger_" + AppId.ToString() + "_Accessed")
                If EnableLastAccessField = False AndAlso HasRetention = False Then
                    Exit Sub
                End If
                SQL = "create trigger [IM_FieldTrigger_" & AppId.ToString() & "_Accessed] on ae_audit" & vbCrLf
                SQL = SQL & "for insert as" & vbCrLf
                ' The marker is set before the trigger updates ae_dt, so the index and modified
                ' triggers on that table return early for this write. It is cleared to 0x0 at the
                ' end.
                SQL = SQL & "set context_info 0x53535" & vbCrLf
                SQL = SQL & vbCrLf
                SQL = SQL & "declare @tmpdocid int" & vbCrLf
                SQL = SQL & "declare @tmpappid int" & vbCrLf
                SQL = SQL & "declare @tmpeventid int" & vbCrLf
                SQL = SQL & "declare @tsstamp as char(10)" & vbCrLf
                ' CONVERT style 126 starts with yyyy-mm-dd, and the 10-character length keeps only
                ' that date part. This matches the YYYY-MM-DD text the Oracle branch writes with
                ' TO_CHAR.
                SQL = SQL & "select @tsstamp=CONVERT(VARCHAR(10), GETUTCDATE(), 126)" & vbCrLf
                SQL = SQL & "select @tmpdocid = docid from inserted " & vbCrLf
                SQL = SQL & "select @tmpeventid = eventid  from inserted " & vbCrLf
                SQL = SQL & "select @tmpappid = appid  from inserted " & vbCrLf
                ' AppId is embedded as a literal because ae_audit holds rows for every
                ' application, and the trigger must act only on its own app.
                SQL = SQL & "if (@tmpappid=" & AppId & ") and (@tmpdocid is not null) and (@tmpeventid=18)" & vbCrLf
                SQL = SQL & "begin" & vbCrLf
                If EnableLastAccessField = True Then
                    SQL = SQL & "update ae_dt" & AppId.ToString() & " set field" & FieldId.ToString() & "=@tsstamp where docid=@tmpdocid " & vbCrLf
                End If
                If HasRetention = True Then
                    ' Reason code 1 is the only one this method writes, and the review row reuses
                    ' the same date text as the field stamp.
                    SQL = SQL & "insert into IM_RetentionReview (AppID,DocID,Reason,tsstamp) values(@tmpappid,@tmpdocid,1,@tsstamp)" & vbCrLf
                End If
                SQL = SQL & "end" & vbCrLf
                SQL = SQL & "set context_info 0x0" & vbCrLf
                Try
                    _AdoCon.Execute(SQL)
                    ' The setting is stored only after the trigger is created, and only when the
                    ' access field is in use. A trigger that handles retention alone records no
                    ' field name.
                    If EnableLastAccessField = True Then
                        StoreConfigSetting(DBType, ConfigSettingTypes.DateLastAccessed, AppId, FieldName, False)
                    End If
                Catch ex As Exception
                    MsgBox("Failed to create trigger used to update 'Last Accessed' field value. Error=" & ex.Message)
                End Try
            Case DBTypes.Oracle
                ' Oracle drops the trigger only when both flags are False; otherwise CREATE OR
                ' REPLACE overwrites it in place.
                If EnableLastAccessField = False AndAlso HasRetention = False Then
                    DropTrigger("IM_FieldTrigger_" + AppId.ToString() + "_Accessed")
                    Exit Sub
                End If
                SQL = "create or replace trigger IM_FieldTrigger_" & AppId.ToString() & "_Accessed" & vbCrLf
                SQL = SQL & "   AFTER INSERT" & vbCrLf
                SQL = SQL & "   ON ae_audit " & vbCrLf
                SQL = SQL & "   FOR EACH ROW" & vbCrLf
                SQL = SQL & "DECLARE" & vbCrLf
                SQL = SQL & "   Cinfo varchar2(64); " & vbCrLf
                SQL = SQL & "begin" & vbCrLf
                SQL = SQL & "DBMS_APPLICATION_INFO.READ_CLIENT_INFO (Cinfo);" & vbCrLf
                SQL = SQL & "IF Cinfo = '0x53535' THEN" & vbCrLf
                SQL = SQL & "  RETURN;" & vbCrLf
                SQL = SQL & "END IF;" & vbCrLf
                ' Setting client info before the update makes the Oracle index and modified
                ' triggers on ae_dt skip this stamping write. It is reset to '0' before the
                ' trigger ends.
                SQL = SQL & "DBMS_APPLICATION_INFO.SET_CLIENT_INFO('0x53535');" & vbCrLf
                If EnableLastAccessField = True Then
                    SQL = SQL & "update ae_dt" & AppId.ToString() & " set field" & FieldId.ToString() & "=TO_CHAR(sysdate,'YYYY-MM-DD') where docid=:new.docid;" & vbCrLf
                End If
                If HasRetention = True Then
                    ' Oracle review rows take their ID from IM_RETENTIONS_SEQ and their AppID and
                    ' DocID from the :new audit row.
                    SQL = SQL & "insert into IM_RetentionReview (ID,AppID,DocID,Reason,tsstamp) values(IM_RETENTIONS_SEQ.NEXTVAL,:new.appid,:new.docid,1,sysdate);" & vbCrLf
                End If
                SQL = SQL & "DBMS_APPLICATION_INFO.SET_CLIENT_INFO('0');" & vbCrLf
                SQL = SQL & "end;" & vbCrLf
                Try
                    _AdoCon.Execute(SQL)
                    If EnableLastAccessField = True Then
                        StoreConfigSetting(DBType, ConfigSettingTypes.DateLastAccessed, AppId, FieldName, False)
                    End If
                Catch ex As Exception
                    MsgBox("Failed to create trigger used to update 'Last Accessed' field value. Error=" & ex.Message)
                End Try
        End Select
    End Sub
    ''' <summary>
    ''' creates the trigger used to populate modified date
    ''' </summary>
    ''' <param name="AppId">the application being created scripts for</param>
    ''' <param name="FieldId">the id of the modified date field</param>
    ''' <param name="FieldName">the field name of the modified date field</param>
    ''' <remarks></remarks>
    Private Sub CreateModifiedDateField(ByVal AppId As Integer, ByVal FieldId As Integer, ByVal FieldName As String)
        ' Stamps the chosen field with the current date whenever a row of ae_dt<appid> is updated.
        ' Once the trigger exists, it stores the field name as the modified-date setting.
        Dim SQL As String
        Select Case DBType
            Case DBTypes.SQL
                DropTrigger("IM_FieldTrigger_" + AppId.ToString() + "_Modified")
                SQL = "create trigger [IM_FieldTrigger_" & AppId.ToString() & "_Modified] on ae_dt" & AppId.ToString() & vbCrLf
                SQL = SQL & "for update as" & vbCrLf
                SQL = SQL & "declare @cinfo VARBINARY(128)" & vbCrLf
                SQL = SQL & "select @CInfo = CONTEXT_INFO()" & vbCrLf
                ' The early return stops the trigger acting again when its own UPDATE of ae_dt
                ' fires it. It also skips writes made by the access trigger, which sets the same
                ' marker.
                SQL = SQL & "if @Cinfo = 0x53535 return" & vbCrLf
                SQL = SQL & vbCrLf
                SQL = SQL & "set context_info 0x53535" & vbCrLf
                SQL = SQL & "declare @tmpdocid int" & vbCrLf
                SQL = SQL & "declare @tsstamp as char(10)" & vbCrLf
                SQL = SQL & vbCrLf
                SQL = SQL & "select @tsstamp=CONVERT(VARCHAR(10), GETUTCDATE(), 126)" & vbCrLf
                ' A cursor over inserted handles multi-row updates one docid at a time. An UPDATE
                ' touching docids 4 and 9 issues two stamping updates with the same date text.
                SQL = SQL & "declare myCursor cursor read_only for" & vbCrLf
                SQL = SQL & "select docid from inserted" & vbCrLf
                SQL = SQL & "open mycursor" & vbCrLf
                SQL = SQL & "fetch next from mycursor into" & vbCrLf
                SQL = SQL & "@tmpdocid" & vbCrLf

                SQL = SQL & vbTab & vbCrLf
                SQL = SQL & "while @@FETCH_STATUS = 0" & vbCrLf
                SQL = SQL & "begin" & vbCrLf
                SQL = SQL & "if (@tmpdocid is not null)" & vbCrLf
                SQL = SQL & "update ae_dt" & AppId.ToString() & " set field" & FieldId.ToString() & "=@tsstamp where docid=@tmpdocid " & vbCrLf
                SQL = SQL & vbCrLf
                SQL = SQL & "fetch next from mycursor into @tmpdocid" & vbCrLf
                SQL = SQL & "end" & vbCrLf
                SQL = SQL & "close mycursor" & vbCrLf
                SQL = SQL & "deallocate mycursor" & vbCrLf
                ' Clearing context info lets later updates in the same session be stamped and
                ' index-logged again.
                SQL = SQL & "set context_info 0x0" & vbCrLf
                Try
                    _AdoCon.Execute(SQL)
                    StoreConfigSetting(DBType, ConfigSettingTypes.DateLastModified, AppId, FieldName, False)
                Catch ex As Exception
                    MsgBox("Failed to create trigger used to update 'Modified' field value. Error=" & ex.Message)
                End Try
            Case DBTypes.Oracle
                SQL = "CREATE OR REPLACE TRIGGER IM_FieldTrigger_" + AppId.ToString() + "_Modified"
                ' A BEFORE UPDATE row trigger assigns :NEW.fieldN directly, so no second UPDATE or
                ' cursor is needed. Here the client-info check serves only to skip writes made by
                ' the access trigger.
                SQL = SQL + "    BEFORE UPDATE" + vbCrLf
                SQL = SQL + "    ON ae_dt" + AppId.ToString() + " FOR EACH ROW" + vbCrLf
                SQL = SQL + "DECLARE" + vbCrLf
                SQL = SQL + "   Cinfo varchar2(64); " + vbCrLf
                SQL = SQL + "begin" + vbCrLf
                SQL = SQL + "DBMS_APPLICATION_INFO.READ_CLIENT_INFO (Cinfo);" + vbCrLf
                SQL = SQL + "IF Cinfo = '0x53535' THEN" + vbCrLf
                SQL = SQL + "  RETURN;" + vbCrLf
                SQL = SQL + "END IF;" + vbCrLf
                SQL = SQL + ":NEW.field" & FieldId.ToString() & ":=TO_CHAR(sysdate,'YYYY-MM-DD');" & vbCrLf
                SQL = SQL + "DBMS_APPLICATION_INFO.SET_CLIENT_INFO('0');" & vbCrLf
                SQL = SQL + "end;" & vbCrLf
                Try
                    _AdoCon.Execute(SQL)
                    StoreConfigSetting(DBType, ConfigSettingTypes.DateLastModified, AppId, FieldName, False)
                Catch ex As Exception
                    MsgBox("Failed to create trigger used to update 'Modified' field value. Error=" & ex.Message)
                End Try
        End Select
    End Sub
End Class
