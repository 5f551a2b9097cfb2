' Saves the workflow edited in this form and lets the user reorder or remove its actions. The save
' validates the inputs, then either inserts a new IM_Workflows row and reads its ID back by
' application and name, or updates the existing row after checking that it is not active and that
' no other workflow of the application uses the name. It then deletes every IM_WFAttributes row
' for the workflow and re-inserts one row per key/value pair of each condition, exclusion and
' action. The move and remove handlers change the shared Actions list in place and call
' RefreshActions, and that list sets the order in which the save inserts action rows.
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Security.Cryptography
Imports ADODB

Partial Public Class frmWorkflowProperties
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All validation runs before any database work, so a failed check returns with nothing
    ''' written. A failure while writing the workflow row or deleting old attributes returns at
    ''' once. A failure on a single attribute insert is only recorded in HadError, so the remaining
    ''' rows are still attempted.
    ''' </summary>
    Private Sub cmdSaveAndClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveAndClose.Click
        If txtName.TextLength < 5 Then
            MsgBox("You must specify a workflow name of at least 5 characters.")
            txtName.Focus()
            Return
        End If

        If lstTrigger.Text = "" Then
            MsgBox("You must select which event triggers this workflow.")
            lstTrigger.Focus()
            Return
        End If

        ' A workflow can be saved disabled with no actions, but enabling it needs at least one
        ' action.
        If optEnabled.Checked And Actions.Count < 1 Then
            MsgBox("You cannot enable a workflow that has no actions.")
            Return
        End If

        Dim SQL As String = ""
        Dim oRs As ADODB.Recordset

        ' Set when any attribute insert fails; it decides at the end whether the form closes.
        Dim HadError As Boolean = False

        Try
            ' A negative WorkflowId marks a workflow not yet stored. After the insert it holds the
            ' new row's ID, which every attribute row below uses.
            If WorkflowId < 0 Then
                'Checks for an existing workflow of the same name.
                SQL = "select * from IM_Workflows where AppID=" & AppID.ToString & " and Name='" & txtName.Text.Replace("'", "''") & "'"
                ' Doubling quotes keeps a name such as O'Neil inside the literal as O''Neil.
                oRs = _AdoCon.Execute(SQL)
                If Not oRs.EOF Then
                    MsgBox("There is already a workflow for this application with the same name. Please choose a different name.")
                    txtName.Focus()
                    oRs.Close()
                    Return
                End If
                oRs.Close()

                ' SQL Server generates the ID itself, while Oracle takes it from a sequence, so
                ' the column list differs. Any other database type stops here before anything is
                ' written.
                If _DbType = DBTypes.SQL Then
                    SQL = "insert into IM_Workflows(AppID,[Name],[Desc],[Enabled],LastModified,ModifiedBy,[Trigger],Active) Values("
                ElseIf _DbType = DBTypes.Oracle Then
                    SQL = "insert into IM_Workflows(ID,AppID,[Name],[Desc],[Enabled],LastModified,ModifiedBy,[Trigger],Active) Values("
                    SQL += "IM_Workflows_seq.NEXTVAL,"
                Else
                    MsgBox("Workflows are not support for non-standard database types.")
                    Return
                End If

                SQL &= AppID.ToString & ",'" & txtName.Text.Replace("'", "''") & "','" & txtDescription.Text.Replace("'", "''") & "',"

                ' The timestamp is written in UTC, as LoadWorkflow reads it, as text in a form any
                ' server reads (year first), with no seconds.
                SQL &= IIf(optEnabled.Checked, "1,", "0,") & "'" & Now.ToUniversalTime.ToString("yyyy-MM-dd HH:mm") & "','" & My.User.Name.Replace("'", "''") & "','" & lstTrigger.Text.Replace("'", "''") & "',"
                ' A new workflow starts with Active set to 0.
                SQL &= "0)"

                _AdoCon.Execute(SQL)

                ' The new ID is found by AppID and Name, which the duplicate check above made
                ' unique for this application before the insert.
                SQL = "select id from IM_Workflows where AppID=" & AppID.ToString & " and Name='" & txtName.Text.Replace("'", "''") & "'"
                oRs = _AdoCon.Execute(SQL)
                WorkflowId = oRs.Fields(0).Value
                oRs.Close()
            Else
                ' A workflow whose Active value is above 0 is refused. If no row is found, the
                ' save goes on, and the update then matches no row.
                SQL = "select * from IM_Workflows where ID=" & WorkflowId.ToString
                oRs = _AdoCon.Execute(SQL)
                If Not oRs.EOF Then
                    If oRs.Fields("active").Value > 0 Then
                        'Can't edit this right now.
                        MsgBox("This workflow is currently active and cannot be saved at this time. Please wait or stop the IM_AXAR service.", MsgBoxStyle.Information)
                        oRs.Close()
                        Return
                    End If
                End If
                oRs.Close()

                ' The workflow's own row is excluded, so saving an edit under an unchanged name is
                ' allowed.
                SQL = "select * from IM_Workflows where AppID=" & AppID.ToString & " and Name='" & txtName.Text.Replace("'", "''") & "' and ID<>" & WorkflowId.ToString
                oRs = _AdoCon.Execute(SQL)
                If Not oRs.EOF Then
                    MsgBox("There is already a workflow for this application with the same name. Please choose a different name.")
                    txtName.Focus()
                    oRs.Close()
                    Return
                End If
                oRs.Close()

                SQL = "update IM_Workflows set "
                SQL &= "[Name]='" & txtName.Text.Replace("'", "''") & "',"
                SQL &= "[Desc]='" & txtDescription.Text.Replace("'", "''") & "',"

                SQL &= "[Enabled]=" & IIf(optEnabled.Checked, "1", "0") & ","
                SQL &= "[LastModified]='" & Now.ToUniversalTime.ToString("yyyy-MM-dd HH:mm") & "',"
                SQL &= "[ModifiedBy]='" & My.User.Name.Replace("'", "''") & "',"
                SQL &= "[Trigger]='" & lstTrigger.Text.Replace("'", "''") & "',"
                ' Every save resets Active to 0.
                SQL &= "[Active]=0"
                SQL &= " where ID=" & WorkflowId.ToString

                _AdoCon.Execute(SQL)
            End If
        Catch ex As Exception
            ' SQL is assigned before each Execute, so the logged text is the statement that
            ' failed.
            LogEvent("Error occured storing workflow. " & vbCrLf & "SQL: " & SQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Error occured storing workflow. Description=" & ex.Message)
            Return
        End Try

        Try
            'Rather then attempt to find removed ones, or changed ones, just delete all the filter specific criteria.
            SQL = "delete from IM_WFAttributes where WorkflowID=" & WorkflowId.ToString
            ' The delete runs even when the lists below are empty, so a workflow saved without
            ' conditions or exclusions ends up with none stored.
            _AdoCon.Execute(SQL)
        Catch ex As Exception
            LogEvent("Error occured removing existing workflow attributes. " & vbCrLf & "SQL: " & SQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Error occured removing existing workflow attributes. Description=" & ex.Message)
            Return
        End Try

        ' Each attribute row stores the workflow ID, a section number (1 for conditions, 2 for
        ' exclusions, 0 for actions), the item name as ParentName, one key as AttrName, part 0,
        ' and the value. For example, a condition with Data {Operator: "=", Value: "X"} gives two
        ' section-1 rows.
        If Not Conditions Is Nothing AndAlso Conditions.Count > 0 Then
            For Each c As WorkflowItemData In Conditions
                If _DbType = DBTypes.SQL Then
                    SQL = "insert into IM_WFAttributes ("
                ElseIf _DbType = DBTypes.Oracle Then
                    SQL = "insert into IM_WFAttributes (id,"
                End If
                ' The statement prefix is built once per item and ends just after the opening
                ' quote of AttrName. Each key/value pair completes it with the key, part 0 and the
                ' value.
                SQL &= "workflowid,section,ParentName,AttrName,part,value) values("

                If _DbType = DBTypes.Oracle Then
                    SQL &= "IM_WFAttributes_seq.NEXTVAL,"
                End If

                SQL &= WorkflowId.ToString & ",1,'"
                SQL &= c.Name.Replace("'", "''") & "','"

                For Each kvp In c.Data
                    Try
                        ' A failed row is logged and flagged, and the loop moves on to the next
                        ' pair.
                        _AdoCon.Execute(SQL & kvp.Key.Replace("'", "''") & "',0,'" & kvp.Value.Replace("'", "''") & "')")
                    Catch ex As Exception
                        LogEvent("Error occured storing condition attributes for [" & c.Name & "]. " & vbCrLf & "SQL: " & SQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                        MsgBox("Error occured storing condition attributes for [" & c.Name & "]. Description=" & ex.Message)
                        HadError = True
                    End Try
                Next
            Next
        End If

        If Not Exclusions Is Nothing AndAlso Exclusions.Count > 0 Then
            For Each c As WorkflowItemData In Exclusions
                If _DbType = DBTypes.SQL Then
                    SQL = "insert into IM_WFAttributes ("
                ElseIf _DbType = DBTypes.Oracle Then
                    SQL = "insert into IM_WFAttributes (id,"
                End If
                SQL &= "workflowid,section,ParentName,AttrName,part,value) values("

                If _DbType = DBTypes.Oracle Then
                    SQL &= "IM_WFAttributes_seq.NEXTVAL,"
                End If

                ' Exclusions use the same row layout as conditions, under section 2.
                SQL &= WorkflowId.ToString & ",2,'"
                SQL &= c.Name.Replace("'", "''") & "','"

                For Each kvp In c.Data
                    Try
                        _AdoCon.Execute(SQL & kvp.Key.Replace("'", "''") & "',0,'" & kvp.Value.Replace("'", "''") & "')")
                    Catch ex As Exception
                        LogEvent("Error occured storing condition attributes for [" & c.Name & "]. " & vbCrLf & "SQL: " & SQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                        MsgBox("Error occured storing condition attributes for [" & c.Name & "]. Description=" & ex.Message)
                        HadError = True
                    End Try
                Next
            Next
        End If

        If Not Actions Is Nothing AndAlso Actions.Count > 0 Then
            For Each c As WorkflowItemData In Actions
                If _DbType = DBTypes.SQL Then
                    SQL = "insert into IM_WFAttributes ("
                ElseIf _DbType = DBTypes.Oracle Then
                    SQL = "insert into IM_WFAttributes ([ID],"
                End If
                SQL &= "[WorkflowID],[Section],[ParentName],[AttrName],[Part],[Value]) values("

                If _DbType = DBTypes.Oracle Then
                    SQL &= "IM_WFAttributes_seq.NEXTVAL,"
                End If

                ' Actions are stored under section 0.
                SQL &= WorkflowId.ToString & ",0,'"
                SQL &= c.Name.Replace("'", "''") & "','"

                ' An action without options (Lock Document) is stored as one row with an empty
                ' attribute, so that it is kept.
                Dim NoOptions As New Dictionary(Of String, String)
                NoOptions.Add("", "")
                ' An action with two options writes two rows. An action with no options writes one
                ' row with an empty AttrName and Value.
                For Each kvp In If(c.Data.Count > 0, c.Data, NoOptions)
                    Try
                        _AdoCon.Execute(SQL & kvp.Key.Replace("'", "''") & "',0,'" & kvp.Value.Replace("'", "''") & "')")
                    Catch ex As Exception
                        LogEvent("Error occured storing action attributes for [" & c.Name & "]. " & vbCrLf & "SQL: " & SQL & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                        MsgBox("Error occured storing action attributes for [" & c.Name & "]. Description=" & ex.Message)
                        HadError = True
                    End Try
                Next
            Next
        End If

        ' The form closes only if every attribute insert succeeded. Otherwise it stays open with
        ' its lists intact, and saving again repeats the delete and all the inserts.
        If Not HadError Then
            MsgBox("Workflow has been saved.")
            Me.Close()
        Else
            MsgBox("Workflow was not saved.")
        End If
    End Sub

    Private Sub cmdAction_MoveUp_Click(sender As System.Object, e As System.EventArgs) Handles cmdAction_MoveUp.Click
        ' An index of 0 (top item) or -1 (no selection) cannot move up.
        If lstActions.SelectedIndex < 1 Then Return

        ' The index is kept so the selection can be restored after RefreshActions, leaving the
        ' moved item selected.
        Dim idx As Int16 = lstActions.SelectedIndex
        ' The two neighbours swap places. With selection 2, items 1 and 2 trade positions and the
        ' selection becomes 1.
        Dim t1 As WorkflowItemData = Actions.Item(lstActions.SelectedIndex - 1)
        Dim t2 As WorkflowItemData = Me.Actions.Item(lstActions.SelectedIndex)

        Actions.Item(lstActions.SelectedIndex - 1) = t2
        Actions.Item(lstActions.SelectedIndex) = t1
        RefreshActions()

        lstActions.SelectedIndex = idx - 1
    End Sub

    Private Sub cmdAction_Remove_Click(sender As System.Object, e As System.EventArgs) Handles cmdAction_Remove.Click
        If lstActions.SelectedIndex < 0 Then Return
        If MsgBox("Are you sure you want to remove the selected action?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Return

        ' The list box index is used directly as the Actions index, which relies on the list
        ' entries matching Actions one to one and in order.
        Actions.RemoveAt(lstActions.SelectedIndex)
        RefreshActions()
        MsgBox("The selected action has been removed.")
    End Sub

    Private Sub cmdAction_MoveDown_Click(sender As System.Object, e As System.EventArgs) Handles cmdAction_MoveDown.Click
        ' No selection, or the last item, cannot move down. The bound is taken from the list box
        ' item count.
        If lstActions.SelectedIndex < 0 OrElse lstActions.SelectedIndex >= lstActions.Items.Count - 1 Then Return

        Dim idx As Int16 = lstActions.SelectedIndex
        Dim t1 As WorkflowItemData = Actions.Item(lstActions.SelectedIndex + 1)
        Dim t2 As WorkflowItemData = Me.Actions.Item(lstActions.SelectedIndex)

        Actions.Item(lstActions.SelectedIndex + 1) = t2
        Actions.Item(lstActions.SelectedIndex) = t1
        RefreshActions()

        ' With four items and selection 1, items 1 and 2 swap and the selection becomes 2.
        lstActions.SelectedIndex = idx + 1
    End Sub
End Class
