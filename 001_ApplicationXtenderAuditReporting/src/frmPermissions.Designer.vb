<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPermissions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdRemoveMember = New System.Windows.Forms.Button()
        Me.cmdAddMember = New System.Windows.Forms.Button()
        Me.lstMembers = New System.Windows.Forms.ListBox()
        Me.txtMemberName = New System.Windows.Forms.TextBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.pnlPermissions = New System.Windows.Forms.GroupBox()
        Me.optViewAuditReports = New System.Windows.Forms.CheckBox()
        Me.optUseDbTools = New System.Windows.Forms.CheckBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.optManageSecurity = New System.Windows.Forms.CheckBox()
        Me.optRetentionReview = New System.Windows.Forms.CheckBox()
        Me.optDeletedDocuments = New System.Windows.Forms.CheckBox()
        Me.optViewPermReport = New System.Windows.Forms.CheckBox()
        Me.optManageRetention = New System.Windows.Forms.CheckBox()
        Me.optModifyTriggers = New System.Windows.Forms.CheckBox()
        Me.optPurging = New System.Windows.Forms.CheckBox()
        Me.optPersonalReports = New System.Windows.Forms.CheckBox()
        Me.optSharedReports = New System.Windows.Forms.CheckBox()
        Me.optManageWorkflows = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        Me.pnlPermissions.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cmdRemoveMember)
        Me.GroupBox2.Controls.Add(Me.cmdAddMember)
        Me.GroupBox2.Controls.Add(Me.lstMembers)
        Me.GroupBox2.Controls.Add(Me.txtMemberName)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 9)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(447, 383)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Users/Groups:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 309)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 20)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "User or Group Name:"
        '
        'cmdRemoveMember
        '
        Me.cmdRemoveMember.Enabled = False
        Me.cmdRemoveMember.Location = New System.Drawing.Point(326, 285)
        Me.cmdRemoveMember.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdRemoveMember.Name = "cmdRemoveMember"
        Me.cmdRemoveMember.Size = New System.Drawing.Size(112, 35)
        Me.cmdRemoveMember.TabIndex = 6
        Me.cmdRemoveMember.Text = "Remove"
        Me.cmdRemoveMember.UseVisualStyleBackColor = True
        '
        'cmdAddMember
        '
        Me.cmdAddMember.Enabled = False
        Me.cmdAddMember.Location = New System.Drawing.Point(326, 331)
        Me.cmdAddMember.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdAddMember.Name = "cmdAddMember"
        Me.cmdAddMember.Size = New System.Drawing.Size(112, 35)
        Me.cmdAddMember.TabIndex = 5
        Me.cmdAddMember.Text = "Add"
        Me.cmdAddMember.UseVisualStyleBackColor = True
        '
        'lstMembers
        '
        Me.lstMembers.FormattingEnabled = True
        Me.lstMembers.ItemHeight = 20
        Me.lstMembers.Location = New System.Drawing.Point(9, 29)
        Me.lstMembers.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lstMembers.Name = "lstMembers"
        Me.lstMembers.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstMembers.Size = New System.Drawing.Size(427, 244)
        Me.lstMembers.Sorted = True
        Me.lstMembers.TabIndex = 0
        '
        'txtMemberName
        '
        Me.txtMemberName.Location = New System.Drawing.Point(9, 334)
        Me.txtMemberName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtMemberName.Name = "txtMemberName"
        Me.txtMemberName.Size = New System.Drawing.Size(296, 26)
        Me.txtMemberName.TabIndex = 4
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Location = New System.Drawing.Point(807, 357)
        Me.cmdSave.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(180, 35)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "Save and Close"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(642, 357)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(142, 35)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'pnlPermissions
        '
        Me.pnlPermissions.Controls.Add(Me.optManageWorkflows)
        Me.pnlPermissions.Controls.Add(Me.optViewAuditReports)
        Me.pnlPermissions.Controls.Add(Me.optUseDbTools)
        Me.pnlPermissions.Controls.Add(Me.Button3)
        Me.pnlPermissions.Controls.Add(Me.Button2)
        Me.pnlPermissions.Controls.Add(Me.Button1)
        Me.pnlPermissions.Controls.Add(Me.optManageSecurity)
        Me.pnlPermissions.Controls.Add(Me.optRetentionReview)
        Me.pnlPermissions.Controls.Add(Me.optDeletedDocuments)
        Me.pnlPermissions.Controls.Add(Me.optViewPermReport)
        Me.pnlPermissions.Controls.Add(Me.optManageRetention)
        Me.pnlPermissions.Controls.Add(Me.optModifyTriggers)
        Me.pnlPermissions.Controls.Add(Me.optPurging)
        Me.pnlPermissions.Controls.Add(Me.optPersonalReports)
        Me.pnlPermissions.Controls.Add(Me.optSharedReports)
        Me.pnlPermissions.Enabled = False
        Me.pnlPermissions.Location = New System.Drawing.Point(465, 9)
        Me.pnlPermissions.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlPermissions.Name = "pnlPermissions"
        Me.pnlPermissions.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pnlPermissions.Size = New System.Drawing.Size(531, 329)
        Me.pnlPermissions.TabIndex = 4
        Me.pnlPermissions.TabStop = False
        Me.pnlPermissions.Text = "Permissions"
        '
        'optViewAuditReports
        '
        Me.optViewAuditReports.AutoSize = True
        Me.optViewAuditReports.Location = New System.Drawing.Point(9, 151)
        Me.optViewAuditReports.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optViewAuditReports.Name = "optViewAuditReports"
        Me.optViewAuditReports.Size = New System.Drawing.Size(171, 24)
        Me.optViewAuditReports.TabIndex = 13
        Me.optViewAuditReports.Text = "View Audit Reports"
        Me.optViewAuditReports.UseVisualStyleBackColor = True
        '
        'optUseDbTools
        '
        Me.optUseDbTools.AutoSize = True
        Me.optUseDbTools.Location = New System.Drawing.Point(278, 217)
        Me.optUseDbTools.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optUseDbTools.Name = "optUseDbTools"
        Me.optUseDbTools.Size = New System.Drawing.Size(133, 24)
        Me.optUseDbTools.TabIndex = 12
        Me.optUseDbTools.Text = "Use DB Tools"
        Me.optUseDbTools.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(9, 285)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(112, 35)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "All"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(234, 285)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(122, 35)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Reset"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(378, 285)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(135, 35)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Apply"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'optManageSecurity
        '
        Me.optManageSecurity.AutoSize = True
        Me.optManageSecurity.Location = New System.Drawing.Point(278, 105)
        Me.optManageSecurity.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optManageSecurity.Name = "optManageSecurity"
        Me.optManageSecurity.Size = New System.Drawing.Size(182, 24)
        Me.optManageSecurity.TabIndex = 8
        Me.optManageSecurity.Text = "Manage Permissions"
        Me.optManageSecurity.UseVisualStyleBackColor = True
        '
        'optRetentionReview
        '
        Me.optRetentionReview.AutoSize = True
        Me.optRetentionReview.Location = New System.Drawing.Point(9, 64)
        Me.optRetentionReview.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optRetentionReview.Name = "optRetentionReview"
        Me.optRetentionReview.Size = New System.Drawing.Size(160, 24)
        Me.optRetentionReview.TabIndex = 7
        Me.optRetentionReview.Text = "Retention Review"
        Me.optRetentionReview.UseVisualStyleBackColor = True
        '
        'optDeletedDocuments
        '
        Me.optDeletedDocuments.AutoSize = True
        Me.optDeletedDocuments.Location = New System.Drawing.Point(9, 29)
        Me.optDeletedDocuments.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optDeletedDocuments.Name = "optDeletedDocuments"
        Me.optDeletedDocuments.Size = New System.Drawing.Size(215, 24)
        Me.optDeletedDocuments.TabIndex = 6
        Me.optDeletedDocuments.Text = "View Deleted Documents"
        Me.optDeletedDocuments.UseVisualStyleBackColor = True
        '
        'optViewPermReport
        '
        Me.optViewPermReport.AutoSize = True
        Me.optViewPermReport.Location = New System.Drawing.Point(9, 99)
        Me.optViewPermReport.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optViewPermReport.Name = "optViewPermReport"
        Me.optViewPermReport.Size = New System.Drawing.Size(211, 24)
        Me.optViewPermReport.TabIndex = 5
        Me.optViewPermReport.Text = "View Permissions Report"
        Me.optViewPermReport.UseVisualStyleBackColor = True
        '
        'optManageRetention
        '
        Me.optManageRetention.AutoSize = True
        Me.optManageRetention.Location = New System.Drawing.Point(278, 70)
        Me.optManageRetention.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optManageRetention.Name = "optManageRetention"
        Me.optManageRetention.Size = New System.Drawing.Size(224, 24)
        Me.optManageRetention.TabIndex = 4
        Me.optManageRetention.Text = "Manage Retention Policies"
        Me.optManageRetention.UseVisualStyleBackColor = True
        '
        'optModifyTriggers
        '
        Me.optModifyTriggers.AutoSize = True
        Me.optModifyTriggers.Location = New System.Drawing.Point(278, 187)
        Me.optModifyTriggers.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optModifyTriggers.Name = "optModifyTriggers"
        Me.optModifyTriggers.Size = New System.Drawing.Size(169, 24)
        Me.optModifyTriggers.TabIndex = 3
        Me.optModifyTriggers.Text = "Modify DB Triggers"
        Me.optModifyTriggers.UseVisualStyleBackColor = True
        '
        'optPurging
        '
        Me.optPurging.AutoSize = True
        Me.optPurging.Location = New System.Drawing.Point(278, 151)
        Me.optPurging.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optPurging.Name = "optPurging"
        Me.optPurging.Size = New System.Drawing.Size(139, 24)
        Me.optPurging.TabIndex = 2
        Me.optPurging.Text = "Modify Purging"
        Me.optPurging.UseVisualStyleBackColor = True
        '
        'optPersonalReports
        '
        Me.optPersonalReports.AutoSize = True
        Me.optPersonalReports.Location = New System.Drawing.Point(9, 186)
        Me.optPersonalReports.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optPersonalReports.Name = "optPersonalReports"
        Me.optPersonalReports.Size = New System.Drawing.Size(142, 24)
        Me.optPersonalReports.TabIndex = 1
        Me.optPersonalReports.Text = "Modify Reports"
        Me.optPersonalReports.UseVisualStyleBackColor = True
        '
        'optSharedReports
        '
        Me.optSharedReports.AutoSize = True
        Me.optSharedReports.Location = New System.Drawing.Point(9, 217)
        Me.optSharedReports.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optSharedReports.Name = "optSharedReports"
        Me.optSharedReports.Size = New System.Drawing.Size(198, 24)
        Me.optSharedReports.TabIndex = 0
        Me.optSharedReports.Text = "Modify Shared Reports"
        Me.optSharedReports.UseVisualStyleBackColor = True
        Me.optSharedReports.Visible = False
        '
        'optManageWorkflows
        '
        Me.optManageWorkflows.AutoSize = True
        Me.optManageWorkflows.Location = New System.Drawing.Point(278, 29)
        Me.optManageWorkflows.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.optManageWorkflows.Name = "optManageWorkflows"
        Me.optManageWorkflows.Size = New System.Drawing.Size(170, 24)
        Me.optManageWorkflows.TabIndex = 14
        Me.optManageWorkflows.Text = "Manage Workflows"
        Me.optManageWorkflows.UseVisualStyleBackColor = True
        '
        'frmPermissions
        '
        Me.AcceptButton = Me.cmdAddMember
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1005, 411)
        Me.Controls.Add(Me.pnlPermissions)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPermissions"
        Me.Text = "Permissions for Compliancy Application"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.pnlPermissions.ResumeLayout(False)
        Me.pnlPermissions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtMemberName As System.Windows.Forms.TextBox
    Friend WithEvents cmdAddMember As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdRemoveMember As System.Windows.Forms.Button
    Friend WithEvents lstMembers As System.Windows.Forms.ListBox
    Friend WithEvents pnlPermissions As System.Windows.Forms.GroupBox
    Friend WithEvents optViewPermReport As System.Windows.Forms.CheckBox
    Friend WithEvents optManageRetention As System.Windows.Forms.CheckBox
    Friend WithEvents optModifyTriggers As System.Windows.Forms.CheckBox
    Friend WithEvents optPurging As System.Windows.Forms.CheckBox
    Friend WithEvents optPersonalReports As System.Windows.Forms.CheckBox
    Friend WithEvents optSharedReports As System.Windows.Forms.CheckBox
    Friend WithEvents optManageSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents optRetentionReview As System.Windows.Forms.CheckBox
    Friend WithEvents optDeletedDocuments As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents optUseDbTools As System.Windows.Forms.CheckBox
    Friend WithEvents optViewAuditReports As System.Windows.Forms.CheckBox
    Friend WithEvents optManageWorkflows As System.Windows.Forms.CheckBox
End Class
