' Launcher form inside the MDI parent that opens each tool window for the current datasource. Most
' buttons follow one pattern: build the child form, title it with CurrentDatasourceName, call
' RefreshAppList where it has one, hide this form, show the child and maximize it. Permissions and
' database triggers open as modal dialogs and are disposed on return. After the trigger dialog
' closes, the parent's menu items are re-enabled from the shared app lists and permission flags.
' Logout closes every child window and restarts the application.
Imports System.Data.SqlClient
Imports ADODB
Imports ApplicationXtender_Audit_Reporting.Explorer1

Public Class frmWelcome
    Friend Sub cmdAuditReports_Click(sender As System.Object, e As System.EventArgs) Handles cmdAuditReports.Click
        Dim nLoadReports As New Explorer1
        nLoadReports.MdiParent = ParentForm
        nLoadReports.Text = "Audit Reporting for " & CurrentDatasourceName

        Me.Hide()
        nLoadReports.Show()
        nLoadReports.WindowState = FormWindowState.Maximized
        ' AllowModifyReports switches ToolStripMenuItem4 and ToolStripMenuItem1 together, so both
        ' are either on or off.
        If AllowModifyReports = True Then
            nLoadReports.ToolStripMenuItem4.Enabled = True
            nLoadReports.ToolStripMenuItem1.Enabled = True
        Else
            nLoadReports.ToolStripMenuItem4.Enabled = False
            nLoadReports.ToolStripMenuItem1.Enabled = False
        End If
        ' Bit test on myPerms: 260 (256 + 4) And 256 gives 256, which enables the item, while 255
        ' And 256 gives 0, which disables it.
        If (myPerms And 256) = 256 Then 'its on
            nLoadReports.ToolStripMenuItem8.Enabled = True
        Else 'its off
            nLoadReports.ToolStripMenuItem8.Enabled = False
        End If
    End Sub
    Friend Sub cmdDeletedDocs_Click(sender As System.Object, e As System.EventArgs) Handles cmdDeletedDocs.Click
        Dim nViewDeleted As New frmDeletedDocuments
        nViewDeleted.MdiParent = ParentForm
        nViewDeleted.Text = "Deleted Documents - " & CurrentDatasourceName
        ' RefreshAppList runs before Me.Hide, so if it throws, the welcome form stays visible and
        ' the child is never shown.
        nViewDeleted.RefreshAppList()
        Me.Hide()
        nViewDeleted.Show()
        nViewDeleted.txtAppName.Enabled = True
        nViewDeleted.WindowState = FormWindowState.Maximized
    End Sub
    Friend Sub cmdPermissions_Click(sender As System.Object, e As System.EventArgs) Handles cmdPermissions.Click
        Dim nGroupPerms As New frmPermissions
        nGroupPerms.StartPosition = FormStartPosition.CenterParent
        nGroupPerms.Location = Me.Location
        nGroupPerms.Text = "Permissions for  - " & CurrentDatasourceName
        ' The dialog result is ignored, and the form is disposed whichever button closed it.
        If nGroupPerms.ShowDialog = Windows.Forms.DialogResult.OK Then

        End If
        nGroupPerms.Dispose()
    End Sub
    Friend Sub cmdRetentionPolicies_Click(sender As System.Object, e As System.EventArgs) Handles cmdRetentionPolicies.Click
        Dim nRetention As New frmRetention
        nRetention.MdiParent = ParentForm
        nRetention.Text = "Document Retention - " & CurrentDatasourceName
        nRetention.RefreshAppList()
        Me.Hide()
        nRetention.Show()
        nRetention.WindowState = FormWindowState.Maximized
    End Sub
    Friend Sub cmdWorkflows_Click(sender As System.Object, e As System.EventArgs) Handles cmdWorkflows.Click
        ' Only this launcher catches exceptions; a failure is logged with its stack trace and also
        ' shown to the user.
        Try
            Dim nWorkflows As New frmWorkflows
            nWorkflows.MdiParent = ParentForm
            nWorkflows.Text = "Workflows - " & CurrentDatasourceName
            nWorkflows.RefreshAppList()
            Me.Hide()
            nWorkflows.Show()
            nWorkflows.WindowState = FormWindowState.Maximized
        Catch ex As Exception
            LogEvent("There was an exception that occurred while running the database tools. Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
            MsgBox("There was an exception that occurred while running the database tools. Description = " & ex.Message)
        End Try
    End Sub
    Friend Sub cmdRetentionReview_Click(sender As System.Object, e As System.EventArgs) Handles cmdRetentionReview.Click
        Dim nRetReview As New frmRetentionReview
        nRetReview.MdiParent = ParentForm
        nRetReview.Text = "Retention Review - " & CurrentDatasourceName
        nRetReview.RefreshAppList()
        Me.Hide()
        nRetReview.Show()
        nRetReview.WindowState = FormWindowState.Maximized
    End Sub
    Private Sub FlowLayoutPanel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles FlowLayoutPanel1.Paint

    End Sub
    Friend Sub cmdConfigureDB_Click(sender As System.Object, e As System.EventArgs) Handles cmdConfigureDB.Click
        ' For Access no trigger dialog opens, and the menu state below is left untouched.
        If _DbType = DBTypes.Access Then
            MsgBox("Delete triggers are not supported on a Microsoft Access database.")
        Else
            Dim nPermForm As New frmDBTriggers
            ' The dialog works on the shared ADO connection rather than opening its own.
            nPermForm.DBCon = _AdoCon
            nPermForm.RefreshApps()
            nPermForm.ShowDialog()
            nPermForm.Dispose()

            'update menu toolstrip depending on whether or not extended delete auditing/ configured retention policies are enabled
            Dim MDI As MDIParent1 = ParentForm
            ' A Nothing list and an empty list both disable the menu item, so an unset list counts
            ' as having no apps configured.
            If _AppsWithExtendedDeleteAuditing Is Nothing OrElse _AppsWithExtendedDeleteAuditing.Count < 1 Then
                MDI.tsViewDeletedDocs.Enabled = False
            Else
                MDI.tsViewDeletedDocs.Enabled = True
            End If
            ' Each retention menu item is enabled only when at least one app has retention and its
            ' own Allow flag is True; the two flags are checked separately.
            If _AppsWithRetention Is Nothing OrElse _AppsWithRetention.Count < 1 Then
                MDI.tsConfigureRetention.Enabled = False
                MDI.tsViewRetentionReview.Enabled = False
            Else
                If AllowConfigureRetention = True Then
                    MDI.tsConfigureRetention.Enabled = True
                Else
                    MDI.tsConfigureRetention.Enabled = False
                End If

                If AllowViewRetention = True Then
                    MDI.tsViewRetentionReview.Enabled = True
                Else
                    MDI.tsViewRetentionReview.Enabled = False
                End If
            End If
            MDI = Nothing
        End If
    End Sub
    Private Sub cmdLogout_Click(sender As System.Object, e As System.EventArgs) Handles cmdLogout.Click
        ' The parent is kept in a local before Close so the loop below still has it.
        Dim nmdiparent = MdiParent
        Close()
        ' Each child is closed on its own, so a failure on one is logged and reported, and the
        ' loop goes on to the rest.
        For Each i In nmdiparent.MdiChildren
            Try
                i.Close()
            Catch ex As Exception
                LogEvent("There was an exception that occurred while closing all child windows. Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                MsgBox("There was an exception that occurred while closing windows. Description = " & ex.Message)
            End Try
        Next
        ' Restarting the application ends this process and starts a new instance, which returns
        ' the user to a fresh start.
        Application.Restart()
    End Sub
End Class
