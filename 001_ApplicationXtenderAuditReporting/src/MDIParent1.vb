' Main window that hosts the other windows as MDI children. On load it stores itself in frmMaster.
' Most menu items call the welcome panel's own button handlers, so a window opens the same way
' from either place. The document history window is the exception: it is built here, and it hides
' the welcome panel as the others do. A timer polls the children and shows the welcome panel again
' once none is visible.
Imports System.IO

' The main window (MDI parent): its menus open the same windows as the welcome panel's buttons.
Partial Public Class MDIParent1

    Private Sub MDIParent1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' frmMaster points at this window only after Load has run.
        frmMaster = Me
    End Sub

    ''' <summary>
    ''' One handler serves seven menu items. Each If tests sender by reference and passes the menu
    ''' item on as sender to the matching welcome handler.
    ''' </summary>
    Private Sub OpenAsWelcomeDoes(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click, tsViewDeletedDocs.Click, tsViewRetentionReview.Click, tsConfigureRetention.Click, ManageWorkflowsToolStripMenuItem.Click, ToolStripMenuItem10.Click, ToolStripMenuItem7.Click
        If sender Is ToolStripMenuItem2 Then WelcomeForm.cmdAuditReports_Click(sender, e)
        If sender Is tsViewDeletedDocs Then WelcomeForm.cmdDeletedDocs_Click(sender, e)
        If sender Is tsViewRetentionReview Then WelcomeForm.cmdRetentionReview_Click(sender, e)
        If sender Is tsConfigureRetention Then WelcomeForm.cmdRetentionPolicies_Click(sender, e)
        If sender Is ManageWorkflowsToolStripMenuItem Then WelcomeForm.cmdWorkflows_Click(sender, e)
        If sender Is ToolStripMenuItem10 Then WelcomeForm.cmdPermissions_Click(sender, e)
        If sender Is ToolStripMenuItem7 Then WelcomeForm.cmdConfigureDB_Click(sender, e)
    End Sub

    ' The document history window, opened as the welcome panel opens the others.
    Private Sub tsViewDocumentHistory_Click(sender As Object, e As EventArgs) Handles tsViewDocumentHistory.Click
        Dim frm As New frmDocumentHistory
        frm.MdiParent = Me
        frm.Text = "Document History - " & CurrentDatasourceName
        ' Hiding the panel first lets Timer1_Tick bring it back after this window closes.
        WelcomeForm.Hide()
        frm.Show()
        ' Maximizing comes after Show, once the child is placed inside this parent.
        frm.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub tsConfigureAuditPurging_Click(sender As Object, e As EventArgs) Handles tsConfigureAuditPurging.Click
        ' Using disposes the modal dialog once it closes.
        Using o As New frmOptions
            o.ShowDialog()
        End Using
    End Sub

    Private Sub mnuRunDbTools_Click(sender As Object, e As EventArgs) Handles mnuRunDbTools.Click
        Dim o As New frmAxUtils
        o.MdiParent = Me
        ' The child is shown only when ReConnect returns True. Otherwise it is disposed and never
        ' displayed.
        If o.ReConnect() Then o.Show() Else o.Dispose()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ' The welcome panel hides itself when it opens a window; it comes back once no window is left.
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If WelcomeForm Is Nothing OrElse WelcomeForm.IsDisposed OrElse WelcomeForm.Visible Then Exit Sub
        ' One visible child is enough to keep the panel hidden.
        For Each f As Form In MdiChildren
            If f.Visible Then Exit Sub
        Next
        WelcomeForm.Show()
        WelcomeForm.WindowState = FormWindowState.Maximized
    End Sub

    ' Opens the current profile again, as it now stands in ConStrings.
    Private Sub ResetConnection()
        ' The data source is looked up by CurrentDatasourceName, and its scheme and string replace
        ' the current ones.
        Dim AdoCon As AdoConnection = ConStrings.Item(CurrentDatasourceName)
        DBScheme = AdoCon.Scheme
        ConnectionString = AdoCon.ConString
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContentsToolStripMenuItem.Click
      ' The trailing backslash is trimmed before the file name is appended, so a startup path with
      ' or without one gives a single separator.
      If File.Exists((Application.StartupPath).TrimEnd("\") + "\ApplicationXtender Auditing and Retention.chm") = True Then
        Process.Start((Application.StartupPath).TrimEnd("\") + "\ApplicationXtender Auditing and Retention.chm")
      Else
        MsgBox("The help file for this program could not be found.  Looking for: " + (Application.StartupPath).TrimEnd("\") + "\ApplicationXtender Auditing and Retention.chm")
      End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
      Dim o As New AboutBox1()
      o.StartPosition = FormStartPosition.CenterParent
      o.ShowDialog()
      ' ShowDialog leaves the form undisposed, so it is disposed here.
      o.Dispose()
    End Sub
End Class
