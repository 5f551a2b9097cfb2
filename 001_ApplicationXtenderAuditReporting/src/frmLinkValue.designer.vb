<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLinkValue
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.optCustomText = New System.Windows.Forms.RadioButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.optDateTime = New System.Windows.Forms.RadioButton()
        Me.optCurrentDate = New System.Windows.Forms.RadioButton()
        Me.optCurrentTime = New System.Windows.Forms.RadioButton()
        Me.optFieldValue = New System.Windows.Forms.RadioButton()
        Me.lstFieldName = New System.Windows.Forms.ComboBox()
        Me.optLastAccessedBy = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(383, 77)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'optCustomText
        '
        Me.optCustomText.AutoSize = True
        Me.optCustomText.Location = New System.Drawing.Point(225, 12)
        Me.optCustomText.Name = "optCustomText"
        Me.optCustomText.Size = New System.Drawing.Size(87, 17)
        Me.optCustomText.TabIndex = 1
        Me.optCustomText.TabStop = True
        Me.optCustomText.Text = "Custom Text:"
        Me.optCustomText.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(332, 11)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(189, 20)
        Me.TextBox1.TabIndex = 2
        '
        'optDateTime
        '
        Me.optDateTime.AutoSize = True
        Me.optDateTime.Location = New System.Drawing.Point(18, 57)
        Me.optDateTime.Name = "optDateTime"
        Me.optDateTime.Size = New System.Drawing.Size(113, 17)
        Me.optDateTime.TabIndex = 3
        Me.optDateTime.TabStop = True
        Me.optDateTime.Text = "Current Date\Time"
        Me.optDateTime.UseVisualStyleBackColor = True
        '
        'optCurrentDate
        '
        Me.optCurrentDate.AutoSize = True
        Me.optCurrentDate.Location = New System.Drawing.Point(18, 12)
        Me.optCurrentDate.Name = "optCurrentDate"
        Me.optCurrentDate.Size = New System.Drawing.Size(85, 17)
        Me.optCurrentDate.TabIndex = 12
        Me.optCurrentDate.TabStop = True
        Me.optCurrentDate.Text = "Current Date"
        Me.optCurrentDate.UseVisualStyleBackColor = True
        '
        'optCurrentTime
        '
        Me.optCurrentTime.AutoSize = True
        Me.optCurrentTime.Location = New System.Drawing.Point(18, 35)
        Me.optCurrentTime.Name = "optCurrentTime"
        Me.optCurrentTime.Size = New System.Drawing.Size(85, 17)
        Me.optCurrentTime.TabIndex = 13
        Me.optCurrentTime.TabStop = True
        Me.optCurrentTime.Text = "Current Time"
        Me.optCurrentTime.UseVisualStyleBackColor = True
        '
        'optFieldValue
        '
        Me.optFieldValue.AutoSize = True
        Me.optFieldValue.Location = New System.Drawing.Point(225, 35)
        Me.optFieldValue.Name = "optFieldValue"
        Me.optFieldValue.Size = New System.Drawing.Size(80, 17)
        Me.optFieldValue.TabIndex = 14
        Me.optFieldValue.TabStop = True
        Me.optFieldValue.Text = "Field Value:"
        Me.optFieldValue.UseVisualStyleBackColor = True
        '
        'lstFieldName
        '
        Me.lstFieldName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFieldName.FormattingEnabled = True
        Me.lstFieldName.Location = New System.Drawing.Point(332, 34)
        Me.lstFieldName.Name = "lstFieldName"
        Me.lstFieldName.Size = New System.Drawing.Size(189, 21)
        Me.lstFieldName.Sorted = True
        Me.lstFieldName.TabIndex = 15
        '
        'optLastAccessedBy
        '
        Me.optLastAccessedBy.AutoSize = True
        Me.optLastAccessedBy.Location = New System.Drawing.Point(18, 79)
        Me.optLastAccessedBy.Name = "optLastAccessedBy"
        Me.optLastAccessedBy.Size = New System.Drawing.Size(110, 17)
        Me.optLastAccessedBy.TabIndex = 16
        Me.optLastAccessedBy.TabStop = True
        Me.optLastAccessedBy.Text = "Last Accessed By"
        Me.optLastAccessedBy.UseVisualStyleBackColor = True
        '
        'frmLinkValue
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(541, 118)
        Me.Controls.Add(Me.optLastAccessedBy)
        Me.Controls.Add(Me.lstFieldName)
        Me.Controls.Add(Me.optFieldValue)
        Me.Controls.Add(Me.optCurrentTime)
        Me.Controls.Add(Me.optCurrentDate)
        Me.Controls.Add(Me.optDateTime)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.optCustomText)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLinkValue"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Link Value"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents optCustomText As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents optDateTime As System.Windows.Forms.RadioButton
    Friend WithEvents optCurrentDate As System.Windows.Forms.RadioButton
    Friend WithEvents optCurrentTime As System.Windows.Forms.RadioButton
    Friend WithEvents optFieldValue As System.Windows.Forms.RadioButton
    Friend WithEvents lstFieldName As System.Windows.Forms.ComboBox
    Friend WithEvents optLastAccessedBy As System.Windows.Forms.RadioButton

End Class
