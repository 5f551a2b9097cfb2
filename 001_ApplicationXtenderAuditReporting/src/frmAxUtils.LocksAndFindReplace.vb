' Lists lock-like records from the database for the option chosen in a radio group, and runs a
' bulk find-and-replace on one column of an application's ae_dt table. The option handlers store a
' lock kind (0 to 3) in the shared intLockType field, which UpdateLockList reads to choose its
' query and its line format. The find-and-replace handler is re-entrant. While it loops it calls
' DoEvents, so a second click on the same button, now captioned Cancel, clears a Static flag and
' the loop stops at its next row. Every query goes through modMain._AdoCon and is built as SQL
' text with single quotes doubled.
Imports ADODB

Partial Public Class frmAxUtils
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds lstLocks from scratch for the lock kind in intLockType. The form is disabled and
    ''' shows a wait cursor while the query runs, and it is re-enabled only after the recordset is
    ''' closed.
    ''' </summary>
    Private Sub UpdateLockList()
        Me.Enabled = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim tmpText As String
        Dim rsTemp As ADODB.Recordset
        lstLocks.Items.Clear()
        ' intLockType values match the option handlers below: 0 is application entries with a
        ' negative appid, 1 is the XSAdmin open state kept in cm_config, 2 is document edit locks
        ' and 3 is sequence-number entries with a negative appid.
        Select Case intLockType
            Case 0
                ' Rows with a negative appid are listed as "appid: name - description", with the
                ' name and description trimmed of padding.
                tmpText = "select * from ae_apps where appid<0"
                rsTemp = modMain._AdoCon.Execute(tmpText)
                lstLocks.Items.Clear()
                While rsTemp.EOF = False
                    tmpText = CStr(rsTemp.Fields("appid").Value) & ": " & Trim(CStr(rsTemp.Fields("appname").Value)) & " - " & Trim(CStr(rsTemp.Fields("appdesc").Value))
                    lstLocks.Items.Add(tmpText)
                    rsTemp.MoveNext()
                End While
            Case 1
                Dim tmpString As String
                Dim intStart As Integer, intEnd As Integer
                ' Only the row with seqnum 1 is read. Its datastream text is searched with plain
                ' IndexOf and is not parsed as XML.
                tmpText = "select datastream from cm_config where idname like 'XSAdmin.Administration.Configuration' and seqnum=1"
                rsTemp = modMain._AdoCon.Execute(tmpText)
                If rsTemp.EOF = False Then
                    tmpString = CStr(rsTemp.Fields(0).Value)
                    ' IndexOf greater than zero means the marker was found after the first
                    ' character. When the marker is absent, the configuration is treated as open
                    ' and the remove link is enabled.
                    If tmpString.IndexOf("<CurrentStatus>Disconnected</CurrentStatus>") > 0 Then
                        lstLocks.Items.Add("XSAdmin is NOT currently open.")
                        lnkLocks_RemoveSelected.Enabled = False
                    Else
                        lnkLocks_RemoveSelected.Enabled = True
                        lstLocks.Items.Add("XSAdmin is currently marked as open.")
                        ' Each tag value is cut out between the opening and closing tag. The
                        ' offset added to intStart is the length of the opening tag: 14 for
                        ' ComputerName, 11 for StartTime and 10 for LastSave. An opening tag that
                        ' is missing (-1) or sits at position 0, or a closing tag that comes
                        ' before it, gives N/A.
                        intStart = tmpString.IndexOf("<ComputerName>")
                        intEnd = tmpString.IndexOf("</ComputerName>")
                        If intStart <= 0 Or intEnd < intStart Then
                            lstLocks.Items.Add("Computer: N/A")
                        Else
                            ' For example, with "<ComputerName>" at 200 and "</ComputerName>" at
                            ' 220, the start becomes 214 and Substring(214, 6) yields the
                            ' 6-character name.
                            intStart = intStart + 14
                            lstLocks.Items.Add("Computer: " & tmpString.Substring(intStart, intEnd - intStart))
                        End If
                        intStart = tmpString.IndexOf("<StartTime>")
                        intEnd = tmpString.IndexOf("</StartTime>")
                        If intStart <= 0 Or intEnd < intStart Then
                            lstLocks.Items.Add("Start Time: N/A")
                        Else
                            intStart = intStart + 11
                            ' The stored time is read with US culture rules (month before day)
                            ' whatever the machine's culture is. It is then shown as a 12-hour
                            ' MM/dd/yyyy value with AM/PM.
                            Dim usDateFormat As System.Globalization.DateTimeFormatInfo = New System.Globalization.CultureInfo("en-us", False).DateTimeFormat
                            lstLocks.Items.Add("Start Time: " & Format(Convert.ToDateTime(tmpString.Substring(intStart, intEnd - intStart), usDateFormat), "MM/dd/yyyy hh:mm:ss tt"))
                        End If
                        intStart = tmpString.IndexOf("<LastSave>")
                        intEnd = tmpString.IndexOf("</LastSave>")
                        If intStart <= 0 Or intEnd < intStart Then
                            lstLocks.Items.Add("Last Save: N/A")
                        Else
                            intStart = intStart + 10
                            Dim usDateFormat As System.Globalization.DateTimeFormatInfo = New System.Globalization.CultureInfo("en-us", False).DateTimeFormat
                            lstLocks.Items.Add("Last Save: " & Format(Convert.ToDateTime(tmpString.Substring(intStart, intEnd - intStart), usDateFormat), "MM/dd/yyyy hh:mm:ss tt"))
                        End If
                    End If
                End If
            Case 2 'Document Edit Locks
                ' Each lock row is joined to its user and to the application whose appid equals
                ' keyid1, giving lines of the form "usrid:keyid1: appname - usrnam". A lock whose
                ' user or application row is gone drops out of the inner joins.
                tmpText = "select * from ae_lock inner join ae_login on ae_lock.usrid=ae_login.usrid inner join ae_apps on ae_lock.keyid1=ae_apps.appid"
                rsTemp = modMain._AdoCon.Execute(tmpText)
                While rsTemp.EOF = False
                    tmpText = CStr(rsTemp.Fields("usrid").Value) & ":" & CStr(rsTemp.Fields("keyid1").Value)
                    tmpText = tmpText & ": " & Trim(CStr(rsTemp.Fields("appname").Value)) & " - " & Trim(CStr(rsTemp.Fields("usrnam").Value))
                    lstLocks.Items.Add(tmpText)
                    rsTemp.MoveNext()
                End While
            Case 3 'Sequence Number Locks
                ' Uses the same negative-appid filter and line format as case 0, but only for
                ' applications that also have a row in ae_seq.
                tmpText = "select ae_seq.appid,ae_apps.appname,ae_apps.appdesc from ae_seq inner join ae_apps on ae_seq.appid=ae_apps.appid where ae_seq.appid<0"
                rsTemp = modMain._AdoCon.Execute(tmpText)
                While rsTemp.EOF = False
                    tmpText = CStr(rsTemp.Fields("appid").Value) & ": " & Trim(CStr(rsTemp.Fields("appname").Value)) & " - " & Trim(CStr(rsTemp.Fields("appdesc").Value))
                    lstLocks.Items.Add(tmpText)
                    rsTemp.MoveNext()
                End While
        End Select
        ' rsTemp is assigned only inside the four cases, so this close requires intLockType to be
        ' 0 to 3.
        rsTemp.Close()
        rsTemp = Nothing
        Me.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Each option handler records its lock kind and then asks for the list to be refreshed.
    ''' CheckedChanged fires for the option being cleared as well as for the one being set.
    ''' </summary>
    Private Sub optLocks_Application_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optLocks_Application.CheckedChanged
        intLockType = 0
        RefreshLockList()
    End Sub
    Private Sub optLocks_XSAdmin_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optLocks_XSAdmin.CheckedChanged
        intLockType = 1
        RefreshLockList()
    End Sub
    Private Sub optLocks_Document_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optLocks_Document.CheckedChanged
        intLockType = 2
        RefreshLockList()
    End Sub
    Private Sub optLocks_Sequence_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optLocks_Sequence.CheckedChanged
        intLockType = 3
        RefreshLockList()
    End Sub
    ''' <summary>
    ''' Runs a bulk find-and-replace on one field of the selected application's document table. The
    ''' same button both starts and cancels a run, and its caption holds the state. In LIKE mode the
    ''' database picks the matching rows. In regex mode every row is read and tested in code.
    ''' </summary>
    Private Sub cmdStartFindReplace_Click(sender As System.Object, e As System.EventArgs) Handles cmdStartFindReplace.Click
        ' Static keeps the flag across calls, so a click handled during DoEvents in the loop can
        ' set it to False and stop the running loop. True means keep going.
        Static lngCancel As Boolean
        Dim rsTemp As ADODB.Recordset
        Dim rsField As ADODB.Field
        Dim lngCount As Long, lngCounter As Long
        Dim tmpText As String, tmpNewText As String
        Dim intVarID As Integer, intDisplayID As Integer
        Dim lvSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem
        Dim lvItem As System.Windows.Forms.ListViewItem
        If cmdStartFindReplace.Text = "Cancel" Then
            ' Reached only through a nested click while a loop is running. The outer call sees the
            ' cleared flag at its next row test.
            lngCancel = False
        Else
            If cmdStartFindReplace.Text = "Canceling" Then
                Exit Sub
            Else
                lngCancel = True
                Me.Cursor = System.Windows.Forms.Cursors.AppStarting
                cmdNext.Enabled = False
                cmdBack.Enabled = False
                cmdNewTask.Enabled = False
                txtFindReplace_ReplaceValue.Enabled = False
                txtFindReplace_SearchString.Enabled = False
                cmdFindReplace_Preview.Enabled = False
                cmdStartFindReplace.Text = "Cancel"
                ' Answering No jumps to exit_here, which restores the controls disabled above.
                If MsgBox("Are you sure you want to do this? Have you previewed it to test the results? Please choose YES to continue or NO to cancel", vbYesNo) = vbNo Then
                    GoTo exit_here
                End If
                If optRegularExpression.Checked = False Then
                    Dim tmpNewString As String
                    ' The wildcards * and ? typed by the user become the SQL LIKE wildcards % and
                    ' _.
                    tmpNewString = Replace(txtFindReplace_SearchString.Text, "*", "%")
                    tmpNewString = Replace(tmpNewString, "?", "_")
                    ' The table name is "ae_dt" plus the application's entry in colAppNames, and
                    ' the column is "field" plus the entry in colFieldNames. For example, entries
                    ' 12 and 3 give ae_dt12 and field3.
                    tmpText = "select count(*) from ae_dt" & colAppNames.Item(txtApplication.Text)
                    tmpText = tmpText & " where field" & colFieldNames.Item(lstField.Text)
                    ' Whole-word mode matches the term in three positions: surrounded by spaces,
                    ' at the start followed by a space, or at the end after a space. A field
                    ' holding only the term, or a term bounded by punctuation, is not matched.
                    If optFindReplace_WholeWordOnly.Checked Then
                        tmpText = tmpText & " like '% " & tmpNewString.Replace("'", "''") & " %'"
                        tmpText = tmpText & " or field" & colFieldNames.Item(lstField.Text) & " like '" & txtFindReplace_SearchString.Text.Replace("'", "''") & " %'"
                        tmpText = tmpText & " or field" & colFieldNames.Item(lstField.Text) & " like '% " & txtFindReplace_SearchString.Text.Replace("'", "''") & "'"
                    Else
                        tmpText = tmpText & " like '%" & tmpNewString.Replace("'", "''") & "%'"
                    End If
                    Try
                        rsTemp = modMain._AdoCon.Execute(tmpText)
                    Catch ex As Exception
                        MsgBox("Sorry, but there was an error with your search criteria. Please fix this. Error: " & ex.Message)
                        GoTo exit_here
                    End Try
                    ' The count only decides whether to run the full select. It is not used for
                    ' progress in this branch.
                    lngCount = CLng(rsTemp.Fields(0).Value)
                    rsTemp.Close()
                    rsTemp = Nothing
                    If lngCount = 0 Then
                        MsgBox("There are no records found that contain the selected search criteria.")
                    Else
                        ' The row query repeats the filter shape built for the count.
                        tmpText = "select * from ae_dt" & colAppNames.Item(txtApplication.Text)
                        tmpText = tmpText & " where field" & colFieldNames.Item(lstField.Text)
                        If optFindReplace_WholeWordOnly.Checked Then
                            tmpText = tmpText & " like '% " & txtFindReplace_SearchString.Text.Replace("'", "''") & " %'"
                            tmpText = tmpText & " or field" & colFieldNames.Item(lstField.Text) & " like '" & txtFindReplace_SearchString.Text.Replace("'", "''") & " %'"
                            tmpText = tmpText & " or field" & colFieldNames.Item(lstField.Text) & " like '% " & txtFindReplace_SearchString.Text.Replace("'", "''") & "'"
                        Else
                            tmpText = tmpText & " like '%" & txtFindReplace_SearchString.Text.Replace("'", "''") & "%'"
                        End If
                        rsTemp = modMain._AdoCon.Execute(tmpText)
                        lngCount = 0
                        intVarID = colFieldNames.Item(lstField.Text)
                        ' The loop ends at the end of the recordset, or when a Cancel click has
                        ' cleared the flag.
                        While rsTemp.EOF = False And lngCancel = True
                            lvItem = New System.Windows.Forms.ListViewItem(CStr(rsTemp.Fields("docid").Value))
                            For Each rsField In rsTemp.Fields
                                ' PadRight(5) lets names shorter than five characters be compared
                                ' without Substring throwing, and any column not starting with
                                ' "field" gets -1. A seven-character name such as field12 yields
                                ' 12 from its two digits. Other field names take every character
                                ' after "field", so field3 gives 3.
                                If rsField.Name.PadRight(5).Substring(0, 5) <> "field" Then
                                    intDisplayID = -1
                                ElseIf rsField.Name.Length = 7 Then
                                    intDisplayID = CInt(rsField.Name.Substring(5, 2))
                                Else
                                    intDisplayID = CInt(rsField.Name.Substring(5))
                                End If
                                If intDisplayID = intVarID Then
                                    tmpText = CStr(rsField.Value)
                                    ' Matching is made case-insensitive by uppercasing the value
                                    ' and both terms, so the stored result is all uppercase. For
                                    ' example, "Main St" with search "st" and replacement "Street"
                                    ' becomes "MAIN STREET". The search text is matched literally
                                    ' in this step, so * and ? are not wildcards here.
                                    tmpNewText = tmpText.ToUpper.Replace(txtFindReplace_SearchString.Text.ToUpper, txtFindReplace_ReplaceValue.Text.ToUpper).ToUpper
                                    tmpText = "update ae_dt" & colAppNames.Item(txtApplication.Text)
                                    tmpText = tmpText & " set field" & colFieldNames.Item(lstField.Text)
                                    tmpText = tmpText & "='" & tmpNewText.Replace("'", "''")
                                    ' The update is limited to this docid and to a field that
                                    ' still holds the value read, so a row changed since the
                                    ' select is left as it is.
                                    tmpText = tmpText & "' where docid=" & CStr(rsTemp.Fields("docid").Value)
                                    tmpText = tmpText & " and field" & colFieldNames.Item(lstField.Text)
                                    tmpText = tmpText & " like '" & CStr(rsField.Value).Replace("'", "''")
                                    tmpText = tmpText & "'"
                                    modMain._AdoCon.Execute(tmpText)
                                ElseIf intDisplayID > -1 Then 'Field exists but is not to be altered
                                    lvSubItem = New System.Windows.Forms.ListViewItem.ListViewSubItem(lvItem, Trim(Convert.ToString(rsField.Value)))
                                    lvItem.SubItems.Add(lvSubItem)
                                End If
                            Next rsField
                            rsTemp.MoveNext()
                            ' lngCount counts every row read from the filtered set, and that
                            ' number is what the closing message reports.
                            lngCount = lngCount + 1
                            ' DoEvents keeps the form responsive and is what lets a Cancel click
                            ' run during the loop.
                            System.Windows.Forms.Application.DoEvents()
                        End While
                        rsTemp.Close()
                        rsTemp = Nothing
                        MsgBox("There where " & Format(lngCount, "#,##0") & " records updated.")
                    End If
                Else 'Begin processing for regular expressions, which can't use the db
                    Try
                        ' Matching against an empty string makes Regex parse the pattern. An
                        ' invalid pattern throws here, so the run stops before any row is touched.
                        System.Text.RegularExpressions.Regex.Match("", txtFindReplace_SearchString.Text)
                    Catch ex As Exception
                        MsgBox("Sorry, but there was an error with your search criteria. Please fix this. Error: " & ex.Message)
                        GoTo exit_here
                    End Try
                    ' There is no WHERE clause because regex matching happens in code, so the
                    ' whole table is counted and read.
                    tmpText = "select count(*) from ae_dt" & colAppNames.Item(txtApplication.Text)
                    Try
                        rsTemp = modMain._AdoCon.Execute(tmpText)
                    Catch ex As Exception
                        MsgBox("There was an error reading the selected application. Error: " & ex.Message)
                        GoTo exit_here
                    End Try
                    lngCount = CLng(rsTemp.Fields(0).Value)
                    pbFindReplace.Value = 0
                    ' The bar's maximum is one above the row count, and its value advances by one
                    ' for each row read.
                    pbFindReplace.Maximum = CInt(lngCount + 1)
                    rsTemp.Close()
                    rsTemp = Nothing
                    If lngCount = 0 Then
                        MsgBox("There are no records found that contain the selected search criteria.")
                    Else
                        tmpText = "select * from ae_dt" & colAppNames.Item(txtApplication.Text)
                        rsTemp = modMain._AdoCon.Execute(tmpText)
                        lngCount = 0
                        lngCounter = 0
                        intVarID = colFieldNames.Item(lstField.Text)
                        While rsTemp.EOF = False And lngCancel = True
                            lvItem = New System.Windows.Forms.ListViewItem(CStr(rsTemp.Fields("docid").Value))
                            For Each rsField In rsTemp.Fields
                                If rsField.Name.PadRight(5).Substring(0, 5) <> "field" Then
                                    intDisplayID = -1
                                ElseIf rsField.Name.Length = 7 Then
                                    intDisplayID = CInt(rsField.Name.Substring(5, 2))
                                Else
                                    intDisplayID = CInt(rsField.Name.Substring(5))
                                End If
                                If intDisplayID = intVarID Then
                                    tmpText = Convert.ToString(rsField.Value)
                                    ' Regex.Replace is case-sensitive unless the pattern sets
                                    ' otherwise, and the replacement text can refer to captured
                                    ' groups with $1 and similar.
                                    tmpNewText = System.Text.RegularExpressions.Regex.Replace(tmpText, txtFindReplace_SearchString.Text, txtFindReplace_ReplaceValue.Text)
                                    ' Only changed values are written, and lngCounter counts those
                                    ' writes. The message here therefore reports actual updates,
                                    ' while lngCount only tracks rows read.
                                    If tmpNewText <> tmpText Then
                                        tmpText = "update ae_dt" & colAppNames.Item(txtApplication.Text)
                                        tmpText = tmpText & " set field" & colFieldNames.Item(lstField.Text)
                                        tmpText = tmpText & "='" & tmpNewText.Replace("'", "''")
                                        tmpText = tmpText & "' where docid=" & CStr(rsTemp.Fields("docid").Value)
                                        tmpText = tmpText & " and field" & colFieldNames.Item(lstField.Text)
                                        tmpText = tmpText & " like '" & Convert.ToString(rsField.Value).Replace("'", "''")
                                        tmpText = tmpText & "'"
                                        modMain._AdoCon.Execute(tmpText)
                                        lngCounter = lngCounter + 1
                                    End If
                                End If
                            Next rsField
                            rsTemp.MoveNext()
                            lngCount = lngCount + 1
                            pbFindReplace.Value = CInt(lngCount)
                            System.Windows.Forms.Application.DoEvents()
                        End While
                        rsTemp.Close()
                        rsTemp = Nothing
                        MsgBox("There where " & Format(lngCounter, "#,##0") & " records updated.")
                    End If
                End If
' Every exit path after the controls were disabled lands here. It clears the flag and sets the
' caption back to Start, so the next click begins a new run.
exit_here:
                lngCancel = False
                Me.Cursor = System.Windows.Forms.Cursors.Default
                cmdNext.Enabled = True
                cmdBack.Enabled = True
                cmdNewTask.Enabled = True
                txtFindReplace_ReplaceValue.Enabled = True
                txtFindReplace_SearchString.Enabled = True
                cmdFindReplace_Preview.Enabled = True
                cmdStartFindReplace.Text = "Start"
            End If
        End If
    End Sub
End Class
