' Builds the permissions-by-application report into a DataTable and shows it in ReportViewer1.
' First it reads every group alias's global permission profile and its per-application overrides
' into two dictionaries. Then, for each login, it writes one global-profile row and one or more
' rows per application, merging in the lists of the groups the user belongs to. When the
' configuration value selects domain groups, it adds the same kind of rows for each member
' returned by GetGroupUsers. _AdoCon must be open beforehand, table names get the _DbScheme prefix
' when it is non-empty, and _MyLicensing decides whether the application list stops at four.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.Reporting.WinForms
Imports ADODB
Imports System.IO

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs synchronously on the UI thread. The only screen refreshes come from the
    ''' Application.DoEvents calls and the progress bar updates.
    ''' </summary>
    Private Sub ShowPermissionsByAppReport()

        Dim SQL As String
        Dim rsTemp As Recordset = New ADODB.Recordset
        Dim rsAliases As Recordset = New ADODB.Recordset
        Dim OutputTable As DataTable
        Dim tblRow As DataRow
        Dim myRDS As ReportDataSource
        ' Resets the cancel flag and shows the progress panel before any query runs. DoEvents lets
        ' the panel paint before the long blocking database work starts.
        _CancelReport = False
        pbGeneratingReport.Value = 0
        pnlRunningReport.Visible = True
        pnlRunningReport.BringToFront()
        Application.DoEvents()
        PrintPreviewToolStripMenuItem.Enabled = True
        PrintToolStripMenuItem.Enabled = True
        ToolStripMenuItem6.Enabled = True
        ToolStripMenuItem5.Enabled = True
        Dim boolWarningMsgBoxShown As Boolean = False

        ' Rows are filled by column index 0 to 6, so this column order must stay in step with
        ' every tblRow.Item assignment below and with the fields the .rdlc dataset expects.
        OutputTable = New DataTable("UserPermissions")
        OutputTable.Columns.Add("usrid")
        OutputTable.Columns.Add("usrnam")
        OutputTable.Columns.Add("Permissions")
        OutputTable.Columns.Add("Disallowed")
        OutputTable.Columns.Add("LicenseGroup")
        OutputTable.Columns.Add("GroupName")
        OutputTable.Columns.Add("AppName")


        pbGeneratingReport.Value = 0

        ' Keys in both dictionaries are either a bare group name, for the global profile, or
        ' "group-appname", for one application. For example, "Scanners" and "Scanners-Invoices".
        Dim ADsGroupNames As New List(Of String)
        Dim GroupPermissionAccess1 As New Dictionary(Of String, String())
        Dim GroupPermissionDisallowed1 As New Dictionary(Of String, String())
        Dim useADGroups As Boolean

        ' Reads one configuration value. If it parses to 2, group names are keyed as
        ' "domain\alias" and a second pass over directory group members runs at the end.
        ' Integer.Parse throws if the value is not an integer.
        SQL = "select cfgvalue from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_cfg", "ae_cfg") & " where cfgid=30"
        rsTemp = _AdoCon.Execute(SQL)
        If Integer.Parse(rsTemp.Fields(0).Value) = 2 Then
            useADGroups = True
        Else
            useADGroups = False
        End If

        ' Reads every alias row and caches its permission lists, so the per-user loop can look
        ' them up without querying again.
        SQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als")
        rsTemp.Close()
        rsTemp = _AdoCon.Execute(SQL)
        Do While Not rsTemp.EOF
            Dim groupname As String
            If Not useADGroups Then
                groupname = rsTemp.Fields("aliasname").Value.ToString.Trim
            Else
                ' For example, domnam "CORP" and aliasname "Scanners" give the key
                ' "CORP\Scanners". Membership lookups later rebuild the same form so the keys
                ' match.
                groupname = rsTemp.Fields("domnam").Value.ToString.Trim & "\" & rsTemp.Fields("aliasname").Value.ToString.Trim
            End If

            ' Kept in alias order for the final domain-group pass and for the progress bar
            ' maximum.
            ADsGroupNames.Add(groupname)

            ' Group permissions are stored in ae_perms under the negated alias id, and appid=0 is
            ' the global profile. For example, aliasid 12 is queried as usrid=-12.
            Dim q As String = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & " where appid=0 and usrid=" & (0 - rsTemp.Fields("aliasid").Value).ToString
            rsAliases = _AdoCon.Execute(q)
            Dim allowed1 As Long
            Dim mask1 As Long
            Dim allowed2 As Long
            Dim mask2 As Long
            ' A group with no global permission row gets four zero values, and these still go
            ' through the same conversion calls.
            If Not rsAliases.EOF Then
                allowed1 = Long.Parse(rsAliases.Fields("access1").Value)
                allowed2 = Long.Parse(rsAliases.Fields("access2").Value)
                mask1 = Long.Parse(rsAliases.Fields("mask1").Value)
                mask2 = Long.Parse(rsAliases.Fields("mask2").Value)
            Else
                allowed1 = 0
                allowed2 = 0
                mask1 = 0
                mask2 = 0
            End If

            ' The two access values and two mask values are turned into name lists by
            ' GetAllowedUserPerms and GetDisallowedUserPerms. The disallowed list is then passed
            ' through RemoveItemsFromArray with the allowed list before it is stored.
            Dim allowedPermissions() As String = GetAllowedUserPerms(allowed1, mask1, allowed2, mask2)
            ' Dictionary.Add throws ArgumentException on a repeated key, so each alias must
            ' produce a distinct group name.
            GroupPermissionAccess1.Add(groupname, allowedPermissions)

            Dim disallowedPermissions() As String = GetDisallowedUserPerms(allowed1, mask1, allowed2, mask2)

            disallowedPermissions = RemoveItemsFromArray(disallowedPermissions, allowedPermissions)
            GroupPermissionDisallowed1.Add(groupname, disallowedPermissions)

            ' Fetches this group's application-specific rows (appid > 0), joined to ae_apps so the
            ' application name can form the dictionary key.
            sql = "select " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".*," & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & ".appname from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms")
            sql &= " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & ".appid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".appid"
            sql &= " where " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".appid > 0 and usrid=" & (0 - rsTemp.Fields("aliasid").Value).ToString
            rsAliases = _AdoCon.Execute(sql)
            If Not rsAliases.EOF Then
                Do While Not rsAliases.EOF
                    allowed1 = Long.Parse(rsAliases.Fields("access1").Value)
                    allowed2 = Long.Parse(rsAliases.Fields("access2").Value)
                    mask1 = Long.Parse(rsAliases.Fields("mask1").Value)
                    mask2 = Long.Parse(rsAliases.Fields("mask2").Value)
                    allowedPermissions = GetAllowedUserPerms(allowed1, mask1, allowed2, mask2)
                    ' The key is the group name, a hyphen and the trimmed application name. For
                    ' example, "CORP\Scanners-Invoices". Two applications with the same trimmed
                    ' name would repeat a key, and Add would throw.
                    GroupPermissionAccess1.Add(groupname & "-" & rsAliases.Fields("appname").Value.ToString.Trim, allowedPermissions)

                    disallowedPermissions = GetDisallowedUserPerms(allowed1, mask1, allowed2, mask2)

                    disallowedPermissions = RemoveItemsFromArray(disallowedPermissions, allowedPermissions)
                    GroupPermissionDisallowed1.Add(groupname & "-" & rsAliases.Fields("appname").Value.ToString.Trim, disallowedPermissions)
                    rsAliases.MoveNext()
                Loop
            End If

            rsTemp.MoveNext()
        Loop
        ' The progress maximum is groups plus logins plus one. For example, 3 groups and 40 logins
        ' give 44. The bar steps once per login and once per group in the domain pass.
        sql = "select count(*) from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login")
        rsTemp.Close()
        rsTemp = _AdoCon.Execute(sql)
        pbGeneratingReport.Maximum = (ADsGroupNames.Count + (Long.Parse(rsTemp.Fields(0).Value)) + 1)
        sql = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login")
        rsTemp.Close()
        rsTemp = _AdoCon.Execute(sql)

        Dim usrid As Long
        ' Each login produces one global row, then one row per application without an override or
        ' one row per override row, up to the evaluation cut-off.
        Do Until rsTemp.EOF

            tblRow = OutputTable.Rows.Add()

            usrid = (Long.Parse(rsTemp.Fields("usrid").Value))
            tblRow.Item(0) = usrid.ToString
            Dim usrtext As String

            If useADGroups Then
                'if we are pulling in users from a sql db, we need to check to see if those users have a domain name
                If Not IsDBNull(rsTemp.Fields("domnam").Value) AndAlso rsTemp.Fields("domnam").Value.ToString.Trim.Length > 0 Then
                    usrtext = rsTemp.Fields("domnam").Value.ToString.Trim & "\" & rsTemp.Fields("usrnam").Value.ToString.Trim & " (" & usrid.ToString & ")"
                Else
                    usrtext = rsTemp.Fields("usrnam").Value.ToString.Trim & " (" & usrid.ToString & ")"
                End If
            Else
                If IsDBNull(rsTemp.Fields("fullnam").Value) OrElse rsTemp.Fields("fullnam").Value.ToString.Trim.Length = 0 Then
                    usrtext = rsTemp.Fields("usrnam").Value.ToString.Trim & " (" & usrid.ToString & ")"
                Else
                    usrtext = rsTemp.Fields("fullnam").Value.ToString.Trim & " (" & usrid.ToString & ")"
                End If
            End If
            tblRow.Item(1) = usrtext

            ' The user's own global profile, looked up under the positive user id and appid=0.
            SQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & " where appid=0 and usrid=" & usrid.ToString
            rsAliases = _AdoCon.Execute(SQL)
            Dim allowed1 As Long
            Dim mask1 As Long
            Dim allowed2 As Long
            Dim mask2 As Long
            If Not rsAliases.EOF Then
                allowed1 = Long.Parse(rsAliases.Fields("access1").Value)
                allowed2 = Long.Parse(rsAliases.Fields("access2").Value)
                mask1 = Long.Parse(rsAliases.Fields("mask1").Value)
                mask2 = Long.Parse(rsAliases.Fields("mask2").Value)
            Else
                allowed1 = 0
                allowed2 = 0
                mask1 = 0
                mask2 = 0
            End If
            ' Closed here so that, if the membership query below fails, the State check sees a
            ' closed recordset and skips the group merge.
            rsAliases.Close()

            Dim allowedPermissions() As String = GetAllowedUserPerms(allowed1, mask1, allowed2, mask2)
            Dim disallowedPermissions() As String = GetDisallowedUserPerms(allowed1, mask1, allowed2, mask2)
            ' Lists the aliases this login is mapped to through ae_amap. With domain groups the
            ' alias's domnam is selected as the second field so the "domain\alias" key can be
            ' rebuilt.
            sql = "select aliasname as GroupName" & IIf(useADGroups, ", " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als") & ".domnam", "") & " from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als")
            sql &= " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als") & ".aliasid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & ".aliasid"
            sql &= " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & ".usrid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & ".usrid"
            sql &= " where " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & ".usrid = " & usrid.ToString
            ' A failed query leaves rsAliases as the recordset closed above. State is then zero,
            ' the check below is false, and the user keeps only their own permissions.
            Try
                rsAliases = _AdoCon.Execute(sql)
            Catch ex As Exception

            End Try
            Dim userGroups As New List(Of String)
            If rsAliases IsNot Nothing AndAlso rsAliases.State Then
                Do While Not rsAliases.EOF
                    Dim groupName As String = rsAliases.Fields(0).Value.ToString.Trim
                    ' With directory groups the dictionaries are keyed "domain\alias", as in the alias loop.
                    If useADGroups Then groupName = rsAliases.Fields(1).Value.ToString.Trim & "\" & groupName
                    userGroups.Add(groupName)


                    ' Groups are merged in query order. Each group's allowed list is first
                    ' filtered against the disallowed list built so far, so an earlier denial is
                    ' not overridden by a later group's grant.
                    If GroupPermissionAccess1.ContainsKey(groupName) Then
                        allowedPermissions = CombineStringArrays(allowedPermissions, RemoveItemsFromArray(GroupPermissionAccess1.Item(groupName), disallowedPermissions))
                    End If
                    If GroupPermissionDisallowed1.ContainsKey(groupName) Then
                        ' Group denials are filtered against the allowed list that now includes
                        ' this group's grants before they are appended.
                        disallowedPermissions = CombineStringArrays(disallowedPermissions, RemoveItemsFromArray(GroupPermissionDisallowed1.Item(groupName), allowedPermissions))
                    End If

                    rsAliases.MoveNext()
                Loop
                rsAliases.Close()
            End If

            ' When the merged allowed list has exactly 41 entries, the cell shows "All". Otherwise
            ' the entries are joined with tabs. The group list in column 5 uses the same tab
            ' joining.
            tblRow.Item(2) = IIf(allowedPermissions.Count = 41, "All", ArrayToString(allowedPermissions, vbTab))
            tblRow.Item(3) = ArrayToString(disallowedPermissions, vbTab)

            tblRow.Item(4) = rsTemp.Fields("licgroup").Value.ToString
            tblRow.Item(5) = ArrayToString((userGroups.ToArray()), vbTab)
            ' Marks the row built from appid=0 and the groups' global lists. Per-application rows
            ' below put the application name in this column.
            tblRow.Item(6) = "(Global Profile)"

            ' The counter reaches 5 on the fifth application. Under an evaluation license the loop
            ' exits before processing it, so only four applications are listed.
            ' boolWarningMsgBoxShown keeps the message to one showing per report run, across users
            ' and the group pass.
            Dim intCounter As Integer = 0
            SQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps")
            Dim rsApps As Recordset = _AdoCon.Execute(SQL)
            Do While Not rsApps.EOF
                intCounter = intCounter + 1
                If intCounter = 5 AndAlso _MyLicensing.IsEvalLicense Then
                    If Not boolWarningMsgBoxShown Then
                        MsgBox("The evaluation version of this product will only list the global profile permissions and permissions for up to 4 applications.")
                        boolWarningMsgBoxShown = True
                    End If
                    Exit Do
                End If
                Dim AppName As String = rsApps.Fields("appname").Value.ToString.Trim

                sql = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & " where appid=" & rsApps.Fields("appid").Value.ToString & " and usrid=" & usrid.ToString
                rsAliases = _AdoCon.Execute(sql)
                ' When the user has no row for this application, the user's merged global lists
                ' are the starting point, and each member group's override for this application is
                ' layered on.
                If rsAliases.EOF Then
                    rsAliases.Close()
                    Dim allowedPermissions_inner = allowedPermissions
                    Dim disallowedPermissions_inner = disallowedPermissions
                    For Each groupName In userGroups

                        If GroupPermissionAccess1.ContainsKey(groupName & "-" & AppName) Then
                            ' A group's application grants are filtered twice before merging:
                            ' against the user's merged global denials and against the application
                            ' denials gathered so far.
                            allowedPermissions_inner = CombineStringArrays(allowedPermissions_inner, RemoveItemsFromArray(RemoveItemsFromArray(GroupPermissionAccess1.Item(groupName & "-" & AppName), disallowedPermissions), disallowedPermissions_inner))
                        End If
                        If GroupPermissionDisallowed1.ContainsKey(groupName & "-" & AppName) Then
                            ' A group's application denials are filtered against the user's merged
                            ' global allowed list, not against the application list being built.
                            disallowedPermissions_inner = CombineStringArrays(disallowedPermissions_inner, RemoveItemsFromArray(GroupPermissionDisallowed1.Item(groupName & "-" & AppName), allowedPermissions))
                        End If
                    Next
                    tblRow = OutputTable.Rows.Add()
                    usrid = CType(Long.Parse(rsTemp.Fields("usrid").Value), Long)
                    tblRow.Item(0) = usrid.ToString
                    tblRow.Item(1) = usrtext
                    tblRow.Item(2) = IIf(allowedPermissions_inner.Count = 41, "All", ArrayToString(allowedPermissions_inner, vbTab))
                    tblRow.Item(3) = ArrayToString(disallowedPermissions_inner, vbTab)
                    tblRow.Item(4) = rsTemp.Fields("licgroup").Value.ToString
                    tblRow.Item(5) = ArrayToString((userGroups.ToArray()), vbTab)
                    tblRow.Item(6) = AppName
                Else
                    ' When the user has an override for this application, each override row starts
                    ' from its own lists instead of the global ones and produces its own report
                    ' row. The same group layering follows.
                    Do While Not rsAliases.EOF
                        allowed1 = CType(Long.Parse(rsAliases.Fields("access1").Value), Long)
                        allowed2 = CType(Long.Parse(rsAliases.Fields("access2").Value), Long)
                        mask1 = CType(Long.Parse(rsAliases.Fields("mask1").Value), Long)
                        mask2 = CType(Long.Parse(rsAliases.Fields("mask2").Value), Long)

                        Dim allowedPermissions_inner() As String = GetAllowedUserPerms(allowed1, mask1, allowed2, mask2)
                        Dim disallowedPermissions_inner() As String = GetDisallowedUserPerms(allowed1, mask1, allowed2, mask2)

                        For Each groupName In userGroups

                            If GroupPermissionAccess1.ContainsKey(groupName & "-" & AppName) Then
                                allowedPermissions_inner = CombineStringArrays(allowedPermissions_inner, RemoveItemsFromArray(RemoveItemsFromArray(GroupPermissionAccess1.Item(groupName & "-" & AppName), disallowedPermissions), disallowedPermissions_inner))
                            End If
                            If GroupPermissionDisallowed1.ContainsKey(groupName & "-" & AppName) Then
                                disallowedPermissions_inner = CombineStringArrays(disallowedPermissions_inner, RemoveItemsFromArray(GroupPermissionDisallowed1.Item(groupName & "-" & AppName), allowedPermissions))
                            End If
                        Next
                        tblRow = OutputTable.Rows.Add()
                        usrid = CType(Long.Parse(rsTemp.Fields("usrid").Value), Long)
                        tblRow.Item(0) = usrid.ToString
                        tblRow.Item(1) = usrtext
                        tblRow.Item(2) = IIf(allowedPermissions_inner.Count = 41, "All", ArrayToString(allowedPermissions_inner, vbTab))
                        tblRow.Item(3) = ArrayToString(disallowedPermissions_inner, vbTab)
                        tblRow.Item(4) = rsTemp.Fields("licgroup").Value.ToString
                        tblRow.Item(5) = ArrayToString((userGroups.ToArray()), vbTab)
                        tblRow.Item(6) = AppName
                        rsAliases.MoveNext()
                    Loop
                    rsAliases.Close()
                End If
                rsApps.MoveNext()
            Loop
            rsApps.Close()

            ' One progress step per login, whether or not any application rows were written.
            pbGeneratingReport.Value = pbGeneratingReport.Value + 1
            rsTemp.MoveNext()
        Loop


        ' This pass runs only with domain groups. It lists members reported by GetGroupUsers,
        ' which need not have a login row.
        If useADGroups Then
            For Each groupname In ADsGroupNames

                ' Item throws if the key is missing. Every name in ADsGroupNames was added to both
                ' dictionaries in the alias loop, so these lookups find their keys.
                Dim adsGroupPermissionsAccess1 = GroupPermissionAccess1.Item(groupname)
                Dim adsGroupPermissionsDisallowed1 = GroupPermissionDisallowed1.Item(groupname)

                ' A Nothing or empty result writes no rows for this group, but the progress bar
                ' still steps below.
                Dim m() As String = GetGroupUsers(groupname)
                If m IsNot Nothing AndAlso m.Count > 0 Then
                    For Each strUsername In m
                        tblRow = OutputTable.Rows.Add()
                        ' Member rows carry user id 0, an empty license group and the group name
                        ' in column 5 instead of a membership list.
                        tblRow.Item(0) = 0
                        tblRow.Item(1) = strUsername

                        ' adsGroupPermissionsAccess1 and adsGroupPermissionsDisallowed1 are
                        ' declared outside the member loop. Each member's merge therefore starts
                        ' from the lists left by the previous member.
                        If GroupPermissionAccess1.ContainsKey(groupname) Then
                            adsGroupPermissionsAccess1 = CombineStringArrays(adsGroupPermissionsAccess1, RemoveItemsFromArray(GroupPermissionAccess1.Item(groupname), adsGroupPermissionsDisallowed1))
                        End If
                        If GroupPermissionDisallowed1.ContainsKey(groupname) Then
                            adsGroupPermissionsDisallowed1 = CombineStringArrays(adsGroupPermissionsDisallowed1, RemoveItemsFromArray(GroupPermissionDisallowed1.Item(groupname), adsGroupPermissionsAccess1))
                        End If

                        tblRow.Item(2) = IIf(adsGroupPermissionsAccess1.Count = 41, "All", ArrayToString(adsGroupPermissionsAccess1, vbTab))
                        tblRow.Item(3) = ArrayToString(adsGroupPermissionsDisallowed1, vbTab)
                        tblRow.Item(4) = ""
                        tblRow.Item(5) = groupname
                        ' The global-profile label here is written differently from the one used
                        ' for login rows.
                        tblRow.Item(6) = "* Global Profile * "

                        Dim intCounter As Integer = 0
                        SQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps")
                        Dim rsApps As Recordset = _AdoCon.Execute(SQL)
                        Do While Not rsApps.EOF
                            intCounter = intCounter + 1
                            If intCounter = 5 AndAlso _MyLicensing.IsEvalLicense Then
                                If Not boolWarningMsgBoxShown Then
                                    MsgBox("The evaluation version of this product will only list the global profile permissions and permissions for up to 4 applications.")
                                    boolWarningMsgBoxShown = True
                                End If
                                Exit Do
                            End If
                            Dim appName = rsApps.Fields("appname").Value.ToString.Trim
                            Dim allowedPermissions_inner = adsGroupPermissionsAccess1
                            Dim disallowedPermissions_inner = adsGroupPermissionsDisallowed1

                            ' Loops over a single name, the current group, so only that group's
                            ' application overrides apply.
                            For Each appGroupName In New String() {groupname}
                                If GroupPermissionAccess1.ContainsKey(appGroupName & "-" & appName) Then
                                    ' The merge starts from the group's global allowed list and
                                    ' replaces allowedPermissions_inner rather than extending it.
                                    allowedPermissions_inner = CombineStringArrays(adsGroupPermissionsAccess1, RemoveItemsFromArray(RemoveItemsFromArray(GroupPermissionAccess1.Item(appGroupName & "-" & appName), adsGroupPermissionsDisallowed1), disallowedPermissions_inner))
                                End If
                                If GroupPermissionDisallowed1.ContainsKey(appGroupName & "-" & appName) Then
                                    disallowedPermissions_inner = CombineStringArrays(adsGroupPermissionsDisallowed1, RemoveItemsFromArray(GroupPermissionDisallowed1.Item(appGroupName & "-" & appName), adsGroupPermissionsAccess1))
                                End If
                            Next

                            tblRow = OutputTable.Rows.Add()
                            usrid = 0
                            tblRow.Item(0) = usrid.ToString
                            tblRow.Item(1) = strUsername
                            tblRow.Item(2) = IIf(allowedPermissions_inner.Count = 41, "All", ArrayToString(allowedPermissions_inner, vbTab))
                            tblRow.Item(3) = ArrayToString(disallowedPermissions_inner, vbTab)
                            tblRow.Item(4) = ""
                            tblRow.Item(5) = groupname
                            tblRow.Item(6) = appName
                            rsApps.MoveNext()
                        Loop
                        rsApps.Close()
                    Next
                End If
                ' One progress step per group, matching the ADsGroupNames term in the maximum set
                ' earlier.
                pbGeneratingReport.Value = pbGeneratingReport.Value + 1
            Next

        End If

        ' The data is complete here, so the progress panel is covered by the viewer, and DoEvents
        ' lets the switch paint before the report renders.
        PrintPreviewToolStripMenuItem.Enabled = False
        PrintToolStripMenuItem.Enabled = False
        ToolStripMenuItem6.Enabled = False
        ToolStripMenuItem5.Enabled = False
        ReportViewer1.Visible = True
        ReportViewer1.BringToFront()
        Application.DoEvents()

        ' Reset clears the previous definition and data sources, so the single Add below does not
        ' stack data sources across runs.
        ReportViewer1.Reset()
        ReportViewer1.ProcessingMode = ProcessingMode.Local

        Dim ReportFilename As String = "permissionsbyapplication.rdlc"

        ' Looks for the definition in the "reports" folder under the application directory.
        ' TrimEnd stops a doubled backslash if the path already ends with one. If generic.rdlc is
        ' also absent, the StreamReader below throws.
        If Not File.Exists(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\reports\" & ReportFilename) Then
            MsgBox("The report definition file [" & ReportFilename & "] could not be found. Generic version will be used for now.")
            ReportFilename = "generic.rdlc"
        End If

        Using reportReader As New StreamReader(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\reports\" & ReportFilename)
            ReportViewer1.LocalReport.LoadReportDefinition(reportReader)
        End Using
        ' This name must match the dataset name inside the loaded .rdlc, or the report finds no
        ' data.
        myRDS = New ReportDataSource("Database1DataSet_UserPermissions")

        ' Binds the table's default view, so all rows are passed in insertion order.
        myRDS.Value = OutputTable.DefaultView
        ReportViewer1.LocalReport.DataSources.Add(myRDS)
        ReportViewer1.RefreshReport()

    End Sub

End Class
