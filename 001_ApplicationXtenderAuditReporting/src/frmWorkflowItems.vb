' Shows one workflow's task rows in a list view, a page at a time, and lets the user sort the
' shown page by column. Load sets the page size and calls RefreshList. The page buttons change
' txtPageNumber, whose ValueChanged handler re-reads the current page. Changing the page size
' after load also refreshes the list. RefreshList and the page handlers share ListPageNumber,
' which is 1-based, and the InRefresh flag stops a refresh from starting while another is running.
Imports MigrationMaster

Public Class frmWorkflowItems

#Region "References"
    ''' <summary>
    ''' Stays False until Load has filled the list once, so setting the page size during Load does
    ''' not start a second refresh.
    ''' </summary>
    Dim HasLoaded As Boolean = False

    Private ListPageNumber As Integer = 1

    Private InRefresh As Boolean = False

    Friend AppID As Integer
    ''' <summary>
    ''' Must be set before the form loads, because Load queries with it as the WFID parameter.
    ''' </summary>
    Friend WorkflowID As Integer

#End Region

#Region "Form Load"


    Private Sub frmWorkflowItems_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.txtPageSize.Value = 500

        RefreshList()

        HasLoaded = True

    End Sub

#End Region

#Region "Form Events"

    Private Sub lstQueueItems_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lstQueueItems.ColumnClick

        ' Static, so it keeps the last sorted column between clicks; its header text carries a
        ' two-character "> " or "< " prefix.
        Static _SortedColumn As ColumnHeader

        Me.Cursor = Cursors.AppStarting

        Dim ch As ColumnHeader = sender.Columns(e.Column)

        Dim sort_order As SortOrder

        ' A second click on the same ascending column gives descending, and any other click gives
        ' ascending.
        If _SortedColumn Is Nothing Then
            sort_order = SortOrder.Ascending
        Else
            If ch.Equals(_SortedColumn) Then
                If _SortedColumn.Text.StartsWith("> ") Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                sort_order = SortOrder.Ascending
            End If

            ' Strips the old prefix before a new one is added, so the headers never build up
            ' prefixes.
            _SortedColumn.Text = _SortedColumn.Text.Substring(2)
        End If

        _SortedColumn = ch

        If sort_order = SortOrder.Ascending Then
            _SortedColumn.Text = "> " & _SortedColumn.Text
        Else
            _SortedColumn.Text = "< " & _SortedColumn.Text
        End If

        Dim lvwColumnSorter As New ListViewComparer(e.Column, sort_order)
        ' Index 0 (DocID) is compared as a number and index 3 (LastCheckin) as a date.
        lvwColumnSorter.NumericFields = New Boolean(6) {}
        lvwColumnSorter.NumericFields(0) = True
        lvwColumnSorter.NumericFields(1) = False
        lvwColumnSorter.NumericFields(2) = False
        lvwColumnSorter.NumericFields(3) = False
        lvwColumnSorter.NumericFields(4) = False
        lvwColumnSorter.NumericFields(5) = False
        lvwColumnSorter.NumericFields(6) = False
        lvwColumnSorter.DateFields = New Boolean(6) {}
        lvwColumnSorter.DateFields(0) = False
        lvwColumnSorter.DateFields(1) = False
        lvwColumnSorter.DateFields(2) = False
        lvwColumnSorter.DateFields(3) = True
        lvwColumnSorter.DateFields(4) = False
        lvwColumnSorter.DateFields(5) = False
        lvwColumnSorter.DateFields(6) = False

        sender.ListViewItemSorter = lvwColumnSorter

        sender.Sort()

        Me.Cursor = Cursors.Default

    End Sub

#End Region

#Region "Refresh List"

    Public Sub RefreshList()

        ' A call made while a refresh is running returns at once and leaves the list as it is.
        If InRefresh Then
            Exit Sub
        End If

        InRefresh = True

        ' The workflow's tasks in IM_WFTasks, the page of txtPageSize rows that txtPageNumber
        ' shows; the page count, the page controls and the page buttons follow the number of tasks.
        Try
            Me.lstQueueItems.Items.Clear()
            Dim rs As ADODB.Recordset = Query("select DocID, ActionID, Status, LastCheckin, Workstation from IM_WFTasks where WFID=? order by ID", WorkflowID)
            Dim PageSize As Integer = Convert.ToInt32(Me.txtPageSize.Value)
            Dim Row As Integer = 0
            Do Until rs.EOF
                ' Every row is read but only the current page's rows are kept; with PageSize 500,
                ' row 1000 gives 1000\500 = 2 and so shows on page 3.
                If Row \ PageSize = ListPageNumber - 1 Then
                    Dim lvI As New ListViewItem(rs.Fields("DocID").Value.ToString)
                    ' Fields 1 to 4 follow the select order: ActionID, Status, LastCheckin and
                    ' Workstation.
                    For i As Integer = 1 To 4
                        lvI.SubItems.Add(rs.Fields(i).Value.ToString.TrimEnd)
                    Next
                    Me.lstQueueItems.Items.Add(lvI)
                End If
                Row += 1
                rs.MoveNext()
            Loop
            rs.Close()
            ' Rounds up, so 1201 rows at 500 a page gives (1201+499)\500 = 3 pages, and zero rows
            ' still gives 1 page.
            Me.txtPageCount.Text = Math.Max(1, (Row + PageSize - 1) \ PageSize).ToString
            For Each c As Control In New Control() {Label1, txtPageNumber, Label5, txtPageCount, Label3, txtPageSize, Label2}
                c.Visible = True
            Next
            Me.cmdNextPage.Visible = ListPageNumber < Integer.Parse(Me.txtPageCount.Text)
            Me.cmdPreviousPage.Visible = ListPageNumber > 1
        Catch ex As Exception
            LogEvent("Error occured loading workflow items. Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            MsgBox("Failed to load workflow items. Description=" & ex.Message)
        End Try

        ' This runs after the Catch as well, so a failed load does not block later refreshes.
        InRefresh = False

    End Sub

#End Region

#Region "Scroll Buttons"

    Private Sub cmdPreviousPage_Click(sender As Object, e As EventArgs) Handles cmdPreviousPage.Click

        ' Does not refresh directly; setting txtPageNumber raises its ValueChanged event, which
        ' reloads the list.
        ListPageNumber = ListPageNumber - 1

        Me.txtPageNumber.Value = CDec(ListPageNumber)

    End Sub

    Private Sub cmdNextPage_Click(sender As Object, e As EventArgs) Handles cmdNextPage.Click

        ListPageNumber = ListPageNumber + 1

        Me.txtPageNumber.Value = CDec(ListPageNumber)

    End Sub

    Private Sub txtPageNumber_ValueChanged(sender As Object, e As EventArgs) Handles txtPageNumber.ValueChanged

        Me.lstQueueItems.Items.Clear()

        ListPageNumber = Convert.ToInt32(Me.txtPageNumber.Value)

        ' Empty page-count text counts as one page, so Integer.Parse does not fail before the
        ' first refresh.
        If Me.txtPageCount.Text = "" Then
            Me.txtPageCount.Text = "1"
        End If

        If ListPageNumber = Integer.Parse(txtPageCount.Text) Then
            Me.cmdNextPage.Visible = False
        Else
            Me.cmdNextPage.Visible = True
        End If

        If ListPageNumber > 1 Then
            Me.cmdPreviousPage.Visible = True
        Else
            Me.cmdPreviousPage.Visible = False
        End If

        Me.RefreshList()

    End Sub

    Private Sub txtPageSize_ValueChanged(sender As Object, e As EventArgs) Handles txtPageSize.ValueChanged

        If HasLoaded = False Then
            Exit Sub
        End If

        ' Keeps the current page number, so the new size is applied to that page.
        Me.lstQueueItems.Items.Clear()

        Me.RefreshList()

    End Sub

#End Region

End Class
