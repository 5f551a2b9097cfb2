Imports System.DirectoryServices.AccountManagement
Public Class frmLogin
    
    ''' <summary>
    ''' Runs the whole sign-in: it resolves the chosen connection profile, builds the main window
    ''' and welcome screen, works out this user's permission flags from the IM_Perms table and
    ''' Windows group membership, switches menus and buttons on or off from those flags, and then
    ''' hands control to the main window. Any exception that escapes the inner handlers lands in the
    ''' outer Catch, which leaves the user on this form to try again.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Dim tRs As ADODB.Recordset
        Dim AdoCon As ApplicationXtender_Audit_Reporting.AdoConnection
        ' The current label text is kept so it can be put back on both success and failure.
        Dim tMsg As String = lblMessage.Text
        lblMessage.Text = "Connecting to your datasource. Please wait..."
        txtProfile.Enabled = False
        Me.Refresh()
        ' Both buttons stay disabled while connecting, so a second click cannot start a second
        ' sign-in. The failure path enables them again.
        OK.Enabled = False
        Cancel.Enabled = False
        LoadPrompts()
        Dim parentForm As ApplicationXtender_Audit_Reporting.MDIParent1 = Nothing
        Try

            Dim strConn As String
            ' If no profile matches the typed name, AdoCon stays Nothing and the next line throws,
            ' which sends control to the outer failure message.
            Dim AdoCon2 As Object = ConStrings.Item(txtProfile.Text)
            If AdoCon2 Is Nothing Then
            Else : AdoCon = CType(AdoCon2, ApplicationXtender_Audit_Reporting.AdoConnection)
            End If
            strConn = AdoCon.ConString
            ConnectionString = strConn

            'this is where we need to decide what type of DB we're working with.
            _DbType = GetDBType()

            parentForm = New ApplicationXtender_Audit_Reporting.MDIParent1
            WelcomeForm = New frmWelcome
            ' An Access source turns off the database tools whatever the permission flags say.
            If _DbType = DBTypes.Access Then CanUseDBTools = False
            Dim AdoCon3 As Object = ConStrings.Item(txtProfile.Text)
            If AdoCon3 Is Nothing Then
            Else : AdoCon = CType(AdoCon3, ApplicationXtender_Audit_Reporting.AdoConnection)
            End If
            DBScheme = AdoCon.Scheme
            CurrentDatasourceName = txtProfile.Text
            parentForm.Text = "AX Compliance " + My.Application.Info.Version.ToString(2) + " - " + CurrentDatasourceName
            parentForm.ToolsToolStripMenuItem.Enabled = CanUseDBTools
            ' These first menu states depend only on whether any application has the feature. The
            ' permission checks further down can still turn them off.
            If _AppsWithExtendedDeleteAuditing Is Nothing OrElse _AppsWithExtendedDeleteAuditing.Count < 1 Then
                parentForm.tsViewDeletedDocs.Enabled = False
            Else : parentForm.tsViewDeletedDocs.Enabled = True
            End If
            If _AppsWithRetention Is Nothing OrElse _AppsWithRetention.Count < 1 Then
                parentForm.tsConfigureRetention.Enabled = False
                parentForm.tsViewRetentionReview.Enabled = False
            Else
                parentForm.tsConfigureRetention.Enabled = True
                parentForm.tsViewRetentionReview.Enabled = True
            End If
            If _AppsWithWorkflow Is Nothing OrElse _AppsWithWorkflow.Count < 1 Then
                parentForm.ManageWorkflowsToolStripMenuItem.Enabled = False
            Else : parentForm.ManageWorkflowsToolStripMenuItem.Enabled = True
            End If

            Try
                'Any Ax related activity needs to know to whom he can give access to and what level of access. The perms table will do that 
                Try
                    ' tRs stays Nothing if this query throws, so the missing-table path below
                    ' always falls into the empty-result branch that follows.
                    tRs = _AdoCon.Execute("select * from IM_Perms")
                Catch ex As Exception
                    ' Only a missing table means no permissions are defined; any other failure goes to the error path below.
                    If DoesTableExist("im_perms") Then Throw
                    ' HasPrompted and SetPrompted make sure the offer to create the tables is
                    ' shown once per key, whichever answer the user gives.
                    If Not HasPrompted("Startup-PermTable") Then
                        If MsgBox("This product requires additional tables within the database. Would you like to create these tables now?  You can always create these tables later by using the [Configure DB Triggers and Tables] menu item.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            Dim tTriggers As New frmDBTriggers
                            tTriggers.DBCon = _AdoCon
                            tTriggers.RefreshApps()
                            tTriggers.ShowDialog()
                            tTriggers.Dispose()
                            ' the menus follow the flags the window has just set
                            parentForm.tsViewDeletedDocs.Enabled = _AppsWithExtendedDeleteAuditing IsNot Nothing AndAlso _AppsWithExtendedDeleteAuditing.Count > 0
                            parentForm.tsConfigureRetention.Enabled = _AppsWithRetention IsNot Nothing AndAlso _AppsWithRetention.Count > 0
                            parentForm.tsViewRetentionReview.Enabled = parentForm.tsConfigureRetention.Enabled
                            parentForm.ManageWorkflowsToolStripMenuItem.Enabled = _AppsWithWorkflow IsNot Nothing AndAlso _AppsWithWorkflow.Count > 0
                        End If
                        SetPrompted("Startup-PermTable", True)
                    End If
                    myPerms = 2047
                End Try
                ' With no permission rows, everyone gets 4095, which includes every bit tested
                ' below. Exit Try skips the group lookup and goes straight to the flag checks.
                If tRs Is Nothing OrElse tRs.EOF Then
                    If Not HasPrompted("Startup-InitialPerms") Then
                        MsgBox("There are no permissions defined for this application. You will be granted full permission rights until permissions are defined.")
                        SetPrompted("Startup-InitialPerms", True)
                    End If
                    myPerms = 4095
                    If Not tRs Is Nothing Then
                        If Not tRs.State = 0 Then tRs.Close()
                        tRs = Nothing
                    End If
                    Exit Try
                End If

                Dim ctx As PrincipalContext
                ' A domain context is tried first. If none can be created, the local machine's
                ' accounts and groups are used instead.
                Try : ctx = New PrincipalContext(ContextType.Domain)
                Catch ex As Exception : ctx = New PrincipalContext(ContextType.Machine) 'Lets assume we're trying to do this in test and assume its local PC then
                End Try
                Dim user As UserPrincipal = UserPrincipal.FindByIdentity(ctx, My.User.Name)
                Dim groups As PrincipalSearchResult(Of Principal) = user.GetGroups()
                Dim tPrefix As String = System.Environment.UserDomainName + "\"
                'Lets get all our groups for this user
                Dim tGroups As IEnumerable(Of String) = From p In groups Select p.Name
                Dim tGroupListing As New List(Of String)
                For Each tGroup As String In tGroups
                    ' Group names are stored as "\name\*" in lower case, so they can be compared
                    ' directly with IM_Perms member names of that form. For example, group
                    ' "Auditors" becomes "\auditors\*".
                    tGroupListing.Add("\" & tGroup.ToLower & "\*")
                Next
                ' The directory objects are released before the recordset loop, because only the
                ' plain string list is needed from here on.
                groups.Dispose()
                user.Dispose()
                ctx.Dispose()

                'Ok, so now we know our groups, lets add them!
                Do Until tRs.EOF
                    ' TrimEnd and ToLower make the comparison ignore trailing padding and case in
                    ' the stored member name.
                    Dim tMember As String = tRs.Fields("MemberName").Value.ToString.TrimEnd.ToLower
                    Dim tPerms As Integer = tRs.Fields("PermFlags").Value
                    If tMember.StartsWith("\") Then
                        For Each tGroupItem As String In tGroupListing
                            If tMember = tGroupItem Then myPerms = tPerms Or myPerms 'Here we choose how to handle conflicts in permissions setting.
                        Next
                    Else
                        ' A user row matches either the full login name or a bare account name
                        ' with the current domain added. For example, the row "jdoe" in domain
                        ' CORP is compared as "corp\jdoe".
                        If tMember = My.User.Name.ToLower OrElse (tPrefix & tMember).ToLower = My.User.Name.ToLower Then
                            myPerms = tPerms
                            ' The recordset is closed here because Exit Try skips the Close after
                            ' the loop.
                            tRs.Close()
                            Exit Try
                        End If
                    End If
                    tRs.MoveNext()
                Loop
                tRs.Close()
            Catch ex As Exception
                LogEvent("There was an error loading your permissions. No permissions will be assumed. Error = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
                MsgBox("There was an error loading your permissions. No permissions will be assumed. Error = " & ex.Message)
                ' Any failure while reading permissions, including a directory lookup failure,
                ' leaves the user with no rights at all rather than partial ones.
                myPerms = 0
                If Not tRs Is Nothing AndAlso Not tRs.State = 0 Then tRs.Close()
            End Try

            ' When bit 1 is set, the deleted-documents menu keeps the state chosen earlier from
            ' the application list. When it is clear, the menu and the welcome button are turned
            ' off.
            If (myPerms And 1) = 1 Then
                'Is Delete Doc Stats ENabled?
            Else : parentForm.tsViewDeletedDocs.Enabled = False
                WelcomeForm.cmdDeletedDocs.Visible = False
            End If
            If (myPerms And 2) = 2 Then
                AllowConfigureRetention = True
            Else : AllowConfigureRetention = False
                parentForm.tsConfigureRetention.Enabled = False
                WelcomeForm.cmdRetentionPolicies.Visible = False
            End If
            ' Bits 4 and 64 only set module flags. Other forms decide what to do with them.
            If (myPerms And 4) = 4 Then
                AllowModifyReports = True
            Else : AllowModifyReports = False
            End If
            If (myPerms And 64) = 64 Then
                AllowModifySharedReports = True
            Else : AllowModifySharedReports = False
            End If
            If (myPerms And 8) = 8 Then
                parentForm.ToolStripMenuItem7.Enabled = True
            Else : parentForm.ToolStripMenuItem7.Enabled = False
                WelcomeForm.cmdConfigureDB.Visible = False
            End If
            If (myPerms And 16) = 16 Then
                parentForm.tsConfigureAuditPurging.Enabled = True
            Else : parentForm.tsConfigureAuditPurging.Enabled = False
            End If
            ' Bit 32 alone decides the retention review menu, replacing the state set earlier from
            ' the retention application list.
            If (myPerms And 32) = 32 Then
                AllowViewRetention = True
                parentForm.tsViewRetentionReview.Enabled = True
            Else
                AllowViewRetention = False
                parentForm.tsViewRetentionReview.Enabled = False

            End If
            If (myPerms And 128) = 128 Then
                parentForm.ToolStripMenuItem10.Enabled = True
            Else : parentForm.ToolStripMenuItem10.Enabled = False
                WelcomeForm.cmdPermissions.Visible = False
            End If

            If (myPerms And 512) = 512 Then
                parentForm.mnuRunDbTools.Enabled = True
            Else : parentForm.mnuRunDbTools.Enabled = False
            End If
            ' Bit 2048 is the only one missing from the 2047 default. Without it, workflow
            ' management is hidden even when workflow applications exist.
            If (myPerms And 2048) = 2048 Then
            Else : parentForm.ManageWorkflowsToolStripMenuItem.Enabled = False
                WelcomeForm.cmdWorkflows.Visible = False
            End If
            ' The parent is shown before the welcome form is attached as its MDI child and
            ' maximized. The timer starts only once sign-in has succeeded.
            parentForm.Show()
            WelcomeForm.MdiParent = parentForm
            WelcomeForm.Show()
            WelcomeForm.WindowState = FormWindowState.Maximized
            Me.lblMessage.Text = tMsg
            txtProfile.Enabled = True
            parentForm.Timer1.Enabled = True
            Me.Close()

        Catch ex As Exception
            LogEvent("Error occured connecting to configured source. Description = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.Standard)
            Me.lblMessage.Text = tMsg
            txtProfile.Enabled = True
            MsgBox("Failed to connect to configured source. Please try a different database, or check your connection settings. Description=" & ex.Message)
            ' The welcome form is created right after the parent, so both are disposed here. This
            ' leaves nothing half-built for the next attempt.
            If Not parentForm Is Nothing Then
                parentForm.Dispose()
                If Not WelcomeForm Is Nothing Then WelcomeForm.Dispose() : WelcomeForm = Nothing
            End If
            OK.Enabled = True
            Cancel.Enabled = True
        End Try

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        ' Setting DialogResult tells whoever opened this form that sign-in was abandoned.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "AX Compliance " + "v" + My.Application.Info.Version.ToString(2) + " by BelmeTec"
        ' The log level is set before the first LogEvent, so startup messages are written at
        ' debugging detail.
        SetLogLevel(LogLevel.Debugging)
        Me.lblVersion.Text = "Version: " + Application.ProductVersion.ToString
        LogEvent("Starting AXAR desktop application. " & lblVersion.Text, LogLevel.Standard)
        CleanupLogFiles()
        LoadConStrings()
        ' With no saved connections, the user may define one now. The list is checked again
        ' afterwards, and the application exits if it is still empty, so the lines after this
        ' block always have at least one profile.
        If ConStrings Is Nothing OrElse ConStrings.Count = 0 Then
            If MsgBox("There are no database connections defined for this application. Do you wish to define some now?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Me.Close()
                Application.Exit()
                Exit Sub
            Else

                Dim tx As New frmConnectionProperties
                ' Whatever the dialog returns, only the reloaded ConStrings count below decides
                ' whether startup goes on.
                If tx.ShowDialog = Windows.Forms.DialogResult.OK Then

                End If
                tx.Dispose()
            End If
            If ConStrings Is Nothing OrElse ConStrings.Count = 0 Then
                MsgBox("You must connect to an ApplicationXtender database in order to use this application.  This application will now exit.")
                Me.Close()
                Application.Exit()
                Exit Sub
            End If
        End If

        txtProfile.Items.Clear()
        For Each adoCon As ApplicationXtender_Audit_Reporting.AdoConnection In ConStrings
            txtProfile.Items.Add(adoCon.Name)
        Next
        ' The first profile is chosen by default. The check above ensures index 0 exists.
        txtProfile.Text = txtProfile.Items(0)

    End Sub

    Private Sub lnkSelectDb_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSelectDb.LinkClicked
        Dim tx As New frmConnectionProperties
        ' The profile list is rebuilt only when the connection dialog is confirmed. The count
        ' check guards against every connection having been removed.
        If tx.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtProfile.Items.Clear()
            For Each adoCon As ApplicationXtender_Audit_Reporting.AdoConnection In ConStrings
                txtProfile.Items.Add(adoCon.Name)
            Next
            If txtProfile.Items.Count > 0 Then txtProfile.Text = txtProfile.Items(0)
        End If
        tx.Dispose()
    End Sub

    Private Sub ThumbnailView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
