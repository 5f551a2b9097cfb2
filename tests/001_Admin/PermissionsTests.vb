Imports System.Windows.Forms
Imports ApplicationXtender_Audit_Reporting
Imports Tests.StartTests

Namespace AdminTests
    ' The program's own permissions (frmPermissions, IM_Perms), opened from the welcome panel.
    Public Class PermissionsTests
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            EndSession()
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
                    For Each name In {"users", "root", "sys"}
                        f.txtMemberName.Text = name
                        f.cmdAddMember.PerformClick()
                    Next
                    Dim sel = Sub(name As String, value As Boolean) f.lstMembers.SetSelected(f.lstMembers.Items.IndexOf(name), value)
                    f.lstMembers.ClearSelected()
                    sel("sys", True)
                    f.Button3.PerformClick()
                    f.Button1.PerformClick()
                    sel("root", True)
                    sel("sys", False)
                    answers.Clear()
                    f.optUseDbTools.Checked = True
                    f.optViewAuditReports.Checked = True
                    f.optManageWorkflows.Checked = True
                    sel("sys", True)
                    Assert.Contains("Do you want to save the permission changes?", answers.Single())
                    f.cmdSave.PerformClick()
                End Sub)
            Assert.True(answers.Last().Contains("Permissions have been saved."), String.Join("|", answers))
            Assert.Equal("\\users\\* 0|root 3584|sys 4095", Query("select MemberName, PermFlags from IM_Perms order by PermFlags, MemberName"))

            For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                frm.Dispose()
            Next
            answers.Clear()
            Dim main = Login()
            Assert.Empty(answers)
            Assert.True(main.mnuRunDbTools.Enabled)
            Assert.True(WelcomeForm.cmdWorkflows.Visible)
            Assert.False(main.ToolStripMenuItem7.Enabled)
            Assert.False(WelcomeForm.cmdConfigureDB.Visible)
            Assert.False(main.ToolStripMenuItem10.Enabled)
        End Sub

        ' Boxes ticked with one member selected stay with that member when a second is selected
        ' too (the save prompt answered Yes), not with the first of the selection.
        <Fact>
        Public Sub EditsStayWithTheirMemberWhenASecondIsSelected()
            LoadAdminDb()
            Dim answers = AnswerMessageBoxes("Yes")
            Login()
            RunDialog(Of frmPermissions)(Sub() WelcomeForm.cmdPermissions_Click(Nothing, EventArgs.Empty),
                Sub(f)
                    For Each name In {"root", "sys"}
                        f.txtMemberName.Text = name
                        f.cmdAddMember.PerformClick()
                    Next
                    f.lstMembers.ClearSelected()
                    f.lstMembers.SetSelected(f.lstMembers.Items.IndexOf("sys"), True)
                    answers.Clear()
                    f.optPurging.Checked = True
                    f.lstMembers.SetSelected(f.lstMembers.Items.IndexOf("root"), True)
                    Assert.Contains("Do you want to save the permission changes?", answers.Single())
                    f.cmdSave.PerformClick()
                End Sub)
            Assert.Equal("root 0|sys 16", Query("select MemberName, PermFlags from IM_Perms order by MemberName"))
        End Sub
    End Class
End Namespace
