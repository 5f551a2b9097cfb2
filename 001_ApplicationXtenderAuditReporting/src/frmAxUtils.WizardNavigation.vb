' Runs a step-by-step wizard on the form and fills its pick lists from an ADO connection. Choosing
' a task option sets intCurrentTaskID and calls ComputePanels. From the task and intCurrentPanel,
' ComputePanels sets intNextPanel and intBackPanel and the state of the Back and New Task buttons.
' ShowNextPanel and ShowBackPanel hide every panel, show the one that target names, make it
' current and recompute. ReConnect must fill colAppNames first, because later steps turn
' txtApplication.Text into an appid through it.
Imports System.Data.OleDb
Imports ADODB
Imports System.Collections.Specialized


Partial Public Class frmAxUtils
    Inherits System.Windows.Forms.Form

#Region "Variable Declarations"

#End Region

#Region "Navigation Code"

    ''' <summary>
    ''' Selecting this option picks task 1. While the chooser is current (panel 0), ComputePanels
    ''' sends Next straight to panel 10 with no application step. Next is enabled after the
    ''' recompute because ComputePanels always disables it.
    ''' </summary>
    Private Sub optRemoveLocks_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optRemoveLocks.CheckedChanged
        intCurrentTaskID = 1
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNext.Click
        ShowNextPanel()
    End Sub

    ''' <summary>
    ''' Leaves no panel visible and both navigation buttons disabled, so callers must show a panel
    ''' and re-enable buttons through ComputePanels or the selection handlers. New Task is not
    ''' touched here.
    ''' </summary>
    Private Sub HideAllPanels()
        pnlChooseTask.Visible = False
        pnlSelectApplication.Visible = False
        pnlSelectUsers.Visible = False
        pnlSelectField.Visible = False
        pnlRemoveLocks.Visible = False
        pnlFindReplace.Visible = False
        pnlLookupDocid.Visible = False
        pnlCheckForMissingDocs.Visible = False
        pnlFindMissingImages.Visible = False
        pnlDeleteDocsBasedOnId.Visible = False
        pnlRecoverFromXE.Visible = False
        pnlFieldProperties.Visible = False
        pnlFixDateField.Visible = False
        pnlSearchApp.Visible = False
        pnlUpdateFieldWithFileDate.Visible = False
        pnlDuplicatedDocs.Visible = False
        cmdBack.Enabled = False
        cmdNext.Enabled = False
    End Sub

    ''' <summary>
    ''' Moves to the panel stored in intNextPanel. A value with no case here still becomes the
    ''' current panel, but no panel is shown.
    ''' </summary>
    Private Sub ShowNextPanel()
        HideAllPanels()

        Select Case intNextPanel
            Case 0
                pnlChooseTask.Visible = True
            Case 1      'Select Application
                pnlSelectApplication.Visible = True
                txtApplication.SelectedIndex = -1
                ' The all-applications option can be chosen only for task 2, the missing-images
                ' task; every other task needs one application.
                If intCurrentTaskID = 2 Then
                    optDoAllApps.Enabled = True
                Else
                    optDoAllApps.Enabled = False
                End If
            Case 2      'Select Users
                pnlSelectUsers.Visible = True
                ' Users are reloaded from the database on each visit to this panel, which clears
                ' any earlier checks.
                UpdateUsersList()
            Case 3      'Select Field
                pnlSelectField.Visible = True
                ' The field list depends on the application chosen on panel 1, so it is rebuilt
                ' each time this panel is reached.
                UpdateFieldList()
            Case 10     'RemoveLocks
                pnlRemoveLocks.Visible = True
            Case 11     'Find Missing Images
                pnlFindMissingImages.Visible = True
            Case 12     'Lookup DocID
                pnlLookupDocid.Visible = True
            Case 13     'Search and Replace
                pnlFindReplace.Visible = True
            Case 14     'Delete Docs based on ID
                pnlDeleteDocsBasedOnId.Visible = True
            Case 15     'Field Properties
                pnlFieldProperties.Visible = True
            Case 16     'Check for missing docs
                pnlCheckForMissingDocs.Visible = True
                ' The report text is reset on each visit, so output from an earlier run does not
                ' stay on screen.
                txtMissingDocsReport.Text = "Press Start to begin."
            Case 17
                pnlFixDateField.Visible = True
            Case 20     'Recover from XE
                pnlRecoverFromXE.Visible = True
            Case 22
                pnlSearchApp.Visible = True
            Case 30
                pnlUpdateFieldWithFileDate.Visible = True
            Case 31
                pnlDuplicatedDocs.Visible = True
        End Select

        ' The new position must be recorded before ComputePanels runs, since the next and back
        ' targets are worked out from intCurrentPanel.
        intCurrentPanel = intNextPanel
        ComputePanels()

    End Sub

    ''' <summary>
    ''' Moves to the panel stored in intBackPanel and clears the selection made on that panel. The
    ''' user therefore has to choose again before Next is enabled.
    ''' </summary>
    Private Sub ShowBackPanel()

        HideAllPanels()

        Dim c
        Dim i As Integer
        Select Case intBackPanel
            Case 0
                ' Going back to the chooser restores the form to 644 by 396 and unchecks the task
                ' options.
                Me.Size = New Size(644, 396)
                optRemoveLocks.Checked = False

                cmdCheckForMissingImages.Checked = False
                cmdFindDocBasedOnId.Checked = False
                cmdPerformFindReplace.Checked = False

                pnlChooseTask.Visible = True

                ' c is late-bound, so Name and checked are resolved at run time. Any control on
                ' the chooser whose name starts with "opt" is unchecked. Every control name on
                ' this panel must have at least three characters, or Substring(0, 3) throws.
                For Each c In pnlChooseTask.Controls
                    If c.Name.Substring(0, 3) = "opt" Then
                        c.checked = False
                    End If
                Next
                ' Unchecking the options fires their CheckedChanged handlers, which set task IDs
                ' again. Setting -1 afterwards makes ComputePanels reset to the chooser: next 0,
                ' back -1, current 0.
                intCurrentTaskID = -1

            Case 1      'Select Application
                txtApplication.SelectedIndex = -1
                pnlSelectApplication.Visible = True
            Case 2      'Select Users
                pnlSelectUsers.Visible = True
                ' Each uncheck raises lstUsers_ItemCheck, which lowers its running count of
                ' checked users.
                For i = 0 To lstUsers.Items.Count - 1
                    lstUsers.SetItemChecked(i, False)
                Next
            Case 3      'Select Field
                lstField.SelectedIndex = -1
                pnlSelectField.Visible = True

            Case 22
                pnlSearchApp.Visible = True
            Case 23
                pnlUpdateFieldWithFileDate.Visible = True
        End Select

        intCurrentPanel = intBackPanel
        ComputePanels()

    End Sub

    ''' <summary>
    ''' Each task follows a fixed route through panel numbers. For example, with task 3 at panel 1,
    ''' next is 3 and back is 0; at panel 3, next is 13 and back is 1. A task or panel with no case
    ''' here leaves the previous next and back values in place.
    ''' </summary>
    Private Sub ComputePanels()
        Select Case intCurrentTaskID
        Case 0      'Lookup DocID
            Select Case intCurrentPanel
                Case 0
                    intNextPanel = 1
                    intBackPanel = -1
                Case 1
                    intNextPanel = 12
                    intBackPanel = 0
                Case 12
                    intNextPanel = -1
                    intBackPanel = 1
            End Select
        Case 1      'RemoveLocks
            Select Case intCurrentPanel
                Case 0
                    intNextPanel = 10
                    intBackPanel = -1
                Case 10     'Remove Locks
                    intNextPanel = -1
                    intBackPanel = 0
            End Select
        Case 2      'Find Missing Images
            Select Case intCurrentPanel
                Case 0      'Choose Task
                    intNextPanel = 1
                    intBackPanel = -1
                Case 1      'Choose Application
                    intNextPanel = 11
                    intBackPanel = 0
                Case 11     'Find Missing Images
                    intNextPanel = -1
                    intBackPanel = 1
            End Select

        Case 3
            Select Case intCurrentPanel
                Case 0      'Choose Task
                    intNextPanel = 1
                    intBackPanel = -1
                Case 1      'Choose Application
                    intNextPanel = 3
                    intBackPanel = 0
                Case 3      'Choose Field
                    intNextPanel = 13
                    intBackPanel = 1
                Case 13     'Find and Replace
                    intNextPanel = -1
                    intBackPanel = 3
            End Select
        Case 4
            Select Case intCurrentPanel
                Case 0      'Choose Task
                    intNextPanel = 1
                    intBackPanel = -1
                Case 1      'Choose Application
                    intNextPanel = 14
                    intBackPanel = 0
                Case 14     'Delete based on ID
                    intNextPanel = -1
                    intBackPanel = 1
            End Select

        Case 5  'Check for missing documents
            ' Lets pending window messages be handled before the route is computed.
            Application.DoEvents()
            Select Case intCurrentPanel
                Case 0
                    intNextPanel = 1
                    intBackPanel = -1
                Case 1
                    intNextPanel = 16
                    intBackPanel = 0
                Case 16
                    intNextPanel = -1
                    intBackPanel = 1
            End Select
        Case 6
            Application.DoEvents()
            Select Case intCurrentPanel
                Case 0
                    intNextPanel = 1
                    intBackPanel = -1
                Case 1
                    intNextPanel = 3
                    intBackPanel = 0
                Case 3
                    intNextPanel = 17
                    intBackPanel = 1
                Case 17
                    intNextPanel = -1
                    intBackPanel = 3
            End Select
        ' The route for task 7 goes from the chooser to the application step and then to panel 31.
        ' Panel 31 has no entry, so while it is shown, back stays 0 and next stays 31 from the
        ' panel-1 step.
        Case 7
            Select Case intCurrentPanel
                Case 0      'Choose Task
                    intBackPanel = -1
                    intNextPanel = 1
                Case 1      'Choose Application
                    intBackPanel = 0
                    intNextPanel = 31
            End Select
        ' Task 8 goes through the application step and then chains panels 22, 23 and 24. Each
        ' panel's back target is the one before it.
        Case 8
            Select Case intCurrentPanel
                Case 0
                    intBackPanel = -1
                    intNextPanel = 1
                Case 1
                    intBackPanel = 0
                    intNextPanel = 22
                Case 22
                    intBackPanel = 1
                    intNextPanel = 23
                Case 23
                    intBackPanel = 22
                    intNextPanel = 24
                Case 24
                    intBackPanel = 23
                    intNextPanel = -1
            End Select
        Case 15
            Select Case intCurrentPanel
                Case 0
                    intNextPanel = 1
                    intBackPanel = -1
                Case 1
                    intNextPanel = 3
                    intBackPanel = 0
                Case 3
                    intNextPanel = 15
                    intBackPanel = 1
                Case 15
                    intNextPanel = -1
                    intBackPanel = 3
            End Select
        Case 16
            Select Case intCurrentPanel
                Case 0
                    intBackPanel = -1
                    intNextPanel = 1
                Case 1
                    intBackPanel = 0
                    intNextPanel = 3
                Case 3
                    intBackPanel = 1
                    intNextPanel = 30
                Case 30
                    intBackPanel = 3
                    intNextPanel = -1
            End Select
        ' Task 30 goes from the application step to panel 20, the recover-from-XE panel, which has
        ' no entry of its own.
        Case 30
            Select Case intCurrentPanel
                Case 0      'Choose Task
                    intBackPanel = -1
                    intNextPanel = 1
                Case 1      'Choose Application
                    intBackPanel = 0
                    intNextPanel = 20
            End Select
        Case -1                      'Choose Task
            intNextPanel = 0
            intBackPanel = -1
            intCurrentPanel = 0
        End Select

        ' New Task is offered on every panel after the chooser.
        If intCurrentPanel > 0 Then
            cmdNewTask.Enabled = True
            cmdBack.Enabled = True
        Else
            cmdNewTask.Enabled = False
        End If

        ' Next always starts disabled after a recompute. It is enabled again only by the option
        ' handlers or by a selection on the current panel.
        cmdNext.Enabled = False
        If intBackPanel = -1 Then
            cmdBack.Enabled = False
        Else
            cmdBack.Enabled = True
        End If
    End Sub

    Private Sub cmdBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBack.Click
        ShowBackPanel()
    End Sub

    ''' <summary>
    ''' New Task goes back to the task choice from any panel: ShowBackPanel from panel 0 clears the
    ''' task and restores the size and the first panel.
    ''' </summary>
    Private Sub cmdNewTask_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNewTask.Click
        intBackPanel = 0
        ShowBackPanel()
    End Sub

#End Region

    ''' <summary>
    ''' At startup only the task chooser is shown, and both navigation buttons are disabled.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        HideAllPanels()
        pnlChooseTask.Visible = True
    End Sub

    ''' <summary>
    ''' Loads every ae_login row into the check list and maps each trimmed user name to its usrid in
    ''' a new collection. If two rows share a name, NameValueCollection keeps one key and joins both
    ''' ids with a comma when the key is read.
    ''' </summary>
    Private Sub UpdateUsersList()
        Dim adoRS As Recordset
        adoRS = _AdoCon.Execute("select * from ae_login")

        lstUsers.Items.Clear()
        colUserNames = New NameValueCollection

        Do Until adoRS.EOF
            lstUsers.Items.Add(Trim(adoRS.Fields("usrnam").Value))
            colUserNames.Add(Trim(adoRS.Fields("usrnam").Value), adoRS.Fields("usrid").Value)
            adoRS.MoveNext()
        Loop
        adoRS.Close()
        adoRS = Nothing
    End Sub

    ''' <summary>
    ''' Builds two maps for the chosen application's fields: description to column number, and
    ''' column number to description. The query's appid comes from colAppNames, so ReConnect must
    ''' have run and an application must be selected.
    ''' </summary>
    Private Sub UpdateFieldList()
        Dim adoRS As Recordset
        adoRS = _AdoCon.Execute("select * from ae_adefs where appid=" & _
                    colAppNames.Item(txtApplication.Text))

        lstField.Items.Clear()
        colFieldNames = New NameValueCollection
        colFieldIds = New NameValueCollection

        Do Until adoRS.EOF
            lstField.Items.Add(Trim(adoRS.Fields("coldesc").Value))
            colFieldNames.Add(Trim(adoRS.Fields("coldesc").Value), adoRS.Fields("colnum").Value)
            colFieldIds.Add(adoRS.Fields("colnum").Value, Trim(adoRS.Fields("coldesc").Value))
            adoRS.MoveNext()
        Loop
        adoRS.Close()
        adoRS = Nothing
    End Sub

    ''' <summary>
    ''' Fills the application drop-down and colAppNames from ae_apps and returns True. If the query
    ''' throws, the drop-down is left empty, colAppNames keeps its earlier contents, and False is
    ''' returned.
    ''' </summary>
    Public Function ReConnect() As Boolean
        Dim adoRs As Recordset
        Static HasReRead As Boolean = False

        Try
            txtApplication.Items.Clear()
            adoRs = _AdoCon.Execute("select * from ae_apps")
        Catch e As Exception
            MsgBox("Failed to find table 'ae_apps'. Please check you database connection string.")

            Return False
        End Try
        colAppNames = New NameValueCollection
        Do Until adoRs.EOF
            txtApplication.Items.Add(Trim(adoRs.Fields("appname").Value))
            colAppNames.Add(Trim(adoRs.Fields("appname").Value), adoRs.Fields("appid").Value)
            adoRs.MoveNext()
        Loop
        adoRs.Close()
        adoRs = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Selecting this option picks task 0, the doc ID lookup route: application step, then panel
    ''' 12.
    ''' </summary>
    Private Sub cmdFindDocBasedOnId_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFindDocBasedOnId.CheckedChanged
        intCurrentTaskID = 0
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Selecting this option picks task 2: application step, then panel 11. This is also the only
    ''' task that allows all applications.
    ''' </summary>
    Private Sub cmdCheckForMissingImages_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCheckForMissingImages.CheckedChanged
        intCurrentTaskID = 2
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Selecting this option picks task 3, find and replace: application step, field step, then
    ''' panel 13.
    ''' </summary>
    Private Sub cmdPerformFindReplace_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPerformFindReplace.CheckedChanged
        intCurrentTaskID = 3
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' A non-empty selection enables Next. Nothing here disables it again.
    ''' </summary>
    Private Sub lstField_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstField.SelectedIndexChanged
        If lstField.Text <> "" Then
            cmdNext.Enabled = True
        End If
    End Sub

    'Keep track of whether or not the user as selected at least one user
    Private Sub lstUsers_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstUsers.ItemCheck
        ' The static count lasts for the life of the form across every visit to the panel, and is
        ' clamped at zero. Next is enabled while the count is above zero, but is not disabled when
        ' it drops back to zero.
        Static intCheckedUsers As Int16
        If e.NewValue = CheckState.Checked Then
            intCheckedUsers = intCheckedUsers + 1
        ElseIf e.NewValue = CheckState.Unchecked Then
            intCheckedUsers = intCheckedUsers - 1
        End If

        If intCheckedUsers < 0 Then intCheckedUsers = 0
        If intCheckedUsers > 0 Then
            cmdNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Choosing an application enables Next. The text is what UpdateFieldList and the doc ID lookup
    ''' later use as the colAppNames key.
    ''' </summary>
    Private Sub txtApplication_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtApplication.SelectedIndexChanged
        If txtApplication.Text <> "" Then
            cmdNext.Enabled = True
        End If
    End Sub

    Private Sub cmdLookupDocID_Lookup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLookupDocID_Lookup.Click
        Dim sql As String
        Dim adoRS As Recordset
        Dim lvi As ListViewItem

        ' IsNumeric accepts any text that converts to a number, and only negative values are
        ' rejected below.
        If Not IsNumeric(txtLookupDocID_DocID.Text) Then
            MsgBox("You can only enter a numeric value for the Doc ID")
            Exit Sub
        End If

        If CLng(txtLookupDocID_DocID.Text) < 0 Then
            MsgBox("You must enter a number greater then 0 for the Doc ID")
            Exit Sub
        End If

        ' The whole form is disabled and shows a wait cursor while the two queries run. Both are
        ' restored at the end of the method.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        'Update indexes 
        sql = "select * from ae_adefs where appid=" & colAppNames.Item(txtApplication.Text)
        ' Column headers are built in column-number order from the application's field
        ' definitions. Each width is colwidth times the font size in points: with colwidth 10 and
        ' an 8.25-point font, CInt(82.5) rounds to even and gives 82 pixels.
        sql = sql & " order by colnum"
        adoRS = _AdoCon.Execute(sql)
        lstLookupDocID_Indexes.Columns.Clear()
        Do Until adoRS.EOF
            ' Fields with a null description get no header, so the list can have fewer headers
            ' than the record has fields.
            If Not IsDBNull(adoRS.Fields("coldesc").Value) Then
                lstLookupDocID_Indexes.Columns.Add(Trim(adoRS.Fields("coldesc").Value), CInt(adoRS.Fields("colwidth").Value * lstLookupDocID_Indexes.Font.SizeInPoints), HorizontalAlignment.Left)
            End If
            adoRS.MoveNext()
        Loop
        adoRS.Close()
        adoRS = Nothing

        'Update list with documents
        sql = "select * from ae_dt" & colAppNames.Item(txtApplication.Text) & " where docid="
        sql = sql & txtLookupDocID_DocID.Text
        adoRS = _AdoCon.Execute(sql)

        lstLookupDocID_Indexes.Items.Clear()

        If adoRS.EOF Then
            MsgBox("There are no documents found in this application that have the selected DocID")
        Else

            Do Until adoRS.EOF
                ' Each matching record becomes one row. field1 is the row text, and a null shows
                ' as {NULL}.
                If Not IsDBNull(adoRS.Fields("field1").Value) Then
                    lvi = New ListViewItem(Trim(adoRS.Fields("field1").Value))
                Else
                    lvi = New ListViewItem("{NULL}")
                End If

                Dim f As Field
                For Each f In adoRS.Fields
                    ' Only columns whose names start with "field" are added, in the order the
                    ' recordset lists them. field1 is skipped here because it is already the row
                    ' text. Null values are shown as {NULL}, so the sub-items stay aligned with
                    ' the headers.
                    If LCase(f.Name).StartsWith("field") Then
                        If Not IsDBNull(f.Value) Then
                            If LCase(f.Name) <> "field1" Then
                                lvi.SubItems.Add(f.Value)
                            End If
                        ElseIf LCase(f.Name) <> "field1" Then
                            lvi.SubItems.Add("{NULL}")
                        End If
                    End If
                Next

                lstLookupDocID_Indexes.Items.Add(lvi)

                adoRS.MoveNext()
            Loop
        End If

        adoRS.Close()
        adoRS = Nothing

        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

#Region "Other Code"

    Private Sub optFindMissingImages_UseAX_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles optFindMissingImages_UseAX.CheckedChanged
        ' The root path can be edited only while the UseAX option is checked; otherwise the box is
        ' read-only.
        If optFindMissingImages_UseAX.Checked = True Then
            txtFindMissingImages_RootPath.ReadOnly = False
        Else
            txtFindMissingImages_RootPath.ReadOnly = True
        End If
    End Sub


#End Region

End Class
