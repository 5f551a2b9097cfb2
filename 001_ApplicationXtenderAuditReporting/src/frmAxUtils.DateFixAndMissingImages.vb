' Runs three wizard tasks on an ApplicationXtender-style database through the shared ADO
' connection _AdoCon: rewriting a date index field as yyyy-MM-dd, listing page images that are
' missing or unreadable, and filling an index field from the dates of its page files. Tables are
' named by appending the suffix from modMain.colAppNames to ae_dt (documents) or to ae_dl /
' ae_dlsd (pages), and index columns are named "field" plus the number from colFieldNames. Option
' handlers set intCurrentTaskID and call ComputePanels before a Start button is used. The two long
' scans share a pattern: a running flag that the same button clears as Cancel, checked on each
' pass after Application.DoEvents lets that click through.
Imports ADODB
Imports System.DirectoryServices
Imports Microsoft.VisualBasic.FileSystem
Imports System.Data.SqlClient
Imports System.Media
Imports System.DirectoryServices.AccountManagement
Imports Microsoft.Reporting.WinForms
Imports ImageMentor.Library
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Security.AccessControl

Partial Public Class frmAxUtils
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans every row of the application's ae_dt table and reads the field chosen in lstField. It
    ''' splits the text into day, month and year in the order set by optFixDates_DDMMYYYY and writes
    ''' each valid date back as yyyy-MM-dd. For example, "3/4/21" with the option unticked gives
    ''' month 3, day 4, year 21, which Fix2DigitYear turns into 2021 when 21 is not above the pivot,
    ''' and is written as "2021-03-04".
    ''' </summary>
    Private Sub optStart_DateFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optStart_DateFix.Click
        Dim FieldValid As Boolean
        Dim liMonth As Integer
        Dim liDay As Integer
        Dim liYear As Integer
        ' ProgressBar.Maximum and Value are Integers, so large tables are scaled down. Over
        ' 1,000,000 rows the divisor is 10,000, and over 100,000,000 rows it is 1,000,000. With
        ' 5,000,000 rows the bar's Maximum is 500 and it advances once every 10,000 rows.
        Dim liDiv As Integer = 1
        Dim CurPos As Long = 0
        Dim ValsChanged As Long
        ValsChanged = 0
        Dim Msg As String
        Dim strNewValue As String
        Dim strSQL As String
        Dim CurDate As String
        Dim DtSplit() As String
        Dim ex As Exception
        Dim rsResults As ADODB.Recordset

        Label38.Visible = True
        pbFixDates.Value = 0
        pbFixDates.Visible = True

        Try

            ' The count runs first so that an empty table ends the run with a message, and so the
            ' progress bar can be sized before the full select.
            strSQL = "select count (*) from ae_dt" & modMain.colAppNames.Item(txtApplication.Text)

            rsResults = _AdoCon.Execute(strSQL)

            If rsResults.Fields(0).Value = 0 Then
                MsgBox("There was no records found to fix.")
                rsResults.Close()
                Exit Sub
            End If

            If rsResults.Fields(0).Value > 100000000 Then
                liDiv = 1000000
            ElseIf rsResults.Fields(0).Value > 1000000 Then
                liDiv = 10000
            End If

            pbFixDates.Maximum = rsResults.Fields(0).Value / liDiv

            strSQL = "select * from ae_dt" & modMain.colAppNames.Item(txtApplication.Text)

            rsResults = _AdoCon.Execute(strSQL)

            Do While Not rsResults.EOF

                ' A null value is skipped but is still counted as processed, because CurPos is
                ' incremented below the If blocks.
                If IsDBNull(rsResults.Fields("field" & CDbl(modMain.colFieldNames.Item(lstField.Text))).Value) = False Then

                    CurDate = rsResults.Fields("field" & CDbl(modMain.colFieldNames.Item(lstField.Text))).Value

                    If CurDate.Trim.Length > 0 Then

                        ' A value containing any "-" is split on "-", and any other value is split
                        ' on "/". Text with neither separator gives a single part, so DtSplit(1)
                        ' throws. A non-numeric part makes CInt throw. Either error reaches the
                        ' outer Catch and stops the whole run.
                        If InStr(CurDate, "-") > 0 Then
                            DtSplit = CurDate.Split(CChar("-"))
                        Else
                            DtSplit = CurDate.Split(CChar("/"))
                        End If

                        If optFixDates_DDMMYYYY.Checked Then
                            liDay = CInt(DtSplit(0))
                            liMonth = CInt(DtSplit(1))
                            liYear = CInt(DtSplit(2))
                        Else
                            liMonth = CInt(DtSplit(0))
                            liDay = CInt(DtSplit(1))
                            liYear = CInt(DtSplit(2))
                        End If

                        ' Only one- and two-digit years are mapped through the pivot. A year such
                        ' as 5 has a length of 1 and becomes 1905 or 2005. Three- and four-digit
                        ' years are kept as they are.
                        If liYear.ToString.Length <= 2 Then liYear = Fix2DigitYear(liYear)

                        ' Day and month are checked against 1..31 and 1..12, and the day is then
                        ' checked against the length of that month, so a date such as 31 April
                        ' is skipped.
                        FieldValid = (liDay > 0 And liDay < 32) And (liMonth > 0 And liMonth < 13) AndAlso liDay <= Date.DaysInMonth(liYear, liMonth)

                        ' A value that is already ISO, such as "2021-03-04", reads as month 2021
                        ' or day 2021 in either order and fails the range test, so rows that are
                        ' already converted are left alone.
                        If FieldValid Then

                            Dim DateVal As Date = New Date(liYear, liMonth, liDay)

                            strNewValue = Format(DateVal, "yyyy-MM-dd")

                            ' The update is matched on both docid and the field's original text,
                            ' so only a row that still holds the value that was read gets
                            ' rewritten.
                            strSQL = "update ae_dt" & modMain.colAppNames.Item(txtApplication.Text) & " set field" & modMain.colFieldNames.Item(lstField.Text)

                            'Set newvalue
                            If AdoIsAccess Then
                                ' The Access provider takes date literals between # signs, while
                                ' other databases get a quoted string.
                                strSQL = strSQL + "=#" & strNewValue & "#"
                            Else
                                strSQL = strSQL + "='" & strNewValue & "'"
                            End If

                            'Set where
                            strSQL = strSQL + " where docid=" & rsResults.Fields("docid").Value.ToString

                            'Set old value
                            strSQL = strSQL + " and field" & modMain.colFieldNames.Item(lstField.Text)
                            If AdoIsAccess Then
                                strSQL = strSQL + "=#" & CurDate & "#"
                            Else
                                ' Single quotes in the old value are doubled so that they stay
                                ' inside the SQL string literal. The Access branch above inserts
                                ' CurDate as it is, between # signs.
                                strSQL = strSQL + "='" & CurDate.Replace("'", "''") & "'"
                            End If


                            ' The update runs on the same connection while rsResults is still
                            ' open, and the scan then moves on with MoveNext.
                            _AdoCon.Execute(strSQL)

                            ValsChanged = ValsChanged + 1

                        End If

                    End If

                End If


                CurPos = CurPos + 1
                rsResults.MoveNext()
                ' CurPos divided by liDiv follows the same scaling as Maximum, so 2,500,000 rows
                ' read with a divisor of 10,000 puts the bar at 250.
                pbFixDates.Value = CurPos / liDiv

                lblFixDates_Progress.Text = CurPos.ToString("#,##0") & " records processed \ " & ValsChanged.ToString("#,##0") & " values changed"
                Application.DoEvents()
            Loop

            rsResults.Close()

            Msg = "This process is complete.  There where "
            Msg = Msg & CurPos.ToString("#,##0") & " records inspected, "
            Msg = Msg & "and " & ValsChanged.ToString("#,##0") & " records modified."

            MsgBox(Msg)

        Catch ex
            ' Any error ends the whole run from here. Rows that were updated before the error keep
            ' their new values.
            MsgBox("There was an error that occured while trying to fix dates. Description: " & ex.Message & vbNewLine & ex.StackTrace)
        Finally
            ' This covers the early exit and the error path. The State check avoids closing a
            ' recordset that was already closed before Exit Sub.
            If (rsResults Is Nothing) = False Then
                If rsResults.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    rsResults.Close()
                End If
                rsResults = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows an example of the two-digit-year pivot: LowYear is the current two-digit year plus the
    ''' cutoff. If the year part is 20 and the cutoff is 5, the label reads "25 = 2025, 26 = 1926".
    ''' </summary>
    Private Sub txtFixDates_YearCutoff_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txtFixDates_YearCutoff.ValueChanged
        Dim LowYear As Integer = CInt(Format(Now.Date, "yy")) + Convert.ToDouble(txtFixDates_YearCutoff.Value)
        Dim HighYear As Integer = LowYear + 1

        Label41.Text = "IE: " & LowYear.ToString("00") & " = " & Fix2DigitYear(LowYear) & ", " & HighYear.ToString("00") & " = " & Fix2DigitYear(HighYear)
    End Sub

    ''' <summary>
    ''' A value above the current two-digit year plus txtFixDates_YearCutoff maps to 19xx, and any
    ''' value at or below it maps to 20xx. With a pivot of 30, 30 gives 2030 and 31 gives 1931. The
    ''' pivot is recomputed on each call, so it follows the clock and the control's current value.
    ''' </summary>
    Private Function Fix2DigitYear(ByVal InValue As Integer) As Integer
        If InValue > CInt(CInt(Format(Now.Date, "yy")) + Convert.ToDouble(txtFixDates_YearCutoff.Value)) Then
            Return InValue + 1900
        Else
            Return InValue + 2000
        End If
    End Function

    ''' <summary>
    ''' Chooses task 7, lets ComputePanels lay out the wizard for that id, and allows moving to the
    ''' next step.
    ''' </summary>
    Private Sub optFindDupDocs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFindDupDocs.CheckedChanged
        intCurrentTaskID = 7
        ComputePanels()
        cmdNext.Enabled = True
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    ''' <summary>
    ''' Chooses task 8 in the same way as the other task options.
    ''' </summary>
    Private Sub optMoveImageFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMoveImageFiles.CheckedChanged
        intCurrentTaskID = 8
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Removes the selected root path from the list used by the missing-image scan. The Remove
    ''' button is disabled again until another path is selected.
    ''' </summary>
    Private Sub cmdMissingImages_RemovePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMissingImages_RemovePath.Click

        If lstMissingImages_Paths.SelectedItem Is Nothing Then
            'Do nothing
        Else
            lstMissingImages_Paths.Items.RemoveAt(lstMissingImages_Paths.SelectedIndex)
            cmdMissingImages_RemovePath.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Keeps the Remove button enabled only while a path is selected.
    ''' </summary>
    Private Sub lstMissingImages_Paths_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMissingImages_Paths.SelectedIndexChanged
        If lstMissingImages_Paths.SelectedItem Is Nothing Then
            cmdMissingImages_RemovePath.Enabled = False
        Else
            cmdMissingImages_RemovePath.Enabled = True
        End If

    End Sub

    Private Sub cmdMissingImages_AddPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMissingImages_AddPath.Click

        ' Entries shorter than two characters are ignored.
        If txtFindMissingImages_RootPath.TextLength < 2 Then
            Exit Sub
        End If

        ' A trailing backslash is appended, so "D:\img" and "D:\img\" end up as the same list
        ' entry. Items.Contains compares strings exactly, so paths that differ only in letter case
        ' are both added.
        If txtFindMissingImages_RootPath.Text.EndsWith("\") = False Then
            txtFindMissingImages_RootPath.Text = txtFindMissingImages_RootPath.Text & "\"
        End If

        If lstMissingImages_Paths.Items.Contains(txtFindMissingImages_RootPath.Text) = False Then
            lstMissingImages_Paths.Items.Add(txtFindMissingImages_RootPath.Text)
            ' Focus returns to the text box with its text selected, so the next root can be typed
            ' straight over the last one.
            txtFindMissingImages_RootPath.Focus()
            txtFindMissingImages_RootPath.SelectAll()
        End If


    End Sub

    ''' <summary>
    ''' Task 2: walks the page rows (ae_dl, or ae_dlsd when there is no ae_dl) of the chosen
    ''' application, or of all of them, and lists each page whose file is missing, or can't be
    ''' opened when optMissingImages_OpenFiles is ticked. The file is looked for under the page's
    ''' ae_paths root, or under each root of lstMissingImages_Paths when optFindMissingImages_UseAX is
    ''' ticked. While it runs the button reads Cancel, and a click stops it at the next page.
    ''' </summary>
    Private Sub cmdFindMissingImages_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFindMissingImages_Start.Click
        ' A second click arrives through the Application.DoEvents call inside the running loop.
        ' The click only clears the flag, and the loop sees the change at its next test.
        If IsRunningMissingImages Then
            IsRunningMissingImages = False
            Exit Sub
        End If
        IsRunningMissingImages = True
        cmdFindMissingImages_Start.Text = "Cancel"
        ' Wizard navigation is locked so that the panels can't change while the scan is using
        ' them.
        cmdNext.Enabled = False
        cmdBack.Enabled = False
        cmdNewTask.Enabled = False
        Me.Cursor = Cursors.AppStarting
        lstMissingImages.Items.Clear()
        pbFindMissingImages.Visible = True

        Dim AppNames As New List(Of String)
        ' The counters and the result list carry across applications, so the totals cover every
        ' scanned application.
        If optDoAllApps.Checked Then AppNames.AddRange(colAppNames.AllKeys) Else AppNames.Add(txtApplication.Text)
        Dim lngChecked As Long = 0
        For Each AppName As String In AppNames
            If Not IsRunningMissingImages Then Exit For
            Dim DlTable As String = "ae_dl" & colAppNames.Item(AppName)
            Dim rsPages As ADODB.Recordset
            Try
                rsPages = _AdoCon.Execute("select count(*) from " & DlTable)
            Catch ex As Exception
                Try
                    DlTable = "ae_dlsd" & colAppNames.Item(AppName)
                    rsPages = _AdoCon.Execute("select count(*) from " & DlTable)
                Catch ex2 As Exception
                    ' When neither page table answers, a row holding only the application name and
                    ' the error is added, and the scan goes on to the next application. This row
                    ' also counts toward the "missing" total.
                    lstMissingImages.Items.Add(New ListViewItem(New String() {AppName, "", "", "", "", "Could not locate the DL table: " & ex2.Message}))
                    Continue For
                End Try
            End Try
            pbFindMissingImages.Value = 0
            ' The extra 1 keeps Maximum above 0 for an empty table, and it leaves room for one
            ' Value step per row without going past Maximum.
            pbFindMissingImages.Maximum = CInt(rsPages.Fields(0).Value) + 1
            rsPages.Close()

            ' Pages are read in document, page and version order, so the result list follows that
            ' order.
            rsPages = _AdoCon.Execute("select * from " & DlTable & " order by docid,pagenum,pagever")
            Do While rsPages.EOF = False And IsRunningMissingImages
                Dim Roots As New List(Of String)
                ' With optFindMissingImages_UseAX ticked, every listed root is tried in list
                ' order. If the list is empty, there are no roots to try and the page is reported
                ' as "File not found" with an empty path.
                If optFindMissingImages_UseAX.Checked Then
                    For Each Root As String In lstMissingImages_Paths.Items
                        Roots.Add(Root)
                    Next
                Else
                    Roots.Add(PathsById(rsPages.Fields("pathid").Value.ToString))
                End If
                ' ErrorText starts as "File not found" and is cleared only when a file exists at
                ' some root. The search stops at the first root holding the file, even when that
                ' file then fails to open.
                Dim FilePath As String = ""
                Dim ErrorText As String = "File not found"
                Try
                    For Each Root As String In Roots
                        FilePath = GetObjectPath(Root, AppName, CInt(rsPages.Fields("objectid").Value))
                        If IO.File.Exists(FilePath) Then
                            ErrorText = ""
                            If optMissingImages_OpenFiles.Checked Then
                                Try
                                    ' The whole file is read only to prove that it can be opened,
                                    ' so very large images cost memory and time in proportion to
                                    ' their size.
                                    IO.File.ReadAllBytes(FilePath)
                                Catch ex As Exception
                                    ErrorText = ex.Message
                                End Try
                            End If
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    ' Errors from GetObjectPath, or from converting objectid, become that page's
                    ' error text instead of ending the scan. The lookup in PathsById sits outside
                    ' this Try.
                    ErrorText = ex.Message
                End Try
                If ErrorText <> "" Then
                    ' The columns are application, docid, pagenum, pagever, the path that was
                    ' tried, and the error. When no root held the file, the path is the one built
                    ' from the last root.
                    lstMissingImages.Items.Add(New ListViewItem(New String() {AppName, rsPages.Fields("docid").Value.ToString, rsPages.Fields("pagenum").Value.ToString, rsPages.Fields("pagever").Value.ToString, FilePath, ErrorText}))
                End If
                lngChecked += 1
                pbFindMissingImages.Value += 1
                ' The "missing" figure is the full size of the list, so it includes DL-table error
                ' rows and rows from earlier applications.
                lblMissingImages_ProgLabel2.Text = AppName & ": " & lngChecked.ToString("#,##0") & " pages checked, " & lstMissingImages.Items.Count.ToString("#,##0") & " missing"
                Application.DoEvents()
                rsPages.MoveNext()
            Loop
            rsPages.Close()
        Next

        ' The same reset and summary run whether the scan finished or was canceled.
        IsRunningMissingImages = False
        cmdFindMissingImages_Start.Text = "Start"
        cmdNext.Enabled = True
        cmdBack.Enabled = True
        cmdNewTask.Enabled = True
        Me.Cursor = Cursors.Default
        pbFindMissingImages.Visible = False
        MsgBox("The check is complete. " & lngChecked.ToString("#,##0") & " pages were checked and " & lstMissingImages.Items.Count.ToString("#,##0") & " missing or unreadable images were found.")
    End Sub

    ''' <summary>
    ''' When all applications are chosen, the application box is not needed and the wizard may go
    ''' on. Unticking locks Next until an application is chosen.
    ''' </summary>
    Private Sub optWantsToDoAllApps_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDoAllApps.CheckedChanged
        If optDoAllApps.Checked = True Then
            txtApplication.Enabled = False
            cmdNext.Enabled = True
        Else
            txtApplication.Enabled = True
            cmdNext.Enabled = False
        End If
    End Sub


    Private Sub optListDuplicatedIndexes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optListDuplicatedIndexes.CheckedChanged
        ' A task of its own (not coded), not task 4, the delete by document ID.
        intCurrentTaskID = 9
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' Chooses task 16, the file-date update below.
    ''' </summary>
    Private Sub optUpdateFieldWithFileDate_CheckedChanged(sender As Object, e As System.EventArgs) Handles optUpdateFieldWithFileDate.CheckedChanged
        intCurrentTaskID = 16
        ComputePanels()
        cmdNext.Enabled = True
    End Sub

    ''' <summary>
    ''' The button's caption carries the state of this handler: "Start" begins a run, "Cancel" turns
    ''' into "Canceling" and clears the run flag, and clicks on "Canceling" are ignored until the
    ''' loop ends and the caption goes back to "Start". Each ae_dt row gets a date taken from its
    ''' page files, and that date is written into the field chosen in lstField.
    ''' </summary>
    Private Sub cmdStartUpdateFieldWithFileDate_Click(sender As Object, e As System.EventArgs) Handles cmdStartUpdateFieldWithFileDate.Click
        If cmdStartUpdateFieldWithFileDate.Text = "Cancel" Then
            cmdStartUpdateFieldWithFileDate.Text = "Canceling"
            IsRunningFileDateImporter = False
            Exit Sub
        End If

        If cmdStartUpdateFieldWithFileDate.Text = "Canceling" Then
            'Don't let user starting processing again until it has finished canceling. 
            Exit Sub
        End If

        IsRunningFileDateImporter = True
        cmdStartUpdateFieldWithFileDate.Text = "Cancel"
        cmdBack.Enabled = False
        cmdNewTask.Enabled = False
        cmdNext.Enabled = False
        Me.Cursor = Cursors.AppStarting
        Label46.Visible = True
        lblProgress_UpdateWithFileDate.Visible = True
        pbUpdateFieldWithFileDate.Visible = True
        lblProgress_UpdateWithFileDate.Text = "Getting document records"
        Application.DoEvents()

        Dim rsHitList As ADODB.Recordset
        Dim rsPages As ADODB.Recordset
        Dim strAppName As String = txtApplication.Text
        Dim blnDlSplit As Boolean = False
        ' 0 means the earlier of the creation and last-write times, 1 means the last-write time,
        ' and 2 means the creation time.
        Dim shUseDateType As Int16 = 0
        Dim intFieldId As Integer = modMain.colFieldNames.Item(lstField.Text)
        Dim lngOverallCount As Long = 0
        Dim lngObjectId As Integer

        If optGetFileDate_EarliestDate.Checked Then
            shUseDateType = 0
        ElseIf optGetFileDate_Modified.Checked Then
            shUseDateType = 1
        Else
            shUseDateType = 2
        End If

        Dim AppId As String = modMain.colAppNames.Item(strAppName)
        ' Only file dates later than 1 January 1900 are written. A FileDate still at Nothing,
        ' which is Date.MinValue, is logged instead.
        Dim dtDefault As Date = New DateTime(1900, 1, 1)

        ' A log file is opened for each run, named with the application and a timestamp, and it is
        ' closed at FinishProcessing.
        Dim strUpdateIndexLogFile As String = Application.StartupPath & "\log_updatefieldwithfiledate_" & strAppName & "." & Format(Now, "MM-dd-yy hh-mm-ss tt") & ".log"
        Dim UpdateIndexLoggingFile As Integer = FreeFile()
        FileOpen(UpdateIndexLoggingFile, strUpdateIndexLogFile, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)

        ' The count query only tests which page table exists. blnDlSplit then steers every later
        ' page query to ae_dlsd. If neither table exists, the flag is cleared, so the end of the
        ' run shows the canceled message.
        Try
            rsPages = _AdoCon.Execute("select count(*) from ae_dl" & AppId.ToString)
        Catch ex As Exception
            Try
                rsPages = _AdoCon.Execute("select count(*) from ae_dlsd" & AppId.ToString)
                blnDlSplit = True
            Catch ex2 As Exception
                MsgBox("Could not locate the DL table for application [" & strAppName & "]. Can not scan this application")
                IsRunningFileDateImporter = False
                GoTo FinishProcessing
            End Try
        End Try

        rsPages.Close()
        rsPages = Nothing

        rsHitList = _AdoCon.Execute("select count(*) from ae_dt" & AppId.ToString)

        If rsHitList.EOF Then
            MsgBox("There are no documents stored in the selected application.")
            FileClose(UpdateIndexLoggingFile)
            rsHitList.Close()
            rsHitList = Nothing
            GoTo FinishProcessing
        End If

        pbUpdateFieldWithFileDate.Value = 0
        ' The document count sizes the progress bar, which advances by one for every ae_dt row,
        ' including rows that are skipped.
        pbUpdateFieldWithFileDate.Maximum = Integer.Parse(rsHitList.Fields(0).Value)
        rsHitList.Close()
        rsHitList = _AdoCon.Execute("select * from ae_dt" & AppId.ToString)

        lblProgress_UpdateWithFileDate.Text = "Starting processing of results"
        Application.DoEvents()

        ' The loop stops at the end of the rows, when the Cancel click clears the flag, or when
        ' the user picks Cancel in the error prompt.
        Do While rsHitList.EOF = False And IsRunningFileDateImporter
            Label46.Text = "Getting next record."
            Application.DoEvents()

            ' With only-blank ticked, a field that is non-null and non-empty is left alone.
            ' AndAlso makes sure that a DBNull value is never compared with "".
            If optGetFileDate_OnlyBlankValues.Checked = True AndAlso IsDBNull(rsHitList.Fields("field" & intFieldId.ToString).Value) = False AndAlso rsHitList.Fields("field" & intFieldId.ToString).Value <> "" Then
                'Do nothing the field alredy is populated
            Else
                Try
                    Dim dtLastWriteTimeUTC As Date
                    Dim dtLastCreateTimeUTC As Date
                    Dim FileDate As Date
                    Dim FullFilePath As String

                    ' First-page mode uses the first row of the document's pages sorted by
                    ' pagenum. If a document has no pages, reading Fields at EOF throws and the
                    ' error handler below takes over.
                    If optGetFileDate_FirstPage.Checked Then
                        If blnDlSplit Then
                            rsPages = _AdoCon.Execute("select * from ae_dlsd" & AppId.ToString & " where docid=" & rsHitList.Fields("docid").Value.ToString & " order by pagenum")
                        Else
                            rsPages = _AdoCon.Execute("select * from ae_dl" & AppId.ToString & " where docid=" & rsHitList.Fields("docid").Value.ToString & " order by pagenum")
                        End If

                        lngObjectId = rsPages.Fields("objectid").Value

                        Label46.Text = "Getting file information."
                        Application.DoEvents()
                        FullFilePath = FindObject(rsPages.Fields("pathid").Value, strAppName, lngObjectId)
                        ' For a file that does not exist, FileInfo reports 1601-01-01 UTC for both
                        ' times instead of throwing.
                        Dim FileInfo As New IO.FileInfo(FullFilePath)
                        dtLastCreateTimeUTC = FileInfo.CreationTimeUtc
                        dtLastWriteTimeUTC = FileInfo.LastWriteTimeUtc
                        FileInfo = Nothing

                        ' In earliest mode, a file that was copied later than it was last written
                        ' has a creation time after its write time, so the write time is used.
                        Select Case shUseDateType
                            Case 0
                                If dtLastCreateTimeUTC < dtLastWriteTimeUTC Then
                                    FileDate = modTimeHelpers.UTCtoLocal(dtLastCreateTimeUTC)
                                Else
                                    FileDate = modTimeHelpers.UTCtoLocal(dtLastWriteTimeUTC)
                                End If
                            Case 1
                                FileDate = modTimeHelpers.UTCtoLocal(dtLastWriteTimeUTC)
                            Case 2
                                FileDate = modTimeHelpers.UTCtoLocal(dtLastCreateTimeUTC)
                        End Select

                        rsPages.Close()
                        rsPages = Nothing

                    Else
                        ' Last-page mode is the same as first-page mode, except that the pages are
                        ' sorted descending, so the first row is the highest page number.
                        If optGetFileDate_LastPage.Checked = True Then
                            If blnDlSplit Then
                                rsPages = _AdoCon.Execute("select * from ae_dlsd" & AppId.ToString & " where docid=" & rsHitList.Fields("docid").Value.ToString & " order by pagenum DESC")
                            Else
                                rsPages = _AdoCon.Execute("select * from ae_dl" & AppId.ToString & " where docid=" & rsHitList.Fields("docid").Value.ToString & " order by pagenum DESC")
                            End If

                            lngObjectId = rsPages.Fields("objectid").Value

                            Label46.Text = "Getting file information."
                            Application.DoEvents()
                            FullFilePath = FindObject(rsPages.Fields("pathid").Value, strAppName, lngObjectId)
                            Dim FileInfo As New IO.FileInfo(FullFilePath)
                            dtLastCreateTimeUTC = FileInfo.CreationTimeUtc
                            dtLastWriteTimeUTC = FileInfo.LastWriteTimeUtc
                            FileInfo = Nothing

                            Select Case shUseDateType
                                Case 0
                                    If dtLastCreateTimeUTC < dtLastWriteTimeUTC Then
                                        FileDate = modTimeHelpers.UTCtoLocal(dtLastCreateTimeUTC)
                                    Else
                                        FileDate = modTimeHelpers.UTCtoLocal(dtLastWriteTimeUTC)
                                    End If
                                Case 1
                                    FileDate = modTimeHelpers.UTCtoLocal(dtLastWriteTimeUTC)
                                Case 2
                                    FileDate = modTimeHelpers.UTCtoLocal(dtLastCreateTimeUTC)
                            End Select

                            rsPages.Close()
                            rsPages = Nothing
                        Else

                            ' Earliest-date mode visits every page of the document and keeps the
                            ' earliest date found. A repeated objectid is skipped only when it
                            ' comes right after the same one, so objects 5, 5, 7 need two file
                            ' lookups and 5, 7, 5 need three.
                            If blnDlSplit Then

                                rsPages = _AdoCon.Execute("select * from ae_dlsd" & AppId.ToString & " where docid=" & rsHitList.Fields("docid").Value.ToString)
                            Else

                                rsPages = _AdoCon.Execute("select * from ae_dl" & AppId.ToString & " where docid=" & rsHitList.Fields("docid").Value.ToString)
                            End If


                            ' If the document has no pages, FileDate stays at Date.MinValue and
                            ' fails the 1900 test below, so the document is logged rather than
                            ' updated.
                            FileDate = Nothing
                            ' Date.MaxValue marks that no date has been found yet, and FileDate is
                            ' replaced only once a page has supplied a real date.
                            Dim lngEarliestFileDate As Date = Date.MaxValue
                            Dim intLastObjectId As Integer = 0

                            Do While rsPages.EOF = False
                                lngObjectId = rsPages.Fields("objectid").Value
                                If lngObjectId <> intLastObjectId Then
                                    Label46.Text = "Getting file information."
                                    Application.DoEvents()
                                    FullFilePath = FindObject(rsPages.Fields("pathid").Value, strAppName, lngObjectId)
                                    Dim FileInfo As New IO.FileInfo(FullFilePath)
                                    dtLastCreateTimeUTC = FileInfo.CreationTimeUtc
                                    dtLastWriteTimeUTC = FileInfo.LastWriteTimeUtc
                                    FileInfo = Nothing

                                    Select Case shUseDateType
                                        Case 0
                                            If dtLastCreateTimeUTC < dtLastWriteTimeUTC Then
                                                FileDate = modTimeHelpers.UTCtoLocal(dtLastCreateTimeUTC)
                                            Else
                                                FileDate = modTimeHelpers.UTCtoLocal(dtLastWriteTimeUTC)
                                            End If
                                        Case 1
                                            FileDate = modTimeHelpers.UTCtoLocal(dtLastWriteTimeUTC)
                                        Case 2
                                            FileDate = modTimeHelpers.UTCtoLocal(dtLastCreateTimeUTC)
                                    End Select
                                    If FileDate < lngEarliestFileDate Then lngEarliestFileDate = FileDate
                                    intLastObjectId = lngObjectId
                                End If
                                rsPages.MoveNext()
                            Loop

                            If lngEarliestFileDate < Date.MaxValue Then FileDate = lngEarliestFileDate

                            rsPages.Close()
                            rsPages = Nothing
                        End If
                    End If

                    ' The update is matched on docid alone, so it overwrites whatever the field
                    ' holds when only-blank is unticked.
                    If FileDate > dtDefault Then
                        Label46.Text = "Updating record."
                        Application.DoEvents()

                        If AdoIsAccess Then
                            _AdoCon.Execute("update ae_dt" & AppId.ToString & " set " & "field" & intFieldId.ToString & "=#" & Format(FileDate, "yyyy-MM-dd") & "# where docid=" & rsHitList.Fields("docid").Value.ToString)
                        Else
                            _AdoCon.Execute("update ae_dt" & AppId.ToString & " set " & "field" & intFieldId.ToString & "='" & Format(FileDate, "yyyy-MM-dd") & "' where docid=" & rsHitList.Fields("docid").Value.ToString)
                        End If
                        lngOverallCount += 1
                    Else
                        modLogging.LogEvent("Did not update file date index value for file [" & FullFilePath & "]. Date returned was [" & FileDate.ToString & "] which appears to be an invalid date.", modLogging.LogLevel.Standard)
                    End If
                Catch ex As Exception
                    modLogging.LogEvent("Failed to update document ID " & rsHitList.Fields("docid").Value.ToString & " with file date. Error = " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
                    ' When the user picks Cancel here, the loop ends but the run flag is still
                    ' set, so the completion message shows instead of the canceled one.
                    If MsgBox("Failed to update document ID " & rsHitList.Fields("docid").Value.ToString & " with file date. Error = " & ex.Message, MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then Exit Do
                End Try
            End If
            rsHitList.MoveNext()
            ' The bar advances for every document row, whether it was updated, skipped or failed.
            pbUpdateFieldWithFileDate.Value += 1
            lblProgress_UpdateWithFileDate.Text = pbUpdateFieldWithFileDate.Value.ToString("#,##0") & " records processed - " & lngOverallCount.ToString("#,##0") & " records updated."
            Application.DoEvents()
        Loop

FinishProcessing:
        FileClose(UpdateIndexLoggingFile)

        cmdStartUpdateFieldWithFileDate.Text = "Start"
        cmdBack.Enabled = True
        cmdNewTask.Enabled = True
        cmdNext.Enabled = True
        Me.Cursor = Cursors.Default

        ' The flag is false here only if the Cancel click cleared it or no page table was found,
        ' so this picks the completed or canceled message.
        If IsRunningFileDateImporter Then
            MsgBox("The update of your index field [" & lstField.Text & "] with the file date has completed. " & lngOverallCount.ToString("#,##0") & " documents have been modified")
        Else
            MsgBox("The update of your index field [" & lstField.Text & "] with the file date has been canceled. " & lngOverallCount.ToString("#,##0") & " documents have been modified")
        End If

        Label46.Visible = False
        lblProgress_UpdateWithFileDate.Visible = False
        pbUpdateFieldWithFileDate.Visible = False
        ' Clearing the flag leaves the next click free to start a new run.
        IsRunningFileDateImporter = False
    End Sub

    Function FindObject(PathId As Int16, AppName As String, ObjectID As String) As String
        Dim Result As String = ""
        If optUpdateIndexByFileDate_UseDx.Checked Then
            If lstUpdateIndexByFileDate_SearchPaths.Items.Count > 0 Then
            End If
        Else
            ' The page's root folder is looked up in PathsById by pathid, and GetObjectPath builds
            ' the object's file path from that root, the application name and the object ID.
            Result = GetObjectPath(PathsById(PathId.ToString), AppName, ObjectID)
        End If

        Return Result

    End Function
End Class
