' Opens the connection-profile editor as a modal dialog, then resets the current connection if the
' dialog reports it was cancelled.
Imports MigrationMaster.MigrationMasterExtension
Imports System.DirectoryServices.AccountManagement

Partial Public Class MDIParent1



    Private Sub ManageConnectionProfilesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManageConnectionProfilesToolStripMenuItem.Click
        Dim frm As New frmConnectionProperties()
        frm.ShowDialog()

        ' The flag is read after ShowDialog returns but before Dispose, while the form's fields
        ' are still reachable.
        If frm.boolHasCanceled Then
            ResetConnection()
        End If

        frm.Dispose()

    End Sub

End Class
