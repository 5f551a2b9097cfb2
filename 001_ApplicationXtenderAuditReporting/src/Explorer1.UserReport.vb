' Builds an audit query over the ae_audit table from a ReportData's filters and loads the results
' into a DataTable for the form's display routines. ShowUserReport appends the user, group, event,
' application and date clauses in order, runs the query through _AdoCon and fills rows through the
' name lookups. It then passes the table to ShowReport or ShowReportData. The _CancelReport flag
' is shared with the cancel control: it is read during the load, and Application.DoEvents calls
' give a click the chance to set it. ArrayToString lays out a string array as two padded columns
' of text.
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

    ''' <summary>
    ''' Each optional filter appends "... in(...) and ", so the date range, which is always added
    ''' last, completes the WHERE clause.
    ''' </summary>
    Private Sub ShowUserReport(ByVal tmpReport As ReportData)
        _CancelReport = False
        pbGeneratingReport.Value = 0
        pnlRunningReport.Visible = True
        pnlRunningReport.BringToFront()
        ' Pumps messages so the progress panel paints and a cancel click made before the query
        ' starts is seen.
        Application.DoEvents()
        If _CancelReport = True Then
            pnlRunningReport.Visible = False
            Exit Sub
        End If
        Dim _Row As DataRow
        Cursor = Cursors.WaitCursor
        Dim ReportTable As New DataTable(tmpReport.Name)
        Dim _SQL As String
        ' Column order must match the SELECT order, because rows in this layout are filled by
        ' field position.
        If tmpReport.ShowReport = True Then
            ReportTable.Columns.Add("eventid")
            ReportTable.Columns.Add("tsstamp")
            ReportTable.Columns.Add("wsname")
            ReportTable.Columns.Add("docid")
            ReportTable.Columns.Add("atdesc")
            ReportTable.Columns.Add("fullnam")
            ReportTable.Columns.Add("appname")
            If _DbScheme.Length > 0 Then
                _SQL = "SELECT eventid,tsstamp,wsname,docid,atdesc,usrid,appid FROM " & _DbScheme & ".ae_audit where"
            Else
                _SQL = "SELECT eventid,tsstamp,wsname,docid,atdesc,usrid,appid FROM ae_audit where"
            End If
        Else

            ReportTable.Columns.Add("Time")
            ReportTable.Columns.Add("User ID")
            ReportTable.Columns.Add("Event")
            ReportTable.Columns.Add("Description")
            If _DbScheme.Length > 0 Then
                _SQL = "select * from " & _DbScheme & ".ae_audit where "
            Else
                _SQL = "select * from ae_audit where "
            End If
        End If
        ' Users and groups merge into one usrid list, with each group adding its _UserIdsInGroupID
        ' entry. For example, users 5 and 7 plus group 3 give " usrid in(5,7,<group 3 entry>) and
        ' ". TrimEnd removes the final comma.
        If Not tmpReport.UserIDsToInclude Is Nothing Then
            _SQL = _SQL & " usrid in("
            For Each _UserID In tmpReport.UserIDsToInclude
                _SQL = _SQL & _UserID.ToString & ","
            Next
            If tmpReport.GroupsToInclude Is Nothing Then
                _SQL = _SQL.TrimEnd(",")
                _SQL = _SQL & ") and "
            Else
                For Each _Group As Integer In tmpReport.GroupsToInclude
                    _SQL = _SQL & _UserIdsInGroupID(_Group.ToString).ToString & ","
                Next
                _SQL = _SQL.TrimEnd(",")
                _SQL = _SQL & ") and "
            End If
        ElseIf Not tmpReport.GroupsToInclude Is Nothing Then
            _SQL = _SQL & " usrid in("
            For Each _Group As Integer In tmpReport.GroupsToInclude
                _SQL = _SQL & _UserIdsInGroupID(_Group.ToString).ToString & ","
            Next
            _SQL = _SQL.TrimEnd(",")
            _SQL = _SQL & ") and "
        End If

        If Not tmpReport.EventsToInclude Is Nothing Then
            _SQL = _SQL & " EventID in("
            For Each _Event In tmpReport.EventsToInclude
                _SQL = _SQL & _Event.ToString & ","
            Next
            _SQL = _SQL.TrimEnd(",")
            _SQL = _SQL & ") and "
        End If
        ' Application names are turned into IDs through _AppNamesToID before they are put into the
        ' list.
        If Not tmpReport.ApplicationsToInclude Is Nothing Then
            _SQL = _SQL & " AppID in("
            For Each _App As String In tmpReport.ApplicationsToInclude
                _SQL = _SQL & _AppNamesToID(_App).ToString & ","
            Next
            _SQL = _SQL.TrimEnd(",")
            _SQL = _SQL & ") and "
        End If
        ' Relative reports recompute their window on every run: it starts TimeSpan before now and
        ' ends one hour after now.
        If tmpReport.FixedDates = False Then
            tmpReport.StartDate = Now.Subtract(tmpReport.TimeSpan)
            tmpReport.EndDate = Now.AddHours(1)
        End If

        'add time frame to _SQL
        If tmpReport.StartDate = Nothing OrElse tmpReport.StartDate = Date.MaxValue Then
            ' A start date of Nothing or MaxValue falls back to the current day, and the end date
            ' is handled the same way.
            tmpReport.StartDate = Now
        End If
        If tmpReport.EndDate = Nothing OrElse tmpReport.EndDate = Date.MaxValue Then
            tmpReport.EndDate = Now
        End If
        ' Each bound is widened to a whole local day (00:00:00 to 23:59:59) and then converted to
        ' UTC. At UTC+2, local midnight becomes 22:00 UTC on the day before. Access literals are
        ' wrapped in #, and other databases use quoted strings.
        If _DbType = modMain.DBTypes.Access Then
            _SQL = _SQL & "(tsstamp>=#" & Date.Parse(tmpReport.StartDate.ToString("yyyy-MM-dd") & " 00:00:00").ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss")
            _SQL = _SQL & "# and tsstamp<=#" & Date.Parse(tmpReport.EndDate.ToString("yyyy-MM-dd") & " 23:59:59").ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "#)"
        Else
            _SQL = _SQL & "(tsstamp>='" & Date.Parse(tmpReport.StartDate.ToString("yyyy-MM-dd") & " 00:00:00").ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss")
            _SQL = _SQL & "' and tsstamp<='" & Date.Parse(tmpReport.EndDate.ToString("yyyy-MM-dd") & " 23:59:59").ToUniversalTime.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If
        Dim _Recordset As ADODB.Recordset
        'run _SQL
        _Recordset = _AdoCon.Execute(_SQL)
        While Not _Recordset.EOF
            ' Cancel is checked before each row. It closes the recordset and restores the cursor
            ' and panel without showing anything.
            If _CancelReport = True Then
                _Recordset.Close()
                Cursor = Cursors.Default
                pnlRunningReport.Visible = False
                Exit Sub
            End If
            _Row = ReportTable.Rows.Add()
            If tmpReport.ShowReport = False Then
                ' Stored timestamps are parsed and turned back into local time for the readable
                ' layout.
                _Row(0) = CStr(Date.Parse(_Recordset.Fields("tsstamp").Value).ToLocalTime())
                _Row(1) = _UserIdsToName(_Recordset.Fields("usrid").Value.ToString)
                _Row(2) = EventNameByID(_Recordset.Fields("eventid").Value.ToString)
                _Row(3) = _Recordset.Fields("atdesc").Value
            Else
                ' Fields are read by position: eventid, tsstamp, wsname, docid, atdesc, usrid,
                ' appid. Event, user and application IDs become names.
                _Row(0) = EventNameByID(_Recordset.Fields(0).Value.ToString)
                _Row(1) = _Recordset.Fields(1).Value
                _Row(2) = _Recordset.Fields(2).Value
                _Row(3) = _Recordset.Fields(3).Value
                _Row(4) = _Recordset.Fields(4).Value
                _Row(5) = _UserIdsToName(_Recordset.Fields(5).Value.ToString)
                _Row(6) = _AppIDsToName(_Recordset.Fields(6).Value.ToString)
            End If
            _Recordset.MoveNext()
            ' This runs at row counts 1, 501, 1001 and so on, freeing memory and pumping messages
            ' during large loads.
            If ReportTable.Rows.Count Mod 500 = 1 Then
                GC.WaitForPendingFinalizers()
                GC.Collect()
                ' Lets a pending Cancel click set _CancelReport during long loads.
                Application.DoEvents()
            ElseIf ReportTable.Rows.Count = Int16.MaxValue - 1 AndAlso Not _Recordset.EOF Then
                ' Loading stops at 32,766 rows (Int16.MaxValue - 1) when more records remain. The
                ' table keeps what was read so far.
                MsgBox("Cannot create full report. It contains more than " & Int16.MaxValue.ToString("#,##0") & " records.")
                Exit While
            End If
        End While

        _Recordset.Close()
        ' Raw rows go to the grouped view. The readable log goes to the plain data view, with the
        ' second panel collapsed.
        If tmpReport.ShowReport = True Then
            ShowReport(ReportTable, tmpReport.GroupingType)
        Else
            ShowReportData(ReportTable, -1)
            SplitContainer1.Panel2Collapsed = True
        End If
        ' Print preview and the two menu items become available once a report has been shown.
        PrintPreviewToolStripMenuItem.Enabled = True
        ToolStripMenuItem6.Enabled = True
        ToolStripMenuItem5.Enabled = True
        pnlRunningReport.Visible = False
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Items are paired two per line: the first is padded to 40 characters and the second ends the
    ''' line. For example, {"Name","Bob"} gives "Name", 36 spaces, "Bob" and a newline. An item of
    ''' 40 or more characters gets a single space instead of padding. With an odd count, the last
    ''' line has no newline. A null or empty array returns "".
    ''' </summary>
    Public Function ArrayToString(ByVal _Array() As String, Optional ByVal Delimiter As String = vbTab) As String
        Dim _Temp As String = ""
        Dim _Count As Integer = 0
        If _Array Is Nothing OrElse _Array.Length = 0 Then
            Return ""
        End If
        For Each _S As String In _Array
            If _Count = 1 Then
                _Temp = _Temp & _S & vbNewLine
                _Count = 0
            Else
                If Len(_S) < 40 Then
                    _Temp = _Temp & _S & StrDup(40 - Len(_S), " ")
                Else
                    _Temp = _Temp & _S & " "
                End If
                _Count = _Count + 1
            End If
        Next
        Return _Temp
    End Function

End Class
