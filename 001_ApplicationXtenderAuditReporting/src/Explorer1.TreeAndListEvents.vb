' Runs the report explorer form's tree and list interactions: creating folder nodes, enabling menu
' items for the selected node, sorting list columns, dragging nodes between folders, and chart
' tooltips. Every user-made folder is added under the key "F", so folder nodes are recognised by
' their Name, while report nodes are named with their report ID. ItemDrag, DragOver and DragDrop
' work together to keep nodes in or under "Built In Reports" from moving and to accept only "F"
' targets. A completed drop rewrites the TreeFolder of the affected entries in _Reports and then
' calls SaveReports. DrillDownLevel, raised by each list double-click, decides how the column
' sorter compares values.
Imports ADODB
Imports System.Data.DataSet
Imports MigrationMaster.Wizard
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Starts at 0 and is only ever increased in this file, so once the list has been
    ''' double-clicked the level-0 date sorting for column 0 no longer applies.
    ''' </summary>
    Dim DrillDownLevel As Short = 0
    ''' <summary>
    ''' Set to True just before the report properties print preview is shown and never cleared in
    ''' this file.
    ''' </summary>
    Private _PrintSettings As Boolean

    ''' <summary>
    ''' Picks a parent for the new folder from the selection, then rejects a name that matches an
    ''' existing child of that parent when compared case-insensitively. The folder lands at the root
    ''' when nothing is selected, when "Built In Reports" or a folder directly under it is selected,
    ''' or when a non-folder node directly under "Built In Reports" or at the root is selected;
    ''' otherwise it nests under the selected folder or becomes a sibling of the selected node.
    ''' </summary>
    Private Sub ToolStripMenuItem4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem4.Click

        Dim _FolderName As String = InputBox("What is the name of the folder you would like to create?" & vbNewLine & vbNewLine & "Please Note: Empty folders will be deleted whenever report list is refreshed or on exit.")
        ' InputBox returns an empty string on Cancel, so Cancel and a whitespace-only name both
        ' stop here; a name that passes is stored untrimmed.
        If _FolderName Is Nothing OrElse _FolderName.Trim.Length = 0 Then
            Exit Sub
        End If
        ' A selected folder (Name "F") or no selection is handled here; any other selected node,
        ' such as a report, goes to the Else branch.
        If TreeView.SelectedNode Is Nothing OrElse TreeView.SelectedNode.Name = "F" Then
            If TreeView.SelectedNode Is Nothing OrElse TreeView.SelectedNode.Text.ToUpper = "BUILT IN REPORTS" Then
                For Each _ExistingNode As TreeNode In TreeView.Nodes
                    If _ExistingNode.Text.ToUpper = _FolderName.ToUpper Then
                        MsgBox("You already have a node called '" & _FolderName & "'. You cannot have duplicate node names within the same parent defined. Please create a node with a different name.")
                        Exit Sub
                    End If
                Next
                ' Passing "F" as the key sets the new node's Name, which is what later code checks
                ' to treat it as a folder.
                TreeView.Nodes.Add("F", _FolderName)
            Else
                ' A folder sitting directly under "Built In Reports" cannot receive user folders,
                ' so the new folder goes to the root instead.
                If Not TreeView.SelectedNode.Parent Is Nothing AndAlso TreeView.SelectedNode.Parent.Text.ToUpper = "BUILT IN REPORTS" Then
                    For Each _ExistingNode As TreeNode In TreeView.Nodes
                        If _ExistingNode.Text.ToUpper = _FolderName.ToUpper Then
                            MsgBox("You already have a node called '" & _FolderName & "'. You cannot have duplicate node names within the same parent defined. Please create a node with a different name.")
                            Exit Sub
                        End If
                    Next
                    TreeView.Nodes.Add("F", _FolderName)
                Else
                    ' A root-level folder has no parent, so it also reaches this branch and
                    ' receives the new folder as a child.
                    For Each _ExistingNode As TreeNode In TreeView.SelectedNode.Nodes
                        If _ExistingNode.Text.ToUpper = _FolderName.ToUpper Then
                            MsgBox("You already have a node called '" & _FolderName & "'. You cannot have duplicate node names within the same parent defined. Please create a node with a different name.")
                            Exit Sub
                        End If
                    Next
                    TreeView.SelectedNode.Nodes.Add("F", _FolderName)
                End If
            End If
        Else
            If Not TreeView.SelectedNode.Parent Is Nothing Then
                If Not TreeView.SelectedNode.Parent.Text.ToUpper = "BUILT IN REPORTS" Then
                    ' A node two levels under "Built In Reports" sends the new folder to the root;
                    ' otherwise the folder becomes a sibling of the selected node.
                    If Not TreeView.SelectedNode.Parent.Parent Is Nothing AndAlso TreeView.SelectedNode.Parent.Parent.Text.ToUpper = "BUILT IN REPORTS" Then
                        For Each _ExistingNode As TreeNode In TreeView.Nodes
                            If _ExistingNode.Text.ToUpper = _FolderName.ToUpper Then
                                MsgBox("You already have a node called '" & _FolderName & "'. You cannot have duplicate node names within the same parent defined. Please create a node with a different name.")
                                Exit Sub
                            End If
                        Next
                        TreeView.Nodes.Add("F", _FolderName)
                    Else
                        For Each _ExistingNode As TreeNode In TreeView.SelectedNode.Parent.Nodes
                            If _ExistingNode.Text.ToUpper = _FolderName.ToUpper Then
                                MsgBox("You already have a node called '" & _FolderName & "'. You cannot have duplicate node names within the same parent defined. Please create a node with a different name.")
                                Exit Sub
                            End If
                        Next
                        TreeView.SelectedNode.Parent.Nodes.Add("F", _FolderName)
                    End If
                Else
                    ' A node whose parent is "Built In Reports" sends the new folder to the root.
                    For Each _ExistingNode As TreeNode In TreeView.Nodes
                        If _ExistingNode.Text.ToUpper = _FolderName.ToUpper Then
                            MsgBox("You already have a node called '" & _FolderName & "'. You cannot have duplicate node names within the same parent defined. Please create a node with a different name.")
                            Exit Sub
                        End If
                    Next
                    TreeView.Nodes.Add("F", _FolderName)
                End If
            Else
                ' A selected non-folder node with no parent also sends the new folder to the root.
                For Each _ExistingNode As TreeNode In TreeView.Nodes
                    If _ExistingNode.Text.ToUpper = _FolderName.ToUpper Then
                        MsgBox("You already have a node called '" & _FolderName & "'. You cannot have duplicate node names within the same parent defined. Please create a node with a different name.")
                        Exit Sub
                    End If
                Next
                TreeView.Nodes.Add("F", _FolderName)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the report whose ID string equals the selected node's Name. System reports lock the
    ''' edit, save and delete items; other reports tie edit and delete to AllowModifyReports but
    ''' always allow save.
    ''' </summary>
    Private Sub TreeView_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect
        Dim _Match As Boolean = False
        Dim _Report As ReportData
        If TreeView.SelectedNode Is Nothing Then
            ToolStripMenuItem3.Enabled = False
            SaveToolStripMenuItem.Enabled = False
            mnuDeleteReportTemplate.Enabled = False
        Else

            For Each _Report In _Reports
                If _Report.ID.ToString = TreeView.SelectedNode.Name Then
                    If _Report.IsSystemReport Then

                        ToolStripMenuItem3.Enabled = False
                        SaveToolStripMenuItem.Enabled = False
                        mnuDeleteReportTemplate.Enabled = False
                    Else
                        mnuDeleteReportTemplate.Enabled = AllowModifyReports
                        ToolStripMenuItem3.Enabled = AllowModifyReports
                        SaveToolStripMenuItem.Enabled = True
                    End If
                    _Match = True
                    Exit For
                End If
            Next
            ' With no matching report, only folder nodes turn items off, and the delete item is
            ' left untouched; other unmatched nodes keep whatever states the previous selection
            ' left.
            If Not _Match Then
                If TreeView.SelectedNode.Name.ToUpper = "F" Then
                    ToolStripMenuItem3.Enabled = False
                    SaveToolStripMenuItem.Enabled = False
                End If
            End If
        End If

    End Sub

    Private Sub ListView1_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick


        ' sender is typed Object, so Columns is resolved late-bound at run time.
        Dim ColumnClicked As System.Windows.Forms.ColumnHeader = _
        sender.Columns(e.Column)
        ListView1.ShowGroups = False

        ' Static keeps the last clicked header between calls; its text carries a "> " or "< "
        ' prefix that records the current direction.
        Static LastColumnClickedDescending As System.Windows.Forms.ColumnHeader
        Dim ThisColumnClickDescending As System.Windows.Forms.SortOrder
        If LastColumnClickedDescending Is Nothing Then
            ' This is the first column that has been clicked
            ThisColumnClickDescending = Windows.Forms.SortOrder.Ascending
        Else
            If ColumnClicked.Equals(LastColumnClickedDescending) Then
                ' User clicked on the same column... reverse sort order
                If LastColumnClickedDescending.Text.StartsWith("> ") Then
                    ThisColumnClickDescending = Windows.Forms.SortOrder.Descending
                Else
                    ThisColumnClickDescending = Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' User clicked on a diff column... do default Ascending sort
                ThisColumnClickDescending = Windows.Forms.SortOrder.Ascending
            End If
            ' Every stored header received a two-character prefix below, so cutting two characters
            ' restores its plain text before the new prefix is added.
            LastColumnClickedDescending.Text = LastColumnClickedDescending.Text.Substring(2)
        End If
        ' Store which column was clicked (so the next call can check for same col
        ' click to toggle srt order) and then do the sort

        LastColumnClickedDescending = ColumnClicked
        If ThisColumnClickDescending = Windows.Forms.SortOrder.Ascending Then
            ' Example: clicking "Date" shows "> Date"; clicking it again strips it to "Date",
            ' finds the old "> " prefix and shows "< Date" with a descending sort.
            LastColumnClickedDescending.Text = "> " & LastColumnClickedDescending.Text
        Else
            LastColumnClickedDescending.Text = "< " & LastColumnClickedDescending.Text
        End If


        ' The comparer receives the clicked column index and the chosen direction; it is attached
        ' to the list and run below.
        Dim lvwColumnSorter As New ListViewComparer(e.Column, _
                 ThisColumnClickDescending)
        ' Column 0 compares as a date only at drill-down level 0. At deeper levels every column
        ' compares as text.
        Select Case DrillDownLevel
            Case 0
                ' Both flag arrays have four entries, indexes 0 to 3, one per column.
                lvwColumnSorter.NumericFields = New Boolean(3) {}
                lvwColumnSorter.NumericFields(0) = False
                lvwColumnSorter.NumericFields(1) = False
                lvwColumnSorter.NumericFields(2) = False
                lvwColumnSorter.NumericFields(3) = False

                lvwColumnSorter.DateFields = New Boolean(3) {}
                lvwColumnSorter.DateFields(0) = True
                lvwColumnSorter.DateFields(1) = False
                lvwColumnSorter.DateFields(2) = False
                lvwColumnSorter.DateFields(3) = False



        End Select
        sender.ListViewItemSorter = lvwColumnSorter

        sender.Sort()

    End Sub

    ''' <summary>
    ''' Each double-click raises the level by one; nothing in this file lowers it again.
    ''' </summary>
    Private Sub ListView1_DoubleClick(sender As Object, e As System.EventArgs) Handles ListView1.DoubleClick
        DrillDownLevel += 1
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist before any handler can
    ''' touch them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _DbScheme = ""
    End Sub

    Private Sub ToolStripMenuItem6_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripMenuItem6.Click
        ' Exports the current contents of ListView1 through Export_ListView2CSV.
        Call Export_ListView2CSV(ListView1, "")
    End Sub

    Private Sub LicensingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Shows the ToString of whatever chart element lies under the pointer, or a blank tooltip when
    ''' nothing was hit.
    ''' </summary>
    Private Sub Chart1_GetToolTipText(sender As System.Object, e As System.Windows.Forms.DataVisualization.Charting.ToolTipEventArgs) Handles Chart1.GetToolTipText
        If Not e.HitTestResult.Object Is Nothing Then
            e.Text = e.HitTestResult.Object.ToString
        Else
            e.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Walks from the dragged node up to the root, and starts a drag only if neither the node nor
    ''' any ancestor has the exact text "Built In Reports"; this check is case-sensitive, unlike the
    ''' upper-case checks in folder creation.
    ''' </summary>
    Private Sub TreeView_ItemDrag(sender As Object, e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView.ItemDrag
        Dim _System As Boolean = False
        Dim Dragnode As TreeNode = e.Item
        If Dragnode.Text = "Built In Reports" Then
            _System = True
        End If

        ' Do...Loop While tests each ancestor, including the root, before stopping.
        If Not Dragnode.Parent Is Nothing Then
            Do
                Dragnode = Dragnode.Parent
                If Dragnode.Text = "Built In Reports" Then
                    _System = True

                End If
            Loop While Not Dragnode.Parent Is Nothing
        End If
        If Not _System Then
            DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub

    Private Sub TreeView_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragEnter
        ' Only TreeNode data gets a Move effect; any other data keeps the default effect and
        ' cannot be dropped.
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub


    Private Sub TreeView_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragDrop
        Try
            ' The form is disabled and the wait cursor shown during the move; the Finally block
            ' restores both even after an error.
            Enabled = False
            Cursor = Cursors.WaitCursor


            If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
                Dim Draggednode As TreeNode
                Dim TargetNode As TreeNode

                ' Get the node underneath the mouse.
                Dim pt As Point = CType(sender,  _
                    System.Windows.Forms.TreeView). _
                        PointToClient(New Point(e.X, e.Y))

                ' The drop point is converted from screen to tree-client coordinates before
                ' hit-testing the node under the mouse.
                TargetNode = CType(sender,  _
                    System.Windows.Forms.TreeView). _
                        GetNodeAt(pt)


                ' Retrieve the node that was dragged.
                Draggednode = CType(e.Data.GetData( _
                    "System.Windows.Forms.TreeNode", False), TreeNode)
                ' Confirm that the node at the drop location is  
                ' not the dragged node or a descendant of the dragged node.  


                If Not TargetNode Is Draggednode _
                        AndAlso Not ContainsNode(Draggednode, TargetNode) _
                        AndAlso TargetNode.Name.StartsWith("F") Then

                    ' If it is not a descendant, then move the  
                    ' dragged node to the new location.  
                    TargetNode.Nodes.Add(Draggednode.Clone)
                    ' Ensure that the target node is expanded   
                    ' so the moved node is visible.  
                    TargetNode.Expand()
                    ' FullPath is read before Remove because FullPath is only available while the
                    ' node is still in a TreeView.
                    Dim _OldPath As String = Draggednode.FullPath
                    ' The clone added to the target keeps the Name, Text and child nodes, so
                    ' removing the original completes the move.
                    Draggednode.Remove()

                    ' A folder move must re-home every report stored in that folder or beneath it;
                    ' a report move changes only that one report.
                    If Draggednode.Name = "F" Then
                        Dim _Moved As New List(Of ReportData)
                        For Each _Report In _Reports
                            ' Appending the path separator keeps a folder such as "Sales2" from
                            ' matching an old path of "Sales".
                            If _Report.TreeFolder = _OldPath OrElse (Not _Report.TreeFolder Is Nothing AndAlso _Report.TreeFolder.StartsWith(_OldPath & TreeView.PathSeparator)) Then
                                _Moved.Add(_Report)
                            End If
                        Next
                        ' Matches are gathered first and changed afterwards, so _Reports is not
                        ' edited while it is being enumerated.
                        For Each _Report In _Moved
                            _Reports.Remove(_Report)
                            ' Example: old path "Reports\Sales", target "Archive", dragged text
                            ' "Sales" and TreeFolder "Reports\Sales\Q1" give "Archive\Sales\Q1",
                            ' because only the part after the old path is kept.
                            _Report.TreeFolder = TargetNode.FullPath & TreeView.PathSeparator & Draggednode.Text & _Report.TreeFolder.Substring(_OldPath.Length)
                            _Reports.Add(_Report)
                        Next
                        ' Reports are saved once, after every moved report has its new folder.
                        SaveReports()
                    Else
                    For Each _Report In _Reports
                        ' Reports are matched by ID (the key), and only the first report with that
                        ' ID is moved.
                        If _Report.ID.ToString = Draggednode.Name Then

                            _Reports.Remove(_Report)
                            ' The report's folder becomes the target folder's full path.
                            _Report.TreeFolder = TargetNode.FullPath
                            _Reports.Add(_Report)
                            SaveReports()

                            ' Exit For stops the enumeration straight after _Reports was changed
                            ' inside it, and it limits the move to the first report with that ID.
                            Exit For
                        End If
                    Next
                    End If
                Else
                End If
            End If
        Catch ex As Exception
            ' Any failure during the move is shown with its stack trace, and the tree may already
            ' be partly changed by then.
            MsgBox("Error in Drag-Drop: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace)
        Finally
            Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Returns True only when node1 is a proper ancestor of node2. Example: for Root &gt; A &gt; B,
    ''' ContainsNode(A, B) is True, and ContainsNode(B, A) reaches Root with no parent and returns
    ''' False; the case where both nodes are the same is checked separately by the caller.
    ''' </summary>
    Private Function ContainsNode(node1 As TreeNode, node2 As TreeNode) As Boolean
        If node2.Parent Is Nothing Then Return False
        If node2.Parent Is node1 Then Return True
        Return ContainsNode(node1, node2.Parent)
    End Function

    ''' <summary>
    ''' Allows a move only over a folder node that is neither "Built In Reports" itself nor directly
    ''' under it; empty space and report nodes show no drop effect.
    ''' </summary>
    Private Sub TreeView_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles TreeView.DragOver
        ' Retrieve the node at the drop location.  
        Dim targetPoint As Point = CType(sender,  _
        System.Windows.Forms.TreeView).PointToClient(New Point(e.X, e.Y))

        ' Retrieve the node at the drop location.  
        Dim targetNode As TreeNode = CType(sender,  _
            System.Windows.Forms.TreeView).GetNodeAt(targetPoint)

        ' Confirm that the target node isn't null  
        ' (for example if you drag outside the control)  

        If targetNode Is Nothing Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' Folder nodes are recognised by a Name that starts with "F", matching the key used when
        ' folders are created.
        If targetNode.Name Is Nothing OrElse Not targetNode.Name.StartsWith("F") Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        ' Only a direct parent named "Built In Reports" is checked here, not deeper ancestors.
        If Not targetNode.Parent Is Nothing AndAlso _
            targetNode.Parent.Text = "Built In Reports" Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        If targetNode.Text = "Built In Reports" Then
            e.Effect = DragDropEffects.None
            Exit Sub

        End If
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ReportPropertiesToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ReportPropertiesToolStripMenuItem.Click
        ' Exits unless a current report with a non-empty name is loaded, and only then shows the
        ' print preview with PrintDocument1.
        If _CurrentReport.Name Is Nothing OrElse _CurrentReport.Name.Length = 0 Then Exit Sub
        Try
            _PrintSettings = True
            PrintPreviewDialog1.Document = PrintDocument1
            PrintPreviewDialog1.ShowDialog()
        Catch ex As Exception
            MsgBox("Failed to show report properties print preview. Description=" & ex.Message)
        End Try
    End Sub

End Class
