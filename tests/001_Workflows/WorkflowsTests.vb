Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports Tests.StartTests
Imports Tests.BelmeTecTests
Imports BelmeTec

Namespace WorkflowsTests
    ''' <summary>
    ''' Every test starts its own run of the program through StartWorkflows. That function ends with
    ''' OpenForms.OfType(Of frmWorkflows).Single, so a form left open by an earlier test would make
    ''' the next start fail.
    ''' </summary>
    Public Class WorkflowsTests
        Implements IDisposable

        ''' <summary>
        ''' xUnit makes a new instance for each test and calls Dispose after it, so each test leaves
        ''' no form open, whether it passed or not.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            CloseAllForms()
        End Sub

        ''' <summary>
        ''' Gives the application a script named "Open claims" so it can be picked as a condition
        ''' and in Run Script. Only its name is asserted, never its code.
        ''' </summary>
        Private Const Script As String = "insert into IM_Scripts (Name, Active, LastModified, Code) values ('Open claims', 1, '2026-01-01', 'Public Class S')"

        ' The attribute rows of the workflows, as section|parent|attribute|value.
        Private Shared Function Attributes() As String()
            ' The sort by section, parent and attribute makes comparisons against fixed arrays
            ' independent of insert order. Section 0 holds actions, 1 conditions and 2 exclusions,
            ' as the expected rows below show.
            Return Rows("select Section, ParentName, AttrName, Value from IM_WFAttributes order by Section, ParentName, AttrName")
        End Function

        ''' <summary>
        ''' Adds one action the way a user does: Add, choose the action by its text, fill its
        ''' fields, Apply. The fill callback runs after the action is chosen and before Apply, so
        ''' what it sets is what Apply stores.
        ''' </summary>
        Private Shared Sub AddAction(p As frmWorkflowProperties, name As String, Optional fill As Action = Nothing)
            p.cmdAction_Add.PerformClick()
            p.lstAction_Perform.Text = name
            If fill IsNot Nothing Then fill()
            p.cmdAction_Apply.PerformClick()
        End Sub

        ' Jobs: a new workflow (name, trigger, description, enabled; a condition by field and one by
        ' script, an exclusion; actions in order, a field link through frmLinkValue, moved and
        ' removed) is saved, listed, shown again by Edit (conditions and exclusions too), changed
        ' in place, and read back identical by a second save and by the service's LoadData.
        <Fact>
        Public Sub WorkflowIsSavedListedShownAgainAndReadBackByTheService()
            ' The script row is inserted before login, so it is already in the database when the
            ' properties form lists scripts.
            Dim wfs = StartWorkflows(Script)
            Assert.Equal("CLAIMS", wfs.txtAppName.Text)
            Assert.Empty(wfs.ListView1.Items)
            ' From here on, message boxes are answered "Yes" and their texts collected, which the
            ' assertions on answers below compare.
            Dim answers = AnswerMessageBoxes("Yes")
            Dim order As String = Nothing
            ' Registered before ToolStripButton1 opens the form. That click does not return until
            ' the form closes, so the timer in WhenShown has to drive the form while it is shown.
            WhenShown(Of frmWorkflowProperties)(
                Sub(p)
                    p.txtName.Text = "New claims"
                    p.lstTrigger.Text = "New Document"
                    p.txtDescription.Text = "Checks new claims"
                    p.optEnabled.Checked = True
                    p.cmdConditions_Add.PerformClick()
                    p.lstConditions_Check.Text = "Field"
                    p.lstConditions_Field.Text = "CLAIM DATE"
                    ' "Between" takes two values, so Value2 is filled as well. The Edit pass below
                    ' checks that it is shown again and visible.
                    p.lstConditions_Compare.Text = "Between"
                    p.lstConditions_Value1.Text = "2026-01-01"
                    p.lstConditions_Value2.Text = "2026-06-30"
                    p.cmdConditions_Apply.PerformClick()
                    p.cmdConditions_Add.PerformClick()
                    p.lstConditions_Check.Text = "Script"
                    p.lstConditions_Script.Text = "Open claims"
                    p.cmdConditions_Apply.PerformClick()
                    ' Tab 1 holds the exclusions and tab 2 the actions.
                    p.TabControl1.SelectedIndex = 1
                    p.cmdExclusion_Add.PerformClick()
                    p.lstExclusions_Check.Text = "Field"
                    p.lstExclusions_Field.Text = "STATUS"
                    p.lstExclusions_Compare.Text = "Equal To"
                    p.lstExclusions_Value1.Text = "CLOSED"
                    p.cmdExclusion_Apply.PerformClick()
                    p.TabControl1.SelectedIndex = 2
                    AddAction(p, "Send Email", Sub()
                                                   p.txtAction_EmailTo.Text = "claims@localhost"
                                                   p.txtAction_EmailSubject.Text = "Claim {%AxField:CLAIM NUMBER%}"
                                                   p.optEmail_EmailHighPriority.Checked = True
                                                   p.txtAction_EmailMessage.Text = "New claim"
                                               End Sub)
                    AddAction(p, "Move Document", Sub()
                                                      p.lstAction_DestApp.Text = "INVOICES"
                                                      p.optAction_AppendDocument.Checked = True
                                                      p.optAction_AppendEnd.Checked = True
                                                      ' Registered before the double-click below opens
                                                      ' frmLinkValue. It links the chosen field by its
                                                      ' value, which is saved as "{CLAIM NUMBER}".
                                                      WhenShown(Of frmLinkValue)(Sub(l)
                                                                                     l.lstFieldName.Text = "CLAIM NUMBER"
                                                                                     l.optFieldValue.Checked = True
                                                                                     l.OK_Button.PerformClick()
                                                                                 End Sub)
                                                      p.lstAction_FieldLinks.Items(0).Selected = True
                                                      ' A double-click cannot be performed through a
                                                      ' public member, so the protected OnDoubleClick is
                                                      ' raised by reflection on the first field link. That
                                                      ' link is INVOICE NUMBER, the destination's first
                                                      ' field according to the expected rows.
                                                      GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p.lstAction_FieldLinks, {EventArgs.Empty})
                                                  End Sub)
                    AddAction(p, "Lock Document")
                    ' Tracing the list: [Send, Move, Lock] becomes [Send, Lock, Move] after the
                    ' move up of row 2, then [Lock, Send, Move], then [Lock, Move, Send].
                    p.lstActions.SelectedIndex = 2 : p.cmdAction_MoveUp.PerformClick()
                    p.lstActions.SelectedIndex = 0 : p.cmdAction_MoveDown.PerformClick()
                    p.lstActions.SelectedIndex = 1 : p.cmdAction_MoveDown.PerformClick()
                    AddAction(p, "Run Script", Sub() p.lstAction_ScriptName.Text = "Open claims")
                    ' After Run Script is added the list is [Lock, Move, Send, Run]; moving row 3
                    ' up gives [Lock, Move, Run, Send].
                    p.lstActions.SelectedIndex = 3 : p.cmdAction_MoveUp.PerformClick()
                    AddAction(p, "Set Field Value", Sub()
                                                        p.lstAction_SetFieldName.Text = "STATUS"
                                                        p.txtAction_SetField_FixedValue.Text = "REVIEWED"
                                                    End Sub)
                    AddAction(p, "Delete Document")
                    ' Delete Document is row 5 after Set Field Value. Removing it asks "Are you
                    ' sure", answered Yes, then reports the removal. That leaves the five actions
                    ' asserted below.
                    p.lstActions.SelectedIndex = 5 : p.cmdAction_Remove.PerformClick()
                    ' Read inside the callback because the form is gone once Save and Close
                    ' returns.
                    order = String.Join(",", p.lstActions.Items.Cast(Of String))
                    p.cmdSaveAndClose.PerformClick()
                End Sub)
            wfs.ToolStripButton1.PerformClick()
            ' Exceptions thrown inside the callbacks are collected by WhenShown, not raised.
            ' Joining them puts any stack trace in the failure message.
            Assert.Equal("", String.Join(vbLf, UiErrors))
            Assert.Equal("Lock Document,Move Document,Run Script,Send Email,Set Field Value", order)
            ' Confirmation prompts are dropped so that only the two information messages are
            ' compared, in the order shown.
            Assert.Equal({"The selected action has been removed.", "Workflow has been saved."}, answers.Select(Function(a) a.Trim).Where(Function(a) Not a.StartsWith("Are you sure")).ToArray)
            ' The list row gives name, trigger, description and the enabled flag, which is shown
            ' as "Yes".
            Assert.Equal("New claims|New Document|Checks new claims|Yes", String.Join("|", wfs.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
            Dim saved = Attributes()
            ' Actions are keyed by action name. Conditions and exclusions are keyed by check type
            ' plus field or script name, such as "Field CLAIM DATE". The fixed field value is
            ' stored in quotes, and Lock Document stores one row with empty attribute and value.
            Assert.Equal({
                "0|Lock Document||", "0|Move Document|AppendToExisting|End", "0|Move Document|DestApp|INVOICES", "0|Move Document|LinkField:INVOICE NUMBER|{CLAIM NUMBER}",
                "0|Run Script|ScriptName|Open claims", "0|Send Email|Message|New claim", "0|Send Email|Priority|High", "0|Send Email|SendTo|claims@localhost", "0|Send Email|Subject|Claim {%AxField:CLAIM NUMBER%}",
                "0|Set Field Value|Field|STATUS", "0|Set Field Value|Value|'REVIEWED'",
                "1|Field CLAIM DATE|Check|Field", "1|Field CLAIM DATE|Comparision|Between", "1|Field CLAIM DATE|Field|CLAIM DATE", "1|Field CLAIM DATE|Value1|2026-01-01", "1|Field CLAIM DATE|Value2|2026-06-30",
                "1|Script Open claims|Check|Script", "1|Script Open claims|Script|Open claims",
                "2|Field STATUS|Check|Field", "2|Field STATUS|Comparision|Equal To", "2|Field STATUS|Field|STATUS", "2|Field STATUS|Value1|CLOSED"}, saved)

            ' Edit shows what was saved; a condition and the move are edited in place, and the move
            ' edited again lists its destination's fields anew.
            Dim shown As New List(Of String)
            ' The second pass opens the saved workflow through Edit. The form state is recorded in
            ' shown and compared after the form closes.
            WhenShown(Of frmWorkflowProperties)(
                Sub(p)
                    shown.Add(String.Join("|", p.txtName.Text, p.lstTrigger.Text, p.txtDescription.Text, p.optEnabled.Checked, p.txtLastUpdated.Text))
                    For Each l In {p.lstConditions, p.lstExclusions, p.lstActions}
                        shown.Add(String.Join(",", l.Items.Cast(Of String)))
                    Next
                    ' Edit puts the stored condition back into the editors. Apply after the Value2
                    ' change replaces the entry rather than adding one, so the condition list
                    ' stays at two.
                    p.lstConditions.SelectedIndex = 0 : p.cmdConditions_Edit.PerformClick()
                    shown.Add(String.Join("|", p.lstConditions_Check.Text, p.lstConditions_Field.Text, p.lstConditions_Compare.Text, p.lstConditions_Value1.Text, p.lstConditions_Value2.Text, p.lstConditions_Value2.Visible))
                    p.lstConditions_Value2.Text = "2026-12-31"
                    p.cmdConditions_Apply.PerformClick()
                    shown.Add(String.Join(",", p.lstConditions.Items.Cast(Of String)))
                    p.TabControl1.SelectedIndex = 2
                    p.lstActions.SelectedIndex = 1 : p.cmdAction_Edit.PerformClick()
                    ' The move's field links list every field of the destination application. Only
                    ' INVOICE NUMBER has a linked value ("=" part); VENDOR and INVOICE DATE have
                    ' none.
                    shown.Add(String.Join("|", p.lstAction_DestApp.Text, p.optAction_AppendEnd.Checked, String.Join(",", p.lstAction_FieldLinks.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & If(i.SubItems.Count > 1, "=" & i.SubItems(1).Text, "")))))
                    p.cmdAction_Apply.PerformClick()
                    p.lstActions.SelectedIndex = 1 : p.cmdAction_Edit.PerformClick()
                    ' Editing the move a second time lists the field names again, with no
                    ' duplicates left from the first edit.
                    shown.Add(String.Join(",", p.lstAction_FieldLinks.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
                    ' Another row clicked before Apply: the edited action is the one replaced.
                    p.lstActions.SelectedIndex = 0 : p.cmdAction_Apply.PerformClick()
                    shown.Add(String.Join(",", p.lstActions.Items.Cast(Of String)))
                    p.cmdSaveAndClose.PerformClick()
                End Sub)
            wfs.ListView1.Items(0).Selected = True
            ' ToolStripButton2 opens the properties of the selected row, so that row is selected
            ' first.
            wfs.ToolStripButton2.PerformClick()
            Assert.Equal("", String.Join(vbLf, UiErrors))
            ' LastModified is stored in UTC (a date column) and shown in local time.
            Dim stamp As Date = Date.SpecifyKind(Date.UtcNow.Date, DateTimeKind.Utc).ToLocalTime
            ' Today's UTC date at midnight, converted to local time. At UTC+2, for example,
            ' midnight UTC is shown as 02:00 on the same day, followed by "by" and the Windows
            ' user name.
            Assert.Equal("New claims|New Document|Checks new claims|True|" & stamp.ToShortDateString & " " & stamp.ToShortTimeString & " by " & ApplicationXtender_Audit_Reporting.My.MyProject.User.Name, shown(0))
            Assert.Equal({shown(0), "Field CLAIM DATE,Script Open claims", "Field STATUS",
                          "Lock Document,Move Document,Run Script,Send Email,Set Field Value",
                          "Field|CLAIM DATE|Between|2026-01-01|2026-06-30|True", "Field CLAIM DATE,Script Open claims",
                          "INVOICES|True|INVOICE NUMBER={CLAIM NUMBER},VENDOR,INVOICE DATE", "INVOICE NUMBER,VENDOR,INVOICE DATE",
                          "Lock Document,Move Document,Run Script,Send Email,Set Field Value"}, shown)
            ' The only stored difference after the second save is the edited Value2; everything
            ' else must match the first save row for row.
            Assert.Equal(saved.Select(Function(r) r.Replace("Value2|2026-06-30", "Value2|2026-12-31")), Attributes())

            ' The service, beside the program's saved profile, reads the same workflow (the licence
            ' stand-in refuses: the test sets the flag a licence would set).
            Dim programProfiles = IO.Path.Combine(ApplicationXtender_Audit_Reporting.My.MyProject.Application.Info.DirectoryPath, "constrings.dat")
            ' The service reads profiles from constrings.dat beside its own assembly. The file is
            ' copied, with overwrite, only when the two directories differ.
            Dim serviceProfiles = IO.Path.Combine(VelraTo.My.MyProject.Application.Info.DirectoryPath, "constrings.dat")
            If programProfiles <> serviceProfiles Then IO.File.Copy(programProfiles, serviceProfiles, True)
            Dim svc As New VelraTo.AXAR_Service
            ' The flag is set before LoadData, which reads the workflows only when it is true.
            GetType(VelraTo.AXAR_Service).GetField("WorkflowLicensed", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(svc, True)
            ' LoadData returns True when loading succeeded.
            Assert.True(CBool(GetType(VelraTo.AXAR_Service).GetMethod("LoadData", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(svc, Nothing)))
            Dim wf As VelraTo.AXAR_Service.DbConfig.WorkflowItem = svc.DbConfigs.Single._Workflows(1)
            Dim read As New List(Of String)
            ' Flattens the service's actions, conditions and exclusions into the same
            ' section|parent|attribute|value shape, in section order 0, 1, 2. Equality with
            ' Attributes() therefore also requires the service to keep items and data in that
            ' sorted order.
            For Each section In {Tuple.Create(0, wf.Actions), Tuple.Create(1, wf.Conditions), Tuple.Create(2, wf.Exclusions)}
                For Each item In section.Item2
                    read.AddRange(item.Data.Select(Function(d) section.Item1 & "|" & item.Name & "|" & d.Key & "|" & d.Value))
                Next
            Next
            ' AppId 1 is the application whose IM_AppFlags row turns workflows on.
            Assert.Equal("New claims|New Document|1", wf.Name & "|" & wf.Trigger & "|" & wf.AppId)
            Assert.Equal(Attributes(), read)
        End Sub

        ' Save and Close refuses a short name, a missing trigger, an enabled workflow without
        ' actions and a name the application already has, and writes nothing.
        <Fact>
        Public Sub SaveRefusesWhatItsRulesForbid()
            ' A disabled workflow already named "New claims" exists, so the last save attempt
            ' meets the duplicate name rule.
            Dim wfs = StartWorkflows("insert into IM_Workflows (AppID, Name, [Desc], Enabled, LastModified, [Trigger], Active) values (1, 'New claims', '', 0, '2026-01-01', 'New Document', 0)")
            Dim answers = AnswerMessageBoxes("Yes")
            WhenShown(Of frmWorkflowProperties)(
                Sub(p)
                    ' "Tiny" has 4 characters, below the minimum of 5. The next line gives a valid
                    ' name, but no trigger is chosen yet.
                    p.txtName.Text = "Tiny" : p.cmdSaveAndClose.PerformClick()
                    p.txtName.Text = "New claims" : p.cmdSaveAndClose.PerformClick()
                    ' A trigger is now set, but an enabled workflow with no actions is refused.
                    ' Disabling it leaves only the name clash. WhenShown then closes the form that
                    ' was left open.
                    p.lstTrigger.Text = "Index Modified" : p.optEnabled.Checked = True : p.cmdSaveAndClose.PerformClick()
                    p.optEnabled.Checked = False : p.cmdSaveAndClose.PerformClick()
                End Sub)
            wfs.ToolStripButton1.PerformClick()
            Assert.Equal({"You must specify a workflow name of at least 5 characters.", "You must select which event triggers this workflow.", "You cannot enable a workflow that has no actions.",
                          "There is already a workflow for this application with the same name. Please choose a different name."}, answers.Select(Function(a) a.Trim))
            ' Only the row inserted beforehand exists, so none of the four refused attempts wrote
            ' a workflow.
            Assert.Equal({"New claims|0"}, Rows("select Name, Enabled from IM_Workflows"))
        End Sub

        ' Job: a condition script is made in part 007's editor and stored with its code in
        ' IM_Scripts (active, as it compiled); opened again from the actions, the editor shows that
        ' code, and what it saves is written back.
        <Fact>
        Public Sub ScriptsAreMadeAndEditedInTheEditorAndStored()
            ' Puts the repository's stubs/vbnc directory first on PATH, ahead of every other
            ' directory.
            Environment.SetEnvironmentVariable("PATH", Path.Combine(RepoDir(), "stubs", "vbnc") & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
            Dim wfs = StartWorkflows()
            Dim answers = AnswerMessageBoxes("Yes")
            Dim made As String() = Nothing, shown As String = Nothing
            WhenShown(Of frmWorkflowProperties)(
                Sub(p)
                    p.cmdConditions_Add.PerformClick()
                    p.lstConditions_Check.Text = "Script"
                    ' Supplies "Claim check" as the answer the program asks for next. The new
                    ' script is saved under that name.
                    UiDriver.Answer("Claim check")
                    ' Registered before the NewScript click opens the editor. Compile runs before
                    ' Save, so the row is stored active, as the assertion on made expects.
                    UiDriver.OnShown(Of ScriptEditorObject)(Sub(ed)
                                                                ed.CompileToolStripMenuItem.PerformClick()
                                                                ed.SaveToolStripMenuItem.PerformClick()
                                                                ed.ExitToolStripMenuItem.PerformClick()
                                                            End Sub)
                    p.cmdConditions_NewScript.PerformClick()
                    ' Read while the properties form is still open, right after the editor closed.
                    made = Rows("select Name, Active, Code from IM_Scripts")
                    p.TabControl1.SelectedIndex = 2
                    p.cmdAction_Add.PerformClick()
                    p.lstAction_Perform.Text = "Run Script"
                    p.lstAction_ScriptName.Text = "Claim check"
                    UiDriver.OnShown(Of ScriptEditorObject)(Sub(ed)
                                                                shown = ed.TextEditorControl1.Text
                                                                ed.TextEditorControl1.Text = shown.Replace("' TODO: Add your code here", "Return True")
                                                                ed.SaveToolStripMenuItem.PerformClick()
                                                                ed.ExitToolStripMenuItem.PerformClick()
                                                            End Sub)
                    p.cmdActions_EditScript.PerformClick()
                End Sub)
            wfs.ToolStripButton1.PerformClick()
            Assert.Equal("", String.Join(vbLf, UiErrors))
            ' No message box may appear in this flow.
            Assert.Empty(answers)
            Assert.Equal({"Claim check|1|" & shown}, made)
            Assert.Contains("Implements ImageMentor.BasicWorkflowScript.RunScript", shown)
            Assert.Equal({"Claim check|" & shown.Replace("' TODO: Add your code here", "Return True")}, Rows("select Name, Code from IM_Scripts"))
        End Sub

        ' Job: a workflow is deleted with its attributes, and the list shows what is left; an
        ' enabled one is refused.
        <Fact>
        Public Sub DeleteIsRefusedWhileEnabledAndRemovesADisabledWorkflow()
            ' The attribute rows point at workflow ids 1 and 2, taken here as the ids of the
            ' enabled and the disabled workflow in a freshly loaded table.
            Dim wfs = StartWorkflows("insert into IM_Workflows (AppID, Name, [Desc], Enabled, LastModified, [Trigger], Active) values (1, 'Enabled flow', '', 1, '2026-01-01', 'New Document', 0), (1, 'Disabled flow', '', 0, '2026-01-01', 'New Document', 0)",
                                     "insert into IM_WFAttributes (WorkflowId, Section, ParentName, AttrName, Part, Value) values (1, 0, 'Lock Document', '', 0, ''), (2, 0, 'Lock Document', '', 0, '')")
            Dim answers = AnswerMessageBoxes("Yes")
            For Each i In {0, 1}
                ' Clearing the selection first ensures that Delete acts on exactly one row each
                ' time: row 0 (enabled) is refused, row 1 is confirmed.
                wfs.ListView1.SelectedItems.Clear()
                wfs.ListView1.Items(i).Selected = True
                wfs.ToolStripButton3.PerformClick()
            Next
            Assert.Equal({"You can not delete an active workflow. Please disable workflow before deleting.", "Are you sure you want to delete the selected workflow definition?"}, answers.Select(Function(a) a.Trim))
            Assert.Equal({"Enabled flow"}, wfs.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            ' Only the enabled workflow's attribute row remains; the disabled one was deleted
            ' together with its attributes.
            Assert.Equal({"1"}, Rows("select WorkflowId from IM_WFAttributes"))
        End Sub

        ' Job: the items list (the report button) shows the workflow's tasks from IM_WFTasks, a page
        ' at a time, and sorts by a clicked column.
        <Fact>
        Public Sub ItemsListShowsTheWorkflowsTasksPagedAndSorted()
            ' 25 tasks of workflow 1 with DocID i, ActionID i Mod 3 and Status (i Mod 2) - 1, so
            ' odd rows get 0 and even rows -1, with check-in on day i at 10:00. One task of
            ' workflow 2 is added and must not be listed.
            Dim wfs = StartWorkflows("insert into IM_Workflows (AppID, Name, [Desc], Enabled, LastModified, [Trigger], Active) values (1, 'New claims', '', 1, '2026-01-01', 'New Document', 0)",
                                     "insert into IM_WFTasks (AppID, DocID, WFID, ActionID, Status, LastCheckin, Workstation) values " & String.Join(",", Enumerable.Range(1, 25).Select(Function(i) "(1, " & i & ", 1, " & (i Mod 3) & ", " & (i Mod 2) - 1 & ", '2026-12-" & i.ToString("00") & " 10:00:00', 'WS-" & i & "')")) & ", (1, 99, 2, 0, 0, NULL, NULL)")
            wfs.ListView1.Items(0).Selected = True
            wfs.tbReports.PerformClick()
            Dim items = Application.OpenForms.OfType(Of frmWorkflowItems).Single
            Dim cells = Function() items.lstQueueItems.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
            Assert.Equal(25, items.lstQueueItems.Items.Count)
            ' Row 1 traced: DocID 1, ActionID 1 Mod 3 = 1, Status (1 Mod 2) - 1 = 0, then check-in
            ' and workstation.
            Assert.Equal("1|1|0|" & New Date(2026, 12, 1, 10, 0, 0).ToString & "|WS-1", String.Join("|", items.lstQueueItems.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
            ' With 20 rows a page, 25 tasks give two pages: rows 1 to 20, then 21 to 25.
            items.txtPageSize.Value = 20
            Assert.Equal(Enumerable.Range(1, 20).Select(Function(i) i.ToString), cells())
            Assert.Equal("2", items.txtPageCount.Text)
            items.cmdNextPage.PerformClick()
            Assert.Equal({"21", "22", "23", "24", "25"}, cells())
            ' The last page hides the next-page button.
            Assert.False(items.cmdNextPage.Visible)
            For Each click In {1, 2}
                ' There is no public way to raise a column click, so OnColumnClick is invoked.
                ' After two clicks on column 0, the page shows 25 down to 21, so the sort covers
                ' the rows of the page shown.
                GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(items.lstQueueItems, {New ColumnClickEventArgs(0)})
            Next
            Assert.Equal({"25", "24", "23", "22", "21"}, cells())
        End Sub
    End Class
End Namespace
