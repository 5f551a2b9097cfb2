' Builds the form's catalogue of reports, shows it as a folder tree, and runs the selected report.
' On load, fourteen built-in reports are added to _Reports and LoadReports is called for the
' user-built ones. LoadTree then turns each report's backslash-separated TreeFolder into nested
' folder nodes, with the report as a leaf keyed by its ID. LoadListView maps the selected node's
' key back to a report in _Reports and dispatches it. The "Current Details" path,
' ShowCurrentDetails, queries the database over _AdoCon, builds a per-application table and a
' summary table, and passes them to ShowReportData and ShowReportGraph. _CurrentReport links the
' two halves: LoadListView sets it when a report is shown, and LoadTree uses it to reselect that
' report after rebuilding the tree.
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.Reporting.WinForms

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The report last chosen in LoadListView; LoadTree reads its Name and ID to reselect its node,
    ''' and treats a Nothing or empty Name as no current report.
    ''' </summary>
    Private _CurrentReport As ReportData
    ''' <summary>
    ''' Every report the tree can show; LoadTree builds nodes from it and LoadListView finds reports
    ''' in it by ID, so IDs must be unique for a node to map back to one report.
    ''' </summary>
    Private _Reports As List(Of ReportData)

    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Folder nodes are all keyed "F" and report leaves are keyed by the report ID as text;
    ''' LoadListView and FindNode depend on that key scheme.
    ''' </summary>
    Friend WithEvents TreeView As System.Windows.Forms.TreeView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView

    ''' <summary>
    ''' Sets permission-driven menu state, registers the built-in reports, pulls in user reports,
    ''' hides the output controls, then builds the tree.
    ''' </summary>
    Private Sub Explorer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The mask isolates the single bit with value 256, so other bits set in myPerms do not
        ' affect whether ToolStripMenuItem8 is enabled.
        If (myPerms And 256) = 256 Then
            ToolStripMenuItem8.Enabled = True
        Else
            ToolStripMenuItem8.Enabled = False
        End If

        pnlRunningReport.Visible = False
        _Reports = New List(Of ReportData)
        ' One variable is refilled and added for each built-in, so every block below sets every
        ' field; a field left out of a block would keep the previous report's value.
        Dim _Report As New ReportData
        'Built into app reports
        _Report.ID = 1
        ' LoadListView matches the node text "Quick Status" and "Current Details" to pick their
        ' own display routines, so renaming either of these sends it to ShowQuickReport instead.
        _Report.Name = "Quick Status"
        _Report.TreeFolder = "Built In Reports"
        ' StartDate is computed once, when the form loads; a form opened at 09:00 gets 09:00 the
        ' day before, and nothing here refreshes it while the form stays open.
        _Report.StartDate = Now.AddHours(-24)
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.GroupsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.ShowDetails = True
        _Report.ShowReport = False
        ' The first two built-ins show details and a stacked-column graph with no grouping; from
        ' ID 3 on this flips to a grouped report with no graph or details.
        _Report.ShowGraph = True
        _Report.GraphType = SeriesChartType.StackedColumn
        _Report.GroupingType = GroupType.None
        _Reports.Add(_Report)
        _Report.ID = 2
        _Report.Name = "Current Details"
        _Report.TreeFolder = "Built In Reports"
        _Report.StartDate = Now.AddHours(-24)
        _Report.ApplicationsToInclude = Nothing
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.GroupsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.ShowDetails = True
        _Report.ShowReport = False
        _Report.ShowGraph = True
        _Report.GraphType = SeriesChartType.StackedColumn
        _Report.GroupingType = GroupType.None
        _Reports.Add(_Report)
        ' IDs 3 to 8 each use a different GroupingType over the last 24 hours; IDs 9 to 14 repeat
        ' the same six groupings under the 30-day folder.
        _Report.ID = 3
        _Report.Name = "Events per Application by User"
        _Report.TreeFolder = "Built In Reports\Last 24 Hours"
        _Report.StartDate = Now.AddHours(-24)
        _Report.IsSystemReport = True
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.UserApplication
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 4
        _Report.Name = "Users per Application by Event"
        _Report.TreeFolder = "Built In Reports\Last 24 Hours"
        _Report.StartDate = Now.AddHours(-24)
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.ApplicationsToInclude = Nothing
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.EventApplication
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 5
        _Report.Name = "Users per Event by Application"
        _Report.TreeFolder = "Built In Reports\Last 24 Hours"
        _Report.StartDate = Now.AddHours(-24)
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.ApplicationEvent
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 6
        _Report.Name = "Events per User by Application"
        _Report.TreeFolder = "Built In Reports\Last 24 Hours"
        _Report.StartDate = Now.AddHours(-24)
        _Report.EventsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.ApplicationUser
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 7
        _Report.Name = "Applications per Event by User"
        _Report.TreeFolder = "Built In Reports\Last 24 Hours"
        _Report.StartDate = Now.AddHours(-24)
        _Report.EventsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.EventUser
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 8
        _Report.Name = "Applications per User by Event"
        _Report.TreeFolder = "Built In Reports\Last 24 Hours"
        _Report.StartDate = Now.AddHours(-24)
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.UserEvent
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)

        ' This reuses the name of ID 3; the two stay distinct in the tree because they sit in
        ' different folders and each leaf is keyed by its own ID.
        _Report.ID = 9
        _Report.Name = "Events per Application by User"
        _Report.TreeFolder = "Built In Reports\Last 30 Days"
        ' The 30-day window counts back from load time, so a form loaded at noon starts the window
        ' at noon thirty days earlier.
        _Report.StartDate = Now.AddDays(-30)
        _Report.IsSystemReport = True
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.UserApplication
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 10
        _Report.Name = "Users per Application by Event"
        _Report.TreeFolder = "Built In Reports\Last 30 Days"
        _Report.StartDate = Now.AddDays(-30)
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.ApplicationsToInclude = Nothing
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.EventApplication
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 11
        _Report.Name = "Users per Event by Application"
        _Report.TreeFolder = "Built In Reports\Last 30 Days"
        _Report.StartDate = Now.AddDays(-30)
        _Report.EventsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.ApplicationEvent
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 12
        _Report.Name = "Events per User by Application"
        _Report.TreeFolder = "Built In Reports\Last 30 Days"
        _Report.StartDate = Now.AddDays(-30)
        _Report.EventsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.ApplicationUser
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 13
        _Report.Name = "Applications per Event by User"
        _Report.TreeFolder = "Built In Reports\Last 30 Days"
        _Report.StartDate = Now.AddDays(-30)
        _Report.EventsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.EventUser
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)
        _Report.ID = 14
        _Report.Name = "Applications per User by Event"
        _Report.TreeFolder = "Built In Reports\Last 30 Days"
        _Report.StartDate = Now.AddDays(-30)
        _Report.EventsToInclude = Nothing
        _Report.ApplicationsToInclude = Nothing
        _Report.UserIDsToInclude = Nothing
        _Report.IsSystemReport = True
        _Report.GroupsToInclude = Nothing
        _Report.GroupingType = GroupType.UserEvent
        _Report.ShowDetails = False
        _Report.ShowReport = True
        _Report.ShowGraph = False
        _Report.GraphType = Nothing
        _Reports.Add(_Report)

        ' This runs after the built-ins are registered and before LoadTree, so any reports it
        ' places in _Reports appear in the first tree build.
        LoadReports() 'get the user built reports

        ' The output controls stay hidden until a report is chosen and one of the Show routines
        ' makes its output visible.
        ReportViewer1.Visible = False
        Chart1.Visible = False
        ListView1.Visible = False
        LoadTree()

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from _Reports, creating each folder level once and reusing it for later
    ''' reports in the same path, then restores the selection.
    ''' </summary>
    Private Sub LoadTree()
        'add treenodes for each branch with a folder icon
        'add report icon as leaf nodes
        TreeView.Nodes.Clear()
        For Each rpt In _Reports
            If Not rpt.TreeFolder Is Nothing AndAlso rpt.TreeFolder.Length > 0 Then
                ' A path such as "Built In Reports\Last 24 Hours" splits into two segments; idx is
                ' the segment being matched at the current level.
                Dim _A() As String = rpt.TreeFolder.Split("\")
                Dim idx As Int16 = 0
                Dim _Nodes As TreeNodeCollection = TreeView.Nodes
                ' Each pass matches one segment against the current level's nodes, either
                ' descending into an existing folder or creating the missing one.
                While True
                    For Each node As TreeNode In _Nodes
                        ' Folders are matched by text, not by key, because every folder node
                        ' shares the key "F".
                        If node.Text = _A(idx) Then
                            If idx = _A.Count - 1 Then
                                node.Nodes.Add(rpt.ID.ToString, rpt.Name, "report", "report")
                                ' The leaf is placed in an existing final folder, so the jump
                                ' skips the folder-creation code and moves on to the next report.
                                GoTo NextReport
                            Else
                                idx += 1
                                _Nodes = node.Nodes
                                ' Continue While abandons the For Each on the old collection and
                                ' restarts the scan on the child collection just selected.
                                Continue While
                            End If
                        End If
                    Next
                    ' No node at this level matched the segment; when it is not the last segment,
                    ' a folder is created and the walk descends into it.
                    If idx < _A.Count - 1 Then
                        _Nodes = _Nodes.Add("F", _A(idx), "closedfolder", "openfolder").Nodes
                        idx += 1
                    Else
                        ' The last segment had no folder yet, so it is created and the report leaf
                        ' is added to it in one step. For example, ID 3 finds "Built In Reports"
                        ' from ID 1, then creates "Last 24 Hours" here; ID 4 then finds both.
                        _Nodes.Add("F", _A(idx), "closedfolder", "openfolder").Nodes.Add(rpt.ID.ToString, rpt.Name, "report", "report")
                        Exit While
                    End If
                End While
            Else
                ' Reports with a Nothing or empty TreeFolder become leaves at the root.
                Dim _Node As TreeNode = TreeView.Nodes.Add(rpt.ID.ToString, rpt.Name, "report", "report")
            End If
NextReport:
        Next
        ' After a rebuild the previously shown report is reselected by its ID key; otherwise the
        ' built-in folder is expanded as the starting view.
        If Not _CurrentReport.Name Is Nothing AndAlso _CurrentReport.Name.Length > 0 Then
            For Each _Node As TreeNode In TreeView.Nodes
                ' FindNode looks only below each root node, so a leaf sitting directly at the root
                ' is not matched here.
                FindNode(_Node, _CurrentReport.ID.ToString)
            Next
        Else
            For Each _Node As TreeNode In TreeView.Nodes
                If _Node.Text = "Built In Reports" Then
                    _Node.Expand()
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search of the subtree for a node whose key equals Name, ignoring case; a match
    ''' is scrolled into view and selected. Exit Sub returns only from the current call, so the
    ''' caller's loop goes on with the remaining siblings.
    ''' </summary>
    Private Sub FindNode(Node As TreeNode, Name As String)
        ' Uppercased once here; recursive calls receive the already uppercased value, and each
        ' node key is uppercased for the comparison.
        Name = Name.ToUpper
        For Each _Node As TreeNode In Node.Nodes
            If _Node.Name.ToUpper = Name Then
                _Node.EnsureVisible()
                TreeView.SelectedNode = _Node
                Exit Sub
            ElseIf _Node.Nodes.Count > 0 Then
                FindNode(_Node, Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Maps the selected node back to its report and shows it; the node key is the report ID as
    ''' text, so a node keyed "12" matches the report with ID 12.
    ''' </summary>
    Private Sub LoadListView()

        For Each _Report As ReportData In _Reports
            If _Report.ID = CDbl(TreeView.SelectedNode.Name) Then
                If _Report.IsSystemReport Then
                    _CurrentReport = _Report
                    ' Built-ins are dispatched by node text rather than ID; any system report not
                    ' named here is shown through ShowQuickReport.
                    Select Case TreeView.SelectedNode.Text
                        Case "Quick Status"
                            ShowQuickStatusReport(_Report)
                        Case "Current Details"
                            ShowCurrentDetails(_Report)
                        Case Else
                            ShowQuickReport(_Report)
                    End Select
                    ' The loop stops at the first matching system report; a matching user report
                    ' does not end the loop.
                    Exit For
                Else
                    ' For user reports, _CurrentReport is updated after ShowUserReport returns,
                    ' while for system reports it is set before the display routine runs.
                    ShowUserReport(_Report)
                    _CurrentReport = _Report
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a snapshot of every application: its timestamp and its document, page, audit-event,
    ''' batch and batch-page counts, followed by system totals. It shows the rows as a report and
    ''' the totals as a graph.
    ''' </summary>
    Private Sub ShowCurrentDetails(ByVal _Report As ReportData)

        Dim dr As DataRow
        Dim dt As DataTable
        Dim sSQL As String
        Dim _rs As ADODB.Recordset
        Dim _rs2 As ADODB.Recordset
        Dim iApps As Integer = 0                            'total apps
        Dim iDocs As Long = 0                               'total docs
        Dim iPages As Long = 0                              'total pages
        Dim iEvents As Long = 0                             'total events
        Dim iBatches As Long = 0                            'total batches
        Dim iBatchPages As Long = 0                         'total batch pages
        Dim sAppName As String

        ReportViewer1.Visible = False
        ' Clears the shared cancel flag so a cancel from an earlier run does not carry into this
        ' one.
        _CancelReport = False
        pbGeneratingReport.Value = 0
        pnlRunningReport.Visible = True
        pnlRunningReport.BringToFront()
        ' Lets the progress panel paint before the synchronous database queries below hold up the
        ' UI thread.
        Application.DoEvents()

        ' All three columns are added without a type, so they hold strings and numeric values are
        ' stored as formatted text.
        dt = New DataTable("Current Details")
        dt.Columns.Add("App Name")
        dt.Columns.Add("Item")
        dt.Columns.Add("Count")
        pbGeneratingReport.Value = 0
        ' This is a placeholder maximum, replaced by the application count once that count has
        ' been read.
        pbGeneratingReport.Maximum = 1000
        ' Every query in this method adds the _DbScheme prefix when it is set, so a scheme of
        ' "dbo" yields "select count(*) from dbo.ae_apps".
        If _DbScheme.Length > 0 Then
            sSQL = "select count(*) from " & _DbScheme & ".ae_apps"
        Else
            sSQL = "select count(*) from ae_apps"
        End If
        _rs = _AdoCon.Execute(sSQL)
        If _rs.EOF Then
            iApps = 0
        Else
            iApps = Integer.Parse(_rs.Fields(0).Value)
            ' The bar advances one step per application, so its maximum is the number of
            ' applications.
            pbGeneratingReport.Maximum = iApps
        End If
        If _DbScheme.Length > 0 Then
            sSQL = "select * from " & _DbScheme & ".ae_apps order by appname"
        Else
            sSQL = "select * from ae_apps order by appname"
        End If
        ' The count recordset is closed before the variable is reused for the application list.
        _rs.Close()
        _rs = _AdoCon.Execute(sSQL) 'get apps
        While Not _rs.EOF

            ' The display name is the appname alone when appdesc is null or empty, otherwise
            ' "appname - appdesc".
            If IsDBNull(_rs.Fields("appdesc").Value) OrElse _rs.Fields("appdesc").Value.ToString.Length = 0 Then
                sAppName = CType(_rs.Fields("appname").Value, String)
            Else
                sAppName = _rs.Fields("appname").Value.ToString & " - " & _rs.Fields("appdesc").Value
            End If

            dr = dt.Rows.Add
            dr(0) = sAppName
            dr(1) = "Timestamp"
            ' Date.Parse gives an unspecified kind, which ToLocalTime treats as UTC before
            ' converting; the result is shown as month/day/year with a 12-hour clock and AM/PM.
            dr(2) = Date.Parse(_rs.Fields("tsstamp").Value).ToLocalTime.ToString("MM/dd/yyyy hh:mm tt")
            If _DbScheme.Length > 0 Then
                ' Each application stores its documents in its own table, named by its dtname; the
                ' document count comes from docid and the page total from the sum of numobjects.
                sSQL = "select count(docid),sum(numobjects) from " & _DbScheme & "." & _rs.Fields("dtname").Value.ToString.Trim
            Else
                sSQL = "select count(docid),sum(numobjects) from " & _rs.Fields("dtname").Value.ToString.Trim
            End If
            _rs2 = _AdoCon.Execute(sSQL)  'get item doc count
            If _rs2.EOF Then
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Documents"
                dr(2) = "0"
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Pages"
                dr(2) = "0"
            Else
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Documents"
                ' "#,##0" adds group separators and no decimals, so 1234567 becomes "1,234,567";
                ' the unformatted value goes into the running total.
                dr(2) = Long.Parse(_rs2.Fields(0).Value).ToString("#,##0")
                iDocs += _rs2.Fields(0).Value
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Pages"
                ' SUM returns NULL over an empty table, so an application with no documents shows
                ' 0 pages and adds nothing to iPages.
                If Not IsDBNull(_rs2.Fields(1).Value) Then
                    dr(2) = Long.Parse(_rs2.Fields(1).Value).ToString("#,##0")
                    iPages += _rs2.Fields(1).Value
                Else
                    dr(2) = 0
                End If
            End If
            _rs2.Close()
            If _DbScheme.Length > 0 Then
                ' The numeric appid is written straight into the SQL text as a whole number.
                sSQL = "select count(*) from " & _DbScheme & ".ae_audit where appid=" & CLng(_rs.Fields("appid").Value).ToString
            Else
                sSQL = "select count(*) from ae_audit where appid=" & CLng(_rs.Fields("appid").Value).ToString
            End If
            _rs2 = _AdoCon.Execute(sSQL)
            If _rs2.EOF Then
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Events"
                dr(2) = "0"
            Else
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Events"
                dr(2) = Long.Parse(_rs2.Fields(0).Value).ToString("#,##0")
                iEvents += _rs2.Fields(0).Value
            End If
            _rs2.Close()

            If _DbScheme.Length > 0 Then
                ' Batch count and batch-page total come from ae_bs for this application, with the
                ' same NULL handling for the sum as the document query.
                sSQL = "select count(batchid),sum(numpages) from " & _DbScheme & ".ae_bs where appid=" & CLng(_rs.Fields("appid").Value).ToString
            Else
                sSQL = "select count(batchid),sum(numpages) from ae_bs where appid=" & CLng(_rs.Fields("appid").Value).ToString
            End If
            _rs2 = _AdoCon.Execute(sSQL)
            If _rs2.EOF Then
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Batches"
                dr(2) = "0"
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Batch Pages"
                dr(2) = "0"
            Else
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Batches"
                dr(2) = Long.Parse(_rs2.Fields(0).Value).ToString("#,##0")
                iBatches += _rs2.Fields(0).Value
                dr = dt.Rows.Add
                dr(0) = sAppName
                dr(1) = "Total Batch Pages"
                If Not IsDBNull(_rs2.Fields(1).Value) Then
                    dr(2) = Long.Parse(_rs2.Fields(1).Value).ToString("#,##0")
                    iBatchPages += _rs2.Fields(1).Value
                Else
                    dr(2) = 0
                End If
            End If
            _rs2.Close()
            _rs.MoveNext()
            ' Counts one finished application toward the progress maximum set from the earlier
            ' count query.
            pbGeneratingReport.Value += 1
        End While
        _rs.Close()
        ' Six System Totals rows follow the six rows per application; with two applications the
        ' table holds 12 application rows and then these 6.
        dr = dt.Rows.Add
        dr(0) = "System Totals"
        dr(1) = "Total Applications"
        dr(2) = iApps.ToString("#,##0")
        dr = dt.Rows.Add
        dr(0) = "System Totals"
        dr(1) = "Total Documents"
        dr(2) = iDocs.ToString("#,##0")
        dr = dt.Rows.Add
        dr(0) = "System Totals"
        dr(1) = "Total Pages"
        dr(2) = iPages.ToString("#,##0")
        dr = dt.Rows.Add
        dr(0) = "System Totals"
        dr(1) = "Total Events"
        dr(2) = iEvents.ToString("#,##0")
        dr = dt.Rows.Add
        dr(0) = "System Totals"
        dr(1) = "Total Batches"
        dr(2) = iBatches.ToString("#,##0")
        dr = dt.Rows.Add
        dr(0) = "System Totals"
        dr(1) = "Total Batch Pages"
        dr(2) = iBatchPages.ToString("#,##0")

        ' The detailed table goes to the report view; the summary table built next goes to the
        ' graph.
        ShowReportData(dt, 0)
        ' Holds the six totals as label/value pairs for the graph; note that the events total is
        ' labelled "Total Audit Events" here but "Total Events" in the table.
        Dim DT2 As New DataTable("Current Details")
        DT2.Columns.Add("Event")
        DT2.Columns.Add("Event Count")
        dr = DT2.Rows.Add
        dr(0) = "Total Applications"
        dr(1) = iApps.ToString("#,##0")
        dr = DT2.Rows.Add
        dr(0) = "Total Documents"
        dr(1) = iDocs.ToString("#,##0")
        dr = DT2.Rows.Add
        dr(0) = "Total Pages"
        dr(1) = iPages.ToString("#,##0")
        dr = DT2.Rows.Add
        dr(0) = "Total Audit Events"
        dr(1) = iEvents.ToString("#,##0")
        dr = DT2.Rows.Add
        dr(0) = "Total Batches"
        dr(1) = iBatches.ToString("#,##0")
        dr = DT2.Rows.Add
        dr(0) = "Total Batch Pages"
        dr(1) = iBatchPages.ToString("#,##0")

        ShowReportGraph(DT2)

        ' Printing and preview become available only once report data has been produced.
        PrintPreviewToolStripMenuItem.Enabled = True
        PrintToolStripMenuItem.Enabled = True

        ToolStripMenuItem6.Enabled = True
        ToolStripMenuItem5.Enabled = True

        ' The progress panel is hidden only after both the report and the graph have been handed
        ' their data.
        pnlRunningReport.Visible = False
    End Sub

#Region "Properties"
#End Region

End Class
