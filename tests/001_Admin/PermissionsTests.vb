Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports Tests.StartTests

Namespace AdminTests
    ' The program's own permissions (frmPermissions, IM_Perms), opened from the welcome panel.
    Public Class PermissionsTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            CloseAllForms()
        End Sub

        ' Load creates IM_Perms when asked; members are added through the account stand-in (a group
        ' as \name\*), ticked, applied and saved (delete and re-insert). Ticks of Use DB Tools, View
        ' Audit Reports and Manage Workflows alone count as a change when the selection moves on.
        ' The next login's menus follow the saved bits.
        <Fact>
        Public Sub MembersAreAddedTickedAndSavedAndTheNextLoginFollowsThem()
            LoadAdminDb()
            Dim answers = AnswerMessageBoxes("Yes")
            Login()
            RunDialog(Of frmPermissions)(Sub() WelcomeForm.cmdPermissions_Click(Nothing, EventArgs.Empty),
                Sub(f)
                    Assert.Contains("would you like to create it now?", answers.Single().ToLower)
                    f.txtMemberName.Text = "sys"
                    f.cmdAddMember.PerformClick()
                    f.Button3.PerformClick()
                    f.Button1.PerformClick()
                    f.txtMemberName.Text = "users"
                    f.cmdAddMember.PerformClick()
                    f.txtMemberName.Text = "root"
                    f.cmdAddMember.PerformClick()
                    Assert.Equal({"root"}, f.lstMembers.SelectedItems.Cast(Of String).ToArray)
                    f.Button2.PerformClick()
                    answers.Clear()
                    f.optUseDbTools.Checked = True
                    f.optViewAuditReports.Checked = True
                    f.optManageWorkflows.Checked = True
                    f.lstMembers.SetSelected(f.lstMembers.Items.IndexOf("sys"), True)
                    Assert.Contains("Do you want to save the permission changes?", answers.Single())
                    f.cmdSave.PerformClick()
                    Assert.Equal(DialogResult.OK, f.DialogResult)
                End Sub)
            Assert.Contains("Permissions have been saved.", answers.Last())
            Assert.Equal("\\users\\* 0|root 3584|sys 4095", Query("select MemberName, PermFlags from IM_Perms order by MemberName"))

            CloseAllForms()
            AnswerMessageBoxes("OK")
            Dim main = Login()
            Assert.True(main.mnuRunDbTools.Enabled)
            Assert.True(WelcomeForm.cmdWorkflows.Visible)
            Assert.False(main.ToolStripMenuItem7.Enabled)
            Assert.False(WelcomeForm.cmdConfigureDB.Visible)
            Assert.False(main.ToolStripMenuItem10.Enabled)
        End Sub
    End Class
End Namespace
