Imports MigrationMaster.Objects

''' <summary>
''' One retention policy of an application: its IM_Retentions row (the date field the spans count
''' from, the flags and spans) and its criteria in IM_RetentionCriteria, as the service's LoadData
''' reads them (SearchCriteria is "QueryType|value[|value...]", with the criterion's column (field<n>) in
''' LinkedFieldName / LinkedFieldID). OK writes them; PolicyID 0 adds a new policy.
''' </summary>
Public Class frmRetentionPolicy
    ''' <summary>
    ''' 0 means a new policy, and OK replaces it with the ID of the inserted row.
    ''' </summary>
    Public PolicyID As Integer
    Private AppName As String
    ''' <summary>
    ''' Criteria are held in memory until OK writes them, and the criteria dialog replaces the whole
    ''' list.
    ''' </summary>
    Public ReadOnly Criteria As New List(Of QueryData)
    Private ReadOnly FieldIds As New Dictionary(Of String, Integer)

    ''' <summary>Lists the application's index fields and, for an existing policy, its row and criteria.</summary>
    Public Sub LoadPolicy(ByVal Application As String, ByVal ID As Integer)
        AppName = Application
        PolicyID = ID
        ' This fills FieldIds as well as the date field box, and OK accepts only a date field that
        ' is a key of FieldIds.
        frmDocSearchCriteria.ListFields(AppName, FieldIds, cboDateField)
        If PolicyID = 0 Then Exit Sub
        ' The row is read without an EOF check, so the ID must exist.
        Dim rs As ADODB.Recordset = Query("select * from IM_Retentions where ID=?", PolicyID)
        txtPolicyName.Text = rs.Fields("PolicyName").Value.ToString.Trim
        cboDateField.Text = rs.Fields("LinkedFieldName").Value.ToString.Trim
        ' Flags() and FlagColumns are matched by position, so box i takes the value of column i.
        For i As Integer = 0 To FlagColumns.Length - 1
            Flags()(i).Checked = ParseDBBoolean(rs.Fields(FlagColumns(i)).Value)
        Next
        txtLockTimespan.Text = rs.Fields("LockTimespan").Value.ToString.Trim
        txtDeleteTimespan.Text = rs.Fields("DeleteTimespan").Value.ToString.Trim
        txtBackupLocation.Text = rs.Fields("BackupLocation").Value.ToString.Trim
        rs.Close()
        rs = Query("select * from IM_RetentionCriteria where PolicyID=? order by ID", PolicyID)
        Do Until rs.EOF
            Dim Criterion As String = rs.Fields("SearchCriteria").Value.ToString.TrimEnd
            ' For "Between|1|5" the type is parsed from the text before the first bar and the rest
            ' is split into {"1","5"}. Enum.Parse throws on a name that QueryType lacks.
            Criteria.Add(New QueryData With {.Type = [Enum].Parse(GetType(QueryType), Criterion.Split("|"c)(0)), .QueryData = Criterion.Substring(Criterion.IndexOf("|"c) + 1).Split("|"c),
                                             .FieldName = rs.Fields("LinkedFieldName").Value.ToString.Trim, .FieldID = CInt(rs.Fields("LinkedFieldID").Value)})
            rs.MoveNext()
        Loop
        rs.Close()
        ShowCriteria()
    End Sub

    ''' <summary>The policy's flag boxes, in the order of their IM_Retentions columns (FlagColumns).</summary>
    Private Function Flags() As CheckBox()
        Return {chkEnabled, chkRequireReview, chkOverridesAll, chkCanBeOverridden, chkLockDocuments, chkPurgeDocuments, chkBackupDocuments}
    End Function
    ''' <summary>
    ''' This list must keep the same count and order as Flags(), because it names the columns for
    ''' loading, insert and update alike.
    ''' </summary>
    Private ReadOnly FlagColumns() As String = {"Enabled", "RequireReview", "OverridesAll", "CanBeOverridden", "LockDocuments", "PurgeDocuments", "BackupDocuments"}

    Private Sub ShowCriteria()
        lstCriteria.Items.Clear()
        For Each qd In Criteria
            lstCriteria.Items.Add(qd.FieldName & " " & qd.Type.ToString & " " & String.Join(", ", qd.QueryData))
        Next
    End Sub

    Private Sub cmdCriteria_Click(sender As Object, e As EventArgs) Handles cmdCriteria.Click
        Using frm As New frmDocSearchCriteria
            frm.LoadFields(AppName)
            ' The dialog starts with the current criteria, so the QueryData it returns is the
            ' complete new set.
            For Each qd In Criteria
                frm.AddCriterion(qd)
            Next
            ' Cancel leaves Criteria as it was.
            If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Criteria.Clear()
            Criteria.AddRange(frm.QueryData)
        End Using
        ShowCriteria()
    End Sub

    ''' <summary>Writes the policy row (added or updated) and replaces its criteria rows.</summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Dim Span As TimeSpan
        If txtPolicyName.Text.Trim = "" OrElse Not FieldIds.ContainsKey(cboDateField.Text) Then
            MsgBox("Please enter a policy name and choose the date field.")
            Exit Sub
        End If
        For Each t In {txtLockTimespan, txtDeleteTimespan}
            ' A blank span is allowed and is stored as NULL.
            If t.Text.Trim <> "" AndAlso Not TimeSpan.TryParse(t.Text.Trim, Span) Then
                MsgBox("'" & t.Text & "' is not a time span (days.hours:minutes:seconds, e.g. 365.00:00:00).")
                Exit Sub
            End If
        Next
        ' The order of Values must match Columns: name, field name, field ID, seven flags, then
        ' backup location, lock span and delete span.
        Dim Values As New List(Of Object) From {txtPolicyName.Text.Trim, cboDateField.Text, FieldIds(cboDateField.Text)}
        For Each Flag In Flags()
            Values.Add(Flag.Checked)
        Next
        For Each t In {txtBackupLocation, txtLockTimespan, txtDeleteTimespan}
            Values.Add(If(t.Text.Trim = "", CObj(DBNull.Value), t.Text.Trim))
        Next
        Dim Columns As String = "PolicyName,LinkedFieldName,LinkedFieldID," & String.Join(",", FlagColumns) & ",BackupLocation,LockTimespan,DeleteTimespan"
        If PolicyID = 0 Then
            ' AppID is added last to match ",AppID" after Columns.
            Values.Add(CInt(_AppNamesToID(AppName)))
            Dim Marks As String = "?"
            ' The loop adds Count - 1 marks after the first one, e.g. 14 values give 14 marks.
            For i As Integer = 2 To Values.Count
                Marks &= ",?"
            Next
            Query("insert into IM_Retentions(" & Columns & ",AppID) values(" & Marks & ")", Values.ToArray)
            ' The new policy's ID is taken as the largest ID of this application.
            Dim rs As ADODB.Recordset = Query("select max(ID) from IM_Retentions where AppID=?", CInt(_AppNamesToID(AppName)))
            PolicyID = CInt(rs.Fields(0).Value)
            rs.Close()
        Else
            Values.Add(PolicyID)
            ' Replace makes "a,b,c" into "a=?,b=?,c", and the added "=?" completes it. PolicyID,
            ' added last, binds to "where ID=?".
            Query("update IM_Retentions set " & Columns.Replace(",", "=?,") & "=? where ID=?", Values.ToArray)
            ' An update drops the old criteria, and a new policy has none, so the loop below
            ' writes the full set in both cases.
            Query("delete from IM_RetentionCriteria where PolicyID=?", PolicyID)
        End If
        For Each qd In Criteria
            ' SearchCriteria is written as "Type|v1|v2", the form LoadPolicy parses.
            ' LinkedFieldName is "field" plus the column number, e.g. field3, not the field's
            ' display name.
            Query("insert into IM_RetentionCriteria(PolicyID,LinkedFieldName,LinkedFieldID,SearchCriteria) values(?,?,?,?)",
                  PolicyID, "field" & qd.FieldID, qd.FieldID, qd.Type.ToString & "|" & String.Join("|", qd.QueryData))
        Next
        ' Setting DialogResult closes the dialog, and the OK result makes frmRetention reload its
        ' list.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
