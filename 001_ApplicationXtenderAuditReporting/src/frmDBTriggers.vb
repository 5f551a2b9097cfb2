Imports System.Collections.Specialized

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDBTriggers
    Inherits System.Windows.Forms.Form

    Dim _DBCon As ADODB.Connection
    ''' <summary>
    ''' Starts as the SQL member of modMain.DBTypes, so any code that reads it before a database
    ''' type is chosen sees SQL.
    ''' </summary>
    Dim DBType As modMain.DBTypes = modMain.DBTypes.SQL
    ''' <summary>
    ''' NameValueCollection keys are case-insensitive, and Add on an existing key appends a
    ''' comma-joined value rather than replacing the old one.
    ''' </summary>
    Dim AppNamesToID As New NameValueCollection
    ''' <summary>
    ''' Maps the other way from AppNamesToID; because NameValueCollection keys are strings, an
    ''' application ID must be looked up by its string form.
    ''' </summary>
    Dim AppIDsToName As New NameValueCollection
    ''' <summary>
    ''' Counts are held as strings and need parsing before use.
    ''' </summary>
    Dim FieldCountByAppID As New NameValueCollection
    ''' <summary>
    ''' A List allows duplicates, so adding an ID that is already present stores it twice unless the
    ''' caller checks Contains first.
    ''' </summary>
    Dim ModifiedAppIds As New List(Of Int32)
    ''' <summary>
    ''' A VB Collection is indexed from 1, not 0.
    ''' </summary>
    Dim AppSettings As New Collection

    ''' <summary>
    ''' InitializeComponent must run before anything else touches the controls, because every
    ''' WithEvents field stays Nothing until it is called here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on the explicit Dispose path, and only when a
            ' container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally makes sure the base form is disposed even if disposing the components
            ' throws.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDBTriggers))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblDetectedDBType = New System.Windows.Forms.Label()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optEnableFileChecksum = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtModifiedTriggerField = New System.Windows.Forms.ComboBox()
        Me.optEnableModifiedFieldTrigger = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLastAccessedTriggerField = New System.Windows.Forms.ComboBox()
        Me.optEnableLastAccessedTrigger = New System.Windows.Forms.CheckBox()
        Me.optEnableRetention = New System.Windows.Forms.CheckBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.optEnableWorkflow = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.88235!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.11765!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(397, 477)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(204, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Enabled = False
        Me.OK_Button.Location = New System.Drawing.Point(3, 7)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(106, 31)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Update DB"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(119, 7)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(79, 31)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Close"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.NavajoWhite
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(9, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(595, 90)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblDetectedDBType)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 101)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(592, 51)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "DB Type"
        '
        'lblDetectedDBType
        '
        Me.lblDetectedDBType.Enabled = False
        Me.lblDetectedDBType.Location = New System.Drawing.Point(334, 13)
        Me.lblDetectedDBType.Name = "lblDetectedDBType"
        Me.lblDetectedDBType.Size = New System.Drawing.Size(251, 32)
        Me.lblDetectedDBType.TabIndex = 18
        Me.lblDetectedDBType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(199, 21)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(60, 17)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "MySQL"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(126, 21)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(56, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Oracle"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(18, 21)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(92, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Microsoft SQL"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optEnableWorkflow)
        Me.GroupBox2.Controls.Add(Me.optEnableFileChecksum)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtModifiedTriggerField)
        Me.GroupBox2.Controls.Add(Me.optEnableModifiedFieldTrigger)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtLastAccessedTriggerField)
        Me.GroupBox2.Controls.Add(Me.optEnableLastAccessedTrigger)
        Me.GroupBox2.Controls.Add(Me.optEnableRetention)
        Me.GroupBox2.Controls.Add(Me.ListView1)
        Me.GroupBox2.Controls.Add(Me.cmdApply)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 158)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(592, 313)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Applications:"
        '
        'optEnableFileChecksum
        '
        Me.optEnableFileChecksum.AutoSize = True
        Me.optEnableFileChecksum.Enabled = False
        Me.optEnableFileChecksum.Location = New System.Drawing.Point(372, 137)
        Me.optEnableFileChecksum.Name = "optEnableFileChecksum"
        Me.optEnableFileChecksum.Size = New System.Drawing.Size(178, 17)
        Me.optEnableFileChecksum.TabIndex = 18
        Me.optEnableFileChecksum.Text = "Enable file checksum monitoring"
        Me.optEnableFileChecksum.UseVisualStyleBackColor = True
        Me.optEnableFileChecksum.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(372, 230)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Field:"
        '
        'txtModifiedTriggerField
        '
        Me.txtModifiedTriggerField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtModifiedTriggerField.Enabled = False
        Me.txtModifiedTriggerField.FormattingEnabled = True
        Me.txtModifiedTriggerField.Location = New System.Drawing.Point(410, 227)
        Me.txtModifiedTriggerField.Name = "txtModifiedTriggerField"
        Me.txtModifiedTriggerField.Size = New System.Drawing.Size(168, 21)
        Me.txtModifiedTriggerField.Sorted = True
        Me.txtModifiedTriggerField.TabIndex = 16
        '
        'optEnableModifiedFieldTrigger
        '
        Me.optEnableModifiedFieldTrigger.AutoSize = True
        Me.optEnableModifiedFieldTrigger.Enabled = False
        Me.optEnableModifiedFieldTrigger.Location = New System.Drawing.Point(372, 210)
        Me.optEnableModifiedFieldTrigger.Name = "optEnableModifiedFieldTrigger"
        Me.optEnableModifiedFieldTrigger.Size = New System.Drawing.Size(185, 17)
        Me.optEnableModifiedFieldTrigger.TabIndex = 15
        Me.optEnableModifiedFieldTrigger.Text = "Enable Modified Date Field trigger"
        Me.optEnableModifiedFieldTrigger.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(372, 181)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Field:"
        '
        'txtLastAccessedTriggerField
        '
        Me.txtLastAccessedTriggerField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtLastAccessedTriggerField.Enabled = False
        Me.txtLastAccessedTriggerField.FormattingEnabled = True
        Me.txtLastAccessedTriggerField.Location = New System.Drawing.Point(410, 178)
        Me.txtLastAccessedTriggerField.Name = "txtLastAccessedTriggerField"
        Me.txtLastAccessedTriggerField.Size = New System.Drawing.Size(168, 21)
        Me.txtLastAccessedTriggerField.Sorted = True
        Me.txtLastAccessedTriggerField.TabIndex = 13
        '
        'optEnableLastAccessedTrigger
        '
        Me.optEnableLastAccessedTrigger.AutoSize = True
        Me.optEnableLastAccessedTrigger.Enabled = False
        Me.optEnableLastAccessedTrigger.Location = New System.Drawing.Point(372, 161)
        Me.optEnableLastAccessedTrigger.Name = "optEnableLastAccessedTrigger"
        Me.optEnableLastAccessedTrigger.Size = New System.Drawing.Size(212, 17)
        Me.optEnableLastAccessedTrigger.TabIndex = 12
        Me.optEnableLastAccessedTrigger.Text = "Enable Last Accessed Date field trigger"
        Me.optEnableLastAccessedTrigger.UseVisualStyleBackColor = True
        '
        'optEnableRetention
        '
        Me.optEnableRetention.AutoSize = True
        Me.optEnableRetention.Enabled = False
        Me.optEnableRetention.Location = New System.Drawing.Point(372, 114)
        Me.optEnableRetention.Name = "optEnableRetention"
        Me.optEnableRetention.Size = New System.Drawing.Size(160, 17)
        Me.optEnableRetention.TabIndex = 11
        Me.optEnableRetention.Text = "Enable Document Retention"
        Me.optEnableRetention.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(6, 19)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(345, 288)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "App Name"
        Me.ColumnHeader1.Width = 98
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Index Enhancements"
        Me.ColumnHeader2.Width = 52
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Delete Enhancements"
        Me.ColumnHeader3.Width = 55
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Retention"
        Me.ColumnHeader4.Width = 62
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Checksum Monitoring"
        Me.ColumnHeader5.Width = 71
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(469, 262)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(109, 26)
        Me.cmdApply.TabIndex = 7
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(357, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "On Hilighted Application:"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Enabled = False
        Me.CheckBox2.Location = New System.Drawing.Point(372, 91)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(144, 17)
        Me.CheckBox2.TabIndex = 5
        Me.CheckBox2.Text = "Enable Undelete Feature"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(372, 70)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(189, 17)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Enable Index Modification Auditing"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 487)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(237, 35)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Temporarily Delete All Triggers"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Workflow Enabled"
        '
        'optEnableWorkflow
        '
        Me.optEnableWorkflow.AutoSize = True
        Me.optEnableWorkflow.Enabled = False
        Me.optEnableWorkflow.Location = New System.Drawing.Point(372, 47)
        Me.optEnableWorkflow.Name = "optEnableWorkflow"
        Me.optEnableWorkflow.Size = New System.Drawing.Size(107, 17)
        Me.optEnableWorkflow.TabIndex = 19
        Me.optEnableWorkflow.Text = "Enable Workflow"
        Me.optEnableWorkflow.UseVisualStyleBackColor = True
        '
        'frmDBTriggers
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(613, 531)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDBTriggers"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Database Triggers"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Starts disabled, and because it is the form's AcceptButton, pressing Enter triggers it only
    ''' once code enables it.
    ''' </summary>
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    ''' <summary>
    ''' Its DialogResult of Cancel closes the dialog without a click handler, and as the form's
    ''' CancelButton it also answers Escape.
    ''' </summary>
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The three radio buttons share GroupBox1, so checking one clears the others; the designer
    ''' leaves all of them unchecked.
    ''' </summary>
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Disabled from the designer, like the other per-application options in GroupBox2.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    ''' <summary>
    ''' SubItem index follows the column order: 0 name, 1 index, 2 delete, 3 retention, 4 checksum,
    ''' 5 workflow.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents optEnableRetention As System.Windows.Forms.CheckBox
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' DropDownList limits the choice to listed items, and Sorted reorders them alphabetically, so
    ''' an item's index need not match the order it was added in.
    ''' </summary>
    Friend WithEvents txtModifiedTriggerField As System.Windows.Forms.ComboBox
    Friend WithEvents optEnableModifiedFieldTrigger As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLastAccessedTriggerField As System.Windows.Forms.ComboBox
    Friend WithEvents optEnableLastAccessedTrigger As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Hidden from the designer.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblDetectedDBType As System.Windows.Forms.Label
    ''' <summary>
    ''' Hidden and disabled from the designer.
    ''' </summary>
    Friend WithEvents optEnableFileChecksum As System.Windows.Forms.CheckBox
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents optEnableWorkflow As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' No width is set, so the ListView gives this last column its default width.
    ''' </summary>
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
End Class
