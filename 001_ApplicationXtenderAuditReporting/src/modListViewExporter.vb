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
        Using w As New System.IO.StreamWriter(FilePath, False, System.Text.Encoding.UTF8)
            Dim Line As String = ""
            For Each c As ColumnHeader In lv.Columns
                Line &= "," & Quote(c.Text)
            Next
            w.WriteLine(Mid(Line, 2))
            For Each item As ListViewItem In lv.Items
                Line = ""
                For Each si As ListViewItem.ListViewSubItem In item.SubItems
                    Line &= "," & Quote(si.Text)
                Next
                w.WriteLine(Mid(Line, 2))
            Next
        End Using
    End Sub

    ' A CSV field: the text in quotes, each quote in it doubled.
    Private Function Quote(ByVal s As String) As String
        Return """" & s.Replace("""", """""") & """"
    End Function
End Module
