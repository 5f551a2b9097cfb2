Imports MigrationMaster

Public Class frmDocumentHistory

    ''' <summary>
    ''' Number of index columns loaded for the selected application by RefreshDocList; ColumnClick
    ''' reads it to size the sorter's per-column flag arrays, so it must match the columns currently
    ''' shown.
    ''' </summary>
    Dim AppFieldCount As Integer = 0

    ''' <summary>
    ''' Fills the application drop-down from the values of _AppIDsToName; when exactly one
    ''' application exists it is selected at once, which raises txtAppName_SelectedIndexChanged and
    ''' enables the search and refresh buttons. Any error is swallowed and leaves the list as far as
    ''' it got.
    ''' </summary>
    Friend Sub RefreshAppList()
        Try
            txtAppName.Items.Clear()
            For Each key In _AppIDsToName.AllKeys
                txtAppName.Items.Add(_AppIDsToName(key))
            Next
            If txtAppName.Items.Count = 1 Then
                txtAppName.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid in two passes: first the columns from the application's field definitions
    ''' in ae_adefs (ordered by colnum), then up to 2000 rows from ae_dt&lt;AppID&gt;.
    ''' SearchCriteria is a raw SQL condition appended after WHERE; an empty string lists documents
    ''' unfiltered.
    ''' </summary>
    Friend Sub RefreshDocList(SearchCriteria As String)
        ' Throws if the combo text is not a known application name, before any grid state is
        ' touched.
        Dim AppID As Integer = _AppNamesToID(txtAppName.Text)
        ListView1.BeginUpdate()
        ListView1.Clear()
        AppFieldCount = 0
        Dim HasNameField As Boolean = False,
            NameFieldIndex As Integer,
            UserFieldIDs As New List(Of Integer),
            UserFieldLookup As New Dictionary(Of String, Object)

        Dim rs As ADODB.Recordset = Nothing
        Try
            ListView1.Columns.Clear()
            ListView1.Columns.Add("Doc ID", 50)
            ' Column order here fixes the layout every later step relies on: column 0 is Doc ID,
            ' columns 1..AppFieldCount are field1..fieldN in colnum order, and the last is Page
            ' Count.
            rs = _AdoCon.Execute("select coldesc,flags from ae_adefs where appid=" & AppID.ToString & " order by colnum")
            Do While Not rs.EOF
                AppFieldCount += 1
                ListView1.Columns.Add(rs.Fields(0).Value.ToString.TrimEnd(), 200)
                ' A field whose flags have bit 64 set is the key used to look up reference values
                ' in ae_rf<AppID>; if several have it, the last one wins.
                If (CInt(rs.Fields(1).Value) And 64) = 64 Then
                    HasNameField = True
                    NameFieldIndex = AppFieldCount
                End If
                ' Fields with bit 128 set are recorded by their 1-based position so the row loop
                ' takes their values from the reference table instead of from the document row.
                If (CInt(rs.Fields(1).Value) And 128) = 128 Then
                    UserFieldIDs.Add(AppFieldCount)
                End If
                rs.MoveNext()
            Loop
            ListView1.Columns.Add("Page Count", 100)
        Catch ex As Exception
            MsgBox("Failed to create table columns. Error Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace)
        Finally
            If rs IsNot Nothing Then
                If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
                rs = Nothing
            End If
        End Try

        Dim pStr As String = ""
        Try
            ListView1.Items.Clear()
            Dim SQL As String

            ' Each database dialect caps the result at 2000 rows its own way: TOP for SQL Server,
            ' ROWNUM in the WHERE clause for Oracle, LIMIT for MySQL.
            Select Case GetDBType()
                Case modMain.DBTypes.SQL
                    If SearchCriteria.Length > 0 Then
                        SQL = "select top 2000 * from ae_dt" & AppID.ToString & " where " & SearchCriteria
                    Else
                        SQL = "select top 2000 * from ae_dt" & AppID.ToString
                    End If
                Case modMain.DBTypes.Oracle
                    If SearchCriteria.Length > 0 Then
                        SQL = "select * from ae_dt" & AppID.ToString & " where " & SearchCriteria & " AND ROWNUM <=2000"
                    Else
                        SQL = "select * from ae_dt" & AppID.ToString & " where ROWNUM <=2000"
                    End If
                Case modMain.DBTypes.MySQL
                    If SearchCriteria.Length > 0 Then
                        SQL = "select * from ae_dt" & AppID.ToString & " where " & SearchCriteria & " LIMIT 2000;"
                    Else
                        SQL = "select * from ae_dt" & AppID.ToString & " LIMIT 2000;"
                    End If
            End Select
            rs = _AdoCon.Execute(SQL)

            Do While Not rs.EOF
                Dim lvi As New ListViewItem
                lvi.Text = rs.Fields("DocID").Value.ToString
                ' The DocID kept in Tag is what the detail view and the viewer button parse back
                ' to an integer.
                lvi.Tag = CStr(rs.Fields("DocID").Value)
                lvi.Name = rs.Fields("DocID").Value

                'Get the reference field values out of the ae_rf table if configured on this app
                If HasNameField Then
                    Try
                        'See if the name has already been loaded from a previous record. Saves some time.
                        If pStr <> rs.Fields("field" & NameFieldIndex.ToString).Value.ToString Then
                            ' The reference row is fetched by matching the key field's value, with
                            ' single quotes doubled so a value such as O'Neil stays inside the SQL
                            ' string literal.
                            UserFieldLookup.Clear()
                            Dim UserRS As ADODB.Recordset = _AdoCon.Execute("select * from ae_rf" & AppID.ToString & " where field" & NameFieldIndex & "='" & rs.Fields("field" & NameFieldIndex).Value.ToString.Replace("'", "''") & "'")
                            Try
                                For index = 0 To UserFieldIDs.Count - 1
                                    ' The first UserFieldIDs.Count columns after the ae_rf row's
                                    ' first column are stored under their lower-cased column
                                    ' names, so the lookups below find them only if those columns
                                    ' are named field<n>.
                                    UserFieldLookup.Add(UserRS.Fields(index + 1).Name.ToLower, UserRS.Fields(index + 1).Value)
                                Next
                            Finally
                                UserRS.Close()
                                UserRS = Nothing
                            End Try
                        End If

                        'Add each field to the listview
                        For index = 1 To AppFieldCount
                            If UserFieldIDs.Contains(index) Then
                                ' For a field marked as a reference field the value comes from the
                                ' cached ae_rf lookup; every other field is read from the document
                                ' row itself.
                                If Not IsDBNull(UserFieldLookup("field" & index.ToString)) Then
                                    lvi.SubItems.Add(UserFieldLookup("field" & index.ToString).TrimEnd)
                                Else
                                    lvi.SubItems.Add("")
                                End If
                            Else
                                If Not IsDBNull(rs.Fields("field" & index.ToString).Value) Then
                                    lvi.SubItems.Add(rs.Fields("field" & index.ToString).Value.ToString.TrimEnd)
                                Else
                                    lvi.SubItems.Add("")
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        ' On a lookup failure the row is still added, with whatever sub-items were
                        ' filled so far plus one blank.
                        LogEvent("Failed to lookup key reference values for DocID " & lvi.Tag & ". Description = " & ex.Message, modLogging.LogLevel.Standard)
                        lvi.SubItems.Add("")
                    End Try
                Else
                    For index = 1 To AppFieldCount
                        If Not IsDBNull(rs.Fields("field" & index.ToString).Value) Then
                            lvi.SubItems.Add(rs.Fields("field" & index.ToString).Value.ToString.TrimEnd)
                        Else
                            lvi.SubItems.Add("")
                        End If
                    Next
                End If

                If Not IsDBNull(rs.Fields("numobjects").Value) Then
                    ' Page count is formatted with thousands separators, e.g. 12345 shows as
                    ' 12,345; a null count shows as 0.
                    lvi.SubItems.Add(CInt(rs.Fields("numobjects").Value).ToString("#,##0"))
                Else
                    lvi.SubItems.Add("0")
                End If
                ListView1.Items.Add(lvi)
                rs.MoveNext()
            Loop

        Catch ex As Exception
            MsgBox("Failed to load document list. Error Description=" & ex.Message)
        Finally
            ' EndUpdate runs in Finally so the grid repaints even when loading fails partway.
            ListView1.EndUpdate()
            If rs IsNot Nothing Then
                If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
                rs = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Header of the column last sorted; its text carries a two-character "&gt; " or "&lt; " prefix
    ''' that must be stripped before another column is marked.
    ''' </summary>
    Private p As ColumnHeader
    ''' <summary>
    ''' Clicking the same column toggles direction, any other column starts ascending. Example:
    ''' first click on Doc ID sets "&gt; Doc ID" ascending, a second click sets "&lt; Doc ID"
    ''' descending, a third returns to ascending.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        Dim aColumn As ColumnHeader = sender.Columns(e.Column)
        Dim Order As SortOrder
        ListView1.ShowGroups = False
        If p Is Nothing Then
            Order = SortOrder.Ascending
        Else
            If aColumn.Equals(p) Then
                If p.Text.StartsWith("> ") Then
                    Order = SortOrder.Descending
                Else
                    Order = SortOrder.Ascending
                End If
            Else
                Order = SortOrder.Ascending
            End If
            ' Removes the previous marker so headers never accumulate prefixes; this relies on
            ' every header stored in p having been given one.
            p.Text = p.Text.Substring(2)
        End If
        p = aColumn
        If Order = SortOrder.Ascending Then
            p.Text = "> " + p.Text
        Else
            p.Text = "< " + p.Text
        End If
        ' Create the comparer which takes care of the sorting
        ' It will use the clicked column as well as the order as parameters
        Dim LvwColumnSorter As New ListViewComparer(e.Column, Order)
        ' One flag per column, AppFieldCount + 2 in all. With three fields the array has five
        ' entries: index 0 (Doc ID) and index 4 (Page Count) compare as numbers, indices 1 to 3 as
        ' text.
        LvwColumnSorter.NumericFields = New Boolean((AppFieldCount + 3) - 1) {}
        LvwColumnSorter.NumericFields(0) = True
        LvwColumnSorter.NumericFields(1) = False
        For index = 0 To AppFieldCount - 1
            LvwColumnSorter.NumericFields(2 + index) = False
        Next
        LvwColumnSorter.NumericFields(AppFieldCount + 1) = True
        LvwColumnSorter.DateFields = New Boolean((AppFieldCount + 3) - 1) {}
        LvwColumnSorter.DateFields(0) = False
        LvwColumnSorter.DateFields(1) = False
        For index = 0 To AppFieldCount - 1
            LvwColumnSorter.DateFields(2 + index) = False
        Next
        LvwColumnSorter.DateFields(AppFieldCount + 2) = False
        sender.ListViewItemSorter = LvwColumnSorter
        sender.Sort()
    End Sub

    ''' <summary>
    ''' Rebuilds the detail text for every selected document from the audit log and, where present,
    ''' the index modification table; the form is disabled with a wait cursor until all selected
    ''' items are processed.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.SelectedItems.Count = 0 Then
            txtDetails.Text = "Please select an item for more details."
            tbViewDoc.Enabled = False
        Else
            txtDetails.Text = ""
            tbViewDoc.Enabled = True
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim AppID As Integer = _AppNamesToID(txtAppName.Text)
            Dim UserIDToName As New Dictionary(Of Integer, String)
            Dim rs As ADODB.Recordset
            Try
                rs = _AdoCon.Execute("select usrid,usrnam,fullnam,domnam from ae_login")
                Do While Not rs.EOF
                    If Not IsDBNull(rs.Fields(2).Value) Then
                        UserIDToName.Add(rs.Fields(0).Value, rs.Fields(2).Value)
                    ElseIf Not IsDBNull(rs.Fields(3).Value) Then
                        UserIDToName.Add(rs.Fields(0).Value, rs.Fields(3).Value & "\" & rs.Fields(1).Value)
                    Else
                        UserIDToName.Add(rs.Fields(0).Value, rs.Fields(1).Value)
                    End If
                    rs.MoveNext()
                Loop
            Catch ex As Exception
                MsgBox("Failed to get list of user ids from ApplicationXtender. Description = " & ex.Message)
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                rs = Nothing
                Exit Sub
            End Try

            For Each lvi As ListViewItem In ListView1.SelectedItems
                Dim DocID As Integer = Integer.Parse(lvi.Tag)
                ' Events are read oldest first so the text reads as a timeline; timestamps are
                ' converted from UTC to local time for display.
                rs = _AdoCon.Execute("select * from ae_audit where appid=" & AppID.ToString & " and DocID=" & DocID.ToString & " order by tsstamp ASC")
                Dim sb As New System.Text.StringBuilder(30)
                sb.Append("Audit History for DocID: " & DocID & vbCrLf & vbCrLf)
                If rs.EOF Then
                    sb.AppendLine("There are not audit events found for this document." & vbCrLf)
                End If
                Do While Not rs.EOF
                    ' When an event's user ID is not in ae_login, the line omits the user and
                    ' names only the workstation.
                    If UserIDToName.ContainsKey(rs.Fields("usrid").Value) Then
                        sb.Append(EventNameByID(rs.Fields("eventid").Value).ToString & " Occured at " & UTCtoLocal(rs.Fields("tsstamp").Value).ToString & " by user '" & UserIDToName(rs.Fields("usrid").Value) & "' on workstation '" & rs.Fields("wsname").Value.ToString & "'" & vbCrLf)
                    Else
                        sb.Append(EventNameByID(rs.Fields("eventid").Value).ToString & " Occured at " & UTCtoLocal(rs.Fields("tsstamp").Value).ToString & " on workstation name '" & rs.Fields("wsname").Value.ToString & "'" & vbCrLf)
                    End If
                    If Not IsDBNull(rs.Fields("atdesc").Value) Then
                        sb.AppendLine(ControlChars.Tab & ControlChars.Tab & rs.Fields("atdesc").Value.ToString)
                    End If
                    sb.AppendLine()
                    rs.MoveNext()
                Loop
                rs.Close()

                Try
                    ' A missing IM_IndexMod_<AppID> table makes this query throw, and the Catch
                    ' reports that tracking is not enabled instead of failing the whole detail
                    ' view.
                    rs = _AdoCon.Execute("select * from IM_IndexMod_" & AppID.ToString & " where docid=" & DocID.ToString & " order by tsstamp ASC")
                    If Not rs.EOF Then
                        Dim FieldNameIndex As Integer = 0
                        Dim ModifiedFieldIndexToName As New Dictionary(Of Integer, String)
                        ' Field names are numbered 1..n in colnum order, matching the fieldN
                        ' positions used in the modification rows.
                        Dim FieldRS As ADODB.Recordset = _AdoCon.Execute("select coldesc from ae_adefs where appid=" & AppID.ToString & " order by colnum")
                        Do While Not FieldRS.EOF
                            FieldNameIndex += 1
                            ModifiedFieldIndexToName.Add(FieldNameIndex, FieldRS.Fields(0).Value.ToString.TrimEnd)
                            FieldRS.MoveNext()
                        Loop
                        FieldRS.Close()
                        FieldRS = Nothing
                        sb.AppendLine("Index Modification History for DocID: " & DocID.ToString)
                        ' Each row (ID, DocID, Tsstamp, PrevValue1..n) holds the values before that
                        ' change; the values after it are the next row's, or the document's current ones.
                        Dim Rows As New List(Of Object())
                        Do While Not rs.EOF
                            Dim Row(rs.Fields.Count - 1) As Object
                            For n As Integer = 0 To rs.Fields.Count - 1
                                Row(n) = rs.Fields(n).Value
                            Next
                            Rows.Add(Row)
                            rs.MoveNext()
                        Loop
                        ' The current values are appended as a final pseudo-row laid out like the
                        ' history rows (fields from index 3), so the last recorded change can be
                        ' compared against today's values. If the document no longer exists, its
                        ' fields count as null.
                        Dim CurRs As ADODB.Recordset = Query("select * from ae_dt" & AppID.ToString & " where docid=?", DocID)
                        Dim Current(2 + FieldNameIndex) As Object
                        For n As Integer = 1 To FieldNameIndex
                            Current(2 + n) = If(CurRs.EOF, DBNull.Value, CurRs.Fields("field" & n).Value)
                        Next
                        Rows.Add(Current)
                        CurRs.Close()
                        ' Each row is compared with the next one field by field, after nulls
                        ' become empty strings and spaces are trimmed. Example: history rows with
                        ' previous values X at t1 and Y at t2, and current value Z, produce
                        ' "changed from 'X' on t1" and "changed from 'Y' on t2". The pseudo-row's
                        ' timestamp slot is never read, because it is only ever the later row of a
                        ' pair.
                        For r = 0 To Rows.Count - 2
                            For i = 1 To FieldNameIndex
                                Dim origIdx As Integer = 2 + i
                                If Not ReplaceDBNull(Rows(r)(origIdx), "").ToString.Trim = ReplaceDBNull(Rows(r + 1)(origIdx), "").ToString.Trim Then
                                    sb.AppendLine(ControlChars.Tab & ControlChars.Tab & ModifiedFieldIndexToName(i.ToString) & " was changed from '" & Rows(r)(origIdx).ToString.Trim & "' on " & Rows(r)(2).ToString)
                                End If
                            Next i
                        Next r
                    Else
                        sb.Append("There is no Index Modification History for DocID: " & DocID.ToString)
                    End If
                Catch ex As Exception
                    sb.AppendLine("Index modification tracking is not enabled for this application.")
                Finally
                    If rs IsNot Nothing Then
                        If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
                    End If
                End Try

                ' Text for each selected document is appended, so a multi-selection shows all
                ' histories one after another.
                txtDetails.Text &= sb.ToString & vbCrLf & vbCrLf
                sb = Nothing
            Next

            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' Builds a condition from the criteria dialog, joining each entry with AND, and keeps it in
    ''' LastSQL so the refresh button reruns the same search.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim frm As New frmDocSearchCriteria
        Dim AppID As Integer = _AppNamesToID(txtAppName.Text)

        frm.LoadFields(txtAppName.Text)
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            Dim sql As String = ""

            For Each qd In frm.QueryData
                If sql <> "" Then sql &= " AND "
                sql &= ConvertSearchToSQL(qd)
            Next

            LastSQL = sql
            Try
                RefreshDocList(sql)
            Catch ex As Exception
                MsgBox("Failed to find documents with the entered search criteria. Description = " & ex.Message)
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Opens the first selected document in the ApplicationXtender client through COM, first
    ''' attaching to a running instance with GetObject and only then starting a new one with
    ''' CreateObject.
    ''' </summary>
    Private Sub tbViewDoc_Click(sender As Object, e As EventArgs) Handles tbViewDoc.Click
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Dim AppXtender As AEX32.Application,
            AppXCabLet As AEX32.UIAppl
        Try
            AppXtender = GetObject(, "ApplicationXtender.Application")
            Debug.WriteLine("GetObject returned: " & IIf(AppXtender Is Nothing, "False", "True"))
        Catch ex As Exception
        End Try

        If AppXtender Is Nothing Then
            Try
                AppXtender = CreateObject("ApplicationXtender.Application")
                Debug.WriteLine("CreateObject returned: " & IIf(AppXtender Is Nothing, "False", "True"))
            Catch ex As Exception
            End Try
        End If

        ' Without a COM connection the form closes and the whole application exits.
        If AppXtender Is Nothing Then
            MsgBox("Could not open document. Failed to connect to ApplicationXtender interface.")
            Me.Close()
            Application.Exit()
        Else
            Try
                AppXtender.Visible = True
                Application.DoEvents()
                ' Logon is called with empty credentials, and LoggedIn is checked afterwards to
                ' see whether a session exists.
                AppXtender.Logon("", "")
                Application.DoEvents()
                If Not AppXtender.LoggedIn Then
                    MsgBox("Could not open document. User not logged into ApplicationXtender.")
                    Me.Close()
                    Application.Exit()
                    Exit Sub
                End If

                ' The application is looked up by the name shown in the combo, so that name must
                ' match the client's application name exactly.
                AppXCabLet = AppXtender.UIAppls.Item(Me.txtAppName.Text)
                If AppXCabLet Is Nothing Then
                    MsgBox("Could not open document. Specified Application Does Not Exist.")
                    Me.Enabled = True
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If

                AppXCabLet.OpenDocument(Integer.Parse(ListView1.SelectedItems(0).Tag))
            Catch ex As Exception
                MsgBox("Failed to launch document. Description=" & ex.Message)
            End Try
            ' Both COM references are passed to UnloadObject after the open attempt, whether or
            ' not it raised an error.
            UnloadObject(AppXCabLet)
            UnloadObject(AppXtender)
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub frmRetentionReview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshAppList()
    End Sub

    ''' <summary>
    ''' Condition used by the last search, reused by the refresh button; an empty value lists
    ''' documents with no filter.
    ''' </summary>
    Dim LastSQL As String = ""
    ''' <summary>
    ''' Refresh reloads the grid with the last search condition for whichever application is now
    ''' selected.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        RefreshDocList(LastSQL)
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Changing application clears the grid and the details, because the columns and document IDs
    ''' belong to the previous application; the search and refresh buttons are enabled only while an
    ''' application name is present.
    ''' </summary>
    Private Sub txtAppName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtAppName.SelectedIndexChanged
        ListView1.Clear()
        txtDetails.Text = ""
        If txtAppName.Text.Length > 0 Then
            Me.ToolStripButton3.Enabled = True
            Me.ToolStripButton1.Enabled = True
        Else
            Me.ToolStripButton3.Enabled = False
            Me.ToolStripButton1.Enabled = False
        End If
    End Sub

    Private Sub txtAppName_Click(sender As Object, e As EventArgs) Handles txtAppName.Click
    End Sub
End Class
