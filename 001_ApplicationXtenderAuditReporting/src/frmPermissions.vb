' Edits the list of users and groups held in the IM_Perms table and the twelve permission flags
' each one carries, then writes the whole list back. Load reads every row into the Members list
' and the list box. Picking one list entry turns its flag integer into ticked checkboxes, and
' Apply (Button1) turns the boxes back into the integer of the member named by CurrentMember.
' GroupDirty records checkbox edits that have not been applied, so a selection change can offer to
' apply them before the boxes are reloaded. Add looks the name up in the directory, and Save
' deletes every row and inserts one per member, creating the table first if it is absent.
Imports System.DirectoryServices.AccountManagement
Imports ADODB

Public Class frmPermissions
#Region "Declarations"
    ''' <summary>
    ''' One in-memory row of IM_Perms. Name is a SAM account name for a user or "\GroupName\*" for a
    ''' group, and it is also the exact text of that member's list-box entry, which is how selection
    ''' and removal find it. Perms holds one bit per checkbox, from 1 for deleted documents up to
    ''' 2048 for managing workflows.
    ''' </summary>
    Private Structure MemberList
        Friend ID As Integer
        Friend Name As String
        Friend Perms As Integer
    End Structure
    ''' <summary>
    ''' True when the checkboxes may differ from the shown member's stored flags. Every checkbox
    ''' CheckedChanged handler sets it, so the code that ticks boxes must clear it afterwards.
    ''' Adding a member also sets it. While it is True, changing the list selection asks whether to
    ''' apply first.
    ''' </summary>
    Private GroupDirty As Boolean = False
    Private MembersToRemove As New List(Of String)
    ''' <summary>
    ''' Name of the member whose stored flags are shown in the checkboxes, or Nothing when none is.
    ''' </summary>
    Private CurrentMember As String = Nothing
    ''' <summary>
    ''' Created in Load, and Save writes from it. Its order is the insert order, and Apply moves the
    ''' edited member to the end.
    ''' </summary>
    Private Members As List(Of MemberList)
#End Region
#Region "Methods"
    ''' <summary>
    ''' Resolves the typed name to a user first, and to a group only when no user matches. A user is
    ''' stored under its SamAccountName and a group as "\Name\*". A name already on the list is
    ''' rejected and the text box is refocused. New members start with no flags.
    ''' </summary>
    Private Sub cmdAddMember_Click(sender As System.Object, e As System.EventArgs) Handles cmdAddMember.Click
        Dim NewMember As MemberList
        Dim NewGrp As MemberList
        Dim p As PrincipalContext = Nothing
        Dim adUser As UserPrincipal = Nothing
        Dim adGrp As GroupPrincipal = Nothing
        Try
            ' The form is disabled and shows the wait cursor while the directory is queried, so no
            ' second click can start another lookup. The Finally block restores both on every
            ' exit, including the early Returns.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            ' If a domain context cannot be created, the lookup falls back to the local machine's
            ' accounts.
            Try
                p = New PrincipalContext(ContextType.Domain)
            Catch ex As Exception
                p = New PrincipalContext(ContextType.Machine)
            End Try
            adUser = UserPrincipal.FindByIdentity(p, txtMemberName.Text)

            If Not adUser Is Nothing Then
                ' Replacing the typed text with the account name makes the duplicate check and the
                ' list entry use the same spelling as stored rows.
                txtMemberName.Text = adUser.SamAccountName
                If Not Members Is Nothing AndAlso Members.Count > 0 Then
                    For Each msr As MemberList In Members
                        If msr.Name = txtMemberName.Text Then
                            MsgBox("This member is already on the list.")
                            txtMemberName.Focus()
                            txtMemberName.SelectAll()
                            ' Disposing and clearing adUser here stops the Finally block from
                            ' disposing it a second time.
                            adUser.Dispose()
                            adUser = Nothing
                            Return
                        End If
                    Next
                End If
                NewMember.Name = txtMemberName.Text
                NewMember.Perms = 0
                Members.Add(NewMember)
                lstMembers.Items.Add(txtMemberName.Text)
                ' Selecting the new entry raises SelectedIndexChanged. That handler may first
                ' offer to apply pending edits to the member shown before, then loads the zero
                ' flags and makes this member current.
                lstMembers.SelectedItem = txtMemberName.Text
                txtMemberName.Focus()
                txtMemberName.SelectAll()
                ' Because the flag is set after the selection, the next selection change offers to
                ' apply the new member's boxes.
                GroupDirty = True
                adUser.Dispose()
                adUser = Nothing
            Else
                adGrp = GroupPrincipal.FindByIdentity(p, txtMemberName.Text)

                If Not adGrp Is Nothing Then
                    ' Groups are kept in a wrapped form, e.g. a group named Auditors is stored and
                    ' listed as \Auditors\*.
                    txtMemberName.Text = "\" & adGrp.Name & "\*"
                    If Not Members Is Nothing AndAlso Members.Count > 0 Then
                        For Each msr As MemberList In Members
                            If msr.Name = txtMemberName.Text Then
                                MsgBox("This group is already on the list.")
                                lstMembers.SelectedItem = txtMemberName.Text
                                txtMemberName.Focus()
                                txtMemberName.SelectAll()
                                adUser = Nothing
                                Return
                            End If
                        Next
                    End If
                    ' Unlike a new user, the new group entry is added but not selected, so the
                    ' boxes keep showing whichever member was shown before.
                    lstMembers.Items.Add("\" & adGrp.Name & "\*")
                    NewGrp.Name = txtMemberName.Text
                    NewGrp.Perms = 0
                    Members.Add(NewGrp)
                    GroupDirty = True
                    txtMemberName.Focus()
                    txtMemberName.SelectAll()
                    adGrp.Dispose()
                    adGrp = Nothing
                Else
                    MsgBox("Could not find a domain group or user with the name [" & txtMemberName.Text & "]")
                End If
            End If

        Catch ex As Exception
            ' Directory errors from either lookup land here, and the Finally block still
            ' re-enables the form.
            MsgBox("Could not find a domain group or user with the name [" & txtMemberName.Text & "]. Error = " & ex.Message)
        Finally
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If adGrp IsNot Nothing Then adGrp.Dispose()
            If adUser IsNot Nothing Then adUser.Dispose()
            If p IsNot Nothing Then p.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Removes the selected entries from both the list box and Members after a confirmation. The
    ''' table changes only when Save rewrites it from Members, so Cancel leaves the stored rows as
    ''' they were.
    ''' </summary>
    Private Sub cmdRemoveMember_Click(sender As System.Object, e As System.EventArgs) Handles cmdRemoveMember.Click
        If lstMembers.SelectedItems.Count < 1 Then
            Return
        End If

        If MsgBox("Are you sure you wish to remove the selected member(s)?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Return
        End If
        ' The selected names are copied into an array first, because removing an item from
        ' lstMembers.Items also changes SelectedItems while it would be enumerated.
        Dim ArrName(lstMembers.SelectedItems.Count - 1) As String
        lstMembers.SelectedItems.CopyTo(ArrName, 0)
        For Each nm As String In ArrName
            lstMembers.Items.Remove(nm)
            ' Exit For right after Remove ends the enumeration before the changed list is read
            ' again. Remove compares the structures field by field, so the loop copy matches the
            ' stored entry.
            For Each MemberName As MemberList In Members
                If MemberName.Name = nm Then
                    Members.Remove(MemberName)
                    Exit For
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Add is enabled only for three or more characters: "ab" leaves it disabled, "abc" enables it.
    ''' </summary>
    Private Sub txtMemberName_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtMemberName.TextChanged
        If txtMemberName.TextLength > 2 Then
            cmdAddMember.Enabled = True
        Else
            cmdAddMember.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reloads the checkboxes from the newly selected member. The panel is enabled only when
    ''' exactly one entry is selected. With several selected it is disabled and the boxes are
    ''' cleared; with none selected, Remove is disabled as well.
    ''' </summary>
    Private Sub lstMembers_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstMembers.SelectedIndexChanged
        ' Answering Yes runs Apply, which writes the boxes into the member they were
        ' loaded from.
        If GroupDirty Then
            If MsgBox("Do you want to save the permission changes?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Apply runs before CurrentMember is reset, so it writes into the member that was
                ' shown, not the one just selected.
                Button1_Click(sender, e)
            End If
        End If
        ' Cleared before reloading so that, when several entries are selected or no member
        ' matches, Apply has no target and changes nothing.
        CurrentMember = Nothing


        ' Clearing the boxes fires their CheckedChanged handlers and sets GroupDirty. It stays
        ' True unless a single matching member is loaded below.
        optDeletedDocuments.Checked = False
        optManageRetention.Checked = False
        optManageSecurity.Checked = False
        optModifyTriggers.Checked = False
        optPersonalReports.Checked = False
        optPurging.Checked = False
        optRetentionReview.Checked = False
        optSharedReports.Checked = False
        optViewPermReport.Checked = False
        optUseDbTools.Checked = False
        optViewAuditReports.Checked = False
        optManageWorkflows.Checked = False
        If lstMembers.SelectedItems.Count > 0 Then
            cmdRemoveMember.Enabled = True
            If lstMembers.SelectedItems.Count = 1 Then
                pnlPermissions.Enabled = True
                For Each mbr As MemberList In Members
                    If mbr.Name = lstMembers.SelectedItems(0) Then
                        ' Each box tests one bit. For example, Perms = 1029 (1 + 4 + 1024) ticks
                        ' deleted documents, personal reports and view audit reports, and leaves
                        ' the other nine clear.
                        If (mbr.Perms And 1) = 1 Then
                            optDeletedDocuments.Checked = True
                        End If
                        If (mbr.Perms And 2) = 2 Then
                            optManageRetention.Checked = True
                        End If
                        If (mbr.Perms And 4) = 4 Then
                            optPersonalReports.Checked = True
                        End If
                        If (mbr.Perms And 8) = 8 Then
                            optModifyTriggers.Checked = True
                        End If
                        If (mbr.Perms And 16) = 16 Then
                            optPurging.Checked = True
                        End If
                        If (mbr.Perms And 32) = 32 Then
                            optRetentionReview.Checked = True
                        End If
                        If (mbr.Perms And 64) = 64 Then
                            optSharedReports.Checked = True
                        End If
                        If (mbr.Perms And 128) = 128 Then
                            optManageSecurity.Checked = True
                        End If
                        If (mbr.Perms And 256) = 256 Then
                            optViewPermReport.Checked = True
                        End If
                        If (mbr.Perms And 512) = 512 Then
                            optUseDbTools.Checked = True
                        End If
                        If (mbr.Perms And 1024) = 1024 Then
                            optViewAuditReports.Checked = True
                        End If
                        If (mbr.Perms And 2048) = 2048 Then
                            optManageWorkflows.Checked = True
                        End If
                        ' Reset after the boxes are ticked, because every tick above set
                        ' GroupDirty again through the change handlers.
                        GroupDirty = False
                        CurrentMember = mbr.Name
                        Exit For
                    End If
                Next
            Else
                pnlPermissions.Enabled = False
            End If
        Else
            cmdRemoveMember.Enabled = False
            pnlPermissions.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the flag integer of the member named by CurrentMember from the twelve boxes. It
    ''' starts from zero, so unticked boxes clear their bits. Nothing happens when no entry is
    ''' selected or CurrentMember is Nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If lstMembers.SelectedItems.Count = 0 Then
            Return
        End If

        ' mbr is a copy of the structure, so changing it alone would not change the list. The
        ' entry is removed, the copy is updated and added back, which moves it to the end of
        ' Members. Exit For stops the enumeration right after the list changes.
        For Each mbr As MemberList In Members
            If mbr.Name = CurrentMember Then
                Members.Remove(mbr)
                mbr.Perms = 0
                ' For example, ticking manage retention, purging and manage security gives 2 + 16
                ' + 128 = 146.
                If optDeletedDocuments.Checked Then
                    mbr.Perms = mbr.Perms Or 1
                End If
                If optManageRetention.Checked Then
                    mbr.Perms = mbr.Perms Or 2
                End If
                If optPersonalReports.Checked Then
                    mbr.Perms = mbr.Perms Or 4
                End If
                If optModifyTriggers.Checked Then
                    mbr.Perms = mbr.Perms Or 8
                End If
                If optPurging.Checked Then
                    mbr.Perms = mbr.Perms Or 16
                End If
                If optRetentionReview.Checked Then
                    mbr.Perms = mbr.Perms Or 32
                End If
                If optSharedReports.Checked Then
                    mbr.Perms = mbr.Perms Or 64
                End If
                If optManageSecurity.Checked Then
                    mbr.Perms = mbr.Perms Or 128
                End If
                If optViewPermReport.Checked Then
                    mbr.Perms = mbr.Perms Or 256
                End If
                If optUseDbTools.Checked Then
                    mbr.Perms = mbr.Perms Or 512
                End If
                If optViewAuditReports.Checked Then
                    mbr.Perms = mbr.Perms Or 1024
                End If
                If optManageWorkflows.Checked Then
                    mbr.Perms = mbr.Perms Or 2048
                End If
                Members.Add(mbr)
                ' The boxes now match the stored flags, so the selection-change prompt is not
                ' needed.
                GroupDirty = False
                Exit For
            End If
        Next

    End Sub
    ''' <summary>
    ''' Discards unapplied edits: it clears every checkbox in the panel, then re-ticks the boxes
    ''' from the first selected member's stored flags using the same bit tests as the selection
    ''' handler. It reads SelectedItems(0), so an entry must be selected.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        For Each chk As CheckBox In pnlPermissions.Controls.OfType(Of CheckBox)()
            chk.Checked = False
        Next
        For Each mbr As MemberList In Members
            If mbr.Name = lstMembers.SelectedItems(0) Then
                If (mbr.Perms And 1) = 1 Then
                    optDeletedDocuments.Checked = True
                End If
                If (mbr.Perms And 2) = 2 Then
                    optManageRetention.Checked = True
                End If
                If (mbr.Perms And 4) = 4 Then
                    optPersonalReports.Checked = True
                End If
                If (mbr.Perms And 8) = 8 Then
                    optModifyTriggers.Checked = True
                End If
                If (mbr.Perms And 16) = 16 Then
                    optPurging.Checked = True
                End If
                If (mbr.Perms And 32) = 32 Then
                    optRetentionReview.Checked = True
                End If
                If (mbr.Perms And 64) = 64 Then
                    optSharedReports.Checked = True
                End If
                If (mbr.Perms And 128) = 128 Then
                    optManageSecurity.Checked = True
                End If
                If (mbr.Perms And 256) = 256 Then
                    optViewPermReport.Checked = True
                End If
                If (mbr.Perms And 512) = 512 Then
                    optUseDbTools.Checked = True
                End If
                If (mbr.Perms And 1024) = 1024 Then
                    optViewAuditReports.Checked = True
                End If
                If (mbr.Perms And 2048) = 2048 Then
                    optManageWorkflows.Checked = True
                End If
                ' Cleared last, because clearing and ticking the boxes above set it through the
                ' change handlers.
                GroupDirty = False
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Applies the shown boxes when exactly one entry is selected, deletes every row of IM_Perms
    ''' and inserts one row per member, so the table ends up mirroring Members. Stored IDs are not
    ''' reused; rows get new identity or sequence values. When every insert succeeds the dialog
    ''' closes with OK.
    ''' </summary>
    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Try
            If lstMembers.SelectedItems.Count = 1 Then
                Button1_Click(sender, e)
            End If

            ' A failed delete is checked with a plain select. If the select works, the error is
            ' real and is rethrown to the outer handler. Otherwise the table is treated as absent
            ' and created empty, and the inserts go ahead.
            Dim SQL As String = "delete from IM_Perms"
            Try
                _AdoCon.Execute(SQL)
            Catch ex As Exception
                Dim TableExists As Boolean = False
                Try
                    _AdoCon.Execute("select * from IM_Perms")
                    TableExists = True
                Catch ex2 As Exception
                    TableExists = False
                End Try
                If TableExists Then Throw
                If Not TableExists Then
                    Select Case _DbType
                        ' On SQL Server the ID column is an identity, so the insert below names
                        ' only MemberName and PermFlags.
                        Case DBTypes.SQL
                            SQL = "CREATE TABLE [dbo].[IM_Perms]("
                            SQL &= "[ID] [numeric](18, 0) IDENTITY(1,1) NOT NULL,"
                            SQL &= "[MemberName] [varchar](255) NOT NULL,"
                            SQL &= "[PermFlags] [numeric](18, 0) NOT NULL"
                            SQL &= ") ON [PRIMARY]"
                            _AdoCon.Execute(SQL)
                        ' Oracle gets the table, a primary key on ID and the sequence IM_Perms_seq
                        ' in three separate steps. A failure at any step disables add, remove and
                        ' save and leaves the dialog open.
                        Case DBTypes.Oracle
                            Try
                                SQL = "CREATE TABLE IM_Perms ("
                                SQL &= "ID NUMBER(18, 0) NOT NULL,"
                                SQL &= "MemberName VARCHAR2(255) NOT NULL,"
                                SQL &= "PermFlags NUMBER(18, 0) NOT NULL"
                                SQL &= ")"
                                _AdoCon.Execute(SQL)
                            Catch ex2 As Exception
                                MsgBox("Failed to create table [IM_Perms]. Error = " & ex2.Message)
                                cmdAddMember.Enabled = False
                                cmdRemoveMember.Enabled = False
                                cmdSave.Enabled = False
                                Return
                            End Try
                            Try
                                SQL = "ALTER TABLE IM_Perms ADD (CONSTRAINT ImPermsID PRIMARY KEY (ID))"
                                _AdoCon.Execute(SQL)
                            Catch ex2 As Exception
                                MsgBox("Failed to create primary key on table [IM_Perms]. Error = " & ex2.Message)
                                cmdAddMember.Enabled = False
                                cmdRemoveMember.Enabled = False
                                cmdSave.Enabled = False
                                Return
                            End Try
                            Try
                                SQL = "CREATE SEQUENCE IM_Perms_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
                                _AdoCon.Execute(SQL)
                            Catch ex2 As Exception
                                MsgBox("Failed to create ID sequence for table [IM_Perms]. Error = " & ex2.Message)
                                cmdAddMember.Enabled = False
                                cmdRemoveMember.Enabled = False
                                cmdSave.Enabled = False
                                Return
                            End Try
                    End Select
                End If
            End Try

            Dim SaveFailed As Boolean = False
            For Each mbr As MemberList In Members
                Select Case _DbType
                    Case DBTypes.SQL
                        ' Single quotes in the name are doubled for the SQL literal, e.g. O'Neil
                        ' becomes 'O''Neil'. The flags go in as a bare number.
                        SQL = "insert into IM_Perms(MemberName,PermFlags) Values('" & mbr.Name.Replace("'", "''") & "'," & mbr.Perms.ToString & ")"
                    Case DBTypes.Oracle
                        ' Oracle takes each ID from IM_Perms_seq.NEXTVAL, the sequence created
                        ' with the table.
                        SQL = "insert into IM_Perms(ID,MemberName,PermFlags) Values(IM_Perms_seq.NEXTVAL,'" & mbr.Name.Replace("'", "''") & "'," & mbr.Perms.ToString & ")"
                End Select

                Try
                    _AdoCon.Execute(SQL)
                Catch ex As Exception
                    ' A failed insert is reported and the loop goes on; the dialog then stays
                    ' open so saving can be tried again.
                    MsgBox("Failed to save permissions for member [" & mbr.Name & "]. Error = " & ex.Message)
                    SaveFailed = True
                End Try
            Next
            ' The delete has already run, so after a partial failure the table holds only the rows
            ' that were inserted. Saving again deletes and rewrites them all from Members.
            If SaveFailed Then Return
            MsgBox("Permissions have been saved.")
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            MsgBox("Failed to save permission. Error = " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Closes without writing. Edits live only in Members and the controls until Save runs.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Fills Members and the list box from IM_Perms. When the select fails, the user is offered to
    ''' create the table. After a creation attempt that does not return early, the loop runs the
    ''' select again against the new, empty table.
    ''' </summary>
    Private Sub frmPermissions_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Members = New List(Of MemberList)
        Try
            Dim rsM As Recordset

            ' Continue Do repeats the select after the table has been created. Exit Do leaves
            ' after a successful select, or when the user declines to create the table.
            Do
                Try
                    rsM = _AdoCon.Execute("select * from IM_Perms")
                Catch ex As Exception
                    If MsgBox("It does not appear that the necessary table for the permissions has been created. Would you like to create it now?" & vbNewLine & "Error = " & ex.Message, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Dim SQL As String
                        Try
                            Select Case _DbType
                                Case DBTypes.SQL
                                    SQL = "CREATE TABLE [dbo].[IM_Perms]("
                                    SQL &= "[ID] [numeric](18, 0) IDENTITY(1,1) NOT NULL,"
                                    SQL &= "[MemberName] [varchar](255) NOT NULL,"
                                    SQL &= "[PermFlags] [numeric](18, 0) NOT NULL"
                                    SQL &= ") ON [PRIMARY]"
                                    _AdoCon.Execute(SQL)
                                Case DBTypes.Oracle
                                    Try
                                        SQL = "CREATE TABLE IM_Perms ("
                                        SQL &= "ID NUMBER(18, 0) NOT NULL,"
                                        SQL &= "MemberName VARCHAR2(255) NOT NULL,"
                                        SQL &= "PermFlags NUMBER(18, 0) NOT NULL"
                                        SQL &= ")"
                                        _AdoCon.Execute(SQL)
                                    Catch ex2 As Exception
                                        MsgBox("Failed to create table [IM_Perms]. Error = " & ex2.Message)
                                        cmdAddMember.Enabled = False
                                        cmdRemoveMember.Enabled = False
                                        cmdSave.Enabled = False
                                        Return
                                    End Try
                                    Try
                                        SQL = "ALTER TABLE IM_Perms ADD (CONSTRAINT ImPermsID PRIMARY KEY (ID))"
                                        _AdoCon.Execute(SQL)
                                    Catch ex2 As Exception
                                        MsgBox("Failed to create primary key on table [IM_Perms]. Error = " & ex2.Message)
                                        cmdAddMember.Enabled = False
                                        cmdRemoveMember.Enabled = False
                                        cmdSave.Enabled = False
                                        Return
                                    End Try
                                    Try
                                        SQL = "CREATE SEQUENCE IM_Perms_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"
                                        _AdoCon.Execute(SQL)
                                    Catch ex2 As Exception
                                        MsgBox("Failed to create ID sequence for table [IM_Perms]. Error = " & ex2.Message)
                                        cmdAddMember.Enabled = False
                                        cmdRemoveMember.Enabled = False
                                        cmdSave.Enabled = False
                                        Return
                                    End Try
                            End Select
                        Catch ex2 As Exception
                            MsgBox("Failed to create table. Description = " & ex2.Message & vbNewLine & "Stack: " & ex2.StackTrace)
                            cmdAddMember.Enabled = False
                            cmdRemoveMember.Enabled = False
                            cmdSave.Enabled = False
                            Return
                        End Try
                        Continue Do
                    End If
                End Try
                Exit Do
            Loop

            ' If the user declined to create the table, rsM is still Nothing. Reading EOF then
            ' throws into the outer handler, which shows the message and disables add, remove and
            ' save.
            While Not rsM.EOF
                Dim NewMember As New MemberList
                NewMember.ID = rsM.Fields("ID").Value
                ' Trailing spaces are trimmed so the stored name matches the list-box text and the
                ' names that Add compares against.
                NewMember.Name = rsM.Fields("MemberName").Value.ToString.TrimEnd
                NewMember.Perms = rsM.Fields("PermFlags").Value

                Members.Add(NewMember)
                lstMembers.Items.Add(NewMember.Name)

                rsM.MoveNext()
            End While
            rsM.Close()
        Catch ex As Exception
            MsgBox("Permissions table not found. Please make sure to run 'Configure Tables and Triggers'. Description=" & ex.Message)
            cmdAddMember.Enabled = False
            cmdRemoveMember.Enabled = False
            cmdSave.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Ticks all twelve boxes, so an Apply right after gives Perms = 4095. The flags are stored in
    ''' Members only by Apply, by Save, or by answering Yes to the selection-change prompt.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        GroupDirty = True
        optDeletedDocuments.Checked = True
        optManageRetention.Checked = True
        optManageSecurity.Checked = True
        optModifyTriggers.Checked = True
        optPersonalReports.Checked = True
        optPurging.Checked = True
        optRetentionReview.Checked = True
        optSharedReports.Checked = True
        optViewPermReport.Checked = True
        optUseDbTools.Checked = True
        optViewAuditReports.Checked = True
        optManageWorkflows.Checked = True

    End Sub

    ''' <summary>
    ''' Each checkbox change marks the shown flags as unapplied. This also fires for changes made in
    ''' code, which is why the code that ticks boxes resets GroupDirty afterwards.
    ''' </summary>
    Private Sub optPersonalReports_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optPersonalReports.CheckedChanged
        GroupDirty = True
    End Sub

    Private Sub optSharedReports_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optSharedReports.CheckedChanged
        GroupDirty = True
    End Sub

    Private Sub optPurging_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optPurging.CheckedChanged
        GroupDirty = True

    End Sub

    Private Sub optDeletedDocuments_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optDeletedDocuments.CheckedChanged
        GroupDirty = True
    End Sub

    Private Sub optRetentionReview_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optRetentionReview.CheckedChanged
        GroupDirty = True
    End Sub

    Private Sub optModifyTriggers_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optModifyTriggers.CheckedChanged
        GroupDirty = True
    End Sub

    Private Sub optManageRetention_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optManageRetention.CheckedChanged
        GroupDirty = True
    End Sub

    Private Sub optViewPermReport_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optViewPermReport.CheckedChanged
        GroupDirty = True
    End Sub

    ''' <summary>
    ''' One handler serves four boxes: manage security, database tools, audit reports and workflows.
    ''' </summary>
    Private Sub optManageSecurity_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optManageSecurity.CheckedChanged, optUseDbTools.CheckedChanged, optViewAuditReports.CheckedChanged, optManageWorkflows.CheckedChanged
        GroupDirty = True
    End Sub
End Class
