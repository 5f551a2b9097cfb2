' Previews a find-and-replace over one index field of an application's ae_dt table and deletes
' documents by ID, working through the shared _AdoCon connection. The preview first runs a count
' query to size a progress bar, then reads the rows and shows them in a separate frmResults list,
' with the replaced cell values in red bold; nothing is written back to the database. The delete
' task maps each document's objectid to a .bin file path, either under a typed root or under the
' ae_paths root for the row's pathid. It removes those files first and then the ae_dl and ae_dt
' rows, using the same docid list for both. While a task runs, the wizard's navigation controls
' are disabled, and they are re-enabled when it finishes.
Partial Public Class frmAxUtils
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Preview button doubles as Cancel. While a scan runs, its caption reads "Cancel". A
    ''' second click reaches this handler through Application.DoEvents inside the row loop and
    ''' clears bLoopFlag, so the outer call's loop stops after its current row.
    ''' </summary>
    Private Sub cmdFindReplace_Preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindReplace_Preview.Click
        ' Static, so the nested Cancel click and the running scan share one flag. A local variable
        ' would give each call its own copy, and Cancel would have no effect.
        Static bLoopFlag As Boolean = False
        If txtFindReplace_SearchString.TextLength = 0 Then
            MsgBox("You must enter a value for the search criteria.")
            Exit Sub
        End If

        If cmdFindReplace_Preview.Text = "Cancel" Then
            bLoopFlag = False
            Exit Sub
        ElseIf cmdFindReplace_Preview.Text = "Canceling" Then
            Exit Sub
        Else
            bLoopFlag = True
        End If

        Me.Cursor = Cursors.AppStarting
        cmdNext.Enabled = False
        cmdBack.Enabled = False
        cmdNewTask.Enabled = False
        txtFindReplace_ReplaceValue.Enabled = False
        txtFindReplace_SearchString.Enabled = False
        cmdStartFindReplace.Enabled = False
        ' The caption is changed only after the inputs are locked, so a click that arrives during
        ' the scan takes the Cancel branch above instead of starting a second scan.
        cmdFindReplace_Preview.Text = "Cancel"

        Dim frmResults As New frmResults
        frmResults.Owner = modMain.frmMaster

        Dim recSearchResults As ADODB.Recordset

        Dim fldFieldValue As ADODB.Field
        Dim strCommandText, strResults, strNewValue As String
        Dim lngCounter, lngReplaceCount As Long
        Dim intFieldNum, intFieldCount As Integer
        Dim itmReplaceDoc As ListViewItem
        Dim sbItem As ListViewItem.ListViewSubItem

        If optRegularExpression.Checked = False Then
            Dim strSearchCriteria As String
            ' Translates user wildcards into SQL LIKE wildcards, so "ab*c?" becomes "ab%c_".
            ' Single quotes are doubled below so they stay inside the SQL string literal.
            strSearchCriteria = Replace(Me.txtFindReplace_SearchString.Text, "*", "%")
            strSearchCriteria = Replace(strSearchCriteria, "?", "_")
            strCommandText = "select count(*) from ae_dt" & modMain.colAppNames.Item(txtApplication.Text)
            strCommandText = strCommandText & " where field" & modMain.colFieldNames.Item(lstField.Text)
            ' Whole-word mode ORs three patterns: the term between spaces, at the start followed
            ' by a space, and at the end after a space. For "cat" these are '% cat %', 'cat %' and
            ' '% cat'.
            If optFindReplace_WholeWordOnly.Checked = True Then
                strCommandText = strCommandText & " like '% " & strSearchCriteria.Replace("'", "''") & " %'"
                'use local methods to get the wholeword searches correct
                strCommandText = strCommandText & " or field" & modMain.colFieldNames.Item(lstField.Text) & " like '" & _
                                txtFindReplace_SearchString.Text.Replace("'", "''") & " %'"
                strCommandText = strCommandText & " or field" & modMain.colFieldNames.Item(lstField.Text) & " like '% " & _
                                txtFindReplace_SearchString.Text.Replace("'", "''") & "'"
            Else
                strCommandText = strCommandText & " like '%" & strSearchCriteria.Replace("'", "''") & "%'"
            End If
            ' A bad pattern surfaces as an Execute error. It is reported, and control jumps to the
            ' shared cleanup label, which restores the controls without showing frmResults.
            Try
                recSearchResults = _AdoCon.Execute(strCommandText)
            Catch ex As Exception
                MsgBox("Sorry, but there was an error with your search criteria. Please fix this." _
                    & " Error: " & ex.Message)
                GoTo MoveResultsToListBox
            End Try
            lngCounter = 0
            lngReplaceCount = 0
            ' The maximum is the match count plus one, so zero matches gives 1, which is the test
            ' just below. With 40 matches the maximum is 41, and the row counter, at most 40,
            ' stays in range.
            Me.pbFindReplace.Maximum = recSearchResults.Fields(0).Value + 1
            Me.pbFindReplace.Value = 0
            Me.pbFindReplace.Visible = True
            recSearchResults.Close()
            recSearchResults = Nothing

            If Me.pbFindReplace.Maximum <= 1 Then
                MsgBox("There are no records found that contain the selected search criteria.")
                GoTo MoveResultsToListBox
            End If

            strCommandText = "select * from ae_dt" & modMain.colAppNames.Item(txtApplication.Text)
            strCommandText = strCommandText & " where field" & modMain.colFieldNames.Item(lstField.Text)
            If optFindReplace_WholeWordOnly.Checked = True Then
                strCommandText = strCommandText & " like '% " & txtFindReplace_SearchString.Text.Replace("'", "''") & " %'"
                'use local methods to get the wholeword searches correct
                strCommandText = strCommandText & " or field" & modMain.colFieldNames.Item(lstField.Text) & " like '" & _
                                txtFindReplace_SearchString.Text.Replace("'", "''") & " %'"
                strCommandText = strCommandText & " or field" & modMain.colFieldNames.Item(lstField.Text) & " like '% " & _
                                txtFindReplace_SearchString.Text.Replace("'", "''") & "'"
            Else
                strCommandText = strCommandText & " like '%" & txtFindReplace_SearchString.Text.Replace("'", "''") & "%'"
            End If
            recSearchResults = _AdoCon.Execute(strCommandText)

            ' Headers are DocID first, then one column per field-prefixed column in recordset
            ' order. The row loop adds subitems in that same order, which keeps each cell under
            ' its header.
            frmResults.lstResults.Columns.Add("DocID", 30, HorizontalAlignment.Left)
            For Each fldFieldValue In recSearchResults.Fields
                ' The name is padded to five characters before the prefix is taken, so names
                ' shorter than five characters don't make Substring throw.
                If fldFieldValue.Name.PadRight(5).Substring(0, 5).ToLower = "field" Then
                    ' The field number comes from the digits after "field". "field12" gives 12,
                    ' and "field3" gives 3. colFieldIds, keyed by that number as a string,
                    ' supplies the header text.
                    If fldFieldValue.Name.Length = 7 Then
                        intFieldNum = fldFieldValue.Name.Substring(5, 2)
                    Else
                        intFieldNum = fldFieldValue.Name.Substring(5)
                    End If
                    frmResults.lstResults.Columns.Add(modMain.colFieldIds.Item(CStr(intFieldNum)), fldFieldValue.DefinedSize * 10, HorizontalAlignment.Left)
                End If
            Next
            ' intFieldNum is reused. It now holds the number of the field the user picked, which
            ' each column's number is compared against in the row loop.
            intFieldNum = modMain.colFieldNames.Item(lstField.Text)

            ' The loop ends at EOF or when Cancel clears bLoopFlag. Rows already added remain, and
            ' frmResults is still shown afterwards.
            While (recSearchResults.EOF = False) And (bLoopFlag = True)
                itmReplaceDoc = New ListViewItem(CStr(recSearchResults.Fields("docid").Value))
                For Each fldFieldValue In recSearchResults.Fields
                    If Not fldFieldValue.Name.PadRight(5).Substring(0, 5) = "field" Then
                        ' -1 marks columns that aren't fields, such as docid. Neither branch below
                        ' adds a subitem for them, because the docid is already the item's text.
                        intFieldCount = -1
                    Else
                        If fldFieldValue.Name.Length = 7 Then
                            intFieldCount = fldFieldValue.Name.Substring(5, 2)
                        Else
                            intFieldCount = fldFieldValue.Name.Substring(5)
                        End If
                    End If
                    If intFieldCount = intFieldNum Then
                        'perform activetext replacement
                        strNewValue = fldFieldValue.Value
                        ' Both sides are uppercased, so the match ignores case but the preview
                        ' shows capitals. For "Main St", search "st" and replacement "Street", the
                        ' result is "MAIN STREET". The count rises once per row, since the query
                        ' already filtered rows by the term.
                        strResults = strNewValue.ToUpper.Replace(txtFindReplace_SearchString.Text.ToUpper, txtFindReplace_ReplaceValue.Text.ToUpper).ToUpper

                        lngReplaceCount = lngReplaceCount + 1

                        sbItem = New ListViewItem.ListViewSubItem(itmReplaceDoc, strResults)
                        sbItem.ForeColor = Drawing.Color.Red
                        sbItem.Font = New Drawing.Font(sbItem.Font, Drawing.FontStyle.Bold)
                        itmReplaceDoc.SubItems.Add(sbItem)
                    ElseIf intFieldCount > -1 Then
                        sbItem = New ListViewItem.ListViewSubItem(itmReplaceDoc, Trim(If(IsDBNull(fldFieldValue.Value), "", CStr(fldFieldValue.Value))))
                        itmReplaceDoc.SubItems.Add(sbItem)
                    End If
                Next
                frmResults.lstResults.Items.Add(itmReplaceDoc)
                recSearchResults.MoveNext()

                lngCounter = lngCounter + 1
                ' The bar advances one step per row. DoEvents repaints the form and lets a Cancel
                ' click run.
                pbFindReplace.Value = lngCounter
                Application.DoEvents()
            End While
            recSearchResults.Close()
            recSearchResults = Nothing

            MsgBox("There where " & lngReplaceCount.ToString("#,##0") & " replaces found.")
        Else 'for regular expressions
            ' Regex patterns can't be expressed in the SQL filter, so this mode counts, reads and
            ' lists every row of the table. It marks only the cells the pattern changes.
            strCommandText = "select count(*) from ae_dt" & modMain.colAppNames.Item(txtApplication.Text)

            Try
                ' Matching against an empty string only validates the pattern. An invalid regex
                ' throws here and lands in the catch before any query runs.
                System.Text.RegularExpressions.Regex.Match("", Me.txtFindReplace_SearchString.Text)
                recSearchResults = _AdoCon.Execute(strCommandText)
            Catch ex As Exception
                MsgBox("Sorry, but there was an error with your search criteria. Please fix this." _
                    & " Error: " & ex.Message)
                GoTo MoveResultsToListBox
            End Try
            lngCounter = 0
            lngReplaceCount = 0
            Me.pbFindReplace.Maximum = recSearchResults.Fields(0).Value + 1
            Me.pbFindReplace.Value = 0
            Me.pbFindReplace.Visible = True
            recSearchResults.Close()
            recSearchResults = Nothing

            If Me.pbFindReplace.Maximum <= 1 Then
                MsgBox("There are no records found that contain the selected search criteria.")
                GoTo MoveResultsToListBox
            End If

            strCommandText = "select * from ae_dt" & modMain.colAppNames.Item(txtApplication.Text)
            recSearchResults = _AdoCon.Execute(strCommandText)

            frmResults.lstResults.Columns.Add("DocID", 30, HorizontalAlignment.Left)
            For Each fldFieldValue In recSearchResults.Fields
                If fldFieldValue.Name.PadRight(5).Substring(0, 5).ToLower = "field" Then
                    If fldFieldValue.Name.Length = 7 Then
                        intFieldNum = fldFieldValue.Name.Substring(5, 2)
                    Else
                        intFieldNum = fldFieldValue.Name.Substring(5)
                    End If
                    frmResults.lstResults.Columns.Add(modMain.colFieldIds.Item(CStr(intFieldNum)), fldFieldValue.DefinedSize * 10, HorizontalAlignment.Left)
                End If
            Next
            intFieldNum = modMain.colFieldNames.Item(lstField.Text)

            While (recSearchResults.EOF = False) And (bLoopFlag = True)
                itmReplaceDoc = New ListViewItem(CStr(recSearchResults.Fields("docid").Value))
                For Each fldFieldValue In recSearchResults.Fields
                    If Not fldFieldValue.Name.PadRight(5).Substring(0, 5) = "field" Then
                        intFieldCount = -1
                    Else
                        If fldFieldValue.Name.Length = 7 Then
                            intFieldCount = fldFieldValue.Name.Substring(5, 2)
                        Else
                            intFieldCount = fldFieldValue.Name.Substring(5)
                        End If
                    End If
                    If intFieldCount = intFieldNum Then
                        'perform activetext replacement
                        strNewValue = If(IsDBNull(fldFieldValue.Value), "", CStr(fldFieldValue.Value))
                        ' Regex.Replace is case-sensitive by default, and the replacement text may
                        ' use group references such as $1.
                        strResults = System.Text.RegularExpressions.Regex.Replace(strNewValue, Me.txtFindReplace_SearchString.Text, Me.txtFindReplace_ReplaceValue.Text)
                        sbItem = New ListViewItem.ListViewSubItem(itmReplaceDoc, strResults)
                        ' Only cells whose text changed are highlighted and counted. With pattern
                        ' "\d+" and replacement "#", "Lot 12" becomes "Lot #" and is counted,
                        ' while "Lot A" is shown plainly.
                        If Not strResults = strNewValue Then
                            sbItem.Font = New Drawing.Font(frmResults.lstResults.Font, Drawing.FontStyle.Bold)
                            sbItem.ForeColor = Drawing.Color.Red
                            lngReplaceCount = lngReplaceCount + 1
                        End If
                        itmReplaceDoc.SubItems.Add(sbItem)
                    ElseIf intFieldCount > -1 Then
                        sbItem = New ListViewItem.ListViewSubItem(itmReplaceDoc, Trim(If(IsDBNull(fldFieldValue.Value), "", CStr(fldFieldValue.Value))))
                        itmReplaceDoc.SubItems.Add(sbItem)
                    End If
                Next
                frmResults.lstResults.Items.Add(itmReplaceDoc)
                recSearchResults.MoveNext()

                lngCounter = lngCounter + 1
                pbFindReplace.Value = lngCounter
                Application.DoEvents()
            End While

            recSearchResults.Close()
            recSearchResults = Nothing
            MsgBox("There where " & lngReplaceCount.ToString("#,##0") & " replaces found.")
        End If

        ' Reached only after a finished or cancelled scan. The error and no-match paths jump past
        ' it, so no results window appears for them.
        frmResults.Show()
MoveResultsToListBox:
        ' The flag and caption are reset here so the next click on the button starts a new preview
        ' rather than acting as Cancel.
        bLoopFlag = True
        cmdFindReplace_Preview.Text = "Preview"

        Me.Cursor = Cursors.Default
        cmdNext.Enabled = True
        cmdBack.Enabled = True
        cmdNewTask.Enabled = True
        txtFindReplace_ReplaceValue.Enabled = True
        txtFindReplace_SearchString.Enabled = True
        cmdStartFindReplace.Enabled = True
    End Sub

    Private Sub optDeleteDocsByDocId_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDeleteDocsByDocId.CheckedChanged
        ' Runs on both checking and unchecking, and sets task 4 either way before ComputePanels
        ' and enabling Next.
        intCurrentTaskID = 4
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    Private Sub cmdRemoveDocsByDocID_RemoveItems_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveDocsByDocID_RemoveItems.Click
        Dim objListItem As Object
        Me.lstDocIdsToDelete.BeginUpdate()
        ' The selection is copied into a list first. Removing items shrinks the live SelectedItems
        ' collection, and enumerating it directly while removing would fail. BeginUpdate and
        ' EndUpdate suppress repainting during the removals.
        For Each objListItem In Me.lstDocIdsToDelete.SelectedItems.Cast(Of Object)().ToList()
            Me.lstDocIdsToDelete.Items.Remove(objListItem)
        Next
        Me.lstDocIdsToDelete.EndUpdate()
        Me.lstDocIdsToDelete.Refresh()
        Me.txtDeleteDocs_NewDocID.Focus()
    End Sub

    Private Sub cmdDeleteDocs_AddDocId_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteDocs_AddDocId.Click
        ' The text is added without checks, including an empty entry. Start later skips any entry
        ' that doesn't parse as a Long.
        Me.lstDocIdsToDelete.Items.Add(Me.txtDeleteDocs_NewDocID.Text)
        Me.txtDeleteDocs_NewDocID.Text = ""
        Me.txtDeleteDocs_NewDocID.Focus()
    End Sub

    Private Sub cmdDeleteDocsByID_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteDocsByID_Start.Click
        Dim strCriteria As String
        Dim strCommand As String
        Dim strFileToDelete As String
        Dim rstGetObjectIds As ADODB.Recordset
        Dim lngObjectId As Long
        Dim objNewDocId As Object
        Dim lngDocId As Long
        Me.Cursor = Cursors.WaitCursor
        Me.pnlDeleteDocsBasedOnId.Enabled = False
        cmdNext.Enabled = False
        cmdBack.Enabled = False
        cmdNewTask.Enabled = False
        Me.pbDeleteDocuments.Value = 0
        Me.pbDeleteDocuments.Visible = True

        ' A trailing backslash is enforced so the appended application folder joins correctly.
        ' This runs even when the typed root isn't used.
        If Not Me.txtDeleteDocsByID_DxPath.Text.EndsWith("\") Then
            Me.txtDeleteDocsByID_DxPath.Text &= "\"
        End If
        Dim dctPaths As New System.Collections.Specialized.NameValueCollection
        'get all paths
        If Not Me.optDeleteDocsByID_UseDX.Checked Then
            rstGetObjectIds = _AdoCon.Execute("select * from ae_paths")
            While Not rstGetObjectIds.EOF
                dctPaths.Add(CStr(rstGetObjectIds.Fields("pathid").Value), CStr(rstGetObjectIds.Fields("path").Value))
                rstGetObjectIds.MoveNext()
            End While
            rstGetObjectIds.Close()
            rstGetObjectIds = Nothing
        End If

        rstGetObjectIds = _AdoCon.Execute("select count(*) from ae_dl" & modMain.colAppNames.Item(txtApplication.Text))
        ' The maximum is three times the row count of the whole ae_dl table, not just the selected
        ' documents. With 200 rows the maximum is 600. Deleting five documents moves the bar to 5,
        ' then 1, then 450, then 600.
        Me.pbDeleteDocuments.Maximum = rstGetObjectIds.Fields(0).Value * 3
        rstGetObjectIds.Close()
        rstGetObjectIds = Nothing

        strCommand = "select * from ae_dl" & modMain.colAppNames.Item(txtApplication.Text)
        ' Builds a clause such as " where docid in(12,40,)", trimmed below to " where docid
        ' in(12,40)". The same string filters the select and both deletes.
        strCriteria = " where docid in("
        For Each objNewDocId In Me.lstDocIdsToDelete.Items
            If Long.TryParse(CStr(objNewDocId), lngDocId) Then
                strCriteria = strCriteria & lngDocId & ","
            End If
        Next
        ' If no entry parsed, the clause still ends with "(". The controls are restored, and no
        ' query runs.
        If strCriteria.EndsWith("(") Then
            MsgBox("There are no valid document IDs to delete.")
            Me.Cursor = Cursors.Default
            cmdNext.Enabled = True
            cmdBack.Enabled = True
            cmdNewTask.Enabled = True
            Me.pbDeleteDocuments.Visible = False
            Me.pnlDeleteDocsBasedOnId.Enabled = True
            Exit Sub
        End If
        strCriteria = strCriteria.TrimEnd(","c) & ")"
        rstGetObjectIds = _AdoCon.Execute(strCommand & strCriteria)
        Try
            If Me.optDeleteDocsByID_UseDX.Checked Then
                While Not rstGetObjectIds.EOF
                    lngObjectId = rstGetObjectIds.Fields("objectid").Value
                    strFileToDelete = Me.txtDeleteDocsByID_DxPath.Text
                    strFileToDelete &= txtApplication.Text & "\"
                    ' The path is root\application\A\B\objectid.bin, where Fix truncates both A
                    ' and B. A is the objectid divided by 1048576, and B is the objectid divided
                    ' by 1024. For objectid 3000000, this gives 2\2929\3000000.bin.
                    strFileToDelete &= Fix(lngObjectId / 1024 ^ 2)
                    strFileToDelete &= "\" & Fix(lngObjectId / 1024)
                    strFileToDelete &= "\" & lngObjectId & ".bin"
                    ' Files are removed before any index rows, so an error raised here ends the
                    ' procedure with every ae_dl and ae_dt row still present. A file already missing
                    ' is skipped, so Start can be pressed again once a locked file is free.
                    If IO.File.Exists(strFileToDelete) Then Kill(strFileToDelete)
                    Me.pbDeleteDocuments.Value += 1
                    rstGetObjectIds.MoveNext()
                End While
            Else
                While Not rstGetObjectIds.EOF
                    lngObjectId = rstGetObjectIds.Fields("objectid").Value
                    ' The root is the ae_paths entry for this row's pathid, with a backslash added
                    ' when the stored path lacks one.
                    strFileToDelete = dctPaths.Item(CStr(rstGetObjectIds.Fields("pathid").Value))
                    If Not strFileToDelete.EndsWith("\") Then
                        strFileToDelete &= "\"
                    End If
                    strFileToDelete &= txtApplication.Text & "\"
                    strFileToDelete &= Fix(lngObjectId / 1024 ^ 2)
                    strFileToDelete &= "\" & Fix(lngObjectId / 1024)
                    strFileToDelete &= "\" & lngObjectId & ".bin"
                    If IO.File.Exists(strFileToDelete) Then Kill(strFileToDelete)
                    Me.pbDeleteDocuments.Value += 1
                    rstGetObjectIds.MoveNext()
                End While
            End If
        Catch ex As Exception
            ' One catch covers both loops, so the message names the last path built. The recordset
            ' is closed and the controls restored, but the ID list is kept so Start can be pressed
            ' again.
            MsgBox("The file " & strFileToDelete & " could not be deleted, so no index rows were deleted. Description=" & ex.Message)
            rstGetObjectIds.Close()
            Me.Cursor = Cursors.Default
            cmdNext.Enabled = True
            cmdBack.Enabled = True
            cmdNewTask.Enabled = True
            Me.pbDeleteDocuments.Visible = False
            Me.pnlDeleteDocsBasedOnId.Enabled = True
            Exit Sub
        End Try
        rstGetObjectIds.Close()
        rstGetObjectIds = Nothing
        ' The bar drops back to 1 here and then jumps to three quarters and to full as each delete
        ' statement finishes.
        Me.pbDeleteDocuments.Value = 1

        ' ae_dl rows are removed before ae_dt rows, both through the same docid clause built
        ' earlier.
        _AdoCon.Execute("delete from ae_dl" & modMain.colAppNames.Item(txtApplication.Text) & strCriteria)
        Me.pbDeleteDocuments.Value = Me.pbDeleteDocuments.Maximum * 0.75
        _AdoCon.Execute("delete from ae_dt" & modMain.colAppNames.Item(txtApplication.Text) & strCriteria)
        Me.pbDeleteDocuments.Value = Me.pbDeleteDocuments.Maximum
        MsgBox("All selected documents have been deleted.")

        Me.Cursor = Cursors.Default
        cmdNext.Enabled = True
        cmdBack.Enabled = True
        cmdNewTask.Enabled = True
        Me.pbDeleteDocuments.Visible = False

        ' The list is cleared only after both deletes finish. The failure path above returns
        ' before this, leaving the IDs in place.
        Me.lstDocIdsToDelete.Items.Clear()
        Me.pnlDeleteDocsBasedOnId.Enabled = True
    End Sub

    Private Sub optRemoveDocsByDocID_ClearList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRemoveDocsByDocID_ClearList.Click
        Me.lstDocIdsToDelete.Items.Clear()
    End Sub

    Private Sub optDeleteDocsByID_UseDX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDeleteDocsByID_UseDX.CheckedChanged
        ' The root-path box is editable only while the typed-root option is checked. Otherwise,
        ' Start takes the roots from ae_paths.
        Me.txtDeleteDocsByID_DxPath.ReadOnly = Not (Me.optDeleteDocsByID_UseDX.Checked)
    End Sub

    Private Sub lnkLocks_RemoveSelected_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLocks_RemoveSelected.LinkClicked
        MsgBox("Sorry, this is not yet completed")

        Select Case intLockType
            Case 0
            Case 1
            Case 2
            Case 3
            Case 4
        End Select
    End Sub

    Private Sub lnkLocks_RefreshList_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLocks_RefreshList.LinkClicked
        RefreshLockList()
    End Sub

End Class
