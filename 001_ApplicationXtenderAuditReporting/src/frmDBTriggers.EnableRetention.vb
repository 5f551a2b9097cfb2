Imports System.Xml.XPath
Imports System.IO.Path
Imports ADODB
Imports System.Reflection.Assembly


Partial Public Class frmDBTriggers
    Inherits System.Windows.Forms.Form
#Region "Methods"
    ''' <summary>
    ''' Sends each statement separately on _AdoCon and starts no transaction here, so a failure
    ''' partway leaves the earlier changes in place unless a revert branch undoes them. Any
    ''' exception that no inner handler catches, such as a failed count query or an uneven count,
    ''' ends in the outer catch, which only shows a message and rolls nothing back.
    ''' </summary>
    Private Sub EnableRetentionOnApp(ByVal AppId As Integer)
        Try
            Dim sql As String
            Dim rs As Recordset
            ' These hold the row counts of ae_dl and ae_dlsd after the copy; they must be equal
            ' before the old table is renamed.
            Dim OrigRecCount As Long = 0
            Dim NewRecCount As Long
            ' Checked once at the start. On SQL Server an existing ae_dlsd table only skips the
            ' create and index steps, and the copy still runs into it. On Oracle an existing table
            ' skips every step.
            Dim TableExists As Boolean = DoesTableExist("ae_dlsd" & AppId.ToString)
            ' Starts as the flags value read from ae_apps, gets the extra bits ORed in, and is
            ' written back by the final update.
            Dim appflags As Long
            ' Only the SQL Server and Oracle cases do any work; any other DBType falls through,
            ' and the method returns without changing anything.
            Select Case Me.DBType
                Case modMain.DBTypes.SQL
                    If Not TableExists Then
