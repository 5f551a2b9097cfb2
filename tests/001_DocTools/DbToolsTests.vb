Imports System.IO
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports ApplicationXtender_Audit_Reporting.modMain
Imports Tests.StartTests

Namespace DocToolsTests
    ' Database tools (frmAxUtils), opened from the main window's menu after the login.
    Public Class DbToolsTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseAllForms()
        End Sub

        Private Shared Function OpenTools() As frmAxUtils
            Dim main = Login()
            main.mnuRunDbTools.PerformClick()
            Return main.MdiChildren.OfType(Of frmAxUtils).Single()
        End Function

        ' A new task on CLAIMS: the task, then the application, then the field when one is given.
        Private Shared Sub Start(f As frmAxUtils, task As RadioButton, field As String)
            f.cmdNewTask.PerformClick()
            task.Checked = True
            f.cmdNext.PerformClick()
            f.txtApplication.SelectedItem = "CLAIMS"
            f.cmdNext.PerformClick()
            If field <> "" Then
                f.lstField.SelectedItem = field
                f.cmdNext.PerformClick()
            End If
        End Sub

        ' Lock list: back on Application Locks it lists the locked (negative ID) application; New
        ' Task goes back to the task choice; the hidden List Duplicated Indexes leads nowhere near
        ' the delete task; Check for Missing Images lists the page whose file is gone.
        <Fact>
        Public Sub LocksNewTaskAndMissingImages()
            LoadDocDb("INSERT INTO ae_apps (appid, appname, appdesc) VALUES (-7, 'HALFMADE', 'being created')")
            File.Delete(Path.Combine(Pages, "CLAIMS", "0", "0", "1003.bin"))
            Dim answers = AnswerMessageBoxes("OK")
            Dim f = OpenTools()
            f.optRemoveLocks.Checked = True
            f.cmdNext.PerformClick()
            f.optLocks_Document.Checked = True
            f.optLocks_Application.Checked = True
            Assert.Equal("HALFMADE -7", Rows(f.lstLocks))

            f.cmdNewTask.PerformClick()
            Assert.True(f.pnlChooseTask.Visible)
            Assert.False(f.pnlRemoveLocks.Visible OrElse f.optRemoveLocks.Checked OrElse f.cmdNewTask.Enabled)
            f.optListDuplicatedIndexes.Checked = True
            f.cmdNext.PerformClick()
            Assert.False(f.pnlSelectApplication.Visible)
            f.cmdNewTask.PerformClick()

            f.cmdCheckForMissingImages.Checked = True
            f.cmdNext.PerformClick()
            f.txtApplication.SelectedItem = "CLAIMS"
            f.cmdNext.PerformClick()
            Assert.True(f.pnlFindMissingImages.Visible)
            f.cmdFindMissingImages_Start.PerformClick()
            Assert.Equal("CLAIMS 2 2 1 " & Pages & "\CLAIMS\0\0\1003.bin File not found", Rows(f.lstMissingImages))
            Assert.Contains("4 pages were checked and 1 missing", answers.Last())
            Assert.Equal("Start", f.cmdFindMissingImages_Start.Text)

            ' All applications, against other roots: the files are looked for there instead.
            f.cmdNewTask.PerformClick()
            f.cmdCheckForMissingImages.Checked = True
            f.cmdNext.PerformClick()
            f.optDoAllApps.Checked = True
            f.cmdNext.PerformClick()
            f.optFindMissingImages_UseAX.Checked = True
            f.txtFindMissingImages_RootPath.Text = Path.GetTempPath() & "none"
            f.cmdMissingImages_AddPath.PerformClick()
            f.cmdFindMissingImages_Start.PerformClick()
            Assert.Equal({"CLAIMS", "CLAIMS", "CLAIMS", "CLAIMS", "HALFMADE", "INVOICES", "INVOICES"}, f.lstMissingImages.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(s) s).ToArray)
        End Sub

        ' The other tasks through the wizard: find a document by ID; find and replace (preview in
        ' frmResults, then start); fix a day-first date with a two-digit year; set a field to the
        ' page file's date; check for missing documents (log file); delete a document by ID.
        <Fact>
        Public Sub OtherTasksRunThroughTheWizard()
            LoadDocDb("UPDATE ae_dt1 SET field3='25-12-19' WHERE docid=1; UPDATE ae_dt1 SET numobjects=5 WHERE docid=2;")
            For Each old In Directory.GetFiles(Application.StartupPath, "log_*_CLAIMS.*")
                IO.File.Delete(old)
            Next
            IO.File.SetLastWriteTime(Path.Combine(Pages, "CLAIMS", "0", "0", "1002.bin"), New Date(2020, 5, 6, 12, 0, 0))
            Dim answers = AnswerMessageBoxes("Yes")
            Dim f = OpenTools()
            Start(f, f.cmdFindDocBasedOnId, "")
            f.txtLookupDocID_DocID.Text = "2"
            f.cmdLookupDocID_Lookup.PerformClick()
            Assert.Equal("C-1002 BLUE SKY INC 2025-11-20 OPEN", Rows(f.lstLookupDocID_Indexes))

            Start(f, f.cmdPerformFindReplace, "CLAIMANT")
            f.txtFindReplace_SearchString.Text = "ACME"
            f.txtFindReplace_ReplaceValue.Text = "APEX"
            f.cmdFindReplace_Preview.PerformClick()
            Dim results = Application.OpenForms.OfType(Of frmResults).Single()
            Assert.Equal("1 C-1001 APEX LTD 25-12-19 CLOSED|3 C-1003 APEX LTD 2026-12-01 OPEN", Rows(results.lstResults))
            f.cmdStartFindReplace.PerformClick()
            Assert.Equal("1 APEX LTD|2 BLUE SKY INC|3 APEX LTD", Query("select docid, field2 from ae_dt1 order by docid"))

            Start(f, f.optFixDates, "CLAIM DATE")
            f.optFixDates_DDMMYYYY.Checked = True
            f.optStart_DateFix.PerformClick()
            Assert.Equal("2019-12-25", Query("select field3 from ae_dt1 where docid=1"))

            Start(f, f.optUpdateFieldWithFileDate, "STATUS")
            Assert.True(f.pnlUpdateFieldWithFileDate.Visible)
            f.optGetFileDate_FirstPage.Checked = True
            f.optGetFileDate_Modified.Checked = True
            f.cmdStartUpdateFieldWithFileDate.PerformClick()
            Assert.Equal("2020-05-06", Query("select field4 from ae_dt1 where docid=2"))
            IO.File.Delete(Directory.GetFiles(Application.StartupPath, "log_updatefieldwithfiledate_CLAIMS.*").Single())

            Start(f, f.optCheckForMissingDocs, "")
            f.cmdFindMissingDocs.PerformClick()
            Assert.Contains("DocID: 2" & vbNewLine & "     DT Page Count: 5" & vbNewLine & "     DL Page Count: 2", f.txtMissingDocsReport.Text)
            Dim log = Directory.GetFiles(Application.StartupPath, "log_missing_docs_pages_CLAIMS.*").Single()
            Assert.Contains("DL Page Count: 2", IO.File.ReadAllText(log))
            IO.File.Delete(log)

            Start(f, f.optDeleteDocsByDocId, "")
            f.txtDeleteDocs_NewDocID.Text = "2"
            f.cmdDeleteDocs_AddDocId.PerformClick()
            ' One of its page files is already gone: the rest of the deletion still happens.
            IO.File.Delete(Path.Combine(Pages, "CLAIMS", "0", "0", "1003.bin"))
            f.cmdDeleteDocsByID_Start.PerformClick()
            Assert.False(IO.File.Exists(Path.Combine(Pages, "CLAIMS", "0", "0", "1002.bin")) OrElse IO.File.Exists(Path.Combine(Pages, "CLAIMS", "0", "0", "1003.bin")))
            Assert.Equal("0 0", Query("select (select count(*) from ae_dt1 where docid=2), (select count(*) from ae_dl1 where docid=2)"))
            Assert.Equal({"There where 2 replaces found.", "There where 2 records updated.", "This process is complete.  There where 3 records inspected, and 1 records modified.", "Check is complete. There where 1 items found.", "All selected documents have been deleted."},
                         answers.Where(Function(a) Not a.Contains("Are you sure") AndAlso Not a.Contains("file date")).Select(Function(a) a.Trim).ToArray)
        End Sub

        ' Fix dates skips a day past the month's end (31 April) and goes on to the later rows.
        <Fact>
        Public Sub FixDatesSkipsADayPastTheMonthsEnd()
            LoadDocDb("UPDATE ae_dt1 SET field3='31-04-19' WHERE docid=1; UPDATE ae_dt1 SET field3='25-12-19' WHERE docid=2;")
            Dim answers = AnswerMessageBoxes("OK")
            Dim f = OpenTools()
            Start(f, f.optFixDates, "CLAIM DATE")
            f.optFixDates_DDMMYYYY.Checked = True
            f.optStart_DateFix.PerformClick()
            Assert.Equal("31-04-19|2019-12-25", Query("select field3 from ae_dt1 where docid in (1,2) order by docid"))
            Assert.Equal("This process is complete.  There where 3 records inspected, and 1 records modified.", answers.Single().Trim)
        End Sub

        ' Find and replace with a NULL in another index field of a matching row: the preview
        ' lists it (blank there) and Start replaces it, and the controls are enabled again.
        <Fact>
        Public Sub FindReplaceToleratesANullInAnotherField()
            LoadDocDb("UPDATE ae_dt1 SET field4=NULL WHERE docid=3;")
            Dim answers = AnswerMessageBoxes("Yes")
            Dim f = OpenTools()
            Start(f, f.cmdPerformFindReplace, "CLAIMANT")
            f.txtFindReplace_SearchString.Text = "ACME"
            f.txtFindReplace_ReplaceValue.Text = "APEX"
            f.cmdFindReplace_Preview.PerformClick()
            Dim results = Application.OpenForms.OfType(Of frmResults).Single()
            Assert.Equal("1 C-1001 APEX LTD 2019-03-02 CLOSED|3 C-1003 APEX LTD 2026-12-01 ", Rows(results.lstResults))
            Assert.True(f.cmdStartFindReplace.Enabled AndAlso f.cmdNewTask.Enabled)
            f.cmdStartFindReplace.PerformClick()
            Assert.Equal("1 APEX LTD|2 BLUE SKY INC|3 APEX LTD", Query("select docid, field2 from ae_dt1 order by docid"))
            Assert.True(f.cmdFindReplace_Preview.Enabled AndAlso f.cmdNewTask.Enabled AndAlso f.cmdStartFindReplace.Text = "Start")
            Assert.Equal("There where 2 records updated.", answers.Last().Trim)
        End Sub

        ' Recover from the XE table: the documents ae_dt lacks are copied with their page rows and
        ' counted; compared without the document ID, a copy with the same index values is skipped.
        <Fact>
        Public Sub RecoverFromXeCopiesMissingDocumentsAndPages()
            LoadDocDb("CREATE TABLE ae_xe1 AS SELECT * FROM ae_dt1; CREATE TABLE ae_xedl1 AS SELECT * FROM ae_dl1;" &
                      "INSERT INTO ae_xe1 (docid, field1, field2, field3, field4, numobjects) VALUES (4, 'C-1004', 'NEW CO', '2026-01-01', 'OPEN', 1);" &
                      "INSERT INTO ae_xedl1 (docid, pagenum, objectid, pathid) VALUES (4, 1, 1005, 1);" &
                      "DELETE FROM ae_dt1 WHERE docid=2; DELETE FROM ae_dl1 WHERE docid=2;")
            Dim answers = AnswerMessageBoxes("OK")
            Dim f = OpenTools()
            f.optRecoverFromXE.Checked = True
            f.cmdNext.PerformClick()
            f.txtApplication.SelectedItem = "CLAIMS"
            f.cmdNext.PerformClick()
            Assert.True(f.pnlRecoverFromXE.Visible)
            f.optRecoverDLRecords.Checked = True
            f.cmdRecoverFromXE.PerformClick()
            Assert.Equal({"2", "2", "2", "2", "4", "5"}, {f.txtXe_DtDocs.Text, f.txtXe_DtPages.Text, f.txtXe_DlDocs.Text, f.txtXe_DlPages.Text, f.txtXe_XeDocs.Text, f.txtXe_XePages.Text})
            Assert.Equal({"4", "2", "2"}, {f.txtXe_NumScanned.Text, f.txtXe_NumSkipped.Text, f.txtXe_NumCopied.Text})
            Assert.Equal("1 C-1001|2 C-1002|3 C-1003|4 C-1004", Query("select docid, field1 from ae_dt1 order by docid"))
            Assert.Equal("2 1 1002|2 2 1003|4 1 1005", Query("select docid, pagenum, objectid from ae_dl1 where docid in (2,4) order by docid, pagenum"))

            Query("INSERT INTO ae_xe1 SELECT 9, field1, field2, field3, field4, numobjects, iscom, idxid, modts, ftts FROM ae_dt1 WHERE docid=3")
            f.optRecover_ExcludeDocId.Checked = True
            f.optXe_Descending.Checked = True
            f.txtXe_MaxResults.Text = "1"
            f.cmdRecoverFromXE.PerformClick()
            Assert.Equal({"1", "1", "0"}, {f.txtXe_NumScanned.Text, f.txtXe_NumSkipped.Text, f.txtXe_NumCopied.Text})
            Assert.Equal("DocID 9: in the DT table, skipped.", f.lbXe_Log.Items(0))
            Assert.Empty(answers)
        End Sub
    End Class
End Namespace
