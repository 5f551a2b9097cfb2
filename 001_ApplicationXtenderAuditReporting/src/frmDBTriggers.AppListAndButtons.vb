' Builds and edits a per-application table of audit, retention, checksum and workflow flags.
' RefreshApps fills the shared AppSettings collection from IM_AppFlags and IM_Config, fills the
' app name and ID maps from ae_apps and the field counts from ae_adefs, and loads each cache only
' while it is empty. It then redraws ListView1 from those caches and rebuilds the lists of app IDs
' that have each feature on. cmdApply replaces the selected app's AppSetting with the values from
' the check boxes, records the ID in ModifiedAppIds and calls RefreshApps again, so the edit shows
' without a reload. The OK button needs a positive DBType, set on load or by the radio buttons,
' before it calls UpdateDbase.
Imports ADODB
Imports MigrationMaster
Imports System.Configuration

Partial Public Class frmDBTriggers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column header that currently carries the sort marker. Its Text starts with a two-character
    ''' "&gt; " or "&lt; " prefix, which ColumnClick strips before it marks another column.
    ''' </summary>
    Dim m As ColumnHeader

    Friend Sub RefreshApps()

        Dim rs As ADODB.Recordset

        ' Settings are read from the database only when the collection is missing or empty. Once
        ' filled, later calls reuse it, and that reuse is what lets cmdApply's edits survive the
        ' RefreshApps call at its end.
        If AppSettings Is Nothing OrElse AppSettings.Count = 0 Then

            AppSettings = New Collection

            Try

                Try
                    ' If the flags query fails, the code jumps straight to loading names.
                    ' AppSettings stays an empty new Collection, so every app is later shown with
                    ' five "No" columns.
                    rs = _DBCon.Execute("select * from IM_AppFlags")
                Catch ex As Exception
                    rs = Nothing
                    GoTo LoadAppNames
                End Try

                If Not rs.EOF Then

                    Dim s As AppSetting

                    Do While Not rs.EOF
                        s = Nothing

                        s.AppID = rs.Fields("appid").Value

                        ' Each flag is parsed in its own Try. A bad column shows a message and
                        ' defaults only that flag to False, and the other flags still load.
                        Try
                            s.EnableDeleteAuditing = ParseDBBoolean(rs.Fields("DeleteExtended").Value)
                        Catch ex As Exception
                            MsgBox("An exception occured loading application flag 'Delete Auditing'. Description=" & ex.Message)
                            s.EnableDeleteAuditing = False
                        End Try

                        Try
                            s.EnableIndexAuditing = ParseDBBoolean(rs.Fields("IndexingExtended").Value)
                        Catch ex As Exception
                            MsgBox("An exception occured loading application flag 'Index Auditing'. Description=" & ex.Message)
                            s.EnableIndexAuditing = False
                        End Try

                        Try
                            s.RetentionEnabled = ParseDBBoolean(rs.Fields("RetentionEnabled").Value)
                        Catch ex As Exception
                            MsgBox("An exception occured loading application flag 'Retention Enabled'. Description=" & ex.Message)
                            s.RetentionEnabled = False
                        End Try

                        Try
                            s.FileChecksumMonitoring = ParseDBBoolean(rs.Fields("FileChecksumEnabled").Value)
                        Catch ex As Exception
                            MsgBox("An exception occured loading application flag 'File Checksum Monitoring'. Description=" & ex.Message)
                            s.FileChecksumMonitoring = False
                        End Try

                        Try
                            s.WorkflowEnabled = ParseDBBoolean(rs.Fields("WorkflowEnabled").Value)
                        Catch ex As Exception
                            MsgBox("An exception occured loading application flag 'Workflow Enabled'. Description=" & ex.Message)
                            s.WorkflowEnabled = False
                        End Try

                        Dim rs2 As ADODB.Recordset

                        Try
                            ' IM_Config rows with Key1 2 give the last-accessed date field and
                            ' rows with Key1 3 give the modified-date field, for the app whose ID
                            ' is in Key2. Trailing spaces are trimmed from the values.
                            rs2 = _DBCon.Execute("select * from IM_Config where Key1 in(2,3) and Key2=" & s.AppID.ToString)
                            Do While Not rs2.EOF
                                Select Case rs2.Fields("key1").Value.ToString
                                    Case "2" 'last accessed
                                        s.AccessedDateField = rs2.Fields("value").Value.ToString.TrimEnd()
                                    Case "3" 'modified date
                                        s.ModifyDateField = rs2.Fields("value").Value.ToString.TrimEnd
                                End Select
                                rs2.MoveNext()
                            Loop
                        Catch ex As Exception
                            MsgBox("There was an error loading configuration settings for this application. Description=" & ex.Message)
                        Finally
                            If Not rs2 Is Nothing Then
                                If rs.State = ObjectStateEnum.adStateClosed Then rs.Close()
                                rs2 = Nothing
                            End If
                        End Try
                        s.HadChecksumMonitoring = s.FileChecksumMonitoring
                        s.HadDeleteAuditing = s.EnableDeleteAuditing
                        s.HadIndexAuditing = s.EnableIndexAuditing
                        s.HadWorkflow = s.WorkflowEnabled
                        s.HadRetention = s.RetentionEnabled
                        s.OldAccessedDateField = s.AccessedDateField
                        s.OldModifiedDateField = s.ModifyDateField

                        ' Keyed by the app ID as a string. A second row with the same ID makes
                        ' Collection.Add throw, and the outer Catch then stops loading the rows
                        ' that remain.
                        AppSettings.Add(s, s.AppID.ToString)

                        rs.MoveNext()

                    Loop

                End If

                rs.Close()

            Catch ex As Exception
                MsgBox("There was an issue loading AppFlags. Description=" & ex.Message)
            End Try

            If Not rs Is Nothing Then
                If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
            End If

        End If