' Retry in the create prompt below jumps back here and builds the same CREATE statement again from
' the start.
Create:
                        'create the table
                        sql = "CREATE TABLE [ae_dlsd" & AppId.ToString & "]("
                        ' Column order matters, because the copy step inserts with a positional
                        ' SELECT and no column list, so this order must match that SELECT list.
                        sql &= " [docid] [int] NULL,"
                        sql &= " [pagenum] [int] NULL,"
                        sql &= " [subpagenum] [smallint] NULL,"
                        sql &= " [pagever] [tinyint] NULL,"
                        sql &= " [objectid] [int] NULL,"
                        sql &= " [pathid] [smallint] NULL,"
                        sql &= " [clipid] [varchar](82) NULL,"
                        sql &= " [filets] [varchar](16) NULL,"
                        sql &= " [annote] [smallint] NULL,"
                        sql &= " [formatid] [int] NULL,"
                        sql &= " [annoteid] [int] NULL,"
                        sql &= " [data1] [int] NULL,"
                        sql &= " [data2] [int] NULL,"
                        sql &= " [data3] [int] NULL,"
                        sql &= " [ftoffset] [int] NULL,"
                        sql &= " [ftcount] [int] NULL"
                        sql &= ") ON [PRIMARY]"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            ' Every failure is logged with the SQL text, the message and the stack
                            ' trace at LogLevel.Standard before the user is prompted.
                            LogEvent("Error occured creating AE_DLSD table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                            ' Abort returns with nothing created, and Retry rebuilds the
                            ' statement. Ignore leaves the Select and continues with the indexes.
                            Select Case MsgBox("An error occured creating table [AE_DLSD]. Description='" & Ex.Message & "'. Would you like to revert change?", MsgBoxStyle.AbortRetryIgnore)
                                Case MsgBoxResult.Abort
                                    Exit Sub
                                Case MsgBoxResult.Retry
                                    GoTo Create
                            End Select
                        End Try

                        'add indexes 
                        sql = " CREATE NONCLUSTERED INDEX [index1] ON [ae_dlsd" & AppId.ToString & "] "
                        sql &= " ("
                        sql &= " [pathid] ASC,"
                        sql &= " [objectid] ASC"
                        sql &= " )WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]"
                        ' Index failures are only logged, with no prompt, so the table can end up
                        ' with fewer than the four indexes and the method still goes on.
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured creating index [index1] on AE_DLSD table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
                        sql = " CREATE NONCLUSTERED INDEX [index2] ON [ae_dlsd" & AppId.ToString & "] "
                        sql &= "("
                        sql &= vbTab & "[clipid] ASC"
                        sql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured creating [index2] on AE_DLSD table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
                        sql = " CREATE NONCLUSTERED INDEX [index3] ON [ae_dlsd" & AppId.ToString & "] "
                        sql &= " ("
                        sql &= " [filets] ASC"
                        sql &= " )WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured creating [index3] on AE_DLSD table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
                        ' docid gets the one clustered index, so rows are stored in docid order;
                        ' the other three indexes are nonclustered.
                        sql = "CREATE CLUSTERED INDEX [primeind] ON [ae_dlsd" & AppId.ToString & "] "
                        sql &= "("
                        sql &= " [docid] ASC"
                        sql &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, SORT_IN_TEMPDB = OFF, IGNORE_DUP_KEY = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured creating [primeind] on table AE_DLSD. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
                    End If
' This sits outside the If, so the copy runs whether the table was just created or already
' existed.
Copy:
                    'copy data
                    sql = "insert into ae_dlsd" & AppId.ToString
                    sql &= " select docid,pagenum,subpagenum,pagever,objectid,pathid,"
                    sql &= "'SRM://' as ClipId,'' as Filets,"
                    sql &= "annote,formatid,annoteid,data1,data2,data3,ftoffset,ftcount "
                    sql &= "from ae_dl" & AppId.ToString
                    Try
                        _AdoCon.Execute(sql)
                    Catch Ex As Exception
                        LogEvent("Error occured moving records from AE_DL table to AE_DLSD table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        ' Abort drops the new table and returns with ae_dl untouched, and Retry
                        ' jumps back to Copy and runs the same INSERT again. Ignore goes on to the
                        ' count check.
                        Select Case MsgBox("An error occured while moving data from [AE_DL] table to [AE_DLSD] table. Description='" & Ex.Message & "'. Would you like to revert change?", MsgBoxStyle.AbortRetryIgnore)
                            Case MsgBoxResult.Abort
                                sql = "drop table [ae_dlsd" & AppId.ToString & "]"
                                Try
                                    _AdoCon.Execute(sql)
                                Catch ex4 As Exception
                                    LogEvent("Error occured dropping DLSD table after failure to move records from DL table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex4.Message & vbCrLf & "Stack: " & ex4.StackTrace, LogLevel.Standard)
                                End Try
                                Exit Sub
                            Case MsgBoxResult.Retry
                                GoTo Copy
                        End Select
                    End Try

                    'make sure all the data was copied
                    sql = "select count(*) from ae_dl" & AppId.ToString
                    ' The counts are read outside any Try, so a failed query goes straight to the
                    ' outer handler with ae_dlsd left in place and ae_dl not yet renamed.
                    rs = _AdoCon.Execute(sql)
                    OrigRecCount = Long.Parse(rs.Fields(0).Value)
                    rs.Close()

                    sql = "select count(*) from ae_dlsd" & AppId.ToString
                    rs = _AdoCon.Execute(sql)
                    NewRecCount = Long.Parse(rs.Fields(0).Value)
                    rs.Close()
                    ' An uneven count throws before anything is renamed, so ae_dl stays in use and
                    ' the filled ae_dlsd is left behind. For example, 1000 rows in ae_dl against
                    ' 1020 in an ae_dlsd that already held 20 reports 1,000 and 1,020 in the #,##0
                    ' format.
                    If OrigRecCount <> NewRecCount Then Throw New Exception("Uneven record count occured during copy of AE_DL table to AE_DLSD. Expected record count of " & OrigRecCount.ToString("#,##0") & " but got result count of " & NewRecCount.ToString("#,##0"))

' The backup name is the table name plus the current date as yy-MM-dd, so a second run on the same
' day would clash with the first backup; dropping that backup first clears the name for the
' rename. The date is recomputed from Now at each use, so the names only match while the date
' stays the same.
Drop:
                    'drop an existing backup of ae_dl from the same day
                    'not removing OLD-ae_dl tables. Will require manual intervention before opening app under AX
                    If DoesTableExist("OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd")) Then
                        ' Brackets are needed here because the backup name contains hyphens.
                        sql = "drop table [OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "]"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured dropping old backup of AE_DL table [OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "]" & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                            ' Abort drops only ae_dlsd, since ae_dl has not been renamed yet, and
                            ' Retry jumps back to Drop and runs the check and drop again. Ignore
                            ' continues to the rename.
                            Select Case MsgBox("An error occured while dropping old backup of AE_DL table [OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "]. Description='" & Ex.Message & "'. Would you like to revert change?", MsgBoxStyle.AbortRetryIgnore)
                                Case MsgBoxResult.Abort
                                    sql = "drop table [ae_dlsd" & AppId.ToString & "]"
                                    Try
                                        _AdoCon.Execute(sql)
                                    Catch ex3 As Exception
                                        LogEvent("Error occured dropping DL table after failure to move records from DLSD table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex3.Message & vbCrLf & "Stack: " & ex3.StackTrace, LogLevel.Standard)
                                    End Try
                                    Exit Sub
                                Case MsgBoxResult.Retry
                                    GoTo Drop
                            End Select
                        End Try
                    End If

' For AppId 12, ae_dl12 becomes OLD-ae_dl12- followed by the current yy-MM-dd. The new name goes
' to sp_rename as a quoted string because of the hyphens.
Rename:
                    'rename old ae_dl to its backup name
                    sql = "sp_rename ae_dl" & AppId.ToString & ", 'OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "'"
                    Try
                        _AdoCon.Execute(sql)
                    Catch Ex As Exception
                        LogEvent("Error occured renaming AE_DL table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        ' Abort drops ae_dlsd and also issues a drop of the dated backup name,
                        ' then returns, and Retry repeats the rename. Ignore goes on to read the
                        ' flags.
                        Select Case MsgBox("An error occured while renaming table [AE_DL] to [OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "]. Description='" & Ex.Message & "'. Would you like to revert change?", MsgBoxStyle.AbortRetryIgnore)
                            Case MsgBoxResult.Abort
                                sql = "drop table [ae_dlsd" & AppId.ToString & "]"
                                Try
                                    _AdoCon.Execute(sql)
                                Catch ex2 As Exception
                                    LogEvent("Error occured dropping DLSD table after failure to rename AE_DL table with backup name. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex2.Message & vbCrLf & "Stack: " & ex2.StackTrace, LogLevel.Standard)
                                End Try
                                sql = "drop table [OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "]"
                                Try
                                    _AdoCon.Execute(sql)
                                Catch ex2 As Exception
                                    LogEvent("Error occured dropping backup DL table after failure to rename AE_DL table with backup name. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex2.Message & vbCrLf & "Stack: " & ex2.StackTrace, LogLevel.Standard)
                                End Try
                                Exit Sub
                            Case MsgBoxResult.Retry
                                GoTo Rename
                        End Select
                    End Try

                    ' The flags are read after the rename, so the failure path below has to undo
                    ' the rename as well as drop the new table.
                    sql = "select flags from ae_apps where appid=" & AppId.ToString
                    Try
                        rs = _AdoCon.Execute(sql)
                        ' This expects a matching ae_apps row; when none matches, the recordset is
                        ' at EOF, reading the field raises an error, and the catch runs.
                        appflags = rs.Fields(0).Value
                        ' The added bits depend on _DbVersion.Major: from 8 up they are 69632 (the
                        ' 4096 bit plus 65536), and below 8 only 4096. For example, flags 3
                        ' becomes 69635 at major version 8 and 4099 at 7. Or keeps any bit already
                        ' set, so a value that already has them comes out unchanged.
                        If _DbVersion.Major >= 8 Then
                            appflags = appflags Or 69632
                        Else
                            appflags = appflags Or 4096
                        End If
                    Catch ex1 As Exception
                        LogEvent("Error occured getting app flags. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex1.Message & vbCrLf & "Stack: " & ex1.StackTrace, LogLevel.Standard)
                        ' A failure to read the flags gives no prompt. The new table is dropped and
                        ' the original table gets its name back, then the error is rethrown to the
                        ' outer handler.
                        sql = "drop table [ae_dlsd" & AppId.ToString & "]"
                        Try
                            _AdoCon.Execute(sql)
                        Catch ex2 As Exception
                            LogEvent("Error occured dropping DLSD table after failure to rename AE_DL table with backup name. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex2.Message & vbCrLf & "Stack: " & ex2.StackTrace, LogLevel.Standard)
                        End Try
                        sql = "sp_rename '[OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "]', 'ae_dl" & AppId.ToString & "'"
                        Try
                            _AdoCon.Execute(sql)
                        Catch ex2 As Exception
                            LogEvent("Error occured restoring name of AE_DL table after failure to get app flags. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex2.Message & vbCrLf & "Stack: " & ex2.StackTrace, LogLevel.Standard)
                        End Try
                        Throw New Exception("Exception occured getting application flags. " & "Description=" & ex1.Message)
                    Finally
                        ' When Execute fails, rs can still point at the count query's recordset,
                        ' which is already closed, so the State check keeps it from being closed
                        ' twice.
                        If Not rs Is Nothing Then
                            If rs.State <> ObjectStateEnum.adStateClosed Then rs.Close()
                            rs = Nothing
                        End If
                    End Try

' Retry in the prompt below jumps back here, and appflags still holds the computed value, so the
' retry sends the same UPDATE.
UpdateApp:
                    ' dlname and flags change in a single UPDATE, so ae_apps never gets one of the
                    ' two without the other.
                    sql = "update ae_apps set dlname='ae_dlsd" & AppId.ToString & "', flags=" & appflags.ToString & " where appid=" & AppId.ToString
                    Try
                        _AdoCon.Execute(sql)
                    Catch Ex As Exception
                        LogEvent("Error occured updating AE_APPS table with reference to AE_DLSD table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        ' Abort drops ae_dlsd and renames the dated backup back to ae_dl, which
                        ' returns the app to its starting tables, and Retry repeats the update.
                        ' Ignore ends the method with the tables swapped but ae_apps unchanged.
                        Select Case MsgBox("An error occured updating AE_APPS table with reference to AE_DLSD table. Description='" & Ex.Message & "'. Would you like to revert change?", MsgBoxStyle.AbortRetryIgnore)
                            Case MsgBoxResult.Abort
                                sql = "drop table [ae_dlsd" & AppId.ToString & "]"
                                Try
                                    _AdoCon.Execute(sql)
                                Catch ex3 As Exception
                                    LogEvent("Error occured dropping DLSD table after failure to rename AE_DL table with backup name. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex3.Message & vbCrLf & "Stack: " & ex3.StackTrace, LogLevel.Standard)
                                End Try
                                ' The old name is in brackets inside the quotes because sp_rename
                                ' reads it as an object name that contains hyphens.
                                sql = "sp_rename '[OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "]', 'ae_dl" & AppId.ToString & "'"
                                Try
                                    _AdoCon.Execute(sql)
                                Catch ex4 As Exception
                                    LogEvent("Error occured restoring name of AE_DL table after failure to update AE_APPS table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex4.Message & vbCrLf & "Stack: " & ex4.StackTrace, LogLevel.Standard)
                                End Try
                                Exit Sub
                            Case MsgBoxResult.Retry
                                GoTo UpdateApp
                        End Select
                    End Try

                ' Oracle follows the same steps with fewer prompts. Only a failed create or copy
                ' asks the user. A failed flag read or ae_apps update restores the original table
                ' name and goes to the outer handler; every other failure is only logged.
                Case modMain.DBTypes.Oracle
                    ' Unlike the SQL Server branch, this If also encloses the copy, count check,
                    ' rename and update, so an existing ae_dlsd table makes the Oracle branch do
                    ' nothing.
                    If Not TableExists Then
Create2:
                        ' Unquoted Oracle identifiers are case-insensitive, so ae_dlsd12 here and
                        ' AE_DLSD12 name the same table.
                        sql = "CREATE TABLE ae_dlsd" & AppId.ToString & "("
                        sql &= " docid NUMBER(18, 0) NULL,"
                        sql &= " pagenum NUMBER(12) NULL,"
                        sql &= " subpagenum NUMBER(12) NULL,"
                        sql &= " pagever NUMBER(12) NULL,"
                        sql &= " objectid NUMBER(18, 0) NULL,"
                        sql &= " pathid NUMBER(12) NULL,"
                        sql &= " clipid VARCHAR2(82) NULL,"
                        sql &= " filets VARCHAR2(16) NULL,"
                        sql &= " annote NUMBER(12) NULL,"
                        sql &= " annoteid NUMBER(12) NULL,"
                        sql &= " data1 NUMBER(12) NULL,"
                        sql &= " data2 NUMBER(12) NULL,"
                        sql &= " data3 NUMBER(12) NULL,"
                        ' formatid comes after data3 here, not after annote as on SQL Server. The
                        ' Oracle copy's SELECT list follows this order because the insert maps
                        ' columns by position.
                        sql &= " formatid NUMBER(18, 0) NULL,"
                        sql &= " ftoffset NUMBER(18, 0) NULL,"
                        sql &= " ftcount NUMBER(18, 0) NULL"
                        sql &= ")"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured creating AE_DLSD table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                            Select Case MsgBox("An error occured creating table [AE_DLSD]. Description='" & Ex.Message & "'. Would you like to revert change?", MsgBoxStyle.AbortRetryIgnore)
                                Case MsgBoxResult.Abort
                                    Exit Sub
                                Case MsgBoxResult.Retry
                                    GoTo Create2
                            End Select
                        End Try

                        'add indexes
                        sql = " CREATE INDEX index1 ON ae_dlsd" & AppId.ToString & " "
                        sql &= " ("
                        sql &= " pathid ASC,"
                        sql &= " objectid ASC"
                        sql &= " )"
                        ' As on SQL Server, a failed index is logged and skipped with no prompt.
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured creating [index1] on table [AE_DLSD]. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
                        sql = " CREATE INDEX index2 ON ae_dlsd" & AppId.ToString & " "
                        sql &= "("
                        sql &= vbTab & "clipid ASC"
                        sql &= ")"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured [index2] on table [AE_DLSD]. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
                        sql = " CREATE INDEX index3 ON ae_dlsd" & AppId.ToString & " "
                        sql &= " ("
                        sql &= " filets ASC"
                        sql &= " )"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured creating table [index3]. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
                        ' Oracle has no clustered index, so primeind is an ordinary index on
                        ' docid.
                        sql = "CREATE INDEX primeind ON ae_dlsd" & AppId.ToString & " "
                        sql &= "("
                        sql &= " docid ASC"
                        sql &= ")"
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured creating [primeind] on table [AE_DLSD]. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
' Reached only when the table was just created, because it sits inside the If; Retry in the copy
' prompt jumps back here.
Copy2:
                        sql = "insert into ae_dlsd" & AppId.ToString
                        sql &= " select docid,pagenum,subpagenum,pagever,objectid,pathid,"
                        sql &= "'SRM://' as ClipId,'' as Filets,"
                        sql &= "annote,annoteid,data1,data2,data3,formatid,ftoffset,ftcount "
                        sql &= "from ae_dl" & AppId.ToString
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured moving records from [AE_DL] table to [AE_DLSD] table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                            ' Abort drops the new table and returns, and Retry runs the insert
                            ' again. Ignore goes on to the count check.
                            Select Case MsgBox("An error occured moving records from [AE_DL] table to [AE_DLSD] table. Description='" & Ex.Message & "'. Would you like to revert change?", MsgBoxStyle.AbortRetryIgnore)
                                Case MsgBoxResult.Abort
                                    sql = "drop table ae_dlsd" & AppId.ToString
                                    Try
                                        _AdoCon.Execute(sql)
                                    Catch ex3 As Exception
                                        LogEvent("Error occured dropping DLSD table after failure to move records from DL table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex3.Message & vbCrLf & "Stack: " & ex3.StackTrace, LogLevel.Standard)
                                    End Try
                                    Exit Sub
                                Case MsgBoxResult.Retry
                                    GoTo Copy2
                            End Select
                        End Try

                        'make sure all the data was copied
                        sql = "select count(*) from ae_dl" & AppId.ToString
                        rs = _AdoCon.Execute(sql)
                        ' Assigned straight from the field, without the Long.Parse that the SQL
                        ' Server branch uses.
                        OrigRecCount = rs.Fields(0).Value
                        rs.Close()

                        sql = "select count(*) from ae_dlsd" & AppId.ToString
                        rs = _AdoCon.Execute(sql)
                        ' The second count is read into NewRecCount and the recordset is closed
                        ' before the comparison.
                        NewRecCount = rs.Fields(0).Value
                        rs.Close()
                        ' As on SQL Server, a mismatch goes to the outer handler before the
                        ' rename, leaving ae_dl in use and ae_dlsd filled.
                        If OrigRecCount <> NewRecCount Then Throw New Exception("Uneven record count occured during copy of AE_DL table to AE_DLSD. Expected Count: " & OrigRecCount.ToString("#,##0") & "  Result Count: " & NewRecCount.ToString("#,##0"))

' The Oracle backup name uses underscores instead of hyphens, so it stays a plain unquoted
' identifier, for example old_ae_dl12_ followed by yy_MM_dd.
Drop2:
                        'drop an existing backup of ae_dl from the same day
                        'not removing OLD-ae_dl tables. Will require manual intervention before opening app under AX
                        If DoesTableExist("old_ae_dl" & AppId.ToString & "_" & Now.ToString("yy_MM_dd")) Then
                            ' A failed drop is only logged, and the method moves on to the rename.
                            sql = "drop table old_ae_dl" & AppId.ToString & "_" & Now.ToString("yy_MM_dd")
                            Try
                                _AdoCon.Execute(sql)
                            Catch Ex As Exception
                                LogEvent("Error occured dropping old backup of AE_DL table [OLD-ae_dl" & AppId.ToString & "-" & Now.ToString("yy-MM-dd") & "]" & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                            End Try
                        End If
                        'rename old ae_dl to its backup name
                        sql = "ALTER TABLE ae_dl" & AppId.ToString & " RENAME TO old_ae_dl" & AppId.ToString & "_" & Now.ToString("yy_MM_dd")
                        ' A failed rename is only logged with no prompt or revert, and the method
                        ' goes on to read the flags.
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured renaming old AE_DL table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                        End Try
UpdateApp2:
                        ' On failure the original table name is restored and the error goes to
                        ' the outer handler, so the update below does not run.
                        sql = "select flags from ae_apps where appid=" & AppId.ToString
                        Try
                            ' Uses the same bit rule on _DbVersion.Major as the SQL Server branch.
                            rs = _AdoCon.Execute(sql)
                            appflags = rs.Fields(0).Value
                            If _DbVersion.Major >= 8 Then
                                appflags = appflags Or 69632
                            Else
                                appflags = appflags Or 4096
                            End If
                            rs.Close()
                        Catch ex As Exception
                            LogEvent("Error occured getting app flags. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                            RestoreOracleDl(AppId)
                            Throw New Exception("Exception occured getting application flags. " & "Description=" & ex.Message)
                        End Try

                        ' Sets dlname and flags in one statement using the value built above. On
                        ' Oracle a failure here gets no prompt and no retry.
                        sql = "update ae_apps set dlname='ae_dlsd" & AppId.ToString & "', flags=" & appflags.ToString & " where appid=" & AppId.ToString
                        Try
                            _AdoCon.Execute(sql)
                        Catch Ex As Exception
                            LogEvent("Error occured updating [AE_Apps] with reference to [AE_DLSD] table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & Ex.Message & vbCrLf & "Stack: " & Ex.StackTrace, LogLevel.Standard)
                            RestoreOracleDl(AppId)
                            Throw New Exception("Exception occured updating AE_APPS table. " & "Description=" & Ex.Message)
                        End Try
                    End If
            End Select


        Catch Ex As Exception
            ' The caught message is shown with the application's name from _AppIDsToName, looked
            ' up by the id's string form. Nothing is reverted at this point.
            MsgBox("An error occured while configuring retention for application [" & _AppIDsToName(AppId.ToString) & "]. Description=" & Ex.Message)
            ' Processes pending window messages once the dialog closes, so the form can repaint
            ' before the caller goes on.
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>
    ''' Undoes the Oracle rename for one app by putting the dated backup back under its ae_dl name
    ''' and then dropping ae_dlsd. In the code shown it is called only from the two failure paths
    ''' that follow the rename in EnableRetentionOnApp.
    ''' </summary>
    Private Sub RestoreOracleDl(ByVal AppId As Integer)
        ' The backup name is rebuilt from today's date, so it matches the table renamed earlier
        ' only when both steps run on the same date.
        Dim sql As String = "ALTER TABLE old_ae_dl" & AppId.ToString & "_" & Now.ToString("yy_MM_dd") & " RENAME TO ae_dl" & AppId.ToString
        Try
            _AdoCon.Execute(sql)
        Catch ex As Exception
            ' A failed rename is only logged. The existence check below then keeps ae_dlsd from
            ' being dropped while no table holds the ae_dl name, so the copied rows are not lost.
            LogEvent("Error occured restoring name of AE_DL table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
        End Try
        ' With ae_dl back, the new copy is dropped, or every later enable would find it and do nothing.
        If DoesTableExist("ae_dl" & AppId.ToString) Then
            sql = "drop table ae_dlsd" & AppId.ToString
            Try
                _AdoCon.Execute(sql)
            Catch ex As Exception
                LogEvent("Error occured dropping DLSD table after restoring name of AE_DL table. " & vbCrLf & "SQL: " & sql & vbCrLf & "Description= " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
            End Try
        End If
    End Sub
#End Region
End Class
