' Runs the workflow engine for one data source on top of an ADODB connection that is shared
' through DbConfig.DbCon. CheckWorkflows works in three passes. It turns queued document events in
' IM_WFtoCheck into IM_WFTasks rows through StartWorkflow, marks timed-out in-progress tasks as
' failed, and then runs pending tasks action by action while holding a document lock. Each pass
' reads at most TrickleSize rows, so a large backlog drains over several calls. Task progress is
' written back after every action, so an interrupted task resumes at its next action on a later
' run.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Text 'Not added by default
Imports System.Diagnostics
Imports System.ServiceProcess
Imports System.Timers
Imports System.Data
Imports System.Data.Odbc
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Threading
Imports XtenderSolutions.AxServices
Imports XtenderSolutions.AxServices.XtenderComponents
Imports ADODB
Imports Xtender = XtenderSolutions.AxServices.XtenderComponents


Partial Public Class AXAR_Service
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Any exception not handled by an inner block ends the whole check at the catch at the bottom,
    ''' and the last-check time is then not stored.
    ''' </summary>
    Private Sub CheckWorkflows(ByVal DbConnection As DbConfig)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Name:  CheckWorkflows
        'Description: This subroutine monitors the process of running workflows.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


        LogEvent("Starting check of workflow items for datasource: " & DbConnection.Name, modLogging.LogLevel.Debugging)

        Dim lastcheck As DateTime = DateTime.MinValue

        Try

            Dim DID As Integer
            Dim AppID As Int16
            Dim IDXID As Integer
            Dim reason As Int16
            Dim started As Boolean

            ' Reuses an already open shared connection. Only a missing or closed one is replaced
            ' here.
            If DbConnection.DbCon Is Nothing OrElse DbConnection.DbCon.State = ADODB.ObjectStateEnum.adStateClosed Then
                'If the database is not open then no shared connection will be used and an exclusive connection will be made.
                Try
                    ' The connect timeout is 60 seconds and CommandTimeout 0 lets ADO wait on a
                    ' command without limit, so long action statements are not cut off.
                    DbConnection.DbCon = New ADODB.Connection
                    DbConnection.DbCon.ConnectionTimeout = 60
                    DbConnection.DbCon.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    DbConnection.DbCon.CommandTimeout = 0

                    ' The connection string is looked up by the data source name, so the name must
                    ' be a key in ConStrings.
                    Dim ac As AdoConnection = ConStrings.Item(DbConnection.Name)
                    DbConnection.DbCon.Open(ac.ConString, "", "", -1)
                Catch ex As Exception 'Can't connect to AX data source.
                    LogEvent("An error occured during audit purging. Failed to connect to datasource [" & DbConnection.Name & "]. Error=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                    EventLog.WriteEntry("An error occured during audit purging. Failed to connect to datasource [" & DbConnection.Name & "]. Error=" & ex.Message)
                    ' Clearing DbCon makes the next call build a fresh connection instead of
                    ' reusing a failed object.
                    DbConnection.DbCon = Nothing
                    If _UnitTiming Then MyTester.EndUnit("CheckPurging")
                    Exit Sub
                End Try

            End If

            'Try to read last check time
            Dim storedCheck As DateTime
            ' Setting 1,1 holds the time the previous check finished; if it is missing or does not
            ' parse, lastcheck stays DateTime.MinValue.
            If DateTime.TryParse(GetConfigSetting(DbConnection.DbCon, 1, 1, False), storedCheck) Then lastcheck = storedCheck

            'Check on the resubmits.


            Dim WF As ADODB.Recordset
            ' TrickleSize caps the batch, e.g. a TrickleSize of 25 yields "select top 25 * ...
            ' order by [tstamp]" on non-Oracle sources, taking the oldest queued events first.
            If DbConnection.DBType = DBTypes.Oracle Then
                WF = DbConnection.DbCon.Execute("select * from IM_WFtoCheck where Status=0 and ROWNUM<=" & TrickleSize.ToString & " order by [tstamp]")
            Else
                WF = DbConnection.DbCon.Execute("select top " & TrickleSize.ToString & " * from IM_WFtoCheck where Status=0 order by [tstamp]")
            End If
            Do Until WF.EOF
                Try
                    started = False
                    AppID = WF("appid").Value
                    DID = WF("docid").Value
                    reason = WF("reason").Value
                    ' The idxid column is read only when the database major version is above 7;
                    ' otherwise IDXID is not taken from this row.
                    If DbConnection.DbVersion.Major > 7 Then IDXID = WF("idxid").Value

                    ' Every configured workflow whose trigger matches the reason gets its own
                    ' task, so one event can start several workflows. The trigger compare is
                    ' case-insensitive, e.g. a trigger "New Document" matches reason 1.
                    For Each wi As DbConfig.WorkflowItem In DbConnection._Workflows

                        Select Case reason
                            Case 0 'document deleted
                                If wi.Trigger.ToLower = "document deleted" Then
                                    started = True
                                    StartWorkflow(DbConnection, AppID, DID, IDXID, reason, wi)
                                End If
                            Case 1 'new document
                                If wi.Trigger.ToLower = "new document" Then
                                    started = True
                                    StartWorkflow(DbConnection, AppID, DID, IDXID, reason, wi)
                                End If
                            Case 2 'index modified
                                If wi.Trigger.ToLower = "index modified" Then
                                    started = True
                                    StartWorkflow(DbConnection, AppID, DID, IDXID, reason, wi)
                                End If
                        End Select
                    Next
                    ' "purged" means no workflow matched; the queue row is still deleted below.
                    LogEvent("  Workflow task # " & WF("id").Value.ToString.TrimEnd & " was " & IIf(started, "started.", "purged."), LogLevel.Debugging)

                    ' The delete runs only after all StartWorkflow calls succeed. If one throws,
                    ' the row keeps Status=0 and is read again on the next call.
                    DbConnection.DbCon.Execute("delete from IM_WFToCheck where ID=" & WF("ID").Value.ToString)
                Catch ex As Exception
                    ' A failure is logged per row and the loop goes on with the next queued event.
                    LogEvent("Exception occured starting workflow job ID " & WF("id").Value.ToString.TrimEnd & ". Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                End Try
                WF.MoveNext()
            Loop

            ' The recordset is closed before WF is reused for the next query.
            If Not WF Is Nothing Then
                If WF.State <> ADODB.ObjectStateEnum.adStateClosed Then WF.Close()
                WF = Nothing
            End If

            ' The cutoff is the current time shifted by WorkflowActionTimeout minutes and
            ' converted to UTC. It is quoted with # for Access, as a 12-hour dd-MMM-yyyy hh.mm.ss
            ' tt text for Oracle, and as yyyy-MM-dd HH:mm:ss otherwise.
            Dim cutoff As String
            If DbConnection.DBType = AXAR_Service.DBTypes.Access Then
                cutoff = " and lastcheckin<#" & Now.AddMinutes(WorkflowActionTimeout).ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "#"
            Else
                If DbConnection.DBType = DBTypes.Oracle Then
                    cutoff = " and lastcheckin<'" & Now.AddMinutes(WorkflowActionTimeout).ToUniversalTime.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
                Else
                    cutoff = " and lastcheckin<'" & Now.AddMinutes(WorkflowActionTimeout).ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                End If
            End If

            ' Any error in this stale-task pass is swallowed by the empty catch, so the
            ' pending-task pass below still runs.
            Try
                If DbConnection.DBType = DBTypes.Oracle Then
                    WF = DbConnection.DbCon.Execute("select * from im_wftasks where status>0 " & cutoff & " and ROWNUM<=" & TrickleSize.ToString)
                Else
                    WF = DbConnection.DbCon.Execute("select top " & TrickleSize.ToString & " * from im_wftasks where status>0 " & cutoff)
                End If
                Do Until WF.EOF
                    Try
                        ' Tasks with status above 0 whose last check-in is before the cutoff are
                        ' set to status -2. The action number they stopped on is recorded in
                        ' Details.
                        Dim str As String = "update im_wftasks set status=-2, details='Timout occured performing action # " & WF("actionid").Value.ToString.TrimEnd & "'"
                        str &= " where id = " & WF("id").Value.ToString
                        DbConnection.DbCon.Execute(str)
                    Catch ex As Exception
                        LogEvent("Exception occured updating stale workflow item # " & WF("id").Value.ToString.TrimEnd & ". Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                    End Try
                    WF.MoveNext()
                Loop
            Catch ex As Exception

            End Try

            If Not WF Is Nothing Then
                If WF.State <> ADODB.ObjectStateEnum.adStateClosed Then WF.Close()
                WF = Nothing
            End If

            ' Pending tasks must have a check-in more than 20 seconds old. A task just created by
            ' StartWorkflow is therefore picked up no sooner than 20 seconds later.
            If DbConnection.DBType = AXAR_Service.DBTypes.Access Then
                cutoff = "#" & Now.AddSeconds(-20).ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "#"
            Else
                If DbConnection.DBType = DBTypes.Oracle Then
                    cutoff = "'" & Now.AddSeconds(-20).ToUniversalTime.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
                Else
                    cutoff = "'" & Now.AddSeconds(-20).ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                End If

            End If

            If DbConnection.DBType = DBTypes.Oracle Then
                WF = DbConnection.DbCon.Execute("select * from im_wftasks where status=0 and lastcheckin<" & cutoff & " and ROWNUM<=" & TrickleSize.ToString)
            Else
                WF = DbConnection.DbCon.Execute("select top " & TrickleSize.ToString & " * from im_wftasks where status=0 and lastcheckin<" & cutoff)
            End If

            ' One timestamp is built for the whole pass, so every update below writes the same
            ' LastCheckin value.
            Dim nowstring As String
            If DbConnection.DBType = DBTypes.Access Then
                nowstring = "#" & Now.ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "#"
            Else
                If DbConnection.DBType = DBTypes.Oracle Then
                    nowstring = "'" & Now.ToUniversalTime.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
                Else
                    nowstring = "'" & Now.ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                End If

            End If

            Dim taskID As Integer
            Dim actionID As Integer
            Dim WorkflowID As Integer
            Dim failure As Boolean
            ' Status values as used here are 0 for waiting, 1 for running on the named
            ' workstation, -1 for finished and -2 for failed.
            Do Until WF.EOF
                taskID = WF("id").Value
                AppID = WF("appid").Value
                DID = WF("docid").Value
                WorkflowID = WF("WFID").Value
                actionID = WF("ActionID").Value

                ' A task whose document cannot be locked is left untouched at status 0 and is
                ' retried on a later call.
                If LockDocument(DbConnection, AppID, DID) Then
                    'This document has been locked to this process.

                    DbConnection.DbCon.Execute("update im_wftasks set status=1, workstation='" & My.Computer.Name & "',LastCheckin=" & nowstring & " where ID=" & taskID.ToString)

                    Try
                        ' Only the first workflow with the task's WFID is run. If none matches,
                        ' the task stays at status 1 with no further update in this pass.
                        For Each wi As DbConfig.WorkflowItem In DbConnection._Workflows
                            If wi.WorkflowID = WorkflowID Then
                                ' Execution starts at the stored ActionID, e.g. a task at ActionID
                                ' 2 in a workflow of four actions runs actions 2 and 3 and then
                                ' reaches completion.
                                Do While actionID < wi.Actions.Count
                                    Dim wia As DbConfig.WorkflowItemData = wi.Actions.Item(actionID)
                                    failure = False
                                    Try

                                        ' The document's variables are fetched again before every
                                        ' action and passed to the actions that take them.
                                        Dim AppVars As Dictionary(Of String, String) = GetAxVariables(DbConnection, AppID, DID)

                                        ' Action names are compared in lower case. An unrecognised
                                        ' name does nothing but still counts as done and advances
                                        ' ActionID.
                                        Select Case wia.Name.ToLower
                                            Case "delete document"
                                                DeleteAxDoc(DbConnection, AppID, DID)
                                            Case "lock document"
                                                ' Locking is applied only to applications listed in
                                                ' _AppsWithRetention. For any other application it
                                                ' is logged and skipped.
                                                If DbConnection._AppsWithRetention.Contains(AppID) Then
                                                    Dim str As New System.Text.StringBuilder(5)
                                                    ' On Oracle the update is wrapped in a Begin ... End
                                                    ' block that also calls
                                                    ' DBMS_APPLICATION_INFO.SET_CLIENT_INFO(NULL).
                                                    If DbConnection.DBType = DBTypes.Oracle Then str.Append("Begin" & vbCrLf)
                                                    str.Append("update ae_dt")
                                                    str.Append(AppID.ToString)
                                                    str.Append(" set iscom=136 where docid=")
                                                    str.Append(DID.ToString)
                                                    If DbConnection.DBType = DBTypes.Oracle Then str.Append(";" & vbCrLf & "DBMS_APPLICATION_INFO.SET_CLIENT_INFO(NULL);" & " End;")
                                                    Try
                                                        DbConnection.DbCon.Execute(str.ToString)
                                                    Catch ex As Exception
                                                        ' This error is logged and not rethrown, so the lock
                                                        ' action is treated as completed and the task moves
                                                        ' on.
                                                        LogEvent("  {Workflow Processor} Exception occured locking document. Description = " & ex.Message, LogLevel.Standard)
                                                    End Try
                                                Else
                                                    LogEvent("  {Workflow Processor}  User defined action to lock document, however application # " & AppID.ToString & " does not have retention enabled.", LogLevel.Standard)
                                                End If
                                            Case "move document"
                                                MoveAxDoc(DbConnection, AppID, DID, AppVars, wia.Data)
                                            Case "run script"
                                                RunScriptOnAxDoc(DbConnection, wia.Data("ScriptName"), AppID, DID, AppVars)
                                            Case "send email"
                                                SendEmailOnAxDoc(DbConnection, AppID, DID, AppVars, wia.Data)
                                            Case "set field value"
                                                'Main function to set AX fields
                                                SetAxFieldValue(DbConnection, AppID, DID, AppVars, wia.Data)
                                        End Select

                                        AppVars.Clear()
                                        AppVars = Nothing

                                        'Record restart to that actionid.
                                        actionID += 1

                                        ' ActionID is saved after each action, so a crash or
                                        ' timeout resumes at the next unfinished action instead of
                                        ' repeating earlier ones.
                                        DbConnection.DbCon.Execute("update im_wftasks set ActionID=" & actionID.ToString & ", status=1, workstation='" & My.Computer.Name & "',LastCheckin=" & nowstring & " where ID=" & taskID.ToString)

                                    Catch ex As Exception
                                        LogEvent("Exception occured processing workflow item ID " & taskID.ToString & ". Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                                        ' Details keeps at most the first 500 characters of the
                                        ' message, with single quotes doubled for the SQL literal.
                                        ' A 700-character message stores characters 0 to 499.
                                        If ex.Message.Length > 500 Then
                                            DbConnection.DbCon.Execute("update im_wftasks set ActionID=" & actionID.ToString & ", status=-2, Details='" & ex.Message.Substring(0, 500).Replace("'", "''") & "', workstation='" & My.Computer.Name & "',LastCheckin=" & nowstring & " where ID=" & taskID.ToString)
                                        Else
                                            DbConnection.DbCon.Execute("update im_wftasks set ActionID=" & actionID.ToString & ", status=-2, Details='" & ex.Message.ToString.Replace("'", "''") & "', workstation='" & My.Computer.Name & "',LastCheckin=" & nowstring & " where ID=" & taskID.ToString)
                                        End If
                                        failure = True
                                        Exit Do
                                    End Try
                                Loop
                                ' Completion sets both ActionID and status to -1. A failed task
                                ' keeps the ActionID of the action that threw.
                                If Not failure Then
                                    DbConnection.DbCon.Execute("update im_wftasks set ActionID=-1, status=-1, workstation='" & My.Computer.Name & "',LastCheckin=" & nowstring & " where ID=" & taskID.ToString)
                                End If
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        ' This catches errors outside the per-action block, such as a failing
                        ' progress update. It marks the task -2 without setting the workstation.
                        LogEvent("Exception occured processing workflow item ID " & taskID.ToString & ". Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                        If ex.Message.Length > 500 Then
                            DbConnection.DbCon.Execute("update im_wftasks set status=-2, ActionID=" & actionID.ToString & ", Details='" & ex.Message.Substring(0, 500).Replace("'", "''") & "',LastCheckin=" & nowstring & " where ID=" & taskID.ToString)
                        Else
                            DbConnection.DbCon.Execute("update im_wftasks set status=-2, ActionID=" & actionID.ToString & ",Details='" & ex.Message.Replace("'", "''") & "',LastCheckin=" & nowstring & " where ID=" & taskID.ToString)
                        End If
                    End Try
                    ' The document lock is released after both success and handled failure.
                    UnlockDocument(DbConnection.DbCon, AppID, DID)
                Else
                    ' The skip is logged at Standard level because the task will be tried again
                    ' later.
                    LogEvent("   Skipping workflow task ID " & taskID.ToString & " on document id " & DID.ToString & " of app id " & AppID.ToString & ". Reason=Could not lock AX document.", LogLevel.Standard)
                End If
                WF.MoveNext()
            Loop

            ' After this cleanup the current local time, not UTC, is stored as setting 1,1, which
            ' the next call reads at its start.
            If Not WF Is Nothing Then
                If WF.State <> ADODB.ObjectStateEnum.adStateClosed Then WF.Close()
                WF = Nothing
            End If

            'Update the "last time check was performed" entry
            StoreConfigSetting(DbConnection.DbCon, DbConnection.DBType, 1, 1, DateTime.Now, False)

        Catch ex As Exception
            ' A failure here is logged only at Debugging level.
            LogEvent("Exception occured checking workflows for data source: " & DbConnection.Name & ". Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Debugging)
        End Try
    End Sub

    ''' <summary>
    ''' Creates one waiting task for a document and workflow. The task starts at ActionID 0 with
    ''' Status 0, Details 'Workflow Created' and an empty ModifiedBy.
    ''' </summary>
    Private Sub StartWorkflow(ByVal dbCon As DbConfig, ByVal appid As Int16, ByVal docid As Int32, ByVal indxid As Int32, ByVal reason As Int16, ByRef Workflow As DbConfig.WorkflowItem)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Name:  StartWorkflow
        'Description: This subroutine starts a workflow
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim str As String
        ' LastCheckin is the current UTC time, formatted per database type in the same way as in
        ' CheckWorkflows.
        Dim nowstring As String
        If dbCon.DBType = DBTypes.Access Then
            nowstring = "#" & Now.ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "#"
        Else
            If dbCon.DBType = DBTypes.Oracle Then
                nowstring = "'" & Now.ToUniversalTime.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
            Else
                nowstring = "'" & Now.ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "'"
            End If
        End If

        ' Only Oracle lists the id column, filled from IM_WFTasks_seq.NEXTVAL; other database
        ' types omit id from the insert.
        str = "insert into IM_WFTasks ("
        If dbCon.DBType = DBTypes.Oracle Then
            str &= "id,"
        End If

        str &= "[AppID],[DocID],[WFID],[ActionID],[Status],[Details],[ModifiedBy],[LastCheckin],[Workstation]) values("
        If dbCon.DBType = DBTypes.Oracle Then
            str &= "IM_WFTasks_seq.NEXTVAL,"
        End If

        ' The machine name is stored with single quotes doubled so it stays inside the SQL string
        ' literal.
        str &= appid.ToString & "," & docid.ToString & "," & Workflow.WorkflowID.ToString & ",0,0,'Workflow Created',''," & nowstring & ",'" & My.Computer.Name.Replace("'", "''") & "')"
        dbCon.DbCon.Execute(str)
    End Sub

End Class
