' Builds storage paths for stored objects on the form, and keeps the index-update-by-file-date
' controls enabled in step with the option and the list selection.
Imports System.Data.SqlClient
Imports MigrationMaster.SQLServerToFile

Partial Public Class frmAxUtils
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The path is RootPath\AppName\Level1\Level2\ObjectId.bin. Level1 is ObjectId divided by
    ''' 1048576, and Level2 is the remainder divided by 1024, both truncated. For example, 3000000
    ''' gives Level1 2 and remainder 902848, which gives Level2 881, so the path is
    ''' Root\App\2\881\3000000.bin.
    ''' </summary>
    Public Function GetObjectPath(ByVal RootPath As String, ByVal AppName As String, ByVal ObjectId As Integer) As Object
        Dim Level1 As Integer, Level2 As Integer
        Dim PathBuilder As New System.Text.StringBuilder(10)

        PathBuilder.Append(RootPath)
        ' A separator is added only when the root lacks one, so no double backslash appears.
        If Not RootPath.EndsWith("\") Then PathBuilder.Append("\")
        PathBuilder.Append(AppName)
        PathBuilder.Append("\")

        Level1 = CInt(Fix(ObjectId / 1048576))
        PathBuilder.Append(CStr(Level1))

        Level2 = CInt(Fix((ObjectId - Level1 * 1048576) / 1024))
        PathBuilder.Append("\")
        PathBuilder.Append(CStr(Level2))

        PathBuilder.Append("\" & CStr(ObjectId))
        PathBuilder.Append(".bin")

        Return PathBuilder.ToString()
    End Function

    Private Sub optUpdateIndexByFileDate_UseDx_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optUpdateIndexByFileDate_UseDx.CheckedChanged
        Select Case optUpdateIndexByFileDate_UseDx.Checked
            Case False
                txtUpdateIndexByFileDate_Path.Enabled = False
                cmdUpdateIndexByFileDate_AddPath.Enabled = False
                lstUpdateIndexByFileDate_SearchPaths.Enabled = False
            Case True
                txtUpdateIndexByFileDate_Path.Enabled = True
                cmdUpdateIndexByFileDate_AddPath.Enabled = True
                lstUpdateIndexByFileDate_SearchPaths.Enabled = True
        End Select
    End Sub

    Private Sub lstUpdateIndexByFileDate_SearchPaths_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstUpdateIndexByFileDate_SearchPaths.SelectedIndexChanged
        ' With no selection, VB treats Nothing as equal to "", so the remove button is disabled.
        If lstUpdateIndexByFileDate_SearchPaths.SelectedItem <> "" Then
            UpdateIndexByFileDate_RemovePath.Enabled = True
        Else
            UpdateIndexByFileDate_RemovePath.Enabled = False
        End If
    End Sub

End Class
