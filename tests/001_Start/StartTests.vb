Imports System.IO
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports ApplicationXtender_Audit_Reporting.modMain

Namespace StartTests
    Public Class StartTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseAllForms()
        End Sub

        ' Profiles: saved coded in constrings.dat and read back; the dialog lists them, fills a chosen
        ' one's fields and the server's databases (OpenSchema), removes one and saves the rest.
        <Fact>
        Public Sub ProfilesAreSavedCodedListedWithTheServersDatabasesAndRemoved()
            LoadDb()
            SaveProfile("Other", "x")
            ConStrings.Add(New AdoConnection With {.Name = "T001", .Type = "Microsoft SQL Server", .Server = "127.0.0.1", .User = "axar", .Password = "axar-stand-in", .Dbase = DbName, .Scheme = "", .ConString = ConString}, "T001")
            SaveConStrings()
            Dim file As String = ApplicationXtender_Audit_Reporting.My.MyProject.Application.Info.DirectoryPath.TrimEnd("\"c) & "\constrings.dat"
            Assert.DoesNotContain("axar-stand-in", IO.File.ReadAllText(file))
            ConStrings = Nothing
            LoadConStrings()
            Assert.Equal(2, ConStrings.Count)
            Assert.Equal("axar-stand-in", CType(ConStrings("T001"), AdoConnection).Password)

            Dim answers = AnswerMessageBoxes("Yes")
            Dim frm As New frmConnectionProperties
            frm.Show()
            Assert.Equal({"Other", "T001"}, frm.lstProfiles.Items.Cast(Of String).ToArray)
            frm.lstProfiles.SelectedItem = "T001"
            frm.cmdModify.PerformClick()
            Assert.Equal("127.0.0.1", frm.txtServer.Text)
            Assert.Contains(DbName, frm.txtDBase.Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.Equal(DbName, frm.txtDBase.Text)
            frm.lstProfiles.SelectedItem = "Other"
            frm.cmdRemove.PerformClick()
            frm.cmdSaveAndClose.PerformClick()
            Assert.Empty(answers.Where(Function(a) Not a.Contains("remove")))
            LoadConStrings()
            Assert.Equal(1, ConStrings.Count)
            Assert.Equal(ConString, CType(ConStrings("T001"), AdoConnection).ConString)
        End Sub

        ' Modify shows a saved profile's scheme and Save keeps it.
        <Fact>
        Public Sub ModifyAndSaveKeepTheProfilesScheme()
            LoadDb()
            SaveProfile("Other", "x")
            ConStrings.Add(New AdoConnection With {.Name = "T001", .Type = "Microsoft SQL Server", .Server = "127.0.0.1", .User = "axar", .Password = "axar-stand-in", .Dbase = DbName, .Scheme = "dbo", .ConString = ConString}, "T001")
            Dim answers = AnswerMessageBoxes("Yes")
            Dim frm As New frmConnectionProperties
            frm.Show()
            frm.lstProfiles.SelectedItem = "T001"
            frm.cmdModify.PerformClick()
            Assert.Equal("dbo", frm.txtScheme.Text)
            frm.cmdSave.PerformClick()
            frm.cmdSaveAndClose.PerformClick()
            Assert.Empty(answers)
            LoadConStrings()
            Assert.Equal("dbo", CType(ConStrings("T001"), AdoConnection).Scheme)
        End Sub

        ' Login: the main window opens with the welcome panel inside, its menus and the welcome
        ' buttons set from the permission bits of the user's group (IM_Perms), and the login closes.
        <Fact>
        Public Sub LoginOpensMainWindowWithMenusPerPermissionBits()
            Dim group As String = GetPrimaryGroup()
            ' 1 deleted docs, 8 database triggers, 128 permissions; no 16 (options), 512 (tools), 2048 (workflows)
            LoadDb("CREATE TABLE IM_Perms (ID int AUTO_INCREMENT PRIMARY KEY, MemberName varchar(255) NOT NULL, PermFlags numeric(18,0) NOT NULL); INSERT INTO IM_Perms(MemberName,PermFlags) VALUES ('\\\\" & group & "\\\\*', 137)")
            SaveProfile("T001", ConString)
            Dim answers = AnswerMessageBoxes("OK")
            Dim login As New frmLogin
            login.Show()
            login.txtProfile.Text = "T001"
            login.OK.PerformClick()

            Assert.Empty(answers)
            Assert.True(login.IsDisposed)
            Dim main As MDIParent1 = Application.OpenForms.OfType(Of MDIParent1).Single
            Assert.True(main.Visible)
            Assert.Contains(" - T001", main.Text)
            Assert.Same(main, WelcomeForm.MdiParent)
            Assert.True(WelcomeForm.Visible)
            Assert.True(main.Timer1.Enabled)
            Assert.True(main.ToolStripMenuItem7.Enabled)
            Assert.True(main.ToolStripMenuItem10.Enabled)
            Assert.False(main.tsConfigureAuditPurging.Enabled)
            Assert.False(main.mnuRunDbTools.Enabled)
            Assert.False(main.ManageWorkflowsToolStripMenuItem.Enabled)
            Assert.False(WelcomeForm.cmdWorkflows.Visible)
            Assert.False(WelcomeForm.cmdRetentionPolicies.Visible)
            Assert.True(WelcomeForm.cmdPermissions.Visible)
        End Sub

        ' A permissions table that is there but can't be read (a merge table whose part is missing)
        ' grants nothing: the login says so and opens the main window with no permission bits.
        <Fact>
        Public Sub LoginWithUnreadablePermissionsTableGrantsNothing()
            LoadDb("CREATE TABLE IM_Perms (ID int, MemberName varchar(255) NOT NULL, PermFlags numeric(18,0) NOT NULL) ENGINE=MRG_MyISAM UNION=(IM_PermsPart)")
            SaveProfile("T001", ConString)
            Dim answers = AnswerMessageBoxes("OK")
            Dim login As New frmLogin
            login.Show()
            login.txtProfile.Text = "T001"
            login.OK.PerformClick()

            Assert.True(answers.Any(Function(a) a.Contains("error loading your permissions")), String.Join("|", answers))
            Dim main As MDIParent1 = Application.OpenForms.OfType(Of MDIParent1).Single
            Assert.False(main.ToolStripMenuItem7.Enabled)
            Assert.False(main.ToolStripMenuItem10.Enabled)
            Assert.False(WelcomeForm.cmdPermissions.Visible)
        End Sub

        ' A wrong password gives the program's own message and leaves the login open to try again.
        <Fact>
        Public Sub LoginWithWrongPasswordShowsMessageAndStaysOnLogin()
            LoadDb()
            SaveProfile("T001", ConString.Replace("axar-stand-in", "wrong"))
            Dim answers = AnswerMessageBoxes("OK")
            Dim login As New frmLogin
            login.Show()
            login.txtProfile.Text = "T001"
            login.OK.PerformClick()

            Assert.True(answers.Any(Function(a) a.Contains("Failed to connect to configured source.")), String.Join("|", answers))
            Assert.False(login.IsDisposed)
            Assert.True(login.OK.Enabled)
            Assert.Empty(Application.OpenForms.OfType(Of MDIParent1))
        End Sub

        ' Options (its purge page shown with extended auditing on, an IM_AppFlags row): ticking auto
        ' purge enables the purge group, whose span is picked through the selector's dialog; OK
        ' stores the chosen application's purge settings in IM_AuditSettings, from which the next
        ' connection (and the service) reads them back into the form, the span's text shown in full;
        ' another application shows its own.
        <Fact>
        Public Sub OptionsOkStoresPurgeSettingsPerApplication()
            LoadDb("CREATE TABLE IM_AuditSettings (ID int AUTO_INCREMENT PRIMARY KEY, Key1 numeric(18,0) NOT NULL, Key2 numeric(18,0) NOT NULL, Value varchar(255) NULL); CREATE TABLE IM_Config (ID int AUTO_INCREMENT PRIMARY KEY, Key1 numeric(18,0) NOT NULL, Key2 numeric(18,0) NOT NULL, Value varchar(1024) NULL); CREATE TABLE IM_AppFlags (AppID numeric(18,0), DeleteExtended bit, IndexingExtended bit, RetentionEnabled bit, FileChecksumEnabled bit, WorkflowEnabled bit); INSERT INTO IM_AppFlags VALUES (1, 0, 1, 0, 0, 0)")
            DBScheme = ""
            ConnectionString = ConString
            Dim opt As New frmOptions
            opt.Show()
            opt.txtApplication.Text = "CLAIMS"
            Assert.False(opt.GroupBox1.Enabled)
            opt.optAutoPurgeRecords.Checked = True
            opt.optPurge_Add.Checked = True
            RunDialog(Of TimeSpanSelector.Dialog1)(Sub() opt.timespan_Add.Controls.OfType(Of Button).Single.PerformClick(),
                Sub(d)
                    CType(d.Controls("txtDays"), NumericUpDown).Value = 30
                    d.AcceptButton.PerformClick()
                End Sub)
            opt.OK_Button.PerformClick()
            Assert.Equal("True", GetAuditSetting(SettingsKey.AutoPurgeRecords, 1))
            Assert.Equal("True", GetAuditSetting(SettingsKey.Purge_Add, 1))
            Assert.Equal("30.00:00:00", GetAuditSetting(SettingsKey.timespan_Add, 1))
            Assert.Null(GetAuditSetting(SettingsKey.timespan_Add, 2))

            ConnectionString = ConString
            opt = New frmOptions
            opt.Show()
            opt.txtApplication.Text = "CLAIMS"
            Dim box = opt.timespan_Add.Controls.OfType(Of TextBox).Single
            Assert.Equal("30 days", box.Text)
            Assert.InRange(TextRenderer.MeasureText(box.Text, box.Font).Width, 1, box.Width)
            Assert.True(opt.GroupBox1.Enabled And opt.optPurge_Add.Checked)
            opt.txtApplication.Text = "INVOICES"
            Assert.False(opt.GroupBox1.Enabled Or opt.optPurge_Add.Checked)
            Assert.NotEqual(New TimeSpan(30, 0, 0, 0), opt.timespan_Add.TimeSpan)
        End Sub

        Private Shared Function GetPrimaryGroup() As String
            Using p = Process.Start(New ProcessStartInfo("id", "-gn") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Return p.StandardOutput.ReadToEnd().Trim()
            End Using
        End Function
    End Class
End Namespace
