''' <summary>
''' A dialog that collects a report template's settings: a name, which applications, events, users
''' and groups to include, a date range given as fixed dates or a time span, and whether to present
''' results as a report or a table with an optional chart. Each option's CheckedChanged handler
''' enables a list or shows a panel to match that option's state. The caller reads the outcome from
''' DialogResult, which the OK button sets only once a name has been typed.
''' </summary>
Public Class frmReportProperties

    Private InCheckChange As Boolean = False

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' An empty name shows a message and leaves the dialog open, so OK is returned only with a
        ' name present.
        If TextBox1.TextLength = 0 Then
            MsgBox("You must supply a name for this report template.")
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If


    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub optAllEvents_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAllEvents.CheckedChanged
        ' Choosing the all option disables the specific list, so it can be edited only when a
        ' subset is wanted.
        lstEvents.Enabled = Not optAllEvents.Checked
    End Sub

    Private Sub optAllUsers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAllUsers.CheckedChanged
        lstUsers.Enabled = Not optAllUsers.Checked
    End Sub

    Private Sub optAllGroups_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAllGroups.CheckedChanged
        lstGroups.Enabled = Not optAllGroups.Checked
    End Sub

    Private Sub optShowChart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optShowChart.CheckedChanged
        ' This also runs when optAsReport unchecks the chart option, which hides the chart panel.
        pnlChartProperties.Visible = optShowChart.Checked
    End Sub

    Private Sub optUseFixedDates_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUseFixedDates.CheckedChanged
        pnlFixedDates.Visible = optUseFixedDates.Checked

    End Sub

    Private Sub optUseTimespan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optUseTimespan.CheckedChanged
        pnlTimeSpan.Visible = optUseTimespan.Checked
    End Sub

    Private Sub frmReportProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub optAllApplications_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAllApplications.CheckedChanged
        lstApplications.Enabled = Not optAllApplications.Checked
    End Sub

    Private Sub optAsReport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAsReport.CheckedChanged
        ' Only the checked transition acts here, and nothing is undone when this option is
        ' unchecked.
        If optAsReport.Checked Then
            pnlReportBreakdown.Visible = True
            optShowChart.Visible = False
            ' Unchecking fires optShowChart_CheckedChanged, so the chart properties panel is
            ' hidden too.
            optShowChart.Checked = False

        End If

    End Sub

    Private Sub optShowTable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optShowTable.CheckedChanged
        ' The chart option is re-enabled here, but its visibility is not changed by this handler.
        If optShowTable.Checked Then
            pnlReportBreakdown.Visible = False
            optShowChart.Enabled = True
        End If
    End Sub
End Class
