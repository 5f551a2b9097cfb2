' Builds the permissions summary report. It first reads the authentication mode. It then loads
' every alias and caches that alias's allowed and disallowed permission lists, for the global
' profile and for each application, in two dictionaries keyed by alias name or by alias & "-" &
' appname. Next it walks every login, works out the login's own global permissions, folds in those
' of each alias it is mapped to, and adds a global row plus rows per application to a DataTable.
' In Windows mode it also expands each alias into the members GetGroupUsers returns and adds rows
' for them, and finally it binds the table to ReportViewer1 through a local RDLC definition. The
' dictionaries must be complete before the login pass starts, because every merge reads from them.
Imports Microsoft.Reporting.WinForms
Imports ADODB
Imports System.IO

Partial Public Class Explorer1
    Inherits Form

    ''' <summary>
    ''' Everything runs in one pass on the calling thread, using the open _AdoCon connection, the
    ''' optional _DbScheme table qualifier and _MyLicensing, and the report is shown only after the
    ''' whole table is built.
    ''' </summary>
    Private Sub ShowPermissionsSummaryReport()

        _CancelReport = False

        Me.pbGeneratingReport.Value = 0
        Me.pnlRunningReport.Visible = True
        Me.pnlRunningReport.BringToFront()
        ' DoEvents lets the progress panel paint before the long run of synchronous queries
        ' begins.
        Application.DoEvents()

        Me.PrintPreviewToolStripMenuItem.Enabled = True
        Me.PrintToolStripMenuItem.Enabled = True

        Me.ToolStripMenuItem6.Enabled = True
        Me.ToolStripMenuItem5.Enabled = True

        Dim strSQL As String
        Dim rTemp As New ADODB.Recordset
        Dim rPerms As New Recordset

        ' Rows are filled by column index 0 to 6, so these columns must stay in this order. Their
        ' names must also match the fields the RDLC dataset expects.
        Dim dtReport As DataTable = New DataTable("UserPermissions")
        dtReport.Columns.Add("usrid")
        dtReport.Columns.Add("usrnam")
        dtReport.Columns.Add("Permissions")
        dtReport.Columns.Add("Disallowed")
        dtReport.Columns.Add("LicenseGroup")
        dtReport.Columns.Add("GroupName")
        dtReport.Columns.Add("AppName")

        Me.pbGeneratingReport.Value = 0

        Dim arrAliases As List(Of String) = New List(Of String)
        ' Both dictionaries use the same keys: the alias name for its global profile and alias &
        ' "-" & appname for each application, e.g. "DOM\Sales" and "DOM\Sales-Claims".
        ' LoginPermsSummary holds allowed lists and GroupPermsSummary holds disallowed lists.
        Dim LoginPermsSummary As Dictionary(Of String, String()) = New Dictionary(Of String, String())
        Dim GroupPermsSummary As Dictionary(Of String, String()) = New Dictionary(Of String, String())

        Dim IsWindowsUser As Boolean
        Dim blnShownEvalExceededAlert As Boolean = False
        Dim strUsername As String
        ' Reused for every ae_perms row read, and set back to 0 whenever a profile has no row, so
        ' values from one profile are never carried into the next.
        Dim BaseAccess1 As Long, BaseAccess2 As Long, BaseMask1 As Long, BaseMask2 As Long
        Dim strBaseAllowed() As String, strBaseDisallowed() As String
        Dim lngUsrId As Long

        'check to see if Window or Login mode
        strSQL = "select cfgvalue from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_cfg", "ae_cfg") & " where cfgid=30"
        ' When _DbScheme is set, each table name is qualified with it, e.g. "dbo" gives
        ' dbo.ae_cfg; the same IIf pattern is repeated for every table below. The mode chosen here
        ' decides both the display names and the dictionary key format used for the rest of the
        ' method.
        rTemp = _AdoCon.Execute(strSQL)
        If Integer.Parse(rTemp.Fields(0).Value) = 2 Then
            'windows authentication
            IsWindowsUser = True
        Else
            IsWindowsUser = False
        End If

        strSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als")
        rTemp.Close()
        ' Each ae_als row is an alias (group) whose permission rows are cached before any login is
        ' processed.
        rTemp = _AdoCon.Execute(strSQL)

        Do While Not rTemp.EOF

            If Not IsWindowsUser Then
                'login authentication
                strUsername = rTemp.Fields("aliasname").Value.ToString.Trim
            Else
                'window authentication
                strUsername = rTemp.Fields("domnam").Value.ToString.Trim & "\" & rTemp.Fields("aliasname").Value.ToString.Trim
            End If
            ' arrAliases holds exactly the keys used in both dictionaries, and it later drives the
            ' Windows member pass and the progress maximum.
            arrAliases.Add(strUsername)

            'global profile permissions

            rPerms = _AdoCon.Execute("select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & " where appid=0 and usrid=" & (0 - rTemp.Fields("aliasid").Value).ToString)
            If Not rPerms.EOF Then
                BaseAccess1 = Long.Parse(rPerms.Fields("access1").Value)
                BaseAccess2 = Long.Parse(rPerms.Fields("access2").Value)
                BaseMask1 = Long.Parse(rPerms.Fields("mask1").Value)
                BaseMask2 = Long.Parse(rPerms.Fields("mask2").Value)

            Else
                BaseAccess1 = 0
                BaseAccess2 = 0
                BaseMask1 = 0
                BaseMask2 = 0
            End If

            strBaseAllowed = GetAllowedUserPerms(BaseAccess1, BaseMask1, BaseAccess2, BaseMask2)
            ' Dictionary.Add throws on a duplicate key, so two aliases that produce the same name
            ' (domain-qualified in Windows mode) stop the report.
            LoginPermsSummary.Add(strUsername, strBaseAllowed)
            strBaseDisallowed = GetDisallowedUserPerms(BaseAccess1, BaseMask1, BaseAccess2, BaseMask2)
            ' An entry that appears on both lists of the same profile is kept only on the allowed
            ' side.
            strBaseDisallowed = RemoveItemsFromArray(strBaseDisallowed, strBaseAllowed)
            GroupPermsSummary.Add(strUsername, strBaseDisallowed)

            'group profile permissions

            strSQL = "select " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".*," & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & ".appname from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms")
            strSQL = strSQL & " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps") & ".appid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".appid"
            ' The join to ae_apps supplies the application name needed for the key, and appid > 0
            ' skips the global row already read above.
            strSQL = strSQL & " where " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & ".appid > 0 and usrid=" & (0 - rTemp.Fields("aliasid").Value).ToString
            rPerms = _AdoCon.Execute(strSQL)
            If Not rPerms.EOF Then
                Do While Not rPerms.EOF
                    BaseAccess1 = Long.Parse(rPerms.Fields("access1").Value)
                    BaseAccess2 = Long.Parse(rPerms.Fields("access2").Value)
                    BaseMask1 = Long.Parse(rPerms.Fields("mask1").Value)
                    BaseMask2 = Long.Parse(rPerms.Fields("mask2").Value)

                    strBaseAllowed = GetAllowedUserPerms(BaseAccess1, BaseMask1, BaseAccess2, BaseMask2)
                    ' The login and member passes rebuild this exact string, e.g.
                    ' "DOM\Sales-Claims", to find the alias's permissions for one application.
                    LoginPermsSummary.Add(strUsername & "-" & rPerms.Fields("appname").Value.ToString.Trim, strBaseAllowed)

                    strBaseDisallowed = GetDisallowedUserPerms(BaseAccess1, BaseMask1, BaseAccess2, BaseMask2)
                    strBaseDisallowed = RemoveItemsFromArray(strBaseDisallowed, strBaseAllowed)
                    GroupPermsSummary.Add(strUsername & "-" & rPerms.Fields("appname").Value.ToString.Trim, strBaseDisallowed)

                    rPerms.MoveNext()
                Loop
            End If

            rTemp.MoveNext()

        Loop

        rTemp.Close()
        rTemp = _AdoCon.Execute("select count(*) from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login"))
        ' The maximum is aliases + logins + 1, e.g. 3 aliases and 10 logins give 14. The bar then
        ' advances once per login and, in Windows mode, once per alias.
        Me.pbGeneratingReport.Maximum = arrAliases.Count + Long.Parse(rTemp.Fields(0).Value) + 1

        'global profile
        Dim pr As DataRow

        'member of local groups or of other groups
        rTemp.Close()
        rTemp = _AdoCon.Execute("select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login"))
        Do While Not rTemp.EOF
            ' Each login's global-profile row is added first, followed by its rows for each
            ' application.
            pr = dtReport.Rows.Add()

            lngUsrId = Long.Parse(rTemp.Fields("usrid").Value)
            pr.Item(0) = lngUsrId.ToString

            Dim strUsrNam As String

            If IsWindowsUser Then
                If Not IsDBNull(rTemp.Fields("domnam").Value) AndAlso rTemp.Fields("domnam").Value.ToString.Trim.Length > 0 Then _
                        strUsrNam = rTemp.Fields("domnam").Value.ToString.Trim & "\" & rTemp.Fields("usrnam").Value.ToString.Trim & " (" & lngUsrId.ToString & ")" _
                    Else strUsrNam = rTemp.Fields("usrnam").Value.ToString.Trim & " (" & lngUsrId.ToString & ")"
            Else
                If IsDBNull(rTemp.Fields("fullnam").Value) OrElse rTemp.Fields("fullnam").Value.ToString.Trim.Length = 0 Then _
                        strUsrNam = rTemp.Fields("usrnam").Value.ToString.Trim & " (" & lngUsrId.ToString & ")" _
                    Else strUsrNam = rTemp.Fields("fullnam").Value.ToString.Trim & " (" & lngUsrId.ToString & ")"
            End If
            pr.Item(1) = strUsrNam

            strSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & " where appid=0 and usrid=" & lngUsrId.ToString
            rPerms = _AdoCon.Execute(strSQL)

            If Not rPerms.EOF Then
                BaseAccess1 = Long.Parse(rPerms.Fields("access1").Value)
                BaseAccess2 = Long.Parse(rPerms.Fields("access2").Value)
                BaseMask1 = Long.Parse(rPerms.Fields("mask1").Value)
                BaseMask2 = Long.Parse(rPerms.Fields("mask2").Value)

            Else
                BaseAccess1 = 0
                BaseAccess2 = 0
                BaseMask1 = 0
                BaseMask2 = 0
            End If
            ' Closing here means that if the group query below fails, the State check finds rPerms
            ' closed (State 0) and skips the merge.
            rPerms.Close()

            Dim allowed() As String = GetAllowedUserPerms(BaseAccess1, BaseMask1, BaseAccess2, BaseMask2)
            Dim disallowed() As String = GetDisallowedUserPerms(BaseAccess1, BaseMask1, BaseAccess2, BaseMask2)

            ' Lists the aliases this login is mapped to through ae_amap. In Windows mode domnam is
            ' selected too, so each name can be rebuilt in the "domain\alias" key format.
            strSQL = "select aliasname as GroupName" & IIf(IsWindowsUser, ", " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als") & ".domnam", "") & " from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als")
            strSQL = strSQL & " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_als", "ae_als") & ".aliasid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & ".aliasid"
            strSQL = strSQL & " inner join " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & " on " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_amap", "ae_amap") & ".usrid=" & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & ".usrid"
            strSQL = strSQL & " where " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_login", "ae_login") & ".usrid = " & lngUsrId.ToString

            ' A failed query is swallowed; the login then has no linked groups and keeps only its
            ' own permissions.
            Try
                rPerms = _AdoCon.Execute(strSQL)
            Catch ex As Exception
            End Try

            Dim linkedGroups As List(Of String) = New List(Of String)()
            If Not rPerms Is Nothing AndAlso rPerms.State <> 0 Then
                Do While Not rPerms.EOF
                    Dim str As String = rPerms.Fields(0).Value.ToString.Trim
                    ' In Windows mode the dictionaries are keyed "domain\aliasname", as in the alias loop.
                    If IsWindowsUser Then str = rPerms.Fields(1).Value.ToString.Trim & "\" & str
                    linkedGroups.Add(str)

                    ' Each group is merged in turn. Its allowed entries, minus the login's
                    ' disallowed ones, are added to allowed. Then its disallowed entries, minus
                    ' the allowed list as it now stands, are added to disallowed.
                    If LoginPermsSummary.ContainsKey(str) Then
                        allowed = CombineStringArrays(allowed, RemoveItemsFromArray(LoginPermsSummary(str), disallowed))
                    End If
                    If GroupPermsSummary.ContainsKey(str) Then
                        disallowed = CombineStringArrays(disallowed, RemoveItemsFromArray(GroupPermsSummary(str), allowed))
                    End If
                    rPerms.MoveNext()
                Loop
                rPerms.Close()
            End If
            ' A list with exactly 41 allowed entries is shown as "All"; any other count is listed
            ' tab-separated.
            pr.Item(2) = IIf(allowed.Count = 41, "All", ArrayToString(allowed, vbTab))
            pr.Item(3) = ArrayToString(disallowed, vbTab)
            pr.Item(4) = rTemp.Fields("licgroup").Value.ToString
            pr.Item(5) = ArrayToString(linkedGroups.ToArray, vbTab)
            pr.Item(6) = "(Global Profile)"

            'app specific permissions
            Dim lngCounter As Integer = 0
            ' Applications are visited in ae_apps order. With an evaluation license the fifth
            ' iteration exits the loop, so only 4 are listed, and blnShownEvalExceededAlert limits
            ' the notice to once per report run.
            Dim rApps As ADODB.Recordset = _AdoCon.Execute("select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps"))
            Do While Not rApps.EOF

                lngCounter = lngCounter + 1
                If lngCounter = 5 AndAlso _MyLicensing.IsEvalLicense Then

                    If blnShownEvalExceededAlert = False Then
                        MsgBox("The evaluation version of this product will only list the global profile permissions and permissions for up to 4 applications.")
                        blnShownEvalExceededAlert = True
                    End If

                    Exit Do
                End If

                Dim appName As String = rApps.Fields("appname").Value.ToString.Trim
                strSQL = "select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_perms", "ae_perms") & " where appid=" & rApps.Fields("appid").Value.ToString & " and usrid=" & lngUsrId.ToString
                rPerms = _AdoCon.Execute(strSQL)

                ' Each application starts from the login's merged global lists.
                Dim arrTempAllowed() As String = allowed
                Dim arrTempDisallowed() As String = disallowed
                ' When the login has no row for this application, exactly one row is added for it.
                ' That row is built from the global lists plus every linked group's
                ' "alias-appname" entries.
                If rPerms.EOF Then
                    rPerms.Close()

                    For Each n As String In linkedGroups
                        If LoginPermsSummary.ContainsKey(n & "-" & appName) Then
                            ' A group's application-specific allowed entries are filtered by both
                            ' the login's global disallowed list and the disallowed list built so
                            ' far for this application.
                            arrTempAllowed = CombineStringArrays(arrTempAllowed, RemoveItemsFromArray(RemoveItemsFromArray(LoginPermsSummary(n & "-" & appName), disallowed), arrTempDisallowed))
                        End If
                        If GroupPermsSummary.ContainsKey(n & "-" & appName) Then
                            arrTempDisallowed = CombineStringArrays(arrTempDisallowed, RemoveItemsFromArray(GroupPermsSummary(n & "-" & appName), allowed))
                        End If
                    Next

                    pr = dtReport.Rows.Add()
                    lngUsrId = Long.Parse(rTemp.Fields("usrid").Value)
                    pr.Item(0) = lngUsrId.ToString
                    pr.Item(1) = strUsrNam
                    pr.Item(2) = IIf(arrTempAllowed.Count = 41, "All", ArrayToString(arrTempAllowed, vbTab))
                    pr.Item(3) = ArrayToString(arrTempDisallowed, vbTab)
                    pr.Item(4) = rTemp.Fields("licgroup").Value.ToString
                    pr.Item(5) = ArrayToString(linkedGroups.ToArray, vbTab)
                    pr.Item(6) = appName

                Else
                    ' Otherwise one report row is added for each matching ae_perms row. Each such
                    ' row starts from that row's own masks instead of the global lists, and the
                    ' linked groups' entries for the application are then merged in.
                    Do While Not rPerms.EOF

                        If Not rPerms.EOF Then
                            BaseAccess1 = Long.Parse(rPerms.Fields("access1").Value)
                            BaseAccess2 = Long.Parse(rPerms.Fields("access2").Value)
                            BaseMask1 = Long.Parse(rPerms.Fields("mask1").Value)
                            BaseMask2 = Long.Parse(rPerms.Fields("mask2").Value)

                        Else
                            BaseAccess1 = 0
                            BaseAccess2 = 0
                            BaseMask1 = 0
                            BaseMask2 = 0
                        End If

                        Dim arrAggAllowed() As String = GetAllowedUserPerms(BaseAccess1, BaseMask1, BaseAccess2, BaseMask2)
                        Dim arrAggDisallowed() As String = GetDisallowedUserPerms(BaseAccess1, BaseMask1, BaseAccess2, BaseMask2)

                        For Each n As String In linkedGroups
                            If LoginPermsSummary.ContainsKey(n & "-" & appName) Then
                                arrAggAllowed = CombineStringArrays(arrAggAllowed, RemoveItemsFromArray(RemoveItemsFromArray(LoginPermsSummary(n & "-" & appName), disallowed), arrAggDisallowed))
                            End If
                            If GroupPermsSummary.ContainsKey(n & "-" & appName) Then
                                arrAggDisallowed = CombineStringArrays(arrAggDisallowed, RemoveItemsFromArray(GroupPermsSummary(n & "-" & appName), allowed))
                            End If
                        Next

                        pr = dtReport.Rows.Add()
                        lngUsrId = Long.Parse(rTemp.Fields("usrid").Value)
                        pr.Item(0) = lngUsrId.ToString
                        pr.Item(1) = strUsrNam
                        pr.Item(2) = IIf(arrAggAllowed.Count = 41, "All", ArrayToString(arrAggAllowed, vbTab))
                        pr.Item(3) = ArrayToString(arrAggDisallowed, vbTab)
                        pr.Item(4) = rTemp.Fields("licgroup").Value.ToString
                        pr.Item(5) = ArrayToString(linkedGroups.ToArray, vbTab)
                        pr.Item(6) = appName

                        rPerms.MoveNext()

                    Loop
                    rPerms.Close()
                End If
                rApps.MoveNext()
            Loop
            rApps.Close()

            ' One progress step per login, taken after all of that login's application rows.
            Me.pbGeneratingReport.Value += 1

            rTemp.MoveNext()

        Loop


        'members of windows groups

        If IsWindowsUser Then

            ' Windows mode only: each alias is also expanded into the accounts GetGroupUsers
            ' returns for it. Those rows carry usrid 0, a blank license group and the alias name
            ' in GroupName.
            For Each g As String In arrAliases
                ' Indexing directly does not throw, because every entry of arrAliases was added to
                ' both dictionaries under the same key.
                Dim arrTempAllowed() As String = LoginPermsSummary(g)
                Dim arrTempDisallowed() As String = GroupPermsSummary(g)

                Dim arrTempUsers() As String = GetGroupUsers(g)

                ' No rows are added for an alias whose member list is Nothing or empty, but the
                ' progress bar still advances for it.
                If Not arrTempUsers Is Nothing AndAlso arrTempUsers.Count > 0 Then
                    For Each u As String In arrTempUsers
                        pr = dtReport.Rows.Add()
                        pr.Item(0) = 0
                        pr.Item(1) = u

                        If LoginPermsSummary.ContainsKey(g) Then
                            arrTempAllowed = CombineStringArrays(arrTempAllowed, RemoveItemsFromArray(LoginPermsSummary(g), arrTempDisallowed))
                        End If
                        If GroupPermsSummary.ContainsKey(g) Then
                            arrTempDisallowed = CombineStringArrays(arrTempDisallowed, RemoveItemsFromArray(GroupPermsSummary(g), arrTempAllowed))
                        End If

                        pr.Item(2) = IIf(arrTempAllowed.Count = 41, "All", ArrayToString(arrTempAllowed, vbTab))
                        pr.Item(3) = ArrayToString(arrTempDisallowed, vbTab)

                        pr.Item(4) = ""
                        pr.Item(5) = g
                        pr.Item(6) = "* Global Profile * "

                        'app specific permissions
                        Dim lngCounter As Integer = 0
                        ' The same 4-application evaluation limit applies to each member, and it
                        ' shares the one-time notice with the login pass.
                        Dim rGroupApps As ADODB.Recordset = _AdoCon.Execute("select * from " & IIf(_DbScheme.Length > 0, _DbScheme & ".ae_apps", "ae_apps"))
                        Do While Not rGroupApps.EOF

                            lngCounter = lngCounter + 1
                            If lngCounter = 5 AndAlso _MyLicensing.IsEvalLicense Then

                                If blnShownEvalExceededAlert = False Then
                                    MsgBox("The evaluation version of this product will only list the global profile permissions and permissions for up to 4 applications.")
                                    blnShownEvalExceededAlert = True
                                End If

                                Exit Do
                            End If

                            Dim appName As String = rGroupApps.Fields("appname").Value.ToString.Trim

                            'member of local groups or of other groups

                            Dim arrAggAllowed() As String = arrTempAllowed
                            Dim arrAggDisallowed() As String = arrTempDisallowed


                            ' Only the alias itself is merged here, looked up with the same
                            ' "alias-appname" key format as in the login pass.
                            For Each n As String In New String() {g}
                                If LoginPermsSummary.ContainsKey(n & "-" & appName) Then
                                    arrAggAllowed = CombineStringArrays(arrTempAllowed, RemoveItemsFromArray(RemoveItemsFromArray(LoginPermsSummary(n & "-" & appName), arrTempDisallowed), arrAggDisallowed))
                                End If
                                If GroupPermsSummary.ContainsKey(n & "-" & appName) Then
                                    arrAggDisallowed = CombineStringArrays(arrTempDisallowed, RemoveItemsFromArray(GroupPermsSummary(n & "-" & appName), arrTempAllowed))
                                End If
                            Next

                            pr = dtReport.Rows.Add()
                            lngUsrId = 0
                            pr.Item(0) = lngUsrId.ToString
                            pr.Item(1) = u
                            pr.Item(2) = IIf(arrAggAllowed.Count = 41, "All", ArrayToString(arrAggAllowed, vbTab))
                            pr.Item(3) = ArrayToString(arrAggDisallowed, vbTab)
                            pr.Item(4) = ""
                            pr.Item(5) = g
                            pr.Item(6) = appName

                            rGroupApps.MoveNext()
                        Loop
                        rGroupApps.Close()

                    Next
                End If
                Me.pbGeneratingReport.Value += 1
            Next
        End If

        Me.PrintPreviewToolStripMenuItem.Enabled = False
        Me.PrintToolStripMenuItem.Enabled = False

        Me.ToolStripMenuItem6.Enabled = False
        Me.ToolStripMenuItem5.Enabled = False

        Me.ReportViewer1.Visible = True
        Me.ReportViewer1.BringToFront()
        Application.DoEvents()

        ' Reset clears any report definition and data sources left from an earlier run before this
        ' report's are loaded.
        Me.ReportViewer1.Reset()

        Me.ReportViewer1.ProcessingMode = ProcessingMode.Local
        Dim strReportFile As String = "PermissionsSummary.rdlc"

        ' Definitions are read from a reports folder next to the executable. If
        ' PermissionsSummary.rdlc is missing, the event is logged, the user is told, and
        ' generic.rdlc is loaded instead; that file must exist or the StreamReader throws.
        If Not File.Exists(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\reports\" & strReportFile) Then
            LogEvent("Could not find report definition file [" & My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\reports\" & strReportFile & "]. File not found.", LogLevel.Standard)
            MsgBox("The report definition file [" & strReportFile & "] could not be found. Generic version will be used for now.")
            strReportFile = "generic.rdlc"
        End If

        Using reportReader As New StreamReader(My.Application.Info.DirectoryPath.TrimEnd("\"c) & "\reports\" & strReportFile)
            Me.ReportViewer1.LocalReport.LoadReportDefinition(reportReader)
        End Using

        ' This name must match the dataset name inside the RDLC definition, or the report finds no
        ' data. Binding DefaultView passes every row of dtReport.
        Dim rds As New ReportDataSource("Database1DataSet_UserPermissions")
        rds.Value = dtReport.DefaultView
        Me.ReportViewer1.LocalReport.DataSources.Add(rds)
        Me.ReportViewer1.RefreshReport()

    End Sub


End Class
