Imports System.IO
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports Tests.ReportsTests.ReportsFixture
Imports Tests.StartTests.StartFixture

Namespace ReportsTests
    Public Class ReportsTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseAll()
        End Sub

        ' Built-in reports from the welcome panel: Cancel stops Quick Status before it lists anything;
        ' Quick Status lists the hourly event counts of the last 24 hours and charts them; Current
        ' Details counts per application; a "Last 30 Days" report shows its rdlc's rows, and a missing
        ' rdlc falls back to generic.rdlc with the program's message.
        <Fact>
        Public Sub BuiltInReportsListChartAndShowTheirReportDefinitions()
            ' The events of a day ago are moved two hours back, out of the last 24 hours.
            Dim ex As Explorer1 = OpenAuditReports("UPDATE ae_audit SET tsstamp = tsstamp - INTERVAL 2 HOUR WHERE tsstamp BETWEEN UTC_TIMESTAMP() - INTERVAL 25 HOUR AND UTC_TIMESTAMP() - INTERVAL 23 HOUR")
            Assert.Equal(14, FindNode(ex.TreeView.Nodes, "Built In Reports").Nodes.Cast(Of TreeNode).Sum(Function(n) Math.Max(1, n.Nodes.Count)))

            Dim cancel As New Timer With {.Interval = 1}
            AddHandler cancel.Tick, Sub()
                                        cancel.Stop()
                                        ex.cmdCancelReport.PerformClick()
                                    End Sub
            cancel.Start()
            RunNode(ex, "Built In Reports\Quick Status")
            Assert.Empty(ex.ListView1.Items)

            RunNode(ex, "Built In Reports\Quick Status")
            Assert.Equal({"Open Page|1", "Logout|1"}, ListRows(ex).Select(Function(r) r.Substring(r.IndexOf("|"c) + 1)))
            Assert.Equal({"Open Page=1", "Logout=1"}, ChartPoints(ex).OrderByDescending(Function(p) p.StartsWith("O")))

            ' Its graph as PrintDocument1 prints it: the chart drawn below the header.
            Dim page As Drawing.Bitmap = PrintPage(ex, settings:=False)
            Assert.Contains(Enumerable.Range(0, 400), Function(i) page.GetPixel(400, 150 + i).ToArgb() <> Drawing.Color.White.ToArgb())
            ' File, Print Preview, Report (the merged menu of the main window) opens it in the preview dialog.
            Dim previewed As Boolean = False
            AddHandler ex.PrintPreviewDialog1.Shown, Sub()
                                                        previewed = ex.PrintPreviewDialog1.Document Is ex.PrintDocument1
                                                        ex.PrintPreviewDialog1.Close()
                                                    End Sub
            Dim preview = Application.OpenForms.OfType(Of MDIParent1).Single().FileMenu.DropDownItems.OfType(Of ToolStripMenuItem).Single(Function(i) i.Text = "Print Pre&view")
            Assert.Equal({"Report", "Report Properties"}, preview.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
            preview.DropDownItems(0).PerformClick()
            Assert.True(previewed)

            RunNode(ex, "Built In Reports\Current Details")
            Assert.Contains("CLAIMS - insurance claims|Total Documents|3", ListRows(ex))
            Assert.Contains("System Totals|Total Events|10", ListRows(ex))
            Assert.Contains("Total Documents=5", ChartPoints(ex))

            RunNode(ex, "Built In Reports\Last 30 Days\Users per Application by Event")
            Dim rows As DataTable = ReportRows(ex)
            Assert.Equal(7, rows.Rows.Count)
            ' Grouped by event, then application: each event's rows stand together.
            Dim events = rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("eventid"))).ToList()
            Assert.Equal(events.Distinct().Count(), events.Where(Function(e, i) i = 0 OrElse e <> events(i - 1)).Count())
            Assert.Equal(2, events.Where(Function(e) e = "Open Page").Count())

            Dim rdlc As String = ProgramDir() & "/reports/user_event.rdlc"
            File.Move(rdlc, rdlc & ".off")
            Try
                RunNode(ex, "Built In Reports\Last 24 Hours\Applications per User by Event")
            Finally
                File.Move(rdlc & ".off", rdlc)
            End Try
            Assert.Contains(Messages, Function(m) m.Contains("[user_event.rdlc] could not be found"))
            Assert.Equal(2, ReportRows(ex).Rows.Count)
        End Sub

        ' Report templates: a new folder, a new template in it (claims of the group "Claims
        ' Processors" over the last 30 days, run at once), kept in reports.data; reopened, it runs as
        ' itself, its properties show its group and save its chart axes, and it is printed, moved by
        ' drag and drop (alone, then with its folder) and deleted.
        <Fact>
        Public Sub ReportTemplatesAreMadeRunKeptEditedMovedAndDeleted()
            Dim ex As Explorer1 = OpenAuditReports(reply:=Function(m) If(m.Contains("run this report now"), "Yes", If(m.Contains("Are you sure"), "Yes", "OK")))
            Dim data As String = ProgramDir() & "\reports.data"
            InputText = "Clerks"
            ex.ToolStripMenuItem4.PerformClick()
            ex.TreeView.SelectedNode = FindNode(ex.TreeView.Nodes, "Clerks")
            OnProperties = Sub(d)
                               d.TextBox1.Text = "Claims work"
                               d.optUseTimespan.Checked = True
                               d.TimeSpanSelector1.TimeSpan = New TimeSpan(30, 0, 0, 0)
                               d.optShowTable.Checked = True
                               d.optAllApplications.Checked = False
                               d.lstApplications.SetItemChecked(d.lstApplications.Items.IndexOf("CLAIMS"), True)
                               d.optAllGroups.Checked = False
                               d.lstGroups.SetItemChecked(d.lstGroups.Items.IndexOf("Claims Processors"), True)
                               d.OK_Button.PerformClick()
                           End Sub
            ex.ToolStripMenuItem1.PerformClick()
            Dim claims = {"Jane Smith|New Document|New Document", "Jane Smith|Open Page|Open Page", "Jane Smith|Modify Index|Modify Index"}
            Assert.Equal(claims, ListRows(ex).Select(Function(r) r.Substring(r.IndexOf("|"c) + 1)))
            Assert.Contains("TreeFolder:Clerks" & vbCrLf, File.ReadAllText(data).Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
            Assert.Contains("Application:CLAIMS", File.ReadAllText(data))

            Dim page As Drawing.Bitmap = PrintPage(ex, settings:=True)
            Assert.Contains(Enumerable.Range(0, 1000), Function(i) page.GetPixel(50 + i \ 2, 50 + i).ToArgb() <> Drawing.Color.White.ToArgb())

            ex.Close()
            Application.OpenForms.OfType(Of MDIParent1).Single().ToolStripMenuItem2.PerformClick()
            ex = Application.OpenForms.OfType(Of Explorer1).Last()
            RunNode(ex, "Clerks\Claims work")
            Assert.Equal(claims, ListRows(ex).Select(Function(r) r.Substring(r.IndexOf("|"c) + 1)))

            Dim checkedGroups As String() = Nothing
            OnProperties = Sub(d)
                               checkedGroups = d.lstGroups.CheckedItems.Cast(Of String).ToArray()
                               d.TextBox1.Text = "Claims clerks"
                               d.txtXDataItem.SelectedItem = "Event"
                               d.txtYDateItem.SelectedItem = "Count"
                               d.OK_Button.PerformClick()
                           End Sub
            ex.ToolStripMenuItem3.PerformClick()
            Assert.Equal({"Claims Processors"}, checkedGroups)
            Assert.Contains(Messages, Function(m) m.Contains("Your report properties have been updated."))
            Assert.Contains("XDataItem:Event", File.ReadAllText(data))
            Assert.Contains("YDataItem:Count", File.ReadAllText(data))

            InputText = "Done"
            ex.ToolStripMenuItem4.PerformClick()
            Dim target As TreeNode = FindNode(ex.TreeView.Nodes, "Clerks\Done")
            Dim moved As TreeNode = FindNode(ex.TreeView.Nodes, "Clerks\Claims clerks")
            Dim at As Drawing.Point = ex.TreeView.PointToScreen(New Drawing.Point(target.Bounds.X + 2, target.Bounds.Y + 2))
            CallProtected(ex.TreeView, "OnDragDrop", New DragEventArgs(New DataObject(moved), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move))
            Assert.Contains("TreeFolder:Clerks\Done", File.ReadAllText(data))

            ' A folder dragged onto another takes its reports along.
            ex.TreeView.SelectedNode = Nothing
            InputText = "Archive"
            ex.ToolStripMenuItem4.PerformClick()
            target = FindNode(ex.TreeView.Nodes, "Archive")
            at = ex.TreeView.PointToScreen(New Drawing.Point(target.Bounds.X + 2, target.Bounds.Y + 2))
            CallProtected(ex.TreeView, "OnDragDrop", New DragEventArgs(New DataObject(FindNode(ex.TreeView.Nodes, "Clerks\Done")), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move))
            Assert.Contains("TreeFolder:Archive\Done", File.ReadAllText(data))
            Assert.NotNull(FindNode(ex.TreeView.Nodes, "Archive\Done\Claims clerks"))

            ex.TreeView.SelectedNode = FindNode(ex.TreeView.Nodes, "Archive\Done\Claims clerks")
            ex.mnuDeleteReportTemplate.PerformClick()
            Assert.DoesNotContain("ReportName", File.ReadAllText(data))
            Assert.Null(FindNode(ex.TreeView.Nodes, "Archive\Done\Claims clerks"))
        End Sub

        ' Permission reports (menu Reports, bit 256): by user, by application and the summary list
        ' each login's global profile and its applications, merged with its groups' rights; with the
        ' licence stand-in (an evaluation licence) each stops at four of the five applications with
        ' the program's message, once per report.
        <Fact>
        Public Sub PermissionReportsMergeGroupRightsAndStopAtFourApplications()
            Dim ex As Explorer1 = OpenAuditReports("INSERT INTO ae_apps (appid, appname, appdesc, dtname, dlname) VALUES (3, 'HR', NULL, 'ae_dt3', 'ae_dl3'), (4, 'LEGAL', NULL, 'ae_dt4', 'ae_dl4'), (5, 'SALES', NULL, 'ae_dt5', 'ae_dl5'); UPDATE ae_perms SET mask1 = 4 WHERE appid = 0 AND usrid = -2")
            Assert.True(ex.ToolStripMenuItem8.Enabled)
            For Each item In {ex.ByUserToolStripMenuItem, ex.ByApplicationToolStripMenuItem, ex.SummaryReportToolStripMenuItem}
                Messages.Clear()
                item.PerformClick()
                Assert.Single(Messages, Function(m) m.Contains("evaluation version of this product will only list the global profile permissions and permissions for up to 4 applications"))
                Dim rows = ReportRows(ex).Rows.Cast(Of DataRow).ToList()
                Assert.Equal(15, rows.Count)
                Assert.DoesNotContain(rows, Function(r) CStr(r("AppName")) = "SALES")
                Dim jane = rows.Where(Function(r) CStr(r("usrnam")) = "Jane Smith (2)").ToDictionary(Function(r) CStr(r("AppName")))
                Assert.Equal("Right 1", CStr(jane("(Global Profile)")("Permissions")).Trim())
                Assert.Equal("Right 3", CStr(jane("(Global Profile)")("Disallowed")).Trim())
                Assert.Equal({"Right 1", "Right 2"}, CStr(jane("CLAIMS")("Permissions")).Split({" "c, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(w) w <> "Right").Select(Function(n) "Right " & n))
                Assert.Equal("Clerks", CStr(jane("CLAIMS")("GroupName")).Trim())
                Assert.Equal("1", CStr(jane("HR")("LicenseGroup")))
                Assert.Equal("All", CStr(rows.First(Function(r) CStr(r("usrnam")) = "Administrator (1)")("Permissions")))
            Next

            ' A missing report definition: the program's message, then generic.rdlc.
            For Each item In {Tuple.Create(ex.ByUserToolStripMenuItem, "permissionsbyuser.rdlc"), Tuple.Create(ex.ByApplicationToolStripMenuItem, "permissionsbyapplication.rdlc"), Tuple.Create(ex.SummaryReportToolStripMenuItem, "PermissionsSummary.rdlc")}
                Dim rdlc As String = ProgramDir() & "/reports/" & item.Item2
                File.Move(rdlc, rdlc & ".off")
                Try
                    item.Item1.PerformClick()
                Finally
                    File.Move(rdlc & ".off", rdlc)
                End Try
                Assert.Contains(Messages, Function(m) m.Contains("[" & item.Item2 & "] could not be found. Generic version will be used for now."))
            Next
        End Sub

        ' A login in two groups with rights for the same application gets both groups' rights there,
        ' and its own row for an application keeps its own rights and adds the groups' ones: the
        ' same in all three permission reports.
        <Fact>
        Public Sub PermissionReportsMergeEveryGroupAndTheLoginsOwnApplicationRights()
            Dim ex As Explorer1 = OpenAuditReports("INSERT INTO ae_als VALUES (3, 'Auditors'); INSERT INTO ae_amap VALUES (3, 2, 'JSMITH'); INSERT INTO ae_perms (appid, usrid, access1, access2, mask1, mask2, licgroup, permflags) VALUES (1, -3, 8, 0, 32, 0, 1, 0), (2, 2, 16, 0, 64, 0, 1, 0)")
            Dim rights = Function(s As String) s.Split({" "c, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(w) w <> "Right").Select(Function(n) "Right " & n).OrderBy(Function(r) r).ToArray()
            For Each item In {ex.ByUserToolStripMenuItem, ex.ByApplicationToolStripMenuItem, ex.SummaryReportToolStripMenuItem}
                item.PerformClick()
                Dim jane = ReportRows(ex).Rows.Cast(Of DataRow).Where(Function(r) CStr(r("usrnam")) = "Jane Smith (2)").ToDictionary(Function(r) CStr(r("AppName")))
                Assert.Equal({"(Global Profile)", "CLAIMS", "INVOICES"}, jane.Keys.OrderBy(Function(k) k))
                Assert.Equal({"Right 1"}, rights(CStr(jane("(Global Profile)")("Permissions"))))
                Assert.Equal({"Auditors", "Clerks"}, CStr(jane("CLAIMS")("GroupName")).Split({" "c, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).OrderBy(Function(g) g))
                Assert.Equal({"Right 1", "Right 2", "Right 4"}, rights(CStr(jane("CLAIMS")("Permissions"))))
                Assert.Equal({"Right 6"}, rights(CStr(jane("CLAIMS")("Disallowed"))))
                Assert.Equal({"Right 1", "Right 5"}, rights(CStr(jane("INVOICES")("Permissions"))))
                Assert.Equal({"Right 7"}, rights(CStr(jane("INVOICES")("Disallowed"))))
            Next
        End Sub

        ' In directory-group mode (ae_cfg 30 = 2) each report adds rows for the members of each
        ' "domain\alias" group (no directory here: the program's error message, then the signed-in user,
        ' who is in that role) with usrid 0 and no licence group, as they have no login; a login gets
        ' the rights of its "domain\alias" groups.
        <Fact>
        Public Sub PermissionReportsListDirectoryGroupMembersWithoutLicenceGroup()
            Dim ex As Explorer1 = OpenAuditReports("UPDATE ae_cfg SET cfgvalue = '2' WHERE cfgid = 30; ALTER TABLE ae_als ADD domnam varchar(64) NULL; UPDATE ae_als SET domnam = 'DOM'")
            Threading.Thread.CurrentPrincipal = New Security.Principal.GenericPrincipal(New Security.Principal.GenericIdentity("tester"), {"DOM\Clerks"})
            For Each item In {ex.ByUserToolStripMenuItem, ex.ByApplicationToolStripMenuItem, ex.SummaryReportToolStripMenuItem}
                item.PerformClick()
                Dim member = ReportRows(ex).Rows.Cast(Of DataRow).Where(Function(r) CStr(r("usrnam")) = "tester").ToList()
                Assert.Equal({"* Global Profile * ", "CLAIMS", "INVOICES"}, member.Select(Function(r) CStr(r("AppName"))).OrderBy(Function(a) a))
                Assert.All(member, Sub(r) Assert.Equal("", CStr(r("LicenseGroup"))))
                Assert.All(member, Sub(r) Assert.Equal("0", CStr(r("usrid"))))
                Dim jane = ReportRows(ex).Rows.Cast(Of DataRow).First(Function(r) CStr(r("usrnam")) = "LOCAL\JSMITH (2)" AndAlso CStr(r("AppName")) = "(Global Profile)")
                Assert.Equal({"DOM\Clerks", "Right 1"}, {CStr(jane("GroupName")).Trim(), CStr(jane("Permissions")).Trim()})
            Next
            Assert.Contains(Messages, Function(m) m.Contains("Error in GetGroupUsers Function"))
        End Sub

        ' Activity graph (30 days of hourly counts, listed per hour and charted per event), the list's
        ' column sorting (ListViewComparer, again to reverse) and its CSV export.
        <Fact>
        Public Sub ActivityGraphListsSortsAndExportsHourlyCounts()
            Dim ex As Explorer1 = OpenAuditReports()
            ex.ToolStripMenuItem9.PerformClick()
            Assert.Equal(7, ex.ListView1.Items.Count)
            Assert.Equal({"Login=1", "Logout=1", "Modify Index=1", "New Document=2", "Open Page=2"}, ChartPoints(ex).OrderBy(Function(p) p))

            CallProtected(ex.ListView1, "OnColumnClick", New ColumnClickEventArgs(1))
            Assert.Equal({"Login", "Logout", "Modify Index", "New Document", "New Document", "Open Page", "Open Page"}, ex.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
            CallProtected(ex.ListView1, "OnColumnClick", New ColumnClickEventArgs(1))
            Assert.Equal("< Event ID", ex.ListView1.Columns(1).Text)
            Assert.Equal("Open Page", ex.ListView1.Items(0).SubItems(1).Text)

            Dim csv As String = Path.Combine(Path.GetTempPath(), "t005-activity.csv")
            File.Delete(csv)
            FileToPick = csv
            ex.ToolStripMenuItem6.PerformClick()
            Dim lines = File.ReadAllLines(csv)
            Assert.Equal(8, lines.Length)
            Assert.StartsWith("""Hour"",""< Event ID"",""Event Count""", lines(0))
            Assert.EndsWith(",""Open Page"",""1""", lines(1))

            ' After a double-click in the list (one drill-down level) a header click still sorts by it.
            CallProtected(ex.ListView1, "OnDoubleClick", EventArgs.Empty)
            CallProtected(ex.ListView1, "OnColumnClick", New ColumnClickEventArgs(1))
            Assert.Equal({"> Event ID", "Login"}, {ex.ListView1.Columns(1).Text, ex.ListView1.Items(0).SubItems(1).Text})
        End Sub

        ' Licence-log analysis: the log (tests/001_Reports/lmgrd.log) gives a row per day, the last
        ' one too, with the peak of each hour bucket under its header, and the chart the peaks over all days.
        <Fact>
        Public Sub LicenceLogGivesDailyPeaksAndChart()
            Dim ex As Explorer1 = OpenAuditReports()
            FileToPick = Path.Combine(RepoDir(), "tests", "001_Reports", "lmgrd.log")
            ex.mnuLoadLicenseingLogFile.PerformClick()
            Assert.Equal({"12/14/2026|0|2|3|5|0|0|0|4|0|0|0", "12/15/2026|0|0|4|0|0|0|0|0|0|0|6", "12/16/2026|0|3|0|0|0|0|0|0|0|0|0"}, ListRows(ex))
            ' The 9:20 line (2->3) under "9-10am".
            Assert.Equal({"9-10am", "3"}, {ex.ListView1.Columns(3).Text, ex.ListView1.Items(0).SubItems(3).Text})
            Dim points = ChartPoints(ex)
            Assert.Contains("Max Used Licenses (All Day)=6", points)
            Assert.Contains("Max Used Licenses (Work Hours)=5", points)
            Assert.Contains(" Used between 9 and 10 am=4", points)
        End Sub
    End Class
End Namespace
