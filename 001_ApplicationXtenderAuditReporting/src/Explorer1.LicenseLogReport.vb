' Builds a license-usage report from one or more license manager log files that the user picks, as
' part of the Explorer1 form. The load handler parses each file with
' clsLicenseLogFile.ParseLogFile and scans the returned lines for ax_users UPGRADE entries. A
' regular expression reads the new license count from each entry's details. Counts go into eleven
' hour buckets, which give one row per day in a table passed to ShowReportData, then a summary
' table of all-day and work-hour figures passed to ShowReportGraph. The other menu handlers
' forward to the permission report methods.
Imports System.Data.SqlClient
Imports Microsoft.Reporting.WinForms
Imports System.Text.RegularExpressions
Imports System.DirectoryServices
Imports System.DirectoryServices.ActiveDirectory
Imports System.DirectoryServices.AccountManagement
Imports System.Security.Principal

Public Partial Class Explorer1
    Inherits System.Windows.Forms.Form

#Region "Structures"
    ''' <summary>
    ''' Value type for one report's settings. Assigning it copies the fields, but the four List
    ''' fields still point to the same list objects, so changing a list through one copy shows in
    ''' every copy.
    ''' </summary>
    Public Structure ReportData
        Public ID As Long
        Public TreeFolder As String
        Public IsSystemReport As Boolean
        Public Name As String
        Public ShowReport As Boolean
        Public ShowGraph As Boolean
        Public ShowDetails As Boolean
        Public GraphType As Integer
        Public XDataItem As String
        Public YDateItem As String
        ''' <summary>
        ''' Defaults to GroupType.None, value 0, when a ReportData is declared without setting it.
        ''' </summary>
        Public GroupingType As GroupType
        ''' <summary>
        ''' The List fields start as Nothing in a new ReportData, so each list must be created
        ''' before items are added to it.
        ''' </summary>
        Public EventsToInclude As List(Of Integer)
        Public UserIDsToInclude As List(Of Integer)
        Public GroupsToInclude As List(Of Integer)
        Public ApplicationsToInclude As List(Of String)
        Public FixedDates As Boolean
        Public TimeSpan As TimeSpan
        Public StartDate As Date
        Public EndDate As Date
    End Structure

