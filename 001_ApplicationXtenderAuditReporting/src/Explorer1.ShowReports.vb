' Builds and shows audit reports from the ae_audit table over the shared ADO connection _AdoCon,
' using _DbType and _DbScheme to shape each SQL string. ShowQuickReport reads every event in a
' date range into a DataTable and passes it to ShowReport, which loads an RDLC layout chosen by
' grouping type into ReportViewer1. ShowQuickStatusReport counts events per hour for the last 24
' hours into ListView1 through ShowReportData, and totals per event into Chart1 through
' ShowReportGraph. Long loops call Application.DoEvents so the cancel button can set the shared
' _CancelReport flag, which each loop polls so it can stop early and hide the progress panel.
Imports TimeSpanSelector
Imports System, System.IO, System.IO.Path
Imports Microsoft.Reporting.WinForms
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Merges two arrays. Array1 is copied whole, duplicates included, and items from Array2 are
    ''' added only if not already present, so {"a","a"} with {"a","b"} gives {"a","a","b"}.
    ''' </summary>
    Private Function CombineStringArrays(Array1() As String, Array2() As String) As String()
        Dim TheItemsList As New List(Of String)
        For Each TheItem As String In Array1
            TheItemsList.Add(TheItem)
        Next
        For Each TheItem As String In Array2
            If Not TheItemsList.Contains(TheItem) Then TheItemsList.Add(TheItem)
        Next
        Return TheItemsList.ToArray
    End Function

    ''' <summary>
    ''' Because _Report is passed ByRef, an EndDate filled in below is also seen by the caller. The
    ''' menu items enabled here are disabled again by ShowReport before the viewer renders.
    ''' </summary>
    Private Sub ShowQuickReport(ByRef _Report As ReportData)
        _CancelReport = False
        pbGeneratingReport.Value = 0
        pnlRunningReport.Visible = True
        pnlRunningReport.BringToFront()
        Application.DoEvents()
        PrintPreviewToolStripMenuItem.Enabled = True
        PrintToolStripMenuItem.Enabled = True
        ToolStripMenuItem6.Enabled = True
        ToolStripMenuItem5.Enabled = True
        Dim SQLQuery As String
        Dim _ADO_Recordset As New ADODB.Recordset

        'Create columns for table
        Dim MyTable As New DataTable("Events")
        MyTable.Columns.Add("eventid")
        MyTable.Columns.Add("tsstamp")
        MyTable.Columns.Add("wsname")
        MyTable.Columns.Add("docid")
        MyTable.Columns.Add("atdesc")
        MyTable.Columns.Add("fullnam")
        MyTable.Columns.Add("appname")

        Dim objnewrow As DataRow
        Dim ReportPtr As Short                    'To loop through report 
        ' A default or Date.MaxValue EndDate means the report has no end, so the current time is
        ' used instead.
        If Date.Compare(_Report.EndDate, Nothing) <> 0 AndAlso Date.Compare(_Report.EndDate, Date.MaxValue) <> 0 Then
        Else
            _Report.EndDate = DateAndTime.Now 'There isn't an end of the report. Use the current time
        End If

        'Calculate the time span and date span for the report.
        Dim lReportTimeSpanForReport As Long = Math.Abs(DateDiff(DateInterval.Hour, _Report.StartDate, _Report.EndDate))
        Dim lDaysToShowOnReportStage1 As Long = lReportTimeSpanForReport / 24
        pbGeneratingReport.Value = 0
        ' One progress step per hour in the span, plus one so the maximum is never zero when start
        ' and end fall in the same hour.
        pbGeneratingReport.Maximum = lReportTimeSpanForReport + 1

        SQLQuery = "SELECT EventID, tsstamp, wsname, docid, atdesc, usrid, appid from "
        If _DbScheme.Length > 0 Then
            SQLQuery = SQLQuery & _DbScheme & ".ae_audit"
        Else
            SQLQuery = SQLQuery & "ae_audit"
        End If
        ' Access needs date literals wrapped in #, while other databases take the timestamp as a
        ' quoted string.
        If _DbType = DBTypes.Access Then 'Using MS Access
            ' Both bounds are converted to UTC and cut to whole hours, so a start of 14:40 UTC
            ' becomes 14:00:00 and an end of 16:05 UTC becomes 16:59:59. The lower bound is
            ' strict, so rows stamped exactly at the start hour are left out.
            SQLQuery = SQLQuery & " where (tsstamp > #" & _Report.StartDate.ToUniversalTime.ToString("yyyy-MM-dd HH") & ":00:00# and tsstamp<=#" & _Report.EndDate.ToUniversalTime.ToString("yyyy-MM-dd HH") & ":59:59#)"
        Else 'Everything else 
            SQLQuery = SQLQuery & " where (tsstamp > '" & _Report.StartDate.ToUniversalTime.ToString("yyyy-MM-dd HH") & ":00:00' and tsstamp<='" & _Report.EndDate.ToUniversalTime.ToString("yyyy-MM-dd HH") & ":59:59')"
        End If
        _ADO_Recordset = _AdoCon.Execute(SQLQuery)

        If Not _ADO_Recordset.EOF Then
            ReportPtr = 0
            Do While Not (_ADO_Recordset.EOF)
                Try
                 'Add a row to the datatable for later reporting and exporting to excel or various other formats or for charts and stuff.
                    objnewrow = MyTable.Rows.Add
                    ' Columns are read by position in the SELECT order: EventID, tsstamp, wsname,
                    ' docid, atdesc, usrid, appid. The IDs in columns 0, 5 and 6 are turned into
                    ' display text before storing.
                    objnewrow.Item(0) = EventNameByID(CLng(_ADO_Recordset.Fields.Item(0).Value.ToString))
                    ' The query compares against UTC, so each stored timestamp is converted back
                    ' to local time for display.
                    objnewrow.Item(1) = Date.Parse(_ADO_Recordset.Fields.Item(1).Value).ToLocalTime()
                    objnewrow.Item(2) = _ADO_Recordset.Fields.Item(2).Value
                    objnewrow.Item(3) = _ADO_Recordset.Fields.Item(3).Value
                    ' Semicolon-separated parts of the description are put on separate lines in
                    ' the report.
                    objnewrow.Item(4) = _ADO_Recordset.Fields.Item(4).Value.ToString.Replace(";", vbCrLf)
                    objnewrow.Item(5) = _UserIdsToName(_ADO_Recordset.Fields.Item(5).Value.ToString)
                    objnewrow.Item(6) = _AppIDsToName(_ADO_Recordset.Fields.Item(6).Value.ToString)
                    _ADO_Recordset.MoveNext()
                    ' Lets the cancel button's click handler run and set _CancelReport, which is
                    ' checked right after.
                    Application.DoEvents()
                    If _CancelReport Then
                        _ADO_Recordset.Close()
                        pnlRunningReport.Visible = False
                        Exit Sub
                    End If
                    ' Mod 500 = 1 triggers a collection after rows 1, 501, 1001 and so on, not
                    ' after every row.
                    If MyTable.Rows.Count Mod 500 = 1 Then
                        GC.WaitForPendingFinalizers()
                        GC.Collect()
                    End If
                Catch ex As Exception
                    MsgBox("Failed to generate full report. Error = " & ex.Message)
                    _CancelReport = True
                    _ADO_Recordset.Close()
                    pnlRunningReport.Visible = False
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                    Exit Sub
                End Try
                ReportPtr += 1
                ' ReportPtr is a Short, so reading stops at 32766 rows when more remain. The loop
                ' exits rather than returning, so the rows already read are still shown below.
                If ReportPtr = Short.MaxValue - 1 AndAlso Not _ADO_Recordset.EOF Then
                    MsgBox("Full Report not Available. There are over " & Short.MaxValue.ToString("#,##0") & " events listed on this report.")
                    _CancelReport = True
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                    Exit Do
                End If
            Loop
        End If

        _ADO_Recordset.Close()
        pbGeneratingReport.Value += 1
        ' Runs even when the range had no rows, giving an empty report.
        ShowReport(MyTable, _Report.GroupingType)
        pnlRunningReport.Visible = False
    End Sub
    ''' <summary>
    ''' List.Remove drops only the first match, so {"a","b","a"} minus {"a"} gives {"b","a"}.
    ''' </summary>
    Private Function RemoveItemsFromArray(InputArray() As String, ItemsToRemove() As String) As String()
        Dim TheArrayAsList As New List(Of String)
        TheArrayAsList.AddRange(InputArray)
        For Each TheItem As String In ItemsToRemove
            If TheArrayAsList.Contains(TheItem) Then
                TheArrayAsList.Remove(TheItem)
            End If
        Next
        Return TheArrayAsList.ToArray
    End Function


    ''' <summary>
    ''' Loads an RDLC layout for the grouping type and binds DTable to it. Reset first clears the
    ''' previous definition and data sources so they do not build up across runs.
    ''' </summary>
    Private Sub ShowReport(ByRef DTable As DataTable, ReportType As GroupType)
        PrintPreviewToolStripMenuItem.Enabled = False
        PrintToolStripMenuItem.Enabled = False
        ToolStripMenuItem6.Enabled = False
        ToolStripMenuItem5.Enabled = False
        ReportViewer1.Visible = True
        ReportViewer1.BringToFront()
        Application.DoEvents()
        ReportViewer1.Reset()

        ReportViewer1.ProcessingMode = Microsoft.Reporting.WinForms.ProcessingMode.Local
        Dim New_RDLC As ReportDataSource
        Dim Report_File As String = ""
        Select Case ReportType
            Case GroupType.UserApplication
                Report_File = "user_application.rdlc"
            Case GroupType.UserEvent
                Report_File = "user_event.rdlc"
            Case GroupType.ApplicationEvent
                Report_File = "application_event.rdlc"
            Case GroupType.ApplicationUser
                Report_File = "application_user.rdlc"
            Case GroupType.EventApplication
                Report_File = "event_application.rdlc"
            Case GroupType.EventUser
                Report_File = "event_user.rdlc"
            ' Any grouping type not listed falls back to the generic layout.
            Case Else
                Report_File = "generic.rdlc"
        End Select
        Dim ReportFilePath As String = My.Application.Info.DirectoryPath
        ' Layouts are read from a reports folder beside the executable, and TrimEnd avoids a
        ' doubled backslash in the path.
        If Not File.Exists(ReportFilePath.TrimEnd("\") & "\reports\" & Report_File) Then
            MsgBox("The report definition file [" & Report_File & "] could not be found. Generic version will be used for now.")
            Report_File = "generic.rdlc"
        End If

        Using DefinitionReader As New StreamReader(ReportFilePath.TrimEnd("\") & "\reports\" & Report_File)
            ReportViewer1.LocalReport.LoadReportDefinition(DefinitionReader)
        End Using
        ' The data source name has to match the dataset name used inside each RDLC definition, or
        ' the report finds no data.
        New_RDLC = New ReportDataSource("Database1DataSet_Query1")
        New_RDLC.Value = DTable.DefaultView
        ReportViewer1.LocalReport.DataSources.Add(New_RDLC)
        ReportViewer1.RefreshReport()


    End Sub
    ''' <summary>
    ''' Hides the report viewer and fills the list and chart instead, using two passes over
    ''' ae_audit: hourly counts per event, then totals per event.
    ''' </summary>
    Private Sub ShowQuickStatusReport(_Report As ReportData)
        ReportViewer1.Visible = False
        _CancelReport = False
        pbGeneratingReport.Value = 0
        pnlRunningReport.Visible = True
        pnlRunningReport.BringToFront()
        Application.DoEvents()
        Dim SQLQuery As String
        Dim _ADO_Recordset As New ADODB.Recordset

        'Create columns for table
        Dim MyTable As New DataTable("Events")
        MyTable.Columns.Add("Hour")
        MyTable.Columns.Add("Event ID")
        MyTable.Columns.Add("Event Count")

        Dim objnewrow As DataRow
        pbGeneratingReport.Value = 0
        pbGeneratingReport.Maximum = 24

        ' Each pass covers one whole hour counted back from now. At 15:20, -24 covers 15:00 to
        ' 15:59 the day before and -1 covers 14:00 to 14:59 today, so the current hour is not part
        ' of this table.
        For loop_counter As Int16 = -24 To -1
            pbGeneratingReport.Value += 1
            Application.DoEvents()
            If _CancelReport Then pnlRunningReport.Visible = False : Exit Sub

            If _DbType = DBTypes.Access Then 'Using MS Access
                If _DbScheme.Length > 0 Then
                    ' count(usrid) counts the rows in each EventID group whose usrid is not null.
                    ' Unlike ShowQuickReport, the lower bound here is inclusive.
                    SQLQuery = "select count(usrid),EventID from " & _DbScheme & ".ae_audit where (tsstamp >= #"
                Else
                    SQLQuery = "select count(usrid),EventID from ae_audit where (tsstamp >= #"
                End If
                SQLQuery = SQLQuery & DateAndTime.Now.AddHours(loop_counter).ToUniversalTime.ToString("yyyy-MM-dd HH") & ":00:00# and tsstamp<=#" & DateAndTime.Now.AddHours(loop_counter).ToUniversalTime.ToString("yyyy-MM-dd HH") & ":59:59#) group by EventID"
            Else 'Everything else  
                If _DbScheme.Length > 0 Then
                    SQLQuery = "select count(usrid),EventID from " & _DbScheme & ".ae_audit where (tsstamp >= '"
                Else
                    SQLQuery = "select count(usrid),EventID from ae_audit where (tsstamp >= '"
                End If
                SQLQuery = SQLQuery & DateAndTime.Now.AddHours(loop_counter).ToUniversalTime.ToString("yyyy-MM-dd HH") & ":00:00' and tsstamp<='" & DateAndTime.Now.AddHours(loop_counter).ToUniversalTime.ToString("yyyy-MM-dd HH") & ":59:59') group by EventID"
            End If
            _ADO_Recordset = _AdoCon.Execute(SQLQuery)

            If Not _ADO_Recordset.EOF Then
                Do While Not (_ADO_Recordset.EOF)
                    objnewrow = MyTable.Rows.Add
                    ' The hour label uses local time, while the query used the same hour in UTC.
                    objnewrow.Item(0) = DateAndTime.Now.AddHours(loop_counter).ToString("MM/dd hh tt")
                    objnewrow.Item(1) = EventNameByID(CLng(_ADO_Recordset.Fields.Item(1).Value.ToString))
                    objnewrow.Item(2) = _ADO_Recordset.Fields.Item(0).Value
                    _ADO_Recordset.MoveNext()
                    If _CancelReport Then
                        _ADO_Recordset.Close()
                        pnlRunningReport.Visible = False
                        Exit Sub
                    End If
                Loop
            End If
            _ADO_Recordset.Close()
        Next
        ' No grouping column is passed, so ShowReportData groups rows by the date in the Hour
        ' column, or under "No Date" when the label does not parse as a date.
        ShowReportData(MyTable)

        Dim MyTable2 As New DataTable("Events")
        MyTable2.Columns.Add("Event")
        MyTable2.Columns.Add("Event Count")
        If _DbType = DBTypes.Access Then 'Using MS Access   
            If _DbScheme.Length > 0 Then
                SQLQuery = "select count(usrid),EventID from " & _DbScheme & ".ae_audit where (tsstamp > #"
            Else
                SQLQuery = "select count(usrid),EventID from ae_audit where (tsstamp > #"
            End If
            ' Totals run from the start of the hour 24 hours ago with no upper bound, so unlike
            ' the hourly table they include the current partial hour.
            SQLQuery = SQLQuery & DateAndTime.Now.AddHours(-24).ToUniversalTime.ToString("yyyy-MM-dd HH") & ":00:00#) group by EventID"
        Else              'Everything else
            If _DbScheme.Length > 0 Then
                SQLQuery = "select count(usrid),EventID from " & _DbScheme & ".ae_audit where (tsstamp > '"
            Else
                SQLQuery = "select count(usrid),EventID from ae_audit where (tsstamp > '"
            End If
            SQLQuery = SQLQuery & DateAndTime.Now.AddHours(-24).ToUniversalTime.ToString("yyyy-MM-dd HH") & ":00:00') group by EventID"
        End If

        _ADO_Recordset = _AdoCon.Execute(SQLQuery)

        If Not _ADO_Recordset.EOF Then
            Do While Not (_ADO_Recordset.EOF)
                Application.DoEvents()
                If _CancelReport Then
                    _ADO_Recordset.Close()
                    pnlRunningReport.Visible = False
                    Exit Sub
                End If
                objnewrow = MyTable2.Rows.Add
                ' Column 1 is EventID and column 0 is the count, matching the order of the select
                ' list.
                objnewrow.Item(0) = EventNameByID(_ADO_Recordset.Fields.Item(1).Value)
                objnewrow.Item(1) = _ADO_Recordset.Fields.Item(0).Value
                _ADO_Recordset.MoveNext()
            Loop
        End If

        _ADO_Recordset.Close()
        ShowReportGraph(MyTable2)
        PrintPreviewToolStripMenuItem.Enabled = True
        PrintToolStripMenuItem.Enabled = True
        ToolStripMenuItem6.Enabled = True
        ToolStripMenuItem5.Enabled = True
        pnlRunningReport.Visible = False
    End Sub
    ''' <summary>
    ''' Fills ListView1 from DTable. The first column becomes each item's text and the rest become
    ''' subitems. Rows are grouped by column GroupByCol, or by default by the short date of column
    ''' 0.
    ''' </summary>
    Private Sub ShowReportData(ByRef DTable As DataTable, Optional GroupByCol As Integer = -1)
        ReportViewer1.Visible = False
        Application.DoEvents()
        SplitContainer1.Panel1Collapsed = False
        ListView1.Show()
        ListView1.Columns.Clear()
        ListView1.Items.Clear()
        ListView1.Groups.Clear()
        If GroupByCol > -1 Then
            ListView1.ShowGroups = True
        Else
            ListView1.ShowGroups = False
        End If
        pbGeneratingReport.Value = 0
        pbGeneratingReport.Maximum = DTable.Rows.Count + 1
        Dim GroupsAdded As New List(Of String)
        Dim GroupName As String = ""
        For Each DataItem As DataColumn In DTable.Columns
            ' Columns share the list width equally through integer division: a width of 900 with 3
            ' columns gives 300 each.
            ListView1.Columns.Add(DataItem.ColumnName, ListView1.Width \ DTable.Columns.Count)
        Next
        For Each DataItem As DataRow In DTable.Rows
            pbGeneratingReport.Value += 1
            If GroupByCol > -1 Then
                GroupName = DataItem.Item(GroupByCol).ToString
            Else
                If DataItem.Item(0) Is Nothing OrElse Not IsDate(DataItem.Item(0)) Then
                    GroupName = "No Date"
                Else
                    GroupName = CDate(DataItem.Item(0)).ToShortDateString
                End If
            End If
            ' GroupsAdded ensures each group name is created once. The item is then attached by
            ' looking the group up by that same name as its key.
            If Not GroupsAdded.Contains(GroupName) Then
                GroupsAdded.Add(GroupName)
                ListView1.Groups.Add(GroupName, GroupName)
            End If
            ' Cancelling leaves the rows added so far in the list.
            If _CancelReport Then Exit Sub
            Dim TheListItemFromDataRow As New ListViewItem(DataItem.Item(0).ToString)
            TheListItemFromDataRow.Group = ListView1.Groups.Item(GroupName)
            For iColumnPtr As Short = 1 To DTable.Columns.Count - 1
                ' DBNull values are shown as empty text so every item has a subitem for each
                ' column.
                If Not IsDBNull(DataItem.Item(iColumnPtr)) Then
                    TheListItemFromDataRow.SubItems.Add(DataItem.Item(iColumnPtr))
                Else
                    TheListItemFromDataRow.SubItems.Add("")
                End If
            Next
            ListView1.Items.Add(TheListItemFromDataRow)
            Application.DoEvents()
        Next
    End Sub
    ''' <summary>
    ''' Draws DTable as a stacked column chart with column 0 on the X axis and column 1 on the Y
    ''' axis, so the table needs at least two columns.
    ''' </summary>
    Private Sub ShowReportGraph(ByRef DTable As DataTable)
        SplitContainer1.Panel2Collapsed = False
        Chart1.Show()
        Chart1.Series.Clear()
        Chart1.ChartAreas.Clear()
        ' Series and chart areas are cleared before this check, so a cancelled run leaves an empty
        ' chart rather than the previous one.
        If _CancelReport OrElse DTable Is Nothing Then Exit Sub
        Chart1.DataSource = DTable.DefaultView
        Chart1.DataBind()
        Chart1.ChartAreas.Add(DTable.TableName)  'Format each axis
        ' Item(0) is the area just added, since all areas were cleared above.
        With Chart1.ChartAreas.Item(0)
            ' An interval of 1 labels every category on the X axis.
            .AxisX.Interval = 1
            .AxisX.Title = DTable.Columns.Item(0).ColumnName
            .AxisY.Title = DTable.Columns.Item(1).ColumnName
        End With

        Chart1.Series.Add(DTable.TableName)              'Format the chart
        With Chart1.Series(0)
            .MarkerStyle = DataVisualization.Charting.MarkerStyle.Triangle
            .Points.DataBind(DTable.DefaultView, DTable.Columns.Item(0).ColumnName, DTable.Columns.Item(1).ColumnName, Nothing)
            .CustomProperties = "DrawingStyle = Cylinder ,PixelPointWidth = 26"
            .ChartType = DataVisualization.Charting.SeriesChartType.StackedColumn

            .XAxisType = DataVisualization.Charting.AxisType.Primary
            .YAxisType = DataVisualization.Charting.AxisType.Primary
        End With
        Chart1.Titles.Clear()
        Chart1.Titles.Add(DTable.TableName)
        Chart1.Update()
    End Sub
    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub
    Private Sub OptionsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub TreeView_DoubleClick(sender As Object, e As System.EventArgs) Handles TreeView.DoubleClick
        If TreeView.SelectedNode Is Nothing Then Exit Sub
        ' A node named "F" is only expanded. Any other node reloads the list through LoadListView.
        If TreeView.SelectedNode.Name = "F" Then
            TreeView.SelectedNode.Expand()
        Else
            LoadListView()
        End If
    End Sub

    Private Sub cmdCancelReport_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancelReport.Click
        ' Only sets the flag. The running report loop sees it on its next DoEvents check and stops
        ' itself.
        _CancelReport = True
    End Sub

End Class
