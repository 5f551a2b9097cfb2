' Writes a list view's columns and rows to a CSV file; an empty path asks for one.
Module modListViewExporter
    Public Sub Export_ListView2CSV(ByVal lv As ListView, ByVal FilePath As String)
        If FilePath = "" Then
            Using sfd As New SaveFileDialog
                sfd.Filter = "CSV Files|*.csv|All Files|*.*"
                If sfd.ShowDialog <> DialogResult.OK Then Exit Sub
                FilePath = sfd.FileName
            End Using
        End If
        Dim Quote = Function(s As String) """" & s.Replace("""", """""") & """"
        Using w As New System.IO.StreamWriter(FilePath, False, System.Text.Encoding.UTF8)
            w.WriteLine(String.Join(",", lv.Columns.Cast(Of ColumnHeader).Select(Function(c) Quote(c.Text))))
            For Each item As ListViewItem In lv.Items
                w.WriteLine(String.Join(",", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(si) Quote(si.Text))))
            Next
        End Using
    End Sub
End Module
