<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.timespan_Retention = New TimeSpanSelector.TimeSpanSelector()
        Me.optPurge_Retention = New System.Windows.Forms.CheckBox()
        Me.timespan_Add = New TimeSpanSelector.TimeSpanSelector()
        Me.optPurge_Add = New System.Windows.Forms.CheckBox()
        Me.timespan_Hippa = New TimeSpanSelector.TimeSpanSelector()
        Me.optPurge_Hippa = New System.Windows.Forms.CheckBox()
        Me.timespan_Login = New TimeSpanSelector.TimeSpanSelector()
        Me.timespan_AllOthers = New TimeSpanSelector.TimeSpanSelector()
        Me.optPurge_AllOthers = New System.Windows.Forms.CheckBox()
        Me.timespan_Delete = New TimeSpanSelector.TimeSpanSelector()
        Me.optPurge_Delete = New System.Windows.Forms.CheckBox()
        Me.timespan_Admin = New TimeSpanSelector.TimeSpanSelector()
        Me.optPurge_AdminAccess = New System.Windows.Forms.CheckBox()
        Me.timespan_Modify = New TimeSpanSelector.TimeSpanSelector()
        Me.optPurge_ModifyIndex = New System.Windows.Forms.CheckBox()
        Me.timespan_View = New TimeSpanSelector.TimeSpanSelector()
        Me.optPurge_PageView = New System.Windows.Forms.CheckBox()
        Me.optPurge_Login = New System.Windows.Forms.CheckBox()
        Me.optAutoPurgeRecords = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtApplication = New System.Windows.Forms.ComboBox()
        Me.cmdApplyToAll = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cmdBrowse_BackupFolder = New System.Windows.Forms.Button()
        Me.txtBackupFolder = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtWinDomain = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtWinPassword = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWinUserName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtAxDatasourceName = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.optAX_UseWindowsSecurity = New System.Windows.Forms.CheckBox()
        Me.txtAxPassword = New System.Windows.Forms.TextBox()
        Me.lblAxPassword = New System.Windows.Forms.Label()
        Me.txtAxUsername = New System.Windows.Forms.TextBox()
        Me.lblAxUsername = New System.Windows.Forms.Label()
        Me.txtAxWebUrl = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtAxWebServicesURL = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtFromEmail = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSmtpPort = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSmtpPass = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSmtpUser = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSmptServer = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(285, 436)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 35)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(9, 6)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(94, 6)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.timespan_Retention)
        Me.GroupBox1.Controls.Add(Me.optPurge_Retention)
        Me.GroupBox1.Controls.Add(Me.timespan_Add)
        Me.GroupBox1.Controls.Add(Me.optPurge_Add)
        Me.GroupBox1.Controls.Add(Me.timespan_Hippa)
        Me.GroupBox1.Controls.Add(Me.optPurge_Hippa)
        Me.GroupBox1.Controls.Add(Me.timespan_Login)
        Me.GroupBox1.Controls.Add(Me.timespan_AllOthers)
        Me.GroupBox1.Controls.Add(Me.optPurge_AllOthers)
        Me.GroupBox1.Controls.Add(Me.timespan_Delete)
        Me.GroupBox1.Controls.Add(Me.optPurge_Delete)
        Me.GroupBox1.Controls.Add(Me.timespan_Admin)
        Me.GroupBox1.Controls.Add(Me.optPurge_AdminAccess)
        Me.GroupBox1.Controls.Add(Me.timespan_Modify)
        Me.GroupBox1.Controls.Add(Me.optPurge_ModifyIndex)
        Me.GroupBox1.Controls.Add(Me.timespan_View)
        Me.GroupBox1.Controls.Add(Me.optPurge_PageView)
        Me.GroupBox1.Controls.Add(Me.optPurge_Login)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(14, 58)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(410, 274)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Purge Records Older Than:"
        '
        'timespan_Retention
        '
        Me.timespan_Retention.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_Retention.Location = New System.Drawing.Point(110, 205)
        Me.timespan_Retention.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_Retention.Name = "timespan_Retention"
        Me.timespan_Retention.ShowFriendlyText = True
        Me.timespan_Retention.ShowHours = True
        Me.timespan_Retention.ShowMinutes = True
        Me.timespan_Retention.ShowSeconds = False
        Me.timespan_Retention.ShowYears = True
        Me.timespan_Retention.Size = New System.Drawing.Size(284, 20)
        Me.timespan_Retention.TabIndex = 24
        Me.timespan_Retention.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'optPurge_Retention
        '
        Me.optPurge_Retention.AutoSize = True
        Me.optPurge_Retention.Location = New System.Drawing.Point(6, 208)
        Me.optPurge_Retention.Name = "optPurge_Retention"
        Me.optPurge_Retention.Size = New System.Drawing.Size(75, 17)
        Me.optPurge_Retention.TabIndex = 23
        Me.optPurge_Retention.Text = "Retention:"
        Me.optPurge_Retention.UseVisualStyleBackColor = True
        '
        'timespan_Add
        '
        Me.timespan_Add.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_Add.Location = New System.Drawing.Point(110, 127)
        Me.timespan_Add.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_Add.Name = "timespan_Add"
        Me.timespan_Add.ShowFriendlyText = True
        Me.timespan_Add.ShowHours = True
        Me.timespan_Add.ShowMinutes = True
        Me.timespan_Add.ShowSeconds = False
        Me.timespan_Add.ShowYears = True
        Me.timespan_Add.Size = New System.Drawing.Size(284, 20)
        Me.timespan_Add.TabIndex = 22
        Me.timespan_Add.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'optPurge_Add
        '
        Me.optPurge_Add.AutoSize = True
        Me.optPurge_Add.Location = New System.Drawing.Point(6, 130)
        Me.optPurge_Add.Name = "optPurge_Add"
        Me.optPurge_Add.Size = New System.Drawing.Size(48, 17)
        Me.optPurge_Add.TabIndex = 21
        Me.optPurge_Add.Text = "Add:"
        Me.optPurge_Add.UseVisualStyleBackColor = True
        '
        'timespan_Hippa
        '
        Me.timespan_Hippa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_Hippa.Location = New System.Drawing.Point(110, 179)
        Me.timespan_Hippa.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_Hippa.Name = "timespan_Hippa"
        Me.timespan_Hippa.ShowFriendlyText = True
        Me.timespan_Hippa.ShowHours = True
        Me.timespan_Hippa.ShowMinutes = True
        Me.timespan_Hippa.ShowSeconds = False
        Me.timespan_Hippa.ShowYears = True
        Me.timespan_Hippa.Size = New System.Drawing.Size(284, 20)
        Me.timespan_Hippa.TabIndex = 20
        Me.timespan_Hippa.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'optPurge_Hippa
        '
        Me.optPurge_Hippa.AutoSize = True
        Me.optPurge_Hippa.Location = New System.Drawing.Point(6, 182)
        Me.optPurge_Hippa.Name = "optPurge_Hippa"
        Me.optPurge_Hippa.Size = New System.Drawing.Size(61, 17)
        Me.optPurge_Hippa.TabIndex = 19
        Me.optPurge_Hippa.Text = "HIPPA:"
        Me.optPurge_Hippa.UseVisualStyleBackColor = True
        '
        'timespan_Login
        '
        Me.timespan_Login.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_Login.Location = New System.Drawing.Point(110, 23)
        Me.timespan_Login.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_Login.Name = "timespan_Login"
        Me.timespan_Login.ShowFriendlyText = True
        Me.timespan_Login.ShowHours = True
        Me.timespan_Login.ShowMinutes = True
        Me.timespan_Login.ShowSeconds = False
        Me.timespan_Login.ShowYears = True
        Me.timespan_Login.Size = New System.Drawing.Size(284, 20)
        Me.timespan_Login.TabIndex = 18
        Me.timespan_Login.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'timespan_AllOthers
        '
        Me.timespan_AllOthers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_AllOthers.Location = New System.Drawing.Point(110, 245)
        Me.timespan_AllOthers.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_AllOthers.Name = "timespan_AllOthers"
        Me.timespan_AllOthers.ShowFriendlyText = True
        Me.timespan_AllOthers.ShowHours = True
        Me.timespan_AllOthers.ShowMinutes = True
        Me.timespan_AllOthers.ShowSeconds = False
        Me.timespan_AllOthers.ShowYears = True
        Me.timespan_AllOthers.Size = New System.Drawing.Size(284, 20)
        Me.timespan_AllOthers.TabIndex = 17
        Me.timespan_AllOthers.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'optPurge_AllOthers
        '
        Me.optPurge_AllOthers.AutoSize = True
        Me.optPurge_AllOthers.Location = New System.Drawing.Point(6, 248)
        Me.optPurge_AllOthers.Name = "optPurge_AllOthers"
        Me.optPurge_AllOthers.Size = New System.Drawing.Size(74, 17)
        Me.optPurge_AllOthers.TabIndex = 16
        Me.optPurge_AllOthers.Text = "All Others:"
        Me.optPurge_AllOthers.UseVisualStyleBackColor = True
        '
        'timespan_Delete
        '
        Me.timespan_Delete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_Delete.Location = New System.Drawing.Point(110, 153)
        Me.timespan_Delete.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_Delete.Name = "timespan_Delete"
        Me.timespan_Delete.ShowFriendlyText = True
        Me.timespan_Delete.ShowHours = True
        Me.timespan_Delete.ShowMinutes = True
        Me.timespan_Delete.ShowSeconds = False
        Me.timespan_Delete.ShowYears = True
        Me.timespan_Delete.Size = New System.Drawing.Size(284, 20)
        Me.timespan_Delete.TabIndex = 15
        Me.timespan_Delete.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'optPurge_Delete
        '
        Me.optPurge_Delete.AutoSize = True
        Me.optPurge_Delete.Location = New System.Drawing.Point(6, 156)
        Me.optPurge_Delete.Name = "optPurge_Delete"
        Me.optPurge_Delete.Size = New System.Drawing.Size(60, 17)
        Me.optPurge_Delete.TabIndex = 14
        Me.optPurge_Delete.Text = "Delete:"
        Me.optPurge_Delete.UseVisualStyleBackColor = True
        '
        'timespan_Admin
        '
        Me.timespan_Admin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_Admin.Location = New System.Drawing.Point(110, 101)
        Me.timespan_Admin.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_Admin.Name = "timespan_Admin"
        Me.timespan_Admin.ShowFriendlyText = True
        Me.timespan_Admin.ShowHours = True
        Me.timespan_Admin.ShowMinutes = True
        Me.timespan_Admin.ShowSeconds = False
        Me.timespan_Admin.ShowYears = True
        Me.timespan_Admin.Size = New System.Drawing.Size(284, 20)
        Me.timespan_Admin.TabIndex = 13
        Me.timespan_Admin.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'optPurge_AdminAccess
        '
        Me.optPurge_AdminAccess.AutoSize = True
        Me.optPurge_AdminAccess.Location = New System.Drawing.Point(6, 104)
        Me.optPurge_AdminAccess.Name = "optPurge_AdminAccess"
        Me.optPurge_AdminAccess.Size = New System.Drawing.Size(96, 17)
        Me.optPurge_AdminAccess.TabIndex = 12
        Me.optPurge_AdminAccess.Text = "Admin Access:"
        Me.optPurge_AdminAccess.UseVisualStyleBackColor = True
        '
        'timespan_Modify
        '
        Me.timespan_Modify.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_Modify.Location = New System.Drawing.Point(110, 75)
        Me.timespan_Modify.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_Modify.Name = "timespan_Modify"
        Me.timespan_Modify.ShowFriendlyText = True
        Me.timespan_Modify.ShowHours = True
        Me.timespan_Modify.ShowMinutes = True
        Me.timespan_Modify.ShowSeconds = False
        Me.timespan_Modify.ShowYears = True
        Me.timespan_Modify.Size = New System.Drawing.Size(284, 20)
        Me.timespan_Modify.TabIndex = 11
        Me.timespan_Modify.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'optPurge_ModifyIndex
        '
        Me.optPurge_ModifyIndex.AutoSize = True
        Me.optPurge_ModifyIndex.Location = New System.Drawing.Point(6, 78)
        Me.optPurge_ModifyIndex.Name = "optPurge_ModifyIndex"
        Me.optPurge_ModifyIndex.Size = New System.Drawing.Size(89, 17)
        Me.optPurge_ModifyIndex.TabIndex = 10
        Me.optPurge_ModifyIndex.Text = "Modify Index:"
        Me.optPurge_ModifyIndex.UseVisualStyleBackColor = True
        '
        'timespan_View
        '
        Me.timespan_View.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.timespan_View.Location = New System.Drawing.Point(110, 49)
        Me.timespan_View.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.timespan_View.Name = "timespan_View"
        Me.timespan_View.ShowFriendlyText = True
        Me.timespan_View.ShowHours = True
        Me.timespan_View.ShowMinutes = True
        Me.timespan_View.ShowSeconds = False
        Me.timespan_View.ShowYears = True
        Me.timespan_View.Size = New System.Drawing.Size(284, 20)
        Me.timespan_View.TabIndex = 9
        Me.timespan_View.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'optPurge_PageView
        '
        Me.optPurge_PageView.AutoSize = True
        Me.optPurge_PageView.Location = New System.Drawing.Point(6, 52)
        Me.optPurge_PageView.Name = "optPurge_PageView"
        Me.optPurge_PageView.Size = New System.Drawing.Size(91, 17)
        Me.optPurge_PageView.TabIndex = 8
        Me.optPurge_PageView.Text = "Search\View:"
        Me.optPurge_PageView.UseVisualStyleBackColor = True
        '
        'optPurge_Login
        '
        Me.optPurge_Login.AutoSize = True
        Me.optPurge_Login.Location = New System.Drawing.Point(6, 26)
        Me.optPurge_Login.Name = "optPurge_Login"
        Me.optPurge_Login.Size = New System.Drawing.Size(93, 17)
        Me.optPurge_Login.TabIndex = 6
        Me.optPurge_Login.Text = "Login\Logout:"
        Me.optPurge_Login.UseVisualStyleBackColor = True
        '
        'optAutoPurgeRecords
        '
        Me.optAutoPurgeRecords.AutoSize = True
        Me.optAutoPurgeRecords.Location = New System.Drawing.Point(14, 35)
        Me.optAutoPurgeRecords.Name = "optAutoPurgeRecords"
        Me.optAutoPurgeRecords.Size = New System.Drawing.Size(197, 17)
        Me.optAutoPurgeRecords.TabIndex = 5
        Me.optAutoPurgeRecords.Text = "Enable Auto Purge of Audit Records"
        Me.optAutoPurgeRecords.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Application:"
        '
        'txtApplication
        '
        Me.txtApplication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtApplication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtApplication.FormattingEnabled = True
        Me.txtApplication.Location = New System.Drawing.Point(88, 6)
        Me.txtApplication.Name = "txtApplication"
        Me.txtApplication.Size = New System.Drawing.Size(314, 21)
        Me.txtApplication.Sorted = True
        Me.txtApplication.TabIndex = 7
        '
        'cmdApplyToAll
        '
        Me.cmdApplyToAll.Location = New System.Drawing.Point(29, 341)
        Me.cmdApplyToAll.Name = "cmdApplyToAll"
        Me.cmdApplyToAll.Size = New System.Drawing.Size(179, 28)
        Me.cmdApplyToAll.TabIndex = 8
        Me.cmdApplyToAll.Text = "Apply To All Applications"
        Me.cmdApplyToAll.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(448, 418)
        Me.TabControl1.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.AutoScroll = True
        Me.TabPage1.Controls.Add(Me.txtApplication)
        Me.TabPage1.Controls.Add(Me.cmdApplyToAll)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.optAutoPurgeRecords)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage1.Size = New System.Drawing.Size(440, 392)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Audit Purging"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdBrowse_BackupFolder)
        Me.TabPage2.Controls.Add(Me.txtBackupFolder)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.txtWinDomain)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.txtWinPassword)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.txtWinUserName)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage2.Size = New System.Drawing.Size(440, 395)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "File Purging"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmdBrowse_BackupFolder
        '
        Me.cmdBrowse_BackupFolder.BackgroundImage = Global.ApplicationXtender_Audit_Reporting.My.Resources.Resources.folder_explore
        Me.cmdBrowse_BackupFolder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdBrowse_BackupFolder.Location = New System.Drawing.Point(374, 197)
        Me.cmdBrowse_BackupFolder.Name = "cmdBrowse_BackupFolder"
        Me.cmdBrowse_BackupFolder.Size = New System.Drawing.Size(24, 24)
        Me.cmdBrowse_BackupFolder.TabIndex = 9
        Me.cmdBrowse_BackupFolder.UseVisualStyleBackColor = True
        '
        'txtBackupFolder
        '
        Me.txtBackupFolder.Location = New System.Drawing.Point(23, 201)
        Me.txtBackupFolder.Name = "txtBackupFolder"
        Me.txtBackupFolder.Size = New System.Drawing.Size(347, 20)
        Me.txtBackupFolder.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 185)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Purge Backup Folder:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(275, 112)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 31)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Test"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtWinDomain
        '
        Me.txtWinDomain.Location = New System.Drawing.Point(108, 77)
        Me.txtWinDomain.Name = "txtWinDomain"
        Me.txtWinDomain.Size = New System.Drawing.Size(287, 20)
        Me.txtWinDomain.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(45, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Domain:"
        '
        'txtWinPassword
        '
        Me.txtWinPassword.Location = New System.Drawing.Point(108, 41)
        Me.txtWinPassword.Name = "txtWinPassword"
        Me.txtWinPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtWinPassword.Size = New System.Drawing.Size(287, 20)
        Me.txtWinPassword.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(35, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Password:"
        '
        'txtWinUserName
        '
        Me.txtWinUserName.Location = New System.Drawing.Point(108, 15)
        Me.txtWinUserName.Name = "txtWinUserName"
        Me.txtWinUserName.Size = New System.Drawing.Size(287, 20)
        Me.txtWinUserName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Account Name:"
        '
        'TabPage3
        '
        Me.TabPage3.AutoScroll = True
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage3.Size = New System.Drawing.Size(440, 395)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Connection Settings"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtAxDatasourceName)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.optAX_UseWindowsSecurity)
        Me.GroupBox3.Controls.Add(Me.txtAxPassword)
        Me.GroupBox3.Controls.Add(Me.lblAxPassword)
        Me.GroupBox3.Controls.Add(Me.txtAxUsername)
        Me.GroupBox3.Controls.Add(Me.lblAxUsername)
        Me.GroupBox3.Controls.Add(Me.txtAxWebUrl)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Controls.Add(Me.txtAxWebServicesURL)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 6)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(419, 195)
        Me.GroupBox3.TabIndex = 50
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "AppXtender Service Connections"
        '
        'txtAxDatasourceName
        '
        Me.txtAxDatasourceName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAxDatasourceName.Location = New System.Drawing.Point(108, 107)
        Me.txtAxDatasourceName.Name = "txtAxDatasourceName"
        Me.txtAxDatasourceName.Size = New System.Drawing.Size(156, 20)
        Me.txtAxDatasourceName.TabIndex = 49
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 110)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 13)
        Me.Label13.TabIndex = 48
        Me.Label13.Text = "Datasource Name:"
        '
        'optAX_UseWindowsSecurity
        '
        Me.optAX_UseWindowsSecurity.AutoSize = True
        Me.optAX_UseWindowsSecurity.Location = New System.Drawing.Point(275, 135)
        Me.optAX_UseWindowsSecurity.Name = "optAX_UseWindowsSecurity"
        Me.optAX_UseWindowsSecurity.Size = New System.Drawing.Size(133, 17)
        Me.optAX_UseWindowsSecurity.TabIndex = 47
        Me.optAX_UseWindowsSecurity.Text = "Use Windows Security"
        Me.optAX_UseWindowsSecurity.UseVisualStyleBackColor = True
        '
        'txtAxPassword
        '
        Me.txtAxPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAxPassword.Location = New System.Drawing.Point(108, 159)
        Me.txtAxPassword.Name = "txtAxPassword"
        Me.txtAxPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAxPassword.Size = New System.Drawing.Size(156, 20)
        Me.txtAxPassword.TabIndex = 46
        '
        'lblAxPassword
        '
        Me.lblAxPassword.AutoSize = True
        Me.lblAxPassword.Location = New System.Drawing.Point(6, 162)
        Me.lblAxPassword.Name = "lblAxPassword"
        Me.lblAxPassword.Size = New System.Drawing.Size(73, 13)
        Me.lblAxPassword.TabIndex = 45
        Me.lblAxPassword.Text = "AX Password:"
        '
        'txtAxUsername
        '
        Me.txtAxUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAxUsername.Location = New System.Drawing.Point(108, 133)
        Me.txtAxUsername.Name = "txtAxUsername"
        Me.txtAxUsername.Size = New System.Drawing.Size(156, 20)
        Me.txtAxUsername.TabIndex = 44
        '
        'lblAxUsername
        '
        Me.lblAxUsername.AutoSize = True
        Me.lblAxUsername.Location = New System.Drawing.Point(6, 136)
        Me.lblAxUsername.Name = "lblAxUsername"
        Me.lblAxUsername.Size = New System.Drawing.Size(75, 13)
        Me.lblAxUsername.TabIndex = 43
        Me.lblAxUsername.Text = "AX Username:"
        '
        'txtAxWebUrl
        '
        Me.txtAxWebUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAxWebUrl.Location = New System.Drawing.Point(9, 81)
        Me.txtAxWebUrl.Name = "txtAxWebUrl"
        Me.txtAxWebUrl.Size = New System.Drawing.Size(394, 20)
        Me.txtAxWebUrl.TabIndex = 40
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "AX Web URL:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(309, 162)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(104, 23)
        Me.Button2.TabIndex = 29
        Me.Button2.Text = "Test"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtAxWebServicesURL
        '
        Me.txtAxWebServicesURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAxWebServicesURL.Location = New System.Drawing.Point(8, 37)
        Me.txtAxWebServicesURL.Name = "txtAxWebServicesURL"
        Me.txtAxWebServicesURL.Size = New System.Drawing.Size(394, 20)
        Me.txtAxWebServicesURL.TabIndex = 26
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(119, 13)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "AX Web Services URL:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtFromEmail)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtSmtpPort)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.txtSmtpPass)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtSmtpUser)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.txtSmptServer)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Location = New System.Drawing.Point(4, 224)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(418, 158)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Outbound SMTP Server"
        '
        'txtFromEmail
        '
        Me.txtFromEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFromEmail.Location = New System.Drawing.Point(92, 19)
        Me.txtFromEmail.Name = "txtFromEmail"
        Me.txtFromEmail.Size = New System.Drawing.Size(314, 20)
        Me.txtFromEmail.TabIndex = 40
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "From Email:"
        '
        'txtSmtpPort
        '
        Me.txtSmtpPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmtpPort.Location = New System.Drawing.Point(344, 45)
        Me.txtSmtpPort.Name = "txtSmtpPort"
        Me.txtSmtpPort.Size = New System.Drawing.Size(62, 20)
        Me.txtSmtpPort.TabIndex = 38
        Me.txtSmtpPort.Text = "25"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(307, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 13)
        Me.Label12.TabIndex = 37
        Me.Label12.Text = "Port:"
        '
        'txtSmtpPass
        '
        Me.txtSmtpPass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmtpPass.Location = New System.Drawing.Point(92, 97)
        Me.txtSmtpPass.Name = "txtSmtpPass"
        Me.txtSmtpPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSmtpPass.Size = New System.Drawing.Size(161, 20)
        Me.txtSmtpPass.TabIndex = 36
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(4, 100)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 13)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Password:"
        '
        'txtSmtpUser
        '
        Me.txtSmtpUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmtpUser.Location = New System.Drawing.Point(92, 71)
        Me.txtSmtpUser.Name = "txtSmtpUser"
        Me.txtSmtpUser.Size = New System.Drawing.Size(161, 20)
        Me.txtSmtpUser.TabIndex = 34
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "User name:"
        '
        'txtSmptServer
        '
        Me.txtSmptServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmptServer.Location = New System.Drawing.Point(92, 45)
        Me.txtSmptServer.Name = "txtSmptServer"
        Me.txtSmptServer.Size = New System.Drawing.Size(195, 20)
        Me.txtSmptServer.TabIndex = 32
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 31
        Me.Label9.Text = "Server Address:"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(467, 483)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "System Options"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optAutoPurgeRecords As System.Windows.Forms.CheckBox
    Friend WithEvents optPurge_Login As System.Windows.Forms.CheckBox
    Friend WithEvents timespan_Login As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents timespan_AllOthers As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents optPurge_AllOthers As System.Windows.Forms.CheckBox
    Friend WithEvents timespan_Delete As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents optPurge_Delete As System.Windows.Forms.CheckBox
    Friend WithEvents timespan_Admin As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents optPurge_AdminAccess As System.Windows.Forms.CheckBox
    Friend WithEvents timespan_Modify As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents optPurge_ModifyIndex As System.Windows.Forms.CheckBox
    Friend WithEvents timespan_View As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents optPurge_PageView As System.Windows.Forms.CheckBox
    Friend WithEvents timespan_Hippa As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents optPurge_Hippa As System.Windows.Forms.CheckBox
    Friend WithEvents timespan_Add As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents optPurge_Add As System.Windows.Forms.CheckBox
    Friend WithEvents timespan_Retention As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents optPurge_Retention As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtApplication As System.Windows.Forms.ComboBox
    Friend WithEvents cmdApplyToAll As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtWinPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWinUserName As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtWinDomain As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse_BackupFolder As System.Windows.Forms.Button
    Friend WithEvents txtBackupFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtSmtpPort As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpPass As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpUser As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSmptServer As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAxWebUrl As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtAxWebServicesURL As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFromEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents optAX_UseWindowsSecurity As System.Windows.Forms.CheckBox
    Friend WithEvents txtAxPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblAxPassword As System.Windows.Forms.Label
    Friend WithEvents txtAxUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblAxUsername As System.Windows.Forms.Label
    Friend WithEvents txtAxDatasourceName As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox

End Class
