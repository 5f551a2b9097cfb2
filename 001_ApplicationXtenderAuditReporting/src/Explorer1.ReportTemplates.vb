' Keeps user-defined report templates. A properties dialog edits one ReportData, two menu handlers
' create or edit entries in _Reports, and the templates persist in reports.data beside the
' executable. ShowReportProperties copies a template into the dialog, turning stored IDs into the
' names its lists show. On OK it copies the choices back, turning names into IDs again. After
' either handler accepts a change, it rebuilds the tree with LoadTree and rewrites the file with
' SaveReports. LoadReports reads the same line format back, so the keys and value formats in the
' save and load methods must stay in step.
Imports System.IO
Imports Microsoft.Reporting.WinForms
Imports System.Data.SqlClient

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

#Region "Load/Save Reports"
    ''' <summary>
    ''' Returns True when the dialog is confirmed with OK, and then tmpReport (passed ByRef) holds
    ''' the edited values. On Cancel it returns False, and tmpReport is left as it was passed in,
    ''' because nothing is written to it before the OK check.
    ''' </summary>
    Private Function ShowReportProperties(ByRef tmpReport As ReportData) As Boolean
        ' Using disposes the dialog on every way out, including both Return statements inside the
        ' block.
        Using dlgProps As New frmReportProperties

        'Populate our filters
        For Each s As String In _UserNamesToId.Keys
            dlgProps.lstUsers.Items.Add(s)
        Next
        For Each s As String In _GroupNamesToId.Keys
            dlgProps.lstGroups.Items.Add(s)
        Next
        For Each s As String In _AppNamesToID.Keys
            dlgProps.lstApplications.Items.Add(s)
        Next

        dlgProps.TextBox1.Text = tmpReport.Name
        ' The two date options mirror FixedDates: False selects the rolling time span and True
        ' selects the two date pickers.
        dlgProps.optUseTimespan.Checked = Not tmpReport.FixedDates
        dlgProps.optUseFixedDates.Checked = tmpReport.FixedDates

        dlgProps.TimeSpanSelector1.TimeSpan = tmpReport.TimeSpan

        dlgProps.txtChartType.Text = ChartTypeIDToName(tmpReport.GraphType)
        dlgProps.txtXDataItem.Text = tmpReport.XDataItem
        dlgProps.txtYDateItem.Text = tmpReport.YDateItem

        dlgProps.optAsReport.Checked = tmpReport.ShowReport
        dlgProps.DateTimePicker1.Value = tmpReport.StartDate
        dlgProps.DateTimePicker2.Value = tmpReport.EndDate

        dlgProps.optShowChart.Checked = tmpReport.ShowGraph
        dlgProps.optShowTable.Checked = tmpReport.ShowDetails
        ' Two pairs are cross-wired: GroupType.UserEvent checks optGroup_EventUser, and
        ' GroupType.EventUser checks optGroup_UserEvent. The mapping after OK swaps them back the
        ' same way, so a value survives a round trip only while both blocks are changed together.
        Select Case tmpReport.GroupingType
            Case GroupType.None
                dlgProps.optGroup_None.Checked = True
            Case GroupType.ApplicationEvent
                dlgProps.optGroup_AppEvent.Checked = True
            Case GroupType.ApplicationUser
                dlgProps.optGroup_AppUser.Checked = True
            Case GroupType.EventApplication
                dlgProps.optGroup_EventApp.Checked = True
            Case GroupType.UserEvent
                dlgProps.optGroup_EventUser.Checked = True
            Case GroupType.UserApplication
                dlgProps.optGroup_UserApp.Checked = True
            Case GroupType.EventUser
                dlgProps.optGroup_UserEvent.Checked = True
        End Select

        'Set our events
        If tmpReport.EventsToInclude Is Nothing OrElse tmpReport.EventsToInclude.Count = 0 Then
            dlgProps.optAllEvents.Checked = True
        Else
            dlgProps.optAllEvents.Checked = False
            For Each EventId As Integer In tmpReport.EventsToInclude
                Dim EventName As String = EventNameByID(EventId)
                For i As Integer = 0 To dlgProps.lstEvents.Items.Count - 1
                    If dlgProps.lstEvents.Items.Item(i) = EventName Then
                        dlgProps.lstEvents.SetItemChecked(i, True)
                        Exit For
                    End If
                Next
            Next
        End If

        If tmpReport.ApplicationsToInclude Is Nothing OrElse tmpReport.ApplicationsToInclude.Count = 0 Then
            dlgProps.optAllApplications.Checked = True
        Else
            dlgProps.optAllApplications.Checked = False
            ' Applications are stored by name, so each one is compared with the list items
            ' directly, with no lookup.
            For Each AppId As String In tmpReport.ApplicationsToInclude
                For i As Integer = 0 To dlgProps.lstApplications.Items.Count - 1
                    If dlgProps.lstApplications.Items.Item(i) = AppId Then
                        dlgProps.lstApplications.SetItemChecked(i, True)
                        Exit For
                    End If
                Next
            Next
        End If

        If tmpReport.UserIDsToInclude Is Nothing OrElse tmpReport.UserIDsToInclude.Count = 0 Then
            dlgProps.optAllUsers.Checked = True
        Else
            dlgProps.optAllUsers.Checked = False
            For Each UserId As Integer In tmpReport.UserIDsToInclude
                ' The user map is keyed by the ID's string form, so ID 12 is looked up as "12".
                Dim UserName As String = _UserIdsToName.Item(UserId.ToString)
                For i As Integer = 0 To dlgProps.lstUsers.Items.Count - 1
                    If dlgProps.lstUsers.Items.Item(i) = UserName Then
                        dlgProps.lstUsers.SetItemChecked(i, True)
                        Exit For
                    End If
                Next
            Next
        End If

        If tmpReport.GroupsToInclude Is Nothing OrElse tmpReport.GroupsToInclude.Count = 0 Then
            dlgProps.optAllGroups.Checked = True
        Else
            dlgProps.optAllGroups.Checked = False
            For Each GroupId As Integer In tmpReport.GroupsToInclude
                ' Groups use the same string-keyed lookup as users.
                Dim GroupName As String = _GroupIdsToName.Item(GroupId.ToString)
                For i As Integer = 0 To dlgProps.lstGroups.Items.Count - 1
                    If dlgProps.lstGroups.Items.Item(i) = GroupName Then
                        dlgProps.lstGroups.SetItemChecked(i, True)
                        Exit For
                    End If
                Next
            Next
        End If

        'process
        If dlgProps.ShowDialog = DialogResult.OK Then
            ' Values are copied back into tmpReport only on this OK branch.
            tmpReport.Name = dlgProps.TextBox1.Text
            tmpReport.GraphType = ChartNameToTypeID(dlgProps.txtChartType.Text)
            tmpReport.ShowDetails = dlgProps.optShowTable.Checked
            tmpReport.ShowGraph = dlgProps.optShowChart.Checked
            tmpReport.ShowReport = dlgProps.optAsReport.Checked
            tmpReport.XDataItem = dlgProps.txtXDataItem.Text
            tmpReport.YDateItem = dlgProps.txtYDateItem.Text

            ' With All checked the filter becomes Nothing; otherwise a new list is built from the
            ' checked items. If All is unchecked and nothing is ticked, the list is empty, which
            ' this dialog and SaveReports treat the same as All.
            If dlgProps.optAllEvents.Checked Then
                tmpReport.EventsToInclude = Nothing
            Else
                tmpReport.EventsToInclude = New List(Of Integer)
                For Each eventName As String In dlgProps.lstEvents.CheckedItems
                    ' Checked event names are turned back into IDs, the reverse of the
                    ' EventNameByID lookup used when filling the list.
                    tmpReport.EventsToInclude.Add(CInt(EventIDByName(eventName)))
                Next
            End If

            If dlgProps.optAllGroups.Checked Then
                tmpReport.GroupsToInclude = Nothing
            Else
                tmpReport.GroupsToInclude = New List(Of Integer)
                For Each strGroup As String In dlgProps.lstGroups.CheckedItems
                    ' The group list was filled from these same keys, so each checked name has an
                    ' entry here.
                    tmpReport.GroupsToInclude.Add(_GroupNamesToId(strGroup))
                Next
            End If

            If dlgProps.optAllApplications.Checked Then
                tmpReport.ApplicationsToInclude = Nothing
            Else
                tmpReport.ApplicationsToInclude = New List(Of String)
                For Each strApp As String In dlgProps.lstApplications.CheckedItems
                    ' Applications are saved as their display names, matching how they are
                    ' compared when the dialog is filled.
                    tmpReport.ApplicationsToInclude.Add(strApp)

                Next
            End If

            If dlgProps.optAllUsers.Checked Then
                tmpReport.UserIDsToInclude = Nothing
            Else
                tmpReport.UserIDsToInclude = New List(Of Integer)
                For Each strUser As String In dlgProps.lstUsers.CheckedItems
                    tmpReport.UserIDsToInclude.Add(_UserNamesToId(strUser))
                Next
            End If

            ' Both the pickers and the time span are stored whichever option is chosen; FixedDates
            ' decides which of them applies.
            tmpReport.StartDate = dlgProps.DateTimePicker1.Value
            tmpReport.EndDate = dlgProps.DateTimePicker2.Value
            tmpReport.TimeSpan = dlgProps.TimeSpanSelector1.TimeSpan
            tmpReport.FixedDates = dlgProps.optUseFixedDates.Checked

            If dlgProps.optGroup_None.Checked Then
                tmpReport.GroupingType = GroupType.None
            ElseIf dlgProps.optGroup_EventUser.Checked Then
                tmpReport.GroupingType = GroupType.UserEvent
            ElseIf dlgProps.optGroup_AppEvent.Checked Then
                tmpReport.GroupingType = GroupType.ApplicationEvent
            ElseIf dlgProps.optGroup_AppUser.Checked Then
                tmpReport.GroupingType = GroupType.ApplicationUser
            ElseIf dlgProps.optGroup_EventApp.Checked Then
                tmpReport.GroupingType = GroupType.EventApplication
            ElseIf dlgProps.optGroup_UserApp.Checked Then
                tmpReport.GroupingType = GroupType.UserApplication
            ElseIf dlgProps.optGroup_UserEvent.Checked Then
                tmpReport.GroupingType = GroupType.EventUser
            Else
                ' Falls back to None when no grouping option is checked.
                tmpReport.GroupingType = GroupType.None
            End If

            ' Choosing Yes runs the report before this method returns. When an existing template
            ' is edited, it therefore runs before the caller replaces the entry in _Reports and
            ' saves the file.
            If MsgBox("Do you wish to run this report now?", vbYesNo) = MsgBoxResult.Yes Then
                Me._CurrentReport = tmpReport
                ShowUserReport(tmpReport)
            End If


            ' True means the edits were accepted, whether or not the report was run.
            Return True
        Else
            'Canceled 
            Return False
        End If
        End Using

    End Function


    ''' <summary>
    ''' Finds the template whose ID, as text, equals the Name of the selected node. A node whose
    ''' Name matches no ID, such as a folder, opens nothing.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        If Me.TreeView.SelectedNode Is Nothing Then Exit Sub

        For i As Int16 = 0 To _Reports.Count - 1
            Dim DBItem As ReportData = _Reports(i)
            If DBItem.ID.ToString = Me.TreeView.SelectedNode.Name Then
                ' HoldItem keeps the entry as taken from _Reports. That entry is removed and the
                ' edited DBItem is added, which moves the template to the end of the list.
                Dim HoldItem As ReportData = DBItem
                ' On Cancel the loop goes on, and any later report with the same ID is offered
                ' next.
                If Me.ShowReportProperties(DBItem) Then
                    Me._Reports.Remove(HoldItem)
                    Me._Reports.Add(DBItem)
                    Me.LoadTree()
                    MsgBox("Your report properties have been updated.")
                    ' The confirmation appears before the file is written, so a save failure
                    ' message would follow it.
                    SaveReports()
                    Exit For
                End If
            End If
        Next
    End Sub

    ' New Report Template: a user template in the selected user folder, kept once the properties are confirmed.
    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' The new ID becomes the highest existing ID plus one. For example, IDs 3, 7 and 5 give 4,
        ' then 8, then 8 stays, so the new template gets 8.
        Dim tmpReport As New ReportData
        For Each rptItem As ReportData In _Reports
            If rptItem.ID >= tmpReport.ID Then tmpReport.ID = rptItem.ID + 1
        Next
        tmpReport.IsSystemReport = False
        ' New templates default to yesterday through today, shown as a table.
        tmpReport.StartDate = Now.Date.AddDays(-1)
        tmpReport.EndDate = Now.Date
        tmpReport.ShowDetails = True
        Dim Folder As TreeNode = TreeView.SelectedNode
        ' Nodes named "F" are folders. A selected report node is replaced by its parent, so the
        ' new template lands beside it. A top-level node has no parent, which leaves no folder.
        If Folder IsNot Nothing AndAlso Folder.Name <> "F" Then Folder = Folder.Parent
        ' Templates are never placed under Built In Reports, and TreeFolder stays unset there.
        If Folder IsNot Nothing AndAlso Not Folder.FullPath.StartsWith("Built In Reports") Then tmpReport.TreeFolder = Folder.FullPath
        If ShowReportProperties(tmpReport) Then
            _Reports.Add(tmpReport)
            LoadTree()
            SaveReports()
        End If
    End Sub

    ''' <summary>
    ''' Overwrites reports.data with one block per user template. Each block starts with a
    ''' ReportName line, which LoadReports uses to start a new report. Each filter is written as one
    ''' line per ID or name, or as a single Include All line.
    ''' </summary>
    Private Sub SaveReports()
        'Open another text file for output of reportdata
        Dim objWriter As StreamWriter = Nothing
        Try
            ' TrimEnd keeps the path from getting a doubled backslash when the directory already
            ' ends in one.
            objWriter = New StreamWriter(My.Application.Info.DirectoryPath.TrimEnd("\") & "\reports.data", False)

            For Each rptItem As ReportData In _Reports
                ' System reports are skipped, so only user templates reach the file.
                If Not rptItem.IsSystemReport Then
                    objWriter.WriteLine("ReportName:" & rptItem.Name)
                    objWriter.WriteLine("ShowReport:" & rptItem.ShowReport)
                    objWriter.WriteLine("ShowGraph:" & rptItem.ShowGraph)
                    objWriter.WriteLine("ShowDetails:" & rptItem.ShowDetails)
                    ' TreeFolder is written only when it is non-empty; otherwise the loaded report
                    ' keeps its default.
                    If rptItem.TreeFolder IsNot Nothing AndAlso rptItem.TreeFolder.Length > 0 Then
                        objWriter.WriteLine("TreeFolder:" & rptItem.TreeFolder.ToString)
                    End If
                    ' Dates are written through VB's implicit string conversion, and LoadReports
                    ' converts the text back the same implicit way.
                    objWriter.WriteLine("EndDate:" & rptItem.EndDate)
                    objWriter.WriteLine("FixedDates:" & rptItem.FixedDates)
                    ' Grouping is stored as the enum's integer value, so renumbering GroupType
                    ' would change the meaning of saved files.
                    objWriter.WriteLine("ReportGrouping:" & CInt(rptItem.GroupingType).ToString)
                    objWriter.WriteLine("GraphType:" & rptItem.GraphType.ToString)
                    objWriter.WriteLine("StartDate:" & rptItem.StartDate)
                    objWriter.WriteLine("TimeSpan:" & rptItem.TimeSpan.ToString)
                    objWriter.WriteLine("XDataItem:" & rptItem.XDataItem)
                    ' The key is spelled YDataItem although the field is YDateItem; LoadReports
                    ' matches YDATAITEM.
                    objWriter.WriteLine("YDataItem:" & rptItem.YDateItem)

                    ' An empty or missing list is saved as Include All, the same convention the
                    ' dialog uses.
                    If rptItem.EventsToInclude Is Nothing OrElse rptItem.EventsToInclude.Count = 0 Then
                        objWriter.WriteLine("Include All Events")
                    Else
                        For Each EventId As Integer In rptItem.EventsToInclude
                            objWriter.WriteLine("Event:" & EventId.ToString)
                        Next
                    End If

                    If rptItem.UserIDsToInclude Is Nothing OrElse rptItem.UserIDsToInclude.Count = 0 Then
                        objWriter.WriteLine("Include All Users")
                    Else
                        For Each UserID As Integer In rptItem.UserIDsToInclude
                            objWriter.WriteLine("UserID:" & UserID.ToString)
                        Next
                    End If

                    If rptItem.GroupsToInclude Is Nothing OrElse rptItem.GroupsToInclude.Count = 0 Then
                        objWriter.WriteLine("Include All Groups")
                    Else
                        For Each GroupId As Integer In rptItem.GroupsToInclude
                            objWriter.WriteLine("GroupId:" & GroupId.ToString)
                        Next
                    End If

                    If rptItem.ApplicationsToInclude Is Nothing OrElse rptItem.ApplicationsToInclude.Count = 0 Then
                        objWriter.WriteLine("Include All Applications")
                    Else
                        For Each AppName As String In rptItem.ApplicationsToInclude
                            objWriter.WriteLine("Application:" & AppName)
                        Next
                    End If

                End If
            Next

        Catch ex As Exception
            ' Errors are shown to the user rather than rethrown. The Finally block still disposes
            ' the writer.
            MsgBox("Failed to save reports. Description: " & ex.Message)
        Finally
            If objWriter IsNot Nothing Then objWriter.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Appends user templates from reports.data to _Reports and does nothing if the file is absent.
    ''' Keys are compared in upper case, so their case in the file does not matter. Lines with
    ''' unknown keys are ignored because the Select Case has no Case Else.
    ''' </summary>
    Private Sub LoadReports()
        If Not File.Exists(My.Application.Info.DirectoryPath.TrimEnd("\") & "\reports.data") Then Exit Sub
        Dim tmpReport As ReportData

        Dim objStream As StreamReader = Nothing
        Dim strCurrentLine As String
        Dim strData As String()
        Dim strType As String
        Try
            objStream = New StreamReader(My.Application.Info.DirectoryPath.TrimEnd("\") & "\reports.data")
            Do While Not objStream.EndOfStream
                strCurrentLine = objStream.ReadLine
                ' The split stops at the first colon, so values that contain colons stay whole:
                ' "TimeSpan:1.00:00:00" gives "TimeSpan" and "1.00:00:00".
                strData = strCurrentLine.Split(New Char() {":"c}, 2)
                ' A line without a colon, such as "Include All Events", yields a single element,
                ' and the whole line is used as the key.
                strType = strData(0).ToUpper
                Select Case strType
                    Case "REPORTNAME"
                        ' A Name of Nothing means no report has been started yet, as at the first
                        ' line. Otherwise the report being built is complete and is added before
                        ' the next one starts.
                        If Not tmpReport.Name Is Nothing Then
                            _Reports.Add(tmpReport)
                        End If
                        tmpReport = Nothing
                        ' The ID follows the reports already in _Reports (built-in reports hold 1 to 14).
                        tmpReport.ID = _Reports.Count + 1
                        tmpReport.Name = strData(1)
                        tmpReport.IsSystemReport = False
                    Case "ENDDATE"
                        ' The date text is converted back to a Date implicitly, matching how
                        ' SaveReports wrote it.
                        tmpReport.EndDate = strData(1)
                    Case "FIXEDDATES"
                        tmpReport.FixedDates = Boolean.Parse(strData(1))
                    Case "SHOWDETAILS"
                        tmpReport.ShowDetails = Boolean.Parse(strData(1))
                    Case "SHOWREPORT"
                        tmpReport.ShowReport = Boolean.Parse(strData(1))
                    Case "GRAPHTYPE"
                        tmpReport.GraphType = CInt(strData(1))
                    Case "SHOWGRAPH"
                        tmpReport.ShowGraph = Boolean.Parse(strData(1))
                    Case "REPORTGROUPING"
                        ' The stored integer is cast back to GroupType, the reverse of the CInt in
                        ' SaveReports.
                        tmpReport.GroupingType = CType(Integer.Parse(strData(1)), GroupType)
                    Case "TREEFOLDER"
                        tmpReport.TreeFolder = strData(1).Trim
                    Case "STARTDATE"
                        tmpReport.StartDate = strData(1)
                    Case "TIMESPAN"
                        tmpReport.TimeSpan = TimeSpan.Parse(strData(1))
                    Case "XDATAITEM"
                        tmpReport.XDataItem = strData(1)
                    Case "YDATAITEM"
                        tmpReport.YDateItem = strData(1)

                    ' Include All lines clear a filter. Each ID or name line creates the list on
                    ' first use and appends to it, so two Event lines give a two-item list.
                    Case "INCLUDE ALL EVENTS"
                        tmpReport.EventsToInclude = Nothing
                    Case "EVENT"
                        If tmpReport.EventsToInclude Is Nothing Then
                            tmpReport.EventsToInclude = New List(Of Integer)
                        End If
                        tmpReport.EventsToInclude.Add(CInt(strData(1)))

                    Case "INCLUDE ALL USERS"
                        tmpReport.UserIDsToInclude = Nothing
                    Case "USERID"
                        If tmpReport.UserIDsToInclude Is Nothing Then
                            tmpReport.UserIDsToInclude = New List(Of Integer)
                        End If
                        tmpReport.UserIDsToInclude.Add(CInt(strData(1)))

                    Case "INCLUDE ALL GROUPS"
                        tmpReport.GroupsToInclude = Nothing
                    Case "GROUPID"
                        If tmpReport.GroupsToInclude Is Nothing Then
                            tmpReport.GroupsToInclude = New List(Of Integer)
                        End If
                        tmpReport.GroupsToInclude.Add(CInt(strData(1)))

                    Case "INCLUDE ALL APPLICATIONS"
                        tmpReport.ApplicationsToInclude = Nothing
                    Case "APPLICATION"
                        If tmpReport.ApplicationsToInclude Is Nothing Then
                            tmpReport.ApplicationsToInclude = New List(Of String)
                        End If
                        tmpReport.ApplicationsToInclude.Add(strData(1))
                End Select

            Loop

            ' The last report has no following ReportName line to add it, so it is added here
            ' after the loop.
            If Not tmpReport.Name Is Nothing Then
                _Reports.Add(tmpReport)
            End If

        Catch ex As Exception
            ' Any parse error stops the load: reports already added stay in _Reports, and the one
            ' being read is dropped.
            MsgBox("Failed to load reports. Description: " & ex.Message)
        Finally
            If objStream IsNot Nothing Then objStream.Dispose()
        End Try

    End Sub

#End Region

End Class
