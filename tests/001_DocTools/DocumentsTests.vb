Imports System.IO
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports ApplicationXtender_Audit_Reporting.modMain
Imports MigrationMaster.Objects
Imports Tests.StartTests

Namespace DocToolsTests
    ' Deleted documents, document history, retention review and retention policies, each opened
    ' as the main window / welcome panel opens it after the login.
    Public Class DocumentsTests
        Implements IDisposable

        ''' <summary>
        ''' xunit creates a new instance of this class for each test and disposes it afterwards, so
        ''' CloseAllForms runs after every test and the next test starts its own login.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            CloseAllForms()
        End Sub

        ' Two criteria of the search dialog, which must both hold.
        Private Shared Sub Search(button As ToolStripButton, ParamArray criteria() As String)
            ' The first lambda opens frmDocSearchCriteria through the given toolbar button and the
            ' second fills it in. Criteria come in field/value pairs, so callers pass an even
            ' count; with an odd count, criteria(i + 1) throws IndexOutOfRangeException on the
            ' last field.
            RunDialog(Of frmDocSearchCriteria)(Sub() button.PerformClick(),
                Sub(d)
                    ' Stepping by 2 keeps i on the field names. For example, four arguments give i
                    ' = 0 and then i = 2, which adds the CLAIMANT pair first and the STATUS pair
                    ' second.
                    For i = 0 To criteria.Length - 1 Step 2
                        d.cboField.SelectedItem = criteria(i)
                        d.txtValue1.Text = criteria(i + 1)
                        ' Each pair is committed with cmdAdd before the next pass overwrites
                        ' cboField and txtValue1, so the same two inputs are reused for every
                        ' criterion.
                        d.cmdAdd.PerformClick()
                    Next
                    ' OK is pressed once, only after every pair has been added.
                    d.OK_Button.PerformClick()
                End Sub)
        End Sub

        ''' <summary>
        ''' The column's text is taken row by row in list order and joined with commas, so "1,2"
        ''' also asserts that doc 1 is listed before doc 2. Column 0 is the item's own text.
        ''' </summary>
        Private Shared Function DocIds(lv As ListView, column As Integer) As String
            Return String.Join(",", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(column).Text))
        End Function

        ' Deleted documents: delete auditing turned on for CLAIMS in Configure Database Triggers, then
        ' rows kept as its delete triggers write them (the stand-in runs no trigger body): reason 1
        ' for doc 1, 2 (a retention purge's session) for doc 2. A search with two criteria finds the
        ' one matching both; restore puts the document and its page back, and in page view a lone
        ' deleted page (doc 3's) back, its kept row gone; purge deletes the page files of the copy
        ' and the kept rows, under a lock it then removes.
        <Fact>
        Public Sub DeletedDocumentsSearchRestoreAndPurge()
            ' The freshly loaded IM_AppFlags row for CLAIMS has delete auditing cleared here, so
            ' the triggers dialog below is what turns it on.
            LoadDocDb("UPDATE IM_AppFlags SET DeleteExtended=0 WHERE AppID=1")
            ' The returned list collects the text of every message box answered with Yes; the test
            ' clears it and filters it later.
            Dim answers = AnswerMessageBoxes("Yes")
            Login()
            RunDialog(Of frmDBTriggers)(Sub() WelcomeForm.cmdConfigureDB_Click(Nothing, EventArgs.Empty),
                Sub(t)
                    ' Single fails the test unless CLAIMS is listed exactly once.
                    t.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "CLAIMS").Selected = True
                    ' The INSERTs below need IM_DeleteMod_1_Index and IM_DeleteMod_1_Files to
                    ' exist. Query fails on a non-zero exit, so the test depends on this apply
                    ' having created them.
                    t.CheckBox2.Checked = True
                    t.cmdApply.PerformClick()
                    t.OK_Button.PerformClick()
                End Sub)
            ' The appended timestamp and docid fill the kept tables' extra columns; docid doubles
            ' as the reason, giving doc 1 reason 1 and doc 2 reason 2. Doc 3 loses only its page
            ' row, not its index row, which makes it the lone deleted page.
            Query("INSERT INTO IM_DeleteMod_1_Index SELECT *, UTC_TIMESTAMP(), docid FROM ae_dt1 WHERE docid IN (1,2);" &
                  "INSERT INTO IM_DeleteMod_1_Files SELECT *, UTC_TIMESTAMP(), docid FROM ae_dl1 WHERE docid IN (1,2,3);" &
                  "DELETE FROM ae_dt1 WHERE docid IN (1,2); DELETE FROM ae_dl1 WHERE docid IN (1,2,3);")
            ' Messages from the login and the triggers dialog are dropped, so the final assertion
            ' sees only the restore and purge prompts.
            answers.Clear()
            WelcomeForm.cmdDeletedDocs_Click(Nothing, EventArgs.Empty)
            Dim f = Application.OpenForms.OfType(Of frmDeletedDocuments).Single()
            Assert.Equal("CLAIMS", f.txtAppName.Text)
            ' The listing without criteria shows both kept documents, ordered by docid.
            f.ToolStripButton3.PerformClick()
            Assert.Equal("1,2", DocIds(f.ListView1, 2))
            ' The two reasons appear as text, 1 as General Deletion and 2 as Retention.
            Assert.Equal({"General Deletion", "Retention"}, {f.ListView1.Items(0).SubItems(1).Text, f.ListView1.Items(1).SubItems(1).Text})
            Search(f.ToolStripButton1, "CLAIMANT", "ACME LTD", "STATUS", "CLOSED")
            ' Only doc 1 satisfies both criteria, so the list narrows to it.
            Assert.Equal("1", DocIds(f.ListView1, 2))

            f.ListView1.Items(0).Checked = True
            ' Restoring the checked doc 1 writes its index and page rows back into ae_dt1 and
            ' ae_dl1, and removes its kept index row, leaving only doc 2 in IM_DeleteMod_1_Index.
            f.tbUndeleteDocument.PerformClick()
            Assert.Equal("1 C-1001 ACME LTD 1", Query("select docid, field1, field2, numobjects from ae_dt1 where docid=1"))
            Assert.Equal("1 1 1001 1", Query("select docid, pagenum, objectid, formatid from ae_dl1 where docid=1"))
            Assert.Equal("2", Query("select group_concat(docid) from IM_DeleteMod_1_Index"))

            f.tbShowPages.PerformClick()
            ' In page view, column 2 holds the docid, so this checks the single kept page that
            ' belongs to doc 3.
            f.ListView1.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(2).Text = "3").Checked = True
            f.tbUndeleteDocument.PerformClick()
            Assert.Equal("3 1 1004", Query("select docid, pagenum, objectid from ae_dl1 where docid=3"))
            ' The files table began with four rows: doc 1's page, two pages of doc 2 and doc 3's
            ' page. The document restore removed doc 1's row and the page restore removed doc 3's,
            ' so "2,2" shows that both remaining pages belong to doc 2.
            Assert.Equal("2,2", Query("select group_concat(docid) from IM_DeleteMod_1_Files"))
            f.tbShowDocs.PerformClick()

            ' After relisting, doc 2 is the only document left, at row 0.
            f.ToolStripButton3.PerformClick()
            f.ListView1.Items(0).Checked = True
            f.tbDeleteDocument.PerformClick()
            ' The assertion passes only if neither of doc 2's page files exists, while doc 1's
            ' restored page file must remain.
            Assert.False(IO.File.Exists(Path.Combine(Pages, "CLAIMS", "0", "0", "1002.bin")) OrElse IO.File.Exists(Path.Combine(Pages, "CLAIMS", "0", "0", "1003.bin")))
            Assert.True(IO.File.Exists(Path.Combine(Pages, "CLAIMS", "0", "0", "1001.bin")))
            ' The zero count in ae_lock shows that the lock taken for the purge is removed
            ' afterwards.
            Assert.Equal("0 0 0", Query("select (select count(*) from IM_DeleteMod_1_Index), (select count(*) from IM_DeleteMod_1_Files), (select count(*) from ae_lock)"))
            Assert.Empty(f.ListView1.Items)
            ' The two undeletes each report once. Once the "Are you sure" confirmations are
            ' filtered out, the purge must have produced no other message. Trim removes padding
            ' around the box text.
            Assert.Equal({"Items have been restored.", "Items have been restored."}, answers.Where(Function(a) Not a.Contains("Are you sure")).Select(Function(a) a.Trim).ToArray)
        End Sub

        ' Document history: a search, the selected document's audit events and index changes (the
        ' values before each change, in IM_IndexMod), and the document opened in the desktop client
        ' (its stand-in records what it was asked to open).
        <Fact>
        Public Sub DocumentHistoryShowsEventsAndIndexChangesAndOpensDocument()
            ' The table holds two snapshots of doc 2's previous values. The form compares each
            ' snapshot with the next one, and the last with the current values, and it reports the
            ' older value with the older timestamp. Because only two lines appear, the current
            ' CLAIMANT equals the second snapshot and only STATUS differs from it.
            LoadDocDb("CREATE TABLE IM_IndexMod_1 (ID int AUTO_INCREMENT PRIMARY KEY, DocID numeric(18,0) NOT NULL, Tsstamp datetime NOT NULL, PrevValue1 varchar(255), PrevValue2 varchar(255), PrevValue3 varchar(255), PrevValue4 varchar(255));" &
                      "INSERT INTO IM_IndexMod_1 (DocID, Tsstamp, PrevValue1, PrevValue2, PrevValue3, PrevValue4) VALUES (2, '2026-01-02 10:00:00', 'C-1002', 'BLUE SKY', '2025-11-20', 'NEW'), (2, '2026-01-03 10:00:00', 'C-1002', 'BLUE SKY INC', '2025-11-20', 'NEW');")
            ' The final Assert.Empty requires that no message box appears at all during this test.
            Dim answers = AnswerMessageBoxes("OK")
            Dim main = Login()
            main.tsViewDocumentHistory.PerformClick()
            ' Document history opens as an MDI child of the main window, so it is found in
            ' MdiChildren rather than in Application.OpenForms.
            Dim f = main.MdiChildren.OfType(Of frmDocumentHistory).Single()
            ' The application is picked first; the search below uses CLAIMS field names and a
            ' wildcard CLAIMANT value.
            f.txtAppName.SelectedItem = "CLAIMS"
            Search(f.ToolStripButton1, "CLAIMANT", "*SKY*", "STATUS", "OPEN")
            Assert.Equal("2", DocIds(f.ListView1, 0))
            ' Selecting the row fills txtDetails with the document's events and index changes.
            f.ListView1.Items(0).Selected = True
            Assert.Contains("Modify Index Occured at ", f.txtDetails.Text)
            Assert.Contains("by user 'Jane Smith' on workstation 'WS-FRONT'", f.txtDetails.Text)
            ' Splitting on both CRLF and LF keeps the check independent of line endings; only the
            ' change lines are kept.
            Dim changes = f.txtDetails.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None).Where(Function(l) l.Contains("was changed")).Select(Function(l) l.Trim).ToArray
            ' The expected timestamps are formatted with Date.ToString in the current culture, so
            ' the form's text must use the same format.
            Assert.Equal({"CLAIMANT was changed from 'BLUE SKY' on " & New Date(2026, 1, 2, 10, 0, 0).ToString, "STATUS was changed from 'NEW' on " & New Date(2026, 1, 3, 10, 0, 0).ToString}, changes)

            ' Clearing the recorded opens means only this click counts. The entry is the
            ' application name and docid joined by a colon.
            DesktopClient.ClientApplication.Opened.Clear()
            f.tbViewDoc.PerformClick()
            Assert.Equal({"CLAIMS:2"}, DesktopClient.ClientApplication.Opened)
            Assert.Empty(answers)
        End Sub

        ' Retention review (documents queued with reason 3): a search with two criteria; the flag
        ' removed from one; the other viewed, then purged (queued with reason 4, its review row gone).
        <Fact>
        Public Sub RetentionReviewRemovesFlagViewsAndPurges()
            ' Both review rows belong to app 2 (INVOICES, the application with retention enabled)
            ' and carry reason 3.
            LoadDocDb("CREATE TABLE ae_dlsd2 AS SELECT * FROM ae_dl2;" &
                      "CREATE TABLE IM_RetentionReview (ID int AUTO_INCREMENT PRIMARY KEY, AppID numeric(18,0) NOT NULL, DocID numeric(18,0) NOT NULL, Reason numeric(18,0) NOT NULL, tsstamp datetime NOT NULL);" &
                      "INSERT INTO IM_RetentionReview (AppID, DocID, Reason, tsstamp) VALUES (2, 1, 3, UTC_TIMESTAMP()), (2, 2, 3, UTC_TIMESTAMP());")
            Dim answers = AnswerMessageBoxes("Yes")
            Login()
            WelcomeForm.cmdRetentionReview_Click(Nothing, EventArgs.Empty)
            Dim f = Application.OpenForms.OfType(Of frmRetentionReview).Single()
            ' Column 1 of this list holds the docid.
            Assert.Equal("1,2", DocIds(f.ListView1, 1))
            f.ListView1.Items(0).Checked = True
            ' Unflagging the checked doc 1 deletes its review row, leaving only doc 2's.
            f.tbChangeRetention.PerformClick()
            Assert.Equal("2 2 3", Query("select AppID, DocID, Reason from IM_RetentionReview"))
            Assert.Equal("2", DocIds(f.ListView1, 1))
            Search(f.ToolStripButton1, "VENDOR", "PAPER MILL", "INVOICE NUMBER", "INV-502")
            Assert.Equal("2", DocIds(f.ListView1, 1))

            f.ListView1.Items(0).Selected = True
            ' The details show the page file's full path: ae_paths' copy directory, then
            ' INVOICES\0\1\2002.bin with backslashes. The details text is printed if the assertion
            ' fails.
            Assert.True(f.txtDetails.Text.Contains(Pages & "\INVOICES\0\1\2002.bin"), f.txtDetails.Text)
            DesktopClient.ClientApplication.Opened.Clear()
            f.tbViewDoc.PerformClick()
            Assert.Equal({"INVOICES:2"}, DesktopClient.ClientApplication.Opened)

            ' A database error while marking is reported, and the form is usable again.
            Query("ALTER TABLE IM_RetentionReview ADD CONSTRAINT NoPurge CHECK (Reason < 4)")
            ' The CHECK constraint added above rejects Reason 4, so marking for purge fails inside
            ' the database.
            f.ListView1.Items(0).Checked = True
            f.tbPurgeDocument.PerformClick()
            ' After the failure the form must be enabled again and its wait cursor reset.
            Assert.True(f.Enabled AndAlso f.Cursor Is Cursors.Default)
            Assert.Equal("2 2 3", Query("select AppID, DocID, Reason from IM_RetentionReview"))
            ' Assert.Single requires the error to be reported exactly once.
            Assert.Single(answers, Function(a) a.Contains("An exception occured while marking items for purging."))
            ' Dropping the constraint lets the retry below succeed.
            Query("ALTER TABLE IM_RetentionReview DROP CONSTRAINT NoPurge")

            f.ListView1.Items(0).Checked = True
            f.tbPurgeDocument.PerformClick()
            ' The purge keeps the same review row and changes its reason from 3 to 4.
            Assert.Equal("2 2 4", Query("select AppID, DocID, Reason from IM_RetentionReview"))
            ' Messages appear in the order of the actions: the unflag first, then the successful
            ' purge mark.
            Assert.Equal({"Items have been unflagged.", "Items have been marked for purging."}, answers.Where(Function(a) Not a.Contains("Are you sure") AndAlso Not a.Contains("An exception")).Select(Function(a) a.Trim).ToArray)
        End Sub

        ' Retention policies: a policy added with its criteria, edited and deleted; its rows carry
        ' what the service's LoadData reads (flags, spans TimeSpan.Parse takes, criteria text
        ' "QueryType|value[|value]" with the criterion's field).
        <Fact>
        Public Sub RetentionPoliciesAreAddedEditedAndDeletedAsTheServiceReadsThem()
            ' Both tables start empty, and policy IDs are auto-incremented.
            LoadDocDb("CREATE TABLE IM_Retentions (ID bigint AUTO_INCREMENT UNIQUE, AppID numeric(18,0) NOT NULL, PolicyName char(255) NULL, LinkedFieldName char(64) NULL, LinkedFieldID numeric(18,0) NOT NULL, Enabled bit NOT NULL, RequireReview bit NOT NULL, OverridesAll bit NOT NULL, LockDocuments bit NOT NULL, PurgeDocuments bit NOT NULL, BackupDocuments bit NOT NULL, CanBeOverridden bit NOT NULL, BackupLocation varchar(1024) NULL, LockTimespan char(64) NULL, DeleteTimespan char(64) NULL);" &
                      "CREATE TABLE IM_RetentionCriteria (ID bigint AUTO_INCREMENT UNIQUE, PolicyID numeric(18,0) NOT NULL, LinkedFieldName char(64) NULL, LinkedFieldID numeric(18,0) NOT NULL, SearchCriteria varchar(1024) NULL);")
            Dim answers = AnswerMessageBoxes("Yes")
            Login()
            WelcomeForm.cmdRetentionPolicies_Click(Nothing, EventArgs.Empty)
            Dim f = Application.OpenForms.OfType(Of frmRetention).Single()
            ' The window opens on INVOICES, the application whose IM_AppFlags row has
            ' RetentionEnabled set.
            Assert.Equal("INVOICES", f.txtAppName.Text)
            RunDialog(Of frmRetentionPolicy)(Sub() f.tbAdd.PerformClick(),
                Sub(p)
                    p.txtPolicyName.Text = "Seven years"
                    p.cboDateField.SelectedItem = "INVOICE DATE"
                    p.chkRequireReview.Checked = True
                    p.chkPurgeDocuments.Checked = True
                    ' TimeSpan's d.hh:mm:ss form; this is 2555 whole days.
                    p.txtDeleteTimespan.Text = "2555.00:00:00"
                    RunDialog(Of frmDocSearchCriteria)(Sub() p.cmdCriteria.PerformClick(),
                        Sub(d)
                            d.cboField.SelectedItem = "VENDOR"
                            d.txtValue1.Text = "PAPER MILL"
                            d.cmdAdd.PerformClick()
                            d.cboField.SelectedItem = "INVOICE NUMBER"
                            ' Between takes the second value from txtValue2; the earlier VENDOR
                            ' criterion keeps the default type.
                            d.cboType.SelectedItem = QueryType.Between
                            d.txtValue1.Text = "INV-100"
                            d.txtValue2.Text = "INV-600"
                            d.cmdAdd.PerformClick()
                            d.OK_Button.PerformClick()
                        End Sub)
                    p.OK_Button.PerformClick()
                End Sub)
            Dim policy As String = Query("select ID from IM_Retentions")
            ' The policy is app 2, and INVOICE DATE is stored with field id 3. The flags that
            ' follow are Enabled, RequireReview, Lock, Purge, Backup and OverridesAll. Enabled is
            ' 1 although the dialog never set it. The +0 turns bit columns into numbers in the
            ' mariadb output.
            Assert.Equal("2 Seven years INVOICE DATE 3 1 1 0 1 0 0 NULL 2555.00:00:00", Query("select AppID, PolicyName, LinkedFieldName, LinkedFieldID, Enabled+0, RequireReview+0, LockDocuments+0, PurgeDocuments+0, BackupDocuments+0, OverridesAll+0, LockTimespan, DeleteTimespan from IM_Retentions"))
            ' Each criterion row carries its field name and id with QueryType|value, or
            ' QueryType|value|value for Between. The single | after the first criterion's value is
            ' Query's row separator, not part of the stored text.
            Assert.Equal(policy & ";field2;2;EqualTo|PAPER MILL|" & policy & ";field1;1;Between|INV-100|INV-600", Query("select concat_ws(';', PolicyID, LinkedFieldName, LinkedFieldID, SearchCriteria) from IM_RetentionCriteria order by ID"))
            ' read as LoadData reads them
            Assert.Equal(New TimeSpan(2555, 0, 0, 0), TimeSpan.Parse(Query("select DeleteTimespan from IM_Retentions")))
            ' Split("|"c)(0) yields the type name, which Enum.Parse turns back into
            ' QueryType.Between.
            Assert.Equal(QueryType.Between, [Enum].Parse(GetType(QueryType), Query("select SearchCriteria from IM_RetentionCriteria where LinkedFieldID=1").Split("|"c)(0)))
            ' Rows joins the columns with spaces; the double space after the first Yes is an empty
            ' column.
            Assert.Equal("Seven years INVOICE DATE Yes  2555.00:00:00 Yes field2: EqualTo|PAPER MILL; field1: Between|INV-100|INV-600", Rows(f.ListView1))

            f.ListView1.Items(0).Selected = True
            RunDialog(Of frmRetentionPolicy)(Sub() f.tbEdit.PerformClick(),
                Sub(p)
                    ' The edit dialog reloads the stored name, date field, span and both criteria.
                    Assert.Equal({"Seven years", "INVOICE DATE", "2555.00:00:00"}, {p.txtPolicyName.Text, p.cboDateField.Text, p.txtDeleteTimespan.Text})
                    Assert.True(p.chkRequireReview.Checked AndAlso p.chkPurgeDocuments.Checked AndAlso Not p.chkLockDocuments.Checked)
                    Assert.Equal(2, p.lstCriteria.Items.Count)
                    p.chkLockDocuments.Checked = True
                    p.txtLockTimespan.Text = "not a span"
                    p.OK_Button.PerformClick()
                    ' Because "not a span" is rejected, OK leaves the dialog open and saves
                    ' nothing.
                    Assert.True(p.Visible)
                    p.txtLockTimespan.Text = "365.00:00:00"
                    p.OK_Button.PerformClick()
                End Sub)
            ' The edit updates the row in place: the ID is unchanged, locking is on, and the lock
            ' span is 365 days.
            Assert.Equal(policy & " 1 365.00:00:00", Query("select ID, LockDocuments+0, LockTimespan from IM_Retentions"))
            ' Saving the edit keeps exactly the two criteria rows, without duplicating them.
            Assert.Equal("2", Query("select count(*) from IM_RetentionCriteria where PolicyID=" & policy))

            f.ListView1.Items(0).Selected = True
            f.tbDelete.PerformClick()
            ' Deleting the policy also removes its criteria rows.
            Assert.Equal("0 0", Query("select (select count(*) from IM_Retentions), (select count(*) from IM_RetentionCriteria)"))
            Assert.Empty(f.ListView1.Items)
        End Sub
    End Class
End Namespace
