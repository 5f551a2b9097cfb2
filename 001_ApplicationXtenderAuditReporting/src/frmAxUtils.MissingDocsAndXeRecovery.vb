' Lets the user pick a maintenance task with radio buttons, list several kinds of locks, copy
' documents from a recovery table back into the document table, and cross-check document rows
' against page rows for one application. Each task handler sets intCurrentTaskID and then calls
' ComputePanels. RefreshLockList fills lstLocks according to intLockType, and only when the lock
' panel is showing for task 1. The missing-documents check makes two passes, DT to DL and then DL
' to DT, writing each finding to both a timestamped log file and the report box. All database work
' goes through the shared _AdoCon connection or the Query helper.
Imports System.DirectoryServices
Imports System.NET.Mail
Imports System.DirectoryServices.AccountManagement
Partial Public Class frmAxUtils
    Inherits System.Windows.Forms.Form

    Private d As Boolean

    ''' <summary>
    ''' Rebuilds lstLocks for the lock kind in intLockType (0 app, 1 XSAdmin, 2 document, 3
    ''' sequence, 4 process IDs), giving each kind its own column layout; any failure is shown in a
    ''' message box, and the recordset is closed afterwards either way.
    ''' </summary>
    Private Sub RefreshLockList()
        Dim rsLockList As ADODB.Recordset
        Dim itmTemp As ListViewItem

        ' Returns without touching the list unless the lock panel is visible and task 1 is
        ' current, so a lock-type change on another task does not query the database.
        If pnlRemoveLocks.Visible = False Then Exit Sub
        If Not intCurrentTaskID = 1 Then Exit Sub
        Try
            ' Columns are cleared as well as items because each lock kind adds a different set of
            ' columns below.
            lstLocks.Items.Clear()
            lstLocks.Columns.Clear()
            Select Case intLockType
                Case 0 'Application Locks
                    lstLocks.Columns.Add("App Name", 200, HorizontalAlignment.Left)
                    lstLocks.Columns.Add("App ID", 100, HorizontalAlignment.Right)
                    ' Application rows with a negative appid are listed here as application locks.
                    rsLockList = _AdoCon.Execute("select * from ae_apps where appid<0")
                    Do While rsLockList.EOF = False
                        itmTemp = New ListViewItem(Trim(rsLockList.Fields("appname").Value))
                        itmTemp.SubItems.Add(CStr(rsLockList.Fields("appid").Value))
                        lstLocks.Items.Add(itmTemp)
                        itmTemp = Nothing
                        rsLockList.MoveNext()
                    Loop
                Case 1 'XSAdmin Lock
                    Dim strSQL As String
                    Dim strData As String

                    lstLocks.Columns.Add("Computer", 300, HorizontalAlignment.Left)
                    lstLocks.Columns.Add("Start Time", 150, HorizontalAlignment.Left)
                    lstLocks.Columns.Add("Last Saved", 150, HorizontalAlignment.Left)

                    ' Only the first row (seqnum 1) of the XSAdmin configuration stream is read,
                    ' and its tags are located by plain text search rather than by XML parsing.
                    strSQL = "select datastream from cm_config where idname like "
                    strSQL += "'XSAdmin.Administration.Configuration' and seqnum=1"
                    rsLockList = _AdoCon.Execute(strSQL)

                    ' With no configuration row, the list is left empty with only its three column
                    ' headers.
                    If rsLockList.EOF = False Then
                        strData = rsLockList.Fields(0).Value

                        ' A Disconnected status marker found in the stream (at an index above
                        ' zero) means there is no open session, so the remove link is disabled.
                        If strData.IndexOf("<CurrentStatus>Disconnected</CurrentStatus>") > 0 Then
                            lstLocks.Items.Add("XSAdmin is NOT currently open.")
                            lnkLocks_RemoveSelected.Enabled = False
                        Else
                            Dim intStartIndex As Integer
                            Dim intEndIndex As Integer

                            lnkLocks_RemoveSelected.Enabled = True

                            itmTemp = New ListViewItem

                            intStartIndex = strData.IndexOf("<ComputerName>")
                            intEndIndex = strData.IndexOf("</ComputerName>")
                            ' A missing opening tag, or a closing tag before it, shows N/A instead
                            ' of cutting a wrong substring.
                            If intStartIndex < 0 Or intEndIndex < intStartIndex Then
                                itmTemp.Text = "N/A"
                            Else
                                ' Adds 14, the length of "<ComputerName>", so the substring starts
                                ' right after the tag.
                                intStartIndex += 14
                                itmTemp.Text = strData.Substring(intStartIndex, intEndIndex - intStartIndex)
                            End If

                            intStartIndex = strData.IndexOf("<StartTime>")
                            intEndIndex = strData.IndexOf("</StartTime>")
                            If intStartIndex < 0 Or intEndIndex < intStartIndex Then
                                itmTemp.SubItems.Add("N/A")
                            Else
                                Dim dtfStartTime As System.Globalization.DateTimeFormatInfo
                                ' Adds 11, the length of "<StartTime>", to skip past the opening
                                ' tag.
                                intStartIndex += 11
                                ' The stored time is parsed with US date rules whatever the
                                ' machine's culture, then shown as MM/dd/yyyy hh:mm:ss tt.
                                dtfStartTime = New System.Globalization.CultureInfo("en-us", False).DateTimeFormat
                                itmTemp.SubItems.Add(Format(Convert.ToDateTime(strData.Substring(intStartIndex, intEndIndex - intStartIndex), dtfStartTime), "MM/dd/yyyy hh:mm:ss tt"))
                            End If

                            intStartIndex = strData.IndexOf("<LastSave>")
                            intEndIndex = strData.IndexOf("</LastSave>")
                            If intStartIndex < 0 Or intEndIndex < intStartIndex Then
                                itmTemp.SubItems.Add("N/A")
                            Else
                                Dim dtfLastSave As System.Globalization.DateTimeFormatInfo
                                ' Adds 10, the length of "<LastSave>", to skip past the opening
                                ' tag.
                                intStartIndex += 10
                                dtfLastSave = New System.Globalization.CultureInfo("en-us", False).DateTimeFormat
                                itmTemp.SubItems.Add(Format(Convert.ToDateTime(strData.Substring(intStartIndex, intEndIndex - intStartIndex), dtfLastSave), "MM/dd/yyyy hh:mm:ss tt"))
                            End If

                            lstLocks.Items.Add(itmTemp)
                            itmTemp = Nothing
                        End If
                    End If
                Case 2 ' Document Locks
                    Dim strSQL As String

                    strSQL = "select ae_lock.usrid,ae_lock.ts,ae_apps.appid,ae_apps.appname,"
                    strSQL += "ae_login.usrnam,ae_lock.keyid1,ae_lock.keyid2,ae_lock.keyid3,"
                    ' keyid1 of a lock row is joined to the application ID and usrid to the login,
                    ' so a lock whose app or user row is absent does not appear.
                    strSQL += "ae_lock.keyid4 from ae_lock inner join ae_apps on ae_lock.keyid1="
                    strSQL += "ae_apps.appid inner join ae_login on ae_lock.usrid = ae_login.usrid"
                    lstLocks.Columns.Add("App ID\Name", 150, HorizontalAlignment.Left)
                    lstLocks.Columns.Add("User ID\Name", 150, HorizontalAlignment.Left)
                    lstLocks.Columns.Add("Doc ID", 60, HorizontalAlignment.Right)
                    lstLocks.Columns.Add("Timestamp", 150, HorizontalAlignment.Right)
                    rsLockList = _AdoCon.Execute(strSQL)
                    Do While rsLockList.EOF = False
                        itmTemp = New ListViewItem(CStr(rsLockList.Fields("appid").Value) & ": " & Trim(rsLockList.Fields("appname").Value))
                        itmTemp.SubItems.Add(CStr(rsLockList.Fields("usrid").Value) & ": " & Trim(rsLockList.Fields("usrnam").Value))
                        ' keyid2 of the lock row is the value shown under Doc ID.
                        itmTemp.SubItems.Add(CStr(rsLockList.Fields("keyid2").Value))
                        itmTemp.SubItems.Add(Format(rsLockList.Fields("ts").Value, "General Date"))
                        lstLocks.Items.Add(itmTemp)
                        itmTemp = Nothing
                        rsLockList.MoveNext()
                    Loop
                Case 3 ' Sequence Locks
                    Dim strSQL As String

                    lstLocks.Columns.Add("App ID", 150, HorizontalAlignment.Right)
                    lstLocks.Columns.Add("App Name", 400, HorizontalAlignment.Left)
                    strSQL = "select ae_apps.appname,ae_seq.appid from ae_apps inner join ae_seq on "
                    ' Sequence rows with a negative appid are the ones listed as sequence locks.
                    strSQL += "ae_seq.appid=ae_apps.appid where (ae_seq.appid < 0)"
                    rsLockList = _AdoCon.Execute(strSQL)
                    Do While rsLockList.EOF = False
                        itmTemp = New ListViewItem(CStr(rsLockList.Fields("appid").Value))
                        itmTemp.SubItems.Add((Trim(rsLockList.Fields("appname").Value)))
                        lstLocks.Items.Add(itmTemp)
                        itmTemp = Nothing
                        rsLockList.MoveNext()
                    Loop
                ' The process ID kind adds no columns and no rows, so the list stays empty after
                ' the clear above.
                Case 4 ' ProcessID List
            End Select
        Catch ex As Exception
            ' A failed query or a bad date string stops filling at that point; rows already added
            ' stay in the list.
            MsgBox("There was an error trying to retrieve lock information." & vbNewLine & ex.Message)
            Application.DoEvents()
        End Try

        ' rsLockList stays Nothing for the process ID kind or when Execute threw, so the close is
        ' guarded.
        If Not rsLockList Is Nothing Then
            If Not rsLockList.State = ADODB.ObjectStateEnum.adStateClosed Then
                rsLockList.Close()
            End If
            rsLockList = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Selecting the process ID option refreshes the list, which then shows as empty.
    ''' </summary>
    Private Sub optLocks_Pids_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLocks_Pids.CheckedChanged
        intLockType = 4
        RefreshLockList()
    End Sub

    ''' <summary>
    ''' Task 5 is the missing documents check; the task ID is set before ComputePanels is called,
    ''' and Next becomes available once a task is chosen.
    ''' </summary>
    Private Sub optCheckForMissingDocs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCheckForMissingDocs.CheckedChanged
        intCurrentTaskID = 5
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Task 30 is the recovery from the XE table.
    ''' </summary>
    Private Sub optRecoverFromXE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRecoverFromXE.CheckedChanged
        intCurrentTaskID = 30
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Task 30: copies into ae_dt the documents of the application's recovery table that ae_dt
    ''' lacks. The panel counts docs and pages of the "DT", "DL" and "XE" tables, so the recovery
    ''' table is named as the other two are: ae_xe plus the app ID, with the columns of ae_dt; its
    ''' page rows, copied into ae_dl when optRecoverDLRecords is ticked, are in ae_xedl plus the app
    ''' ID. Rows are read from the start document ID up (or down, Descending), at most
    ''' txtXe_MaxResults of them (0 for all). A document counts as present when ae_dt has its
    ''' docid, or with optRecover_ExcludeDocId, a row with the same index values.
    ''' </summary>
    Private Sub cmdRecoverFromXE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecoverFromXE.Click
        ' The application ID is looked up by the name in txtApplication and is then appended to
        ' every table name below.
        Dim AppId As String = colAppNames.Item(txtApplication.Text)
        Dim XeTable As String = "ae_xe" & AppId
        ' Val yields 0 for empty or non-numeric text, so a blank start means 0.
        Dim StartDocId As Long = CLng(Val(txtXe_StartDocID.Text))
        ' A MaxResults of 0 means no limit on the number of rows scanned.
        Dim MaxResults As Long = CLng(Val(txtXe_MaxResults.Text))
        Dim lngScanned As Long = 0, lngSkipped As Long = 0, lngCopied As Long = 0
        Me.Cursor = Cursors.WaitCursor
        ' The button is disabled for the whole run because DoEvents inside the loop would
        ' otherwise let a second click start another run.
        cmdRecoverFromXE.Enabled = False
        lbXe_Log.Items.Clear()
        Try
            txtXe_DtDocs.Text = Count("select count(*) from ae_dt" & AppId)
            ' coalesce turns the null sum of an empty table into 0, which Count can convert.
            txtXe_DtPages.Text = Count("select coalesce(sum(numobjects),0) from ae_dt" & AppId)
            txtXe_DlDocs.Text = Count("select count(distinct docid) from ae_dl" & AppId)
            txtXe_DlPages.Text = Count("select count(*) from ae_dl" & AppId)
            txtXe_XeDocs.Text = Count("select count(*) from " & XeTable)
            txtXe_XePages.Text = Count("select coalesce(sum(numobjects),0) from " & XeTable)

            Dim rsXe As ADODB.Recordset
            If optXe_Descending.Checked Then
                ' Passing StartDocId twice fills both markers; a start of 0 makes "?=0" true, so
                ' every row is read from the highest docid down.
                rsXe = Query("select * from " & XeTable & " where docid<=? or ?=0 order by docid desc", StartDocId, StartDocId)
            Else
                ' Ascending, a start of 0 reads every row with a non-negative docid.
                rsXe = Query("select * from " & XeTable & " where docid>=? order by docid", StartDocId)
            End If
            ' The row limit is checked before each row, so with MaxResults 5 exactly five rows are
            ' scanned, skipped ones included.
            Do While rsXe.EOF = False And (MaxResults = 0 Or lngScanned < MaxResults)
                Dim DocId As Long = CLng(rsXe.Fields("docid").Value)
                Dim rsFound As ADODB.Recordset
                If optRecover_ExcludeDocId.Checked Then
                    Dim Where As New List(Of String), Values As New List(Of Object)
                    For Each f As ADODB.Field In rsXe.Fields
                        ' Only columns whose names start with "field" are compared, so the docid
                        ' and other columns are left out of the match.
                        If f.Name.ToLower.StartsWith("field") Then
                            ' A null index value is matched with "is null", since "=?" with a null
                            ' never matches in SQL.
                            If IsDBNull(f.Value) Then
                                Where.Add(f.Name & " is null")
                            Else
                                Where.Add(f.Name & "=?")
                                ' Values are passed as strings, in the same order as their markers
                                ' in Where.
                                Values.Add(f.Value.ToString)
                            End If
                        End If
                    Next
                    rsFound = Query("select count(*) from ae_dt" & AppId & " where " & String.Join(" and ", Where), Values.ToArray)
                Else
                    ' Without the index match, a document is present when ae_dt already has the
                    ' same docid.
                    rsFound = Query("select count(*) from ae_dt" & AppId & " where docid=?", DocId)
                End If
                lngScanned += 1
                ' Any matching row in ae_dt counts the document as present and skips it.
                If CLng(rsFound.Fields(0).Value) > 0 Then
                    lngSkipped += 1
                    lbXe_Log.Items.Add("DocID " & DocId & ": in the DT table, skipped.")
                Else
                    Try
                        ' select * copies by column position, which depends on the XE table having
                        ' the same column order as ae_dt.
                        Query("insert into ae_dt" & AppId & " select * from " & XeTable & " where docid=?", DocId)
                        ' If this page insert fails after the document insert succeeded, the
                        ' document row stays in ae_dt while the doc is still counted as skipped
                        ' and logged as failed.
                        If optRecoverDLRecords.Checked Then Query("insert into ae_dl" & AppId & " select * from ae_xedl" & AppId & " where docid=?", DocId)
                        lngCopied += 1
                        lbXe_Log.Items.Add("DocID " & DocId & ": copied.")
                    Catch ex As Exception
                        lngSkipped += 1
                        lbXe_Log.Items.Add("DocID " & DocId & ": failed to copy. " & ex.Message)
                    End Try
                End If
                ' The count recordset is closed for each row so one is not left open per scanned
                ' document.
                rsFound.Close()
                txtXe_NumScanned.Text = lngScanned.ToString("#,##0")
                txtXe_NumSkipped.Text = lngSkipped.ToString("#,##0")
                txtXe_NumCopied.Text = lngCopied.ToString("#,##0")
                ' Counters and the log are repainted after each row so progress shows while the
                ' loop holds the UI thread.
                Application.DoEvents()
                rsXe.MoveNext()
            Loop
            rsXe.Close()
            lbXe_Log.Items.Add("Done: " & lngScanned & " scanned, " & lngSkipped & " skipped, " & lngCopied & " copied.")
        Catch ex As Exception
            lbXe_Log.Items.Add("Error: " & ex.Message)
        End Try
        ' Reached after success or after a logged error, so the button and cursor are always
        ' restored.
        cmdRecoverFromXE.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>The recovery panel's count of a query's first value.</summary>
    Private Function Count(ByVal sql As String) As String
        ' Converts the first value of the first row to Long and formats it with group separators,
        ' for example 1234567 becomes "1,234,567"; a null value would make CLng throw.
        Dim rs As ADODB.Recordset = _AdoCon.Execute(sql)
        Dim Result As String = CLng(rs.Fields(0).Value).ToString("#,##0")
        rs.Close()
        Return Result
    End Function

    Private Sub optModifyFieldProperties_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optModifyFieldProperties.CheckedChanged
        intCurrentTaskID = 15
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Checks one application both ways: each DT document whose page count differs from its DL
    ''' rows, and each DL document with no DT row. Each finding goes to a log file and the report
    ''' box, and the final count of findings is shown when the check completes.
    ''' </summary>
    Private Sub cmdFindMissingDocs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindMissingDocs.Click
        Dim rsAppRecords As ADODB.Recordset
        Dim rsTemp As ADODB.Recordset
        Dim intFileNum As Integer
        Dim strLogFile As String
        Dim lngCounter As Long
        Dim strSQL As String
        Dim lngDocID As Long
        Dim intCounter As Integer
        Dim blnDivide As Boolean
        Dim colPaths As System.Collections.Specialized.NameValueCollection

        txtMissingDocsReport.Text = "Running report for application " & txtApplication.Text & " (ID: " & colAppNames.Item(txtApplication.Text) & "). Please wait..." & vbNewLine & vbNewLine
        intCounter = 0
        lngCounter = 0
        ' Paths are keyed as "P:" plus the pathid, so later lookups must use the same prefix.
        colPaths = New System.Collections.Specialized.NameValueCollection
        Try
            rsTemp = _AdoCon.Execute("select * from ae_paths")
            Do While rsTemp.EOF = False
                colPaths.Add("P:" & rsTemp.Fields("pathid").Value.ToString, rsTemp.Fields("path").Value)
                rsTemp.MoveNext()
            Loop
            rsTemp.Close()
            rsTemp = Nothing
        Catch ex As Exception
            MsgBox("Could not load list of paths. Error: " & ex.Message)
            ' Without the path list, page paths cannot be built, so the button is disabled and
            ' nothing runs.
            cmdFindMissingDocs.Enabled = False
            Exit Sub
        End Try

        ' All navigation is blocked during the run because DoEvents below keeps the form live.
        cmdFindMissingDocs.Enabled = False
        cmdNewTask.Enabled = False
        cmdNext.Enabled = False
        cmdBack.Enabled = False
        Cursor = Cursors.WaitCursor

        Try
            ' Open Log File
            strLogFile = Application.StartupPath & "\log_missing_docs_pages_" & txtApplication.Text
            ' The file name carries the application name and the start time, so each run writes
            ' its own log in the program folder.
            strLogFile &= "." & Format(Now, "MM-dd-yy hh-mm-ss tt") & ".txt"
            ' FreeFile returns an unused file number, which Print and FileClose use later.
            intFileNum = FreeFile()
            FileOpen(intFileNum, strLogFile, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)

            pbMissingDocs.Value = 0
            pbMissingDocs.Visible = True
            rsAppRecords = _AdoCon.Execute("select count(docid) from ae_dt" & colAppNames.Item(txtApplication.Text))

            ' The progress bar counts in steps of 10,000 once the DT table holds more than
            ' 1,000,000 documents; this choice is made from the DT count alone.
            If rsAppRecords.Fields(0).Value > 1000000 Then
                blnDivide = True
            End If

            If blnDivide Then
                ' For example, 2,500,000 DT docs give 250 and 2,400,000 distinct DL docs add 240,
                ' for a maximum of 490.
                pbMissingDocs.Maximum = (rsAppRecords.Fields(0).Value) / 10000
            Else
                pbMissingDocs.Maximum = rsAppRecords.Fields(0).Value
            End If

            rsAppRecords.Close()

            ' The DL distinct-doc count is added because the second pass walks one row per DL
            ' docid and advances the same counter.
            rsAppRecords = _AdoCon.Execute("select count(distinct docid) from ae_dl" & colAppNames.Item(txtApplication.Text))
            If blnDivide Then
                pbMissingDocs.Maximum += rsAppRecords.Fields(0).Value / 10000
            Else
                pbMissingDocs.Maximum += rsAppRecords.Fields(0).Value
            End If
            rsAppRecords.Close()

            ' With both tables empty, the check is logged and skipped, and the cleanup below still
            ' runs and reports zero findings.
            If pbMissingDocs.Maximum = 0 Then
                Print(intFileNum, "There are no documents or pages in the selected application.")
                MsgBox("There where no documents or pages found in this application.")
                Exit Try
            End If

            pbMissingDocs.Value += 1
            ' First pass: every DT document's numobjects is compared with its number of DL rows.
            rsAppRecords = _AdoCon.Execute("select distinct docid,numobjects from ae_dt" & colAppNames.Item(txtApplication.Text))
            Do While rsAppRecords.EOF = False
                lngDocID = rsAppRecords.Fields("docid").Value
                Try
                    strSQL = "select count(*) from ae_dl" & colAppNames.Item(txtApplication.Text)
                    strSQL &= " where Docid=" & lngDocID.ToString
                    rsTemp = _AdoCon.Execute(strSQL)

                    ' A mismatch is reported in either direction, whether DL has more rows than DT
                    ' expects or fewer.
                    If Not CInt(rsTemp.Fields(0).Value) = CInt(rsAppRecords.Fields("numobjects").Value) Then
                        ' strSQL is reused here as the text of the report entry.
                        strSQL = "Number of pages does not match between DT and DL tables." & vbNewLine
                        strSQL &= "     AppName: " & txtApplication.Text & vbNewLine
                        strSQL &= "     AppID: " & colAppNames.Item(txtApplication.Text) & vbNewLine
                        strSQL &= "     DocID: " & CStr(lngDocID) & vbNewLine
                        strSQL &= "     DT Page Count: " & CStr(rsAppRecords.Fields("numobjects").Value) & vbNewLine
                        strSQL &= "     DL Page Count: " & CStr(rsTemp.Fields(0).Value) & vbNewLine
                        strSQL &= vbNewLine
                        Print(intFileNum, strSQL)
                        intCounter += 1
                        txtMissingDocsReport.AppendText(strSQL)
                    End If

                    ' The explicit close and the state check in Finally together close rsTemp only
                    ' once, including when an error occurred before this line.
                    rsTemp.Close()
                Catch ex As Exception
                    ' A failure on one document is logged and the loop continues with the next.
                    Dim strError As String = "Could not check DocID " & CStr(lngDocID) & ". Error: " & ex.Message & vbNewLine & vbNewLine
                    Print(intFileNum, strError)
                    txtMissingDocsReport.AppendText(strError)
                    Application.DoEvents()
                Finally
                    If Not (rsTemp Is Nothing) Then
                        If Not rsTemp.State = ADODB.ObjectStateEnum.adStateClosed Then
                            rsTemp.Close()
                        End If
                    End If
                End Try

                ' lngCounter runs across both passes, so the bar reaches its maximum only after
                ' the second pass.
                lngCounter += 1
                If blnDivide Then
                    pbMissingDocs.Value = lngCounter / 10000
                Else
                    pbMissingDocs.Value = lngCounter
                End If
                Application.DoEvents()
                rsAppRecords.MoveNext()
            Loop

            rsAppRecords.Close()
            ' Second pass: each docid in DL with its page count, checked for a matching DT row.
            strSQL = "select docid,count(pagenum) from ae_dl" & colAppNames.Item(txtApplication.Text)
            strSQL &= " group by DocID"
            rsAppRecords = _AdoCon.Execute(strSQL)

            Do While rsAppRecords.EOF = False
                lngDocID = rsAppRecords.Fields("docid").Value
                Try
                    strSQL = "select * from ae_dt" & colAppNames.Item(txtApplication.Text)
                    strSQL &= " where Docid=" & lngDocID.ToString

                    rsTemp = _AdoCon.Execute(strSQL)
                    ' No DT row for this docid means the pages exist without index information.
                    If rsTemp.EOF = True Then
                        rsTemp.Close()
                        strSQL = "select * from ae_dl" & colAppNames.Item(txtApplication.Text)
                        ' Pages are listed by page number, then subpage, then version.
                        strSQL &= " where Docid=" & lngDocID.ToString & " order by PageNum,SubPageNum,PageVer"
                        rsTemp = _AdoCon.Execute(strSQL)

                        strSQL = "There are page records, but no index information." & vbNewLine
                        strSQL &= "     AppName: " & txtApplication.Text & vbNewLine
                        strSQL &= "     AppID: " & colAppNames.Item(txtApplication.Text) & vbNewLine
                        strSQL &= "     DocID: " & CStr(lngDocID) & vbNewLine
                        strSQL &= "     DL Page Count: " & CStr(rsAppRecords.Fields(1).Value) & vbNewLine
                        strSQL &= "     Page List:" & vbNewLine
                        Do While rsTemp.EOF = False
                            strSQL &= "       - Page " & rsTemp.Fields("PageNum").Value.ToString
                            strSQL &= " - SubPage Number " & rsTemp.Fields("subpagenum").Value.ToString
                            strSQL &= " - Page Version " & rsTemp.Fields("pagever").Value.ToString
                            strSQL &= " - ObjectID " & rsTemp.Fields("objectid").Value.ToString
                            strSQL &= " - PathID " & rsTemp.Fields("pathid").Value.ToString
                            strSQL &= vbNewLine
                            ' An unknown pathid returns Nothing from colPaths, which makes the
                            ' path build throw; that is caught below and logged for this document.
                            strSQL &= "          - Path: " & ComputeObjectIDPath(colPaths.Item("P:" & rsTemp.Fields("pathid").Value.ToString), rsTemp.Fields("objectid").Value.ToString)
                            strSQL &= vbNewLine
                            rsTemp.MoveNext()
                        Loop
                        strSQL &= vbNewLine
                        Print(intFileNum, strSQL)
                        txtMissingDocsReport.AppendText(strSQL)
                        intCounter += 1
                    End If

                    ' The same close rule as in the first pass applies here.
                    rsTemp.Close()
                Catch ex As Exception
                    Dim strError As String = "Could not check DocID " & CStr(lngDocID) & ". Error: " & ex.Message & vbNewLine & vbNewLine
                    Print(intFileNum, strError)
                    txtMissingDocsReport.AppendText(strError)
                    Application.DoEvents()
                Finally
                    If Not (rsTemp Is Nothing) Then
                        If Not rsTemp.State = ADODB.ObjectStateEnum.adStateClosed Then
                            rsTemp.Close()
                        End If
                    End If
                End Try

                lngCounter += 1
                If blnDivide Then
                    pbMissingDocs.Value = lngCounter / 10000
                Else
                    pbMissingDocs.Value = lngCounter
                End If
                Application.DoEvents()
                rsAppRecords.MoveNext()
            Loop

        Catch ex As Exception
            ' An error outside the per-document handling ends both passes, but the cleanup and the
            ' completion message below still run.
            MsgBox("Failed to run process. Error: " & ex.Message & ". Stack: " & ex.StackTrace)
            Application.DoEvents()
        End Try

        ' rsAppRecords may already be closed after the first pass or still open after an error, so
        ' its state is checked.
        If Not rsAppRecords Is Nothing Then
            If Not rsAppRecords.State = ADODB.ObjectStateEnum.adStateClosed Then
                rsAppRecords.Close()
            End If
            rsAppRecords = Nothing
        End If

        ' The log is closed before the message box, so the file is complete while the box is
        ' showing.
        FileClose(intFileNum)
        ' intCounter sums page count mismatches and documents with pages but no index row;
        ' per-document errors are not included.
        MsgBox("Check is complete. There where " & intCounter.ToString("#,##0") & " items found.")
        Cursor = Cursors.Default
        pbMissingDocs.Visible = False
        cmdFindMissingDocs.Enabled = True
        cmdNewTask.Enabled = True
        cmdNext.Enabled = True
        cmdBack.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds the storage path of a page object from its root path, the trimmed application name
    ''' and two folder levels taken from the object ID.
    ''' </summary>
    Private Function ComputeObjectIDPath(ByVal RootPath As String, ByVal ObjectID As String) As String
        ' CInt throws on an object ID outside the Integer range; the caller's per-document handler
        ' logs that.
        Dim intObjectID As Integer = CInt(ObjectID)
        Dim intFolder As Integer
        Dim strPath As String

        strPath = RootPath.TrimEnd("\"c) & "\" & txtApplication.Text.TrimEnd() & "\"
        ' The first folder is the object ID divided by 1,048,576 (2^20), truncated; for 3,000,000
        ' that gives 2.
        intFolder = CInt(Fix(intObjectID / 1048576))
        strPath &= CStr(intFolder)
        ' The second folder is the remainder divided by 1,024; for 3,000,000 that is 902,848 /
        ' 1,024, truncated to 881.
        intFolder = CInt(Fix((intObjectID - intFolder * 1048576) / 1024))
        strPath = strPath & "\" & CStr(intFolder)
        ' The file name is the full object ID, so 3,000,000 under root R and app A gives
        ' R\A\2\881\3000000.bin.
        strPath = strPath & "\" & CStr(intObjectID) & ".bin"
        Return strPath
    End Function

    ''' <summary>
    ''' Task 6 is the fix dates task.
    ''' </summary>
    Private Sub optFixDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFixDates.CheckedChanged
        intCurrentTaskID = 6
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

End Class
