''' <summary>
''' The retention policies (IM_Retentions) of the applications that have retention, each with its
''' search criteria (IM_RetentionCriteria); Add, Edit and Delete change them (frmRetentionPolicy).
''' </summary>
Public Class frmRetention
    ''' <summary>Lists the applications that have retention enabled.</summary>
    Public Sub RefreshAppList()
        txtAppName.Items.Clear()
        ' Each ID in _AppsWithRetention is turned into its name through _AppIDsToName, which is
        ' keyed by the ID's string form.
        For Each AppID In _AppsWithRetention
            txtAppName.Items.Add(_AppIDsToName(AppID.ToString))
        Next
        ' Selecting the first application fires txtAppName_SelectedIndexChanged, so its policies
        ' are listed at once; with no applications the list view is left as it was.
        If txtAppName.Items.Count > 0 Then txtAppName.SelectedIndex = 0
    End Sub

    Private Sub txtAppName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtAppName.SelectedIndexChanged
        ListView1.Items.Clear()
        Dim rs As ADODB.Recordset = Query("select * from IM_Retentions where AppID=?", CInt(_AppNamesToID(txtAppName.Text)))
        Do Until rs.EOF
            Dim item As ListViewItem = ListView1.Items.Add(rs.Fields("PolicyName").Value.ToString.Trim)
            ' The Tag holds the policy's ID, which Edit, double click and Delete read back.
            item.Tag = CInt(rs.Fields("ID").Value)
            item.SubItems.Add(rs.Fields("LinkedFieldName").Value.ToString.Trim)
            item.SubItems.Add(IIf(ParseDBBoolean(rs.Fields("Enabled").Value), "Yes", "No"))
            ' The lock and purge columns show their span only while their flag is set, and are
            ' blank otherwise.
            item.SubItems.Add(IIf(ParseDBBoolean(rs.Fields("LockDocuments").Value), rs.Fields("LockTimespan").Value.ToString.Trim, ""))
            item.SubItems.Add(IIf(ParseDBBoolean(rs.Fields("PurgeDocuments").Value), rs.Fields("DeleteTimespan").Value.ToString.Trim, ""))
            item.SubItems.Add(IIf(ParseDBBoolean(rs.Fields("RequireReview").Value), "Yes", "No"))
            ' One more query per policy collects its criteria, shown joined by "; ", e.g. "field3:
            ' EqualTo|abc; field5: Between|1|9".
            Dim rs2 As ADODB.Recordset = Query("select * from IM_RetentionCriteria where PolicyID=?", CInt(rs.Fields("ID").Value))
            Dim Criteria As New List(Of String)
            Do Until rs2.EOF
                Criteria.Add(rs2.Fields("LinkedFieldName").Value.ToString.Trim & ": " & rs2.Fields("SearchCriteria").Value.ToString.Trim)
                rs2.MoveNext()
            Loop
            rs2.Close()
            item.SubItems.Add(String.Join("; ", Criteria))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub tbAdd_Click(sender As Object, e As EventArgs) Handles tbAdd.Click, tbEdit.Click, ListView1.DoubleClick
        ' Add needs only an application, but Edit and double click also need a selected policy.
        If txtAppName.Text = "" OrElse (sender IsNot tbAdd AndAlso ListView1.SelectedItems.Count = 0) Then Exit Sub
        Using frm As New frmRetentionPolicy
            ' ID 0 makes frmRetentionPolicy start a new policy, and any other ID loads that
            ' policy.
            frm.LoadPolicy(txtAppName.Text, If(sender Is tbAdd, 0, CInt(ListView1.SelectedItems(0).Tag)))
            ' The handler is called directly to reload the current application's policies after
            ' OK.
            If frm.ShowDialog(Me) = DialogResult.OK Then txtAppName_SelectedIndexChanged(Nothing, Nothing)
        End Using
    End Sub

    Private Sub tbDelete_Click(sender As Object, e As EventArgs) Handles tbDelete.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox("Are you sure you want to delete the selected retention policy?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        Dim ID As Integer = CInt(ListView1.SelectedItems(0).Tag)
        ' The policy's criteria rows are deleted first, then its IM_Retentions row.
        Query("delete from IM_RetentionCriteria where PolicyID=?", ID)
        Query("delete from IM_Retentions where ID=?", ID)
        txtAppName_SelectedIndexChanged(Nothing, Nothing)
    End Sub
End Class
