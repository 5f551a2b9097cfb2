' Applies document retention for the service. RunDbRetentions walks each data source's
' retention-enabled applications in batches, tries to lock each document and hands it to an idle
' clsDocRetentionRunner. HandleDocRetention acts on a runner's flags: it unlocks or locks the
' document, backs it up and purges it, or queues it for review. LockDocument and UnlockDocument
' add and remove the ae_lock row the service uses to hold a document, and every Exit Sub in
' HandleDocRetention removes it first when HasLock is set. Scan progress persists between calls in
' LastDocIds and LastScanTime, and the connection lives on the DbConfig, which RunDbRetentions
' opens on demand.
#Region "Imports"

Imports System.Text
Imports BribeviaStarStreamXtenderModule
Imports System.Threading
Imports Scripting
Imports System.IO
Imports System.Data.SqlClient

#End Region

Partial Public Class AXAR_Service
    Inherits System.ServiceProcess.ServiceBase

#Region " Test Code "

#End Region

#Region "Windows Service Events and Methods"
    ''' <summary>
    ''' Once per RetentionCheckFrequency for each data source, hands the documents of each
    ''' application with retention to the idle runners, up to TrickleSize documents a pass from the
    ''' last DocID handed on (LastDocIds), each locked first, and waits for the runners.
    ''' </summary>
    Private Sub RunDbRetentions(ByVal DbConfigItem As DbConfig)
        ' LastScanTime holds a round-trip string written at the end of the method, so Date.Parse
        ' recovers the exact time. For example, a scan completed at 10:00 with a one-hour
        ' frequency makes any call before 11:00 return at once. A source with no entry, because no
        ' scan has completed yet, always proceeds.
        If LastScanTime(DbConfigItem.Name) IsNot Nothing AndAlso Date.Parse(LastScanTime(DbConfigItem.Name)).Add(RetentionCheckFrequency) > Now Then Return
        ' In ADO a State of 0 means the connection is closed, so a connection that was never made
        ' or has been closed is replaced. Client-side cursors and a CommandTimeout of 0, which
        ' means no timeout, let long retention queries run to completion.
        If DbConfigItem.DbCon Is Nothing OrElse DbConfigItem.DbCon.State = 0 Then
            DbConfigItem.DbCon = New ADODB.Connection
            DbConfigItem.DbCon.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            DbConfigItem.DbCon.CommandTimeout = 0
            DbConfigItem.DbCon.Open(CType(ConStrings.Item(DbConfigItem.Name), AdoConnection).ConString)
        End If
        ' AllDone stays True only if every application's pass reached the end of its table during
        ' this call. Otherwise LastScanTime is not refreshed, so the next call skips the throttle
        ' and resumes from LastDocIds.
        Dim AllDone As Boolean = True
        For Each AppID As Integer In DbConfigItem._AppsWithRetention
            ' The key joins the source and the application, so a source named Docs with AppID 12
            ' gives "Docs:12". It indexes both LastDocIds and the prefix of LastIds.
            Dim Key As String = DbConfigItem.Name & ":" & AppID.ToString
            ' Rows come in docid order and start after the last DocID handed on, so successive
            ' passes move through the table like a cursor, each at most TrickleSize rows long.
            Dim Cmd As New ADODB.Command With {.ActiveConnection = DbConfigItem.DbCon, .CommandText = "select top " & TrickleSize.ToString & " docid from ae_dt" & AppID.ToString & " where docid>? order by docid"}
            ' With no saved position the parameter is 0, so the first pass starts at the lowest
            ' docid above 0.
            Cmd.Parameters.Append(Cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, CInt(If(LastDocIds(Key), "0"))))
            Dim Docs As ADODB.Recordset = Cmd.Execute()
            Dim Count As Integer = 0
            ' ShouldStop is tested in both loops, so a stop request ends the pass without waiting
            ' for a free runner and leaves the current row unconsumed.
            Do Until Docs.EOF OrElse ShouldStop
                Dim t As Integer = -1
                ' Polls every runner and keeps the first one, by lowest index, with no pending
                ' work. When all are busy it sleeps 1 ms and scans again.
                Do While t < 0 AndAlso Not ShouldStop
                    For r As Integer = 0 To ThreadCount - 1
                        If t < 0 AndAlso Not ThreadClasses(r).WorkPending Then t = r
                    Next
                    If t < 0 Then Thread.Sleep(1)
                Loop
                ' t stays negative only when the wait loop ended because of a stop request.
                If t < 0 Then Exit Do
                Dim DocID As Integer = CInt(Docs.Fields("docid").Value)
                ' The runner's inputs and its lock result are set before WorkPending is raised at
                ' the end, so the runner is marked busy only once its assignment is complete.
                ThreadClasses(t).Config = DbConfigItem
                ThreadClasses(t).AppID = AppID
                ThreadClasses(t).DocID = DocID
                ' The lock is attempted even when another holder already has one. A False HasLock
                ' records that this service did not insert the row, so the unlock paths in
                ' HandleDocRetention leave that lock alone.
                ThreadClasses(t).HasLock = LockDocument(DbConfigItem, AppID, DocID)
                ' LastIds records what runner t is working on as source:app:doc, for example
                ' "Docs:12:5001".
                LastIds(t) = Key & ":" & DocID.ToString
                ThreadClasses(t).WorkPending = True
                ' The saved position moves forward as each document is dispatched, so a pass cut
                ' short by a stop resumes after the last document actually handed on.
                LastDocIds(Key) = DocID.ToString
                Count += 1
                Docs.MoveNext()
            Loop
            ' For example, with TrickleSize 500, a pass of 320 rows clears the key so the next
            ' scan starts again from docid 0. A pass of exactly 500 rows, or one cut short by a
            ' stop, keeps the key and sets AllDone to False.
            Docs.Close()
            ' A pass shorter than TrickleSize reached the last document: the next scan starts over.
            If Count < TrickleSize AndAlso Not ShouldStop Then LastDocIds.Remove(Key) Else AllDone = False
        Next
        ' Blocks until every runner's WorkPending is False, so the scan time is recorded only
        ' after all dispatched documents are released. ShouldStop is not checked here.
        For Each Runner As clsDocRetentionRunner In ThreadClasses
            While Runner.WorkPending
                Thread.Sleep(1)
            End While
        Next
        ' The "o" format round-trips through the Date.Parse check at the top of the method.
        If AllDone Then LastScanTime(DbConfigItem.Name) = Now.ToString("o")
    End Sub

    ''' <summary>
    ''' Runs in a fixed order. First comes the unlock or lock update. Then, for documents to purge
    ''' that were not reviewed, the backup, the bin deletion and the removal of the page and
    ''' document rows. Review-only documents get a review row instead. ReturnValue carries the
    ''' policy text used in the log.
    ''' </summary>
    Private Sub HandleDocRetention(ByVal RetentionClass As clsDocRetentionRunner)
        Dim MsgSuffix As String = RetentionClass.ReturnValue
        Dim Results As ADODB.Recordset
        Dim SQLStmt As StringBuilder

        Dim lockItem As New Object
        SyncLock lockItem
            If _UnitTiming Then MyTester.StartUnit("ProcessingRetention", True)
            If CheckLogLevel(LogLevel.Debugging) = True Then
                Dim sb As New StringBuilder(15)
                sb.Append(" -- RunRetentionOnDoc() - {")
                sb.Append(RetentionClass.Config.Name)
                sb.Append("} AppID: ")
                sb.Append(RetentionClass.AppID.ToString())
                sb.Append(" - DocID: ")
                sb.Append(RetentionClass.DocID.ToString())
                ' The policy details are logged only when the runner returned a non-empty policy
                ' text.
                If MsgSuffix IsNot Nothing AndAlso MsgSuffix.Length > 0 Then
                    sb.Append(vbTab & ", Effected by policy: '" & MsgSuffix)
                    sb.Append("'. Unlock: " & IIf(RetentionClass.ShouldUnlock, "Yes", "No"))
                    sb.Append(", Lock: " & IIf(RetentionClass.ShouldLock, "Yes", "No"))
                    sb.Append(", Backup: " & IIf(RetentionClass.ShouldPurge, "Yes", "No"))
                    sb.Append(", Review: " & IIf(RetentionClass.ShouldReview, "Yes", "No"))
                    sb.Append(", Purge: " & IIf(RetentionClass.ShouldPurge, "Yes", "No"))
                End If
                LogEvent(sb.ToString(), LogLevel.Debugging)
            End If

            ' Each statement gets the same prefix. On Oracle it is an anonymous PL/SQL block that
            ' sets the client info first; on other databases it is a SET Context_Info line in the
            ' same batch.
            SQLStmt = New StringBuilder(5)
            With SQLStmt
                If RetentionClass.Config.DBType = DBTypes.Oracle Then
                    .Append("BEGIN" & vbCrLf)
                    .Append("DBMS_APPLICATION_INFO.SET_CLIENT_INFO('0x53535');" & vbCrLf)
                Else
                    .Append("SET Context_Info 0x53535" & vbCrLf)
                End If
                'Unlock
                If RetentionClass.ShouldUnlock Then
                    ' Unlock takes precedence over lock. The iscom=136 condition means only rows
                    ' holding the value the lock branch writes are reset to 0, and any other iscom
                    ' value is left alone.
                    .Append("update ae_dt")
                    .Append(RetentionClass.AppID.ToString)
                    .Append(" set iscom=0 where iscom=136 and docid=")
                    .Append(RetentionClass.DocID.ToString)
                    ' The Oracle block is closed only when an update was appended. When neither
                    ' unlock nor lock applies, nothing is executed and the builder is discarded.
                    If RetentionClass.Config.DBType = DBTypes.Oracle Then
                        .Append(";" & vbCrLf & "DBMS_APPLICATION_INFO.SET_CLIENT_INFO(NULL); End;")
                    End If
                    ' A failed unlock is only logged, and processing continues with backup or
                    ' review.
                    Try
                        RetentionClass.Config.DbCon.Execute(.ToString)
                    Catch ex As Exception
                        LogEvent("  {" & RetentionClass.Config.Name & "} -> Exception occured unlocking document. Description = " & ex.Message, LogLevel.Standard)
                    End Try
                ElseIf RetentionClass.ShouldLock AndAlso RetentionClass.ShouldPurge = False Then
                    'Lock if This doc isn't marked for purge
                    .Append("update ae_dt")
                    .Append(RetentionClass.AppID.ToString)
                    ' Unlike the unlock update, this one sets iscom regardless of its current
                    ' value.
                    .Append(" set iscom=136 where docid=")
                    .Append(RetentionClass.DocID.ToString)
                    If RetentionClass.Config.DBType = DBTypes.Oracle Then
                        .Append(";" & vbCrLf & "DBMS_APPLICATION_INFO.SET_CLIENT_INFO(NULL); End;")
                    End If
                    Try
                        RetentionClass.Config.DbCon.Execute(.ToString)
                    Catch ex As Exception
                        LogEvent("  {" & RetentionClass.Config.Name & "} -> Exception occured locking document. Description = " & ex.Message, LogLevel.Standard)
                    End Try
                End If
            End With

            'Backup
            If RetentionClass.ShouldPurge And RetentionClass.ShouldReview = False Then
                'We don't backup stuff that went to review first
                If RetentionClass.Backup AndAlso IO.Directory.Exists(RetentionClass.BackupFolder) = False Then
                    ' After this warning and the lock release, execution still falls through to
                    ' the row deletes below. The same happens when Backup is False: no files are
                    ' copied and the rows are still deleted.
                    LogEvent("WARNING:  {" & RetentionClass.Config.Name & "} Cannot backup document. Backup folder does not exist. Path=" & RetentionClass.BackupFolder, LogLevel.ErrorOnly)
                    If RetentionClass.HasLock Then
                        UnlockDocument(RetentionClass.Config.DbCon, RetentionClass.AppID, RetentionClass.DocID)
                    End If
                ElseIf RetentionClass.Backup Then
                    ' Builds one index line per row from the values of the columns whose names
                    ' start with "field", in column order. For example, values A and B become
                    ' "A|B" followed by CRLF.
                    Results = RetentionClass.Config.DbCon.Execute("select * from ae_dt" & RetentionClass.AppID.ToString & " where DocID=" & RetentionClass.DocID.ToString)
                    Dim strFieldList As String = ""
                    'Loop through and create comma delimited string containing all field names. We are seperating field data with a pipe '|'
                    While Not Results.EOF()
                        For i As Integer = 0 To Results.Fields.Count - 1
                            If Results.Fields(i).Name.ToLower.StartsWith("field") Then
                                strFieldList &= Results.Fields(i).Value.ToString & "|"
                            End If
                        Next
                        'get rid of last pipe, replace with CRLF
                        strFieldList = strFieldList.TrimEnd("|") & vbCrLf
                        Results.MoveNext()
                    End While
                    'Close recordset
                    Results.Close()
                    Results = Nothing

                    Dim DestFolder As String
                    Dim SourceBin As String
                    Dim RefResults As ADODB.Recordset
                    Dim VarBin As System.Collections.Generic.List(Of String)
                    VarBin = New Collections.Generic.List(Of String)

                    ' The destination is the backup folder, then the application name, then a
                    ' folder named by the current year and abbreviated month, for example
                    ' D:\Ret\Invoices\ followed by the month folder.
                    DestFolder = RetentionClass.BackupFolder.TrimEnd("\") & "\" & RetentionClass.Config._AppIDsToName(RetentionClass.AppID.ToString) & "\"
                    If Not IO.Directory.Exists(DestFolder) Then
                        IO.Directory.CreateDirectory(DestFolder)
                    End If
                    DestFolder &= Now.ToString("yyyy-MMM") & "\"
                    If Not IO.Directory.Exists(DestFolder) Then
                        IO.Directory.CreateDirectory(DestFolder)
                    End If
                    'Backup BIN before deletion
                    'NOTE: We only purge what remains on disk. The cache deletion procedure will completely purge the backoffice database entries.
                    If RetentionClass.Config._AppsWithRetention.Contains(RetentionClass.AppID.ToString) Then
                        'retention is enabled for this applicaiton
                        Results = RetentionClass.Config.DbCon.Execute("select * from ae_dlsd" & RetentionClass.AppID.ToString & " where DocID=" & RetentionClass.DocID.ToString & " order by pagenum")
                    Else
                        'Retention not enabled on this application
                        Results = RetentionClass.Config.DbCon.Execute("select * from ae_dl" & RetentionClass.AppID.ToString & " where DocID=" & RetentionClass.DocID.ToString & " order by pagenum")
                    End If
                    ' Page rows come from ae_dlsd for applications with retention and from ae_dl
                    ' otherwise. They are ordered by pagenum, so the "@@" references in the index
                    ' block follow page order.
                    While Not Results.EOF()
                        ' The source path is <root for pathid>\<appname, trimmed and upper-cased as
                        ' 001 builds it>\<ComputeBinPath(objectid)>. A pathid that is missing from
                        ' PathsById throws here, outside the Try.
                        SourceBin = RetentionClass.Config.PathsById.Item(Results.Fields("pathid").Value.ToString)
                        SourceBin = SourceBin.TrimEnd("\") & "\" & Split(RetentionClass.Config._AppIDsToName(RetentionClass.AppID.ToString), " - ")(0) & "\" & ComputeBinPath(CLng(Results.Fields("objectid").Value))
                        'Backup the bin file (if it hasn't been backed up already)
                        If IO.File.Exists(DestFolder & Results.Fields("objectid").Value.ToString & ".bin") = False Then
                            Try
                                ' Copies only when the destination file does not exist yet. An
                                ' objectid already backed up, such as one shared by several pages,
                                ' skips both the copy and the deletion scheduling but still gets
                                ' an index line. The reference query excludes only this document,
                                ' so repeated pages within it do not prevent deletion.
                                IO.File.Copy(SourceBin, DestFolder & Results.Fields("objectid").Value.ToString & ".bin")
                                'check for references elsewhere in the system
                                If RetentionClass.Config._AppsWithRetention.Contains(RetentionClass.AppID.ToString) Then
                                    'retention is enabled for this applicaiton
                                    RefResults = RetentionClass.Config.DbCon.Execute("select * from ae_dlsd" & RetentionClass.AppID.ToString & " where docid<>" & RetentionClass.DocID & " and objectid=" & Results.Fields("objectid").Value.ToString)
                                Else
                                    'Retention not enabled on this application
                                    RefResults = RetentionClass.Config.DbCon.Execute("select * from ae_dl" & RetentionClass.AppID.ToString & " where docid<>" & RetentionClass.DocID & " and objectid=" & Results.Fields("objectid").Value.ToString)
                                End If

                                ' The file is scheduled for deletion only when no other document's
                                ' page refers to its objectid. Files skipped because they were
                                ' already backed up are never scheduled.
                                If RefResults.EOF Then
                                    'Schedule Bin For deletion
                                    VarBin.Add(SourceBin)
                                End If
                                RefResults.Close()
                                RefResults = Nothing
                            Catch ex As Exception
                                ' Any failure during the copy or the reference query abandons the
                                ' whole document. No index is written, no bin is deleted and no
                                ' row is removed, but files already copied stay in the backup
                                ' folder.
                                LogEvent("Error occured backing up document before purge. {" & RetentionClass.Config.Name & "} Error=" & ex.Message, LogLevel.ErrorOnly)
                                'Close recordset
                                Results.Close()
                                Results = Nothing
                                If RetentionClass.HasLock Then
                                    UnlockDocument(RetentionClass.Config.DbCon, RetentionClass.AppID, RetentionClass.DocID)
                                End If
                                Exit Sub
                            End Try
                        End If
                        ' A subpagenum above 1 adds ";n" to the path, so objectid 77 on subpage 3
                        ' gives "@@<dest>77.bin;3". Subpage 0 or 1 gives the plain path.
                        If Integer.Parse(Results.Fields("subpagenum").Value) > 1 Then
                            'sub-page
                            strFieldList &= "@@" & DestFolder & Results.Fields("objectid").Value.ToString & ".bin;" & Results.Fields("subpagenum").Value.ToString & vbCrLf
                        Else
                            strFieldList &= "@@" & DestFolder & Results.Fields("objectid").Value.ToString & ".bin" & vbCrLf
                        End If
                        Results.MoveNext()
                    End While
                    'Close recordset
                    Results.Close()
                    Results = Nothing

                    'Output Index Data
                    If _UnitTiming Then MyTester.StartUnit("ExportingIndexInformation", True)
                    Try
                        ' Appends to one index file per backup folder, application name and month.
                        ' strFieldList already ends with CRLF, so WriteLine leaves a blank line
                        ' after each document's block.
                        Using sw As StreamWriter = New StreamWriter(RetentionClass.BackupFolder.TrimEnd("\") & "\AXAR-" _
                                    & RetentionClass.Config._AppIDsToName(RetentionClass.AppID.ToString) & "-" _
                                    & Now.ToString("yyyy-MMM") & ".txt", True)
                            sw.WriteLine(strFieldList)
                            sw.Flush()
                            sw.Close()
                        End Using

                        If _UnitTiming Then MyTester.EndUnit("ExportingIndexInformation")
                    Catch ex As Exception
                        ' At this point the bins are already copied but nothing has been deleted.
                        ' The document and its rows stay in place, and the lock is released.
                        LogEvent("Error occured backing up document index before purge. {" & RetentionClass.Config.Name & "} Error=" & ex.Message, LogLevel.ErrorOnly)
                        'Close recordset
                        If Results IsNot Nothing Then Results.Close()
                        Results = Nothing
                        If _UnitTiming Then MyTester.EndUnit("ExportingIndexInformation")
                        If RetentionClass.HasLock Then
                            UnlockDocument(RetentionClass.Config.DbCon, RetentionClass.AppID, RetentionClass.DocID)
                        End If
                        Exit Sub
                    End Try

                    'Purge BIN file.
                    'NOTE: For this implementation of Retention, WE ARE NOT DELETING THE BINARY FROM THE DB! We are simply backing it up and deleting
                    'it from disk. The nightly xtender cache cleanup (which should already be in place) will delete the DB reference to the bin.
                    If VarBin IsNot Nothing AndAlso VarBin.Count > 0 Then
                        Dim logon As clsImpersonate
                        Dim impersonated As Boolean

                        ' Impersonation is used only when an account name is configured. The
                        ' domain is optional and decides which constructor is used. All scheduled
                        ' bins are deleted under that identity, which ends after the loop.
                        Try
                            'logon on as the designated account
                            If RetentionClass.Config.ImpersonationAccount.Name IsNot Nothing AndAlso RetentionClass.Config.ImpersonationAccount.Name.Length > 0 Then
                                If RetentionClass.Config.ImpersonationAccount.Domain IsNot Nothing AndAlso RetentionClass.Config.ImpersonationAccount.Domain.Length > 0 Then
                                    logon = New clsImpersonate(RetentionClass.Config.ImpersonationAccount.Name, RetentionClass.Config.ImpersonationAccount.Password, RetentionClass.Config.ImpersonationAccount.Domain)
                                Else
                                    logon = New clsImpersonate(RetentionClass.Config.ImpersonationAccount.Name, RetentionClass.Config.ImpersonationAccount.Password)
                                End If
                                logon.BeginImpersonation()
                                impersonated = True
                            Else
                                impersonated = False
                            End If
                        Catch ex As Exception
                            ' A failed logon abandons the document before any file is deleted,
                            ' even though its index block has already been written.
                            LogEvent("Failed to login as account [" & RetentionClass.Config.ImpersonationAccount.Domain & "\" & RetentionClass.Config.ImpersonationAccount.Name & "]. Error=" & ex.Message, LogLevel.ErrorOnly)
                            'Close recordset
                            If Results IsNot Nothing Then Results.Close()
                            Results = Nothing
                            If RetentionClass.HasLock Then
                                UnlockDocument(RetentionClass.Config.DbCon, RetentionClass.AppID, RetentionClass.DocID)
                            End If
                            Exit Sub
                        End Try

                        For Each File As String In VarBin
                            Try
                                ' Each failed deletion is only logged, so the remaining files, the
                                ' end of impersonation and the row deletes still run.
                                IO.File.Delete(File)
                            Catch ex As Exception
                                LogEvent("           ** Error occured while trying to Purge {" & RetentionClass.Config.Name & "} BIN file: " & File & ". Error=" & ex.Message, LogLevel.ErrorOnly)
                            End Try
                        Next
                        If impersonated Then logon.EndImpersonation()
                        VarBin = Nothing
                    End If
                End If

                'Purge the meta-data
                SQLStmt = New StringBuilder(14)
                ' Page rows in ae_dlsd are deleted before the document row. This happens for every
                ' purged document, whether or not its application is in _AppsWithRetention.
                ' Exceptions from these Execute calls are not caught here and leave
                ' HandleDocRetention.
                With SQLStmt
                    If RetentionClass.Config.DBType = DBTypes.Oracle Then
                        .Append("BEGIN" & vbCrLf)
                        .Append("DBMS_APPLICATION_INFO.SET_CLIENT_INFO('0x53535');")
                        .Append(vbCrLf)
                        .Append("delete from ae_dlsd")
                        .Append(RetentionClass.AppID.ToString)
                        .Append(" where docid=")
                        .Append(RetentionClass.DocID.ToString)
                        .Append(";")
                        .Append(vbCrLf)
                        .Append("DBMS_APPLICATION_INFO.SET_CLIENT_INFO('0');")
                        .Append(vbCrLf)
                        .Append("End;")
                    Else
                        .Append("SET Context_Info 0x53535")
                        .Append(vbCrLf)
                        .Append("delete from ae_dlsd")
                        .Append(RetentionClass.AppID.ToString)
                        .Append(" where docid=")
                        .Append(RetentionClass.DocID.ToString)
                    End If
                    RetentionClass.Config.DbCon.Execute(.ToString)
                End With
                SQLStmt = Nothing
                'end of cleaning indevos 

                'xtender database
                SQLStmt = New StringBuilder(14)
                ' The ae_dt row goes last. If the page delete above throws, the document row
                ' survives and a later scan will find the document again.
                With SQLStmt
                    If RetentionClass.Config.DBType = DBTypes.Oracle Then
                        .Append("BEGIN" & vbCrLf)
                        .Append("DBMS_APPLICATION_INFO.SET_CLIENT_INFO('0x53535');")
                        .Append(vbCrLf)
                        .Append("delete from ae_dt")
                        .Append(RetentionClass.AppID.ToString)
                        .Append(" where docid=")
                        .Append(RetentionClass.DocID.ToString)
                        .Append(";")
                        .Append(vbCrLf)
                        .Append("DBMS_APPLICATION_INFO.SET_CLIENT_INFO('0');")
                        .Append(vbCrLf)
                        .Append("End;")
                    Else
                        .Append("SET Context_Info 0x53535")
                        .Append(vbCrLf)
                        .Append("delete from ae_dt")
                        .Append(RetentionClass.AppID.ToString)
                        .Append(" where docid=")
                        .Append(RetentionClass.DocID.ToString)
                    End If
                    RetentionClass.Config.DbCon.Execute(.ToString)
                End With

                SQLStmt = Nothing

            ElseIf RetentionClass.ShouldReview Then
                'add a row to IM_RetetionReview
                SQLStmt = New StringBuilder(5)
                With SQLStmt
                    ' Deleting before inserting keeps at most one reason-3 row per AppID and
                    ' DocID; a repeated review replaces it with a fresh timestamp.
                    .Append("delete from IM_RetentionReview where AppID=")
                    .Append(RetentionClass.AppID.ToString())
                    .Append(" and docid=")
                    .Append(RetentionClass.DocID.ToString())
                    .Append(" and reason=3")
                    RetentionClass.Config.DbCon.Execute(.ToString())
                End With
                SQLStmt = Nothing

                SQLStmt = New StringBuilder(10)
                With SQLStmt
                    If RetentionClass.Config.DBType = DBTypes.Oracle Then
                        ' On Oracle the ID comes from the IM_RR_SEQ sequence, while the other form
                        ' leaves ID out of the column list. Both write local time as a string
                        ' literal, in a different format for each database, whereas LockDocument
                        ' uses UTC.
                        .Append("insert into IM_RetentionReview(ID,AppId,DocId,Reason,tsstamp) Values(IM_RR_SEQ.NEXTVAL,")
                    Else
                        .Append("insert into IM_RetentionReview(AppId,DocId,Reason,tsstamp) Values(")
                    End If
                    .Append(RetentionClass.AppID.ToString())
                    .Append(",")
                    .Append(RetentionClass.DocID)
                    .Append(",3,'")
                    If RetentionClass.Config.DBType = DBTypes.Oracle Then
                        .Append(Now.ToString("dd-MMM-yyyy hh.mm.ss tt"))
                    Else
                        .Append(Now.ToString("yyyy-MM-dd HH:mm:ss"))
                    End If
                    .Append("')")
                    RetentionClass.Config.DbCon.Execute(.ToString())
                End With
                SQLStmt = Nothing

            End If
            If _UnitTiming Then MyTester.EndUnit("ProcessingRetention")
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns False when the document already has a lock row (keytype 2 on this AppId and DocId,
    ''' whoever holds it) or the insert fails. Returns True only after a lock row was inserted. The
    ''' inserted row uses user 0, session 0, keytype 2, seqnum 1 and a UTC timestamp.
    ''' </summary>
    Private Function LockDocument(ByRef dbCon As DbConfig, ByVal AppId As Integer, ByVal DocId As Long) As Boolean
        ' Looks for any keytype 2 lock row on this AppId and DocId before inserting one, so an
        ' existing lock from any user or session makes the method return False.
        Dim strChk As String = "select * from ae_lock where keytype=2 and keyid1=" & AppId.ToString & " and keyid2=" & DocId.ToString()
        Dim Results As ADODB.Recordset = dbCon.DbCon.Execute(strChk)
        Dim sql As StringBuilder
        If Not Results.EOF Then
            Results.Close()
            Results = Nothing
            Return False
        Else
            Results.Close()
            Results = Nothing
            sql = New StringBuilder(5)
            With sql
                ' For example, AppId 12 and DocId 5001 give values(0,0,2,12,5001,0,0,1,'<utc
                ' time>',1,0). UnlockDocument matches the same usrid, sessionid, seqnum and
                ' keytype values.
                .Append("insert into ae_lock(usrid,sessionid,keytype,keyid1,keyid2,keyid3,keyid4,seqnum,ts,locktype,flags) values(0,0,2,")
                .Append(AppId.ToString())
                .Append("," & DocId.ToString())
                .Append(",0,0,1,'")
                .Append(Now.ToUniversalTime().ToString("yyyy-MM-dd HH:mm:ss") & "',1,0)")
                Try
                    dbCon.DbCon.Execute(.ToString())
                    Return True
                Catch ex As Exception
                    LogEvent("Exception occured locking document id " & DocId.ToString & ". Description=" & ex.Message, LogLevel.Standard)
                    Return False
                End Try
            End With
        End If
    End Function

    ''' <summary>
    ''' Deletes only lock rows with user 0, session 0 and seqnum 1, which are the rows LockDocument
    ''' inserts, so locks created by other holders remain. It takes the connection itself rather
    ''' than the DbConfig, and exceptions from Execute reach the caller.
    ''' </summary>
    Private Sub UnlockDocument(ByRef dbCon As ADODB.Connection, ByVal AppId As Integer, ByVal DocId As Long)
        Dim lockItem As New Object
        Dim sb As StringBuilder
        SyncLock lockItem
            If _UnitTiming Then MyTester.StartUnit("UnlockingDocument", True)

            sb = New StringBuilder(5)
            With sb
                .Append("delete from ae_lock where usrid=0 and sessionid=0 and seqnum=1 and keytype=2 and keyid1=")
                .Append(AppId.ToString())
                .Append(" and keyid2=")
                .Append(DocId.ToString())
                dbCon.Execute(.ToString())
            End With
            sb = Nothing

            If _UnitTiming Then MyTester.EndUnit("UnlockingDocument")
        End SyncLock
    End Sub

#End Region

End Class
