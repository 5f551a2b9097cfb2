' Loads named database connection profiles from a file beside the executable, maps numeric audit
' event IDs to display names, and purges old audit rows for one application and event.
' LoadConStrings fills the shared ConStrings collection, keyed by profile name. PurgeAuditEvents
' builds the same filter twice, first to count matching ae_audit rows and then to delete them, and
' uses EventNameByID only to label its log messages. Failures are written to the logs and are not
' thrown to the caller.
Imports VelraTo.modGlobal
Imports VelraTo.modEnums
Imports adodb

Partial Public Class AXAR_Service

    Inherits System.ServiceProcess.ServiceBase

    Public Sub LoadConStrings()
        Dim sReader As IO.StreamReader
        Dim oCon As AdoConnection
        ' Trailing backslashes are trimmed before the file name is appended, so the path has
        ' exactly one separator whether or not the directory path ends with one.
        Dim FilePath As String = My.Application.Info.DirectoryPath.TrimEnd(New Char() {CType("\", Char)}) & "\constrings.dat"
        ' The collection is replaced before reading, so each call discards previously loaded
        ' profiles; if the file is missing the collection stays empty.
        ConStrings = New Collection
        Try
            If IO.File.Exists(FilePath) Then
                sReader = New IO.StreamReader(FilePath)
                Dim Line As String
                Dim Parts() As String
                Do While sReader.EndOfStream = False
                    Line = sReader.ReadLine
                    ' Limiting the split to two parts keeps any further equals signs inside the
                    ' value. The key is compared upper-cased, so its case does not matter, and
                    ' lines with other keys are ignored.
                    Parts = Line.Split(New Char() {"="c}, 2)
                    Select Case Parts(0).ToUpper
                        Case "NAME"
                            ' Each NAME line ends the profile being built: the previous one is
                            ' stored under its name before a new one starts, so the fields that
                            ' follow a NAME line belong to that profile.
                            If Not oCon.Name Is Nothing Then
                                ' Collection keys must be unique, so a repeated name makes Add
                                ' throw. The exception is caught below and stops loading the rest
                                ' of the file, while profiles already added stay in place.
                                ConStrings.Add(oCon, oCon.Name)
                            End If
                            oCon = New AdoConnection
                            oCon.Name = Parts(1)
                        Case "CONSTRING"
                            ' Every value except the name is stored after decryption through
                            ' modEncryption with the same fixed key.
                            oCon.ConString = modEncryption.DecryptString(Parts(1), "ENCRYPTION_KEY_PLACEHOLDER")
                        Case "USERNAME"
                            oCon.User = modEncryption.DecryptString(Parts(1), "ENCRYPTION_KEY_PLACEHOLDER")
                        Case "PASSWORD"
                            oCon.Password = modEncryption.DecryptString(Parts(1), "ENCRYPTION_KEY_PLACEHOLDER")
                        Case "SERVER"
                            oCon.Server = modEncryption.DecryptString(Parts(1), "ENCRYPTION_KEY_PLACEHOLDER")
                        Case "TYPE"
                            oCon.Type = modEncryption.DecryptString(Parts(1), "ENCRYPTION_KEY_PLACEHOLDER")
                        Case "DBASE"
                            oCon.Dbase = modEncryption.DecryptString(Parts(1), "ENCRYPTION_KEY_PLACEHOLDER")
                        Case "SCHEME"
                            oCon.Scheme = modEncryption.DecryptString(Parts(1), "ENCRYPTION_KEY_PLACEHOLDER")
                    End Select
                Loop
                ' The last profile has no following NAME line to close it, so it is added here
                ' after the loop.
                If Not oCon.Name Is Nothing Then
                    ConStrings.Add(oCon, oCon.Name)
                End If
            End If
        Catch ex As Exception
            EventLog.WriteEntry("Failed to load connection profiles. Description: " & ex.Message)
        Finally
            ' Runs on both success and failure, so the file handle is released even when reading
            ' or parsing throws.
            If Not sReader Is Nothing Then
                sReader.Close()
                sReader.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the display label for an audit event ID. IDs that are not listed fall through the
    ''' Select, so the function returns Nothing, which appears as empty text when concatenated into
    ''' log messages.
    ''' </summary>
    Public Function EventNameByID(ByVal ID As Long) As String
        Select Case ID
            Case -1
                Return "Configuration"
            Case 0
                Return "Login"
            Case 1
                Return "Logout"
            Case 2
                Return "Create Application"
            Case 3
                Return "Delete Application"
            Case 4
                Return "Modify Application"
            Case 5
                Return "Create Group"
            Case 6
                Return "Delete Group"
            Case 7
                Return "Modify Group"
            Case 8
                Return "Create User"
            Case 9
                Return "Delete User"
            Case 10
                Return "Modify User"
            Case 11
                Return "Create Queue"
            Case 12
                Return "Delete Queue"
            Case 13
                Return "New Document"
            Case 14
                Return "Delete Document"
            Case 15
                Return "Modify Index"
            Case 16
                Return "New Index"
            Case 17
                Return "Delete Index"
            Case 18
                Return "Open Page"
            Case 19
                Return "Insert Page"
            Case 20
                Return "Delete Page"
            Case 21
                Return "Insert Version"
            Case 22
                Return "Delete Version"
            Case 23
                Return "Annotate Page"
            Case 24
                Return "OCR Page"
            Case 25
                Return "Create Batch"
            Case 26
                Return "Delete Batch"
            Case 27
                Return "Batch Import"
            Case 28
                Return "Batch Index"
            Case 29
                Return "Add Batch Page"
            Case 30
                Return "Delete Batch Page"
            Case 31
                Return "Attach Batch Page"
            Case 32
                Return "Execute Query"
            Case 33
                Return "Save Query"
            Case 34
                Return "Delete Query"
            Case 35
                Return "Modify Query"
            Case 36
                Return "ODMA"
            Case 37
                Return "Import"
            Case 38
                Return "Archive"
            Case 39
                Return "Migration"
            Case 40
                Return "Generic Import"
            Case 41
                Return "License Server"
            Case 42
                Return "Create Anno Group"
            Case 43
                Return "Delete Anno Group"
            Case 44
                Return "Modify Anno Group"
            Case 500
                Return "Reason Code Required"
            Case 501
                Return "Reason Code Display"
            Case 502
                Return "Reason Code Print"
            Case 503
                Return "Reason Code Export"
            Case 504
                Return "Reason Code Email"
            Case 600
                Return "RM Retention"
            Case 601
                Return "RM Transfer"
            Case 602
                Return "Retention Job"
        End Select
    End Function

    ''' <summary>
    ''' Deletes ae_audit rows for one application and event ID whose tsstamp is earlier than
    ''' TimeStamp. The matching rows are counted first so the log can report how many were removed.
    ''' </summary>
    Private Sub PurgeAuditEvents(ByVal DbConfigItem As DbConfig, ByVal AppId As Integer, ByVal EventID As Long, ByVal TimeStamp As DateTime)
        ' StartUnit is paired with EndUnit on both exits: the early return when nothing matches,
        ' and the shared path after the Try, which runs whether or not an exception was caught.
        If _UnitTiming Then MyTester.StartUnit("PurgeAuditEvents", True)
        Dim sSql As String
        Dim lngCnt As Integer
        Dim rs As Recordset
        Try
            lngCnt = 0
            ' A non-empty scheme qualifies the table name; otherwise the table is named without a
            ' prefix.
            If DbConfigItem._DbScheme IsNot Nothing AndAlso DbConfigItem._DbScheme.Length > 0 Then
                sSql = "select count(*) from " & DbConfigItem._DbScheme & ".ae_audit where EventID=" & EventID.ToString
            Else
                sSql = "select count(*) from ae_audit where EventID=" & EventID.ToString
            End If

            ' Date literal syntax depends on the database. Access needs # delimiters. Oracle gets
            ' a day, abbreviated month and year with 12-hour time and AM/PM, where the month
            ' abbreviation and AM/PM text come from the current culture. Other databases get a
            ' quoted year-month-day string with 24-hour time.
            If DbConfigItem.IsAccess Then
                sSql = sSql & " and tsstamp<#" & TimeStamp.ToString("yyyy-MM-dd HH:mm:ss") & "#"
            ElseIf DbConfigItem.DBType = DBTypes.Oracle Then
                sSql = sSql & " and tsstamp<'" & TimeStamp.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
            Else
                sSql = sSql & " and tsstamp<'" & TimeStamp.ToString("yyyy-MM-dd HH:mm:ss") & "'"
            End If
            sSql = sSql & " and appid=" & AppId.ToString
            rs = DbConfigItem.DbCon.Execute(sSql)
            ' The single count value is stored in an Integer.
            lngCnt = rs.Fields(0).Value
            sSql = Nothing
            rs.Close()
            rs = Nothing

            ' Nothing matched, so the delete is skipped. Timing is ended here because the Return
            ' bypasses the EndUnit at the end of the method.
            If lngCnt = 0 Then
                LogEvent("  -- 0 records deleted for event: " & EventNameByID(EventID) & ".", LogLevel.Debugging)
                If _UnitTiming Then MyTester.EndUnit("PurgeAuditEvents")
                Return
            End If

            ' The delete repeats the count's filter exactly. Changing one clause without the other
            ' would make the logged number disagree with the rows actually removed.
            If DbConfigItem._DbScheme IsNot Nothing AndAlso DbConfigItem._DbScheme.Length > 0 Then
                sSql = "delete from " & DbConfigItem._DbScheme & ".ae_audit where EventID=" & EventID.ToString
            Else
                sSql = "delete from ae_audit where EventID=" & EventID.ToString
            End If

            If DbConfigItem.IsAccess Then
                sSql = sSql & " and tsstamp<#" & TimeStamp.ToString("yyyy-MM-dd HH:mm:ss") & "#"
            ElseIf DbConfigItem.DBType = DBTypes.Oracle Then
                sSql = sSql & " and tsstamp<'" & TimeStamp.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
            Else
                sSql = sSql & " and tsstamp<'" & TimeStamp.ToString("yyyy-MM-dd HH:mm:ss") & "'"
            End If

            sSql = sSql & " and appid=" & AppId.ToString
            DbConfigItem.DbCon.Execute(sSql)
            ' The count taken before the delete is logged with group separators; for example,
            ' 12345 becomes 12,345 under an en-US culture.
            LogEvent("  ++  " & lngCnt.ToString("#,##0") & " records deleted for event: " & EventNameByID(EventID), LogLevel.Debugging)
            sSql = Nothing
        Catch ex As Exception
            ' Errors go to the service log with the stack trace and to the Windows event log as a
            ' failure audit. They are not rethrown, so the caller is not interrupted.
            LogEvent("Failed to delete audit events for '" & EventNameByID(EventID) & "'. Description: " & ex.Message & vbNewLine & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
            EventLog.WriteEntry("Failed to delete audit events for '" & EventNameByID(EventID) & "'. Description: " & ex.Message, EventLogEntryType.FailureAudit)
        End Try
        If _UnitTiming Then MyTester.EndUnit("PurgeAuditEvents")
    End Sub

End Class
