Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports ApplicationXtender_Audit_Reporting.modMain
Imports Tests.StartTests.StartFixture

Namespace ReportsTests
    ' Starts the program as a user does (stand-in database axdocs_t005 through stubs/db/load.sh, the
    ' login, the welcome panel's Audit Reports) and answers its dialogs with a timer.
    Friend Module ReportsFixture
        ''' <summary>
        ''' This name is used both to load the database through load.sh and in the connection string
        ''' of the T005 profile.
        ''' </summary>
        Public Const Db As String = "axdocs_t005"
        ''' <summary>
        ''' A System.Windows.Forms.Timer ticks on the UI thread's message loop, so it keeps firing
        ''' while a modal dialog runs its own loop, which is what lets it answer the dialogs the
        ''' program opens.
        ''' </summary>
        Private Driver As Timer
        ''' <summary>
        ''' Every Answer call clears this list, so it holds only the message texts seen since the
        ''' last start.
        ''' </summary>
        Public Messages As New List(Of String)

        Function ProgramDir() As String
            ' The trailing backslash is removed so that appending "\reports.data" gives a single
            ' separator.
            Return ApplicationXtender_Audit_Reporting.My.MyProject.Application.Info.DirectoryPath.TrimEnd("\"c)
        End Function

        ' Loads the database (sql run after it), signs in with permission bits 4 (modify reports) and
        ' 256 (permission reports) for the user's group and opens the audit reports window.
        Function OpenAuditReports(Optional sql As String = "", Optional reply As Func(Of String, String) = Nothing) As Explorer1
            ' The file is deleted here and again in CloseAll, so no run sees one left by another
            ' run.
            File.Delete(ProgramDir() & "\reports.data")
            ' The report definitions beside the program (xunit runs it from a shadow copy).
            Directory.CreateDirectory(ProgramDir() & "/reports")
            ' File.Copy overwrites with True, so any definitions left from a previous run are
            ' replaced.
            For Each f As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "reports"))
                File.Copy(f, ProgramDir() & "/reports/" & Path.GetFileName(f), True)
            Next
            Shell("bash", """" & Path.Combine(RepoDir(), "stubs", "db", "load.sh") & """ " & Db)
            Dim group As String
            Using p = Process.Start(New ProcessStartInfo("id", "-gn") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                group = p.StandardOutput.ReadToEnd().Trim()
            End Using
            ' The SQL travels inside double quotes on the mariadb command line, so the sql
            ' argument must not contain a double quote itself.
            Shell("mariadb", Db & " -e ""CREATE TABLE IM_Perms (ID int AUTO_INCREMENT PRIMARY KEY, MemberName varchar(255) NOT NULL, PermFlags numeric(18,0) NOT NULL); INSERT INTO IM_Perms(MemberName,PermFlags) VALUES ('\\\\" & group & "\\\\*', 260); " & sql & """")
            Dim cs As String = "Provider=SQLOLEDB.1;Data Source=127.0.0.1;Initial Catalog=" & Db & ";User ID=axar;Password=axar-stand-in"
            ConStrings = New Collection
            ' The profile collection is replaced by this one entry, keyed by the name that
            ' frmLogin is given below, and then saved.
            ConStrings.Add(New AdoConnection With {.Name = "T005", .Type = "Microsoft SQL Server", .Server = "127.0.0.1", .User = "axar", .Password = "axar-stand-in", .Dbase = Db, .Scheme = "", .ConString = cs}, "T005")
            SaveConStrings()
            SetPrompted("Startup-PermTable", True)
            SetPrompted("Startup-InitialPerms", True)
            ' myPerms is zeroed before login, so bits left by an earlier test cannot carry over.
            myPerms = 0
            Threading.Thread.CurrentPrincipal = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent())
            ' Without a reply function, every message box is answered with OK.
            Answer(If(reply, New Func(Of String, String)(Function(m) "OK")))
            Dim login As New frmLogin
            login.Show()
            login.txtProfile.Text = "T005"
            login.OK.PerformClick()
            WelcomeForm.cmdAuditReports.PerformClick()
            ' Last() takes the most recently opened Explorer1.
            Return Application.OpenForms.OfType(Of Explorer1).Last()
        End Function

        ' Message boxes get the button that answer names for their text (kept in Messages); a file
        ' dialog gets FileToPick typed in; a frmReportProperties is handed to OnProperties.
        Public FileToPick As String
        Public InputText As String
        Public OnProperties As Action(Of frmReportProperties)

        Sub Answer(answer As Func(Of String, String))
            ' Disposing the previous timer stops it, so only one driver ticks at a time; it then
            ' polls every 20 ms.
            If Driver IsNot Nothing Then Driver.Dispose()
            Messages.Clear()
            Driver = New Timer With {.Interval = 20}
            AddHandler Driver.Tick, Sub()
                                        ' The open forms are copied with ToArray first, because
                                        ' clicking or closing a form changes
                                        ' Application.OpenForms, and changing it mid-loop would
                                        ' break the For Each.
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If Not f.Visible Then Continue For
                                            If f.GetType.Name.Contains("MessageBox") Then
                                                ' The box's text is gathered from all of its private
                                                ' string fields via reflection, joined with spaces.
                                                Dim m As String = String.Join(" ", f.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f))))
                                                Messages.Add(m)
                                                ' Buttons are matched with their & mnemonic removed.
                                                ' When no button matches the answer, the box is
                                                ' simply closed.
                                                Dim b = f.Controls.OfType(Of Button).FirstOrDefault(Function(c) c.Text.Replace("&", "") = answer(m))
                                                If b IsNot Nothing Then b.PerformClick() Else f.Close()
                                            ElseIf f.GetType Is GetType(Form) AndAlso InputText IsNot Nothing Then
                                                All(f).OfType(Of TextBox).First().Text = InputText
                                                InputText = Nothing
                                                All(f).OfType(Of Button).First(Function(c) c.Text.Replace("&", "") = "OK").PerformClick()
                                            ElseIf TypeOf f Is frmReportProperties AndAlso OnProperties IsNot Nothing Then
                                                ' OnProperties is cleared before the action runs, so
                                                ' the next tick cannot call it again while the
                                                ' action is still running, for instance inside a
                                                ' modal dialog it opens.
                                                Dim a = OnProperties
                                                OnProperties = Nothing
                                                a(CType(f, frmReportProperties))
                                            ElseIf f.GetType.FullName.StartsWith("System.Windows.Forms") AndAlso FileToPick IsNot Nothing AndAlso All(f).OfType(Of ComboBox).Any() Then
                                                All(f).OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileToPick
                                                FileToPick = Nothing
                                                All(f).OfType(Of Button).First(Function(c) {"Open", "Save"}.Contains(c.Text.Replace("&", ""))).PerformClick()
                                            End If
                                        Next
                                    End Sub
            Driver.Start()
        End Sub

        Function All(c As Control) As IEnumerable(Of Control)
            ' Descendants are returned depth-first, each control before its children.
            Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
        End Function

        ' Double-clicks the tree node of the given path, as the user runs a report.
        Sub RunNode(ex As Explorer1, fullPath As String)
            ' FindNode returns the first depth-first node whose FullPath matches, so the path must
            ' be written with the tree's path separator.
            ex.TreeView.SelectedNode = FindNode(ex.TreeView.Nodes, fullPath)
            Assert.NotNull(ex.TreeView.SelectedNode)
            ' OnDoubleClick is protected, so it is invoked through reflection, as a real
            ' double-click would raise it.
            CallProtected(ex.TreeView, "OnDoubleClick", EventArgs.Empty)
        End Sub

        Function FindNode(nodes As TreeNodeCollection, fullPath As String) As TreeNode
            For Each n As TreeNode In nodes
                If n.FullPath = fullPath Then Return n
                Dim f = FindNode(n.Nodes, fullPath)
                If f IsNot Nothing Then Return f
            Next
            Return Nothing
        End Function

        Sub CallProtected(target As Object, method As String, ParamArray args As Object())
            Dim t As Type = target.GetType
            ' The search walks up the base types until one declares the method. If none does, t
            ' becomes Nothing and the next GetMethod call throws NullReferenceException; a name
            ' with several declared overloads makes GetMethod throw AmbiguousMatchException.
            While t.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly) Is Nothing
                t = t.BaseType
            End While
            t.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).Invoke(target, args)
        End Sub

        ' The rows the report viewer stand-in shows.
        Function ReportRows(ex As Explorer1) As DataTable
            ' ReportViewer1 is a non-public property of Explorer1. The rows are the DataTable
            ' bound to the first DataGridView inside it.
            Dim rv = CType(GetType(Explorer1).GetProperty("ReportViewer1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ex), Control)
            Return CType(rv.Controls.OfType(Of DataGridView).First().DataSource, DataTable)
        End Function

        Function ListRows(ex As Explorer1) As String()
            Return ex.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray()
        End Function

        Function ChartPoints(ex As Explorer1) As String()
            ' Each point reads as label=value; for example, label A with the Y value 3 gives
            ' "A=3".
            Return ex.Chart1.Series(0).Points.Cast(Of DataVisualization.Charting.DataPoint).Select(Function(p) p.AxisLabel & "=" & p.YValues(0)).ToArray()
        End Function

        ' One page as PrintDocument1 prints it (the report properties, or the graph), raised directly
        ' onto a bitmap: Mono's printing wants an installed printer.
        Function PrintPage(ex As Explorer1, settings As Boolean) As Drawing.Bitmap
            ' At 100 pixels per inch, 850 by 1100 is a US Letter page; the margin bounds below
            ' leave 50 pixels on each side.
            Dim page As New Drawing.Bitmap(850, 1100)
            ' The two private flags are always set opposite to each other, so a page prints either
            ' the settings or the graph, never both.
            GetType(Explorer1).GetField("_PrintSettings", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(ex, settings)
            GetType(Explorer1).GetField("_PrintGraph", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(ex, Not settings)
            CallProtected(ex.PrintDocument1, "OnPrintPage", New Drawing.Printing.PrintPageEventArgs(Drawing.Graphics.FromImage(page), New Drawing.Rectangle(50, 50, 750, 1000), New Drawing.Rectangle(0, 0, 850, 1100), New Drawing.Printing.PageSettings()))
            Return page
        End Function

        Sub CloseAll()
            ' The timer is stopped and cleared before the forms close, so it cannot click into
            ' windows that are being disposed.
            If Driver IsNot Nothing Then Driver.Dispose()
            Driver = Nothing
            CloseAllForms()
            File.Delete(ProgramDir() & "\reports.data")
        End Sub
    End Module

End Namespace
