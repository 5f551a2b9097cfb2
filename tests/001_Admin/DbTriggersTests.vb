Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports ApplicationXtender_Audit_Reporting.modMain
Imports Tests.StartTests

Namespace AdminTests
    ' Configure Database Triggers (frmDBTriggers), opened from the welcome panel after the login.
    Public Class DbTriggersTests
        Implements IDisposable

        ''' <summary>
        ''' xUnit makes a new instance of this class for each test and disposes it afterwards, so
        ''' EndSession runs after every test. It closes the forms and clears the cached application
        ''' lists and permissions, so the next login rebuilds them from the database.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            EndSession()
        End Sub

        ''' <summary>
        ''' Single throws unless exactly one row carries the app's name. In WinForms, SubItems(0) is
        ''' the item's own text, so the result starts with the name, e.g. "CLAIMS No No No No No".
        ''' </summary>
        Private Shared Function Row(f As frmDBTriggers, app As String) As String
            Return String.Join(" ", f.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = app).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        End Function

        ''' <summary>
        ''' Trigger names are lowercased, sorted and joined by "|" through Query, giving an empty
        ''' string when none exist. Tests compare whole lists, so an extra or missing trigger fails.
        ''' </summary>
        Private Shared Function Triggers() As String
            Return Query("select lower(name) from adodb_triggers order by 1")
        End Function

        ' Load shows the detected type; selecting CLAIMS shows its settings and fields; Apply stages
        ' them and Update DB creates the program's tables, the delete and index audit tables with
        ' their triggers, the workflow, last-accessed and modified triggers, the checksum table, the
        ' IM_Config and IM_AppFlags rows; the main window's menu then follows the new flags.
        <Fact>
        Public Sub UpdateDbCreatesTablesAuditingWorkflowAndDateTriggers()
            ' Each test reloads the database, so tables, triggers and flags from an earlier test
            ' never carry over.
            LoadAdminDb()
            ' The returned list gathers the message box texts, and the asserts read it after the
            ' dialogs close.
            Dim answers = AnswerMessageBoxes("Yes")
            Dim main = Login()
            ' With no flags stored yet, View Deleted Docs starts disabled. Its state after Update
            ' DB shows that the menu reads the new flags.
            Assert.False(main.tsViewDeletedDocs.Enabled)
            RunDialog(Of frmDBTriggers)(Sub() WelcomeForm.cmdConfigureDB_Click(Nothing, EventArgs.Empty),
                Sub(f)
                    Assert.True(f.RadioButton1.Checked)
                    Assert.Equal("Database Type Detected:  MS SQL" & vbCrLf & "AX Version: 8.0.0", f.lblDetectedDBType.Text)
                    ' The five columns follow the IM_AppFlags order checked at the end: delete,
                    ' index, retention, checksum, workflow.
                    Assert.Equal("CLAIMS No No No No No", Row(f, "CLAIMS"))
                    ' Selecting the CLAIMS row is what enables the per-application options checked
                    ' next.
                    f.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "CLAIMS").Selected = True
                    Assert.True(f.CheckBox1.Enabled AndAlso f.CheckBox2.Enabled AndAlso f.optEnableWorkflow.Enabled)
                    Assert.False(f.optEnableRetention.Enabled) ' the licence stand-in refuses retention
                    Assert.Equal({"CLAIM DATE", "CLAIM NUMBER", "CLAIMANT", "STATUS"}, f.txtModifiedTriggerField.Items.Cast(Of String).ToArray)
                    f.CheckBox1.Checked = True
                    f.CheckBox2.Checked = True
                    f.optEnableWorkflow.Checked = True
                    f.optEnableFileChecksum.Checked = True
                    f.optEnableLastAccessedTrigger.Checked = True
                    f.txtLastAccessedTriggerField.SelectedItem = "CLAIM DATE"
                    f.optEnableModifiedFieldTrigger.Checked = True
                    f.txtModifiedTriggerField.SelectedItem = "STATUS"
                    ' Apply only stages the choices in the list: the row reads "Yes Yes No Yes
                    ' Yes", and no table exists until OK is pressed.
                    f.cmdApply.PerformClick()
                    Assert.Equal("CLAIMS Yes Yes No Yes Yes", Row(f, "CLAIMS"))
                    ' OK performs the database update. The "Yes" answer confirms it, and exactly
                    ' one completion message must follow.
                    f.OK_Button.PerformClick()
                End Sub)

            Assert.True(answers.Count = 1 AndAlso answers(0).Contains("Modifications to the database are complete. Please Note"), String.Join("|", answers))
            Assert.True(main.tsViewDeletedDocs.Enabled)
            ' In the SQL, "\\" reaches MariaDB as a backslash escape, so LIKE matches a literal
            ' underscore and counts only tables named im_ followed by anything.
            Assert.Equal("im_appflags|im_auditsettings|im_config|im_deletemod_1_files|im_deletemod_1_index|im_dlchecksum_1|im_indexmod_1|im_retentioncriteria|im_retentionreview|im_retentions|im_scripts|im_wfattributes|im_wftasks|im_wftocheck|im_workflows",
                         Query("select lower(table_name) from information_schema.tables where table_schema=database() and table_name like 'im\\_%' order by 1"))
            ' The audit tables hold the source rows' columns, the UTC stamp and the reason frmDeletedDocuments shows.
            Assert.Equal("docid field1 field2 field3 field4 numobjects iscom idxid modts ftts tsstamp reasoncode", Query("select group_concat(lower(column_name) order by ordinal_position separator ' ') from information_schema.columns where table_schema=database() and table_name='im_deletemod_1_index'"))
            ' The files audit table has no clipid column here, because ae_dl1 has none.
            ' RetentionMovesPagesToDlsdAndBack shows that auditing built on ae_dlsd adds one.
            Assert.Equal("docid pagenum subpagenum pagever objectid pathid annote formatid annoteid data1 data2 data3 ftoffset ftcount tsstamp reasoncode", Query("select group_concat(lower(column_name) order by ordinal_position separator ' ') from information_schema.columns where table_schema=database() and table_name='im_deletemod_1_files'"))
            ' The index audit table keeps the previous value of each of the four CLAIMS fields.
            Assert.Equal("id docid tsstamp prevvalue1 prevvalue2 prevvalue3 prevvalue4", Query("select group_concat(lower(column_name) order by ordinal_position separator ' ') from information_schema.columns where table_schema=database() and table_name='im_indexmod_1'"))
            ' The suffix 1 is CLAIMS's appid, the same value as the IM_AppFlags row below.
            Assert.Equal("im_deletetrigger_1_files|im_deletetrigger_1_index|im_fieldtrigger_1_accessed|im_fieldtrigger_1_modified|im_indextrigger_1|im_wftrigger_1d|im_wftrigger_1i|im_wftrigger_1u", Triggers())
            ' key1 2 holds the last-accessed field and key1 3 the modified field, with key2 as the
            ' appid. The second test shows that turning last-accessed off removes only the key1 2
            ' row.
            Assert.Equal("2 1 CLAIM DATE|3 1 STATUS", Query("select key1, key2, trim(value) from IM_Config where key1 in (2,3) order by key1"))
            ' "+0" turns the bit columns into numbers, so the row reads as 1/0 values in the
            ' column order of the list view.
            Assert.Equal("1 1 1 0 1 1", Query("select appid, deleteextended+0, indexingextended+0, retentionenabled+0, filechecksumenabled+0, workflowenabled+0 from IM_AppFlags"))
        End Sub

        ' Reopened, the window shows the stored settings; turning workflow, delete auditing and the
        ' last-accessed trigger off drops their triggers, clears the app's queued workflow rows and
        ' its IM_Config row. The hidden button then drops the remaining triggers.
        <Fact>
        Public Sub ReopenedSettingsTurnOffAndHiddenButtonDropsAllTriggers()
            LoadAdminDb()
            Dim answers = AnswerMessageBoxes("Yes")
            Login()
            Dim openTriggers As Action = Sub() WelcomeForm.cmdConfigureDB_Click(Nothing, EventArgs.Empty)
            Dim claims = Function(f As frmDBTriggers) f.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "CLAIMS")
            ' The first dialog stores settings like the first test's, but without the checksum, so
            ' the reopened row shows "No" there.
            RunDialog(Of frmDBTriggers)(openTriggers, Sub(f)
                                                          claims(f).Selected = True
                                                          f.CheckBox1.Checked = True
                                                          f.CheckBox2.Checked = True
                                                          f.optEnableWorkflow.Checked = True
                                                          f.optEnableLastAccessedTrigger.Checked = True
                                                          f.txtLastAccessedTriggerField.SelectedItem = "CLAIM DATE"
                                                          f.optEnableModifiedFieldTrigger.Checked = True
                                                          f.txtModifiedTriggerField.SelectedItem = "STATUS"
                                                          f.cmdApply.PerformClick()
                                                          f.OK_Button.PerformClick()
                                                      End Sub)
            ' Query is used only for its side effect here. It queues workflow rows for apps 1 and
            ' 2, so the later check can show that only app 1's rows are removed.
            Query("insert into IM_WfToCheck (APPID, DocID, Reason, Status) values (1, 1, 2, 0), (2, 1, 2, 0)")

            RunDialog(Of frmDBTriggers)(openTriggers, Sub(f)
                                                          Assert.Equal("CLAIMS Yes Yes No No Yes", Row(f, "CLAIMS"))
                                                          claims(f).Selected = True
                                                          Assert.True(f.CheckBox2.Checked AndAlso f.optEnableWorkflow.Checked AndAlso f.optEnableLastAccessedTrigger.Checked)
                                                          Assert.Equal("CLAIM DATE", f.txtLastAccessedTriggerField.Text)
                                                          ' CheckBox2 is the delete-audit box: after this,
                                                          ' deleteextended is 0 while indexingextended stays
                                                          ' 1, and only the index and modified triggers
                                                          ' remain.
                                                          f.CheckBox2.Checked = False
                                                          f.optEnableWorkflow.Checked = False
                                                          f.optEnableLastAccessedTrigger.Checked = False
                                                          f.cmdApply.PerformClick()
                                                          f.OK_Button.PerformClick()
                                                      End Sub)
            Assert.Equal("im_fieldtrigger_1_modified|im_indextrigger_1", Triggers())
            Assert.Equal("2", Query("select group_concat(appid) from IM_WfToCheck"))
            Assert.Equal("3 1 STATUS", Query("select key1, key2, trim(value) from IM_Config where key1 in (2,3)"))
            Assert.Equal("1 0 1 0 0 0", Query("select appid, deleteextended+0, indexingextended+0, retentionenabled+0, filechecksumenabled+0, workflowenabled+0 from IM_AppFlags"))

            ' Clearing the list makes First and Last refer only to the hidden button's prompt and
            ' result.
            answers.Clear()
            RunDialog(Of frmDBTriggers)(openTriggers, Sub(f)
                                                          ' PerformClick does nothing on a hidden button, so
                                                          ' Button1 is made visible first.
                                                          f.Button1.Visible = True
                                                          f.Button1.PerformClick()
                                                      End Sub)
            ' Even the index and modified triggers left by the previous step are gone.
            Assert.Equal("", Triggers())
            Assert.Contains("Do you want to disable all database triggers", answers.First())
            Assert.Contains("Done removing triggers.", answers.Last())
        End Sub

        ' At the first login without the program's tables the login offers this window; the flags
        ' set in it are written and the program's lists follow them.
        <Fact>
        Public Sub FirstLoginOffersTheWindowAndTheMenuFollowsItsFlags()
            LoadAdminDb()
            Dim answers = AnswerMessageBoxes("Yes")
            SaveProfile("T006", AdminConString)
            SetPrompted("Startup-PermTable", False)
            Dim frm As New frmLogin
            frm.Show()
            frm.txtProfile.Text = "T006"
            ' No im_ tables exist after the reload, so pressing OK on the login opens
            ' frmDBTriggers as a dialog before the main window.
            RunDialog(Of frmDBTriggers)(Sub() frm.OK.PerformClick(),
                Sub(f)
                    ' INVOICES has appid 2, which is why the module list and IM_AppFlags row below
                    ' hold 2.
                    f.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "INVOICES").Selected = True
                    f.CheckBox2.Checked = True
                    f.cmdApply.PerformClick()
                    f.OK_Button.PerformClick()
                End Sub)
            Assert.Contains("would you like to create these tables now?", answers.First().ToLower)
            Assert.Equal({2}, _AppsWithExtendedDeleteAuditing)
            Assert.Equal("2 1", Query("select appid, deleteextended+0 from IM_AppFlags"))
            ' The main window opened after the dialog already reads the new flag and enables View
            ' Deleted Docs.
            Assert.True(CType(frmMaster, MDIParent1).tsViewDeletedDocs.Enabled)
        End Sub

        ' Update DB refuses while users are signed in (ae_pid rows): no table is created.
        <Fact>
        Public Sub UpdateDbRefusesWhileUsersAreSignedIn()
            ' One row in ae_pid is enough for the update to see a signed-in user.
            LoadAdminDb("INSERT INTO ae_pid VALUES (2, 77)")
            Dim answers = AnswerMessageBoxes("Yes")
            Login()
            RunDialog(Of frmDBTriggers)(Sub() WelcomeForm.cmdConfigureDB_Click(Nothing, EventArgs.Empty),
                Sub(f)
                    f.ListView1.Items(0).Selected = True
                    f.CheckBox1.Checked = True
                    f.cmdApply.PerformClick()
                    f.OK_Button.PerformClick()
                End Sub)
            ' Assert.Single also proves that no completion message followed the refusal.
            Assert.Contains("There appears to be users in the system.", Assert.Single(answers))
            Assert.Equal("", Query("select table_name from information_schema.tables where table_schema=database() and table_name like 'im\\_%'"))
        End Sub

        ' Retention sits behind RetentionLicensed (the licence stand-in refuses), so it is run from
        ' behind that check: enabling moves the pages to ae_dlsd, keeps the old table under its dated
        ' name and sets dlname and the flag bits; delete auditing then reads ae_dlsd; disabling goes
        ' back to ae_dl with the same rows, resets dlname and the bits and drops the retention trigger.
        <Fact>
        Public Sub RetentionMovesPagesToDlsdAndBack()
            LoadAdminDb()
            Dim answers = AnswerMessageBoxes("Yes")
            ' Retention can't be enabled through the form's controls, so the private methods are
            ' called by reflection on a form that is never shown.
            Assert.False(RetentionLicensed)
            Dim f As frmDBTriggers = ConnectedTriggersForm()
            ' The page count is taken before the move and compared after each direction, so lost
            ' or duplicated rows fail.
            Dim pages As String = Query("select count(*) from ae_dl2")
            CallPrivate(f, "EnableRetentionOnApp", 2)
            ' The backup name is built from today's date in yy-MM-dd form, the name the move
            ' leaves. Its hyphens are why the query below wraps it in backquotes.
            Dim backup As String = "old-ae_dl2-" & Now.ToString("yy-MM-dd")
            ' dlname now points at ae_dlsd2, and flags holds the value the enable step writes.
            Assert.Equal("ae_dlsd2 69632", Query("select dlname, flags from ae_apps where appid=2"))
            Assert.Equal(pages, Query("select count(*) from ae_dlsd2 where clipid='SRM://'"))
            Assert.Equal(pages, Query("select count(*) from `" & backup & "`"))
            Assert.Equal("", Query("show tables like 'ae_dl2'"))

            CallPrivate(f, "EnableDeleteAuditing", 2, True)
            ' With ae_dlsd2 as its source, the files audit table gains a clipid column.
            Assert.Contains("clipid", Query("select group_concat(lower(column_name)) from information_schema.columns where table_schema=database() and table_name='im_deletemod_2_files'"))

            ' A retention trigger is created through the program's own connection, so the disable
            ' step has one to drop.
            _AdoCon.Execute("CREATE TRIGGER [IM_RetentionTrigger_2] ON ae_dlsd2 FOR DELETE AS RETURN")
            CallPrivate(f, "DisableRetentionOnApp", 2)
            ' Disabling restores both the table name and a flags value of 0.
            Assert.Equal("ae_dl2 0", Query("select dlname, flags from ae_apps where appid=2"))
            Assert.Equal(pages, Query("select count(*) from ae_dl2"))
            Assert.DoesNotContain("im_retentiontrigger_2", Triggers())
            ' No message box appears anywhere in the enable, audit and disable sequence.
            Assert.Empty(answers)
        End Sub

        ' frmDBTriggers on the admin database, connected as the program connects it.
        Private Function ConnectedTriggersForm() As frmDBTriggers
            ' No login runs here, so the module settings a login would set are set by hand: the
            ' connection string, then the detected type, then the form's connection taken from
            ' _AdoCon.
            DBScheme = ""
            ConnectionString = AdminConString
            _DbType = GetDBType()
            Dim f As New frmDBTriggers
            f.DBCon = _AdoCon
            Return f
        End Function

        ' A failed read of the app flags after the rename gives ae_dl2 its name back, drops the
        ' new ae_dlsd2 and leaves ae_apps pointing at ae_dl2.
        <Fact>
        Public Sub RetentionFlagsFailureRestoresTheOriginalTable()
            ' Renaming the flags column makes the read of the application flags fail after ae_dl2
            ' has already been renamed, which exercises the rollback.
            LoadAdminDb("ALTER TABLE ae_apps CHANGE flags flagsx int NOT NULL DEFAULT 0")
            Dim answers = AnswerMessageBoxes("Yes")
            Dim f As frmDBTriggers = ConnectedTriggersForm()
            Dim pages As String = Query("select count(*) from ae_dl2")
            CallPrivate(f, "EnableRetentionOnApp", 2)
            Assert.Equal(pages, Query("select count(*) from ae_dl2"))
            Assert.Equal("", Query("show tables like 'ae_dlsd2'"))
            Assert.Equal("ae_dl2", Query("select dlname from ae_apps where appid=2"))
            ' The failure is reported through a message box, not an exception, so the test reads
            ' it from the answers.
            Assert.Contains("getting application flags", String.Join("|", answers))
        End Sub
    End Class
End Namespace
