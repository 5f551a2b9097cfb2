<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFieldProperties
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtId = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtLength = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFormatMask = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optSearchable_False = New System.Windows.Forms.RadioButton
        Me.optSearchable_True = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.optListSearch_False = New System.Windows.Forms.RadioButton
        Me.optListSearch_True = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.optRangeSearch_False = New System.Windows.Forms.RadioButton
        Me.optRangeSearch_True = New System.Windows.Forms.RadioButton
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.optAllowNulls_False = New System.Windows.Forms.RadioButton
        Me.optAllowNulls_True = New System.Windows.Forms.RadioButton
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.optReadOnly_False = New System.Windows.Forms.RadioButton
        Me.optReadOnly_True = New System.Windows.Forms.RadioButton
        Me.lstListValues = New MigrationMaster.SmartListbox
        Me.txtType = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(382, 280)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(117, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Close"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(90, 38)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(409, 20)
        Me.txtName.TabIndex = 2
        '
        'txtId
        '
        Me.txtId.Location = New System.Drawing.Point(90, 12)
        Me.txtId.Name = "txtId"
        Me.txtId.ReadOnly = True
        Me.txtId.Size = New System.Drawing.Size(47, 20)
        Me.txtId.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(21, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "ID:"
        '
        'txtLength
        '
        Me.txtLength.Location = New System.Drawing.Point(220, 12)
        Me.txtLength.Name = "txtLength"
        Me.txtLength.ReadOnly = True
        Me.txtLength.Size = New System.Drawing.Size(47, 20)
        Me.txtLength.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(159, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Length:"
        '
        'txtFormatMask
        '
        Me.txtFormatMask.Location = New System.Drawing.Point(90, 64)
        Me.txtFormatMask.Name = "txtFormatMask"
        Me.txtFormatMask.ReadOnly = True
        Me.txtFormatMask.Size = New System.Drawing.Size(409, 20)
        Me.txtFormatMask.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Format Mask:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(13, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Searchable:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 226)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Supports Range Search:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 156)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Allows Nulls:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 186)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(108, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Supports List Search:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(13, 129)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Read Only:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(249, 100)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "List Values:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optSearchable_False)
        Me.Panel1.Controls.Add(Me.optSearchable_True)
        Me.Panel1.Enabled = False
        Me.Panel1.Location = New System.Drawing.Point(101, 100)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(140, 21)
        Me.Panel1.TabIndex = 20
        '
        'optSearchable_False
        '
        Me.optSearchable_False.AutoSize = True
        Me.optSearchable_False.Location = New System.Drawing.Point(79, 2)
        Me.optSearchable_False.Name = "optSearchable_False"
        Me.optSearchable_False.Size = New System.Drawing.Size(39, 17)
        Me.optSearchable_False.TabIndex = 1
        Me.optSearchable_False.TabStop = True
        Me.optSearchable_False.Text = "No"
        Me.optSearchable_False.UseVisualStyleBackColor = True
        '
        'optSearchable_True
        '
        Me.optSearchable_True.AutoSize = True
        Me.optSearchable_True.Location = New System.Drawing.Point(4, 1)
        Me.optSearchable_True.Name = "optSearchable_True"
        Me.optSearchable_True.Size = New System.Drawing.Size(43, 17)
        Me.optSearchable_True.TabIndex = 0
        Me.optSearchable_True.TabStop = True
        Me.optSearchable_True.Text = "Yes"
        Me.optSearchable_True.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optListSearch_False)
        Me.Panel2.Controls.Add(Me.optListSearch_True)
        Me.Panel2.Enabled = False
        Me.Panel2.Location = New System.Drawing.Point(101, 202)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(140, 21)
        Me.Panel2.TabIndex = 21
        '
        'optListSearch_False
        '
        Me.optListSearch_False.AutoSize = True
        Me.optListSearch_False.Location = New System.Drawing.Point(79, 2)
        Me.optListSearch_False.Name = "optListSearch_False"
        Me.optListSearch_False.Size = New System.Drawing.Size(39, 17)
        Me.optListSearch_False.TabIndex = 1
        Me.optListSearch_False.TabStop = True
        Me.optListSearch_False.Text = "No"
        Me.optListSearch_False.UseVisualStyleBackColor = True
        '
        'optListSearch_True
        '
        Me.optListSearch_True.AutoSize = True
        Me.optListSearch_True.Location = New System.Drawing.Point(4, 2)
        Me.optListSearch_True.Name = "optListSearch_True"
        Me.optListSearch_True.Size = New System.Drawing.Size(43, 17)
        Me.optListSearch_True.TabIndex = 0
        Me.optListSearch_True.TabStop = True
        Me.optListSearch_True.Text = "Yes"
        Me.optListSearch_True.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.optRangeSearch_False)
        Me.Panel3.Controls.Add(Me.optRangeSearch_True)
        Me.Panel3.Enabled = False
        Me.Panel3.Location = New System.Drawing.Point(100, 242)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(140, 21)
        Me.Panel3.TabIndex = 21
        '
        'optRangeSearch_False
        '
        Me.optRangeSearch_False.AutoSize = True
        Me.optRangeSearch_False.Location = New System.Drawing.Point(79, 2)
        Me.optRangeSearch_False.Name = "optRangeSearch_False"
        Me.optRangeSearch_False.Size = New System.Drawing.Size(39, 17)
        Me.optRangeSearch_False.TabIndex = 1
        Me.optRangeSearch_False.TabStop = True
        Me.optRangeSearch_False.Text = "No"
        Me.optRangeSearch_False.UseVisualStyleBackColor = True
        '
        'optRangeSearch_True
        '
        Me.optRangeSearch_True.AutoSize = True
        Me.optRangeSearch_True.Location = New System.Drawing.Point(4, 1)
        Me.optRangeSearch_True.Name = "optRangeSearch_True"
        Me.optRangeSearch_True.Size = New System.Drawing.Size(43, 17)
        Me.optRangeSearch_True.TabIndex = 0
        Me.optRangeSearch_True.TabStop = True
        Me.optRangeSearch_True.Text = "Yes"
        Me.optRangeSearch_True.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.optAllowNulls_False)
        Me.Panel4.Controls.Add(Me.optAllowNulls_True)
        Me.Panel4.Enabled = False
        Me.Panel4.Location = New System.Drawing.Point(101, 155)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(140, 21)
        Me.Panel4.TabIndex = 21
        '
        'optAllowNulls_False
        '
        Me.optAllowNulls_False.AutoSize = True
        Me.optAllowNulls_False.Location = New System.Drawing.Point(79, 2)
        Me.optAllowNulls_False.Name = "optAllowNulls_False"
        Me.optAllowNulls_False.Size = New System.Drawing.Size(39, 17)
        Me.optAllowNulls_False.TabIndex = 1
        Me.optAllowNulls_False.TabStop = True
        Me.optAllowNulls_False.Text = "No"
        Me.optAllowNulls_False.UseVisualStyleBackColor = True
        '
        'optAllowNulls_True
        '
        Me.optAllowNulls_True.AutoSize = True
        Me.optAllowNulls_True.Location = New System.Drawing.Point(4, 1)
        Me.optAllowNulls_True.Name = "optAllowNulls_True"
        Me.optAllowNulls_True.Size = New System.Drawing.Size(43, 17)
        Me.optAllowNulls_True.TabIndex = 0
        Me.optAllowNulls_True.TabStop = True
        Me.optAllowNulls_True.Text = "Yes"
        Me.optAllowNulls_True.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optReadOnly_False)
        Me.Panel5.Controls.Add(Me.optReadOnly_True)
        Me.Panel5.Enabled = False
        Me.Panel5.Location = New System.Drawing.Point(101, 125)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(140, 21)
        Me.Panel5.TabIndex = 21
        '
        'optReadOnly_False
        '
        Me.optReadOnly_False.AutoSize = True
        Me.optReadOnly_False.Location = New System.Drawing.Point(79, 2)
        Me.optReadOnly_False.Name = "optReadOnly_False"
        Me.optReadOnly_False.Size = New System.Drawing.Size(39, 17)
        Me.optReadOnly_False.TabIndex = 1
        Me.optReadOnly_False.TabStop = True
        Me.optReadOnly_False.Text = "No"
        Me.optReadOnly_False.UseVisualStyleBackColor = True
        '
        'optReadOnly_True
        '
        Me.optReadOnly_True.AutoSize = True
        Me.optReadOnly_True.Location = New System.Drawing.Point(4, 1)
        Me.optReadOnly_True.Name = "optReadOnly_True"
        Me.optReadOnly_True.Size = New System.Drawing.Size(43, 17)
        Me.optReadOnly_True.TabIndex = 0
        Me.optReadOnly_True.TabStop = True
        Me.optReadOnly_True.Text = "Yes"
        Me.optReadOnly_True.UseVisualStyleBackColor = True
        '
        'lstListValues
        '
        Me.lstListValues.Location = New System.Drawing.Point(252, 117)
        Me.lstListValues.Name = "lstListValues"
        Me.lstListValues.ReadOnly = True
        Me.lstListValues.ShowCount = True
        Me.lstListValues.Size = New System.Drawing.Size(247, 146)
        Me.lstListValues.Sorted = False
        Me.lstListValues.TabIndex = 22
        '
        'txtType
        '
        Me.txtType.Location = New System.Drawing.Point(351, 12)
        Me.txtType.Name = "txtType"
        Me.txtType.ReadOnly = True
        Me.txtType.Size = New System.Drawing.Size(148, 20)
        Me.txtType.TabIndex = 24
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(296, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Type:"
        '
        'frmFieldProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(511, 315)
        Me.Controls.Add(Me.txtType)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.lstListValues)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtFormatMask)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtLength)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtId)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFieldProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Field Properties"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtId As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtLength As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFormatMask As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optSearchable_False As System.Windows.Forms.RadioButton
    Friend WithEvents optSearchable_True As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optListSearch_False As System.Windows.Forms.RadioButton
    Friend WithEvents optListSearch_True As System.Windows.Forms.RadioButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents optRangeSearch_False As System.Windows.Forms.RadioButton
    Friend WithEvents optRangeSearch_True As System.Windows.Forms.RadioButton
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents optAllowNulls_False As System.Windows.Forms.RadioButton
    Friend WithEvents optAllowNulls_True As System.Windows.Forms.RadioButton
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents optReadOnly_False As System.Windows.Forms.RadioButton
    Friend WithEvents optReadOnly_True As System.Windows.Forms.RadioButton
    Friend WithEvents lstListValues As MigrationMaster.SmartListbox
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