#End Region

    ''' <summary>
    ''' Get AD Windows Account information through .NET System.DirectoryServices.AccountManagement
    ''' </summary>
    ''' <remarks>Fill the enumera with all the AD User Account Control (UAC) flags</remarks>
    Enum ADAccountOptions
        ''' <summary>
        ''' Each value is a single bit, so a combined flag word is tested with And against one
        ''' member. The enum has no Flags attribute, so ToString on a combination returns the
        ''' number.
        ''' </summary>
        UF_TEMP_DUPLICATE_ACCOUNT = &H100   'Account for users whose primary account is in another domain
        UF_NORMAL_ACCOUNT = &H200           'Default accounttype so we can decide whether account is enabled/disabled
        UF_INTERDOMAIN_TRUST_ACCOUNT = &H800 'Permit to trust account for a system domain that trusts other domains
        UF_WORKSTATION_TRUST_ACCOUNT = &H1000 'Computer account for computer running Microsoft Windows NT 4.0
        UF_SERVER_TRUST_ACCOUNT = &H2000    'Computer account for a computer running MS Windows NT 4.0 Backup Domain Controller in the domain
        UF_DONT_EXPIRE_PASSWD = &H10000     'Password does not expire
        UF_SCRIPT = &H1                     'Enforce logon script
        UF_ACCOUNTDISABLE = &H2             'Is account disabled
        UF_HOMEDIR_REQUIRED = &H8           'Is home directory required
        UF_LOCKOUT = &H10                    'Is account locked
        UF_PASSWD_NOTREQD = &H20            'Is password required
        UF_PASSWD_CANT_CHANGE = &H40        'Can user change his password
        ''' <summary>
        ''' Same value as UF_LOCKOUT, so either name tests the same bit, and converting &amp;H10
        ''' back to a name yields only one of the two.
        ''' </summary>
        UF_ACCOUNT_LOCKOUT = &H10             'account is locked/unlocked 

        'Account lockout is an account property that can only be set to False through the API.
        'Setting it to True results in an exception being thrown with the message, 
        'The parameter is incorrect 
        '(Exception from HRESULT: 0x80070057 (E_INVALIDARG)).
        UF_ENCRYPTED_TEXT_PASSWORD_ALLOWED = &H80   '0x0080 User can send encrypted password
    End Enum

    ''' <summary>
    ''' Numbered 0 to 7 with no gaps, so a stored Integer in that range converts back to a member
    ''' with CType.
    ''' </summary>
    Enum GroupType
        None = 0
        UserApplication = 1
        UserEvent = 2
        ApplicationUser = 3
        ApplicationEvent = 4
        EventUser = 5
        EventApplication = 6
        Permissions = 7
    End Enum

#Region "Menu Options"

    ''' <summary>
    ''' Runs when the load menu item is clicked. All counters are locals, so each click starts from
    ''' zero and no totals carry over from an earlier report. Nothing is shown if the file dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub mnuLoadLicenseingLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadLicenseingLogFile.Click
        Dim dt As New DataTable("LicenseLogFile")
        Dim nRow As DataRow
        ' Summary figures computed after parsing: the averages are kept as Double and the maxima
        ' as Long.
        Dim dblNumUserLicenses As Double
        Dim dblTotalUserLicensesWorkHours As Double
        Dim lMaxUserLicenses As Long
        Dim lMaxUserLicensesWorkHours As Long

        ' Index i of these arrays is an hour bucket that is written to column i + 1 of the daily
        ' table. The code reads and writes indices 0 to 10. lTotalConsumedLicenses keeps each
        ' bucket's highest count across all files, lMaxLicenses the day's cell values, and
        ' lConsumedLicenses a running halfway value.
        Dim lNumberOfRequests(11) As Long
        Dim lTotalConsumedLicenses(11) As Long
        ' Short, so the Double from the halfway division below is rounded on assignment, with
        ' halves going to the even number: (0 + 5) / 2 = 2.5 stores 2. A result above 32767 throws
        ' OverflowException.
        Dim lConsumedLicenses(11) As Short
        Dim lMaxLicenses(11) As Long
        Dim iLogHourIndex As Integer = 0

        For iLogHourIndex = 0 To 11
            lConsumedLicenses(iLogHourIndex) = 0
        Next

        ' Columns are added without a type, so they hold strings, and the numbers written into
        ' them are stored as text. Column 0 is the date and columns 1 to 11 are the buckets.
        dt.Columns.Add("Date")
        dt.Columns.Add("Before 8am")
        dt.Columns.Add("8-9am")
        dt.Columns.Add("9-10am")
        dt.Columns.Add("10-11am")
        dt.Columns.Add("11-12pm")
        dt.Columns.Add("12-1pm")
        dt.Columns.Add("1-2pm")
        dt.Columns.Add("2-3pm")
        dt.Columns.Add("3-4pm")
        dt.Columns.Add("4-5pm")
        dt.Columns.Add("After 5pm")


        ' Using disposes the dialog when control leaves the block, including by the Exit Sub on
        ' the cancel path.
        Using ofd As New System.Windows.Forms.OpenFileDialog
            With ofd
                ' Each filter is a label followed by a pattern. The first matches only files named
                ' exactly lmgrd.log, and the second matches any file named lmgrd with any
                ' extension.
                .Filter = "lmgrd.log|lmgrd.log|Common Files|lmgrd.*|All Files|*.*"
                .Multiselect = True
                .AutoUpgradeEnabled = True
                If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' The progress panel is shown and DoEvents lets it paint before parsing
                    ' starts, because parsing runs on the UI thread and blocks repainting.
                    pbGeneratingReport.Value = 0
                    ReportViewer1.Visible = False
                    _CancelReport = False
                    pbGeneratingReport.Value = 0
                    pnlRunningReport.Visible = True
                    pnlRunningReport.BringToFront()
                    Application.DoEvents()

                    ' A single parser instance serves every selected file.
                    Dim nLogFile As New clsLicenseLogFile

                    ' More than one selected file takes this loop branch. A single file takes the
                    ' Else branch, which reads FileName instead of FileNames and leaves the
                    ' progress bar's Maximum unchanged.
                    If .SafeFileNames.Count > 1 Then
                        Dim licenseLines() As clsLicenseLogFile.LineItem
                        pbGeneratingReport.Maximum = .SafeFileNames.Count
                        ' Bucket peaks and halfway values carry over from one file to the next,
                        ' while the day cells are cleared after each file's last row. So two files
                        ' that cover the same date each add their own row for it.
                        For Each strFileName As String In .FileNames
                            'Parse logfile into log objects.
                            licenseLines = nLogFile.ParseLogFile(strFileName)

                            ' Count takes the digits before the arrow and NewValue the digits
                            ' after it. For details containing 3->5 the value used is 5, and Count
                            ' is never read.
                            Dim rx As New Text.RegularExpressions.Regex("(?<Count>\d+)(?:\-\>)(?<NewValue>\d+)")
                            ' ParseLogFile must return at least one line, because element 0 is
                            ' read here. nextDay restarts at the first line of every file.
                            Dim nextDay As Date = licenseLines(0).TimeStamp
                            For Each oLine In licenseLines
                                ' Rows break only when the day-of-year number changes, so the
                                ' year is ignored. The previous day's row is written before
                                ' the current line is counted, so this line counts toward the
                                ' new day. The file's last day is written after the loop.
                                If nextDay.DayOfYear <> oLine.TimeStamp.DayOfYear Then
                                    ' Rows.Add with no arguments appends an empty row that is then
                                    ' filled column by column. The date comes from nextDay, which
                                    ' is the first timestamp of the day being closed, not from the
                                    ' current line.
                                    nRow = dt.Rows.Add
                                    ' ToShortDateString uses the current culture's short date
                                    ' format, so the date text depends on the machine's settings.
                                    nRow(0) = nextDay.Date.ToShortDateString
                                    'record current max and reset max values
                                    For iLogHourIndex = 0 To 10
                                        nRow(iLogHourIndex + 1) = lMaxLicenses(iLogHourIndex)
                                        lMaxLicenses(iLogHourIndex) = 0
                                    Next
                                    ' Stores the new day's first timestamp. Only its DayOfYear and
                                    ' Date parts are read later.
                                    nextDay = oLine.TimeStamp
                                End If

                                ' The license name is compared without regard to case. Lines for
                                ' other licenses are not counted, but they can still close a day
                                ' above, because the day check runs first.
                                If oLine.License.ToLower = "ax_users" Then
                                    ' Only UPGRADE lines, in any case, are counted. Every other
                                    ' type falls to Case Else, which counts nothing.
                                    Select Case oLine.Type.ToUpper
                                        Case "UPGRADE"
                                            Dim oMatch As Match = rx.Match(oLine.Details)
                                            ' An UPGRADE line whose details lack a digits->digits
                                            ' pair is skipped.
                                            If oMatch.Success = True Then
                                                ' Because the pattern allows only digits, Parse
                                                ' fails only when the value is too large for
                                                ' Integer. It then throws OverflowException out of
                                                ' this handler.
                                                Dim lNumAX_USERS As Integer = Integer.Parse(oMatch.Groups("NewValue").Value)
                                                ' Bucket mapping, on the hour plus one to match the
                                                ' column headers: hours 0 to 7 go to index 0, hours
                                                ' 8 to 16 go to indices 1 to 9, and hours 17 to 23
                                                ' go to index 10.
                                                Select Case oLine.TimeStamp.Hour + 1
                                                    ' This case never matches 0, since Hour + 1 is at
                                                    ' least 1. Example: a line stamped 08:30 has Hour 8,
                                                    ' so 9 selects index 1, which is the 8-9am column.
                                                    Case 0, 1, 2, 3, 4, 5, 6, 7, 8
                                                        ' A bucket changes only when the count beats its
                                                        ' highest value seen so far. Example: with a peak of
                                                        ' 3 and a halfway value of 2, a count of 5 makes (2
                                                        ' + 5) / 2 = 3.5, stored as 4, and sets the day cell
                                                        ' and the peak to 5. A later count of 4 changes only
                                                        ' the request count.
                                                        If lNumAX_USERS > lTotalConsumedLicenses(0) Then
                                                            lConsumedLicenses(0) = (lConsumedLicenses(0) + lNumAX_USERS) / 2
                                                            ' lTotalConsumedLicenses is never lowered during the
                                                            ' run, so a day's cell stays 0 unless that day
                                                            ' raises the bucket's peak.
                                                            lMaxLicenses(0) = lNumAX_USERS
                                                            lTotalConsumedLicenses(0) = lNumAX_USERS
                                                        End If
                                                        ' Counts every matched UPGRADE line in the bucket,
                                                        ' whether or not it raised the peak.
                                                        lNumberOfRequests(0) += 1
                                                    Case 9
                                                        If lNumAX_USERS > lTotalConsumedLicenses(1) Then
                                                            lConsumedLicenses(1) = (lConsumedLicenses(1) + lNumAX_USERS) / 2
                                                            lMaxLicenses(1) = lNumAX_USERS
                                                            lTotalConsumedLicenses(1) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(1) += 1
                                                    Case 10
                                                        If lNumAX_USERS > lTotalConsumedLicenses(2) Then
                                                            lConsumedLicenses(2) = (lConsumedLicenses(2) + lNumAX_USERS) / 2
                                                            lMaxLicenses(2) = lNumAX_USERS
                                                            lTotalConsumedLicenses(2) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(2) += 1
                                                    Case 11
                                                        If lNumAX_USERS > lTotalConsumedLicenses(3) Then
                                                            lConsumedLicenses(3) = (lConsumedLicenses(3) + lNumAX_USERS) / 2
                                                            lMaxLicenses(3) = lNumAX_USERS
                                                            lTotalConsumedLicenses(3) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(3) += 1
                                                    Case 12
                                                        If lNumAX_USERS > lTotalConsumedLicenses(4) Then
                                                            lConsumedLicenses(4) = (lConsumedLicenses(4) + lNumAX_USERS) / 2
                                                            lMaxLicenses(4) = lNumAX_USERS
                                                            lTotalConsumedLicenses(4) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(4) += 1
                                                    Case 13
                                                        If lNumAX_USERS > lTotalConsumedLicenses(5) Then
                                                            lConsumedLicenses(5) = (lConsumedLicenses(5) + lNumAX_USERS) / 2
                                                            lMaxLicenses(5) = lNumAX_USERS
                                                            lTotalConsumedLicenses(5) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(5) += 1
                                                    Case 14
                                                        If lNumAX_USERS > lTotalConsumedLicenses(6) Then
                                                            lConsumedLicenses(6) = (lConsumedLicenses(6) + lNumAX_USERS) / 2
                                                            lMaxLicenses(6) = lNumAX_USERS
                                                            lTotalConsumedLicenses(6) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(6) += 1
                                                    Case 15
                                                        If lNumAX_USERS > lTotalConsumedLicenses(7) Then
                                                            lConsumedLicenses(7) = (lConsumedLicenses(7) + lNumAX_USERS) / 2
                                                            lMaxLicenses(7) = lNumAX_USERS
                                                            lTotalConsumedLicenses(7) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(7) += 1
                                                    Case 16
                                                        If lNumAX_USERS > lTotalConsumedLicenses(8) Then
                                                            lConsumedLicenses(8) = (lConsumedLicenses(8) + lNumAX_USERS) / 2
                                                            lMaxLicenses(8) = lNumAX_USERS
                                                            lTotalConsumedLicenses(8) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(8) += 1
                                                    Case 17
                                                        If lNumAX_USERS > lTotalConsumedLicenses(9) Then
                                                            lConsumedLicenses(9) = (lConsumedLicenses(9) + lNumAX_USERS) / 2
                                                            lMaxLicenses(9) = lNumAX_USERS
                                                            lTotalConsumedLicenses(9) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(9) += 1
                                                    Case Else
                                                        If lNumAX_USERS > lTotalConsumedLicenses(10) Then
                                                            lConsumedLicenses(10) = (lConsumedLicenses(10) + lNumAX_USERS) / 2
                                                            lMaxLicenses(10) = lNumAX_USERS
                                                            lTotalConsumedLicenses(10) = lNumAX_USERS
                                                        End If
                                                        lNumberOfRequests(10) += 1
                                                End Select
                                            End If
                                        Case Else
                                            Dim iCurrentPermissionIndex As Short = 0
                                    End Select
                                End If
                            Next
                            ' Rows.Add given a single value fills only column 0. The bucket
                            ' columns are set in the loop below.
                            nRow = dt.Rows.Add(nextDay.Date.ToShortDateString)
                            For iLogHourIndex = 0 To 10
                                nRow(iLogHourIndex + 1) = lMaxLicenses(iLogHourIndex)
                                ' Clearing here keeps one file's last-day values out of the next
                                ' file's first row.
                                lMaxLicenses(iLogHourIndex) = 0
                            Next

                            ' One step per file. Maximum equals the number of selected names, so
                            ' the bar is full after the last file.
                            pbGeneratingReport.Value += 1
                            Application.DoEvents()
                        Next
                    Else
                        ' Same parsing and bucket logic as the loop branch, applied to the one
                        ' selected file. A change to the bucket rules has to be made in both
                        ' branches.
                        Dim licenseLines() As clsLicenseLogFile.LineItem
                        'Parse logfile into log objects.
                        licenseLines = nLogFile.ParseLogFile(ofd.FileName)

                        Dim rx As New Text.RegularExpressions.Regex("(?<Count>\d+)(?:\-\>)(?<NewValue>\d+)")
                        ' As in the loop branch, an empty parse result throws
                        ' IndexOutOfRangeException here.
                        Dim nextDay As Date = licenseLines(0).TimeStamp
                        For Each oLine In licenseLines
                            ' As above, a day's row is written when the day-of-year number
                            ' changes, and the last day's after the loop.
                            If nextDay.DayOfYear <> oLine.TimeStamp.DayOfYear Then
                                nRow = dt.Rows.Add
                                nRow(0) = nextDay.Date.ToShortDateString
                                'record current max and reset max values
                                For iLogHourIndex = 0 To 10
                                    nRow(iLogHourIndex + 1) = lMaxLicenses(iLogHourIndex)
                                    lMaxLicenses(iLogHourIndex) = 0
                                Next
                                nextDay = oLine.TimeStamp
                            End If

                            If oLine.License.ToLower = "ax_users" Then
                                Select Case oLine.Type.ToUpper
                                    Case "UPGRADE"
                                        Dim oMatch As Match = rx.Match(oLine.Details)
                                        If oMatch.Success = True Then
                                            Dim lNumAX_USERS As Integer = Integer.Parse(oMatch.Groups("NewValue").Value)
                                            ' Same hour-to-bucket mapping as the loop branch: Hour
                                            ' 8 gives 9, which is index 1, and Hour 17 or later
                                            ' falls to Case Else, which is index 10.
                                            Select Case oLine.TimeStamp.Hour + 1
                                                Case 0, 1, 2, 3, 4, 5, 6, 7, 8
                                                    If lNumAX_USERS > lTotalConsumedLicenses(0) Then
                                                        lConsumedLicenses(0) = (lConsumedLicenses(0) + lNumAX_USERS) / 2
                                                        lMaxLicenses(0) = lNumAX_USERS
                                                        lTotalConsumedLicenses(0) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(0) += 1
                                                Case 9
                                                    If lNumAX_USERS > lTotalConsumedLicenses(1) Then
                                                        lConsumedLicenses(1) = (lConsumedLicenses(1) + lNumAX_USERS) / 2
                                                        lMaxLicenses(1) = lNumAX_USERS
                                                        lTotalConsumedLicenses(1) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(1) += 1
                                                Case 10
                                                    If lNumAX_USERS > lTotalConsumedLicenses(2) Then
                                                        lConsumedLicenses(2) = (lConsumedLicenses(2) + lNumAX_USERS) / 2
                                                        lMaxLicenses(2) = lNumAX_USERS
                                                        lTotalConsumedLicenses(2) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(2) += 1
                                                Case 11
                                                    If lNumAX_USERS > lTotalConsumedLicenses(3) Then
                                                        lConsumedLicenses(3) = (lConsumedLicenses(3) + lNumAX_USERS) / 2
                                                        lMaxLicenses(3) = lNumAX_USERS
                                                        lTotalConsumedLicenses(3) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(3) += 1
                                                Case 12
                                                    If lNumAX_USERS > lTotalConsumedLicenses(4) Then
                                                        lConsumedLicenses(4) = (lConsumedLicenses(4) + lNumAX_USERS) / 2
                                                        lMaxLicenses(4) = lNumAX_USERS
                                                        lTotalConsumedLicenses(4) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(4) += 1
                                                Case 13
                                                    If lNumAX_USERS > lTotalConsumedLicenses(5) Then
                                                        lConsumedLicenses(5) = (lConsumedLicenses(5) + lNumAX_USERS) / 2
                                                        lMaxLicenses(5) = lNumAX_USERS
                                                        lTotalConsumedLicenses(5) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(5) += 1
                                                Case 14
                                                    If lNumAX_USERS > lTotalConsumedLicenses(6) Then
                                                        lConsumedLicenses(6) = (lConsumedLicenses(6) + lNumAX_USERS) / 2
                                                        lMaxLicenses(6) = lNumAX_USERS
                                                        lTotalConsumedLicenses(6) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(6) += 1
                                                Case 15
                                                    If lNumAX_USERS > lTotalConsumedLicenses(7) Then
                                                        lConsumedLicenses(7) = (lConsumedLicenses(7) + lNumAX_USERS) / 2
                                                        lMaxLicenses(7) = lNumAX_USERS
                                                        lTotalConsumedLicenses(7) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(7) += 1
                                                Case 16
                                                    If lNumAX_USERS > lTotalConsumedLicenses(8) Then
                                                        lConsumedLicenses(8) = (lConsumedLicenses(8) + lNumAX_USERS) / 2
                                                        lMaxLicenses(8) = lNumAX_USERS
                                                        lTotalConsumedLicenses(8) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(8) += 1
                                                Case 17
                                                    If lNumAX_USERS > lTotalConsumedLicenses(9) Then
                                                        lConsumedLicenses(9) = (lConsumedLicenses(9) + lNumAX_USERS) / 2
                                                        lMaxLicenses(9) = lNumAX_USERS
                                                        lTotalConsumedLicenses(9) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(9) += 1
                                                Case Else
                                                    If lNumAX_USERS > lTotalConsumedLicenses(10) Then
                                                        lConsumedLicenses(10) = (lConsumedLicenses(10) + lNumAX_USERS) / 2
                                                        lMaxLicenses(10) = lNumAX_USERS
                                                        lTotalConsumedLicenses(10) = lNumAX_USERS
                                                    End If
                                                    lNumberOfRequests(10) += 1
                                            End Select
                                        End If
                                    Case Else
                                        Dim iCurrentPermissionIndex As Short = 0
                                End Select
                            End If
                        Next
                        ' Writes the last day's row. The day cells are not cleared afterwards, and
                        ' nothing reads them after this point.
                        nRow = dt.Rows.Add(nextDay.Date.ToShortDateString)
                        For iLogHourIndex = 0 To 10
                            nRow(iLogHourIndex + 1) = lMaxLicenses(iLogHourIndex)
                        Next
                    End If
                Else
                    ' Reached when the dialog returns anything other than OK. The table is
                    ' disposed, and the progress panel and report viewer are left as they were.
                    MsgBox("Report has been canceled.")
                    dt.Dispose()
                    Exit Sub
                End If
            End With
        End Using

        ' The daily table is passed on before the summary is built. The summary reads only the
        ' bucket arrays, not dt.
        ShowReportData(dt, -1)

        ' Each summary row sets only its first two columns.
        Dim dt2 As New DataTable("LicenseUsage")
        dt2.Columns.Add("Date")
        dt2.Columns.Add("Licenses Used")
        dt2.Columns.Add("Average Used")
        lMaxUserLicenses = 0
        dblNumUserLicenses = 0
        lMaxUserLicensesWorkHours = 0
        dblTotalUserLicensesWorkHours = 0
        For iLogHourIndex = 0 To 10
            ' Work hours are indices 1 to 9, which covers hours 8 through 16. Index 0 and
            ' index 10 count toward the all-day figures only.
            If iLogHourIndex > 0 And iLogHourIndex < 10 Then
                If lMaxUserLicensesWorkHours < lTotalConsumedLicenses(iLogHourIndex) Then
                    lMaxUserLicensesWorkHours = lTotalConsumedLicenses(iLogHourIndex)
                End If
                dblTotalUserLicensesWorkHours += lTotalConsumedLicenses(iLogHourIndex)
            End If
            If lMaxUserLicenses < lTotalConsumedLicenses(iLogHourIndex) Then
                lMaxUserLicenses = lTotalConsumedLicenses(iLogHourIndex)
            End If
            dblNumUserLicenses += lTotalConsumedLicenses(iLogHourIndex)
        Next
        ' Divides by the eleven buckets, indices 0 to 10. Example: peaks that sum to 44 give an
        ' all-day average of 4.0.
        dblNumUserLicenses = dblNumUserLicenses / 11
        ' Example: work-hour peaks that sum to 36 give 36 / 8 = 4.5.
        dblTotalUserLicensesWorkHours = dblTotalUserLicensesWorkHours / 8
        'Max
        nRow = dt2.Rows.Add
        nRow(0) = "Max Used Licenses (All Day)"
        nRow(1) = lMaxUserLicenses
        'Average
        nRow = dt2.Rows.Add
        nRow(0) = "Average Used Licenses (All Day)"
        ' The #,##0.0 format gives one decimal place and group separators in the current culture,
        ' so 1234.56 shows as 1,234.6.
        nRow(1) = Format(dblNumUserLicenses, "#,##0.0")

        nRow = dt2.Rows.Add
        nRow(0) = "Average Used Licenses (Work Hours)"
        nRow(1) = Format(dblTotalUserLicensesWorkHours, "#,##0.0")
        'Max
        nRow = dt2.Rows.Add
        nRow(0) = "Max Used Licenses (Work Hours)"
        nRow(1) = lMaxUserLicensesWorkHours

        nRow = dt2.Rows.Add
        nRow(0) = " Used before 8am"
        nRow(1) = lTotalConsumedLicenses(0)
        ' For iLogHourIndex 9 to 11 the labels read 8 and 9 am, 9 and 10 am, and 10 and 11 am.
        ' Their values come from the peaks at indices 1, 2 and 3.
        For iLogHourIndex = 9 To 11
            nRow = dt2.Rows.Add
            nRow(0) = " Used between " & (iLogHourIndex - 1).ToString & " and " & iLogHourIndex.ToString & " am"
            nRow(1) = lTotalConsumedLicenses(iLogHourIndex - 8)
        Next

        ' From this row on, the values come from lConsumedLicenses, the halfway values, instead of
        ' the peaks. This row reads index 5.
        nRow = dt2.Rows.Add
        nRow(0) = " Used between 11am and 12pm"
        nRow(1) = lConsumedLicenses(5)
        ' iLogHourIndex 1 to 5 gives labels from 0 and 1 pm through 4 and 5 pm, with values from
        ' indices 5 to 9. For example, 3 gives 2 and 3 pm with the value from index 7.
        For iLogHourIndex = 1 To 5
            nRow = dt2.Rows.Add
            nRow(0) = " Used between " & (iLogHourIndex - 1).ToString & " and " & iLogHourIndex.ToString & " pm"
            nRow(1) = lConsumedLicenses(4 + iLogHourIndex)
        Next

        nRow = dt2.Rows.Add
        nRow(0) = " Used after 5pm"
        ' Index 10 holds hours 17 to 23.
        nRow(1) = lConsumedLicenses(10)
        ShowReportGraph(dt2)

        ' These menu items are enabled only after a report has been produced. The cancel path
        ' exits earlier and leaves them as they were.
        PrintPreviewToolStripMenuItem.Enabled = True
        PrintToolStripMenuItem.Enabled = True
        ToolStripMenuItem6.Enabled = True
        ToolStripMenuItem5.Enabled = True

        ' Hides the panel shown before parsing. If parsing throws, this line is not reached and
        ' the panel stays visible.
        pnlRunningReport.Visible = False
    End Sub

    ''' <summary>
    ''' Each permission menu handler calls its report method with no arguments and passes no state
    ''' from this form's menus.
    ''' </summary>
    Private Sub ByUserToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ByUserToolStripMenuItem.Click
        ShowPermissionsByUserReport()
    End Sub

    Private Sub ByApplicationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ByApplicationToolStripMenuItem.Click
        ShowPermissionsByAppReport()
    End Sub

    Private Sub SummaryReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SummaryReportToolStripMenuItem.Click
        ShowPermissionsSummaryReport()
    End Sub

#End Region


#Region "Designer Fields"


#End Region
End Class
