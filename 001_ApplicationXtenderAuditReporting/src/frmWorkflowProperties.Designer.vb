Partial Class frmWorkflowProperties
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lstTrigger = New System.Windows.Forms.ComboBox
        Me.cmdSaveAndClose = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cmdConditions_Remove = New System.Windows.Forms.Button
        Me.cmdConditions_Edit = New System.Windows.Forms.Button
        Me.cmdConditions_Add = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.lstConditions = New System.Windows.Forms.ListBox
        Me.pnlConditionsOptions = New System.Windows.Forms.Panel
        Me.cmdConditions_Cancel = New System.Windows.Forms.Button
        Me.cmdConditions_Apply = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.lstConditions_Check = New System.Windows.Forms.ComboBox
        Me.pnlConditions_Field = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.lstConditions_Field = New System.Windows.Forms.ComboBox
        Me.lstConditions_Value2 = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lstConditions_Value1 = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lstConditions_Compare = New System.Windows.Forms.ComboBox
        Me.pnlCondition_Script = New System.Windows.Forms.Panel
        Me.cmdConditions_EditScript = New System.Windows.Forms.Button
        Me.cmdConditions_NewScript = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.lstConditions_Script = New System.Windows.Forms.ComboBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlExclusionOptions = New System.Windows.Forms.Panel
        Me.cmdExclusion_Cancel = New System.Windows.Forms.Button
        Me.cmdExclusion_Apply = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.lstExclusions_Check = New System.Windows.Forms.ComboBox
        Me.pnlExclusion_field = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.lstExclusions_Field = New System.Windows.Forms.ComboBox
        Me.lstExclusions_Value2 = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.lstExclusions_Value1 = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.lstExclusions_Compare = New System.Windows.Forms.ComboBox
        Me.pnlExclusion_Script = New System.Windows.Forms.Panel
        Me.cmdExclusions_EditScript = New System.Windows.Forms.Button
        Me.cmdExclusions_NewScript = New System.Windows.Forms.Button
        Me.Label16 = New System.Windows.Forms.Label
        Me.lstExclusions_Script = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdExclusion_Remove = New System.Windows.Forms.Button
        Me.cmdExclusion_Edit = New System.Windows.Forms.Button
        Me.cmdExclusion_Add = New System.Windows.Forms.Button
        Me.lstExclusions = New System.Windows.Forms.ListBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.cmdAction_MoveDown = New System.Windows.Forms.Button
        Me.cmdAction_MoveUp = New System.Windows.Forms.Button
        Me.cmdAction_Cancel = New System.Windows.Forms.Button
        Me.cmdAction_Apply = New System.Windows.Forms.Button
        Me.lblAction_Perform = New System.Windows.Forms.Label
        Me.lstAction_Perform = New System.Windows.Forms.ComboBox
        Me.cmdAction_Remove = New System.Windows.Forms.Button
        Me.cmdAction_Edit = New System.Windows.Forms.Button
        Me.cmdAction_Add = New System.Windows.Forms.Button
        Me.lstActions = New System.Windows.Forms.ListBox
        Me.pnlAction_Script = New System.Windows.Forms.Panel
        Me.cmdActions_EditScript = New System.Windows.Forms.Button
        Me.cmdActions_NewScript = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.lstAction_ScriptName = New System.Windows.Forms.ComboBox
        Me.pnlAction_SendEmail = New System.Windows.Forms.Panel
        Me.txtAction_EmailMessage = New System.Windows.Forms.TextBox
        Me.optEmail_EmailHighPriority = New System.Windows.Forms.CheckBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtAction_EmailSubject = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtAction_EmailTo = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.pnlAction_MoveDocument = New System.Windows.Forms.Panel
        Me.optAction_AppendStart = New System.Windows.Forms.RadioButton
        Me.optAction_AppendEnd = New System.Windows.Forms.RadioButton
        Me.optAction_ReplaceDocument = New System.Windows.Forms.CheckBox
        Me.optAction_AppendDocument = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lstAction_FieldLinks = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label19 = New System.Windows.Forms.Label
        Me.lstAction_DestApp = New System.Windows.Forms.ComboBox
        Me.pnlAction_DeleteDocument = New System.Windows.Forms.Panel
        Me.txtAction_DeleteDescription = New System.Windows.Forms.TextBox
        Me.optAction_DeleteDescription = New System.Windows.Forms.CheckBox
        Me.optAction_DeleteAllAuditInfo = New System.Windows.Forms.CheckBox
        Me.optAction_DeleteBasicAuditInfo = New System.Windows.Forms.CheckBox
        Me.optAction_DontAllowUndelete = New System.Windows.Forms.CheckBox
        Me.pnlActions_SetFieldValue = New System.Windows.Forms.Panel
        Me.lstAction_SetField_WhichField = New System.Windows.Forms.ComboBox
        Me.optAction_SetField_FieldValue = New System.Windows.Forms.RadioButton
        Me.txtAction_SetField_FixedValue = New System.Windows.Forms.TextBox
        Me.optAction_SetField_FixedValue = New System.Windows.Forms.RadioButton
        Me.optAction_SetField_DateTime = New System.Windows.Forms.RadioButton
        Me.Label18 = New System.Windows.Forms.Label
        Me.lstAction_SetFieldName = New System.Windows.Forms.ComboBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.optEnabled = New System.Windows.Forms.CheckBox
        Me.txtLastUpdated = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlConditionsOptions.SuspendLayout()
        Me.pnlConditions_Field.SuspendLayout()
        Me.pnlCondition_Script.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnlExclusionOptions.SuspendLayout()
        Me.pnlExclusion_field.SuspendLayout()
        Me.pnlExclusion_Script.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.pnlAction_Script.SuspendLayout()
        Me.pnlAction_SendEmail.SuspendLayout()
        Me.pnlAction_MoveDocument.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlAction_DeleteDocument.SuspendLayout()
        Me.pnlActions_SetFieldValue.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(78, 11)
        Me.txtName.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtName.MaxLength = 60
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(298, 20)
        Me.txtName.TabIndex = 1
        '
        'lstTrigger
        '
        Me.lstTrigger.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstTrigger.FormattingEnabled = True
        Me.lstTrigger.Items.AddRange(New Object() {"Document Deleted", "Index Modified", "New Document"})
        Me.lstTrigger.Location = New System.Drawing.Point(488, 11)
        Me.lstTrigger.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstTrigger.Name = "lstTrigger"
        Me.lstTrigger.Size = New System.Drawing.Size(176, 21)
        Me.lstTrigger.Sorted = True
        Me.lstTrigger.TabIndex = 2
        '
        'cmdSaveAndClose
        '
        Me.cmdSaveAndClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveAndClose.Location = New System.Drawing.Point(6, 435)
        Me.cmdSaveAndClose.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdSaveAndClose.Name = "cmdSaveAndClose"
        Me.cmdSaveAndClose.Size = New System.Drawing.Size(142, 29)
        Me.cmdSaveAndClose.TabIndex = 3
        Me.cmdSaveAndClose.Text = "Save and Close"
        Me.cmdSaveAndClose.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(402, 15)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Triggered By:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(78, 39)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtDescription.MaxLength = 500
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(586, 58)
        Me.txtDescription.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 42)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Description:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(2, 132)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(666, 297)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cmdConditions_Remove)
        Me.TabPage1.Controls.Add(Me.cmdConditions_Edit)
        Me.TabPage1.Controls.Add(Me.cmdConditions_Add)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.lstConditions)
        Me.TabPage1.Controls.Add(Me.pnlConditionsOptions)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabPage1.Size = New System.Drawing.Size(658, 271)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Conditions"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cmdConditions_Remove
        '
        Me.cmdConditions_Remove.BackgroundImage = My.Resources.Resources.red_x
        Me.cmdConditions_Remove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdConditions_Remove.Location = New System.Drawing.Point(316, 242)
        Me.cmdConditions_Remove.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdConditions_Remove.Name = "cmdConditions_Remove"
        Me.cmdConditions_Remove.Size = New System.Drawing.Size(24, 24)
        Me.cmdConditions_Remove.TabIndex = 29
        Me.cmdConditions_Remove.UseVisualStyleBackColor = True
        '
        'cmdConditions_Edit
        '
        Me.cmdConditions_Edit.BackgroundImage = My.Resources.Resources.cog_edit
        Me.cmdConditions_Edit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdConditions_Edit.Location = New System.Drawing.Point(52, 242)
        Me.cmdConditions_Edit.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdConditions_Edit.Name = "cmdConditions_Edit"
        Me.cmdConditions_Edit.Size = New System.Drawing.Size(24, 24)
        Me.cmdConditions_Edit.TabIndex = 28
        Me.cmdConditions_Edit.UseVisualStyleBackColor = True
        '
        'cmdConditions_Add
        '
        Me.cmdConditions_Add.BackgroundImage = My.Resources.Resources.add
        Me.cmdConditions_Add.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdConditions_Add.Location = New System.Drawing.Point(12, 242)
        Me.cmdConditions_Add.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdConditions_Add.Name = "cmdConditions_Add"
        Me.cmdConditions_Add.Size = New System.Drawing.Size(24, 24)
        Me.cmdConditions_Add.TabIndex = 27
        Me.cmdConditions_Add.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 6)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(106, 13)
        Me.Label11.TabIndex = 22
        Me.Label11.Text = "Include Document If:"
        '
        'lstConditions
        '
        Me.lstConditions.FormattingEnabled = True
        Me.lstConditions.IntegralHeight = False
        Me.lstConditions.Location = New System.Drawing.Point(8, 22)
        Me.lstConditions.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstConditions.Name = "lstConditions"
        Me.lstConditions.Size = New System.Drawing.Size(342, 217)
        Me.lstConditions.TabIndex = 13
        '
        'pnlConditionsOptions
        '
        Me.pnlConditionsOptions.Controls.Add(Me.cmdConditions_Cancel)
        Me.pnlConditionsOptions.Controls.Add(Me.cmdConditions_Apply)
        Me.pnlConditionsOptions.Controls.Add(Me.Label4)
        Me.pnlConditionsOptions.Controls.Add(Me.lstConditions_Check)
        Me.pnlConditionsOptions.Controls.Add(Me.pnlConditions_Field)
        Me.pnlConditionsOptions.Controls.Add(Me.pnlCondition_Script)
        Me.pnlConditionsOptions.Location = New System.Drawing.Point(358, 4)
        Me.pnlConditionsOptions.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlConditionsOptions.Name = "pnlConditionsOptions"
        Me.pnlConditionsOptions.Size = New System.Drawing.Size(298, 267)
        Me.pnlConditionsOptions.TabIndex = 30
        Me.pnlConditionsOptions.Visible = False
        '
        'cmdConditions_Cancel
        '
        Me.cmdConditions_Cancel.Location = New System.Drawing.Point(124, 239)
        Me.cmdConditions_Cancel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdConditions_Cancel.Name = "cmdConditions_Cancel"
        Me.cmdConditions_Cancel.Size = New System.Drawing.Size(74, 23)
        Me.cmdConditions_Cancel.TabIndex = 27
        Me.cmdConditions_Cancel.Text = "Cancel"
        Me.cmdConditions_Cancel.UseVisualStyleBackColor = True
        '
        'cmdConditions_Apply
        '
        Me.cmdConditions_Apply.Location = New System.Drawing.Point(218, 239)
        Me.cmdConditions_Apply.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdConditions_Apply.Name = "cmdConditions_Apply"
        Me.cmdConditions_Apply.Size = New System.Drawing.Size(74, 23)
        Me.cmdConditions_Apply.TabIndex = 25
        Me.cmdConditions_Apply.Text = "Apply"
        Me.cmdConditions_Apply.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 15)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Check:"
        '
        'lstConditions_Check
        '
        Me.lstConditions_Check.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstConditions_Check.FormattingEnabled = True
        Me.lstConditions_Check.Items.AddRange(New Object() {"Field", "Script"})
        Me.lstConditions_Check.Location = New System.Drawing.Point(66, 11)
        Me.lstConditions_Check.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstConditions_Check.Name = "lstConditions_Check"
        Me.lstConditions_Check.Size = New System.Drawing.Size(214, 21)
        Me.lstConditions_Check.Sorted = True
        Me.lstConditions_Check.TabIndex = 14
        '
        'pnlConditions_Field
        '
        Me.pnlConditions_Field.Controls.Add(Me.Label13)
        Me.pnlConditions_Field.Controls.Add(Me.lstConditions_Field)
        Me.pnlConditions_Field.Controls.Add(Me.lstConditions_Value2)
        Me.pnlConditions_Field.Controls.Add(Me.Label6)
        Me.pnlConditions_Field.Controls.Add(Me.lstConditions_Value1)
        Me.pnlConditions_Field.Controls.Add(Me.Label5)
        Me.pnlConditions_Field.Controls.Add(Me.lstConditions_Compare)
        Me.pnlConditions_Field.Location = New System.Drawing.Point(10, 37)
        Me.pnlConditions_Field.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlConditions_Field.Name = "pnlConditions_Field"
        Me.pnlConditions_Field.Size = New System.Drawing.Size(282, 121)
        Me.pnlConditions_Field.TabIndex = 24
        Me.pnlConditions_Field.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 88)
        Me.Label13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(26, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "And"
        Me.Label13.Visible = False
        '
        'lstConditions_Field
        '
        Me.lstConditions_Field.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstConditions_Field.FormattingEnabled = True
        Me.lstConditions_Field.Items.AddRange(New Object() {"{FieldNames}"})
        Me.lstConditions_Field.Location = New System.Drawing.Point(58, 3)
        Me.lstConditions_Field.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstConditions_Field.Name = "lstConditions_Field"
        Me.lstConditions_Field.Size = New System.Drawing.Size(214, 21)
        Me.lstConditions_Field.Sorted = True
        Me.lstConditions_Field.TabIndex = 23
        '
        'lstConditions_Value2
        '
        Me.lstConditions_Value2.FormattingEnabled = True
        Me.lstConditions_Value2.Location = New System.Drawing.Point(58, 85)
        Me.lstConditions_Value2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstConditions_Value2.Name = "lstConditions_Value2"
        Me.lstConditions_Value2.Size = New System.Drawing.Size(214, 21)
        Me.lstConditions_Value2.Sorted = True
        Me.lstConditions_Value2.TabIndex = 20
        Me.lstConditions_Value2.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 61)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(23, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "To:"
        '
        'lstConditions_Value1
        '
        Me.lstConditions_Value1.FormattingEnabled = True
        Me.lstConditions_Value1.Location = New System.Drawing.Point(58, 58)
        Me.lstConditions_Value1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstConditions_Value1.Name = "lstConditions_Value1"
        Me.lstConditions_Value1.Size = New System.Drawing.Size(214, 21)
        Me.lstConditions_Value1.Sorted = True
        Me.lstConditions_Value1.TabIndex = 18
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 34)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(18, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Is:"
        '
        'lstConditions_Compare
        '
        Me.lstConditions_Compare.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstConditions_Compare.FormattingEnabled = True
        Me.lstConditions_Compare.Items.AddRange(New Object() {"Between", "Equal To", "Greater Than", "Less Than", "Not Equal To"})
        Me.lstConditions_Compare.Location = New System.Drawing.Point(58, 31)
        Me.lstConditions_Compare.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstConditions_Compare.Name = "lstConditions_Compare"
        Me.lstConditions_Compare.Size = New System.Drawing.Size(214, 21)
        Me.lstConditions_Compare.Sorted = True
        Me.lstConditions_Compare.TabIndex = 16
        '
        'pnlCondition_Script
        '
        Me.pnlCondition_Script.Controls.Add(Me.cmdConditions_EditScript)
        Me.pnlCondition_Script.Controls.Add(Me.cmdConditions_NewScript)
        Me.pnlCondition_Script.Controls.Add(Me.Label14)
        Me.pnlCondition_Script.Controls.Add(Me.lstConditions_Script)
        Me.pnlCondition_Script.Location = New System.Drawing.Point(10, 37)
        Me.pnlCondition_Script.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlCondition_Script.Name = "pnlCondition_Script"
        Me.pnlCondition_Script.Size = New System.Drawing.Size(284, 121)
        Me.pnlCondition_Script.TabIndex = 26
        Me.pnlCondition_Script.Visible = False
        '
        'cmdConditions_EditScript
        '
        Me.cmdConditions_EditScript.Location = New System.Drawing.Point(180, 34)
        Me.cmdConditions_EditScript.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdConditions_EditScript.Name = "cmdConditions_EditScript"
        Me.cmdConditions_EditScript.Size = New System.Drawing.Size(82, 23)
        Me.cmdConditions_EditScript.TabIndex = 27
        Me.cmdConditions_EditScript.Text = "Edit Script"
        Me.cmdConditions_EditScript.UseVisualStyleBackColor = True
        '
        'cmdConditions_NewScript
        '
        Me.cmdConditions_NewScript.Location = New System.Drawing.Point(76, 34)
        Me.cmdConditions_NewScript.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdConditions_NewScript.Name = "cmdConditions_NewScript"
        Me.cmdConditions_NewScript.Size = New System.Drawing.Size(86, 23)
        Me.cmdConditions_NewScript.TabIndex = 26
        Me.cmdConditions_NewScript.Text = "New Script"
        Me.cmdConditions_NewScript.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(14, 7)
        Me.Label14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 13)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Name:"
        '
        'lstConditions_Script
        '
        Me.lstConditions_Script.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstConditions_Script.FormattingEnabled = True
        Me.lstConditions_Script.Location = New System.Drawing.Point(64, 4)
        Me.lstConditions_Script.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstConditions_Script.Name = "lstConditions_Script"
        Me.lstConditions_Script.Size = New System.Drawing.Size(214, 21)
        Me.lstConditions_Script.Sorted = True
        Me.lstConditions_Script.TabIndex = 16
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pnlExclusionOptions)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.cmdExclusion_Remove)
        Me.TabPage2.Controls.Add(Me.cmdExclusion_Edit)
        Me.TabPage2.Controls.Add(Me.cmdExclusion_Add)
        Me.TabPage2.Controls.Add(Me.lstExclusions)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabPage2.Size = New System.Drawing.Size(658, 271)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Exclusions"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlExclusionOptions
        '
        Me.pnlExclusionOptions.Controls.Add(Me.cmdExclusion_Cancel)
        Me.pnlExclusionOptions.Controls.Add(Me.cmdExclusion_Apply)
        Me.pnlExclusionOptions.Controls.Add(Me.Label8)
        Me.pnlExclusionOptions.Controls.Add(Me.lstExclusions_Check)
        Me.pnlExclusionOptions.Controls.Add(Me.pnlExclusion_field)
        Me.pnlExclusionOptions.Controls.Add(Me.pnlExclusion_Script)
        Me.pnlExclusionOptions.Location = New System.Drawing.Point(356, 6)
        Me.pnlExclusionOptions.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlExclusionOptions.Name = "pnlExclusionOptions"
        Me.pnlExclusionOptions.Size = New System.Drawing.Size(300, 265)
        Me.pnlExclusionOptions.TabIndex = 40
        Me.pnlExclusionOptions.Visible = False
        '
        'cmdExclusion_Cancel
        '
        Me.cmdExclusion_Cancel.Location = New System.Drawing.Point(126, 237)
        Me.cmdExclusion_Cancel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdExclusion_Cancel.Name = "cmdExclusion_Cancel"
        Me.cmdExclusion_Cancel.Size = New System.Drawing.Size(74, 23)
        Me.cmdExclusion_Cancel.TabIndex = 37
        Me.cmdExclusion_Cancel.Text = "Cancel"
        Me.cmdExclusion_Cancel.UseVisualStyleBackColor = True
        '
        'cmdExclusion_Apply
        '
        Me.cmdExclusion_Apply.Location = New System.Drawing.Point(218, 237)
        Me.cmdExclusion_Apply.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdExclusion_Apply.Name = "cmdExclusion_Apply"
        Me.cmdExclusion_Apply.Size = New System.Drawing.Size(74, 23)
        Me.cmdExclusion_Apply.TabIndex = 35
        Me.cmdExclusion_Apply.Text = "Apply"
        Me.cmdExclusion_Apply.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 11)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Check:"
        '
        'lstExclusions_Check
        '
        Me.lstExclusions_Check.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstExclusions_Check.FormattingEnabled = True
        Me.lstExclusions_Check.Items.AddRange(New Object() {"Field", "Script"})
        Me.lstExclusions_Check.Location = New System.Drawing.Point(66, 9)
        Me.lstExclusions_Check.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstExclusions_Check.Name = "lstExclusions_Check"
        Me.lstExclusions_Check.Size = New System.Drawing.Size(214, 21)
        Me.lstExclusions_Check.Sorted = True
        Me.lstExclusions_Check.TabIndex = 31
        '
        'pnlExclusion_field
        '
        Me.pnlExclusion_field.Controls.Add(Me.Label9)
        Me.pnlExclusion_field.Controls.Add(Me.lstExclusions_Field)
        Me.pnlExclusion_field.Controls.Add(Me.lstExclusions_Value2)
        Me.pnlExclusion_field.Controls.Add(Me.Label12)
        Me.pnlExclusion_field.Controls.Add(Me.lstExclusions_Value1)
        Me.pnlExclusion_field.Controls.Add(Me.Label15)
        Me.pnlExclusion_field.Controls.Add(Me.lstExclusions_Compare)
        Me.pnlExclusion_field.Location = New System.Drawing.Point(10, 36)
        Me.pnlExclusion_field.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlExclusion_field.Name = "pnlExclusion_field"
        Me.pnlExclusion_field.Size = New System.Drawing.Size(282, 121)
        Me.pnlExclusion_field.TabIndex = 34
        Me.pnlExclusion_field.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 88)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 13)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "And"
        Me.Label9.Visible = False
        '
        'lstExclusions_Field
        '
        Me.lstExclusions_Field.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstExclusions_Field.FormattingEnabled = True
        Me.lstExclusions_Field.Items.AddRange(New Object() {"{FieldNames}"})
        Me.lstExclusions_Field.Location = New System.Drawing.Point(58, 3)
        Me.lstExclusions_Field.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstExclusions_Field.Name = "lstExclusions_Field"
        Me.lstExclusions_Field.Size = New System.Drawing.Size(214, 21)
        Me.lstExclusions_Field.Sorted = True
        Me.lstExclusions_Field.TabIndex = 23
        '
        'lstExclusions_Value2
        '
        Me.lstExclusions_Value2.FormattingEnabled = True
        Me.lstExclusions_Value2.Location = New System.Drawing.Point(58, 85)
        Me.lstExclusions_Value2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstExclusions_Value2.Name = "lstExclusions_Value2"
        Me.lstExclusions_Value2.Size = New System.Drawing.Size(214, 21)
        Me.lstExclusions_Value2.Sorted = True
        Me.lstExclusions_Value2.TabIndex = 20
        Me.lstExclusions_Value2.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 61)
        Me.Label12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 13)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "To:"
        '
        'lstExclusions_Value1
        '
        Me.lstExclusions_Value1.FormattingEnabled = True
        Me.lstExclusions_Value1.Location = New System.Drawing.Point(58, 58)
        Me.lstExclusions_Value1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstExclusions_Value1.Name = "lstExclusions_Value1"
        Me.lstExclusions_Value1.Size = New System.Drawing.Size(214, 21)
        Me.lstExclusions_Value1.Sorted = True
        Me.lstExclusions_Value1.TabIndex = 18
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 34)
        Me.Label15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(18, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "Is:"
        '
        'lstExclusions_Compare
        '
        Me.lstExclusions_Compare.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstExclusions_Compare.FormattingEnabled = True
        Me.lstExclusions_Compare.Items.AddRange(New Object() {"Between", "Equal To", "Greater Than", "Less Than", "Not Equal To"})
        Me.lstExclusions_Compare.Location = New System.Drawing.Point(58, 31)
        Me.lstExclusions_Compare.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstExclusions_Compare.Name = "lstExclusions_Compare"
        Me.lstExclusions_Compare.Size = New System.Drawing.Size(214, 21)
        Me.lstExclusions_Compare.Sorted = True
        Me.lstExclusions_Compare.TabIndex = 16
        '
        'pnlExclusion_Script
        '
        Me.pnlExclusion_Script.Controls.Add(Me.cmdExclusions_EditScript)
        Me.pnlExclusion_Script.Controls.Add(Me.cmdExclusions_NewScript)
        Me.pnlExclusion_Script.Controls.Add(Me.Label16)
        Me.pnlExclusion_Script.Controls.Add(Me.lstExclusions_Script)
        Me.pnlExclusion_Script.Location = New System.Drawing.Point(10, 36)
        Me.pnlExclusion_Script.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlExclusion_Script.Name = "pnlExclusion_Script"
        Me.pnlExclusion_Script.Size = New System.Drawing.Size(284, 121)
        Me.pnlExclusion_Script.TabIndex = 36
        Me.pnlExclusion_Script.Visible = False
        '
        'cmdExclusions_EditScript
        '
        Me.cmdExclusions_EditScript.Location = New System.Drawing.Point(180, 34)
        Me.cmdExclusions_EditScript.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdExclusions_EditScript.Name = "cmdExclusions_EditScript"
        Me.cmdExclusions_EditScript.Size = New System.Drawing.Size(82, 23)
        Me.cmdExclusions_EditScript.TabIndex = 27
        Me.cmdExclusions_EditScript.Text = "Edit Script"
        Me.cmdExclusions_EditScript.UseVisualStyleBackColor = True
        '
        'cmdExclusions_NewScript
        '
        Me.cmdExclusions_NewScript.Location = New System.Drawing.Point(76, 34)
        Me.cmdExclusions_NewScript.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdExclusions_NewScript.Name = "cmdExclusions_NewScript"
        Me.cmdExclusions_NewScript.Size = New System.Drawing.Size(86, 23)
        Me.cmdExclusions_NewScript.TabIndex = 26
        Me.cmdExclusions_NewScript.Text = "New Script"
        Me.cmdExclusions_NewScript.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(14, 7)
        Me.Label16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 13)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "Name:"
        '
        'lstExclusions_Script
        '
        Me.lstExclusions_Script.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstExclusions_Script.FormattingEnabled = True
        Me.lstExclusions_Script.Location = New System.Drawing.Point(64, 4)
        Me.lstExclusions_Script.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstExclusions_Script.Name = "lstExclusions_Script"
        Me.lstExclusions_Script.Size = New System.Drawing.Size(214, 21)
        Me.lstExclusions_Script.Sorted = True
        Me.lstExclusions_Script.TabIndex = 16
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 6)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 13)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Exclude Document If:"
        '
        'cmdExclusion_Remove
        '
        Me.cmdExclusion_Remove.BackgroundImage = My.Resources.Resources.red_x
        Me.cmdExclusion_Remove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdExclusion_Remove.Location = New System.Drawing.Point(316, 242)
        Me.cmdExclusion_Remove.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdExclusion_Remove.Name = "cmdExclusion_Remove"
        Me.cmdExclusion_Remove.Size = New System.Drawing.Size(24, 24)
        Me.cmdExclusion_Remove.TabIndex = 39
        Me.cmdExclusion_Remove.UseVisualStyleBackColor = True
        '
        'cmdExclusion_Edit
        '
        Me.cmdExclusion_Edit.BackgroundImage = My.Resources.Resources.cog_edit
        Me.cmdExclusion_Edit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdExclusion_Edit.Location = New System.Drawing.Point(52, 242)
        Me.cmdExclusion_Edit.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdExclusion_Edit.Name = "cmdExclusion_Edit"
        Me.cmdExclusion_Edit.Size = New System.Drawing.Size(24, 24)
        Me.cmdExclusion_Edit.TabIndex = 38
        Me.cmdExclusion_Edit.UseVisualStyleBackColor = True
        '
        'cmdExclusion_Add
        '
        Me.cmdExclusion_Add.BackgroundImage = My.Resources.Resources.add
        Me.cmdExclusion_Add.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdExclusion_Add.Location = New System.Drawing.Point(10, 242)
        Me.cmdExclusion_Add.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdExclusion_Add.Name = "cmdExclusion_Add"
        Me.cmdExclusion_Add.Size = New System.Drawing.Size(24, 24)
        Me.cmdExclusion_Add.TabIndex = 37
        Me.cmdExclusion_Add.UseVisualStyleBackColor = True
        '
        'lstExclusions
        '
        Me.lstExclusions.FormattingEnabled = True
        Me.lstExclusions.IntegralHeight = False
        Me.lstExclusions.Location = New System.Drawing.Point(8, 22)
        Me.lstExclusions.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstExclusions.Name = "lstExclusions"
        Me.lstExclusions.Size = New System.Drawing.Size(342, 217)
        Me.lstExclusions.TabIndex = 30
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cmdAction_MoveDown)
        Me.TabPage3.Controls.Add(Me.cmdAction_MoveUp)
        Me.TabPage3.Controls.Add(Me.cmdAction_Cancel)
        Me.TabPage3.Controls.Add(Me.cmdAction_Apply)
        Me.TabPage3.Controls.Add(Me.lblAction_Perform)
        Me.TabPage3.Controls.Add(Me.lstAction_Perform)
        Me.TabPage3.Controls.Add(Me.cmdAction_Remove)
        Me.TabPage3.Controls.Add(Me.cmdAction_Edit)
        Me.TabPage3.Controls.Add(Me.cmdAction_Add)
        Me.TabPage3.Controls.Add(Me.lstActions)
        Me.TabPage3.Controls.Add(Me.pnlAction_Script)
        Me.TabPage3.Controls.Add(Me.pnlAction_SendEmail)
        Me.TabPage3.Controls.Add(Me.pnlAction_MoveDocument)
        Me.TabPage3.Controls.Add(Me.pnlAction_DeleteDocument)
        Me.TabPage3.Controls.Add(Me.pnlActions_SetFieldValue)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.TabPage3.Size = New System.Drawing.Size(658, 271)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Actions"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'cmdAction_MoveDown
        '
        Me.cmdAction_MoveDown.BackgroundImage = My.Resources.Resources.down
        Me.cmdAction_MoveDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdAction_MoveDown.Enabled = False
        Me.cmdAction_MoveDown.Location = New System.Drawing.Point(106, 242)
        Me.cmdAction_MoveDown.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAction_MoveDown.Name = "cmdAction_MoveDown"
        Me.cmdAction_MoveDown.Size = New System.Drawing.Size(24, 24)
        Me.cmdAction_MoveDown.TabIndex = 49
        Me.cmdAction_MoveDown.UseVisualStyleBackColor = True
        '
        'cmdAction_MoveUp
        '
        Me.cmdAction_MoveUp.BackgroundImage = My.Resources.Resources.up
        Me.cmdAction_MoveUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdAction_MoveUp.Enabled = False
        Me.cmdAction_MoveUp.Location = New System.Drawing.Point(76, 242)
        Me.cmdAction_MoveUp.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAction_MoveUp.Name = "cmdAction_MoveUp"
        Me.cmdAction_MoveUp.Size = New System.Drawing.Size(24, 24)
        Me.cmdAction_MoveUp.TabIndex = 48
        Me.cmdAction_MoveUp.UseVisualStyleBackColor = True
        '
        'cmdAction_Cancel
        '
        Me.cmdAction_Cancel.Location = New System.Drawing.Point(482, 245)
        Me.cmdAction_Cancel.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAction_Cancel.Name = "cmdAction_Cancel"
        Me.cmdAction_Cancel.Size = New System.Drawing.Size(74, 23)
        Me.cmdAction_Cancel.TabIndex = 46
        Me.cmdAction_Cancel.Text = "Cancel"
        Me.cmdAction_Cancel.UseVisualStyleBackColor = True
        '
        'cmdAction_Apply
        '
        Me.cmdAction_Apply.Location = New System.Drawing.Point(574, 245)
        Me.cmdAction_Apply.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAction_Apply.Name = "cmdAction_Apply"
        Me.cmdAction_Apply.Size = New System.Drawing.Size(74, 23)
        Me.cmdAction_Apply.TabIndex = 11
        Me.cmdAction_Apply.Text = "Apply"
        Me.cmdAction_Apply.UseVisualStyleBackColor = True
        '
        'lblAction_Perform
        '
        Me.lblAction_Perform.AutoSize = True
        Me.lblAction_Perform.Location = New System.Drawing.Point(230, 11)
        Me.lblAction_Perform.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblAction_Perform.Name = "lblAction_Perform"
        Me.lblAction_Perform.Size = New System.Drawing.Size(46, 13)
        Me.lblAction_Perform.TabIndex = 13
        Me.lblAction_Perform.Text = "Perform:"
        Me.lblAction_Perform.Visible = False
        '
        'lstAction_Perform
        '
        Me.lstAction_Perform.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstAction_Perform.FormattingEnabled = True
        Me.lstAction_Perform.Items.AddRange(New Object() {"Delete Document", "Lock Document", "Move Document", "Run Script", "Send Email", "Set Field Value"})
        Me.lstAction_Perform.Location = New System.Drawing.Point(282, 6)
        Me.lstAction_Perform.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstAction_Perform.Name = "lstAction_Perform"
        Me.lstAction_Perform.Size = New System.Drawing.Size(230, 21)
        Me.lstAction_Perform.Sorted = True
        Me.lstAction_Perform.TabIndex = 12
        Me.lstAction_Perform.Visible = False
        '
        'cmdAction_Remove
        '
        Me.cmdAction_Remove.BackgroundImage = My.Resources.Resources.red_x
        Me.cmdAction_Remove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdAction_Remove.Enabled = False
        Me.cmdAction_Remove.Location = New System.Drawing.Point(188, 242)
        Me.cmdAction_Remove.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAction_Remove.Name = "cmdAction_Remove"
        Me.cmdAction_Remove.Size = New System.Drawing.Size(24, 24)
        Me.cmdAction_Remove.TabIndex = 42
        Me.cmdAction_Remove.UseVisualStyleBackColor = True
        '
        'cmdAction_Edit
        '
        Me.cmdAction_Edit.BackgroundImage = My.Resources.Resources.cog_edit
        Me.cmdAction_Edit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdAction_Edit.Enabled = False
        Me.cmdAction_Edit.Location = New System.Drawing.Point(36, 242)
        Me.cmdAction_Edit.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAction_Edit.Name = "cmdAction_Edit"
        Me.cmdAction_Edit.Size = New System.Drawing.Size(24, 24)
        Me.cmdAction_Edit.TabIndex = 41
        Me.cmdAction_Edit.UseVisualStyleBackColor = True
        '
        'cmdAction_Add
        '
        Me.cmdAction_Add.BackgroundImage = My.Resources.Resources.add
        Me.cmdAction_Add.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdAction_Add.Location = New System.Drawing.Point(8, 242)
        Me.cmdAction_Add.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdAction_Add.Name = "cmdAction_Add"
        Me.cmdAction_Add.Size = New System.Drawing.Size(24, 24)
        Me.cmdAction_Add.TabIndex = 40
        Me.cmdAction_Add.UseVisualStyleBackColor = True
        '
        'lstActions
        '
        Me.lstActions.FormattingEnabled = True
        Me.lstActions.IntegralHeight = False
        Me.lstActions.Location = New System.Drawing.Point(4, 6)
        Me.lstActions.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstActions.Name = "lstActions"
        Me.lstActions.Size = New System.Drawing.Size(218, 233)
        Me.lstActions.TabIndex = 10
        '
        'pnlAction_Script
        '
        Me.pnlAction_Script.Controls.Add(Me.cmdActions_EditScript)
        Me.pnlAction_Script.Controls.Add(Me.cmdActions_NewScript)
        Me.pnlAction_Script.Controls.Add(Me.Label10)
        Me.pnlAction_Script.Controls.Add(Me.lstAction_ScriptName)
        Me.pnlAction_Script.Location = New System.Drawing.Point(232, 32)
        Me.pnlAction_Script.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlAction_Script.Name = "pnlAction_Script"
        Me.pnlAction_Script.Size = New System.Drawing.Size(420, 207)
        Me.pnlAction_Script.TabIndex = 47
        '
        'cmdActions_EditScript
        '
        Me.cmdActions_EditScript.Location = New System.Drawing.Point(214, 34)
        Me.cmdActions_EditScript.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdActions_EditScript.Name = "cmdActions_EditScript"
        Me.cmdActions_EditScript.Size = New System.Drawing.Size(82, 23)
        Me.cmdActions_EditScript.TabIndex = 27
        Me.cmdActions_EditScript.Text = "Edit Script"
        Me.cmdActions_EditScript.UseVisualStyleBackColor = True
        '
        'cmdActions_NewScript
        '
        Me.cmdActions_NewScript.Location = New System.Drawing.Point(110, 34)
        Me.cmdActions_NewScript.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.cmdActions_NewScript.Name = "cmdActions_NewScript"
        Me.cmdActions_NewScript.Size = New System.Drawing.Size(86, 23)
        Me.cmdActions_NewScript.TabIndex = 26
        Me.cmdActions_NewScript.Text = "New Script"
        Me.cmdActions_NewScript.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(14, 7)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Script Name:"
        '
        'lstAction_ScriptName
        '
        Me.lstAction_ScriptName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstAction_ScriptName.FormattingEnabled = True
        Me.lstAction_ScriptName.Location = New System.Drawing.Point(88, 4)
        Me.lstAction_ScriptName.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstAction_ScriptName.Name = "lstAction_ScriptName"
        Me.lstAction_ScriptName.Size = New System.Drawing.Size(278, 21)
        Me.lstAction_ScriptName.Sorted = True
        Me.lstAction_ScriptName.TabIndex = 16
        '
        'pnlAction_SendEmail
        '
        Me.pnlAction_SendEmail.Controls.Add(Me.txtAction_EmailMessage)
        Me.pnlAction_SendEmail.Controls.Add(Me.optEmail_EmailHighPriority)
        Me.pnlAction_SendEmail.Controls.Add(Me.Label22)
        Me.pnlAction_SendEmail.Controls.Add(Me.txtAction_EmailSubject)
        Me.pnlAction_SendEmail.Controls.Add(Me.Label21)
        Me.pnlAction_SendEmail.Controls.Add(Me.txtAction_EmailTo)
        Me.pnlAction_SendEmail.Controls.Add(Me.Label20)
        Me.pnlAction_SendEmail.Location = New System.Drawing.Point(232, 32)
        Me.pnlAction_SendEmail.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlAction_SendEmail.Name = "pnlAction_SendEmail"
        Me.pnlAction_SendEmail.Size = New System.Drawing.Size(420, 207)
        Me.pnlAction_SendEmail.TabIndex = 45
        '
        'txtAction_EmailMessage
        '
        Me.txtAction_EmailMessage.Location = New System.Drawing.Point(10, 89)
        Me.txtAction_EmailMessage.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtAction_EmailMessage.Multiline = True
        Me.txtAction_EmailMessage.Name = "txtAction_EmailMessage"
        Me.txtAction_EmailMessage.Size = New System.Drawing.Size(402, 115)
        Me.txtAction_EmailMessage.TabIndex = 8
        '
        'optEmail_EmailHighPriority
        '
        Me.optEmail_EmailHighPriority.AutoSize = True
        Me.optEmail_EmailHighPriority.Location = New System.Drawing.Point(330, 59)
        Me.optEmail_EmailHighPriority.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optEmail_EmailHighPriority.Name = "optEmail_EmailHighPriority"
        Me.optEmail_EmailHighPriority.Size = New System.Drawing.Size(82, 17)
        Me.optEmail_EmailHighPriority.TabIndex = 7
        Me.optEmail_EmailHighPriority.Text = "High Priority"
        Me.optEmail_EmailHighPriority.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 73)
        Me.Label22.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(53, 13)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Message:"
        '
        'txtAction_EmailSubject
        '
        Me.txtAction_EmailSubject.Location = New System.Drawing.Point(60, 34)
        Me.txtAction_EmailSubject.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtAction_EmailSubject.Name = "txtAction_EmailSubject"
        Me.txtAction_EmailSubject.Size = New System.Drawing.Size(346, 20)
        Me.txtAction_EmailSubject.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 37)
        Me.Label21.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(46, 13)
        Me.Label21.TabIndex = 4
        Me.Label21.Text = "Subject:"
        '
        'txtAction_EmailTo
        '
        Me.txtAction_EmailTo.Location = New System.Drawing.Point(60, 9)
        Me.txtAction_EmailTo.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtAction_EmailTo.Name = "txtAction_EmailTo"
        Me.txtAction_EmailTo.Size = New System.Drawing.Size(346, 20)
        Me.txtAction_EmailTo.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 11)
        Me.Label20.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 13)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Sent To:"
        '
        'pnlAction_MoveDocument
        '
        Me.pnlAction_MoveDocument.Controls.Add(Me.optAction_AppendStart)
        Me.pnlAction_MoveDocument.Controls.Add(Me.optAction_AppendEnd)
        Me.pnlAction_MoveDocument.Controls.Add(Me.optAction_ReplaceDocument)
        Me.pnlAction_MoveDocument.Controls.Add(Me.optAction_AppendDocument)
        Me.pnlAction_MoveDocument.Controls.Add(Me.GroupBox1)
        Me.pnlAction_MoveDocument.Controls.Add(Me.Label19)
        Me.pnlAction_MoveDocument.Controls.Add(Me.lstAction_DestApp)
        Me.pnlAction_MoveDocument.Location = New System.Drawing.Point(232, 32)
        Me.pnlAction_MoveDocument.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlAction_MoveDocument.Name = "pnlAction_MoveDocument"
        Me.pnlAction_MoveDocument.Size = New System.Drawing.Size(420, 207)
        Me.pnlAction_MoveDocument.TabIndex = 44
        '
        'optAction_AppendStart
        '
        Me.optAction_AppendStart.AutoSize = True
        Me.optAction_AppendStart.Enabled = False
        Me.optAction_AppendStart.Location = New System.Drawing.Point(110, 187)
        Me.optAction_AppendStart.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_AppendStart.Name = "optAction_AppendStart"
        Me.optAction_AppendStart.Size = New System.Drawing.Size(61, 17)
        Me.optAction_AppendStart.TabIndex = 20
        Me.optAction_AppendStart.Text = "To start"
        Me.optAction_AppendStart.UseVisualStyleBackColor = True
        '
        'optAction_AppendEnd
        '
        Me.optAction_AppendEnd.AutoSize = True
        Me.optAction_AppendEnd.Checked = True
        Me.optAction_AppendEnd.Enabled = False
        Me.optAction_AppendEnd.Location = New System.Drawing.Point(26, 187)
        Me.optAction_AppendEnd.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_AppendEnd.Name = "optAction_AppendEnd"
        Me.optAction_AppendEnd.Size = New System.Drawing.Size(59, 17)
        Me.optAction_AppendEnd.TabIndex = 19
        Me.optAction_AppendEnd.TabStop = True
        Me.optAction_AppendEnd.Text = "To end"
        Me.optAction_AppendEnd.UseVisualStyleBackColor = True
        '
        'optAction_ReplaceDocument
        '
        Me.optAction_ReplaceDocument.AutoSize = True
        Me.optAction_ReplaceDocument.Location = New System.Drawing.Point(204, 169)
        Me.optAction_ReplaceDocument.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_ReplaceDocument.Name = "optAction_ReplaceDocument"
        Me.optAction_ReplaceDocument.Size = New System.Drawing.Size(154, 17)
        Me.optAction_ReplaceDocument.TabIndex = 18
        Me.optAction_ReplaceDocument.Text = "Replace existing document"
        Me.optAction_ReplaceDocument.UseVisualStyleBackColor = True
        '
        'optAction_AppendDocument
        '
        Me.optAction_AppendDocument.AutoSize = True
        Me.optAction_AppendDocument.Location = New System.Drawing.Point(10, 169)
        Me.optAction_AppendDocument.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_AppendDocument.Name = "optAction_AppendDocument"
        Me.optAction_AppendDocument.Size = New System.Drawing.Size(163, 17)
        Me.optAction_AppendDocument.TabIndex = 17
        Me.optAction_AppendDocument.Text = "Append to existing document"
        Me.optAction_AppendDocument.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstAction_FieldLinks)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 41)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(414, 123)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Field Links:"
        '
        'lstAction_FieldLinks
        '
        Me.lstAction_FieldLinks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstAction_FieldLinks.FullRowSelect = True
        Me.lstAction_FieldLinks.HideSelection = False
        Me.lstAction_FieldLinks.Location = New System.Drawing.Point(6, 19)
        Me.lstAction_FieldLinks.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstAction_FieldLinks.Name = "lstAction_FieldLinks"
        Me.lstAction_FieldLinks.Size = New System.Drawing.Size(374, 97)
        Me.lstAction_FieldLinks.TabIndex = 0
        Me.lstAction_FieldLinks.UseCompatibleStateImageBehavior = False
        Me.lstAction_FieldLinks.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Destination Field"
        Me.ColumnHeader1.Width = 170
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Source Value"
        Me.ColumnHeader2.Width = 166
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(10, 13)
        Me.Label19.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(118, 13)
        Me.Label19.TabIndex = 15
        Me.Label19.Text = "Destination Application:"
        '
        'lstAction_DestApp
        '
        Me.lstAction_DestApp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstAction_DestApp.FormattingEnabled = True
        Me.lstAction_DestApp.Location = New System.Drawing.Point(134, 10)
        Me.lstAction_DestApp.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstAction_DestApp.Name = "lstAction_DestApp"
        Me.lstAction_DestApp.Size = New System.Drawing.Size(250, 21)
        Me.lstAction_DestApp.Sorted = True
        Me.lstAction_DestApp.TabIndex = 14
        '
        'pnlAction_DeleteDocument
        '
        Me.pnlAction_DeleteDocument.Controls.Add(Me.txtAction_DeleteDescription)
        Me.pnlAction_DeleteDocument.Controls.Add(Me.optAction_DeleteDescription)
        Me.pnlAction_DeleteDocument.Controls.Add(Me.optAction_DeleteAllAuditInfo)
        Me.pnlAction_DeleteDocument.Controls.Add(Me.optAction_DeleteBasicAuditInfo)
        Me.pnlAction_DeleteDocument.Controls.Add(Me.optAction_DontAllowUndelete)
        Me.pnlAction_DeleteDocument.Location = New System.Drawing.Point(232, 32)
        Me.pnlAction_DeleteDocument.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlAction_DeleteDocument.Name = "pnlAction_DeleteDocument"
        Me.pnlAction_DeleteDocument.Size = New System.Drawing.Size(420, 207)
        Me.pnlAction_DeleteDocument.TabIndex = 43
        '
        'txtAction_DeleteDescription
        '
        Me.txtAction_DeleteDescription.Enabled = False
        Me.txtAction_DeleteDescription.Location = New System.Drawing.Point(24, 100)
        Me.txtAction_DeleteDescription.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtAction_DeleteDescription.MaxLength = 200
        Me.txtAction_DeleteDescription.Name = "txtAction_DeleteDescription"
        Me.txtAction_DeleteDescription.Size = New System.Drawing.Size(298, 20)
        Me.txtAction_DeleteDescription.TabIndex = 4
        '
        'optAction_DeleteDescription
        '
        Me.optAction_DeleteDescription.AutoSize = True
        Me.optAction_DeleteDescription.Location = New System.Drawing.Point(10, 80)
        Me.optAction_DeleteDescription.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_DeleteDescription.Name = "optAction_DeleteDescription"
        Me.optAction_DeleteDescription.Size = New System.Drawing.Size(143, 17)
        Me.optAction_DeleteDescription.TabIndex = 3
        Me.optAction_DeleteDescription.Text = "Set Deletion Description:"
        Me.optAction_DeleteDescription.UseVisualStyleBackColor = True
        '
        'optAction_DeleteAllAuditInfo
        '
        Me.optAction_DeleteAllAuditInfo.AutoSize = True
        Me.optAction_DeleteAllAuditInfo.Enabled = False
        Me.optAction_DeleteAllAuditInfo.Location = New System.Drawing.Point(24, 53)
        Me.optAction_DeleteAllAuditInfo.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_DeleteAllAuditInfo.Name = "optAction_DeleteAllAuditInfo"
        Me.optAction_DeleteAllAuditInfo.Size = New System.Drawing.Size(153, 17)
        Me.optAction_DeleteAllAuditInfo.TabIndex = 2
        Me.optAction_DeleteAllAuditInfo.Text = "Delete All Audit Information"
        Me.optAction_DeleteAllAuditInfo.UseVisualStyleBackColor = True
        '
        'optAction_DeleteBasicAuditInfo
        '
        Me.optAction_DeleteBasicAuditInfo.AutoSize = True
        Me.optAction_DeleteBasicAuditInfo.Location = New System.Drawing.Point(10, 32)
        Me.optAction_DeleteBasicAuditInfo.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_DeleteBasicAuditInfo.Name = "optAction_DeleteBasicAuditInfo"
        Me.optAction_DeleteBasicAuditInfo.Size = New System.Drawing.Size(168, 17)
        Me.optAction_DeleteBasicAuditInfo.TabIndex = 1
        Me.optAction_DeleteBasicAuditInfo.Text = "Delete Basic Audit Information"
        Me.optAction_DeleteBasicAuditInfo.UseVisualStyleBackColor = True
        '
        'optAction_DontAllowUndelete
        '
        Me.optAction_DontAllowUndelete.AutoSize = True
        Me.optAction_DontAllowUndelete.Location = New System.Drawing.Point(10, 11)
        Me.optAction_DontAllowUndelete.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_DontAllowUndelete.Name = "optAction_DontAllowUndelete"
        Me.optAction_DontAllowUndelete.Size = New System.Drawing.Size(130, 17)
        Me.optAction_DontAllowUndelete.TabIndex = 0
        Me.optAction_DontAllowUndelete.Text = "Don't Allow Un-Delete"
        Me.optAction_DontAllowUndelete.UseVisualStyleBackColor = True
        '
        'pnlActions_SetFieldValue
        '
        Me.pnlActions_SetFieldValue.Controls.Add(Me.lstAction_SetField_WhichField)
        Me.pnlActions_SetFieldValue.Controls.Add(Me.optAction_SetField_FieldValue)
        Me.pnlActions_SetFieldValue.Controls.Add(Me.txtAction_SetField_FixedValue)
        Me.pnlActions_SetFieldValue.Controls.Add(Me.optAction_SetField_FixedValue)
        Me.pnlActions_SetFieldValue.Controls.Add(Me.optAction_SetField_DateTime)
        Me.pnlActions_SetFieldValue.Controls.Add(Me.Label18)
        Me.pnlActions_SetFieldValue.Controls.Add(Me.lstAction_SetFieldName)
        Me.pnlActions_SetFieldValue.Controls.Add(Me.Label17)
        Me.pnlActions_SetFieldValue.Location = New System.Drawing.Point(232, 32)
        Me.pnlActions_SetFieldValue.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.pnlActions_SetFieldValue.Name = "pnlActions_SetFieldValue"
        Me.pnlActions_SetFieldValue.Size = New System.Drawing.Size(420, 207)
        Me.pnlActions_SetFieldValue.TabIndex = 14
        '
        'lstAction_SetField_WhichField
        '
        Me.lstAction_SetField_WhichField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstAction_SetField_WhichField.FormattingEnabled = True
        Me.lstAction_SetField_WhichField.Location = New System.Drawing.Point(110, 102)
        Me.lstAction_SetField_WhichField.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstAction_SetField_WhichField.Name = "lstAction_SetField_WhichField"
        Me.lstAction_SetField_WhichField.Size = New System.Drawing.Size(230, 21)
        Me.lstAction_SetField_WhichField.Sorted = True
        Me.lstAction_SetField_WhichField.TabIndex = 19
        Me.lstAction_SetField_WhichField.Visible = False
        '
        'optAction_SetField_FieldValue
        '
        Me.optAction_SetField_FieldValue.AutoSize = True
        Me.optAction_SetField_FieldValue.Location = New System.Drawing.Point(20, 103)
        Me.optAction_SetField_FieldValue.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_SetField_FieldValue.Name = "optAction_SetField_FieldValue"
        Me.optAction_SetField_FieldValue.Size = New System.Drawing.Size(80, 17)
        Me.optAction_SetField_FieldValue.TabIndex = 18
        Me.optAction_SetField_FieldValue.TabStop = True
        Me.optAction_SetField_FieldValue.Text = "Field Value:"
        Me.optAction_SetField_FieldValue.UseVisualStyleBackColor = True
        '
        'txtAction_SetField_FixedValue
        '
        Me.txtAction_SetField_FixedValue.Location = New System.Drawing.Point(110, 76)
        Me.txtAction_SetField_FixedValue.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtAction_SetField_FixedValue.Name = "txtAction_SetField_FixedValue"
        Me.txtAction_SetField_FixedValue.Size = New System.Drawing.Size(298, 20)
        Me.txtAction_SetField_FixedValue.TabIndex = 17
        Me.txtAction_SetField_FixedValue.Visible = False
        '
        'optAction_SetField_FixedValue
        '
        Me.optAction_SetField_FixedValue.AutoSize = True
        Me.optAction_SetField_FixedValue.Location = New System.Drawing.Point(20, 79)
        Me.optAction_SetField_FixedValue.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_SetField_FixedValue.Name = "optAction_SetField_FixedValue"
        Me.optAction_SetField_FixedValue.Size = New System.Drawing.Size(83, 17)
        Me.optAction_SetField_FixedValue.TabIndex = 16
        Me.optAction_SetField_FixedValue.TabStop = True
        Me.optAction_SetField_FixedValue.Text = "Fixed Value:"
        Me.optAction_SetField_FixedValue.UseVisualStyleBackColor = True
        '
        'optAction_SetField_DateTime
        '
        Me.optAction_SetField_DateTime.AutoSize = True
        Me.optAction_SetField_DateTime.Location = New System.Drawing.Point(20, 55)
        Me.optAction_SetField_DateTime.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optAction_SetField_DateTime.Name = "optAction_SetField_DateTime"
        Me.optAction_SetField_DateTime.Size = New System.Drawing.Size(113, 17)
        Me.optAction_SetField_DateTime.TabIndex = 15
        Me.optAction_SetField_DateTime.TabStop = True
        Me.optAction_SetField_DateTime.Text = "Current Date/Time"
        Me.optAction_SetField_DateTime.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 37)
        Me.Label18.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(42, 13)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Set To:"
        '
        'lstAction_SetFieldName
        '
        Me.lstAction_SetFieldName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstAction_SetFieldName.FormattingEnabled = True
        Me.lstAction_SetFieldName.Location = New System.Drawing.Point(74, 13)
        Me.lstAction_SetFieldName.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.lstAction_SetFieldName.Name = "lstAction_SetFieldName"
        Me.lstAction_SetFieldName.Size = New System.Drawing.Size(230, 21)
        Me.lstAction_SetFieldName.Sorted = True
        Me.lstAction_SetFieldName.TabIndex = 13
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 16)
        Me.Label17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Field Name:"
        '
        'optEnabled
        '
        Me.optEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optEnabled.AutoSize = True
        Me.optEnabled.Location = New System.Drawing.Point(565, 441)
        Me.optEnabled.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.optEnabled.Name = "optEnabled"
        Me.optEnabled.Size = New System.Drawing.Size(65, 17)
        Me.optEnabled.TabIndex = 8
        Me.optEnabled.Text = "Enabled"
        Me.optEnabled.UseVisualStyleBackColor = True
        '
        'txtLastUpdated
        '
        Me.txtLastUpdated.Location = New System.Drawing.Point(78, 103)
        Me.txtLastUpdated.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.txtLastUpdated.MaxLength = 60
        Me.txtLastUpdated.Name = "txtLastUpdated"
        Me.txtLastUpdated.ReadOnly = True
        Me.txtLastUpdated.Size = New System.Drawing.Size(380, 20)
        Me.txtLastUpdated.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(4, 106)
        Me.Label23.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(68, 13)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Last Update:"
        '
        'frmWorkflowProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(674, 475)
        Me.Controls.Add(Me.txtLastUpdated)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.optEnabled)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdSaveAndClose)
        Me.Controls.Add(Me.lstTrigger)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWorkflowProperties"
        Me.Text = "Workflow Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.pnlConditionsOptions.ResumeLayout(False)
        Me.pnlConditionsOptions.PerformLayout()
        Me.pnlConditions_Field.ResumeLayout(False)
        Me.pnlConditions_Field.PerformLayout()
        Me.pnlCondition_Script.ResumeLayout(False)
        Me.pnlCondition_Script.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.pnlExclusionOptions.ResumeLayout(False)
        Me.pnlExclusionOptions.PerformLayout()
        Me.pnlExclusion_field.ResumeLayout(False)
        Me.pnlExclusion_field.PerformLayout()
        Me.pnlExclusion_Script.ResumeLayout(False)
        Me.pnlExclusion_Script.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.pnlAction_Script.ResumeLayout(False)
        Me.pnlAction_Script.PerformLayout()
        Me.pnlAction_SendEmail.ResumeLayout(False)
        Me.pnlAction_SendEmail.PerformLayout()
        Me.pnlAction_MoveDocument.ResumeLayout(False)
        Me.pnlAction_MoveDocument.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.pnlAction_DeleteDocument.ResumeLayout(False)
        Me.pnlAction_DeleteDocument.PerformLayout()
        Me.pnlActions_SetFieldValue.ResumeLayout(False)
        Me.pnlActions_SetFieldValue.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
