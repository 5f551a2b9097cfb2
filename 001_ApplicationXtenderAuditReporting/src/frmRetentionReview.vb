Imports ADODB
Imports MigrationMaster
Imports ApplicationXtender_Audit_Reporting.modMain
Public Class frmRetentionReview

    ''' <summary>
    ''' Rebuilds the application combo from the ids in _AppsWithRetention, turning each id into a
    ''' display name through _AppIDsToName keyed by the id's string form. Any exception is
    ''' swallowed, so a failed lookup stops the loop and leaves the names added so far in the list.
    ''' </summary>
    Friend Sub RefreshAppList()
        Dim NewRs As Recordset
        NewRs = New Recordset
        Dim AppId As Integer
        Try
            txtAppName.Items.Clear()
            For Each AppId In _AppsWithRetention
                txtAppName.Items.Add(_AppIDsToName.Item(AppId.ToString))
            Next

            ' With exactly one application the entry is pre-selected. Setting SelectedIndex from
            ' -1 to 0 raises SelectedIndexChanged, and that handler goes on to load the document
            ' list.
            If txtAppName.Items.Count = 1 Then
                txtAppName.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works in two phases: first it builds the list columns from the application's field
    ''' definitions in ae_adefs, then it fills rows from IM_RetentionReview joined to that
    ''' application's ae_dt table. The final column layout is Date Deleted, Doc ID, one column per
    ''' field, then Page Count. A non-empty SearchCriteria is appended as an extra AND condition;
    ''' Nothing or an empty string gives the unfiltered list.
    ''' </summary>
    Friend Sub RefreshDocList(Optional ByVal SearchCriteria As String = Nothing)
        Dim NewRs As Recordset
        Dim RsInner As Recordset

        Dim Histrecno2 As Integer
        Dim Histrecno1 As String

        Dim listitem As ListViewItem

        Dim FieldDescriptions As List(Of Integer)

        Dim HasHistField As Boolean = False
        Dim HistoryFieldIndex As Integer
        Dim ReferenceFields As Dictionary(Of String, Object)

        Dim AppId As Integer

        FieldDescriptions = New List(Of Integer)
        ReferenceFields = New Dictionary(Of String, Object)

        ' The id is resolved before either Try block, so a failure here propagates to the caller
        ' before the list is touched.
        AppId = CInt(_AppNamesToID.Item(txtAppName.Text))

        ListView1.BeginUpdate()
        ListView1.Clear()
        ' AppFieldCount is rebuilt below and later read by ListView1_ColumnClick to size its
        ' per-column type arrays, so it must match the columns created here.
        AppFieldCount = 0

        Try
            ListView1.Columns.Clear()
            ListView1.Columns.Add("Date Deleted", 180)

            ListView1.Columns.Add("Doc ID", 50)

            ' Ordering by colnum makes the running counter line up with the data column names. For
            ' example, the third definition row gives AppFieldCount 3, and its values are later
            ' read from "field3".
            NewRs = _AdoCon.Execute("select coldesc,flags from ae_adefs where appid=" & AppId.ToString & " order by colnum")
            While Not NewRs.EOF
                AppFieldCount += 1
                ListView1.Columns.Add(NewRs.Fields(0).Value.ToString.TrimEnd, 200)
                ' A definition with flag bit 64 set marks the history field. If several rows carry
                ' the bit, the last one wins.
                If ((CInt(NewRs.Fields(1).Value) And 64) = 64) Then
                    HasHistField = True
                    HistoryFieldIndex = AppFieldCount
                End If
                ' Fields with flag bit 128 set are recorded by position. Their values come from
                ' the ae_rf reference table instead of the document row.
                If ((CInt(NewRs.Fields(1).Value) And 128) = 128) Then
                    FieldDescriptions.Add(AppFieldCount)
                End If
                NewRs.MoveNext()
            End While

            ListView1.Columns.Add("Page Count", 100)

        Catch ex As Exception
            MsgBox("Failed to create table columns. Error Description=" & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
        Finally
            If Not NewRs Is Nothing Then
                If Not NewRs.State = ObjectStateEnum.adStateClosed Then NewRs.Close()
                NewRs = Nothing
            End If
        End Try


        ' The same join is issued in each database dialect, with the 2000-row cap written as TOP,
        ' ROWNUM or LIMIT. In every branch, only review rows with reason 3 for this application
        ' are returned.
        Try
            Select Case GetDBType()
                Case Is = DBTypes.SQL, DBTypes.Access
                    If Not SearchCriteria Is Nothing AndAlso SearchCriteria.Length > 0 Then
                        NewRs = _AdoCon.Execute("select top 2000 * from IM_RetentionReview as tbl1 inner join ae_dt" & AppId.ToString & " as tbl2 on tbl2.docid=tbl1.docid where tbl1.appid=" & AppId.ToString & " and tbl1.reason=3 and " & SearchCriteria)
                    Else
                        NewRs = _AdoCon.Execute("select top 2000 * from IM_RetentionReview as tbl1 inner join ae_dt" & AppId.ToString & " as tbl2 on tbl2.docid=tbl1.docid where tbl1.appid=" & AppId.ToString & " and tbl1.reason=3")
                    End If
                Case Is = DBTypes.Oracle
                    If Not SearchCriteria Is Nothing AndAlso SearchCriteria.Length Then
                        NewRs = _AdoCon.Execute("select * from IM_RetentionReview tbl1 inner join ae_dt" & AppId.ToString & " tbl2 on tbl2.docid=tbl1.docid where tbl1.appid=" & AppId.ToString & " and tbl1.reason=3 and " & SearchCriteria & " and ROWNUM<=2000")
                    Else
                        NewRs = _AdoCon.Execute("select * from IM_RetentionReview tbl1 inner join ae_dt" & AppId.ToString & " tbl2 on tbl2.docid=tbl1.docid where tbl1.appid=" & AppId.ToString & " and tbl1.reason=3 and ROWNUM<=2000")
                    End If
                Case Is = DBTypes.MySql
                    If Not SearchCriteria Is Nothing AndAlso SearchCriteria.Length Then
                        NewRs = _AdoCon.Execute("select * from IM_RetentionReview as tbl1 inner join ae_dt" & AppId.ToString & " as tbl2 on tbl2.docid=tbl1.docid where tbl1.appid=" & AppId.ToString & " and tbl1.reason=3 and " & SearchCriteria & " LIMIT 2000;")
                    Else
                        NewRs = _AdoCon.Execute("select * from IM_RetentionReview as tbl1 inner join ae_dt" & AppId.ToString & " as tbl2 on tbl2.docid=tbl1.docid where tbl1.appid=" & AppId.ToString & " and tbl1.reason=3 LIMIT 2000;")
                    End If

            End Select

            ListView1.Items.Clear()

            While Not NewRs.EOF
                listitem = New ListViewItem
                ' The stored tsstamp is converted from UTC to local time before being shown in
                ' column 0.
                listitem.Text = modTimeHelpers.UTCtoLocal(NewRs.Fields("tsstamp").Value).ToString
                ' Tag holds the DocID as a string. The purge, unflag, details and view handlers
                ' all read the document id back from it.
                listitem.Tag = CStr(NewRs.Fields("DocID").Value)
                listitem.Name = NewRs.Fields("DocID").Value


                listitem.SubItems.Add(NewRs.Fields("DocID").Value.ToString)

                ' When a history field exists, the reference-table row whose history field matches
                ' this document's value is loaded into ReferenceFields. This only happens when
                ' that value differs from Histrecno1.
                If HasHistField Then
                    Try
                        If Not Histrecno1 = NewRs.Fields("field" & HistoryFieldIndex.ToString).Value.ToString Then
                            ReferenceFields.Clear()
                            RsInner = _AdoCon.Execute("select * from ae_rf" & AppId.ToString & " where field" & HistoryFieldIndex & "='" & NewRs.Fields("field" & HistoryFieldIndex).Value.ToString.Replace("'", "''") & "'")
                            For Histrecno2 = 0 To FieldDescriptions.Count - 1
                                ' Copies the first FieldDescriptions.Count columns after column 0,
                                ' keyed by column name. For example, with two description fields,
                                ' columns 1 and 2 of the ae_rf row are stored under their names,
                                ' such as "field1".
                                ReferenceFields.Add(RsInner.Fields(Histrecno2 + 1).Name, RsInner.Fields(Histrecno2 + 1).Value)
                            Next
                            RsInner.Close()
                            RsInner = Nothing
                        End If
                        ' Each field column is filled either from the reference dictionary (for
                        ' description fields) or from the document row. DBNull becomes an empty
                        ' cell, and trailing spaces are trimmed.
                        For Histrecno2 = 1 To AppFieldCount
                            If FieldDescriptions.Contains(Histrecno2) Then
                                If Not IsDBNull(ReferenceFields.Item("field" & Histrecno2.ToString)) Then
                                    listitem.SubItems.Add(ReferenceFields.Item("field" & Histrecno2.ToString).ToString.TrimEnd)
                                Else
                                    listitem.SubItems.Add("")
                                End If
                            Else
                                If Not IsDBNull(NewRs.Fields("field" & Histrecno2.ToString).Value) Then
                                    listitem.SubItems.Add(NewRs.Fields("field" & Histrecno2.ToString).Value.ToString.TrimEnd)
                                Else
                                    listitem.SubItems.Add("")
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        ' On any failure the item gets a single extra empty cell. It keeps
                        ' whatever cells were already added for that row.
                        modLogging.LogEvent("Failed to lookup key reference values for DocID " & listitem.Tag & ". Description = " & ex.Message, modLogging.LogLevel.Standard)
                        listitem.SubItems.Add("")
                    End Try
                Else
                    For Histrecno2 = 1 To AppFieldCount
                        If Not IsDBNull(NewRs.Fields("field" & Histrecno2.ToString).Value) Then
                            listitem.SubItems.Add(NewRs.Fields("field" & Histrecno2.ToString).Value.ToString.TrimEnd)
                        Else
                            listitem.SubItems.Add("")
                        End If
                    Next
                End If

                ' Page count is shown with thousands separators; for example, 12345 becomes
                ' "12,345". A null count shows as "0".
                If Not IsDBNull(NewRs.Fields("numobjects").Value) Then
                    listitem.SubItems.Add(CInt(NewRs.Fields("numobjects").Value).ToString("#,##0"))
                Else
                    listitem.SubItems.Add("0")
                End If


                ListView1.Items.Add(listitem)
                NewRs.MoveNext()
            End While

        Catch ex As Exception
            MsgBox("Exception occured updating list of documents under retention review. Description=" & ex.Message)
        Finally
            ListView1.EndUpdate()
            If Not NewRs Is Nothing Then
                If Not NewRs.State = ObjectStateEnum.adStateClosed Then NewRs.Close()
                NewRs = Nothing
            End If
        End Try
        ListView1.EndUpdate()
        ' The action buttons stay disabled after a reload until ListView1_SelectedIndexChanged
        ' sees a selection.
        tbChangeRetention.Enabled = False
        tbPurgeDocument.Enabled = False
        tbViewDoc.Enabled = False

        ' Sizes the list and the details box to fill their split panels, leaving a 3-pixel margin.
        ' For example, with an 800-pixel-wide Panel1 the list starts at left 3 and is 797 wide.
        ListView1.Scrollable = True
        ListView1.Left = 3
        ListView1.Top = ToolStrip1.Top + ToolStrip1.Height + 3
        ListView1.Width = SplitContainer1.Panel1.Width - ListView1.Left
        ListView1.Height = SplitContainer1.Panel1.Height - ListView1.Top
        txtDetails.Left = 3
        txtDetails.Top = 3
        txtDetails.Width = SplitContainer1.Panel2.Width - txtDetails.Left
        txtDetails.Height = SplitContainer1.Panel2.Height - txtDetails.Top
    End Sub

    ''' <summary>
    ''' Number of application field columns built by the last RefreshDocList call. It is shared with
    ''' the column sorter.
    ''' </summary>
    Private AppFieldCount As Integer = 0
    ''' <summary>
    ''' Re-runs the last search criteria stored in lastsql. Before any search, lastsql is Nothing,
    ''' which gives the unfiltered list.
    ''' </summary>
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        RefreshDocList(lastsql)
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Changing the application clears the list and the details box. An empty name disables the
    ''' search, refresh and export buttons; otherwise they are enabled and the list is reloaded.
    ''' </summary>
    Private Sub txtAppName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtAppName.SelectedIndexChanged
        ListView1.Clear()
        txtDetails.Text = ""
        If txtAppName.Text = "" Then
            ToolStripButton1.Enabled = False
            ToolStripButton3.Enabled = False
            ToolStripButton2.Enabled = False
        Else
            ToolStripButton1.Enabled = True
            ToolStripButton3.Enabled = True
            ToolStripButton2.Enabled = True

            RefreshDocList()
        End If
    End Sub

    ''' <summary>
    ''' For each checked document, first inserts a reason-4 row stamped with the current local time,
    ''' then deletes that document's review rows with reason below 4. An exception stops the loop,
    ''' so documents processed before it keep their changes.
    ''' </summary>
    Private Sub tbPurgeDocument_Click(sender As Object, e As EventArgs) Handles tbPurgeDocument.Click
        Dim InsertSQL As String
        Dim sql As String

        Dim selItem As ListViewItem

        If ListView1.CheckedItems.Count <= 0 Then
            MsgBox("You must 'check' at least one item in order to perform this action.")
            Exit Sub
        End If

        If MsgBox("Are you sure you want to permanently delete the checked items?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False

        ' On Oracle the ID comes from the IM_RR_SEQ sequence. The other branches leave ID out of
        ' the column list.
        If _DbType = DBTypes.Oracle Then
            InsertSQL = "insert into IM_RetentionReview(ID,AppId,Reason,tsstamp,DocID) values(IM_RR_SEQ.NEXTVAL," & _AppNamesToID(txtAppName.Text) & ",4,"
        Else
            InsertSQL = "insert into IM_RetentionReview(AppId,Reason,tsstamp,DocID) values(" & _AppNamesToID(txtAppName.Text) & ",4,"

        End If

        sql = "delete from IM_RetentionReview where Reason<4 and AppId=" & _AppNamesToID(txtAppName.Text) & " and DocId="

        ' Access date literals are wrapped in # characters, while other databases get a quoted
        ' string. Both use the yyyy-MM-dd HH:mm:ss format.
        If _DbType = DBTypes.Access Then
            InsertSQL = InsertSQL & "#" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "#,"
        Else
            InsertSQL = InsertSQL & "'" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "',"
        End If
        Try
            For Each selItem In ListView1.CheckedItems
                ' InsertSQL ends with a comma after the timestamp, so appending the DocID and ")"
                ' completes the values list.
                _AdoCon.Execute(InsertSQL & selItem.Tag.ToString & ")")
                _AdoCon.Execute(sql & selItem.Tag.ToString)
            Next
            MsgBox("Items have been marked for purging.")
        Catch ex As Exception
            MsgBox("An exception occured while marking items for purging. Description=" & ex.Message)
        End Try

        ' The refresh after purging is always unfiltered, whatever lastsql holds.
        RefreshDocList()
        Me.Cursor = Cursors.Default
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Deletes the reason-3 review rows for every checked document in one statement. For example,
    ''' checked DocIDs 12 and 40 build "12,40," which is trimmed to "12,40" and used in "DocID in
    ''' (12,40)".
    ''' </summary>
    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles tbChangeRetention.Click
        Dim sql As String
        Dim selItem As ListViewItem
        Dim inClause As String
        Dim IsMonitored As Boolean
        Dim AppId As Integer

        If ListView1.CheckedItems.Count <= 0 Then
            MsgBox("You must 'check' at least one item in order to perform this action.")
            Exit Sub
        End If

        If MsgBox("Are you sure you want to remove retention review flag on the checked items?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        AppId = _AppNamesToID.Item(txtAppName.Text)
        IsMonitored = _AppsWithRetention.Contains(AppId.ToString)

        Try
            inClause = ""

            For Each selItem In ListView1.CheckedItems
                inClause = inClause & selItem.Tag.ToString & ","
            Next
            inClause = inClause.TrimEnd(","c)

            sql = ""
            ' On SQL Server, a SET CONTEXT_INFO statement is placed in the same batch ahead of the
            ' delete, so the delete runs with that session context value set.
            If _DbType = DBTypes.SQL Then sql = "SET Context_Info 0x53535" & vbNewLine

            sql = sql & "delete from IM_RetentionReview where Reason=3 and AppID=" & AppId.ToString & " and DocID in (" & inClause & ")"

            _AdoCon.Execute(sql)

            MsgBox("Items have been unflagged.")
        Catch ex As Exception
            MsgBox("An exception occured while restoring items. Description=" & ex.Message)
        End Try

        RefreshDocList()
    End Sub

    ''' <summary>
    ''' The static m_SortingColumn remembers the last sorted header across clicks. Its "&gt; " or
    ''' "&lt; " text prefix records the current direction: clicking the same column again flips it,
    ''' and clicking a new column starts ascending. The old prefix is stripped with Substring(2)
    ''' before the new one is applied.
    ''' </summary>
    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        Static m_SortingColumn As ColumnHeader
        Dim new_sorting_column As ColumnHeader
        Dim cur_order As SortOrder
        Dim comparer As ListViewComparer
        Dim iCol As Integer

        'Get the new sorting column.
        new_sorting_column = sender.Columns(e.Column)
        ListView1.ShowGroups = False

        ' Figure out the new sorting order.
        If m_SortingColumn Is Nothing Then
            ' New column. Sort ascending.
            cur_order = SortOrder.Ascending
        Else
            ' See if this is the same column.
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
                If (m_SortingColumn.Text.StartsWith("> ")) Then
                    cur_order = SortOrder.Descending
                Else
                    cur_order = SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                cur_order = SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        ' Display the new sort order.
        m_SortingColumn = new_sorting_column
        If cur_order = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        comparer = New ListViewComparer(e.Column, cur_order)

        ' Sort.
        comparer.NumericFields = New Boolean(AppFieldCount + 2) {}
        comparer.NumericFields(0) = False

        comparer.NumericFields(1) = True
        For iCol = 0 To AppFieldCount - 1
            comparer.NumericFields(2 + iCol) = False
        Next
        comparer.NumericFields(AppFieldCount + 2) = True

        comparer.DateFields = New Boolean(AppFieldCount + 2) {}
        comparer.DateFields(0) = True

        comparer.DateFields(1) = False
        For iCol = 0 To AppFieldCount - 1
            comparer.DateFields(2 + iCol) = False
        Next
        comparer.DateFields(AppFieldCount + 2) = False
        ' sender is ListView1 here. Assigning the sorter and calling Sort reorders the rows using
        ' the comparer built above.
        sender.ListViewItemSorter = comparer
        sender.Sort()
    End Sub

    ''' <summary>
    ''' With a selection, the action buttons are enabled and the details box lists the BIN file
    ''' paths of each selected document. With no selection, the buttons are disabled and a prompt is
    ''' shown instead.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Dim RsInner As Recordset
        Dim SelectedItem As ListViewItem

        Dim DocId As Integer
        Dim AppId As Integer

        If ListView1.SelectedItems.Count = 0 Then
            txtDetails.Text = "Please select an item for more details."
            tbChangeRetention.Enabled = False
            tbPurgeDocument.Enabled = False
            tbViewDoc.Enabled = False
        Else
            txtDetails.Text = ""
            tbChangeRetention.Enabled = True
            tbPurgeDocument.Enabled = True
            tbViewDoc.Enabled = True

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            AppId = _AppNamesToID.Item(txtAppName.Text)
            For Each SelectedItem In ListView1.SelectedItems
                Try
                    DocId = Integer.Parse(SelectedItem.Tag)

                    txtDetails.Text &= "BIN files associated with document " & DocId.ToString & ":" & vbNewLine & vbNewLine
                    ' Applications present in _AppsWithRetention read their file rows from the
                    ' ae_dlsd table; the others use the ae_dl table.
                    If _AppsWithRetention.Contains(AppId) Then
                        RsInner = _AdoCon.Execute("select * from ae_dlsd" & AppId.ToString & " where DocID=" & DocId.ToString)
                    Else
                        RsInner = _AdoCon.Execute("select * from ae_dl" & AppId.ToString & " where DocID=" & DocId.ToString)
                    End If

                    While Not RsInner.EOF
                        ' Each path is built as the PathsById entry for pathid, then the
                        ' application name, then the path that ComputeBinPath derives from
                        ' objectid, joined with backslashes.
                        txtDetails.Text &= "   " & modMain.PathsById.Item(RsInner.Fields("pathid").Value.ToString) & "\" & txtAppName.Text & "\" & modMain.ComputeBinPath(RsInner.Fields("objectid").Value) & vbNewLine
                        RsInner.MoveNext()
                    End While

                    RsInner.Close()

                    txtDetails.Text &= vbNewLine & vbNewLine
                Catch ex As Exception
                    ' An error for one document is written into the details text, and the loop
                    ' continues with the next selected item.
                    txtDetails.Text &= "  Exception occured getting BIN files. Details = " & ex.Message
                    txtDetails.Text &= vbNewLine & vbNewLine
                End Try
            Next
            Me.Enabled = True
            Me.Cursor = Cursors.Default


        End If
    End Sub

    ''' <summary>
    ''' Opens the criteria dialog for the current application and joins each returned clause,
    ''' converted by ConvertSearchToSQL, with " AND ". For example, clauses A and B give "A AND B".
    ''' The result filters the list and is saved in lastsql for the refresh button.
    ''' </summary>
    Private Sub ToolStripButton1_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Dim A As frmDocSearchCriteria
        Dim WhereClause As String
        If txtAppName.Text = "" Then
            MsgBox("Please first select an application to search.")
            Exit Sub
        End If

        A = New frmDocSearchCriteria
        A.LoadFields(txtAppName.Text)
        If A.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            WhereClause = ""
            ' Zero clauses leave WhereClause empty, which RefreshDocList treats as no filter.
            For Each SingleClause As MigrationMaster.Objects.QueryData In A.QueryData
                If WhereClause <> "" Then WhereClause &= " AND "
                WhereClause &= modMain.ConvertSearchToSQL(SingleClause)
            Next
            RefreshDocList(WhereClause)
            lastsql = WhereClause
            Me.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Dim lastsql As String
    ''' <summary>
    ''' Attaches to a running instance of the COM automation server if one exists, otherwise starts
    ''' one. It then logs on with empty credentials and opens the first selected document in the
    ''' application whose name is in the combo.
    ''' </summary>
    Private Sub tbViewDoc_Click(sender As Object, e As EventArgs) Handles tbViewDoc.Click
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        Dim AppXApp As AEX32.UIAppl = Nothing
        Dim AppX As AEX32.Application = Nothing

        Try
            ' GetObject with only a class name binds to an already running instance. The exception
            ' raised when none is running is caught so that CreateObject can be tried next.
            AppX = GetObject(, "ApplicationXtender.Application")
            Debug.WriteLine("GetObject returned: " & IIf(AppX Is Nothing, "False", "True"))
        Catch ex As Exception
            'error 429 expected if not already running
        End Try

        If AppX Is Nothing Then
            Try
                AppX = CreateObject("ApplicationXtender.Application", "")
                Debug.WriteLine("CreateObject returned: " & IIf(AppX Is Nothing, "False", "True"))
            Catch ex As Exception

            End Try
        End If

        If AppX Is Nothing Then
            MsgBox("Could not open document. Failed to connect to ApplicationXtender interface.")
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Exit Sub
        End If


        Try
            AppX.Visible = True
            Application.DoEvents()

            AppX.Logon("", "")
            Application.DoEvents()
            ' If the logon did not succeed, the method stops here, re-enabling the form first.
            If Not AppX.LoggedIn Then
                MsgBox("Could not open document. User not logged into ApplicationXtender.")
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            AppXApp = AppX.UIAppls.Item(txtAppName.Text)
            If AppXApp Is Nothing Then
                MsgBox("Could not open document. Specified Application Does Not Exist.")
                Me.Enabled = True
                Me.Cursor = Cursors.Default

                Exit Sub
            End If

            ' Only the first selected item is opened. Its Tag is parsed back into the numeric
            ' DocID.
            AppXApp.OpenDocument(Integer.Parse(ListView1.SelectedItems(0).Tag))

        Catch ex As Exception
            MsgBox("Failed to launch document. Description=" & ex.Message)
        End Try

        ' These releases run after the Try block whether or not opening the document succeeded.
        UnloadObject(AppXApp)
        UnloadObject(AppX)

        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Writes the current list contents, including any sort order, through the CSV exporter,
    ''' passing an empty string as the second argument.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        modListViewExporter.Export_ListView2CSV(ListView1, "")
    End Sub

    Private Sub txtAppName_Click(sender As Object, e As EventArgs) Handles txtAppName.Click

    End Sub

    Private Sub frmRetentionReview_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
