<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Explorer1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReportTemplates = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteReportTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByUserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ByApplicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SummaryReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadLicenseingLogFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.ReportViewer1 = New Microsoft.Reporting.WinForms.ReportViewer()
        Me.pnlRunningReport = New System.Windows.Forms.Panel()
        Me.lblGeneratingReport = New System.Windows.Forms.Label()
        Me.pbGeneratingReport = New System.Windows.Forms.ProgressBar()
        Me.cmdCancelReport = New System.Windows.Forms.Button()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.MenuStrip1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlRunningReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mnuReportTemplates, Me.ToolStripMenuItem8})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.ToolStripMenuItem6, Me.ToolStripSeparator4, Me.PrintToolStripMenuItem, Me.ToolStripMenuItem5, Me.PrintPreviewToolStripMenuItem, Me.ToolStripSeparator5, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.FileToolStripMenuItem.Text = "&File"
        Me.SaveToolStripMenuItem.Text = "&Save"
        Me.SaveToolStripMenuItem.MergeIndex = 0
        Me.ToolStripMenuItem6.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.csv3
        Me.ToolStripMenuItem6.Text = "Export to CSV"
        Me.ToolStripMenuItem6.MergeIndex = 1
        Me.ToolStripSeparator4.MergeIndex = 2
        Me.PrintToolStripMenuItem.Text = "&Print"
        Me.PrintToolStripMenuItem.MergeIndex = 3
        Me.ReportToolStripMenuItem.Text = "Report"
        Me.ReportToolStripMenuItem.MergeIndex = 4
        Me.PrintPreviewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportToolStripMenuItem, Me.ReportPropertiesToolStripMenuItem})
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        Me.PrintPreviewToolStripMenuItem.MergeIndex = 5
        Me.ToolStripMenuItem5.Text = "Print Report Properties"
        Me.ToolStripMenuItem5.MergeIndex = 6
        Me.ReportPropertiesToolStripMenuItem.Text = "Report Properties"
        Me.ReportPropertiesToolStripMenuItem.MergeIndex = 7
        Me.ToolStripSeparator5.MergeIndex = 8
        Me.ExitToolStripMenuItem.Text = "&Close Reports"
        Me.ExitToolStripMenuItem.MergeIndex = 9
        '
        'mnuReportTemplates
        '
        Me.mnuReportTemplates.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem4, Me.ToolStripMenuItem3, Me.mnuDeleteReportTemplate})
        Me.mnuReportTemplates.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.mnuReportTemplates.MergeIndex = 1
        Me.mnuReportTemplates.Text = "Report &Templates"
        Me.ToolStripMenuItem1.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.report
        Me.ToolStripMenuItem1.Text = "New Report Template"
        Me.ToolStripMenuItem4.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.folder1
        Me.ToolStripMenuItem4.Text = "New Folder"
        Me.ToolStripMenuItem3.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.report
        Me.ToolStripMenuItem3.Text = "Edit Report"
        Me.mnuDeleteReportTemplate.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.delete
        Me.mnuDeleteReportTemplate.Text = "Delete Report Template"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ByUserToolStripMenuItem, Me.ByApplicationToolStripMenuItem, Me.SummaryReportToolStripMenuItem, Me.ToolStripSeparator8, Me.ToolStripMenuItem9, Me.mnuLoadLicenseingLogFile})
        Me.ToolStripMenuItem8.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripMenuItem8.MergeIndex = 2
        Me.ToolStripMenuItem8.Text = "&Reports"
        Me.ByUserToolStripMenuItem.Text = "Permissions by User"
        Me.ByApplicationToolStripMenuItem.Text = "Permissions by Application"
        Me.SummaryReportToolStripMenuItem.Text = "Permissions Summary"
        Me.ToolStripMenuItem9.Text = "Events per Hour (30 days)"
        Me.mnuLoadLicenseingLogFile.Text = "Load Licensing Log File"
        '
        'SplitContainer2: the report tree beside SplitContainer1
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Panel1.Controls.Add(Me.TreeView)
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Size = New System.Drawing.Size(900, 600)
        Me.SplitContainer2.SplitterDistance = 220
        '
        'SplitContainer1: the list or report above, the chart below
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlRunningReport)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ReportViewer1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Chart1)
        Me.SplitContainer1.Size = New System.Drawing.Size(676, 600)
        Me.SplitContainer1.SplitterDistance = 300
        '
        'TreeView
        '
        Me.TreeView.AllowDrop = True
        Me.TreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView.ImageList = Me.ImageList1
        Me.TreeView.Name = "TreeView"
        '
        'ImageList1
        '
        Me.ImageList1.Images.Add("report", Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.report)
        Me.ImageList1.Images.Add("closedfolder", Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.folder1)
        Me.ImageList1.Images.Add("openfolder", Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.folder_explore)
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Name = "ListView1"
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Chart1
        '
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Chart1.Name = "Chart1"
        '
        'ReportViewer1
        '
        Me.ReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportViewer1.Name = "ReportViewer1"
        '
        'pnlRunningReport
        '
        Me.pnlRunningReport.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlRunningReport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRunningReport.Controls.Add(Me.lblGeneratingReport)
        Me.pnlRunningReport.Controls.Add(Me.pbGeneratingReport)
        Me.pnlRunningReport.Controls.Add(Me.cmdCancelReport)
        Me.pnlRunningReport.Name = "pnlRunningReport"
        Me.pnlRunningReport.Size = New System.Drawing.Size(320, 100)
        Me.lblGeneratingReport.Location = New System.Drawing.Point(10, 10)
        Me.lblGeneratingReport.Size = New System.Drawing.Size(300, 20)
        Me.lblGeneratingReport.Text = "Generating report. Please wait..."
        Me.pbGeneratingReport.Location = New System.Drawing.Point(10, 35)
        Me.pbGeneratingReport.Size = New System.Drawing.Size(300, 20)
        Me.cmdCancelReport.Location = New System.Drawing.Point(235, 65)
        Me.cmdCancelReport.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancelReport.Text = "Cancel"
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintDialog1.Document = Me.PrintDocument1
        '
        'Explorer1
        '
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Explorer1"
        Me.Text = "Explorer1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlRunningReport.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuReportTemplates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
End Class