LoadAppNames:

        ' Names are loaded only when the map is empty. Both maps are cleared, not created, here,
        ' so they must already exist before this is called.
        If AppIDsToName Is Nothing OrElse AppIDsToName.Count = 0 Then

            Try

                rs = _DBCon.Execute("select * from ae_apps order by appname")

                AppNamesToID.Clear()
                AppIDsToName.Clear()

                Do While Not rs.EOF

                    Try

                        ' The ID-to-name map stores trimmed names, while the name-to-ID map is
                        ' keyed by the untrimmed name. If a row fails, a message is shown and the
                        ' loop goes on, though the first Add may already have taken effect.
                        AppIDsToName.Add(rs.Fields("Appid").Value.ToString, rs.Fields("AppName").Value.ToString.Trim)
                        AppNamesToID.Add(rs.Fields("appname").Value.ToString, rs.Fields("appid").Value.ToString.Trim)

                    Catch ex As Exception

                        MsgBox("An error occured loading list of application names. Description=" & ex.Message)

                    End Try

                    rs.MoveNext()

                Loop

                rs.Close()

            Catch ex As Exception
                MsgBox("Failed to load list of apps. Please verify your connection.")
                If Not rs Is Nothing Then
                    If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
                End If
                ' Returning here also skips the field-count load and the list redraw, so ListView1
                ' keeps whatever it showed before.
                Return
            End Try
            If Not rs Is Nothing Then
                If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
            End If

        End If

        ' Maps each app ID to the count of its ae_adefs rows with a non-null colnum, both as
        ' strings. For example, app 5 with 12 field rows gives "5" mapped to "12". GROUP BY yields
        ' one row per appid, so no key is added twice.
        If FieldCountByAppID Is Nothing OrElse FieldCountByAppID.Count = 0 Then
            Try
                FieldCountByAppID = New Specialized.NameValueCollection
                rs = _DBCon.Execute("SELECT appid, COUNT(colnum) FROM ae_adefs GROUP BY appid")
                Do While Not rs.EOF
                    FieldCountByAppID.Add(rs.Fields(0).Value.ToString, rs.Fields(1).Value.ToString)
                    rs.MoveNext()
                Loop
            Catch ex As Exception
                MsgBox("Failed to load field counts for applications. Please verify your connection.")
                If Not rs Is Nothing Then
                    If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
                End If
                Return
            End Try
            If Not rs Is Nothing Then
                If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
            End If
        End If

        ' BeginUpdate and EndUpdate hold off repainting until all rows are added.
        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        'Clear out trigger/index/workflow settings
        _AppsWithExtendedDeleteAuditing = New List(Of Integer)
        ' These lists are rebuilt on every refresh from AppSettings, so they include edits that
        ' were applied but not yet written by UpdateDbase.
        _AppsWithExtendedIndexAuditing = New List(Of Integer)
        _AppsWithRetention = New List(Of Integer)
        _AppsWithWorkflow = New List(Of Integer)

        Dim app As ListViewItem
        Dim AppID As Integer
        Dim current As AppSetting
        Dim setting As Object

        For Each AppName As String In AppNamesToID.Keys

            app = New ListViewItem(AppName)

            ' The stored ID string is converted to Integer on assignment. A name whose ID is not
            ' numeric would throw here.
            AppID = AppNamesToID(AppName)

            If Not AppSettings Is Nothing AndAlso AppSettings.Contains(AppID.ToString) Then

                setting = AppSettings.Item(AppID.ToString)
                current = setting

                ' The columns go in this order: index, delete, retention, checksum, workflow.
                ' Checksum monitoring has no matching list. AppID.ToString is converted back to
                ' Integer as it is added to the list.
                If current.EnableIndexAuditing Then _AppsWithExtendedIndexAuditing.Add(AppID.ToString)

                app.SubItems.Add(IIf(current.EnableIndexAuditing, "Yes", "No"))

                If current.EnableDeleteAuditing Then _AppsWithExtendedDeleteAuditing.Add(AppID.ToString)

                app.SubItems.Add(IIf(current.EnableDeleteAuditing, "Yes", "No"))

                If current.RetentionEnabled Then _AppsWithRetention.Add(AppID.ToString)

                app.SubItems.Add(IIf(current.RetentionEnabled, "Yes", "No"))

                app.SubItems.Add(IIf(current.FileChecksumMonitoring, "Yes", "No"))

                If current.WorkflowEnabled Then _AppsWithWorkflow.Add(AppID)

                app.SubItems.Add(IIf(current.WorkflowEnabled, "Yes", "No"))

            Else

                ' An app with no settings row shows "No" in all five columns and is left out of
                ' every feature list.
                app.SubItems.Add("No")
                app.SubItems.Add("No")
                app.SubItems.Add("No")
                app.SubItems.Add("No")
                app.SubItems.Add("No")

            End If

            ListView1.Items.Add(app)

        Next

        ListView1.EndUpdate()

    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' A DBType of zero or less means no type was detected or chosen.
        If DBType <= 0 Then
            MsgBox("You must first select a database type.")
            Return
        End If

        ' Disabling the form during UpdateDbase stops a second click from starting another update
        ' while the first one runs.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        UpdateDbase()

        Me.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click

        Try

            Dim s As AppSetting
            Dim setting As Object

            Try

                If AppSettings.Contains(AppNamesToID(ListView1.SelectedItems(0).Text).ToString) Then

                    setting = AppSettings.Item(AppNamesToID(ListView1.SelectedItems(0).Text))
                    s = setting

                Else

                    s = Nothing

                    s.AppID = AppNamesToID(ListView1.SelectedItems(0).Text)

                    s.HadChecksumMonitoring = False
                    s.HadDeleteAuditing = False
                    s.HadIndexAuditing = False
                    s.HadRetention = False
                    s.HadWorkflow = False
                End If

            Catch ex As Exception

                ' Used when the lookup throws. The new setting carries only the AppID, and every
                ' other member keeps its default.
                s = Nothing

                s.AppID = AppNamesToID(ListView1.SelectedItems(0).Text)

            End Try

            s.EnableIndexAuditing = CheckBox1.Checked
            s.EnableDeleteAuditing = CheckBox2.Checked
            s.RetentionEnabled = optEnableRetention.Checked
            s.FileChecksumMonitoring = optEnableFileChecksum.Checked
            s.WorkflowEnabled = optEnableWorkflow.Checked
            ' The trigger field name is kept only while its option is checked. Otherwise an empty
            ' string is stored.
            If optEnableLastAccessedTrigger.Checked Then
                s.AccessedDateField = txtLastAccessedTriggerField.Text
            Else
                s.AccessedDateField = ""
            End If

            If optEnableModifiedFieldTrigger.Checked Then
                s.ModifyDateField = txtModifiedTriggerField.Text
            Else
                s.ModifyDateField = ""
            End If

            ' A Collection item cannot be replaced under the same key, so the old entry is removed
            ' before the edited copy is added back.
            Try
                If AppSettings.Contains(s.AppID.ToString) Then
                    AppSettings.Remove(s.AppID.ToString)
                End If
            Catch ex As Exception

            End Try
            ModifiedAppIds.Add(s.AppID)
            AppSettings.Add(s, s.AppID.ToString)

        Catch ex As Exception
            MsgBox("Failed to apply settings. Error=" & ex.Message)
        End Try

        ' Clears the selection and disables the editing controls, so another row has to be
        ' selected before Apply can run again.
        ListView1.SelectedItems(0).Selected = False
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        optEnableRetention.Checked = False
        optEnableFileChecksum.Checked = False
        CheckBox1.Enabled = False
        CheckBox2.Enabled = False
        optEnableRetention.Enabled = False
        optEnableWorkflow.Checked = False
        optEnableWorkflow.Enabled = False
        optEnableLastAccessedTrigger.Checked = False
        optEnableModifiedFieldTrigger.Checked = False
        cmdApply.Enabled = False
        OK_Button.Enabled = True

        ' AppSettings is not empty at this point, so RefreshApps skips the database reload and
        ' redraws from the edited collection.
        RefreshApps()

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        ' Choosing a database type by hand also enables OK, which starts out disabled on load.
        DBType = DBTypes.SQL
        OK_Button.Enabled = True

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged

        DBType = DBTypes.Oracle
        OK_Button.Enabled = True

    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged

        DBType = DBTypes.MySQL
        OK_Button.Enabled = True

    End Sub

    Private Sub frmDBTriggers_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The editing controls stay disabled until a row is selected, and OK stays disabled until
        ' a type is chosen.
        OK_Button.Enabled = False
        CheckBox1.Enabled = False
        CheckBox2.Enabled = False
        optEnableRetention.Enabled = False
        cmdApply.Enabled = False
        optEnableWorkflow.Enabled = False

        Try

            ' The Select reads DBType after ReadDbType has run. Any value not listed leaves the
            ' label text as it was before the version is added.
            ReadDbType()

            Select Case DBType

                ' The literal 2 is labelled as MS Access, and 0 is reported as unknown.
                Case 2
                    lblDetectedDBType.Text = "Database Type Detected:  MS Access"

                Case DBTypes.MySQL
                    lblDetectedDBType.Text = "Database Type Detected:  MySQL"

                Case DBTypes.Oracle
                    lblDetectedDBType.Text = "Database Type Detected:  Oracle"

                Case DBTypes.SQL
                    lblDetectedDBType.Text = "Database Type Detected:  MS SQL"

                Case 0
                    lblDetectedDBType.Text = "Database Type Detected:  Unknown"

            End Select

            ' The AX version is always added on a second line, whatever type was detected.
            lblDetectedDBType.Text &= vbCrLf & "AX Version: " & _DbVersion.ToString

        Catch ex As Exception
            MsgBox("Failed to detect database type. Error=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace)
            lblDetectedDBType.Text = "Unable to detect database type."
        End Try

    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Get the new sorting column.
        Dim new_sorting_column As ColumnHeader =
             sender.Columns(e.Column)

        ' Figure out the new sorting order.
        Dim sort_order As System.Windows.Forms.SortOrder
        ' Grouping is turned off so that the sorted order shows as a single list.
        ListView1.ShowGroups = False
        If m Is Nothing Then
            ' New column, sort ascending.
            sort_order = SortOrder.Ascending
        Else
            ' See if this is the same column.
            If new_sorting_column.Equals(m) Then
                ' Same column. Switch the sort order.
                If m.Text.StartsWith("> ") Then
                    ' Clicking the column that is already marked with "> " flips it to descending.
                    ' Any other prefix flips it back to ascending. For example, "Name" becomes ">
                    ' Name" on the first click and "< Name" on the second.
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = SortOrder.Ascending
            End If
            ' Remove the old sort indicator.
            m.Text = m.Text.Substring(2)
        End If

        ' Display the new sort order.
        m = new_sorting_column
        If sort_order = SortOrder.Ascending Then
            m.Text = "> " & m.Text
        Else
            m.Text = "< " & m.Text
        End If

        ' Create a comparer.
        Dim oCompare As New ListViewComparer(
            e.Column, sort_order)
        ' Every flag is False, so each column is compared as plain text, including the Yes/No
        ' columns.
        oCompare.NumericFields = New Boolean() {False, False, False, False, False, False, False}
        oCompare.DateFields = New Boolean() {False, False, False, False, False, False, False}
        ' Sort.
        sender.ListViewItemSorter = oCompare
        sender.Sort()
    End Sub


End Class
