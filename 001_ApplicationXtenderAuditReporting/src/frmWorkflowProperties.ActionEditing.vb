' Drives the action editor of the workflow properties form, and the add and cancel toggles for
' conditions and exclusions. Add or Edit sets the InActionAdd/InActionUpdate flags and shows Apply
' and Cancel. Edit also loads a stored WorkflowItemData back into the shared action panels. Apply
' reads those controls into a new WorkflowItemData, whose Data dictionary holds string settings
' keyed by action type, then stores it in Actions. Apply and Cancel both hide the panels, clear
' the controls with ResetActionControls and drop the flags. RefreshActions keeps lstActions
' index-aligned with Actions, and intSelectedAction remembers which entry Edit loaded so Apply can
' overwrite that same slot.
Partial Public Class frmWorkflowProperties
    Inherits System.Windows.Forms.Form

    Private Sub frmWorkflowProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form opens with no action being edited, so every action panel and the Apply/Cancel
        ' pair start hidden until Add or Edit shows them.
        HideActionPanels()
        cmdAction_Apply.Visible = False
        cmdAction_Cancel.Visible = False

        UpdateScripts()
    End Sub

    Private Sub cmdConditions_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConditions_Add.Click
        pnlConditionsOptions.Visible = True
        ' Add and Update are kept mutually exclusive, so a later apply step can tell a new
        ' condition from a changed one.
        InConditionAdd = True
        InConditionUpdate = False
    End Sub

    Private Sub cmdAction_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAction_Add.Click
        ' Apply checks this flag first and appends a new entry to Actions instead of replacing
        ' intSelectedAction.
        InActionAdd = True
        InActionUpdate = False

        ' Only the action-type picker is revealed here; the per-type panels stay hidden and the
        ' controls keep whatever ResetActionControls last left in them.
        lblAction_Perform.Visible = True
        lstAction_Perform.Visible = True

        cmdAction_Apply.Visible = True
        cmdAction_Cancel.Visible = True
    End Sub

    Private Sub cmdExclusion_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExclusion_Add.Click
        pnlExclusionOptions.Visible = True
        InExclusionAdd = True
        InExclusionUpdate = False
    End Sub

    Private Sub cmdExclusion_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExclusion_Cancel.Click
        ' Cancel drops both flags, so nothing from the half-filled exclusion panel is kept.
        pnlExclusionOptions.Visible = False
        InExclusionUpdate = False
        InExclusionAdd = False
    End Sub

    Private Sub cmdConditions_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConditions_Cancel.Click
        pnlConditionsOptions.Visible = False
        InConditionAdd = False
        InConditionUpdate = False
    End Sub

    Private Sub cmdAction_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAction_Cancel.Click
        ' Cancel clears the controls as well as hiding them, so the next Add or Edit never starts
        ' from leftover values.
        HideActionPanels()
        ResetActionControls()
        InActionAdd = False
        InActionUpdate = False

        lblAction_Perform.Visible = False
        lstAction_Perform.Visible = False

        cmdAction_Apply.Visible = False
        cmdAction_Cancel.Visible = False
    End Sub

    Private Sub lstConditions_Check_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstConditions_Check.SelectedIndexChanged
        ' Both panels are hidden first, so any text other than field or script leaves neither
        ' visible.
        Me.pnlConditions_Field.Visible = False
        Me.pnlCondition_Script.Visible = False

        ' The match ignores case, so Field, FIELD and field all show the field panel.
        Select Case Me.lstConditions_Check.Text.ToLower
            Case "field"
                Me.pnlConditions_Field.Visible = True
            Case "script"
                Me.pnlCondition_Script.Visible = True
        End Select
    End Sub

    Private Sub lstExclusions_Check_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstExclusions_Check.SelectedIndexChanged
        ' Works like the condition picker: hide both, then show at most one panel by its
        ' case-insensitive name.
        Me.pnlExclusion_field.Visible = False
        Me.pnlExclusion_Script.Visible = False

        Select Case Me.lstExclusions_Check.Text.ToLower
            Case "field"
                Me.pnlExclusion_field.Visible = True
            Case "script"
                Me.pnlExclusion_Script.Visible = True
        End Select
    End Sub


    ''' <summary>
    ''' Every change of destination rebuilds the field-link rows from that application's field
    ''' definitions, so links typed for the previous destination are discarded.
    ''' </summary>
    Private Sub lstAction_DestApp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAction_DestApp.SelectedIndexChanged
        lstAction_FieldLinks.Items.Clear()
        ' Fresh collections replace the old ones rather than being cleared in place.
        _FieldLinks = New Dictionary(Of String, String)
        _DestFields = New List(Of String)

        Try
            Dim rs As ADODB.Recordset

            ' A non-empty scheme is put in front of the table name, e.g. scheme dbo queries
            ' dbo.ae_adefs; otherwise the bare table name is used.
            If Not _DbScheme Is Nothing AndAlso _DbScheme.Length > 0 Then
                ' The application's name is looked up in _AppNamesToID, and rows come back in
                ' colnum order, so the link rows follow the destination's column order.
                rs = _AdoCon.Execute("select * from " & _DbScheme & ".ae_adefs where appid=" & _AppNamesToID(Me.lstAction_DestApp.Text).ToString & " order by colnum")
            Else
                rs = _AdoCon.Execute("select * from ae_adefs where appid=" & _AppNamesToID(Me.lstAction_DestApp.Text).ToString & " order by colnum")
            End If
            While Not rs.EOF
                ' TrimEnd drops trailing padding from the stored description, e.g. "Invoice   "
                ' becomes Invoice, so later matches on row text compare cleanly.
                Dim FieldName As String = rs.Fields("coldesc").Value.ToString.TrimEnd
                Dim lvI As New ListViewItem(FieldName)

                If Me._FieldLinks.ContainsKey(FieldName) Then lvI.SubItems.Add(Me._FieldLinks.Item(FieldName))
                Me.lstAction_FieldLinks.Items.Add(lvI)
                ' _DestFields gets the destination's field names in the same order as the rows
                ' shown.
                _DestFields.Add(FieldName)
                rs.MoveNext()
            End While
        Catch
        End Try
    End Sub

    Private Sub lstAction_FieldLinks_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAction_FieldLinks.DoubleClick
        ' Exactly one row must be selected; with none or several, the double-click does nothing.
        If Me.lstAction_FieldLinks.SelectedItems.Count <> 1 Then Exit Sub

        Dim frm As New frmLinkValue
        Dim lvI As ListViewItem = Me.lstAction_FieldLinks.Items.Item(Me.lstAction_FieldLinks.SelectedIndices(0))

        ' A row fresh from the database has only its field-name cell, so an empty value cell is
        ' added to make SubItems(1) safe to write.
        If lvI.SubItems.Count < 2 Then
            lvI.SubItems.Add("")
        End If

        ' The dialog offers the current source fields as choices for a {Name} link.
        frm.lstFieldName.Items.AddRange(Me._SourceFields.ToArray)
        If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Link values are encoded by their form: custom text abc becomes 'abc', a source field
            ' Name becomes {Name}, and the remaining choices are stored as their fixed labels. If
            ' no option is checked, the value stays as it was. The row is changed in place (putting
            ' it back into the list again throws).
            If frm.optCustomText.Checked Then
                lvI.SubItems(1).Text = "'" & frm.TextBox1.Text & "'"
            ElseIf frm.optFieldValue.Checked Then
                lvI.SubItems(1).Text = "{" & frm.lstFieldName.Text & "}"
            ElseIf frm.optDateTime.Checked Then
                lvI.SubItems(1).Text = "Current Date & Time"
            ElseIf frm.optCurrentDate.Checked Then
                lvI.SubItems(1).Text = "Current Date"
            ElseIf frm.optCurrentTime.Checked Then
                lvI.SubItems(1).Text = "Current Time"
            ElseIf frm.optLastAccessedBy.Checked Then
                lvI.SubItems(1).Text = "Last Accessed By"
            End If
        End If
    End Sub

    Private Sub lstActions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstActions.SelectedIndexChanged
        ' With nothing selected, all four list commands are disabled.
        If Me.lstActions.SelectedIndex < 0 Then
            Me.cmdAction_Edit.Enabled = False
            Me.cmdAction_MoveDown.Enabled = False
            Me.cmdAction_MoveUp.Enabled = False
            Me.cmdAction_Remove.Enabled = False
        Else
            Me.cmdAction_Edit.Enabled = True
            ' Down needs a row below and Up a row above; e.g. with 3 actions and index 2 selected,
            ' Down is off and Up is on.
            If Me.lstActions.SelectedIndex < Me.lstActions.Items.Count - 1 Then
                Me.cmdAction_MoveDown.Enabled = True
            Else
                Me.cmdAction_MoveDown.Enabled = False
            End If
            If Me.lstActions.SelectedIndex > 0 Then
                Me.cmdAction_MoveUp.Enabled = True
            Else
                Me.cmdAction_MoveUp.Enabled = False
            End If
            Me.cmdAction_Remove.Enabled = True
        End If
    End Sub


    Private Sub optAction_DeleteBasicAuditInfo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAction_DeleteBasicAuditInfo.CheckedChanged
        ' Deleting all audit info is offered only on top of the basic option; unchecking basic
        ' also unchecks all.
        If Me.optAction_DeleteBasicAuditInfo.Checked Then
            Me.optAction_DeleteAllAuditInfo.Enabled = True
        Else
            Me.optAction_DeleteAllAuditInfo.Enabled = False
            Me.optAction_DeleteAllAuditInfo.Checked = False
        End If
    End Sub

    Private Sub optAction_DeleteDescription_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAction_DeleteDescription.CheckedChanged
        ' The description box can be typed in only while the set-description option is checked.
        Me.txtAction_DeleteDescription.Enabled = Me.optAction_DeleteDescription.Checked
    End Sub

    Private Sub optAction_DeleteAllAuditInfo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAction_DeleteAllAuditInfo.CheckedChanged
        If Me.optAction_DeleteAllAuditInfo.Checked Then
            ' Choosing all audit info rules out setting a description, so that option is cleared
            ' and locked; Apply likewise writes SetDescription only when all is unchecked.
            Me.optAction_DeleteDescription.Enabled = False
            Me.optAction_DeleteDescription.Checked = False
        Else
            Me.optAction_DeleteDescription.Enabled = True
        End If
    End Sub

    Private Sub optAction_SetField_FixedValue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAction_SetField_FixedValue.CheckedChanged
        ' Each set-field choice shows only its own input: the fixed-value text box or the
        ' source-field picker.
        txtAction_SetField_FixedValue.Visible = optAction_SetField_FixedValue.Checked
    End Sub

    Private Sub optAction_SetField_FieldValue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAction_SetField_FieldValue.CheckedChanged
        lstAction_SetField_WhichField.Visible = optAction_SetField_FieldValue.Checked
    End Sub

    Private Sub cmdAction_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAction_Apply.Click

        ' A new item is built on every apply, even for an update; the old entry is replaced as a
        ' whole, not edited in place.
        Dim i As New WorkflowItemData
        i.Data = New Dictionary(Of String, String)
        i.Name = Me.lstAction_Perform.Text

        ' The type name is matched without case, and each type writes only its own keys; lock
        ' document writes none.
        Select Case Me.lstAction_Perform.Text.ToLower
            Case "delete document"
                If Me.optAction_DontAllowUndelete.Checked Then
                    i.Data.Add("DisableUndelete", "True")
                End If
                If Me.optAction_DeleteBasicAuditInfo.Checked Then
                    ' All is reachable only with basic checked, so the keys come out as
                    ' DeleteAuditInfo = All or Basic, or no key at all.
                    If Me.optAction_DeleteAllAuditInfo.Checked Then
                        i.Data.Add("DeleteAuditInfo", "All")
                    Else
                        i.Data.Add("DeleteAuditInfo", "Basic")
                    End If
                End If
                If Not Me.optAction_DeleteAllAuditInfo.Checked And Me.optAction_DeleteDescription.Checked Then
                    i.Data.Add("SetDescription", Me.txtAction_DeleteDescription.Text)
                End If
            Case "lock document"
                'do nothing
            Case "move document"
                i.Data.Add("DestApp", Me.lstAction_DestApp.Text)
                ' Replace wins over append; with neither option checked no AppendToExisting key is
                ' written, and append saves End only when that option is checked, otherwise Start.
                If Me.optAction_ReplaceDocument.Checked Then
                    i.Data.Add("AppendToExisting", "Replace")
                ElseIf Me.optAction_AppendDocument.Checked Then
                    If Me.optAction_AppendEnd.Checked Then
                        i.Data.Add("AppendToExisting", "End")
                    Else

                        i.Data.Add("AppendToExisting", "Start")
                    End If
                End If

                ' Only rows with a non-empty value are saved, each as LinkField: plus the field
                ' name, e.g. Invoice linked to 'abc' gives LinkField:Invoice = 'abc'.
                For Each li As ListViewItem In Me.lstAction_FieldLinks.Items
                    If li.SubItems.Count > 1 AndAlso li.SubItems(1).Text.Length > 0 Then
                        i.Data.Add("LinkField:" & li.SubItems(0).Text, li.SubItems(1).Text)
                    End If
                Next
            Case "run script"
                i.Data.Add("ScriptName", lstAction_ScriptName.Text)
            Case "send email"
                i.Data.Add("SendTo", Me.txtAction_EmailTo.Text)
                i.Data.Add("Subject", Me.txtAction_EmailSubject.Text)
                ' Priority is written only for high; Edit treats a missing key as normal priority.
                If Me.optEmail_EmailHighPriority.Checked Then
                    i.Data.Add("Priority", "High")
                End If
                i.Data.Add("Message", Me.txtAction_EmailMessage.Text)
            Case "set field value"
                i.Data.Add("Field", Me.lstAction_SetFieldName.Text)
                ' The value is encoded by its form: {DateTime} for the date and time, a bare name
                ' for a source field, and quoted text for a fixed value, e.g. abc becomes 'abc'.
                ' Edit decodes it by these same forms.
                If Me.optAction_SetField_DateTime.Checked Then
                    i.Data.Add("Value", "{DateTime}")
                ElseIf Me.optAction_SetField_FieldValue.Checked Then
                    i.Data.Add("Value", Me.lstAction_SetField_WhichField.Text)
                ElseIf Me.optAction_SetField_FixedValue.Checked Then
                    i.Data.Add("Value", "'" & Me.txtAction_SetField_FixedValue.Text & "'")
                End If
        End Select

        ' With neither flag set, the built item is dropped and Actions is left unchanged.
        If Me.InActionAdd Then
            Actions.Add(i)
        ElseIf InActionUpdate Then
            ' intSelectedAction was captured by Edit, so the entry that was loaded is the one
            ' replaced, even if the list selection moved in between.
            Actions(intSelectedAction) = i
        End If

        HideActionPanels()
        ResetActionControls()
        InActionAdd = False
        InActionUpdate = False

        lblAction_Perform.Visible = False
        lstAction_Perform.Visible = False

        ' The list is rebuilt after Actions changes, so an appended or renamed action shows up at
        ' its matching index.
        RefreshActions()

        cmdAction_Apply.Visible = False
        cmdAction_Cancel.Visible = False
    End Sub

    Private Sub optAction_AppendDocument_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAction_AppendDocument.CheckedChanged
        If Me.optAction_AppendDocument.Checked Then
            ' The end and start choices apply only while append is checked, so they are enabled
            ' with it and disabled otherwise.
            optAction_AppendEnd.Enabled = True
            optAction_AppendStart.Enabled = True
        Else
            optAction_AppendEnd.Enabled = False
            optAction_AppendStart.Enabled = False
        End If
    End Sub

    Private Sub optAction_ReplaceDocument_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAction_ReplaceDocument.CheckedChanged
        If Me.optAction_ReplaceDocument.Checked Then
            ' Replace and append exclude each other: checking replace clears and locks append,
            ' which in turn disables end and start.
            Me.optAction_AppendDocument.Checked = False
            Me.optAction_AppendDocument.Enabled = False
        Else
            Me.optAction_AppendDocument.Enabled = True
        End If
    End Sub
    Private Sub RefreshActions()
        ' Rows are added in Actions order, so list index i always names Actions(i); Edit and
        ' lstActions_SelectedIndexChanged rely on this.
        Me.lstActions.Items.Clear()
        For i As Integer = 0 To Actions.Count - 1
            Me.lstActions.Items.Add(Actions(i).Name)
        Next
    End Sub

    Private Sub ResetActionControls()
        ' Unchecking these options also runs their change handlers, which re-enable or lock the
        ' dependent options.
        Me.optAction_DeleteDescription.Checked = False
        Me.optAction_DontAllowUndelete.Checked = False
        Me.optAction_DeleteAllAuditInfo.Checked = False
        Me.optAction_DeleteBasicAuditInfo.Checked = False
        Me.txtAction_DeleteDescription.Text = ""
        Me.optAction_AppendDocument.Checked = False
        Me.optAction_ReplaceDocument.Checked = False
        ' Clearing the destination selection goes through its change handler, which empties the
        ' field-link list and the link collections again.
        Me.lstAction_FieldLinks.Items.Clear()
        Me.lstAction_DestApp.SelectedIndex = -1
        Me.lstAction_ScriptName.Text = ""
        Me.txtAction_EmailTo.Text = ""
        Me.txtAction_EmailSubject.Text = ""
        Me.optEmail_EmailHighPriority.Checked = False
        Me.txtAction_EmailMessage.Text = ""
        Me.lstAction_SetFieldName.Text = ""
        Me.optAction_SetField_DateTime.Checked = False
        Me.optAction_SetField_FieldValue.Checked = False
        Me.txtAction_SetField_FixedValue.Text = ""
        ' Fixed value is left as the default set-field choice, and its handler shows the
        ' fixed-value text box.
        Me.optAction_SetField_FixedValue.Checked = True
        Me.lstAction_SetField_WhichField.Text = ""
    End Sub

    Private Sub cmdAction_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAction_Edit.Click

        ' The controls are cleared before the selection is checked, so Edit with nothing selected
        ' only shows a blank editor with Apply and Cancel.
        HideActionPanels()
        Me.cmdAction_Apply.Visible = True
        Me.cmdAction_Cancel.Visible = True

        Me.ResetActionControls()
        If Me.lstActions.SelectedIndex < 0 Then
            Exit Sub
        End If
        Me.InActionAdd = False
        Me.InActionUpdate = True
        ' Remembered so that Apply writes back to this slot.
        intSelectedAction = Me.lstActions.SelectedIndex

        'Existing action is being edited.
        Dim i As WorkflowItemData = Me.Actions(Me.lstActions.SelectedIndex)
        ' The picker takes the stored name first; the first Select then shows the panel for that
        ' type, and the second fills it in.
        Me.lstAction_Perform.Text = i.Name

        Select Case i.Name.ToLower
            Case "delete document"
                Me.pnlAction_DeleteDocument.Visible = True
            Case "lock document"
                'do nothing
            Case "move document"
                Me.pnlAction_MoveDocument.Visible = True
            Case "run script"
                Me.pnlAction_Script.Visible = True
            Case "send email"
                Me.pnlAction_SendEmail.Visible = True
            Case "set field value"
                Me.pnlActions_SetFieldValue.Visible = True
        End Select

        Select Case i.Name.ToLower
            Case "delete document"
                For Each key As String In i.Data.Keys
                    Dim value As String = i.Data(key)
                    Select Case key.ToLower
                        Case "disableundelete"
                            ' The stored text is True, as written by Apply, and Boolean.Parse
                            ' turns it back into the checked state.
                            Me.optAction_DontAllowUndelete.Checked = Boolean.Parse(value)
                        Case "deleteauditinfo"
                            Select Case value.ToLower
                                Case "all"
                                    ' Basic is checked first because its handler enables the all
                                    ' option; checking all then clears and locks the description
                                    ' option.
                                    Me.optAction_DeleteBasicAuditInfo.Checked = True
                                    Me.optAction_DeleteAllAuditInfo.Checked = True
                                Case "basic"
                                    Me.optAction_DeleteBasicAuditInfo.Checked = True
                            End Select
                        Case "setdescription"
                            Me.optAction_DeleteDescription.Checked = True
                            Me.txtAction_DeleteDescription.Text = value
                    End Select
                Next
            Case "lock document"
                'do nothing
            Case "move document"
                For Each key As String In i.Data.Keys
                    Dim value As String = i.Data(key)
                    Select Case key.ToLower
                        Case "destapp"
                            ' Apply writes DestApp before any LinkField entry, so the
                            ' destination's rows are reloaded before the saved links are set on
                            ' them.
                            Me.lstAction_DestApp.Text = value
                        Case "appendtoexisting"
                            Select Case value.ToLower
                                Case "replace"
                                    Me.optAction_AppendDocument.Checked = False
                                    ' Checking replace runs its handler, which locks the append
                                    ' option.
                                    Me.optAction_ReplaceDocument.Checked = True
                                Case "end"
                                    ' Checking append first enables the end and start options, so
                                    ' the chosen one can then be set.
                                    Me.optAction_AppendDocument.Checked = True
                                    Me.optAction_AppendEnd.Checked = True
                                Case "start"
                                    Me.optAction_AppendDocument.Checked = True
                                    Me.optAction_AppendStart.Checked = True
                            End Select
                        Case Else
                            ' The prefix match is case-sensitive, and Substring(10) strips the
                            ' 10-character "LinkField:" prefix, e.g. LinkField:Invoice gives
                            ' Invoice.
                            ' The destination's row of that field gets the value (a field
                            ' the destination lacks gets a row of its own).
                            If key.StartsWith("LinkField:") Then
                                key = key.Substring(10)
                                Dim lvI As ListViewItem = Nothing
                                For Each row As ListViewItem In Me.lstAction_FieldLinks.Items
                                    If lvI Is Nothing AndAlso row.Text = key Then lvI = row
                                Next
                                If lvI Is Nothing Then lvI = Me.lstAction_FieldLinks.Items.Add(key)
                                lvI.SubItems.Add(value)
                            End If
                    End Select
                Next
            Case "run script"
                ' The key is matched with its exact casing, unlike the other types, which compare
                ' keys in lower case.
                If i.Data.Keys.Contains("ScriptName") Then Me.lstAction_ScriptName.Text = i.Data("ScriptName")
            Case "send email"
                For Each key As String In i.Data.Keys
                    Dim value As String = i.Data(key)
                    Select Case key.ToLower
                        Case "sendto"
                            Me.txtAction_EmailTo.Text = value
                        Case "subject"
                            Me.txtAction_EmailSubject.Text = value
                        Case "message"
                            Me.txtAction_EmailMessage.Text = value
                        Case "priority"
                            If value.ToLower = "high" Then
                                Me.optEmail_EmailHighPriority.Checked = True
                            End If
                    End Select
                Next
            Case "set field value"
                For Each key As String In i.Data.Keys
                    Dim value As String = i.Data(key)
                    Select Case key.ToLower
                        Case "field"
                            Me.lstAction_SetFieldName.Text = value
                        Case "value"
                            ' Only the exact text {DateTime} selects the date option; anything
                            ' starting with a quote is fixed text, and any other value is taken as
                            ' a source field name.
                            If value = "{DateTime}" Then
                                Me.optAction_SetField_DateTime.Checked = True
                            ElseIf value.StartsWith("'") Then
                                Me.optAction_SetField_FixedValue.Checked = True
                                ' The outer quotes are stripped, e.g. 'abc' has length 5 and
                                ' Substring(1, 3) gives abc.
                                Me.txtAction_SetField_FixedValue.Text = value.Substring(1, value.Length - 2)
                            Else
                                Me.optAction_SetField_FieldValue.Checked = True
                                Me.lstAction_SetField_WhichField.Text = value
                            End If
                    End Select
                Next
        End Select

        ' Shown again at the end so the editor is fully visible once loading is done.
        Me.cmdAction_Apply.Visible = True
        Me.cmdAction_Cancel.Visible = True
        Me.lstAction_Perform.Visible = True
        Me.lblAction_Perform.Visible = True

    End Sub

End Class
