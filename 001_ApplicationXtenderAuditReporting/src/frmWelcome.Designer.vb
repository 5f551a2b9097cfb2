<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWelcome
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdAuditReports = New System.Windows.Forms.Button()
        Me.cmdDeletedDocs = New System.Windows.Forms.Button()
        Me.cmdRetentionReview = New System.Windows.Forms.Button()
        Me.cmdWorkflows = New System.Windows.Forms.Button()
        Me.cmdRetentionPolicies = New System.Windows.Forms.Button()
        Me.cmdPermissions = New System.Windows.Forms.Button()
        Me.cmdConfigureDB = New System.Windows.Forms.Button()
        Me.cmdLogout = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(60, 36)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(535, 36)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to AppXtender Compliance"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(101, 86)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(447, 31)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Please choose an action to perform:"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdAuditReports)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdDeletedDocs)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdRetentionReview)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdWorkflows)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdRetentionPolicies)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdPermissions)
        Me.FlowLayoutPanel1.Controls.Add(Me.cmdConfigureDB)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(52, 121)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(11, 10, 11, 10)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Padding = New System.Windows.Forms.Padding(11, 10, 11, 10)
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(1259, 504)
        Me.FlowLayoutPanel1.TabIndex = 4
        '
        'cmdAuditReports
        '
        Me.cmdAuditReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAuditReports.Location = New System.Drawing.Point(15, 14)
        Me.cmdAuditReports.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdAuditReports.Name = "cmdAuditReports"
        Me.cmdAuditReports.Size = New System.Drawing.Size(387, 84)
        Me.cmdAuditReports.TabIndex = 2
        Me.cmdAuditReports.Text = "View Audit Reports"
        Me.cmdAuditReports.UseVisualStyleBackColor = True
        '
        'cmdDeletedDocs
        '
        Me.cmdDeletedDocs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeletedDocs.Location = New System.Drawing.Point(410, 14)
        Me.cmdDeletedDocs.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdDeletedDocs.Name = "cmdDeletedDocs"
        Me.cmdDeletedDocs.Size = New System.Drawing.Size(387, 84)
        Me.cmdDeletedDocs.TabIndex = 3
        Me.cmdDeletedDocs.Text = "View Deleted Documents"
        Me.cmdDeletedDocs.UseVisualStyleBackColor = True
        '
        'cmdRetentionReview
        '
        Me.cmdRetentionReview.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRetentionReview.Location = New System.Drawing.Point(805, 14)
        Me.cmdRetentionReview.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdRetentionReview.Name = "cmdRetentionReview"
        Me.cmdRetentionReview.Size = New System.Drawing.Size(387, 84)
        Me.cmdRetentionReview.TabIndex = 4
        Me.cmdRetentionReview.Text = "Pending Retention List"
        Me.cmdRetentionReview.UseVisualStyleBackColor = True
        '
        'cmdWorkflows
        '
        Me.cmdWorkflows.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWorkflows.Location = New System.Drawing.Point(15, 106)
        Me.cmdWorkflows.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdWorkflows.Name = "cmdWorkflows"
        Me.cmdWorkflows.Size = New System.Drawing.Size(387, 84)
        Me.cmdWorkflows.TabIndex = 5
        Me.cmdWorkflows.Text = "Manage Workflows"
        Me.cmdWorkflows.UseVisualStyleBackColor = True
        '
        'cmdRetentionPolicies
        '
        Me.cmdRetentionPolicies.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRetentionPolicies.Location = New System.Drawing.Point(410, 106)
        Me.cmdRetentionPolicies.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdRetentionPolicies.Name = "cmdRetentionPolicies"
        Me.cmdRetentionPolicies.Size = New System.Drawing.Size(387, 84)
        Me.cmdRetentionPolicies.TabIndex = 6
        Me.cmdRetentionPolicies.Text = "Manage Retention Policies"
        Me.cmdRetentionPolicies.UseVisualStyleBackColor = True
        '
        'cmdPermissions
        '
        Me.cmdPermissions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPermissions.Location = New System.Drawing.Point(805, 106)
        Me.cmdPermissions.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdPermissions.Name = "cmdPermissions"
        Me.cmdPermissions.Size = New System.Drawing.Size(387, 84)
        Me.cmdPermissions.TabIndex = 7
        Me.cmdPermissions.Text = "Manage Permissions"
        Me.cmdPermissions.UseVisualStyleBackColor = True
        '
        'cmdConfigureDB
        '
        Me.cmdConfigureDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConfigureDB.Location = New System.Drawing.Point(15, 198)
        Me.cmdConfigureDB.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdConfigureDB.Name = "cmdConfigureDB"
        Me.cmdConfigureDB.Size = New System.Drawing.Size(387, 84)
        Me.cmdConfigureDB.TabIndex = 9
        Me.cmdConfigureDB.Text = "Configure Applications"
        Me.cmdConfigureDB.UseVisualStyleBackColor = True
        '
        'cmdLogout
        '
        Me.cmdLogout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLogout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLogout.Location = New System.Drawing.Point(944, 639)
        Me.cmdLogout.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdLogout.Name = "cmdLogout"
        Me.cmdLogout.Size = New System.Drawing.Size(332, 60)
        Me.cmdLogout.TabIndex = 5
        Me.cmdLogout.Text = "Logout"
        Me.cmdLogout.UseVisualStyleBackColor = True
        '
        'frmWelcome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1406, 788)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdLogout)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWelcome"
        Me.ShowInTaskbar = False
        Me.Text = "Choose Task"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdAuditReports As System.Windows.Forms.Button
    Friend WithEvents cmdDeletedDocs As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdRetentionReview As System.Windows.Forms.Button
    Friend WithEvents cmdWorkflows As System.Windows.Forms.Button
    Friend WithEvents cmdRetentionPolicies As System.Windows.Forms.Button
    Friend WithEvents cmdPermissions As System.Windows.Forms.Button
    Friend WithEvents cmdConfigureDB As System.Windows.Forms.Button
    Friend WithEvents cmdLogout As System.Windows.Forms.Button
End Class
