<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportProperties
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
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optAllEvents = New System.Windows.Forms.CheckBox()
        Me.lstEvents = New System.Windows.Forms.CheckedListBox()
        Me.optAllUsers = New System.Windows.Forms.CheckBox()
        Me.lstUsers = New System.Windows.Forms.CheckedListBox()
        Me.optAllGroups = New System.Windows.Forms.CheckBox()
        Me.lstGroups = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optShowTable = New System.Windows.Forms.RadioButton()
        Me.optAsReport = New System.Windows.Forms.RadioButton()
        Me.pnlChartProperties = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtYDateItem = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtXDataItem = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtChartType = New System.Windows.Forms.ComboBox()
        Me.optShowChart = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.pnlReportBreakdown = New System.Windows.Forms.GroupBox()
        Me.optGroup_AppEvent = New System.Windows.Forms.RadioButton()
        Me.optGroup_AppUser = New System.Windows.Forms.RadioButton()
        Me.optGroup_EventApp = New System.Windows.Forms.RadioButton()
        Me.optGroup_EventUser = New System.Windows.Forms.RadioButton()
        Me.optGroup_UserEvent = New System.Windows.Forms.RadioButton()
        Me.optGroup_UserApp = New System.Windows.Forms.RadioButton()
        Me.optGroup_None = New System.Windows.Forms.RadioButton()
        Me.pnlFixedDates = New System.Windows.Forms.Panel()
        Me.optUseFixedDates = New System.Windows.Forms.RadioButton()
        Me.optUseTimespan = New System.Windows.Forms.RadioButton()
        Me.pnlTimeSpan = New System.Windows.Forms.Panel()
        Me.TimeSpanSelector1 = New TimeSpanSelector.TimeSpanSelector()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.optAllApplications = New System.Windows.Forms.CheckBox()
        Me.lstApplications = New System.Windows.Forms.CheckedListBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnlChartProperties.SuspendLayout()
        Me.pnlReportBreakdown.SuspendLayout()
        Me.pnlFixedDates.SuspendLayout()
        Me.pnlTimeSpan.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(478, 462)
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
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(279, 3)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(137, 20)
        Me.DateTimePicker2.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(218, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "End Date:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(66, 4)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(136, 20)
        Me.DateTimePicker1.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Start Date:"
        '
        'optAllEvents
        '
        Me.optAllEvents.AutoSize = True
        Me.optAllEvents.Location = New System.Drawing.Point(9, 179)
        Me.optAllEvents.Name = "optAllEvents"
        Me.optAllEvents.Size = New System.Drawing.Size(37, 17)
        Me.optAllEvents.TabIndex = 1
        Me.optAllEvents.Text = "All"
        Me.optAllEvents.UseVisualStyleBackColor = True
        '
        'lstEvents
        '
        Me.lstEvents.ColumnWidth = 200
        Me.lstEvents.FormattingEnabled = True
        Me.lstEvents.HorizontalScrollbar = True
        Me.lstEvents.Items.AddRange(New Object() {"Add Batch Page", "Annotate Page", "Archive", "Attach Batch Page", "Batch Import", "Batch Index", "Configuration", "Create Anno Group", "Create Application", "Create Batch", "Create Group", "Create Queue", "Create User", "Delete Anno Group", "Delete Application", "Delete Batch", "Delete Batch Page", "Delete Document", "Delete Group", "Delete Index", "Delete Page", "Delete Query", "Delete Queue", "Delete User", "Delete Version", "Execute Query", "Generic Import", "Import", "Insert Page", "Insert Version", "License Server", "Login", "Logout", "Migration", "Modify Anno Group", "Modify Application", "Modify Group", "Modify Index", "Modify Query", "Modify User", "New Document", "New Index", "OCR Page", "ODMA", "Open Page", "Reason Code Display", "Reason Code Email", "Reason Code Export", "Reason Code Print", "Reason Code Required", "Retention Job", "RM Retention", "RM Transfer", "Save Query"})
        Me.lstEvents.Location = New System.Drawing.Point(3, 2)
        Me.lstEvents.MultiColumn = True
        Me.lstEvents.Name = "lstEvents"
        Me.lstEvents.Size = New System.Drawing.Size(592, 169)
        Me.lstEvents.Sorted = True
        Me.lstEvents.TabIndex = 0
        '
        'optAllUsers
        '
        Me.optAllUsers.AutoSize = True
        Me.optAllUsers.Location = New System.Drawing.Point(9, 178)
        Me.optAllUsers.Name = "optAllUsers"
        Me.optAllUsers.Size = New System.Drawing.Size(37, 17)
        Me.optAllUsers.TabIndex = 2
        Me.optAllUsers.Text = "All"
        Me.optAllUsers.UseVisualStyleBackColor = True
        '
        'lstUsers
        '
        Me.lstUsers.ColumnWidth = 200
        Me.lstUsers.FormattingEnabled = True
        Me.lstUsers.Location = New System.Drawing.Point(3, 3)
        Me.lstUsers.MultiColumn = True
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.Size = New System.Drawing.Size(591, 169)
        Me.lstUsers.Sorted = True
        Me.lstUsers.TabIndex = 0
        '
        'optAllGroups
        '
        Me.optAllGroups.AutoSize = True
        Me.optAllGroups.Location = New System.Drawing.Point(9, 179)
        Me.optAllGroups.Name = "optAllGroups"
        Me.optAllGroups.Size = New System.Drawing.Size(37, 17)
        Me.optAllGroups.TabIndex = 2
        Me.optAllGroups.Text = "All"
        Me.optAllGroups.UseVisualStyleBackColor = True
        '
        'lstGroups
        '
        Me.lstGroups.ColumnWidth = 200
        Me.lstGroups.FormattingEnabled = True
        Me.lstGroups.Location = New System.Drawing.Point(3, 3)
        Me.lstGroups.MultiColumn = True
        Me.lstGroups.Name = "lstGroups"
        Me.lstGroups.Size = New System.Drawing.Size(595, 169)
        Me.lstGroups.Sorted = True
        Me.lstGroups.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optShowTable)
        Me.GroupBox4.Controls.Add(Me.optAsReport)
        Me.GroupBox4.Controls.Add(Me.pnlChartProperties)
        Me.GroupBox4.Controls.Add(Me.optShowChart)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 308)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(329, 150)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Report Type"
        '
        'optShowTable
        '
        Me.optShowTable.AutoSize = True
        Me.optShowTable.Location = New System.Drawing.Point(85, 18)
        Me.optShowTable.Name = "optShowTable"
        Me.optShowTable.Size = New System.Drawing.Size(78, 17)
        Me.optShowTable.TabIndex = 5
        Me.optShowTable.TabStop = True
        Me.optShowTable.Text = "Data Table"
        Me.optShowTable.UseVisualStyleBackColor = True
        '
        'optAsReport
        '
        Me.optAsReport.AutoSize = True
        Me.optAsReport.Location = New System.Drawing.Point(12, 18)
        Me.optAsReport.Name = "optAsReport"
        Me.optAsReport.Size = New System.Drawing.Size(57, 17)
        Me.optAsReport.TabIndex = 4
        Me.optAsReport.TabStop = True
        Me.optAsReport.Text = "Report"
        Me.optAsReport.UseVisualStyleBackColor = True
        '
        'pnlChartProperties
        '
        Me.pnlChartProperties.Controls.Add(Me.Label6)
        Me.pnlChartProperties.Controls.Add(Me.txtYDateItem)
        Me.pnlChartProperties.Controls.Add(Me.Label5)
        Me.pnlChartProperties.Controls.Add(Me.txtXDataItem)
        Me.pnlChartProperties.Controls.Add(Me.Label3)
        Me.pnlChartProperties.Controls.Add(Me.txtChartType)
        Me.pnlChartProperties.Location = New System.Drawing.Point(9, 43)
        Me.pnlChartProperties.Name = "pnlChartProperties"
        Me.pnlChartProperties.Size = New System.Drawing.Size(314, 84)
        Me.pnlChartProperties.TabIndex = 2
        Me.pnlChartProperties.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Y Data Item:"
        '
        'txtYDateItem
        '
        Me.txtYDateItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtYDateItem.FormattingEnabled = True
        Me.txtYDateItem.Items.AddRange(New Object() {"Event", "User", "Count", "Time"})
        Me.txtYDateItem.Location = New System.Drawing.Point(76, 57)
        Me.txtYDateItem.Name = "txtYDateItem"
        Me.txtYDateItem.Size = New System.Drawing.Size(112, 21)
        Me.txtYDateItem.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "X Data Item:"
        '
        'txtXDataItem
        '
        Me.txtXDataItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtXDataItem.FormattingEnabled = True
        Me.txtXDataItem.Items.AddRange(New Object() {"Event", "User", "Count", "Time"})
        Me.txtXDataItem.Location = New System.Drawing.Point(76, 30)
        Me.txtXDataItem.Name = "txtXDataItem"
        Me.txtXDataItem.Size = New System.Drawing.Size(112, 21)
        Me.txtXDataItem.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Chart Type:"
        '
        'txtChartType
        '
        Me.txtChartType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtChartType.FormattingEnabled = True
        Me.txtChartType.Items.AddRange(New Object() {"Point", "FastPoint", "Bubble", "Line", "Spline", "StepLine", "FastLine", "Bar", "StackedBar", "StackedBar100", "Column", "StackedColumn", "StackedColumn100", "Area", "SplineArea", "StackedArea", "StackedArea100", "Pie", "Doughnut", "Stock", "Candlestick", "Range", "SplineRange", "RangeBar", "RangeColumn", "Radar", "Polar", "ErrorBar", "BoxPlot", "Renko", "ThreeLineBreak", "Kagi", "PointAndFigure", "Funnel", "Pyramid"})
        Me.txtChartType.Location = New System.Drawing.Point(76, 3)
        Me.txtChartType.Name = "txtChartType"
        Me.txtChartType.Size = New System.Drawing.Size(234, 21)
        Me.txtChartType.TabIndex = 1
        '
        'optShowChart
        '
        Me.optShowChart.AutoSize = True
        Me.optShowChart.Location = New System.Drawing.Point(217, 19)
        Me.optShowChart.Name = "optShowChart"
        Me.optShowChart.Size = New System.Drawing.Size(81, 17)
        Me.optShowChart.TabIndex = 1
        Me.optShowChart.Text = "Show Chart"
        Me.optShowChart.UseVisualStyleBackColor = True
        Me.optShowChart.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Report Name:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(97, 6)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(328, 20)
        Me.TextBox1.TabIndex = 14
        '
        'pnlReportBreakdown
        '
        Me.pnlReportBreakdown.Controls.Add(Me.optGroup_AppEvent)
        Me.pnlReportBreakdown.Controls.Add(Me.optGroup_AppUser)
        Me.pnlReportBreakdown.Controls.Add(Me.optGroup_EventApp)
        Me.pnlReportBreakdown.Controls.Add(Me.optGroup_EventUser)
        Me.pnlReportBreakdown.Controls.Add(Me.optGroup_UserEvent)
        Me.pnlReportBreakdown.Controls.Add(Me.optGroup_UserApp)
        Me.pnlReportBreakdown.Controls.Add(Me.optGroup_None)
        Me.pnlReportBreakdown.Location = New System.Drawing.Point(354, 308)
        Me.pnlReportBreakdown.Name = "pnlReportBreakdown"
        Me.pnlReportBreakdown.Size = New System.Drawing.Size(276, 131)
        Me.pnlReportBreakdown.TabIndex = 15
        Me.pnlReportBreakdown.TabStop = False
        Me.pnlReportBreakdown.Text = "Grouping"
        '
        'optGroup_AppEvent
        '
        Me.optGroup_AppEvent.AutoSize = True
        Me.optGroup_AppEvent.Location = New System.Drawing.Point(15, 43)
        Me.optGroup_AppEvent.Name = "optGroup_AppEvent"
        Me.optGroup_AppEvent.Size = New System.Drawing.Size(132, 17)
        Me.optGroup_AppEvent.TabIndex = 22
        Me.optGroup_AppEvent.Text = "Application than Event"
        Me.optGroup_AppEvent.UseVisualStyleBackColor = True
        '
        'optGroup_AppUser
        '
        Me.optGroup_AppUser.AutoSize = True
        Me.optGroup_AppUser.Location = New System.Drawing.Point(15, 20)
        Me.optGroup_AppUser.Name = "optGroup_AppUser"
        Me.optGroup_AppUser.Size = New System.Drawing.Size(126, 17)
        Me.optGroup_AppUser.TabIndex = 21
        Me.optGroup_AppUser.Text = "Application than User"
        Me.optGroup_AppUser.UseVisualStyleBackColor = True
        '
        'optGroup_EventApp
        '
        Me.optGroup_EventApp.AutoSize = True
        Me.optGroup_EventApp.Location = New System.Drawing.Point(15, 66)
        Me.optGroup_EventApp.Name = "optGroup_EventApp"
        Me.optGroup_EventApp.Size = New System.Drawing.Size(132, 17)
        Me.optGroup_EventApp.TabIndex = 20
        Me.optGroup_EventApp.Text = "Event than Application"
        Me.optGroup_EventApp.UseVisualStyleBackColor = True
        '
        'optGroup_EventUser
        '
        Me.optGroup_EventUser.AutoSize = True
        Me.optGroup_EventUser.Location = New System.Drawing.Point(165, 43)
        Me.optGroup_EventUser.Name = "optGroup_EventUser"
        Me.optGroup_EventUser.Size = New System.Drawing.Size(102, 17)
        Me.optGroup_EventUser.TabIndex = 3
        Me.optGroup_EventUser.Text = "Event than User"
        Me.optGroup_EventUser.UseVisualStyleBackColor = True
        '
        'optGroup_UserEvent
        '
        Me.optGroup_UserEvent.AutoSize = True
        Me.optGroup_UserEvent.Location = New System.Drawing.Point(165, 18)
        Me.optGroup_UserEvent.Name = "optGroup_UserEvent"
        Me.optGroup_UserEvent.Size = New System.Drawing.Size(102, 17)
        Me.optGroup_UserEvent.TabIndex = 2
        Me.optGroup_UserEvent.Text = "User than Event"
        Me.optGroup_UserEvent.UseVisualStyleBackColor = True
        '
        'optGroup_UserApp
        '
        Me.optGroup_UserApp.AutoSize = True
        Me.optGroup_UserApp.Location = New System.Drawing.Point(15, 89)
        Me.optGroup_UserApp.Name = "optGroup_UserApp"
        Me.optGroup_UserApp.Size = New System.Drawing.Size(126, 17)
        Me.optGroup_UserApp.TabIndex = 1
        Me.optGroup_UserApp.Text = "User than Application"
        Me.optGroup_UserApp.UseVisualStyleBackColor = True
        '
        'optGroup_None
        '
        Me.optGroup_None.AutoSize = True
        Me.optGroup_None.Checked = True
        Me.optGroup_None.Location = New System.Drawing.Point(165, 66)
        Me.optGroup_None.Name = "optGroup_None"
        Me.optGroup_None.Size = New System.Drawing.Size(91, 17)
        Me.optGroup_None.TabIndex = 0
        Me.optGroup_None.TabStop = True
        Me.optGroup_None.Text = "Do Not Group"
        Me.optGroup_None.UseVisualStyleBackColor = True
        '
        'pnlFixedDates
        '
        Me.pnlFixedDates.Controls.Add(Me.Label1)
        Me.pnlFixedDates.Controls.Add(Me.DateTimePicker1)
        Me.pnlFixedDates.Controls.Add(Me.Label2)
        Me.pnlFixedDates.Controls.Add(Me.DateTimePicker2)
        Me.pnlFixedDates.Location = New System.Drawing.Point(152, 39)
        Me.pnlFixedDates.Name = "pnlFixedDates"
        Me.pnlFixedDates.Size = New System.Drawing.Size(428, 27)
        Me.pnlFixedDates.TabIndex = 16
        '
        'optUseFixedDates
        '
        Me.optUseFixedDates.AutoSize = True
        Me.optUseFixedDates.Checked = True
        Me.optUseFixedDates.Location = New System.Drawing.Point(12, 32)
        Me.optUseFixedDates.Name = "optUseFixedDates"
        Me.optUseFixedDates.Size = New System.Drawing.Size(111, 17)
        Me.optUseFixedDates.TabIndex = 17
        Me.optUseFixedDates.TabStop = True
        Me.optUseFixedDates.Text = "Fixed Date Range"
        Me.optUseFixedDates.UseVisualStyleBackColor = True
        '
        'optUseTimespan
        '
        Me.optUseTimespan.AutoSize = True
        Me.optUseTimespan.Location = New System.Drawing.Point(12, 51)
        Me.optUseTimespan.Name = "optUseTimespan"
        Me.optUseTimespan.Size = New System.Drawing.Size(98, 17)
        Me.optUseTimespan.TabIndex = 18
        Me.optUseTimespan.Text = "Use Time Span"
        Me.optUseTimespan.UseVisualStyleBackColor = True
        '
        'pnlTimeSpan
        '
        Me.pnlTimeSpan.Controls.Add(Me.TimeSpanSelector1)
        Me.pnlTimeSpan.Controls.Add(Me.Label7)
        Me.pnlTimeSpan.Location = New System.Drawing.Point(152, 39)
        Me.pnlTimeSpan.Name = "pnlTimeSpan"
        Me.pnlTimeSpan.Size = New System.Drawing.Size(428, 29)
        Me.pnlTimeSpan.TabIndex = 19
        Me.pnlTimeSpan.Visible = False
        '
        'TimeSpanSelector1
        '
        Me.TimeSpanSelector1.Location = New System.Drawing.Point(193, 3)
        Me.TimeSpanSelector1.Name = "TimeSpanSelector1"
        Me.TimeSpanSelector1.ShowFriendlyText = True
        Me.TimeSpanSelector1.ShowHours = True
        Me.TimeSpanSelector1.ShowMinutes = True
        Me.TimeSpanSelector1.ShowSeconds = False
        Me.TimeSpanSelector1.ShowYears = False
        Me.TimeSpanSelector1.Size = New System.Drawing.Size(223, 20)
        Me.TimeSpanSelector1.TabIndex = 1
        Me.TimeSpanSelector1.TimeSpan = System.TimeSpan.Parse("00:00:00")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(173, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Timespan since end of current day:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 74)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(609, 228)
        Me.TabControl1.TabIndex = 20
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.optAllEvents)
        Me.TabPage1.Controls.Add(Me.lstEvents)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(601, 202)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Events to Include"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.optAllUsers)
        Me.TabPage2.Controls.Add(Me.lstUsers)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(601, 202)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Users to Include"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.optAllGroups)
        Me.TabPage3.Controls.Add(Me.lstGroups)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(601, 202)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Groups to Include"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.optAllApplications)
        Me.TabPage4.Controls.Add(Me.lstApplications)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(601, 202)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Applications to Include"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'optAllApplications
        '
        Me.optAllApplications.AutoSize = True
        Me.optAllApplications.Location = New System.Drawing.Point(9, 181)
        Me.optAllApplications.Name = "optAllApplications"
        Me.optAllApplications.Size = New System.Drawing.Size(37, 17)
        Me.optAllApplications.TabIndex = 4
        Me.optAllApplications.Text = "All"
        Me.optAllApplications.UseVisualStyleBackColor = True
        '
        'lstApplications
        '
        Me.lstApplications.ColumnWidth = 200
        Me.lstApplications.FormattingEnabled = True
        Me.lstApplications.Location = New System.Drawing.Point(3, 5)
        Me.lstApplications.MultiColumn = True
        Me.lstApplications.Name = "lstApplications"
        Me.lstApplications.Size = New System.Drawing.Size(595, 169)
        Me.lstApplications.Sorted = True
        Me.lstApplications.TabIndex = 3
        '
        'frmReportProperties
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(636, 503)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.optUseTimespan)
        Me.Controls.Add(Me.optUseFixedDates)
        Me.Controls.Add(Me.pnlReportBreakdown)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.pnlTimeSpan)
        Me.Controls.Add(Me.pnlFixedDates)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Groups to Include"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.pnlChartProperties.ResumeLayout(False)
        Me.pnlChartProperties.PerformLayout()
        Me.pnlReportBreakdown.ResumeLayout(False)
        Me.pnlReportBreakdown.PerformLayout()
        Me.pnlFixedDates.ResumeLayout(False)
        Me.pnlFixedDates.PerformLayout()
        Me.pnlTimeSpan.ResumeLayout(False)
        Me.pnlTimeSpan.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstEvents As System.Windows.Forms.CheckedListBox
    Friend WithEvents optAllEvents As System.Windows.Forms.CheckBox
    Friend WithEvents optAllUsers As System.Windows.Forms.CheckBox
    Friend WithEvents lstUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents optAllGroups As System.Windows.Forms.CheckBox
    Friend WithEvents lstGroups As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtChartType As System.Windows.Forms.ComboBox
    Friend WithEvents optShowChart As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents pnlReportBreakdown As System.Windows.Forms.GroupBox
    Friend WithEvents optGroup_UserEvent As System.Windows.Forms.RadioButton
    Friend WithEvents optGroup_UserApp As System.Windows.Forms.RadioButton
    Friend WithEvents optGroup_None As System.Windows.Forms.RadioButton
    Friend WithEvents pnlChartProperties As System.Windows.Forms.Panel
    Friend WithEvents optGroup_EventUser As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtYDateItem As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtXDataItem As System.Windows.Forms.ComboBox
    Friend WithEvents pnlFixedDates As System.Windows.Forms.Panel
    Friend WithEvents optUseFixedDates As System.Windows.Forms.RadioButton
    Friend WithEvents optUseTimespan As System.Windows.Forms.RadioButton
    Friend WithEvents pnlTimeSpan As System.Windows.Forms.Panel
    Friend WithEvents TimeSpanSelector1 As TimeSpanSelector.TimeSpanSelector
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents optGroup_AppEvent As System.Windows.Forms.RadioButton
    Friend WithEvents optGroup_AppUser As System.Windows.Forms.RadioButton
    Friend WithEvents optGroup_EventApp As System.Windows.Forms.RadioButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents optAllApplications As System.Windows.Forms.CheckBox
    Friend WithEvents lstApplications As System.Windows.Forms.CheckedListBox
    Friend WithEvents optShowTable As System.Windows.Forms.RadioButton
    Friend WithEvents optAsReport As System.Windows.Forms.RadioButton

End Class
