' Lists the workflows stored in IM_Workflows for one application and lets the user add, modify,
' delete or open the items of a workflow. Choosing an application in txtAppName reloads ListView1
' from the database, and each row keeps its workflow id in its Tag. The edit, delete and items
' buttons work only when exactly one row is selected. After the add or modify dialog closes, or a
' delete runs, the code calls the selection handler again so the list shows the current database
' rows.
Imports ADODB

Public Class frmWorkflows
    Private Sub frmWorkflows_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RefreshAppList()
    End Sub

    ''' <summary>
    ''' Fills the combo from _AppsWithWorkflow, looking up each display name by the id's string.
    ''' Selecting the only entry fires txtAppName_SelectedIndexChanged, so a single application
    ''' loads its workflows at once. Errors go only to debug output.
    ''' </summary>
    Friend Sub RefreshAppList()
        Try
            txtAppName.Items.Clear()
            For Each lAppid As Integer In _AppsWithWorkflow
                txtAppName.Items.Add(_AppIDsToName(lAppid.ToString()))
            Next

            If txtAppName.Items.Count = 1 Then
                txtAppName.SelectedIndex = 0
            End If
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub
    Private Sub txtAppName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtAppName.SelectedIndexChanged
        Dim lAppid As Integer
        Dim rst As Recordset
        Dim item As ListViewItem
        ' The form is re-enabled after the Try block rather than inside it, so a failed query
        ' still gives control back to the user.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        ListView1.Items.Clear()
        ' These buttons act on a selected row, and the list has just been cleared;
        ' ListView1_SelectedIndexChanged turns them back on.
        ToolStripButton1.Enabled = False
        ToolStripButton2.Enabled = False
        ToolStripButton3.Enabled = False
        tbReports.Enabled = False
        Try
            If txtAppName.Text.Length > 0 Then

                ToolStripButton1.Enabled = True
                lAppid = _AppNamesToID(txtAppName.Text)
                rst = _AdoCon.Execute("select * from IM_Workflows where AppID=" & lAppid.ToString)
                Do While (rst.EOF = False)
                    item = New ListViewItem(rst.Fields("Name").Value.ToString.TrimEnd)
                    ' The Tag holds the workflow id as a string. The modify, delete and items
                    ' handlers parse it back with Integer.Parse.
                    item.Tag = rst.Fields("id").Value.ToString
                    item.SubItems.Add(rst.Fields("Trigger").Value.ToString.TrimEnd)
                    item.SubItems.Add(rst.Fields("Desc").Value.ToString.TrimEnd)
                    ' A stored 0 shows as "No" and any other value as "Yes". The delete handler
                    ' reads this text from SubItems(3).
                    item.SubItems.Add(IIf(rst.Fields("Enabled").Value = 0, "No", "Yes"))
                    ListView1.Items.Add(item)
                    rst.MoveNext()
                Loop
                rst.Close()
                ToolStripButton1.Enabled = True
            Else
                ToolStripButton1.Enabled = False
            End If
        Catch ex As Exception
            ' If the failure happens before the name lookup, lAppid still holds 0 in this message.
            modLogging.LogEvent("Error occured updating list of workflows for app [" & txtAppName.Text & " (" & lAppid.ToString & ")]. Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Error occured updating list of workflows for app [" & txtAppName.Text & " (" & lAppid.ToString & ")]. Description=" & ex.Message)
        End Try
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub txtAppName_Click(sender As Object, e As EventArgs) Handles txtAppName.Click

    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click

        If txtAppName.Text Is Nothing OrElse txtAppName.Text.Length < 1 Then
            MsgBox("You must first select an application to add a workflow to.")
            Exit Sub
        End If
        Dim wf As New frmWorkflowProperties()
        wf.AppID = _AppNamesToID(txtAppName.Text)
        wf.UpdateSourceFields()
        wf.Text = "New Workflow for " & txtAppName.Text
        ' The add path passes -1, while the modify path passes the selected row's id.
        wf.WorkflowId = -1
        wf.ShowDialog()
        ' The list is read again, so that it shows what was saved.
        txtAppName_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        ' Exactly one row is required, so both an empty selection and a multi-row selection
        ' disable the row buttons.
        If ListView1.SelectedItems.Count <> 1 Then
            ToolStripButton2.Enabled = False
            ToolStripButton3.Enabled = False
            tbReports.Enabled = False
        Else
            ToolStripButton2.Enabled = True
            ToolStripButton3.Enabled = True
            tbReports.Enabled = True
        End If
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click

        If ListView1.SelectedItems.Count <> 1 Then
            MsgBox("You must first select a workflow to modify.")
            Exit Sub
        End If

        Dim wf As New frmWorkflowProperties()
        wf.AppID = _AppNamesToID(txtAppName.Text)
        wf.WorkflowId = Integer.Parse(ListView1.SelectedItems.Item(0).Tag)
        wf.Text = "Workflow ID " & wf.WorkflowId.ToString & " for " & txtAppName.Text
        ' AppID and WorkflowId are set before UpdateSourceFields and LoadWorkflow run.
        wf.UpdateSourceFields()
        wf.LoadWorkflow(ListView1.SelectedItems.Item(0).Tag)

        wf.ShowDialog()
        txtAppName_SelectedIndexChanged(sender, e)

    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        If ListView1.SelectedItems.Count <> 1 Then
            MsgBox("You must first select a workflow to modify.")
            Exit Sub
        End If

        ' Only rows whose Enabled column shows "No" can go on to deletion.
        If ListView1.SelectedItems.Item(0).SubItems(3).Text.ToLower = "yes" Then
            MsgBox("You can not delete an active workflow. Please disable workflow before deleting.")
            Exit Sub
        End If

        If MsgBox("Are you sure you want to delete the selected workflow definition?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim wfId As Integer = Integer.Parse(ListView1.SelectedItems.Item(0).Tag)
        Dim sql As String
        ' Attribute rows are removed before the workflow row, so no IM_WFAttributes row is left
        ' with this WorkflowID.
        sql = "delete from IM_WFAttributes where WorkflowID=" & wfId.ToString
        _AdoCon.Execute(sql)
        sql = "delete from IM_Workflows where ID=" & wfId.ToString
        _AdoCon.Execute(sql)
        txtAppName_SelectedIndexChanged(sender, e)

    End Sub

    Private Sub tbReports_Click(sender As Object, e As EventArgs) Handles tbReports.Click
        If ListView1.SelectedItems.Count <> 1 Then
            MsgBox("You must first select a workflow.")
            Exit Sub
        End If
        Dim wfID As Integer = Integer.Parse(ListView1.SelectedItems.Item(0).Tag)
        Dim wfi As frmWorkflowItems
        wfi = New frmWorkflowItems()
        ' The items form is shown non-modally with Parent as its owner. Its ids are set after
        ' Show, and RefreshList then fills it.
        wfi.Show(Parent)
        wfi.WorkflowID = wfID
        wfi.AppID = _AppNamesToID(txtAppName.Text)
        wfi.RefreshList()
    End Sub
End Class
