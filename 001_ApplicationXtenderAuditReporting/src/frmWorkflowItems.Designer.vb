<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkflowItems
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
        Me.lstQueueItems = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPageSize = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdNextPage = New System.Windows.Forms.Button()
        Me.cmdPreviousPage = New System.Windows.Forms.Button()
        Me.txtPageCount = New System.Windows.Forms.Label()
        Me.txtPageNumber = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtFilterPriority = New System.Windows.Forms.ComboBox()
        Me.txtFilterType = New System.Windows.Forms.ComboBox()
        Me.txtFilterStatus = New System.Windows.Forms.ComboBox()
        Me.txtFilterStage = New System.Windows.Forms.ComboBox()
        Me.txtFilterDate = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        CType(Me.txtPageSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstQueueItems
        '
        Me.lstQueueItems.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lstQueueItems.Location = New System.Drawing.Point(4, 49)
        Me.lstQueueItems.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.lstQueueItems.Name = "lstQueueItems"
        Me.lstQueueItems.Size = New System.Drawing.Size(487, 165)
        Me.lstQueueItems.TabIndex = 0
        Me.lstQueueItems.UseCompatibleStateImageBehavior = False
        Me.lstQueueItems.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Document ID"
        Me.ColumnHeader1.Width = 144
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Task"
        Me.ColumnHeader2.Width = 157
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Status"
        Me.ColumnHeader3.Width = 148
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Last Checkin"
        Me.ColumnHeader4.Width = 168
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Workstation"
        Me.ColumnHeader5.Width = 143
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(242, 219)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "of"
        Me.Label5.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(378, 219)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "per page"
        Me.Label2.Visible = False
        '
        'txtPageSize
        '
        Me.txtPageSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPageSize.Location = New System.Drawing.Point(324, 217)
        Me.txtPageSize.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtPageSize.Minimum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.txtPageSize.Name = "txtPageSize"
        Me.txtPageSize.Size = New System.Drawing.Size(48, 20)
        Me.txtPageSize.TabIndex = 31
        Me.txtPageSize.Value = New Decimal(New Integer() {100, 0, 0, 0})
        Me.txtPageSize.Visible = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(302, 219)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "at"
        Me.Label3.Visible = False
        '
        'cmdNextPage
        '
        Me.cmdNextPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNextPage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdNextPage.Location = New System.Drawing.Point(466, 214)
        Me.cmdNextPage.Name = "cmdNextPage"
        Me.cmdNextPage.Size = New System.Drawing.Size(24, 24)
        Me.cmdNextPage.TabIndex = 29
        Me.cmdNextPage.UseVisualStyleBackColor = True
        Me.cmdNextPage.Visible = False
        '
        'cmdPreviousPage
        '
        Me.cmdPreviousPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPreviousPage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdPreviousPage.Location = New System.Drawing.Point(436, 214)
        Me.cmdPreviousPage.Name = "cmdPreviousPage"
        Me.cmdPreviousPage.Size = New System.Drawing.Size(24, 24)
        Me.cmdPreviousPage.TabIndex = 28
        Me.cmdPreviousPage.UseVisualStyleBackColor = True
        Me.cmdPreviousPage.Visible = False
        '
        'txtPageCount
        '
        Me.txtPageCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPageCount.AutoSize = True
        Me.txtPageCount.Location = New System.Drawing.Point(264, 219)
        Me.txtPageCount.Name = "txtPageCount"
        Me.txtPageCount.Size = New System.Drawing.Size(13, 13)
        Me.txtPageCount.TabIndex = 27
        Me.txtPageCount.Text = "1"
        Me.txtPageCount.Visible = False
        '
        'txtPageNumber
        '
        Me.txtPageNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPageNumber.Location = New System.Drawing.Point(196, 217)
        Me.txtPageNumber.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPageNumber.Name = "txtPageNumber"
        Me.txtPageNumber.Size = New System.Drawing.Size(44, 20)
        Me.txtPageNumber.TabIndex = 26
        Me.txtPageNumber.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPageNumber.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(150, 219)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Page"
        Me.Label1.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(2, 35)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 39
        Me.Label4.Text = "Filters:"
        Me.Label4.Visible = False
        '
        'txtFilterPriority
        '
        Me.txtFilterPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtFilterPriority.FormattingEnabled = True
        Me.txtFilterPriority.Location = New System.Drawing.Point(355, 33)
        Me.txtFilterPriority.Name = "txtFilterPriority"
        Me.txtFilterPriority.Size = New System.Drawing.Size(59, 21)
        Me.txtFilterPriority.TabIndex = 38
        Me.txtFilterPriority.Visible = False
        '
        'txtFilterType
        '
        Me.txtFilterType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtFilterType.FormattingEnabled = True
        Me.txtFilterType.Location = New System.Drawing.Point(296, 33)
        Me.txtFilterType.Name = "txtFilterType"
        Me.txtFilterType.Size = New System.Drawing.Size(59, 21)
        Me.txtFilterType.TabIndex = 37
        Me.txtFilterType.Visible = False
        '
        'txtFilterStatus
        '
        Me.txtFilterStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtFilterStatus.FormattingEnabled = True
        Me.txtFilterStatus.Location = New System.Drawing.Point(223, 33)
        Me.txtFilterStatus.Name = "txtFilterStatus"
        Me.txtFilterStatus.Size = New System.Drawing.Size(73, 21)
        Me.txtFilterStatus.TabIndex = 36
        Me.txtFilterStatus.Visible = False
        '
        'txtFilterStage
        '
        Me.txtFilterStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtFilterStage.FormattingEnabled = True
        Me.txtFilterStage.Location = New System.Drawing.Point(169, 33)
        Me.txtFilterStage.Name = "txtFilterStage"
        Me.txtFilterStage.Size = New System.Drawing.Size(53, 21)
        Me.txtFilterStage.TabIndex = 35
        Me.txtFilterStage.Visible = False
        '
        'txtFilterDate
        '
        Me.txtFilterDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtFilterDate.FormattingEnabled = True
        Me.txtFilterDate.Location = New System.Drawing.Point(56, 33)
        Me.txtFilterDate.Name = "txtFilterDate"
        Me.txtFilterDate.Size = New System.Drawing.Size(113, 21)
        Me.txtFilterDate.TabIndex = 34
        Me.txtFilterDate.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.ToolStripSeparator3, Me.ToolStripSeparator1, Me.ToolStripButton1, Me.ToolStripButton3, Me.ToolStripSeparator2, Me.ToolStripButton4})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(495, 39)
        Me.ToolStrip1.TabIndex = 40
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = My.Resources.Resources.database_gear
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.find
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = My.Resources.Resources.refresh1
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = My.Resources.Resources.red_x
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(36, 36)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        '
        'frmWorkflowItems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(495, 241)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtFilterPriority)
        Me.Controls.Add(Me.txtFilterType)
        Me.Controls.Add(Me.txtFilterStatus)
        Me.Controls.Add(Me.txtFilterStage)
        Me.Controls.Add(Me.txtFilterDate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPageSize)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdNextPage)
        Me.Controls.Add(Me.cmdPreviousPage)
        Me.Controls.Add(Me.txtPageCount)
        Me.Controls.Add(Me.txtPageNumber)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstQueueItems)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frmWorkflowItems"
        Me.Text = "Workflow Items"
        CType(Me.txtPageSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPageNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents lstQueueItems As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPageSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdNextPage As System.Windows.Forms.Button
    Friend WithEvents cmdPreviousPage As System.Windows.Forms.Button
    Friend WithEvents txtPageCount As System.Windows.Forms.Label
    Friend WithEvents txtPageNumber As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFilterPriority As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilterType As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilterStatus As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilterStage As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilterDate As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
End Class
