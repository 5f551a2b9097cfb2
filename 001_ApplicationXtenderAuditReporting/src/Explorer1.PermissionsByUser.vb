' Builds a per-user permissions report from the ADO connection and shows it in the form's
' ReportViewer. It first reads the group mode (aliases or LDAP) and caches each group's global and
' per-application allowed and disallowed permissions in two dictionaries. It then walks every
' login: one global-profile row, then one row per application, each merging the user's own
' permissions with those of their groups. In LDAP mode it also adds rows for each member that
' GetGroupUsers returns for a group. The filled DataTable is finally bound to an RDLC definition
' loaded from the reports folder; all queries go through _AdoCon and prefix tables with _DbScheme
' when it is set.
Imports ADODB
Imports System.IO
Imports Microsoft.Reporting.WinForms

Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    Private Sub ShowPermissionsByUserReport()
        _CancelReport = False
        pbGeneratingReport.Value = 0
        pnlRunningReport.Visible = True
        pnlRunningReport.BringToFront()
        ' Lets the progress panel paint before the long synchronous database work below blocks the
        ' UI thread.
        Application.DoEvents()

        ' These four menu items stay enabled while the table is being built and are switched off
        ' again just before the viewer is shown.
        PrintPreviewToolStripMenuItem.Enabled = True
        PrintToolStripMenuItem.Enabled = True
        ToolStripMenuItem6.Enabled = True
        ToolStripMenuItem5.Enabled = True

        Dim multiUser As Boolean = False
        Dim sSQL As String
        Dim bUsingLDAP As Boolean
        Dim AdoRs As New ADODB.Recordset
        Dim AdoRs2 As New ADODB.Recordset
        Dim AdoRs3 As ADODB.Recordset
        Dim AdoRs4 As ADODB.Recordset
        Dim groupName As String
        Dim appName As String
        Dim userName As String
        Dim userId As Long
        Dim row As System.Data.DataRow
        ' Rows are filled by index (row(0) to row(6)), so the column order here must match those
        ' indexes and the fields the report definition expects.
        Dim reportData As System.Data.DataTable = New System.Data.DataTable("UserPermissions")
        reportData.Columns.Add("usrid")
        reportData.Columns.Add("usrnam")
        reportData.Columns.Add("Permissions")
        reportData.Columns.Add("Disallowed")
        reportData.Columns.Add("LicenseGroup")
        reportData.Columns.Add("GroupName")
        reportData.Columns.Add("AppName")

        Dim access1 As Long
        Dim access2 As Long
        Dim access3 As Long
        Dim access4 As Long

        pbGeneratingReport.Value = 0
        Dim aliasNames As New List(Of String)
        ' Keys are the group name (alias, or "domain\alias" in LDAP mode) for the global profile,
        ' and "group-appname" for one application; values are arrays of permission names.
        Dim allowedAccess As New Dictionary(Of String, String())
        Dim disallowedAccess As New Dictionary(Of String, String())
        Dim allowedPer As String()
        Dim disallowedPer As String()

        'check if group mode is aliases or LDAP
        sSQL = "select cfgvalue from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_cfg", "ae_cfg") & " where cfgid=30"
        ' Integer.Parse needs a row with a numeric value here; a missing row or a non-numeric
        ' value stops the report with an exception.
        AdoRs = _AdoCon.Execute(sSQL)

        ' Only the value 2 selects LDAP mode; any other number means plain aliases.
        If Integer.Parse(AdoRs.Fields(0).Value) = 2 Then
            bUsingLDAP = True
        Else
            bUsingLDAP = False
        End If

        'get list of all aliases
        sSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als")
        AdoRs.Close()
        AdoRs = _AdoCon.Execute(sSQL)
        While Not AdoRs.EOF
            Dim domName As String
            If Not bUsingLDAP Then
                domName = AdoRs.Fields("aliasname").Value.ToString.Trim
            Else
                ' LDAP keys carry the domain, so the same alias name in two domains gives two
                ' distinct entries.
                domName = AdoRs.Fields("domnam").Value.ToString.Trim & "\" & AdoRs.Fields("aliasname").Value.ToString.Trim
            End If

            aliasNames.Add(domName)
            'get the permissions for the group
            AdoRs2 = _AdoCon.Execute("select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & " where appid=0 and usrid=" & (0 - AdoRs.Fields("aliasid").Value).ToString)

            If Not AdoRs2.EOF Then
                access1 = Long.Parse(AdoRs2.Fields("access1").Value)
                access2 = Long.Parse(AdoRs2.Fields("access2").Value)
                access3 = Long.Parse(AdoRs2.Fields("mask1").Value)
                access4 = Long.Parse(AdoRs2.Fields("mask2").Value)
            Else
                ' A group with no global row is treated as all-zero masks, so it still gets
                ' dictionary entries built from zeros.
                access1 = 0
                access2 = 0
                access3 = 0
                access4 = 0
            End If

            ' Arguments go in the order access1, mask1, access2, mask2; access3 and access4 hold
            ' the two mask columns.
            allowedPer = GetAllowedUserPerms(access1, access3, access2, access4)
            ' Dictionary.Add throws on a duplicate key, so two aliases that trim to the same name
            ' abort the report.
            allowedAccess.Add(domName, allowedPer)

            disallowedPer = GetDisallowedUserPerms(access1, access3, access2, access4)
            ' Anything the group allows is dropped from its disallowed list, so a permission never
            ' appears in both lists for the same key.
            disallowedPer = RemoveItemsFromArray(disallowedPer, allowedPer)
            disallowedAccess.Add(domName, disallowedPer)

            'get app specific permissions
            sSQL = "select " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".*," & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & ".appname from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms")
            sSQL &= " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & ".appid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".appid"
            ' The join supplies the application name for the key, and appid > 0 excludes the
            ' global row already read above.
            sSQL &= " where " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".appid > 0 and usrid=" & (0 - AdoRs.Fields("aliasid").Value).ToString

            AdoRs2 = _AdoCon.Execute(sSQL)
            If Not AdoRs2.EOF Then
                'app access exists for the group
                While Not AdoRs2.EOF
                    access1 = Long.Parse(AdoRs2.Fields("access1").Value)
                    access2 = Long.Parse(AdoRs2.Fields("access2").Value)
                    access3 = Long.Parse(AdoRs2.Fields("mask1").Value)
                    access4 = Long.Parse(AdoRs2.Fields("mask2").Value)
                    allowedPer = GetAllowedUserPerms(access1, access3, access2, access4)
                    ' Key example: group "Staff" with application "Invoices" is stored as
                    ' "Staff-Invoices", the form the per-app lookups below rebuild.
                    allowedAccess.Add(domName & "-" & AdoRs2.Fields("appname").Value.ToString.Trim, allowedPer)

                    disallowedPer = GetDisallowedUserPerms(access1, access3, access2, access4)
                    disallowedPer = RemoveItemsFromArray(disallowedPer, allowedPer)
                    disallowedAccess.Add(domName & "-" & AdoRs2.Fields("appname").Value.ToString.Trim, disallowedPer)

                    AdoRs2.MoveNext()
                End While
            End If

            AdoRs.MoveNext()
        End While

        'add the number of aliases to the total number of things to process
        sSQL = "select count(*) from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login")
        AdoRs.Close()
        AdoRs = _AdoCon.Execute(sSQL)
        ' Maximum is aliases + logins + 1. Each login advances the bar by one, and in LDAP mode so
        ' does each alias, so in alias mode the bar never reaches its maximum.
        pbGeneratingReport.Maximum = aliasNames.Count + Long.Parse(AdoRs.Fields(0).Value) + 1

        'get the users
        sSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login")
        AdoRs.Close()
        AdoRs = _AdoCon.Execute(sSQL)
        While Not AdoRs.EOF
            ' The global-profile row for this login is added first; the per-application rows
            ' follow it.
            row = reportData.Rows.Add()

            userId = Long.Parse(AdoRs.Fields("usrid").Value)
            row(0) = userId.ToString

            If bUsingLDAP Then
                'gather the full login name if it exists
                If Not IsDBNull(AdoRs.Fields("domnam").Value) AndAlso AdoRs.Fields("domnam").Value.ToString.Trim.Length > 0 Then
                    userName = AdoRs.Fields("domnam").Value.ToString.Trim & "\" & AdoRs.Fields("usrnam").Value.ToString.Trim & " (" & userId.ToString & ")"
                Else
                    userName = AdoRs.Fields("usrnam").Value.ToString.Trim & " (" & userId.ToString & ")"
                End If
            Else
                ' Outside LDAP mode the full name is preferred; for example usrnam "abc", empty
                ' fullnam and id 12 give "abc (12)".
                If IsDBNull(AdoRs.Fields("fullnam").Value) OrElse AdoRs.Fields("fullnam").Value.ToString.Trim.Length = 0 Then
                    userName = AdoRs.Fields("usrnam").Value.ToString.Trim & " (" & userId.ToString & ")"
                Else
                    userName = AdoRs.Fields("fullnam").Value.ToString.Trim & " (" & userId.ToString & ")"
                End If
            End If

            row(1) = userName

            'gather the global permissions for the user
            sSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & " where appid=0 and usrid=" & userId.ToString
            AdoRs2 = _AdoCon.Execute(sSQL)
            If Not AdoRs2.EOF Then
                access1 = Long.Parse(AdoRs2.Fields("access1").Value)
                access2 = Long.Parse(AdoRs2.Fields("access2").Value)
                access3 = Long.Parse(AdoRs2.Fields("mask1").Value)
                access4 = Long.Parse(AdoRs2.Fields("mask2").Value)
            Else
                access1 = 0
                access2 = 0
                access3 = 0
                access4 = 0
            End If
            AdoRs2.Close()

            'get the allowed and disallowed permissions for the user
            Dim allowedPerms() As String = GetAllowedUserPerms(access1, access3, access2, access4)
            Dim disallowedPerms() As String = GetDisallowedUserPerms(access1, access3, access2, access4)

            'get group names for the user
            sSQL = "select aliasname as GroupName" & IIf(bUsingLDAP, ", " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als") & ".domnam", "") & " from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als")
            sSQL &= " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als") & ".aliasid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & ".aliasid"
            sSQL &= " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & ".usrid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & ".usrid"
            sSQL &= " where " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & ".usrid = " & userId.ToString
            ' If this query fails, AdoRs2 still refers to the recordset closed above, so the State
            ' check below sees it closed and the user is reported with no groups.
            Try
                AdoRs2 = _AdoCon.Execute(sSQL)
            Catch ex As Exception

            End Try

            Dim groupList As New List(Of String)
            If Not AdoRs2 Is Nothing AndAlso AdoRs2.State <> 0 Then
                While Not AdoRs2.EOF
                    groupName = AdoRs2.Fields(0).Value.ToString.Trim
                    ' In LDAP mode the dictionaries are keyed "domain\alias", as in the alias loop.
                    If bUsingLDAP Then groupName = AdoRs2.Fields(1).Value.ToString.Trim & "\" & groupName
                    groupList.Add(groupName)

                    ' Group allows are added minus the user's denials, so an explicit user deny
                    ' wins. Example: the user denies Delete and the group allows Delete and Print,
                    ' so only Print is added.
                    If allowedAccess.ContainsKey(groupName) Then
                        allowedPerms = CombineStringArrays(allowedPerms, RemoveItemsFromArray(allowedAccess.Item(groupName), disallowedPerms))
                    End If
                    If disallowedAccess.ContainsKey(groupName) Then
                        ' Group denials are added minus everything allowed so far, including
                        ' allows just taken from this and earlier groups.
                        disallowedPerms = CombineStringArrays(disallowedPerms, RemoveItemsFromArray(disallowedAccess.Item(groupName), allowedPerms))
                    End If

                    AdoRs2.MoveNext()
                End While

                AdoRs2.Close()
            End If

            ' An array of exactly 41 entries is shown as "All"; otherwise the names are joined
            ' with tabs. IIf evaluates both branches, so ArrayToString runs either way.
            row(2) = IIf(allowedPerms.Count = 41, ("All"), (ArrayToString(allowedPerms, vbTab)))
            row(3) = (ArrayToString(disallowedPerms, vbTab))
            row(4) = (AdoRs.Fields("licgroup").Value.ToString)
            row(5) = (ArrayToString(groupList.ToArray, vbTab))
            row(6) = "(Global Profile)"

            ' The application list is reread for every login, and counter limits it per login.
            Dim counter As Integer = 0
            sSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps")
            AdoRs3 = _AdoCon.Execute(sSQL)

            While Not AdoRs3.EOF
                counter += 1
                ' Under an evaluation license the loop stops at the fifth application, so only
                ' four are listed per user. multiUser makes the message appear once per run rather
                ' than once per user.
                If counter = 5 AndAlso _MyLicensing.IsEvalLicense Then
                    If Not multiUser Then
                        MsgBox("The evaluation version of this product will only list the global profile permissions and permissions for up to 4 applications.")
                        multiUser = True
                    End If
                    Exit While
                End If

                appName = AdoRs3.Fields("appname").Value.ToString.Trim
                'gather the app specific permissions for the user
                sSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms")
                sSQL = sSQL & " where appid=" & AdoRs3.Fields("appid").Value.ToString & " and usrid=" & userId.ToString
                AdoRs2 = _AdoCon.Execute(sSQL)
                ' No user row for this application, so the user's merged global permissions serve
                ' as the base and only the groups' application-specific entries are layered on.
                If AdoRs2.EOF Then
                    AdoRs2.Close()
                    Dim appAllowedPerms() As String = allowedPerms
                    Dim appDisallowedPerms() As String = disallowedPerms

                    For Each group As String In groupList
                        If allowedAccess.ContainsKey(group & "-" & appName) Then
                            ' A group's app allows are reduced by the user's global denials and by
                            ' the app denials gathered so far before they are added.
                            appAllowedPerms = CombineStringArrays(appAllowedPerms, RemoveItemsFromArray(RemoveItemsFromArray(allowedAccess.Item(group & "-" & appName), disallowedPerms), appDisallowedPerms))
                        End If
                        If disallowedAccess.ContainsKey(group & "-" & appName) Then
                            ' App denials from groups are reduced by the user's merged global
                            ' allows, not by the app allows built in this loop.
                            appDisallowedPerms = CombineStringArrays(appDisallowedPerms, RemoveItemsFromArray(disallowedAccess.Item(group & "-" & appName), allowedPerms))
                        End If
                    Next

                    row = reportData.Rows.Add()
                    userId = Long.Parse(AdoRs.Fields("usrid").Value)
                    row(0) = userId.ToString
                    row(1) = userName
                    row(2) = IIf(appAllowedPerms.Count = 41, ("All"), (ArrayToString(appAllowedPerms, vbTab)))
                    row(3) = (ArrayToString(appDisallowedPerms, vbTab))
                    row(4) = (AdoRs.Fields("licgroup").Value.ToString)
                    row(5) = (ArrayToString(groupList.ToArray, vbTab))
                    row(6) = appName
                Else
                    ' Each user-specific ae_perms row for this application yields its own report
                    ' row, with the user's app masks replacing the global permissions as the base.
                    While Not AdoRs2.EOF
                        If Not AdoRs2.EOF Then
                            access1 = Long.Parse(AdoRs2.Fields("access1").Value)
                            access2 = Long.Parse(AdoRs2.Fields("access2").Value)
                            access3 = Long.Parse(AdoRs2.Fields("mask1").Value)
                            access4 = Long.Parse(AdoRs2.Fields("mask2").Value)
                        Else
                            access1 = 0
                            access2 = 0
                            access3 = 0
                            access4 = 0
                        End If

                        Dim userAppAllowedPerms() As String = GetAllowedUserPerms(access1, access3, access2, access4)
                        Dim userAppDisallowedPerms() As String = GetDisallowedUserPerms(access1, access3, access2, access4)

                        For Each group As String In groupList
                            If allowedAccess.ContainsKey(group & "-" & appName) Then
                                ' Same merge as the no-row branch, but user-level app denials, not
                                ' the merged global ones, block group app allows here.
                                userAppAllowedPerms = CombineStringArrays(userAppAllowedPerms, RemoveItemsFromArray(RemoveItemsFromArray(allowedAccess.Item(group & "-" & appName), disallowedPerms), userAppDisallowedPerms))
                            End If
                            If disallowedAccess.ContainsKey(group & "-" & appName) Then
                                userAppDisallowedPerms = CombineStringArrays(userAppDisallowedPerms, RemoveItemsFromArray(disallowedAccess.Item(group & "-" & appName), allowedPerms))
                            End If
                        Next

                        row = reportData.Rows.Add()
                        userId = Long.Parse(AdoRs.Fields("usrid").Value)
                        row(0) = userId.ToString
                        row(1) = userName
                        row(2) = IIf(userAppAllowedPerms.Count = 41, ("All"), (ArrayToString(userAppAllowedPerms, vbTab)))
                        row(3) = (ArrayToString(userAppDisallowedPerms, vbTab))
                        row(4) = (AdoRs.Fields("licgroup").Value.ToString)
                        row(5) = (ArrayToString(groupList.ToArray, vbTab))
                        row(6) = appName

                        AdoRs2.MoveNext()
                    End While

                    AdoRs2.Close()
                End If

                AdoRs3.MoveNext()
            End While
            AdoRs3.Close()

            pbGeneratingReport.Value += 1
            AdoRs.MoveNext()
        End While

        ' LDAP mode adds rows for directory members of each alias, taken from GetGroupUsers rather
        ' than ae_login.
        If bUsingLDAP Then
            For Each aliasName As String In aliasNames
                ' Item would throw on a missing key; the alias loop added every aliasNames entry
                ' to both dictionaries, so these lookups find them.
                Dim groupAllowedPerms() As String = allowedAccess.Item(aliasName)
                Dim groupDisallowedPerms() As String = disallowedAccess.Item(aliasName)

                Dim groupUsers() As String = GetGroupUsers(aliasName)
                If Not groupUsers Is Nothing AndAlso groupUsers.Count > 0 Then
                    'gather the group's specific permissions
                    For Each userName In groupUsers
                        'gather the global user permissions for the user
                        row = reportData.Rows.Add()
                        ' A usrid of 0 and an empty license group mark rows that come from group
                        ' membership rather than from a login record.
                        row(0) = 0
                        row(1) = userName

                        If allowedAccess.ContainsKey(aliasName) Then
                            groupAllowedPerms = CombineStringArrays(groupAllowedPerms, RemoveItemsFromArray(allowedAccess.Item(aliasName), groupDisallowedPerms))
                        End If
                        If disallowedAccess.ContainsKey(aliasName) Then
                            groupDisallowedPerms = CombineStringArrays(groupDisallowedPerms, RemoveItemsFromArray(disallowedAccess.Item(aliasName), groupAllowedPerms))
                        End If

                        row(2) = IIf(groupAllowedPerms.Count = 41, ("All"), (ArrayToString(groupAllowedPerms, vbTab)))
                        row(3) = (ArrayToString(groupDisallowedPerms, vbTab))
                        row(4) = ("")
                        row(5) = (aliasName)
                        ' This label differs from the "(Global Profile)" used for login rows, so
                        ' the report can tell the two kinds apart.
                        row(6) = "* Global Profile * "

                        Dim counter2 As Integer = 0
                        sSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps")
                        AdoRs4 = _AdoCon.Execute(sSQL)
                        While Not AdoRs4.EOF
                            counter2 += 1
                            ' Same evaluation cap as for logins; the shared multiUser flag keeps
                            ' the message from showing a second time.
                            If counter2 = 5 AndAlso _MyLicensing.IsEvalLicense Then
                                If Not multiUser Then
                                    MsgBox("The evaluation version of this product will only list the global profile permissions and permissions for up to 4 applications.")
                                    multiUser = True
                                End If
                                Exit While
                            End If

                            appName = AdoRs4.Fields("appname").Value.ToString.Trim
                            'gather the group's application specific permissions
                            Dim groupAppAllowedPerms() As String = groupAllowedPerms
                            Dim groupAppDisallowedPerms() As String = groupDisallowedPerms

                            ' A one-element array lets the group case reuse the same merge shape
                            ' as the per-user code, with this alias as the only group.
                            For Each group As String In New String() {aliasName}
                                If allowedAccess.ContainsKey(group & "-" & appName) Then
                                    ' Both app lists are built from the group's global lists, so
                                    ' each application starts fresh instead of accumulating across
                                    ' applications.
                                    groupAppAllowedPerms = CombineStringArrays(groupAllowedPerms, RemoveItemsFromArray(RemoveItemsFromArray(allowedAccess.Item(group & "-" & appName), groupDisallowedPerms), groupAppDisallowedPerms))
                                End If
                                If disallowedAccess.ContainsKey(group & "-" & appName) Then
                                    groupAppDisallowedPerms = CombineStringArrays(groupDisallowedPerms, RemoveItemsFromArray(disallowedAccess.Item(group & "-" & appName), groupAllowedPerms))
                                End If
                            Next

                            row = reportData.Rows.Add()
                            userId = 0
                            row(0) = userId.ToString
                            row(1) = userName
                            row(2) = IIf(groupAppAllowedPerms.Count = 41, ("All"), (ArrayToString(groupAppAllowedPerms, vbTab)))
                            row(3) = (ArrayToString(groupAppDisallowedPerms, vbTab))
                            row(4) = ("")
                            row(5) = (aliasName)
                            row(6) = appName

                            AdoRs4.MoveNext()
                        End While
                        ' The application recordset is opened and closed once per member.
                        AdoRs4.Close()
                    Next
                End If

                ' Advanced once per alias, including aliases with no members or a null member
                ' list.
                pbGeneratingReport.Value += 1
            Next
        End If

        PrintPreviewToolStripMenuItem.Enabled = False
        PrintToolStripMenuItem.Enabled = False
        ToolStripMenuItem6.Enabled = False
        ToolStripMenuItem5.Enabled = False

        ReportViewer1.Visible = True
        ReportViewer1.BringToFront()
        Application.DoEvents()

        'Set the report properties
        ReportViewer1.Reset()
        ReportViewer1.ProcessingMode = ProcessingMode.Local
        'Set the report's RDLC file location:
        Dim report As String = "permissionsbyuser.rdlc"
        ' Definitions are read from the "reports" folder next to the executable. If the fallback
        ' generic.rdlc is also missing, the StreamReader constructor throws.
        If Not System.IO.File.Exists(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\reports\" & report) Then
            MsgBox("The report definition file [" & report & "] could not be found. Generic version will be used for now.")
            report = "generic.rdlc"
        End If
        Using reportReader As New StreamReader(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\reports\" & report)
            ReportViewer1.LocalReport.LoadReportDefinition(reportReader)
        End Using

        ' This name must match the dataset name declared in the loaded RDLC, or the report finds
        ' no data.
        Dim DataSourceReport As New ReportDataSource("Database1DataSet_UserPermissions")
        ' DefaultView binds every row of the table in insertion order, since no filter or sort is
        ' set.
        DataSourceReport.Value = reportData.DefaultView
        ReportViewer1.LocalReport.DataSources.Add(DataSourceReport)

        ' Rendering happens only here, after the definition and the data source are both in place.
        ReportViewer1.RefreshReport()
    End Sub
End Class
