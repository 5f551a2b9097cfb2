' Prints either the current report's settings or its chart, turns Active Directory group members
' into active account names, and builds a per-hour event breakdown for the last 720 hours plus
' monthly totals. It also deletes report templates. The menu handlers set the _PrintSettings and
' _PrintGraph flags before handing PrintDocument1 to a print or preview dialog. QueryPageSettings
' and PrintPage then read those flags to choose orientation and content. GetGroupUsers calls
' IsAccountActive once per group member, and the hourly report queries ae_audit through _AdoCon
' once per hour and once more for totals.
Imports System.Net.Mail
Imports System.IO
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO.Compression
Imports ADODB
Imports Microsoft.Reporting.WinForms
Imports MigrationMaster
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.DirectoryServices
Partial Public Class Explorer1
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Selects chart printing in PrintPage; it is read only when _PrintSettings is False, and the
  ''' report print and preview handlers set it True.
  ''' </summary>
  Private _PrintGraph As Boolean

  ''' <summary>
  ''' Runs before each page is printed, so forcing portrait here overrides the landscape default
  ''' that the report print handlers put on DefaultPageSettings.
  ''' </summary>
  Private Sub PrintDocument1_QueryPageSettings(ByVal sender As Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles PrintDocument1.QueryPageSettings
    If _PrintSettings Then
      e.PageSettings.Landscape = False
    End If
  End Sub

  ''' <summary>
  ''' Print the report properties, or the report graph, depending on what was requested.
  ''' </summary>
  Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
    ' Y is a running vertical cursor: every drawn line advances it, mostly by the font height plus
    ' 2 pixels, so later text never overlaps earlier text.
    Dim X As Integer = e.MarginBounds.Left
    Dim Y As Integer = e.MarginBounds.Top

    Dim g As Graphics = e.Graphics
    g.Clear(Color.White)
    Dim f As New Font(Me.Font, FontStyle.Regular)
    Dim titleFont As New Font(f.FontFamily, 20, FontStyle.Bold)
    g.DrawString("ApplicationXtender Audit Reporting", titleFont, Brushes.Black, X, Y)
    Y += 30
    ' _PrintSettings is set True by the properties menu item and False by the report print and
    ' preview items, so it decides between the settings summary and the chart page.
    If _PrintSettings Then
      e.PageSettings.Landscape = False
      g.DrawString("Report Properties", titleFont, Brushes.Black, X, Y)
      Y += 36
      g.DrawString("This was printed on: " & Now.ToShortDateString & " - " & Now.ToShortTimeString, ListView1.Font, Brushes.Black, X, Y)
      Y += f.Height + 2
      g.DrawLine(Pens.Black, X, Y, e.MarginBounds.Right, Y)
      Y += 4
      g.DrawString("Report Template Name: " & _CurrentReport.Name, ListView1.Font, Brushes.Black, X, Y)
      Y += f.Height + 2
      If _CurrentReport.IsSystemReport Then
        g.DrawString("This is a built in system report.", ListView1.Font, Brushes.Black, X, Y)
        Y += f.Height + 2
      End If
      Dim s As String
      If _CurrentReport.FixedDates Then
        'using fixed dates
        g.DrawString("Report Start Date: " & _CurrentReport.StartDate.ToShortDateString, ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
        g.DrawString("Report End Date: " & _CurrentReport.EndDate.ToShortDateString, ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      Else
        'using range of time
        s = "Reports Events Newer than: "
        ' Only nonzero parts are appended, each followed by ", " except seconds. For 2 days and 3
        ' hours the text ends "2 days, 3 hours, "; Trim drops the space and TrimEnd drops the
        ' comma. With an all-zero span the label is printed on its own.
        If _CurrentReport.TimeSpan.Days > 0 Then
          s &= _CurrentReport.TimeSpan.Days.ToString & " days, "
        End If
        If _CurrentReport.TimeSpan.Hours > 0 Then
          s &= _CurrentReport.TimeSpan.Hours.ToString & " hours, "
        End If
        If _CurrentReport.TimeSpan.Minutes > 0 Then
          s &= _CurrentReport.TimeSpan.Minutes.ToString & " minutes, "
        End If
        If _CurrentReport.TimeSpan.Seconds > 0 Then
          s &= _CurrentReport.TimeSpan.Seconds.ToString & " seconds"
        End If
        s = s.Trim
        g.DrawString(s.TrimEnd(","), ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      End If

      If _CurrentReport.ShowDetails Then
        g.DrawString("This report returns detail records in a list.", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      End If
      If _CurrentReport.ShowReport Then
        g.DrawString("This report returns a detailed report document.", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      End If
      If _CurrentReport.ShowGraph Then
        g.DrawString("This report returns a graphic version of the data.", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      End If
      ' A Nothing or empty filter list means no filtering, so the "All" wording is printed; the
      ' same pattern repeats for users, groups and applications below.
      If _CurrentReport.EventsToInclude Is Nothing OrElse _CurrentReport.EventsToInclude.Count = 0 Then
        'print All Events
        g.DrawString("This report returns data for All Events.", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      Else
        'print only specified events
        g.DrawString("This report returns data for the following events:", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
        ' Items are laid out three per row: c runs 1 to 3, placing a small box and name at X+150,
        ' X+300 and X+450, then resets and moves Y down. With four events the fourth starts a
        ' second row and the step after the loop moves past it; with exactly three, that step
        ' leaves one empty row.
        Dim c As Short = 1
        For Each EventID As Short In _CurrentReport.EventsToInclude
          g.DrawRectangle(Pens.Black, New Rectangle((150 * c) + X, CInt(Y + (f.Height / 2) - 3), 5, 5))
          g.DrawString(modMain.EventNameByID(EventID), ListView1.Font, Brushes.Black, (150 * c) + (X + 10), Y)
          c += 1
          If c = 4 Then
            c = 1
            Y += f.Height + 2
          End If
        Next
        Y += f.Height + 2
      End If
      If _CurrentReport.UserIDsToInclude Is Nothing OrElse _CurrentReport.UserIDsToInclude.Count = 0 Then
        'print All Users
        g.DrawString("This report returns data for All Users.", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      Else
        g.DrawString("This report returns data for the following users:", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
        Dim c As Short = 1
        For Each UserID As Short In _CurrentReport.UserIDsToInclude
          g.DrawRectangle(Pens.Black, New Rectangle((150 * c) + X, CInt(Y + (f.Height / 2) - 3), 5, 5))
          ' User names are looked up by the ID's string form in _UserIdsToName; group names below
          ' use _GroupIdsToName the same way.
          g.DrawString(_UserIdsToName(UserID.ToString), ListView1.Font, Brushes.Black, (150 * c) + (X + 10), Y)
          c += 1
          If c = 4 Then
            c = 1
            Y += f.Height + 2
          End If
        Next
        Y += f.Height + 2
      End If

      If _CurrentReport.GroupsToInclude Is Nothing OrElse _CurrentReport.GroupsToInclude.Count = 0 Then
        'print All Groups
        g.DrawString("This report returns data for All User Groups.", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      Else
        g.DrawString("This report returns data for the following user groups:", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
        Dim c As Short = 1
        For Each GroupID As Short In _CurrentReport.GroupsToInclude
          g.DrawRectangle(Pens.Black, New Rectangle((150 * c) + X, CInt(Y + (f.Height / 2) - 3), 5, 5))
          g.DrawString(_GroupIdsToName(GroupID.ToString), ListView1.Font, Brushes.Black, (150 * c) + (X + 10), Y)
          c += 1
          If c = 4 Then
            c = 1
            Y += f.Height + 2
          End If
        Next
        Y += f.Height + 2
      End If
      If _CurrentReport.ApplicationsToInclude Is Nothing OrElse _CurrentReport.ApplicationsToInclude.Count = 0 Then
        'print All Applications
        g.DrawString("This report returns data for All Applications.", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
      Else
        g.DrawString("This report returns data for the following applications:", ListView1.Font, Brushes.Black, X + 50, Y)
        Y += f.Height + 2
        Dim c As Short = 1
        ' s is reused as the loop variable here and then overwritten by the grouping text, so its
        ' earlier date-range text is not needed past this point.
        For Each s In _CurrentReport.ApplicationsToInclude
          Dim TsOrder As String = s
          g.DrawRectangle(Pens.Black, New Rectangle((150 * c) + X, CInt(Y + (f.Height / 2) - 3), 5, 5))
          g.DrawString(TsOrder.ToString, ListView1.Font, Brushes.Black, (150 * c) + (X + 10), Y)
          c += 1
          If c = 4 Then
            c = 1
            Y += f.Height + 2
          End If
        Next
        Y += f.Height + 2
      End If
      ' Maps the grouping order to readable text; any value not listed prints "Nothing".
      Select Case _CurrentReport.GroupingType
        Case GroupType.ApplicationEvent
          s = "Application than Event"
        Case GroupType.ApplicationUser
          s = "Application than User"
        Case GroupType.EventApplication
          s = "Event than Application"
        Case GroupType.EventUser
          s = "Event than User"
        Case GroupType.UserApplication
          s = "User than Application"
        Case GroupType.UserEvent
          s = "User than Event"
        Case Else
          s = "Nothing"
      End Select
      g.DrawString("The data is grouped by: " & s, ListView1.Font, Brushes.Black, X + 50, Y)
      Y += f.Height + 2
    Else
      If _PrintGraph Then
        g.DrawString("Report Name: " & _CurrentReport.Name, ListView1.Font, Brushes.Black, X, Y)
        Y += f.Height + 2
        g.DrawString("This was printed on: " & Now.ToShortDateString & " - " & Now.ToShortTimeString, ListView1.Font, Brushes.Black, X, Y)
        Y += f.Height + 2
        g.DrawLine(Pens.Black, X, Y, e.MarginBounds.Right, Y)
        Y += 4
        ' The chart control is hidden and undocked first so that Fill docking does not override
        ' the new size while it is rendered to a bitmap; it is re-docked and shown again
        ' afterwards.
        If _CurrentReport.ShowGraph Then
          Chart1.Visible = False
          Chart1.Dock = DockStyle.None

          ' Width and height come from the page margin bounds, with 100 pixels taken off the
          ' height, so the rendered bitmap matches the area it is drawn into below.
          Chart1.Width = e.MarginBounds.Width - e.MarginBounds.Left
          Chart1.Height = e.MarginBounds.Height - e.MarginBounds.Top - 100


          Dim bm As New Bitmap(Chart1.Width, Chart1.Height)
          Chart1.DrawToBitmap(bm, New Rectangle(0, 0, bm.Width, bm.Height))

          ' The bitmap is scaled into the page rectangle starting at the current cursor, then
          ' disposed before the chart is restored.
          g.DrawImage(bm, X, Y, e.MarginBounds.Width - X, e.MarginBounds.Height - 100)

          Y += bm.Height
          bm.Dispose()
          Chart1.Dock = DockStyle.Fill
          Chart1.Visible = True
        End If


      Else

      End If
    End If
    ' Fonts created for this page are disposed here; HasMorePages False makes every print job a
    ' single page.
    titleFont.Dispose()
    f.Dispose()
    g = Nothing
    e.HasMorePages = False
  End Sub


  ''' <summary>
  ''' Print the properties of the current report
  ''' </summary>
  Private Sub ToolStripMenuItem5_Click(sender As Object, e As System.EventArgs) Handles ToolStripMenuItem5.Click
    If _CurrentReport.Name Is Nothing OrElse _CurrentReport.Name.Length = 0 Then
      Return
    End If
    Try
      ' Setting the flag before Print makes QueryPageSettings and PrintPage switch to the portrait
      ' settings summary.
      _PrintSettings = True
      PrintDialog1.Document = PrintDocument1
      ' Page-range, current-page and selection options are turned off because PrintPage always
      ' produces exactly one page.
      PrintDialog1.AllowSomePages = False
      PrintDialog1.AllowCurrentPage = False
      PrintDialog1.AllowPrintToFile = True
      PrintDialog1.AllowSelection = False
      If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
        PrintDocument1.Print()
      End If
    Catch ex As Exception
      MsgBox("Failed to print report properties. Description=" & ex.Message)
    End Try
  End Sub


  ''' <summary>
  ''' Print graph / report results.  Check what prints inside the print events
  ''' </summary>
  Private Sub ReportToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ReportToolStripMenuItem.Click
    If _CurrentReport.Name Is Nothing OrElse _CurrentReport.Name.Length = 0 Then
      Return
    End If
    Try
      ' Landscape becomes the default for report pages and stays set on PrintDocument1;
      ' QueryPageSettings forces portrait again whenever settings are printed.
      PrintDocument1.DefaultPageSettings.Landscape = True
      _PrintSettings = False
      _PrintGraph = True
      ' The preview dialog drives the same PrintPage handler, so the preview shows what Print
      ' would send.
      PrintPreviewDialog1.Document = PrintDocument1
      PrintPreviewDialog1.ShowDialog()
    Catch ex As Exception
      MsgBox("Failed to show report print preview. Description=" & ex.Message)
    End Try
  End Sub

  Private Sub PrintToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles PrintToolStripMenuItem.Click
    If _CurrentReport.Name Is Nothing OrElse _CurrentReport.Name.Length = 0 Then
      Return
    End If
    Try
      ' Same flag setup as the preview handler, but the page goes to the printer chosen in the
      ' dialog.
      PrintDocument1.DefaultPageSettings.Landscape = True
      _PrintSettings = False
      _PrintGraph = True
      PrintDialog1.Document = PrintDocument1
      If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
        PrintDocument1.Print()
      End If
    Catch ex As Exception
      MsgBox("Failed to show report print preview. Description=" & ex.Message)
    End Try
  End Sub



  Private Sub ToolStripMenuItem7_Click(sender As Object, e As EventArgs)

  End Sub

  Private Sub ToolStripMenuItem8_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem8.Click
  End Sub

  ''' <summary>
  ''' Returns names of active members of a group given as "DOMAIN\group" or a plain group name.
  ''' Returns Nothing when the group is not found; on a search error a message box is shown and the
  ''' names collected so far are returned.
  ''' </summary>
  Public Function GetGroupUsers(strGroupName As String) As String()
    Using deSearch As New DirectorySearcher()
    Dim foundusers As New List(Of String)
    Dim strEntry, strGroup, strDomain As String
    Dim memberName As SearchResult
    Dim intLoop, intPositionEqual, intPositionComma As Integer
    With deSearch
      ' The part before the first backslash is the domain and the rest the group; without a
      ' backslash the domain is empty, which makes IsAccountActive build a path with no server
      ' part.
      If strGroupName.Contains("\") Then
        strDomain = strGroupName.Substring(0, strGroupName.IndexOf("\"))
        strGroup = strGroupName.Substring(strGroupName.IndexOf("\") + 1)
      Else
        strDomain = ""
        strGroup = strGroupName
      End If
      ' When the domain matches the current user's domain only the bare group name is searched;
      ' otherwise the whole input becomes the account name. Backslash is escaped first so the
      ' escapes added for *, ( and ) are not escaped a second time.
      If strDomain.StartsWith(Environment.UserDomainName) Then
        .Filter = "sAMAccountName=" & strGroup.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29")
      Else
        .Filter = "sAMAccountName=" & strGroupName.Replace("\", "\5c").Replace("*", "\2a").Replace("(", "\28").Replace(")", "\29")
      End If
      ' Only the member attribute is requested; each value is one member's distinguished name.
      .PropertiesToLoad.Add("member")
      Try
        memberName = .FindOne
        If memberName Is Nothing Then
          Return Nothing
        End If
        For intLoop = 0 To memberName.Properties("member").Count - 1
          strEntry = memberName.Properties("member")(intLoop).ToString
          ' Each member value is a distinguished name. The text between the first "=" and the
          ' first unescaped "," is kept, so "CN=User1,OU=Staff" yields "User1". Starting the search at index
          ' 1 skips the first character.
          intPositionEqual = strEntry.IndexOf("=", 1)
          ' Commas preceded by a backslash are part of the name, so the search skips them. For
          ' "CN=Lab\, North,OU=Staff" the equals sign is at 2, the comma at 7 is escaped, the next
          ' is at 14, so the substring is "Lab\, North", which becomes "Lab, North".
          intPositionComma = strEntry.IndexOf(",", 1)
          Do While intPositionComma > 0 AndAlso strEntry.Chars(intPositionComma - 1) = "\"c
            intPositionComma = strEntry.IndexOf(",", intPositionComma + 1)
          Loop
          If intPositionEqual = -1 Then Return Nothing
          ' The full distinguished name, not just the extracted name, is passed to the account
          ' check together with the domain parsed above.
          If IsAccountActive(strDomain, strEntry) Then
            foundusers.Add(strEntry.Substring(intPositionEqual + 1, (intPositionComma - intPositionEqual) - 1).Replace("\,", ","))
          End If
        Next
      Catch ex As Exception
        MessageBox.Show("Error in GetGroupUsers Function" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + ex.Message, "Active Directory Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End With
    ' The current Windows user is added when they belong to the role, even if already listed from
    ' the directory.
    If My.User.IsInRole(strGroupName) Then
      foundusers.Add(My.User.Name)
    End If
    Return foundusers.ToArray
    End Using
  End Function

  ''' <summary>
  ''' Binds to the directory object at the given distinguished name, on the named domain when one is
  ''' given, and returns True when the disable flag in userAccountControl is clear. Errors from the
  ''' bind or the property read go to the caller; the entry is disposed either way.
  ''' </summary>
  Public Shared Function IsAccountActive(ByVal DomainName As String, ByVal UserName As String) As Boolean
    'Combine the LDAP reference to connect to the correct domain mapping
    Dim entry As System.DirectoryServices.DirectoryEntry = New DirectoryServices.DirectoryEntry()
    If String.IsNullOrEmpty(DomainName) Then
      entry.Path = "LDAP://" & UserName
    Else
      entry.Path = "LDAP://" & DomainName & "/" & UserName
    End If
    'Mask off bit 2 (2 in decimal) result to verify if disabled or not

    Try
      If CInt(entry.Properties("userAccountControl").Value And ADAccountOptions.UF_ACCOUNTDISABLE) > 0 Then
        Return False
      Else
        Return True
      End If
    Finally
      entry.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Build hourly event counts for the last 30 days and event totals for the graph
  ''' </summary>
  Private Sub ToolStripMenuItem9_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem9.Click
    ' The progress panel is shown and the message loop pumped so the cancel control can set
    ' _CancelReport while the queries run.
    ReportViewer1.Visible = False
    _CancelReport = False
    pbGeneratingReport.Value = 0
    pnlRunningReport.Visible = True
    pnlRunningReport.BringToFront()
    Application.DoEvents()
    Dim ReportData As DataTable

    'show report rows grid
    Dim oRecordset As ADODB.Recordset = New ADODB.Recordset
    Dim row As DataRow
    Dim sql As String
    ReportData = New DataTable("Events")
    ReportData.Columns.Add("Hour")
    ReportData.Columns.Add("Event ID")
    ReportData.Columns.Add("Event Count")
    pbGeneratingReport.Value = 0
    ' One progress step per hour: t runs from -719 to 0, 720 iterations, so Value reaches the
    ' maximum exactly at the current hour.
    pbGeneratingReport.Maximum = 30 * 24

    Dim t As Short
    For t = (-1 * (30 * 24) + 1) To 0

      pbGeneratingReport.Value += 1
      Application.DoEvents()
      If _CancelReport Then pnlRunningReport.Visible = False : Return

      ' Access needs # around date literals; other database types take quoted strings. The schema
      ' prefix is added only when _DbScheme is set.
      If _DbType = DBTypes.Access Then
        If _DbScheme.Length > 0 Then
          sql = "select count(usrid),EventID from " + _DbScheme + ".ae_audit where (tsstamp > #"
        Else
          sql = "select count(usrid),EventID from ae_audit where (tsstamp > #"
        End If
        ' The window is one whole UTC hour: at 14:25 local with t = -1, the local time 13:25 is
        ' converted to UTC and cut to its hour, giving a range from that hour's :00:00 (exclusive)
        ' to :59:59 (inclusive).
        sql += Now.AddHours(t).ToUniversalTime.ToString("yyyy-MM-dd HH")
        sql += ":00:00# and tsstamp<=#" + Now.AddHours(t).ToUniversalTime.ToString("yyyy-MM-dd HH")
        sql += ":59:59#) group by EventID"
      Else
        If _DbScheme.Length > 0 Then
          sql = "select count(usrid),EventID from " + _DbScheme + ".ae_audit where (tsstamp > '"
        Else
          sql = "select count(usrid),EventID from ae_audit where (tsstamp > '"
        End If
        sql += Now.AddHours(t).ToUniversalTime.ToString("yyyy-MM-dd HH")
        sql += ":00:00' and tsstamp<='" + Now.AddHours(t).ToUniversalTime.ToString("yyyy-MM-dd HH")
        sql += ":59:59') group by EventID"
      End If

      ' The query returns one row per event ID with its count; field 0 is the count and field 1
      ' the event ID, in the order selected.
      oRecordset = _AdoCon.Execute(sql)
      If Not oRecordset.EOF Then
        Do While Not oRecordset.EOF
          row = ReportData.Rows.Add()
          ' The row label uses local time on a 12-hour clock, while the query used UTC, so labels
          ' show the user's own hour for each window.
          row(0) = Now.AddHours(t).ToString("MM/dd hh tt")
          row(1) = modMain.EventNameByID((oRecordset.Fields(1).Value).ToString)
          row(2) = oRecordset.Fields(0).Value
          oRecordset.MoveNext()
          If _CancelReport Then
            oRecordset.Close()
            pnlRunningReport.Visible = False
            Return
          End If
        Loop
      End If
      oRecordset.Close()
    Next
    ' The hourly table is handed to ShowReportData before the totals query runs, so a cancel
    ' during the totals still leaves that call made.
    ShowReportData(ReportData, 0)

    Dim ReportGraphData As DataTable
    ReportGraphData = New DataTable("Events")
    ReportGraphData.Columns.Add("Event")
    ReportGraphData.Columns.Add("Event Count")

    If _DbType = DBTypes.Access Then
      If _DbScheme.Length > 0 Then
        sql = "select count(usrid),EventID from " + _DbScheme + ".ae_audit where (tsstamp > #"
      Else
        sql = "select count(usrid),EventID from ae_audit where (tsstamp > #"
      End If
      ' Totals cover everything since one calendar month ago, cut to the hour in UTC, with no
      ' upper bound.
      sql += Now.AddMonths(-1).ToUniversalTime.ToString("yyyy-MM-dd HH")
      sql += ":00:00#) group by EventID"
    Else
      If _DbScheme.Length > 0 Then
        sql = "select count(usrid),EventID from " + _DbScheme + ".ae_audit where (tsstamp > '"
      Else
        sql = "select count(usrid),EventID from ae_audit where (tsstamp > '"
      End If
      sql += Now.AddMonths(-1).ToUniversalTime.ToString("yyyy-MM-dd HH")
      sql += ":00:00') group by EventID"
    End If

    oRecordset = _AdoCon.Execute(sql)
    If Not oRecordset.EOF Then
      Do While Not oRecordset.EOF
        Application.DoEvents()
        If _CancelReport Then
          oRecordset.Close()
          pnlRunningReport.Visible = False
          Return
        End If
        row = ReportGraphData.Rows.Add()

        row(0) = modMain.EventNameByID((oRecordset.Fields(1).Value))
        row(1) = oRecordset.Fields(0).Value
        oRecordset.MoveNext()
      Loop
    End If
    oRecordset.Close()
    ' The print menu items are enabled only after both tables complete; any cancel returns earlier
    ' and leaves them unchanged.
    ShowReportGraph(ReportGraphData)
    PrintPreviewToolStripMenuItem.Enabled = True
    PrintToolStripMenuItem.Enabled = True
    ToolStripMenuItem6.Enabled = True
    ToolStripMenuItem5.Enabled = True
    pnlRunningReport.Visible = False

  End Sub

  Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs)

  End Sub

  Private Sub ToolStripMenuItem10_Click(sender As Object, e As EventArgs)

  End Sub

  Private Sub tsViewRetentionReview_Click(sender As Object, e As EventArgs)

  End Sub

  Private Sub mnuDeleteReportTemplate_Click(sender As Object, e As EventArgs) Handles mnuDeleteReportTemplate.Click
    If MsgBox("Are you sure you wish to permentantly delete the selected report template?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) = MsgBoxResult.No Then Return
    ' Matches the template whose ID string equals the selected tree node's Name. Exit For stops
    ' right after Remove, so enumeration does not continue over the changed collection;
    ' SaveReports and LoadTree persist the change and rebuild the tree.
    For Each report As ReportData In _Reports
      If report.ID.ToString = TreeView.SelectedNode.Name Then
        _Reports.Remove(report)
        SaveReports()
        LoadTree()
        MsgBox("Report template has been deleted.")
        Exit For
      End If
    Next
  End Sub

  Private Sub ToolStripMenuItem2_Click_1(sender As Object, e As EventArgs)

  End Sub

  Private Sub ToolStripMenuItem10_Click_1(sender As Object, e As EventArgs)

  End Sub

  Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click

  End Sub


End Class
