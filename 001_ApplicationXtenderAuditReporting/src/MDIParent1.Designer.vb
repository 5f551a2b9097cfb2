<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIParent1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageConnectionProfilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsViewDeletedDocs = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsViewRetentionReview = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsViewDocumentHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsConfigureRetention = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageWorkflowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunDbTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsConfigureAuditPurging = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ViewMenu, Me.ToolsToolStripMenuItem, Me.HelpMenu})
        Me.MenuStrip.Name = "MenuStrip"
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManageConnectionProfilesToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.FileMenu.Text = "&File"
        Me.ManageConnectionProfilesToolStripMenuItem.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.database_gear
        Me.ManageConnectionProfilesToolStripMenuItem.Text = "Manage Connection Profiles"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem2, Me.tsViewDeletedDocs, Me.tsViewRetentionReview, Me.tsViewDocumentHistory})
        Me.ViewMenu.Text = "&View"
        Me.ToolStripMenuItem2.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.report
        Me.ToolStripMenuItem2.Text = "Audit Reports"
        Me.tsViewDeletedDocs.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.delete_folder3
        Me.tsViewDeletedDocs.Text = "Deleted Documents"
        Me.tsViewRetentionReview.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.clock_edit
        Me.tsViewRetentionReview.Text = "Pending Retention List"
        Me.tsViewDocumentHistory.Text = "Document History"
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsConfigureRetention, Me.ManageWorkflowsToolStripMenuItem, Me.ToolStripMenuItem10, Me.ToolStripMenuItem7, Me.mnuRunDbTools, Me.ToolStripSeparator2, Me.tsConfigureAuditPurging})
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        Me.tsConfigureRetention.Text = "Manage Retention Policies"
        Me.ManageWorkflowsToolStripMenuItem.Image = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.cog_edit
        Me.ManageWorkflowsToolStripMenuItem.Text = "Manage Workflows"
        Me.ToolStripMenuItem10.Text = "Manage Permissions"
        Me.ToolStripMenuItem7.Text = "Configure Applications"
        Me.mnuRunDbTools.Text = "Database Tools"
        Me.tsConfigureAuditPurging.Text = "&Options"
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpMenu.Text = "&Help"
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'MDIParent1
        '
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent1"
        Me.Text = "MDIParent1"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageConnectionProfilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsViewDeletedDocs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsViewRetentionReview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsViewDocumentHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsConfigureRetention As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageWorkflowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRunDbTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsConfigureAuditPurging As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
