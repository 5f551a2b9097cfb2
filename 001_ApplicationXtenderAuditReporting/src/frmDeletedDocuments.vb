Imports System.IO
Imports ADODB
Imports System.ComponentModel
Imports System.Reflection

''' <summary>
''' Shows documents and pages that were deleted from one application and recorded in that
''' application's IM_DeleteMod_&lt;id&gt;_Index and IM_DeleteMod_&lt;id&gt;_Files tables. The user
''' can restore checked items into the live ae_dt/ae_dl/ae_dlsd tables, or remove them for good
''' along with their BIN files on disk. One list view serves two modes, documents or pages, and the
''' mode is chosen by the tbShowDocs/tbShowPages pair.
''' </summary>
Public Class frmDeletedDocuments

    ''' <summary>
    ''' Set by RefreshDocList from the ae_adefs rows of the current application while it builds the
    ''' document-mode columns. The column sorter and the document restore both read it, so both
    ''' depend on the document list having been built for the application now selected.
    ''' </summary>
    Dim AppFieldCount As Integer = 0
    ''' <summary>
    ''' Holds the search criteria of the last document load that finished, so the refresh button
    ''' reloads with the same filter. It is written only after every row has loaded.
    ''' </summary>
    Dim LastSQL As String = ""

    ''' <summary>
    ''' Fills the application combo from _AppsWithExtendedDeleteAuditing, turning each numeric ID
    ''' into a display name through _AppIDsToName, which is keyed by the ID as a string. Any
    ''' exception is swallowed, so a lookup failure leaves the combo partly filled.
    ''' </summary>
    Friend Sub RefreshAppList()

        ' Load the application list
        Dim AppRS As Recordset = New Recordset
        Dim i As Integer
        Try

            txtAppName.Items.Clear()
            ' The loop variable is an Integer, so ToString produces the string key that the name
            ' dictionary expects.
            For Each i In _AppsWithExtendedDeleteAuditing
                txtAppName.Items.Add(_AppIDsToName(i.ToString))
            Next i

            ' With exactly one application the selection is made automatically, which raises
            ' SelectedIndexChanged and enables the toolbar without user action.
            If txtAppName.Items.Count = 1 Then txtAppName.SelectedIndex = 0
            ' The combo is enabled here only when it has at least one entry, so with no audited
            ' applications it keeps its designer state.
            If txtAppName.Items.Count > 0 Then txtAppName.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the columns and rows for whichever mode is checked. In document mode each row holds
    ''' date, reason, DocID, one column per application index field, then page count, and its Tag is
    ''' the DocID string. In page mode each row's Tag packs the page's keys for the delete and
    ''' detail handlers. If neither mode is checked, nothing is loaded.
    ''' </summary>
    Friend Sub RefreshDocList(Optional ByVal SearchCriteria As String = "")

        Dim SQL As String
        Dim RS As Recordset
        Dim SearchRS As Recordset
        Dim i As Integer
        Dim LookupFieldId As Integer
        Dim FoundLookup As Boolean = False
        Dim LookupList As List(Of Integer) = New List(Of Integer)
        Dim LookupValues As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        Dim LastDocId As String

        ' Converts the selected application name back to its numeric ID. The toolbar buttons that
        ' call this are enabled only while a name is selected.
        Dim ApplicationID As Integer = CInt(_AppNamesToID(txtAppName.Text))
        ' Paired with the EndUpdate calls in the Finally blocks of both mode branches, so the list
        ' repaints once after all rows are added.
        ListView1.BeginUpdate()

        If tbShowDocs.Checked Then


            ' Set up list view columns
            Try
                ' The columns are cleared and re-added on every call, because the number and names
                ' of the index field columns change with the application.
                ListView1.Columns.Clear()
                ListView1.Columns.Add("Date Deleted", 180)
                ListView1.Columns.Add("Reason", 140)
                ListView1.Columns.Add("Doc ID", 50)

                ' Determine the number of indexes in this application:
                AppFieldCount = 0
                ApplicationID = CInt(_AppNamesToID(txtAppName.Text))
                ' Ordering by colnum makes the nth row describe the column fieldN of the audit
                ' table, so AppFieldCount doubles as the field number used to read values later.
                RS = _AdoCon.Execute("select coldesc,flags from ae_adefs where appid=" & ApplicationID.ToString & " order by colnum")

                Do While Not RS.EOF

                    AppFieldCount = AppFieldCount + 1
                    ' Column descriptions come back padded with trailing spaces, which TrimEnd
                    ' removes before they become headers.
                    ListView1.Columns.Add(RS(0).Value.ToString.TrimEnd, 200)
                    ' A column whose flags include bit 64 becomes the lookup key field. If several
                    ' columns carry it, the last one read wins, because LookupFieldId is
                    ' overwritten.
                    If (CType(RS(1).Value, Integer) And 64) = 64 Then
                        FoundLookup = True
                        LookupFieldId = AppFieldCount
                    End If

                    ' Columns whose flags include bit 128 are collected in LookupList, and their
                    ' displayed values come from the ae_rf lookup table rather than from the audit
                    ' row.
                    If (CType(RS(1).Value, Integer) And 128) = 128 Then
                        LookupList.Add(AppFieldCount)
                    End If

                    RS.MoveNext()

                Loop

                ' Page Count is always the last column, at index AppFieldCount + 3, which the
                ' column sorter's flag arrays depend on.
                ListView1.Columns.Add("Page Count", 100)
            Catch ex As Exception
                ' The error is only shown, and the method goes on to load rows into whatever
                ' columns were created.
                MsgBox("Failed to create table columns. Error Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace)
            Finally
                ' Close and clean up
                If RS IsNot Nothing Then
                    ' Closing is attempted only on an open recordset, because ADO raises an error
                    ' when Close is called on a closed one.
                    If RS.State <> ObjectStateEnum.adStateClosed Then RS.Close()
                    RS = Nothing
                End If
            End Try

            Try

                Dim SearchSQL As String
                ' The 2000-row cap needs a different syntax for each engine: TOP for case 1,
                ' ROWNUM for case 3 and LIMIT for case 4. No other GetDBType value builds a
                ' statement, so the Execute below fails and the empty Catch ends the load.
                Select Case GetDBType()
                    Case 1 ' SQL Server
                        If SearchCriteria.Length > 0 Then
                            ' SearchCriteria is appended as a ready-made WHERE clause.
                            ' ToolStripButton1_Click builds it by joining ConvertSearchToSQL
                            ' results with AND.
                            SearchSQL = "select top 2000 * from IM_DeleteMod_" & ApplicationID.ToString & "_Index where " & SearchCriteria
                        Else
                            SearchSQL = "select top 2000 * from IM_DeleteMod_" & ApplicationID.ToString & "_Index"
                        End If

                    Case 3 ' Oracle
                        If SearchCriteria.Length > 0 Then
                            SearchSQL = "select * from IM_DeleteMod_" & ApplicationID.ToString & "_Index where " & SearchCriteria & " AND ROWNUM <=2000"
                        Else
                            SearchSQL = "select * from IM_DeleteMod_" & ApplicationID.ToString & "_Index where ROWNUM <=2000"
                        End If

                    Case 4 'MySQL
                        If SearchCriteria.Length > 0 Then
                            SearchSQL = "select * from IM_DeleteMod_" & ApplicationID.ToString & "_Index where " & SearchCriteria & " LIMIT 2000;"
                        Else
                            SearchSQL = "select * from IM_DeleteMod_" & ApplicationID.ToString & "_Index LIMIT 2000;"
                        End If

                End Select

                RS = _AdoCon.Execute(SearchSQL)

                ' Execute the SQL statement and load it into the list view
                ListView1.Items.Clear()
                Do While Not RS.EOF
                    Dim item As ListViewItem = New ListViewItem

                    ' The timestamp is stored in UTC and shown as local time. The sorter treats
                    ' column 0 as a date.
                    item.Text = UTCtoLocal(RS("tsstamp").Value).ToString

                    ' The Tag carries the DocID as a string. The delete, restore and detail
                    ' handlers parse it back with Integer.Parse.
                    item.Tag = CStr(RS("DocID").Value)
                    item.Name = RS("DocID").Value

                    ' Reason code 1 shows as a general deletion and 2 as retention. Any other
                    ' code, including a value that fails the cast, is not given its own label. A
                    ' failed cast raises instead.
                    Select Case CType(RS("ReasonCode").Value, Integer)

                        Case 1
                            item.SubItems.Add("General Deletion")

                        Case 2
                            item.SubItems.Add("Retention")

                        Case Else
                            item.SubItems.Add("Unknown")

                    End Select

                    ' The DocID is repeated as visible column 2 so that it can be sorted
                    ' numerically, since the Tag itself cannot be sorted.
                    item.SubItems.Add(RS("DocID").Value.ToString)
                    ' In lookup mode, fields flagged with bit 128 are filled from the ae_rf row
                    ' that matches this document's lookup key value. All other fields come from
                    ' the audit row as usual.
                    If FoundLookup Then

                        ' Setup Lookup / Autofill
                        Try
                            If LastDocId <> RS("field" & LookupFieldId.ToString).Value.ToString Then
                                LookupValues.Clear()
                                ' Fetches the ae_rf row whose lookup column equals this document's
                                ' key value. Single quotes in the value are doubled so that it
                                ' stays inside the SQL string literal.
                                SearchRS = _AdoCon.Execute("select * from ae_rf" & ApplicationID.ToString & " where field" & LookupFieldId & "='" & RS("field" & LookupFieldId).Value.ToString.Replace("'", "''") & "'")
                                ' found the match lookup entry
                                For i = 0 To LookupList.Count - 1
                                    ' Reads the first LookupList.Count columns after column 0 by
                                    ' position and stores each one under its lowercased column
                                    ' name. For example, with LookupList = {2, 3}, ae_rf columns 1
                                    ' and 2 are read, and they are found at display time only if
                                    ' they are named field2 and field3. An empty result raises
                                    ' here and ends in the Catch.
                                    LookupValues.Add(SearchRS(i + 1).Name.ToLower, SearchRS(i + 1).Value)
                                Next
                                SearchRS.Close()
                                SearchRS = Nothing
                            End If

                            For i = 1 To AppFieldCount
                                If LookupList.Contains(i) Then
                                    ' A fieldN name that was not among the columns read raises
                                    ' KeyNotFoundException, which ends this row's field loop in
                                    ' the Catch below.
                                    If Not IsDBNull(LookupValues("field" & i.ToString)) Then
                                        item.SubItems.Add(LookupValues("field" & i.ToString).ToString.TrimEnd)
                                    Else
                                        item.SubItems.Add("")
                                    End If
                                Else
                                    If Not IsDBNull(RS("field" & i.ToString).Value) Then
                                        item.SubItems.Add(RS("field" & i.ToString).Value.ToString.TrimEnd)
                                    Else
                                        item.SubItems.Add("")
                                    End If
                                End If

                            Next

                        Catch ex As Exception
                            ' After a lookup failure, the row keeps the subitems added so far plus
                            ' one blank one, and then gets its page count as usual.
                            LogEvent("Failed to lookup key reference values for DocID " & item.Tag & ". Description = " & ex.Message, LogLevel.Standard)
                            item.SubItems.Add("")
                        End Try

                    Else

                        ' Without a lookup field, field1 to fieldN are copied straight from the
                        ' audit row. DBNull becomes an empty string and padding is trimmed.
                        For i = 1 To AppFieldCount

                            If Not IsDBNull(RS("field" & i.ToString).Value) Then
                                item.SubItems.Add(RS("field" & i.ToString).Value.ToString.TrimEnd)
                            Else
                                item.SubItems.Add("")
                            End If

                        Next

                    End If

                    If Not IsDBNull(RS("numobjects").Value) Then
                        ' numobjects is shown with thousands separators, so 12345 displays as
                        ' 12,345. A DBNull value shows as 0.
                        item.SubItems.Add(Integer.Parse(RS("numobjects").Value).ToString("#,##0"))
                    Else
                        item.SubItems.Add("0")
                    End If

                    ListView1.Items.Add(item)
                    RS.MoveNext()
                Loop

                ' Recorded only after every row has loaded, so a load that fails partway leaves
                ' the refresh button using the previous criteria.
                LastSQL = SearchCriteria

            Catch ex As Exception

            Finally

                ' Runs even after an error, ending the BeginUpdate made at the top of the method.
                ListView1.EndUpdate()

                ' Close
                If RS IsNot Nothing Then
                    If RS.State <> ObjectStateEnum.adStateClosed Then RS.Close()
                    RS = Nothing
                End If

            End Try

        ElseIf tbShowPages.Checked Then
            ' Page mode has a fixed five-column layout, and the sorter's page-mode flag arrays are
            ' sized to match it.
            Try
                ListView1.Columns.Clear()
                ListView1.Columns.Add("Date Deleted", 180)
                ListView1.Columns.Add("Reason", 180)
                ListView1.Columns.Add("Doc ID", 50)
                ListView1.Columns.Add("Page Number", 80)
                ListView1.Columns.Add("Page Version", 80)

            Catch ex As Exception
                MsgBox("Failed to create table columns. Error Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace)
            Finally
                ' Close and clean up
                If RS IsNot Nothing Then
                    If RS.State <> ObjectStateEnum.adStateClosed Then RS.Close()
                    RS = Nothing
                End If
            End Try

            ' Show files
            Try

                SQL = "select top 2000 * from IM_DeleteMod_" & ApplicationID.ToString & " _Files where DocID not in(select docid from IM_DeleteMod_" & ApplicationID.ToString & "_Index)"
                ' Every row of the files audit table is loaded here, with no row cap.
                RS = _AdoCon.Execute("select * from IM_DeleteMod_" & ApplicationID.ToString & "_Files")

                ' Execute the SQL statement and load it into the list view
                ListView1.Items.Clear()
                Do While Not RS.EOF

                    Dim item As ListViewItem = New ListViewItem
                    item.Text = UTCtoLocal(RS("tsstamp").Value).ToString
                    ' DO NOT modify this unique string, it is being used to generate it within the frmDeletedDocument module
                    Dim ItemTag As String = RS("DocID").Value.ToString & ":" & RS("PageNum").Value.ToString & ":" & RS("pagever").Value.ToString & ":" & RS("pathid").Value & ":" & RS("objectid").Value
                    item.Tag = ItemTag
                    item.Name = ItemTag

                    ' Uses the same reason-code labels as document mode.
                    Select Case CType(RS("ReasonCode").Value, Integer)

                        Case 1
                            item.SubItems.Add("General Deletion")

                        Case 2
                            item.SubItems.Add("Retention")

                        Case Else
                            item.SubItems.Add("Unknown")

                    End Select

                    item.SubItems.Add(RS("DocID").Value.ToString)
                    ' Page number and version fill columns 3 and 4, which the sorter treats as
                    ' numeric in page mode.
                    item.SubItems.Add(RS("PageNum").Value.ToString)
                    item.SubItems.Add(RS("PageVer").Value.ToString)

                    ListView1.Items.Add(item)

                    RS.MoveNext()

                Loop

            Catch ex As Exception

            Finally

                ListView1.EndUpdate()

                ' Close
                If RS IsNot Nothing Then
                    If RS.State <> ObjectStateEnum.adStateClosed Then RS.Close()
                    RS = Nothing
                End If

            End Try
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Lets a caller that shows this form modally read which button closed it.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reloads the list in the current mode. LastSQL is passed along so that a document search
    ''' stays applied, and page mode ignores it.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        ' Refresh list
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        RefreshDocList(LastSQL)
        Me.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Clearing the ListView removes its columns as well as its items. No reload happens here: the
    ''' new application's data appears only after a mode button, refresh or search.
    ''' </summary>
    Private Sub txtAppName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAppName.SelectedIndexChanged
        ListView1.Clear()
        txtDetails.Text = ""

        ' All toolbar actions need an application ID from the combo text, so they are enabled only
        ' while a name is selected.
        If txtAppName.Text = "" Then
            ToolStripButton3.Enabled = False
            ToolStripButton2.Enabled = False
            ToolStripButton1.Enabled = False
            tbShowDocs.Enabled = False
            tbShowPages.Enabled = False
        Else
            ToolStripButton3.Enabled = True
            ToolStripButton2.Enabled = True
            ToolStripButton1.Enabled = True
            tbShowDocs.Enabled = True
            tbShowPages.Enabled = True
        End If

    End Sub

    Private Sub tbShowDocs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbShowDocs.Click

        txtDetails.Text = "--{ Please select an item for more details }--"
        ' The two mode buttons always end in opposite states. If documents are already shown,
        ' clicking this turns document mode off and page mode on. For example, docs=True becomes
        ' docs=False and pages=True, and the list reloads as pages.
        tbShowDocs.Checked = Not tbShowDocs.Checked
        tbShowPages.Checked = Not tbShowDocs.Checked
        RefreshDocList()

    End Sub

    Private Sub tbShowPages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbShowPages.Click

        txtDetails.Text = "--{ Please select an item for more details }--"
        ' Mirrors tbShowDocs_Click, so one mode is always checked after either click.
        tbShowPages.Checked = Not tbShowPages.Checked
        tbShowDocs.Checked = Not tbShowPages.Checked
        RefreshDocList()

    End Sub

    ''' <summary>
    ''' Removes the checked items for good. In document mode each unlocked document is locked, its
    ''' unshared BIN files (and any .tx files) are deleted from disk, its audit rows are removed and
    ''' the lock is released. In page mode each page's BIN file is deleted unless another live
    ''' document uses the same object ID, and then its audit row is removed.
    ''' </summary>
    Private Sub tbDeleteDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbDeleteDocument.Click

        If ListView1.CheckedItems.Count <= 0 Then
            MsgBox("You must 'check' at least one item in order to perform this action.")
        Else

            ' Answering No returns before anything is locked or deleted.
            If MsgBox("Are you sure you want to permanently delete the checked items?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim AppID As Integer = CInt(_AppNamesToID(txtAppName.Text))
            ' Applications with retention keep their page rows in ae_dlsd<id> instead of
            ' ae_dl<id>. This set is looked up by the ID as a string.
            Dim AppSupportRetention As Boolean = _AppsWithRetention.Contains(AppID.ToString)

            If tbShowDocs.Checked Then

                For Each DocIndex As ListViewItem In ListView1.CheckedItems

                    ' Delete the Page file:
                    Dim DocID As Integer = Integer.Parse(DocIndex.Tag)
                    Dim LockedByOthers As Boolean
                    Dim LockRS As Recordset
                    Dim MadeLock As Boolean
                    Dim RS As Recordset
                    Dim SQL As String
                    txtDetails.Text = "Deleting DocID: " & DocID.ToString & vbCrLf
                    Dim PreviousObjectID As Long
                    Dim CurrentObjectID As Long

                    ' Any ae_lock row with keytype 2 for this application and document counts as a
                    ' lock, whoever holds it.
                    SQL = "select * from ae_lock where keytype=2 and keyid1=" & AppID.ToString & " and keyid2=" & DocID.ToString

                    ' Try to lock the document first
                    LockRS = _AdoCon.Execute(SQL)
                    If Not LockRS.EOF Then
                        ' already locked, someone is using it presently
                        LockedByOthers = True
                        ' A locked document is skipped entirely and stays in the audit tables, so
                        ' it reappears after the refresh.
                        txtDetails.Text &= "  *** Document is locked and will be skipped ***" & vbCrLf
                    Else
                        LockedByOthers = False
                    End If

                    LockRS.Close()
                    LockRS = Nothing

                    ' If it's not locked, then insert a record
                    If LockedByOthers = False Then
                        ' The lock row uses usrid 0, sessionid 0 and seqnum 1. Every later release
                        ' deletes with exactly those values, so it removes only the row this form
                        ' inserted. The timestamp is written in UTC.
                        SQL = "insert into ae_lock(usrid,sessionid,keytype,keyid1,keyid2,keyid3,keyid4,seqnum,ts,locktype,flags) values(0,0,2," _
                                & AppID.ToString & "," & DocID.ToString & ",0,1,1,'" & LocalToUTC(Now).ToString("yyyy-MM-dd HH:mm:ss") & "',1,0)"
                        _AdoCon.Execute(SQL)
                        MadeLock = True

                        ' One row per page file of the document. Its pathid selects the storage
                        ' root in PathsById, and its objectid names the BIN file.
                        SQL = "select pathid,objectid from IM_DeleteMod_" & AppID.ToString & "_Files where docid=" & DocID.ToString

                        ' Holds the files that need to be removed from the filesystem
                        RS = _AdoCon.Execute(SQL)

                        ' Make sure we have access to delete the actual files:
                        Dim Impersonating As Boolean
                        Dim imp As clsImpersonate

                        Try
                            ' Impersonation is used only when an account name is configured. A
                            ' non-empty domain selects the three-argument constructor.
                            If Not ImpersonationAccount.Name Is Nothing AndAlso ImpersonationAccount.Name.Length > 0 Then
                                If Not ImpersonationAccount.Domain Is Nothing AndAlso ImpersonationAccount.Domain.Length > 0 Then
                                    imp = New clsImpersonate(ImpersonationAccount.Name, ImpersonationAccount.Password, ImpersonationAccount.Domain)
                                Else
                                    imp = New clsImpersonate(ImpersonationAccount.Name, ImpersonationAccount.Password)
                                End If

                                imp.BeginImpersonation()
                                Impersonating = True
                            Else
                                Impersonating = False
                            End If
                        Catch ex As Exception
                            ' Choosing No undoes this document's lock through the parameterized
                            ' Query, reloads the list and leaves the whole handler. Documents
                            ' earlier in this loop stay deleted, and the later ones are left
                            ' untouched.
                            If MsgBox("Failed to login as account [" & ImpersonationAccount.Domain & "\" & ImpersonationAccount.Name & "]. Error=" & ex.Message & vbCrLf & vbCrLf & "Do you wish to continue under your account?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                RS.Close() : RS = Nothing
                                Query("delete from ae_lock where usrid=0 and sessionid=0 and seqnum=1 and keytype=2 and keyid1=? and keyid2=?", AppID, DocID)
                                txtDetails.Text = "--{ Please select an item for more details }--"
                                RefreshDocList()
                                Me.Enabled = True
                                Me.Cursor = Cursors.Default
                                Exit Sub
                            Else
                                Impersonating = False
                            End If
                        End Try

                        ' Delete this document's files
                        PreviousObjectID = 0
                        Do While Not RS.EOF

                            Dim NoOtherReferencingFiles As Boolean = False
                            Dim QueryRS As Recordset
                            Dim FullBinPath As String
                            Dim BinLocation As String

                            FullBinPath = PathsById(RS("pathid").Value.ToString)
                            ' Builds the application folder under the storage root, trimming any
                            ' trailing backslash first. A root of D:\Store\ becomes
                            ' D:\Store\<application name>\, and ComputeBinPath later adds the
                            ' file's relative path.
                            BinLocation = FullBinPath.TrimEnd("\"c) & "\" & txtAppName.Text & "\"

                            CurrentObjectID = Long.Parse(RS("objectid").Value)

                            If CurrentObjectID <> PreviousObjectID Then

                                ' Determine if we can delete this bin file (it may be shared with another document)
                                If AppSupportRetention Then
                                    ' A row in the live page table of another document with the
                                    ' same object ID means the BIN file is still in use and must
                                    ' stay on disk.
                                    SQL = "select * from ae_dlsd" & AppID.ToString & " where docid<>" & DocID.ToString & " and objectid=" & CurrentObjectID.ToString
                                Else
                                    SQL = "select * from ae_dl" & AppID.ToString & " where docid<>" & DocID.ToString & " and objectid=" & CurrentObjectID.ToString
                                End If
                                QueryRS = _AdoCon.Execute(SQL)
                                If QueryRS.EOF Then
                                    NoOtherReferencingFiles = True
                                End If
                                If QueryRS.State <> ObjectStateEnum.adStateClosed Then QueryRS.Close()
                                QueryRS = Nothing

                                If NoOtherReferencingFiles Then
                                    ' Now check if there are interal references to this file in the deleted audit table
                                    If AppSupportRetention Then
                                        ' A BIN file also stays if another deleted document, still
                                        ' restorable from the audit table, references it. Both
                                        ' branches run the same statement.
                                        SQL = "select * from IM_DeleteMod_" & AppID.ToString & "_Files where docid<>" & DocID.ToString & " and objectid=" & CurrentObjectID.ToString
                                    Else
                                        SQL = "select * from IM_DeleteMod_" & AppID.ToString & "_Files where docid<>" & DocID.ToString & " and objectid=" & CurrentObjectID.ToString
                                    End If
                                    QueryRS = _AdoCon.Execute(SQL)
                                    If Not QueryRS.EOF Then
                                        NoOtherReferencingFiles = False
                                    End If
                                    If QueryRS.State <> ObjectStateEnum.adStateClosed Then QueryRS.Close()
                                    QueryRS = Nothing
                                End If

                                If NoOtherReferencingFiles Then
                                    ' Delete the BIN file first

                                    BinLocation &= ComputeBinPath(CurrentObjectID)

                                    Try
                                        ' File.Delete does not raise when the file is already
                                        ' missing, so a log line saying the file was deleted does
                                        ' not prove that it existed.
                                        File.Delete(BinLocation)
                                        txtDetails.Text &= "  -> Deleted BIN file: " & BinLocation & vbCrLf

                                        ' Just in case there's an annotation file in existance:
                                        BinLocation = BinLocation.Substring(0, BinLocation.LastIndexOf("."))
                                        If File.Exists(BinLocation & ".tx") Then
                                            Try
                                                File.Delete(BinLocation & ".tx")
                                                txtDetails.Text &= "    Deleted TX file: " & BinLocation & ".tx"
                                            Catch ex As Exception
                                                txtDetails.Text &= "    ** Error occured deleting TX file: " & BinLocation & ".tx  -  Error=" & ex.Message & vbCrLf
                                            End Try
                                        End If

                                    Catch ex As Exception
                                        txtDetails.Text &= "  ** Error occured deleting BIN file: " & BinLocation & "  -  Error=" & ex.Message & vbCrLf
                                    End Try
                                Else
                                    txtDetails.Text &= "  -- Skipping shared BIN file: " & BinLocation & vbCrLf
                                End If

                                ' Remembering the last object ID stops pages that share one BIN
                                ' file from being checked and deleted twice in a row.
                                PreviousObjectID = CurrentObjectID

                            End If

                            RS.MoveNext()

                        Loop

                        RS.Close()

                        ' Impersonation covers only the file-system work. The audit and lock
                        ' deletes below go through the existing ADO connection.
                        If Impersonating Then
                            imp.EndImpersonation()
                        End If

                        ' Remove IM_ audit tables
                        SQL = "delete from IM_DeleteMod_" & AppID.ToString & "_Index where DocID=" & DocID.ToString
                        _AdoCon.Execute(SQL)
                        SQL = "delete from IM_DeleteMod_" & AppID.ToString & "_Files where DocID=" & DocID.ToString
                        _AdoCon.Execute(SQL)

                        ' Releases only the lock row that this loop inserted, matched on the
                        ' usrid, sessionid and seqnum values it was given.
                        SQL = "delete from ae_lock where usrid=0 and sessionid=0 and seqnum=1 and keytype=2 and keyid1=" & AppID.ToString & " and keyid2=" & DocID.ToString
                        _AdoCon.Execute(SQL)

                        MadeLock = False
                        ' Lets txtDetails repaint between documents while the form is disabled.
                        Application.DoEvents()

                    End If

                Next

            ElseIf tbShowPages.Checked Then
                ' File(s) Deletion
                For Each DocPage As ListViewItem In ListView1.CheckedItems

                    Try

                        Dim FileTag As String = DocPage.Tag
                        ' Splits the page key built in RefreshDocList into its five parts: DocID,
                        ' page, version, pathid and objectid.
                        Dim FileComponents() As String = FileTag.Split(":")

                        Dim DocID As Integer = Integer.Parse(FileComponents(0))
                        Dim PageNumber As Integer = Integer.Parse(FileComponents(1))
                        Dim Version As Integer = Integer.Parse(FileComponents(2))
                        Dim PathID As Integer = Integer.Parse(FileComponents(3))
                        ' The object ID is parsed as Integer here, unlike the Long used in
                        ' document mode. A larger value raises, and the Catch at the end of this
                        ' iteration reports it.
                        Dim ObjectID As Integer = Integer.Parse(FileComponents(4))
                        Dim rs As Recordset

                        ' Looks for any other live document that references the same object ID. If
                        ' one exists, the BIN file is kept.
                        If _AppsWithRetention.Contains(AppID) Then
                            rs = _AdoCon.Execute("select * from ae_dlsd" & AppID.ToString & " where  objectid=" & ObjectID.ToString & " and DocID<>" & DocID.ToString)
                        Else
                            rs = _AdoCon.Execute("select * from ae_dl" & AppID.ToString & " where  objectid=" & ObjectID.ToString & " and DocID<>" & DocID.ToString)
                        End If
                        Dim FilePath As String = PathsById(PathID.ToString)
                        ' The folder name comes from _AppIDsToName here rather than from the combo
                        ' text. Both give the application's display name.
                        FilePath = FilePath.TrimEnd("\"c) & "\" & _AppIDsToName(AppID.ToString) & "\" & ComputeBinPath(ObjectID)

                        If rs.EOF Then

                            ' Make sure we have access to delete the actual files:
                            Dim Impersonating As Boolean
                            Dim imp As clsImpersonate

                            Try
                                If Not ImpersonationAccount.Name Is Nothing AndAlso ImpersonationAccount.Name.Length > 0 Then
                                    If Not ImpersonationAccount.Domain Is Nothing AndAlso ImpersonationAccount.Domain.Length > 0 Then
                                        imp = New clsImpersonate(ImpersonationAccount.Name, ImpersonationAccount.Password, ImpersonationAccount.Domain)
                                    Else
                                        imp = New clsImpersonate(ImpersonationAccount.Name, ImpersonationAccount.Password)
                                    End If

                                    imp.BeginImpersonation()
                                    Impersonating = True
                                Else
                                    Impersonating = False
                                End If

                                ' The delete runs inside the impersonation Try, so a delete
                                ' failure also shows the login-failure message. The loop then goes
                                ' on to the next page.
                                File.Delete(FilePath)
                                txtDetails.Text &= "  Deleted BIN File: " & FilePath & vbCrLf

                            Catch ex As Exception
                                MsgBox("Failed to login as account [" & ImpersonationAccount.Domain & "\" & ImpersonationAccount.Name & "]. Error=" & ex.Message)
                            End Try

                            ' Ending impersonation here, outside the Try, lets the next checked
                            ' page start from the user's own account.
                            If Impersonating Then
                                imp.EndImpersonation()
                            End If

                        Else
                            txtDetails.Text &= "  Skipping deletion of shared BIN File: " & FilePath & vbCrLf
                        End If

                        rs.Close()
                        rs = Nothing

                        ' Remove files from IM_ audit table
                        _AdoCon.Execute("delete from IM_DeleteMod_" & AppID.ToString & "_Files where DocID=" & DocID.ToString & " and PageNum=" & PageNumber.ToString & " and pagever=" & Version.ToString & " and objectid=" & ObjectID.ToString)

                    Catch ex As Exception
                        MsgBox("Failed to delete item. Error=" & ex.Message)
                    End Try

                Next

            End If

            ' Appended after the per-item log lines so the user can see that the loop has
            ' finished.
            txtDetails.Text &= vbCrLf & "------------------------------" & vbCrLf & "Deletion is complete."

            ' Reloads the current mode without criteria, so a document search filter is dropped
            ' after a deletion.
            RefreshDocList()

            Me.Enabled = True
            Me.Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Puts checked items back into the live tables. In document mode, every page row and the index
    ''' row are copied back and then removed from the audit tables. In page mode, each page is
    ''' copied back under a lock, shifting later page numbers when the page is a first version.
    ''' </summary>
    Private Sub tbUndeleteDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbUndeleteDocument.Click

        If ListView1.CheckedItems.Count <= 0 Then
            MsgBox("You must 'check' at least one item in order to perform this action.")
        Else

            If MsgBox("Are you sure you want to restore the checked items?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

            Dim AppID As Integer = CInt(_AppNamesToID(txtAppName.Text))
            ' Keyed by the ID as a string, and selects ae_dlsd or ae_dl as the target page table.
            Dim AppSupportRetention As Boolean = _AppsWithRetention.Contains(AppID.ToString)

            Try
                ' List checked items
                If tbShowDocs.Checked Then

                    ' We'll pull the DocID and reinsert
                    Dim DocID As String = ""
                    Dim NumObjects As Integer = 0
                    Dim RS As Recordset
                    Dim SQL As String

                    For Each SelectedDoc As ListViewItem In ListView1.CheckedItems

                        DocID = SelectedDoc.Tag.ToString

                        ' Determine how many objects reside on this doc:
                        SQL = "select max(pagenum) from IM_DeleteMod_" & AppID.ToString & "_Files where DocID=" & DocID.ToString
                        ' The highest page number among the document's saved files is used as its
                        ' numobjects. A document with no file rows returns DBNull, so the parse
                        ' raises and the outer Catch stops the remaining documents.
                        RS = _AdoCon.Execute(SQL)

                        NumObjects = Integer.Parse(RS(0).Value)
                        RS.Close()
                        RS = Nothing

                        ' Each restore insert is sent in the same batch as a SET Context_Info
                        ' statement, so the session carries that context value while the insert
                        ' runs.
                        SQL = "SET Context_Info 0x53535" & vbCrLf
                        If AppSupportRetention Then
                            ' The retention table has two extra columns, clipid and filets. The
                            ' insert has no target column list, so each select list must match the
                            ' target table's column order exactly.
                            SQL &= "insert into ae_dlsd" & AppID.ToString & " select docid,pagenum,subpagenum,pagever,objectid,pathid,clipid,filets,annote,formatid,annoteid,data1,data2,data3,ftoffset,ftcount from"
                        Else
                            SQL &= "insert into ae_dl" & AppID.ToString & " select docid,pagenum,subpagenum,pagever,objectid,pathid,annote,formatid,annoteid,data1,data2,data3,ftoffset,ftcount from"
                        End If
                        SQL &= " IM_DeleteMod_" & AppID.ToString & "_Files where Docid=" & DocID
                        _AdoCon.Execute(SQL)

                        SQL = "SET Context_Info 0x53535" & vbCrLf
                        ' The field list comes from AppFieldCount as set by the last document
                        ' load. For example, with 3 fields on version 8 or later the statement is
                        ' insert into
                        ' ae_dt12(field1,field2,field3,docid,numobjects,iscom,idxid,modts,ftts)
                        ' select RTRIM(field1),RTRIM(field2),RTRIM(field3),docid,'4' as
                        ' numobjects,'0' as iscom,idxid,modts,ftts from IM_DeleteMod_12_Index
                        ' where DocID=...
                        SQL &= "insert into ae_dt" & AppID.ToString & "("
                        For i As Integer = 1 To AppFieldCount
                            SQL &= "field" & i & ","
                        Next i
                        ' Database major versions above 7 add the idxid, modts and ftts columns to
                        ' both the insert list and the select list.
                        SQL &= "docid,numobjects,iscom" & If(_DbVersion.Major > 7, ",idxid,modts,ftts", "") & ") select "

                        For i As Integer = 1 To AppFieldCount
                            SQL &= "RTRIM(field" & i & "),"
                        Next i

                        If _DbVersion.Major > 7 Then

                            SQL &= "docid,'" & NumObjects.ToString & "' as numobjects,'0' as iscom,idxid,modts,ftts from IM_DeleteMod_" & AppID.ToString & "_Index where DocID=" & DocID
                        Else
                            SQL &= "docid,'" & NumObjects.ToString & "' as numobjects,'0' as iscom from IM_DeleteMod_" & AppID.ToString & "_Index where DocID=" & DocID
                        End If

                        _AdoCon.Execute(SQL)

                        ' The audit rows are removed only after both inserts have run. A failure
                        ' before this point leaves the document still listed as deleted.
                        SQL = "delete from IM_DeleteMod_" & AppID.ToString & "_Index where DocID=" & DocID
                        _AdoCon.Execute(SQL)

                        SQL = "delete from IM_DeleteMod_" & AppID.ToString & "_Files where DocID=" & DocID
                        _AdoCon.Execute(SQL)

                    Next

                ElseIf tbShowPages.Checked Then

                    Dim MadeLock As Boolean
                    Dim LockRS As Recordset
                    Dim LockedByOthers As Boolean
                    Dim LockDocID As Integer
                    Dim FileTag As String
                    Dim SQL As String

                    For Each doc As ListViewItem In ListView1.CheckedItems
                        Try

                            FileTag = doc.Tag
                            Dim FileComponents() As String = FileTag.Split(":")

                            ' Take a lock on this DocID before taking the item out of the IM_Mod deletion tables
                            LockDocID = Integer.Parse(FileComponents(0))
                            Dim lsPage As Integer = Integer.Parse(FileComponents(1))
                            Dim lsPagever As Integer = Integer.Parse(FileComponents(2))
                            Dim lsObjID As Integer = Integer.Parse(FileComponents(3))

                            LockedByOthers = False
                            MadeLock = False

                            ' Prepare a Lock
                            SQL = "select * from ae_lock where keytype=2 and keyid1=" & AppID.ToString & " and keyid2=" & LockDocID.ToString

                            ' Try to lock the document first
                            LockRS = _AdoCon.Execute(SQL)
                            ' As in delete, any existing keytype 2 lock row for the document means
                            ' it is skipped, and in this mode no message is shown.
                            If Not LockRS.EOF Then
                                ' already locked, someone is using it presently
                                LockedByOthers = True
                            Else
                                LockedByOthers = False
                            End If

                            LockRS.Close()
                            LockRS = Nothing

                            ' If it's not locked, then insert a record
                            If LockedByOthers = False Then

                                ' Inserts the same user-0, session-0 lock row that the delete
                                ' handler uses, and the release below matches on those values.
                                SQL = "insert into ae_lock(usrid,sessionid,keytype,keyid1,keyid2,keyid3,keyid4,seqnum,ts,locktype,flags) values(0,0,2," _
                                        & AppID.ToString & "," & LockDocID.ToString & ",0,1,1,'" & LocalToUTC(Now).ToString("yyyy-MM-dd HH:mm:ss") & "',1,0)"
                                _AdoCon.Execute(SQL)
                                MadeLock = True

                                ' Lock has been created, insert the deleted item
                                If _AppsWithRetention.Contains(AppID) Then

                                    ' Need to renumber pagenumber
                                    If lsPagever = 1 Then
                                        ' Is the first version
                                        SQL = "SET Context_Info 0x53535" & vbCrLf
                                        ' The square brackets quote the column name for the
                                        ' server. The shift runs before the insert so the restored
                                        ' page does not collide with an existing number.
                                        SQL &= "update ae_dlsd" & AppID.ToString & " set [pagenum]=[pagenum]+1 where docid=" & LockDocID.ToString & " and pagenum>=" & lsPage
                                        _AdoCon.Execute(SQL)

                                        SQL = "SET Context_Info 0x53535" & vbCrLf
                                        SQL &= "insert into ae_dlsd" & AppID.ToString & " select docid,pagenum,subpagenum,pagever,objectid,pathid,clipid,filets,annote,formatid,annoteid,data1,data2,data3,ftoffset,ftcount"
                                        SQL &= " from IM_DeleteMod_" & AppID.ToString & "_Files where docid=" & LockDocID & " and pagenum=" & lsPage & " and pagever=" & lsPagever
                                        _AdoCon.Execute(SQL)

                                    Else
                                        SQL = "SET Context_Info 0x53535" & vbCrLf
                                        SQL &= "insert into ae_dlsd" & AppID.ToString & " select docid,pagenum,subpagenum,pagever,objectid,pathid,clipid,filets,annote,formatid,annoteid,data1,data2,data3,ftoffset,ftcount"
                                        SQL &= " from IM_DeleteMod_" & AppID.ToString & "_Files where docid=" & LockDocID & " and pagenum=" & lsPage & " and pagever=" & lsPagever
                                        _AdoCon.Execute(SQL)

                                    End If
                                Else

                                    ' Uses the same renumber-then-insert order as the retention
                                    ' branch, but with ae_dl's shorter column list.
                                    If lsPagever = 1 Then
                                        ' Is the first version
                                        SQL = "SET Context_Info 0x53535" & vbCrLf
                                        SQL &= "update ae_dl" & AppID.ToString & " set [pagenum]=[pagenum]+1 where docid=" & LockDocID.ToString & " and pagenum>=" & lsPage
                                        _AdoCon.Execute(SQL)

                                        SQL = "SET Context_Info 0x53535" & vbCrLf
                                        SQL &= "insert into ae_dl" & AppID.ToString & " select docid,pagenum,subpagenum,pagever,objectid,pathid,annote,formatid,annoteid,data1,data2,data3,ftoffset,ftcount"
                                        SQL &= " from IM_DeleteMod_" & AppID.ToString & "_Files where docid=" & LockDocID & " and pagenum=" & lsPage & " and pagever=" & lsPagever
                                        _AdoCon.Execute(SQL)
                                    Else
                                        SQL = "SET Context_Info 0x53535" & vbCrLf
                                        SQL &= "insert into ae_dl" & AppID.ToString & " select docid,pagenum,subpagenum,pagever,objectid,pathid,annote,formatid,annoteid,data1,data2,data3,ftoffset,ftcount"
                                        SQL &= " from IM_DeleteMod_" & AppID.ToString & "_Files where docid=" & LockDocID & " and pagenum=" & lsPage & " and pagever=" & lsPagever
                                        _AdoCon.Execute(SQL)

                                    End If

                                End If

                                ' The restored page leaves the deleted-files table, as a restored document does
                                Query("delete from IM_DeleteMod_" & AppID.ToString & "_Files where docid=? and pagenum=? and pagever=?", LockDocID, lsPage, lsPagever)

                                ' Releases the lock only after the page row has been inserted and
                                ' removed from the audit table.
                                SQL = "delete from ae_lock where usrid=0 and sessionid=0 and seqnum=1 and keytype=2 and keyid1=" & AppID.ToString & " and keyid2=" & LockDocID.ToString
                                _AdoCon.Execute(SQL)
                                MadeLock = False

                            End If

                        Catch ex As Exception

                            ' The lock is removed only if this iteration inserted it, so a lock
                            ' held by someone else is never deleted here.
                            If MadeLock And Not FileTag Is Nothing Then
                                ' Had trouble, let's remove the lock
                                SQL = "delete from ae_lock where usrid=0 and sessionid=0 and seqnum=1 and keytype=2 and keyid1=" & AppID.ToString & " and keyid2=" & LockDocID.ToString
                                _AdoCon.Execute(SQL)
                            End If

                            ' A failing page is reported, and the loop continues with the next
                            ' checked item.
                            MsgBox("An exception occured while restoring item [" & FileTag & "] Description=" & ex.Message)
                            Application.DoEvents()
                        End Try

                    Next

                End If

                ' Shown after the loop even if some pages failed or were skipped as locked. In
                ' document mode an exception jumps to the Catch below instead.
                MsgBox("Items have been restored.")

            Catch ex As Exception
                MsgBox("An exception occured while restoring items. Description=" & ex.Message)
            End Try

            txtDetails.Text = "--{ Please select an item for more details }--"
            ' Reloads without criteria, so restored items disappear from the list.
            RefreshDocList()

        End If

    End Sub

    ''' <summary>
    ''' Sorts by the clicked column. sort_column remembers the last header, which carries a
    ''' two-character prefix: "&gt; " for ascending or "&lt; " for descending. Clicking Doc ID shows
    ''' "&gt; Doc ID" ascending, and clicking it again shows "&lt; Doc ID" descending. A header from
    ''' before a column rebuild never equals the new one, so it only has its text trimmed.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, _
    ByVal e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        Dim column As ColumnHeader = sender.Columns(e.Column)
        Dim ColIndex As Integer, ColIndex2 As Integer

        ' turn off groupview, if its on
        ListView1.ShowGroups = False

        ' Determine whether the column is the same as the last column clicked.
        Dim sort_order As SortOrder
        If sort_column Is Nothing Then
            ' New column. Sort ascending.
            sort_order = SortOrder.Ascending
        Else
            ' See if this is the same column.
            If column.Equals(sort_column) Then
                ' Same column. Switch the sort order.
                If sort_column.Text.StartsWith("> ") Then
                    ' A header already showing "> " was ascending, so this click flips it to
                    ' descending. "< " flips back to ascending.
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            sort_column.Text = _
                sort_column.Text.Substring(2)
        End If

        ' Display the new sort order.
        sort_column = column
        If sort_order = SortOrder.Ascending Then
            sort_column.Text = "> " & sort_column.Text
        Else
            sort_column.Text = "< " & sort_column.Text
        End If

        ' Create a comparer.
        Dim comparer As ListViewComparer = _
            New ListViewComparer(e.Column, _
            sort_order)

        ' Sort.
        If tbShowPages.Checked Then
            ' Page mode always has five columns, indexes 0 to 4. Column 0 is compared as a date
            ' and columns 2 to 4 as numbers.
            comparer.NumericFields = New Boolean(4) {}
            comparer.NumericFields(0) = False ' Date
            comparer.NumericFields(1) = False ' Reason
            comparer.NumericFields(2) = True ' DocID
            comparer.NumericFields(3) = True ' page number
            comparer.NumericFields(4) = True 'page version

            comparer.DateFields = New Boolean(4) {}
            comparer.DateFields(0) = True ' Date Time
            comparer.DateFields(1) = False ' Reason
            comparer.DateFields(2) = False ' DocID
            comparer.DateFields(3) = False ' page number
            comparer.DateFields(4) = False 'page version

        ElseIf tbShowDocs.Checked Then
            ' Document mode has AppFieldCount + 4 columns: date, reason, DocID, the index fields,
            ' then page count. With 3 fields the arrays span indexes 0 to 6, and 6 is page count.
            ' The index fields are compared as text.
            comparer.NumericFields = New Boolean(AppFieldCount + 3) {}
            comparer.NumericFields(0) = False ' Date
            comparer.NumericFields(1) = False ' Reason
            comparer.NumericFields(2) = True ' DocID
            For ColIndex = 0 To AppFieldCount - 1
                comparer.NumericFields(3 + ColIndex) = False ' Index field
            Next
            comparer.NumericFields(AppFieldCount + 3) = True ' Page Count

            comparer.DateFields = New Boolean(AppFieldCount + 3) {}
            comparer.DateFields(0) = True ' Date Time
            comparer.DateFields(1) = False ' Reason
            comparer.DateFields(2) = False ' DocID
            comparer.DateFields(3) = False
            For ColIndex2 = 0 To AppFieldCount - 1
                comparer.DateFields(3 + ColIndex2) = False ' Index field
            Next
            comparer.DateFields(AppFieldCount + 3) = False ' Page Count
        End If

        ' sender is ListView1, and its members are reached through late binding because the
        ' parameter is typed as Object.
        sender.ListViewItemSorter = comparer
        sender.Sort()
    End Sub

    ''' <summary>
    ''' Delete and restore act only on checked items, so both buttons are enabled exactly while at
    ''' least one item is checked.
    ''' </summary>
    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked

        If ListView1.CheckedItems.Count = 0 Then
            tbUndeleteDocument.Enabled = False
            tbDeleteDocument.Enabled = False
        Else

            tbUndeleteDocument.Enabled = True
            tbDeleteDocument.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Shows the BIN file paths behind the selected rows. In document mode they are read from the
    ''' files audit table, and in page mode they are built from the item's packed key without a
    ''' query.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        Dim DocID As Integer

        If ListView1.SelectedItems.Count = 0 Then
            txtDetails.Text = "Please select an item for more details."
        Else

            txtDetails.Text = ""
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim AppID As Integer = CInt(_AppNamesToID(txtAppName.Text))

            If tbShowDocs.Checked Then
                txtDetails.Text = ""
                ' Declared outside the document loop, so a repeat of the last object ID from the
                ' previous document is also skipped.
                Dim LastObjectId As Long = 0
                Dim ObjectID As Long = 0
                Dim RS As Recordset

                For Each DocIndex As ListViewItem In ListView1.SelectedItems

                    DocID = Integer.Parse(DocIndex.Tag)
                    txtDetails.Text &= "Associated BIN Files for DocID: " & DocID & vbCrLf
                    RS = _AdoCon.Execute("select * from IM_DeleteMod_" & AppID.ToString & "_Files where DocID=" & DocID.ToString)

                    Do While Not RS.EOF

                        ObjectID = Long.Parse(RS("objectid").Value)
                        ' Consecutive file rows sharing an object ID point to the same BIN file,
                        ' so it is listed once.
                        If ObjectID <> LastObjectId Then

                            txtDetails.Text &= "   " & PathsById(RS("pathid").Value.ToString) & "\" & txtAppName.Text & "\" & ComputeBinPath(ObjectID) & vbCrLf
                            LastObjectId = ObjectID

                        End If

                        RS.MoveNext()
                    Loop

                    RS.Close()
                    txtDetails.Text &= vbCrLf & vbCrLf

                Next

            ElseIf tbShowPages.Checked Then
                txtDetails.Text = ""
                Dim ItemInfo() As String
                Dim Page As Integer
                Dim Version As Integer
                Dim PathId As Integer
                Dim ObjectID As Integer

                For Each DocPage As ListViewItem In ListView1.SelectedItems
                    ItemInfo = DocPage.Tag.Split(":")

                    DocID = Integer.Parse(ItemInfo(0))

                    ' Only keys that contain ':' parts are read as page keys. The remaining parts
                    ' are read by position, as built in RefreshDocList.
                    If ItemInfo.Length > 1 Then
                        ' considered as a valid Doc/Page combination
                        Page = Integer.Parse(ItemInfo(1))
                        Version = Integer.Parse(ItemInfo(2))
                        PathId = Integer.Parse(ItemInfo(3))
                        ObjectID = Integer.Parse(ItemInfo(4))
                        txtDetails.Text &= "DocID: " & DocID & ", Page: " & Page & ", " & PathsById(PathId.ToString) & "\" & txtAppName.Text & "\" & ComputeBinPath(ObjectID) & vbCrLf
                    End If

                Next

            End If

            Me.Enabled = True
            Me.Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Opens the search dialog for the selected application, joins each returned condition with
    ''' AND, and loads the document list filtered by the result. A cancelled dialog changes nothing
    ''' except the checked state of the documents button.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        If txtAppName.Text = "" Then
            MsgBox("First select an application to search.")
            txtAppName.Focus()
            Exit Sub
        Else
            Dim ac As New frmDocSearchCriteria
            Dim AppID As Integer = CInt(_AppNamesToID(txtAppName.Text))
            Dim SearchString As String

            ' Searches apply only to the document list, so document mode is checked before the
            ' load.
            tbShowDocs.Checked = True

            ac.LoadFields(txtAppName.Text)
            If ac.ShowDialog() = Windows.Forms.DialogResult.OK Then

                Me.Enabled = False
                Me.Cursor = Cursors.WaitCursor

                SearchString = ""
                For Each SearchItem As MigrationMaster.Objects.QueryData In ac.QueryData
                    If SearchString <> "" Then SearchString &= " AND "
                    ' ConvertSearchToSQL turns each dialog condition into one SQL predicate. For
                    ' example, two conditions become "<cond1> AND <cond2>".
                    SearchString &= ConvertSearchToSQL(SearchItem)
                Next
                RefreshDocList(SearchString)

                Me.Enabled = True
                Me.Cursor = Cursors.Default

            End If
        End If

    End Sub
    ''' <summary>
    ''' The header last used for sorting, whose text carries the direction prefix until another
    ''' column is clicked.
    ''' </summary>
    Private sort_column As ColumnHeader

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Exports the list view's current columns and rows through Export_ListView2CSV.
        Export_ListView2CSV(ListView1, "")
    End Sub

    Private Sub txtAppName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAppName.Click

    End Sub
End Class
