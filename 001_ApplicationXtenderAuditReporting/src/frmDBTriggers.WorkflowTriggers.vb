' Installs and removes per-application database triggers that queue document changes into
' IM_WfToCheck. EnableWorkflowOnApp drops and then recreates a delete, insert and update trigger
' on table ae_dt<AppId>. It writes T-SQL or PL/SQL depending on DBType, and adds an index id
' column when _DbVersion.Major is above 7. DisableWorkflowOnApp drops those three triggers and
' clears the app's queued rows, and DisableDeleteAuditing drops two other per-app triggers. All
' failures are caught and shown in a message box rather than passed to the caller.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports ADODB

Partial Public Class frmDBTriggers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds and runs three CREATE TRIGGER statements in a fixed order: delete, then insert, then
    ''' update. Each trigger is dropped first, so the method can be run again on an app that already
    ''' has them. For AppId 12, the triggers are IM_WfTrigger_12d, IM_WfTrigger_12i and
    ''' IM_WfTrigger_12u, all on table ae_dt12. Each block has its own Try, so if one trigger fails,
    ''' the others are still attempted.
    ''' </summary>
    Private Sub EnableWorkflowOnApp(ByVal AppId As Integer)
        ' Reused for all three statements. If DBType is neither SQL nor ORACLE, it is never
        ' assigned, and each block shows the "No SQL script generated" message.
        Dim _SQL As String

        'Drop trigger
        DropTrigger("IM_WfTrigger_" & AppId.ToString() & "d")

        'Set the trigger SQL
        Select Case DBType
            ' The SQL Server body is one statement-level trigger, because the deleted pseudo-table
            ' can hold many rows. A cursor walks those rows and queues one IM_WfToCheck row per
            ' document.
            Case DBTypes.SQL
                _SQL = "CREATE TRIGGER IM_WfTrigger_" & AppId.ToString() & "d"
                _SQL = _SQL & "   ON  ae_dt" & AppId.ToString()
                _SQL = _SQL & "   FOR DELETE "

                _SQL = _SQL & "AS "
                _SQL = _SQL & "BEGIN"
                ' SET NOCOUNT ON stops the trigger's own inserts from sending row-count messages
                ' back to the session that ran the DELETE.
                _SQL = _SQL & vbTab & "SET NOCOUNT ON;"
                _SQL = _SQL & vbTab & "DECLARE @Cinfo VARBINARY(128)"
                _SQL = _SQL & vbTab & "SELECT @Cinfo = Context_Info()"
                ' If the session's CONTEXT_INFO equals this fixed marker value, the trigger
                ' returns before queuing anything. A connection that sets the marker can therefore
                ' change ae_dt rows without creating workflow entries.
                _SQL = _SQL & vbTab & "IF @Cinfo = 0x53535 RETURN"
                _SQL = _SQL & vbTab & "DECLARE @tmpDocID INT"
                _SQL = _SQL & vbTab & "DECLARE @tsstamp as datetime"
                ' When the major version is above 7, the trigger also carries idxid into the
                ' IndxId column. At 7 or below, only docid is queued.
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & vbTab & "DECLARE @tmpIdxID INT"
                End If
                ' The UTC time is read once per firing, before the loop. Every row queued by one
                ' DELETE therefore shares the same Tstamp.
                _SQL = _SQL & vbTab & "select @Tsstamp = getutcdate()"
                ' The cursor is READ_ONLY and is closed and deallocated at the end of the body, so
                ' nothing stays open after the trigger finishes.
                _SQL = _SQL & vbTab & "declare myCursor CURSOR READ_ONLY FOR"
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & vbTab & vbTab & "select docid,idxid from deleted"
                    _SQL = _SQL & vbTab & "open myCursor"
                    _SQL = _SQL & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid,@tmpIdxID"
                Else
                    _SQL = _SQL & vbTab & vbTab & "select docid from deleted"
                    _SQL = _SQL & vbTab & "open myCursor"
                    _SQL = _SQL & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid"

                End If
                _SQL = _SQL & vbTab & "WHILE @@FETCH_STATUS = 0"
                _SQL = _SQL & vbTab & "BEGIN"
                ' Without BEGIN/END, this IF guards only the INSERT that follows. The FETCH NEXT
                ' still runs for rows whose docid is null, so the loop keeps advancing and reaches
                ' the end.
                _SQL = _SQL & vbTab & vbTab & "if (@tmpdocid is not null)"
                If _DbVersion.Major > 7 Then
                    ' Reason 0 marks a delete, and Status starts at 0. The insert and update
                    ' triggers use the same columns with Reason 1 and 2.
                    _SQL = _SQL & vbTab & vbTab & vbTab & "INSERT INTO IM_WfToCheck([AppId],[DocID],[IndxId],[Reason],[Status],[Tstamp] )"
                    _SQL = _SQL & vbTab & vbTab & vbTab & "VALUES (" & AppId.ToString() & " ,@tmpDocID,@tmpIdxID,0,0,@tsstamp)"
                    _SQL = _SQL & vbTab & vbTab & "FETCH NEXT FROM myCursor INTO"
                    _SQL = _SQL & vbTab & vbTab & vbTab & "@tmpDocid,@tmpIdxID"
                Else
                    _SQL = _SQL & vbTab & vbTab & vbTab & "INSERT INTO IM_WfToCheck([AppId],[DocID],[Reason],[Status],[Tstamp] )"
                    _SQL = _SQL & vbTab & vbTab & vbTab & "VALUES (" & AppId.ToString() & " ,@tmpDocID,0,0,@tsstamp)"
                    _SQL = _SQL & vbTab & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid"
                End If
                _SQL = _SQL & vbTab & "END"
                _SQL = _SQL & vbTab & "CLOSE myCursor"
                _SQL = _SQL & vbTab & "DEALLOCATE myCursor "
                _SQL = _SQL & "END"

            ' The Oracle trigger is row-level (FOR EACH ROW), so no cursor is needed. Each deleted
            ' row fires the body once, with its values in :old.
            Case DBTypes.ORACLE
                _SQL = "CREATE TRIGGER IM_WfTrigger_" & AppId.ToString() & "d" & vbCrLf
                _SQL = _SQL & "    AFTER DELETE" & vbCrLf
                _SQL = _SQL & "    ON ae_dt" & AppId.ToString() & vbCrLf
                _SQL = _SQL & "FOR EACH ROW" & vbCrLf
                _SQL = _SQL & "DECLARE" & vbCrLf
                ' Holds the session's client info, which is compared with the same marker string
                ' used in the SQL Server version.
                _SQL = _SQL & "Cinfo varchar2(64); " & vbCrLf
                _SQL = _SQL & vbCrLf
                _SQL = _SQL & "begin" & vbCrLf
                ' DBMS_APPLICATION_INFO.READ_CLIENT_INFO returns whatever the current session last
                ' set as its client info. A matching value skips the insert.
                _SQL = _SQL & "DBMS_APPLICATION_INFO.READ_CLIENT_INFO (Cinfo);" & vbCrLf
                _SQL = _SQL & "IF Cinfo = '0x53535' THEN" & vbCrLf
                _SQL = _SQL & "    RETURN;" & vbCrLf
                _SQL = _SQL & "END IF;" & vbCrLf
                _SQL = _SQL & "if (:old.docid is not null) THEN " & vbCrLf
                If _DbVersion.Major > 7 Then
                    ' Unlike the SQL Server version, Oracle supplies the ID column explicitly from
                    ' the IM_WfToCheck_seq sequence and uses the server's SYSDATE instead of a UTC
                    ' timestamp.
                    _SQL = _SQL & "    INSERT INTO IM_WfToCheck(ID,AppId,DocID,IndxId,Reason,Status,Tstamp )"
                    _SQL = _SQL & "    VALUES (IM_WfToCheck_seq.NEXTVAL," & AppId.ToString() & " ,:old.DocID,:old.IdxID,0,0,SYSDATE);" & vbCrLf
                Else
                    _SQL = _SQL & "    INSERT INTO IM_WfToCheck(ID,AppId,DocID,Reason,Status,Tstamp )"
                    _SQL = _SQL & "    VALUES (IM_WfToCheck_seq.NEXTVAL," & AppId.ToString() & " ,:old.DocID,0,0,SYSDATE);" & vbCrLf
                End If
                _SQL = _SQL & "END IF;" & vbCrLf
                _SQL = _SQL & "end;"

        End Select

        'Create the Delete Trigger
        Try
            ' Runs only when a script was built. An empty or unassigned _SQL means the database
            ' type was not handled above.
            If Not _SQL Is Nothing AndAlso _SQL.Length > 0 Then
                _AdoCon.Execute(_SQL, , CommandTypeEnum.adCmdUnspecified)
            Else
                MsgBox("Failed to create delete trigger for workflow tasks on app id " & AppId.ToString() & ". Description=No SQL script generated.  Is this a supported database type?")
            End If
        Catch ex As Exception
            ' The full generated SQL is written to the log only at Debugging level. The message
            ' box shows just the exception text.
            If CheckLogLevel(LogLevel.Debugging) Then LogEvent("Exception occured while creating delete trigger for workflow on appid " & AppId.ToString() & ". Description=" & ex.Message & vbCrLf & "SQL: " & _SQL, LogLevel.Debugging)
            MsgBox("Failed to create delete trigger for workflow tasks on app id " & AppId.ToString() & ". Description=" & ex.Message)
        End Try

        'Drop trigger
        DropTrigger("IM_WfTrigger_" & AppId.ToString() & "i")

        ' Same structure as the delete trigger, but the rows come from the inserted pseudo-table
        ' (SQL Server) or :new (Oracle), and Reason is 1.
        Select Case DBType
            Case DBTypes.SQL
                _SQL = "CREATE TRIGGER IM_WfTrigger_" & AppId.ToString() & "i"
                _SQL = _SQL & "   ON  ae_dt" & AppId.ToString()
                _SQL = _SQL & "   FOR INSERT "

                _SQL = _SQL & "AS "
                _SQL = _SQL & "BEGIN "
                _SQL = _SQL & vbTab & "SET NOCOUNT ON;"
                _SQL = _SQL & vbTab & "DECLARE @Cinfo VARBINARY(128)"
                _SQL = _SQL & vbTab & "SELECT @Cinfo = Context_Info()"
                _SQL = _SQL & vbTab & "IF @Cinfo = 0x53535 RETURN"
                _SQL = _SQL & vbTab & "DECLARE @tmpDocID INT"
                _SQL = _SQL & vbTab & "DECLARE @tsstamp as datetime"
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & vbTab & "DECLARE @tmpIdxID INT"
                End If
                _SQL = _SQL & vbTab & "select @Tsstamp = getutcdate()"
                _SQL = _SQL & vbTab & "declare myCursor CURSOR READ_ONLY FOR"
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & vbTab & vbTab & "select docid,idxid from inserted"
                    _SQL = _SQL & vbTab & "open myCursor"
                    _SQL = _SQL & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid,@tmpIdxID"
                Else
                    _SQL = _SQL & vbTab & vbTab & "select docid from inserted"
                    _SQL = _SQL & vbTab & "open myCursor"
                    _SQL = _SQL & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid"
                End If

                _SQL = _SQL & vbTab & "WHILE @@FETCH_STATUS = 0"
                _SQL = _SQL & vbTab & "BEGIN"
                _SQL = _SQL & vbTab & vbTab & "if (@tmpdocid is not null)"
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & vbTab & vbTab & vbTab & "INSERT INTO IM_WfToCheck([AppId],[DocID],[IndxId],[Reason],[Status],[Tstamp] )"
                    ' Reason 1 marks an insert. This is the only difference in the VALUES list
                    ' compared with the delete trigger's row.
                    _SQL = _SQL & vbTab & vbTab & vbTab & "VALUES (" & AppId.ToString() & " ,@tmpDocID,@tmpIdxID,1,0,@tsstamp)"
                    _SQL = _SQL & vbTab & vbTab & "FETCH NEXT FROM myCursor INTO"
                    _SQL = _SQL & vbTab & vbTab & vbTab & "@tmpDocid,@tmpIdxID"
                Else
                    _SQL = _SQL & vbTab & vbTab & vbTab & "INSERT INTO IM_WfToCheck([AppId],[DocID],[Reason],[Status],[Tstamp] )"
                    _SQL = _SQL & vbTab & vbTab & vbTab & "VALUES (" & AppId.ToString() & " ,@tmpDocID,1,0,@tsstamp)"
                    _SQL = _SQL & vbTab & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid"

                End If
                _SQL = _SQL & vbTab & "END"
                _SQL = _SQL & vbTab & "CLOSE myCursor"
                _SQL = _SQL & vbTab & "DEALLOCATE myCursor "
                _SQL = _SQL & "END"

            Case DBTypes.ORACLE
                ' Uses AFTER INSERT, so :new holds the row as it was stored.
                _SQL = "CREATE TRIGGER IM_WfTrigger_" & AppId.ToString() & "i" & vbCrLf
                _SQL = _SQL & "    AFTER INSERT" & vbCrLf
                _SQL = _SQL & "    ON ae_dt" & AppId.ToString() & vbCrLf
                _SQL = _SQL & "FOR EACH ROW" & vbCrLf
                _SQL = _SQL & "DECLARE" & vbCrLf
                _SQL = _SQL & "Cinfo varchar2(64); " & vbCrLf
                _SQL = _SQL & vbCrLf
                _SQL = _SQL & "begin" & vbCrLf
                _SQL = _SQL & "DBMS_APPLICATION_INFO.READ_CLIENT_INFO (Cinfo);" & vbCrLf
                _SQL = _SQL & "IF Cinfo = '0x53535' THEN" & vbCrLf
                _SQL = _SQL & "    RETURN;" & vbCrLf
                _SQL = _SQL & "END IF;" & vbCrLf
                ' A newly inserted row with a null docid is not queued.
                _SQL = _SQL & "if (:new.docid is not null) THEN " & vbCrLf
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & "    INSERT INTO IM_WfToCheck(ID,AppId,DocID,IndxId,Reason,Status,Tstamp )"
                    _SQL = _SQL & "    VALUES (IM_WfToCheck_seq.NEXTVAL," & AppId.ToString() & " ,:new.DocID,:new.IdxID,1,0,SYSDATE);" & vbCrLf
                Else
                    _SQL = _SQL & "    INSERT INTO IM_WfToCheck(ID,AppId,DocID,Reason,Status,Tstamp )"
                    _SQL = _SQL & "    VALUES (IM_WfToCheck_seq.NEXTVAL," & AppId.ToString() & " ,:new.DocID,1,0,SYSDATE);" & vbCrLf
                End If
                _SQL = _SQL & "END IF;" & vbCrLf
                _SQL = _SQL & "end;"
        End Select

        'Insert Trigger
        Try
            If Not _SQL Is Nothing AndAlso _SQL.Length > 0 Then
                _AdoCon.Execute(_SQL, , CommandTypeEnum.adCmdUnspecified)
            Else
                MsgBox("Failed to create insert trigger for workflow tasks on app id " & AppId.ToString() & ". Description=No SQL script generated.  Is this a supported database type?")
            End If
        Catch ex As Exception
            If CheckLogLevel(LogLevel.Debugging) Then LogEvent("Exception occured while creating insert trigger for workflow on appid " & AppId.ToString() & ". Description=" & ex.Message & vbCrLf & "SQL: " & _SQL, LogLevel.Debugging)
            MsgBox("Failed to create insert trigger for workflow tasks on app id " & AppId.ToString() & ". Description=" & ex.Message)
        End Try

        'Drop trigger
        DropTrigger("IM_WfTrigger_" & AppId.ToString() & "u")

        ' The update trigger reads the inserted pseudo-table and :new, so it queues the values
        ' after the update, not the ones before it. Reason is 2.
        Select Case DBType
            Case DBTypes.SQL
                _SQL = "CREATE TRIGGER IM_WfTrigger_" & AppId.ToString() & "u"
                _SQL = _SQL & "   ON  ae_dt" & AppId.ToString()
                _SQL = _SQL & "   FOR UPDATE "

                _SQL = _SQL & "AS "
                _SQL = _SQL & "BEGIN "
                _SQL = _SQL & vbTab & "SET NOCOUNT ON;"
                _SQL = _SQL & vbTab & "DECLARE @Cinfo VARBINARY(128)"
                _SQL = _SQL & vbTab & "SELECT @Cinfo = Context_Info()"
                _SQL = _SQL & vbTab & "IF @Cinfo = 0x53535 RETURN"
                _SQL = _SQL & vbTab & "DECLARE @tmpDocID INT"
                _SQL = _SQL & vbTab & "DECLARE @tsstamp as datetime"
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & vbTab & "DECLARE @tmpIdxID INT"
                End If
                _SQL = _SQL & vbTab & "select @Tsstamp = getutcdate()"
                _SQL = _SQL & vbTab & "declare myCursor CURSOR READ_ONLY FOR"
                If _DbVersion.Major > 7 Then
                    ' For an UPDATE, SQL Server's inserted table holds the new version of every
                    ' changed row, so a multi-row UPDATE queues one entry per row.
                    _SQL = _SQL & vbTab & vbTab & "select docid,idxid from inserted"
                    _SQL = _SQL & vbTab & "open myCursor"
                    _SQL = _SQL & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid,@tmpIdxID"
                Else
                    _SQL = _SQL & vbTab & vbTab & "select docid from inserted"
                    _SQL = _SQL & vbTab & "open myCursor"
                    _SQL = _SQL & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid"


                End If
                _SQL = _SQL & vbTab & "WHILE @@FETCH_STATUS = 0"
                _SQL = _SQL & vbTab & "BEGIN"
                _SQL = _SQL & vbTab & vbTab & "if (@tmpdocid is not null)"
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & vbTab & vbTab & vbTab & "INSERT INTO IM_WfToCheck([AppId],[DocID],[IndxId],[Reason],[Status],[Tstamp] )"
                    ' Reason 2 marks an update. Rows changed by one statement share the @tsstamp
                    ' captured before the cursor opened.
                    _SQL = _SQL & vbTab & vbTab & vbTab & "VALUES (" & AppId.ToString() & " ,@tmpDocID,@tmpIdxID,2,0,@tsstamp)"
                    _SQL = _SQL & vbTab & vbTab & "FETCH NEXT FROM myCursor INTO"
                    _SQL = _SQL & vbTab & vbTab & vbTab & "@tmpDocid,@tmpIdxID"
                Else
                    _SQL = _SQL & vbTab & vbTab & vbTab & "INSERT INTO IM_WfToCheck([AppId],[DocID],[Reason],[Status],[Tstamp] )"
                    _SQL = _SQL & vbTab & vbTab & vbTab & "VALUES (" & AppId.ToString() & " ,@tmpDocID,2,0,@tsstamp)"
                    _SQL = _SQL & vbTab & vbTab & "FETCH NEXT FROM myCursor INTO @tmpDocid"

                End If
                _SQL = _SQL & vbTab & "END"
                _SQL = _SQL & vbTab & "CLOSE myCursor"
                _SQL = _SQL & vbTab & "DEALLOCATE myCursor "
                _SQL = _SQL & "END"

            Case DBTypes.ORACLE
                _SQL = "CREATE TRIGGER IM_WfTrigger_" & AppId.ToString() & "u" & vbCrLf
                _SQL = _SQL & "    AFTER UPDATE" & vbCrLf
                _SQL = _SQL & "    ON ae_dt" & AppId.ToString() & vbCrLf
                _SQL = _SQL & "FOR EACH ROW" & vbCrLf
                _SQL = _SQL & "DECLARE" & vbCrLf
                _SQL = _SQL & "Cinfo varchar2(64); " & vbCrLf
                _SQL = _SQL & vbCrLf
                _SQL = _SQL & "begin" & vbCrLf
                _SQL = _SQL & "DBMS_APPLICATION_INFO.READ_CLIENT_INFO (Cinfo);" & vbCrLf
                _SQL = _SQL & "IF Cinfo = '0x53535' THEN" & vbCrLf
                _SQL = _SQL & "    RETURN;" & vbCrLf
                _SQL = _SQL & "END IF;" & vbCrLf
                ' Only the new docid is tested. A row whose docid becomes null after the update is
                ' not queued.
                _SQL = _SQL & "if (:new.docid is not null) THEN " & vbCrLf
                If _DbVersion.Major > 7 Then
                    _SQL = _SQL & "    INSERT INTO IM_WfToCheck(ID,AppId,DocID,IndxId,Reason,Status,Tstamp )"
                    _SQL = _SQL & "    VALUES (IM_WfToCheck_seq.NEXTVAL," & AppId.ToString() & " ,:new.DocID,:new.IdxID,2,0,SYSDATE);" & vbCrLf
                Else
                    _SQL = _SQL & "    INSERT INTO IM_WfToCheck(ID,AppId,DocID,Reason,Status,Tstamp )"
                    _SQL = _SQL & "    VALUES (IM_WfToCheck_seq.NEXTVAL," & AppId.ToString() & " ,:new.DocID,2,0,SYSDATE);" & vbCrLf
                End If
                _SQL = _SQL & "END IF;" & vbCrLf
                _SQL = _SQL & "end;"
        End Select

        'Update Trigger
        Try
            ' Same guard and error handling as the delete and insert blocks. A failure here does
            ' not undo the two triggers already created.
            If Not _SQL Is Nothing AndAlso _SQL.Length > 0 Then
                _AdoCon.Execute(_SQL, , CommandTypeEnum.adCmdUnspecified)
            Else
                MsgBox("Failed to create update trigger for workflow tasks on app id " & AppId.ToString() & ". Description=No SQL script generated.  Is this a supported database type?")
            End If
        Catch ex As Exception
            If CheckLogLevel(LogLevel.Debugging) Then LogEvent("Exception occured while creating update trigger for workflow on appid " & AppId.ToString() & ". Description=" & ex.Message & vbCrLf & "SQL: " & _SQL, LogLevel.Debugging)
            MsgBox("Failed to create update trigger for workflow tasks on app id " & AppId.ToString() & ". Description=" & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The three triggers are dropped before the queued rows are deleted, so no trigger can add new
    ''' rows for this app once the delete has run.
    ''' </summary>
    Private Sub DisableWorkflowOnApp(ByVal AppId As Integer)
        'Drop triggers
        DropTrigger("IM_WFTrigger_" & AppId.ToString() & "d")
        DropTrigger("IM_WFTrigger_" & AppId.ToString() & "u")
        DropTrigger("IM_WFTrigger_" & AppId.ToString() & "i")
        ' AppId is an Integer, so concatenating it directly gives a plain numeric literal. For
        ' example, 12 produces "delete from IM_WfToCheck where Appid=12".
        Dim _SQL As String = "delete from IM_WfToCheck where Appid=" & AppId.ToString()
        Try
            ' Errors are caught and reported. The triggers stay dropped even if this delete fails.
            _DBCon.Execute(_SQL)
        Catch ex As Exception
            If CheckLogLevel(LogLevel.Debugging) Then LogEvent("Exception occured while dropping workflow records for App ID " & AppId.ToString() & ". Description=" & ex.Message & vbCrLf & "SQL: " & _SQL, LogLevel.Debugging)
            MsgBox("Failed to remove workflow tasks for application " & AppId.ToString() & ". Description=" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the two per-app delete-auditing triggers, suffixed _Files and _Index. It runs no
    ''' other cleanup, so any rows those triggers already wrote are left in place.
    ''' </summary>
    Private Sub DisableDeleteAuditing(ByVal AppId As Integer)
        'Drop Triggers
        DropTrigger("IM_DeleteTrigger_" & AppId.ToString() & "_Files")    'IM_DeleteTrigger_AppId_Files
        DropTrigger("IM_DeleteTrigger_" & AppId.ToString() & "_Index")    'IM_DeleteTrigger_AppId_Index
    End Sub
End Class
