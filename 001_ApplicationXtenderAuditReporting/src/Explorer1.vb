' Holds the controls for a chart-and-report window: a chart, a report viewer, a panel with a
' cancel button, a status label and a progress bar, menu items, and a print preview dialog, a
' print dialog and a print document. Closing the window sets a private cancel flag to True. Two
' private lookups turn a chart type name into an integer ID from 0 to 34 and back, so a type can
' be kept as a number and shown as text. Each name maps to exactly one ID and each ID back to one
' name. Going through both lookups only changes the letter case of a known name.
Partial Public Class Explorer1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents, like the rest of these controls, so Handles clauses in this partial
    ''' class can attach to their events without calling AddHandler.
    ''' </summary>
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The panel sits beside the cancel button, label and progress bar declared just after it; this
    ''' file declares them but never shows, hides or updates them.
    ''' </summary>
    Friend WithEvents pnlRunningReport As System.Windows.Forms.Panel
    Friend WithEvents cmdCancelReport As System.Windows.Forms.Button
    Friend WithEvents lblGeneratingReport As System.Windows.Forms.Label
    Friend WithEvents pbGeneratingReport As System.Windows.Forms.ProgressBar
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReportPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The print preview dialog, print dialog and print document are separate components, and
    ''' nothing in this file links them to one another.
    ''' </summary>
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDeleteReportTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadLicenseingLogFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ByUserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ByApplicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SummaryReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Private, unlike the Friend controls above, so only code inside this class can reach the
    ''' report viewer.
    ''' </summary>
    Private WithEvents ReportViewer1 As Microsoft.Reporting.WinForms.ReportViewer
    ''' <summary>
    ''' Starts as False, the Boolean default. The FormClosed handler is the only code here that sets
    ''' it, and nothing in this file sets it back to False.
    ''' </summary>
    Dim _CancelReport As Boolean

    ''' <summary>
    ''' Sets the cancel flag when the form closes. The handler does nothing else, so any other
    ''' cleanup on close has to happen somewhere else.
    ''' </summary>
    Private Sub Explorer1_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        _CancelReport = True

    End Sub

    ''' <summary>
    ''' Matches the name without regard to case, so "pie", "Pie" and "PIE" all return 17. A name not
    ''' in the list matches no case, and the function returns 0, the Integer default, which is also
    ''' the ID for "Point".
    ''' </summary>
    Private Function ChartNameToTypeID(ByVal Name As String) As Integer
        ' ToUpper runs on Name before any case is tested, so a Nothing name throws
        ' NullReferenceException here instead of returning a value.
        Select Case Name.ToUpper
            Case "POINT"
                ChartNameToTypeID = 0
            Case "FASTPOINT"
                ChartNameToTypeID = 1
            Case "BUBBLE"
                ChartNameToTypeID = 2
            Case "LINE"
                ChartNameToTypeID = 3
            Case "SPLINE"
                ChartNameToTypeID = 4
            Case "STEPLINE"
                ChartNameToTypeID = 5
            Case "FASTLINE"
                ChartNameToTypeID = 6
            Case "BAR"
                ChartNameToTypeID = 7
            Case "STACKEDBAR"
                ChartNameToTypeID = 8
            Case "STACKEDBAR100"
                ChartNameToTypeID = 9
            Case "COLUMN"
                ChartNameToTypeID = 10
            Case "STACKEDCOLUMN"
                ChartNameToTypeID = 11
            Case "STACKEDCOLUMN100"
                ChartNameToTypeID = 12
            Case "AREA"
                ChartNameToTypeID = 13
            Case "SPLINEAREA"
                ChartNameToTypeID = 14
            Case "STACKEDAREA"
                ChartNameToTypeID = 15
            Case "STACKEDAREA100"
                ChartNameToTypeID = 16
            Case "PIE"
                ChartNameToTypeID = 17
            Case "DOUGHNUT"
                ChartNameToTypeID = 18
            Case "STOCK"
                ChartNameToTypeID = 19
            Case "CANDLESTICK"
                ChartNameToTypeID = 20
            Case "RANGE"
                ChartNameToTypeID = 21
            Case "SPLINERANGE"
                ChartNameToTypeID = 22
            Case "RANGEBAR"
                ChartNameToTypeID = 23
            Case "RANGECOLUMN"
                ChartNameToTypeID = 24
            Case "RADAR"
                ChartNameToTypeID = 25
            Case "POLAR"
                ChartNameToTypeID = 26
            Case "ERRORBAR"
                ChartNameToTypeID = 27
            Case "BOXPLOT"
                ChartNameToTypeID = 28
            Case "RENKO"
                ChartNameToTypeID = 29
            Case "THREELINEBREAK"
                ChartNameToTypeID = 30
            Case "KAGI"
                ChartNameToTypeID = 31
            Case "POINTANDFIGURE"
                ChartNameToTypeID = 32
            Case "FUNNEL"
                ChartNameToTypeID = 33
            Case "PYRAMID"
                ' Pyramid, at 34, is the highest ID. A new type added to this function also needs
                ' a matching case in ChartTypeIDToName, or the round trip stops working for it.
                ChartNameToTypeID = 34
        End Select
    End Function

    ''' <summary>
    ''' Reverses ChartNameToTypeID and returns each name in mixed case. For example, "stackedbar100"
    ''' becomes 9, and 9 comes back as "StackedBar100".
    ''' </summary>
    Private Function ChartTypeIDToName(ByVal TypeID As Integer) As String
        ' Any ID outside 0 to 34, such as -1 or 35, matches no case, and the function returns
        ' Nothing, the String default.
        Select Case TypeID
            Case 0
                ChartTypeIDToName = "Point"
            Case 1
                ChartTypeIDToName = "FastPoint"
            Case 2
                ChartTypeIDToName = "Bubble"
            Case 3
                ChartTypeIDToName = "Line"
            Case 4
                ChartTypeIDToName = "Spline"
            Case 5
                ChartTypeIDToName = "StepLine"
            Case 6
                ChartTypeIDToName = "FastLine"
            Case 7
                ChartTypeIDToName = "Bar"
            Case 8
                ChartTypeIDToName = "StackedBar"
            Case 9
                ChartTypeIDToName = "StackedBar100"
            Case 10
                ChartTypeIDToName = "Column"
            Case 11
                ChartTypeIDToName = "StackedColumn"
            Case 12
                ChartTypeIDToName = "StackedColumn100"
            Case 13
                ChartTypeIDToName = "Area"
            Case 14
                ChartTypeIDToName = "SplineArea"
            Case 15
                ChartTypeIDToName = "StackedArea"
            Case 16
                ChartTypeIDToName = "StackedArea100"
            Case 17
                ChartTypeIDToName = "Pie"
            Case 18
                ChartTypeIDToName = "Doughnut"
            Case 19
                ChartTypeIDToName = "Stock"
            Case 20
                ChartTypeIDToName = "Candlestick"
            Case 21
                ChartTypeIDToName = "Range"
            Case 22
                ChartTypeIDToName = "SplineRange"
            Case 23
                ChartTypeIDToName = "RangeBar"
            Case 24
                ChartTypeIDToName = "RangeColumn"
            Case 25
                ChartTypeIDToName = "Radar"
            Case 26
                ChartTypeIDToName = "Polar"
            Case 27
                ChartTypeIDToName = "ErrorBar"
            Case 28
                ChartTypeIDToName = "BoxPlot"
            Case 29
                ChartTypeIDToName = "Renko"
            Case 30
                ChartTypeIDToName = "ThreeLineBreak"
            Case 31
                ChartTypeIDToName = "Kagi"
            Case 32
                ChartTypeIDToName = "PointAndFigure"
            Case 33
                ChartTypeIDToName = "Funnel"
            Case 34
                ChartTypeIDToName = "Pyramid"
        End Select
    End Function

End Class
