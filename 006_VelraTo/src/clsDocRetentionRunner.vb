' Decides, on a worker thread, what retention action one document row needs under the configured
' retention policies, and reports it through events. A caller sets Config, AppID, DocID and
' HasLock, then sets WorkPending; RunThread picks that up, runs RunRetentionOnDoc, stores
' ReturnValue and clears WorkPending. RunRetentionOnDoc reads the row, filters each policy for the
' app through TestDocumentCriteria, and compares the policy's linked date plus its timespans
' against the current time to set the ShouldLock, ShouldUnlock, ShouldReview, ShouldDelete and
' Backup flags. It then raises DocNeedsRetention or UnlockDocument, whose handlers read those
' flags from the instance before the next run resets them.
Imports System.Threading
Imports MigrationMaster.Objects
Imports ADODB
Imports VelraTo.AXAR_Service
Public Class clsDocRetentionRunner
    ''' <summary>
    ''' The runner passes itself, so a handler reads the decision from its flag properties and
    ''' BackupFolder.
    ''' </summary>
    Public Delegate Sub DocNeedsRetentionEventHandler(ByVal sender As clsDocRetentionRunner)
    Public Event DocNeedsRetention As DocNeedsRetentionEventHandler
    Private _Config As DbConfig
    Public Property Config() As DbConfig
        Get
            Return _Config
        End Get
        Set(ByVal value As DbConfig)
            _Config = value
        End Set
    End Property

    Private _AppID As Integer
    Public Property AppID() As Integer
        Get
            Return _AppID
        End Get
        Set(ByVal value As Integer)
            _AppID = value
        End Set
    End Property

    Private _DocID As Integer
    Public Property DocID() As Integer
        Get
            Return _DocID
        End Get
        Set(ByVal value As Integer)
            _DocID = value
        End Set
    End Property

    ''' <summary>
    ''' Read only at the end of RunRetentionOnDoc: when no lock or review was decided and this is
    ''' True, UnlockDocument is raised.
    ''' </summary>
    Private _HasLock As Boolean
    Public Property HasLock() As Boolean
        Get
            Return _HasLock
        End Get
        Set(ByVal value As Boolean)
            _HasLock = value
        End Set
    End Property
    Private _ShouldUnlock As Boolean
    Public Property ShouldUnlock() As Boolean
        Get
            Return _ShouldUnlock
        End Get
        Set(ByVal value As Boolean)
            _ShouldUnlock = value
        End Set
    End Property
    Private _ShouldLock As Boolean
    Public Property ShouldLock() As Boolean
        Get
            Return _ShouldLock
        End Get
        Set(ByVal value As Boolean)
            _ShouldLock = value
        End Set
    End Property
    Private _ShouldReview As Boolean
    Public Property ShouldReview() As Boolean
        Get
            Return _ShouldReview
        End Get
        Set(ByVal value As Boolean)
            _ShouldReview = value
        End Set
    End Property
    Private _ShouldDelete As Boolean
    Public Property ShouldDelete() As Boolean
        Get
            Return _ShouldDelete
        End Get
        Set(ByVal value As Boolean)
            _ShouldDelete = value
        End Set
    End Property
    ''' <summary>The delete decision (ShouldDelete) under the name HandleDocRetention reads.</summary>
    Public Property ShouldPurge() As Boolean
        Get
            Return _ShouldDelete
        End Get
        Set(ByVal value As Boolean)
            _ShouldDelete = value
        End Set
    End Property
    Private _Backup As Boolean
    Public Property Backup() As Boolean
        Get
            Return _Backup
        End Get
        Set(ByVal value As Boolean)
            _Backup = value
        End Set
    End Property

    ''' <summary>Where the backup goes: the policy's folder (LoadData falls back to PurgeBackupFolder).</summary>
    Public Property BackupFolder As String

    ''' <summary>
    ''' Holds the name of the last policy whose lock or purge decision was applied for the document,
    ''' or an empty string when none applied or the run failed.
    ''' </summary>
    Private _ReturnValue As String
    Public ReadOnly Property ReturnValue() As String
        Get
            Return _ReturnValue
        End Get
    End Property

    ''' <summary>
    ''' This is the handshake with the caller: set True to start a run, and RunThread sets it back
    ''' to False only after ReturnValue and the flags are final.
    ''' </summary>
    Private _WorkPending As Boolean
    Public Property WorkPending() As Boolean
        Get
            Return _WorkPending
        End Get
        Set(ByVal value As Boolean)
            _WorkPending = value
        End Set
    End Property

    ''' <summary>
    ''' Checked only at the top of the loop, so a run already in progress finishes before the thread
    ''' leaves.
    ''' </summary>
    Private _ShouldExit As Boolean
    Public Property ShouldExit() As Boolean
        Get
            Return _ShouldExit
        End Get
        Set(ByVal value As Boolean)
            _ShouldExit = value
        End Set
    End Property

    Private ThreadRunning As Boolean = False
    ''' <summary>
    ''' Polls instead of waiting on a signal: Sleep(1) idles between checks while no work is
    ''' pending, and each pending request runs RunRetentionOnDoc once.
    ''' </summary>
    Public Sub RunThread()
        While Not _ShouldExit
            If ThreadRunning Then
                System.Threading.Thread.Sleep(0)
                Continue While
            End If
            If _WorkPending = False Then
                System.Threading.Thread.Sleep(1)
                Continue While
            End If
            ThreadRunning = True
            ' Cleared first so that a run which throws leaves an empty result rather than the
            ' previous document's policy name.
            _ReturnValue = ""
            Try
                _ReturnValue = RunRetentionOnDoc()
            Catch ex As Exception
                LogEvent("Exception occured during RunRetentionOnDoc(). Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                _ReturnValue = ""
            End Try
            ' Cleared only after the result is stored, so a caller waiting on WorkPending never
            ' sees a half-finished run.
            _WorkPending = False
            ThreadRunning = False
        End While
    End Sub

    Public Event UnlockDocument(ByVal AppId As Integer, ByVal DocId As Long)
    ''' <summary>
    ''' Returns the applying policy's name and leaves the decision in the flag fields; the flags are
    ''' reset first so values from the previous document never carry over.
    ''' </summary>
    Private Function RunRetentionOnDoc() As String
        Dim strReturnValue As String = ""
        Dim adoRecordset As Recordset
        Dim lResultPolicy As DbConfig.RetentionPolicy

        'Do not remove the following Code Block - documents marked for review will not get processed as documents needing review unless the following
        'code is allowed to run before the next section.
        _ShouldLock = False
        _ShouldDelete = False
        _ShouldReview = False
        _ShouldUnlock = False
        _Backup = False
        'Make sure that if one policy says end, then keep the doc locked. A more restrictive policy may override this
        Dim bOverrideWithUnlock As Boolean = False
        Dim bShouldProcess As Boolean = True
        Dim bDocNeedsLocking As Boolean = False

        Try
            'This routine will test the specified record against each retention policy that is assigned to the current configuration.  However, each policy
            'will only be tested if the following criteria are met:
            'The retention policy must be enabled
            'The retention policy must be assigned to the current app
            'For lock/unlock policies, the lock date must have passed
            'For Purge policies, the retention policy must be enabled and the test criteria returns true

            'build a list of policies to apply for locked and unlocked docs
            adoRecordset = _Config.DbCon.Execute("select * from ae_dt" & _AppID.ToString & " where docid=" & _DocID.ToString)
            ' Every row returned for the docid is run through all policies, and the flags carry
            ' over from row to row.
            While Not adoRecordset Is Nothing AndAlso Not adoRecordset.EOF
                'loop through each policy
                If _Config._RetentionSettings Is Nothing OrElse _Config._RetentionSettings.Count < 1 Then
                    LogEvent("ERROR: RetentionSettings set to nothing for configuration: " & _Config.Name, LogLevel.ErrorOnly)
                    adoRecordset.Close()	'will also set the object's value to nothing - we must still set the value to nothing as the while condition is linked to this object reference
                    adoRecordset = Nothing
                    ' Leaving here skips the code after the Try, so neither DocNeedsRetention nor
                    ' UnlockDocument is raised, even when HasLock is True.
                    Return ""
                End If
                For Each lResultPolicy In _Config._RetentionSettings
                    If CheckLogLevel(LogLevel.Debugging) Then LogEvent("   Running document against policy '" & lResultPolicy.PolicyName & "'", LogLevel.Debugging)
                    ' Only enabled policies belonging to this app are tested; the others are
                    ' skipped without changing any flag.
                    If lResultPolicy.AppId <> _AppID Then Continue For
                    If Not lResultPolicy.Enabled Then Continue For

                    'Run Criteria and Setup Date:
                    If Not lResultPolicy.QueryData Is Nothing AndAlso lResultPolicy.QueryData.Count > 0 Then
                        ' A failed criteria test skips only this policy; the remaining policies are
                        ' still tested for this row.
                        If Not TestDocumentCriteria(adoRecordset, lResultPolicy.QueryData) Then Continue For
                    End If
                    ' A document with no value in the policy's linked date field is skipped for
                    ' this policy only.
                    If IsDBNull(adoRecordset.Fields("field" & lResultPolicy.LinkedFieldId).Value) Then Continue For
                    Dim policyDate As Date
                    Try
                        ' Date.Parse uses the current culture, so the stored text must match the
                        ' machine's date format.
                        policyDate = Date.Parse(adoRecordset.Fields("field" & lResultPolicy.LinkedFieldId).Value)
                    Catch ex As Exception
                        LogEvent("WARNING: Field" & lResultPolicy.LinkedFieldId.ToString & " having a value of [" & adoRecordset.Fields("field" & lResultPolicy.LinkedFieldId).Value.ToString & "] cannot be parsed as a date value. Document skipped.", LogLevel.Debugging)
                        ' Exit For leaves the policy loop for this row: later policies are not
                        ' tested, but flags already set by earlier policies are kept and the next
                        ' row is still read.
                        Exit For
                    End Try

                    ' For example, a linked date of 1 March with a 30-day lock timespan becomes
                    ' due on 31 March; once the current time passes that, the lock is decided.
                    If lResultPolicy.LockDocuments Then
                        ' The comparison is strict, so a due time equal to the current time does
                        ' not count yet.
                        If policyDate.Add(lResultPolicy.LockDocumentsTimespan) < Now() Then
                            If Not bOverrideWithUnlock OrElse lResultPolicy.OverridesAll Then
                                _ShouldLock = True
                                bDocNeedsLocking = True
                                strReturnValue = lResultPolicy.PolicyName
                            End If
                        Else
                            ' A lock that is not yet due only clears ShouldLock, and asks for an
                            ' unlock only when iscom holds 136, while no earlier policy has
                            ' decided a lock or review.
                            If Not bOverrideWithUnlock Then
                                _ShouldLock = False
                                If Not IsDBNull(adoRecordset.Fields("iscom").Value) AndAlso CType(adoRecordset.Fields("iscom").Value, Integer) = 136 Then '(hex 88 = retention)
                                    _ShouldUnlock = True
                                End If
                            End If
                        End If
                    End If

                    ' A due purge on a review policy turns into a review, clears delete and
                    ' backup, and counts as a lock decision; a plain purge sets ShouldDelete but
                    ' does not set bDocNeedsLocking.
                    If lResultPolicy.EnablePurge Then
                        'purge
                        If policyDate.Add(lResultPolicy.PurgeDocumentsTimespan) < Now() Then
                            If Not bOverrideWithUnlock OrElse lResultPolicy.OverridesAll Then
                                strReturnValue = lResultPolicy.PolicyName
                                If lResultPolicy.RequiresReview Then
                                    'ignore any purge policy's settings
                                    _Backup = False
                                    _ShouldDelete = False
                                    _ShouldReview = True
                                    bDocNeedsLocking = True
                                Else
                                    ' In this single-line If both statements after Then are
                                    ' conditional, so BackupFolder changes only when this policy
                                    ' backs up.
                                    If lResultPolicy.BackupBeforePurge Then _Backup = True : BackupFolder = lResultPolicy.BackupFolder
                                    _ShouldReview = False
                                    _ShouldDelete = True
                                End If
                            End If
                        Else
                            ' A purge not yet due clears backup and delete only while no lock or
                            ' review has been decided; ShouldReview is left as it is.
                            If Not bOverrideWithUnlock Then
                                _Backup = False
                                _ShouldDelete = False
                            End If
                        End If
                    End If


                    ' Set after both the lock and the purge branch, so the policy that decides a
                    ' lock is itself evaluated in full before the override takes effect.
                    If bDocNeedsLocking Then bOverrideWithUnlock = True
                Next
                adoRecordset.MoveNext()
            End While
        Catch ex As Exception
            ' After a logged exception the flags set so far are not acted on: DocNeedsRetention
            ' does not fire, and only a lock taken for this run is handed back below.
            LogEvent("Exception occured for during checking document for retention. Configuration Name = '" & _Config.Name & "'. Error=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
            bOverrideWithUnlock = False
        Finally
            ' Runs on every exit path, including the early Return, so an open recordset is always
            ' closed.
            If Not adoRecordset Is Nothing Then
                If adoRecordset.State <> ADODB.ObjectStateEnum.adStateClosed Then adoRecordset.Close()
                adoRecordset = Nothing
            End If
        End Try

        _ReturnValue = strReturnValue
        ' DocNeedsRetention fires only when a lock or review was decided; otherwise a lock the
        ' caller holds is handed back through UnlockDocument.
        If bOverrideWithUnlock Then
            RaiseEvent DocNeedsRetention(Me)
        ElseIf Me.HasLock Then
            RaiseEvent UnlockDocument(_AppID, _DocID)
        End If

        Return strReturnValue
    End Function

    ''' <summary>
    ''' All criteria must pass: the first failing one returns False at once. Criteria of an unknown
    ''' type are skipped, and if none is checked (or the array is empty) the result stays False. The
    ''' recordset is only read, never moved.
    ''' </summary>
    Private Function TestDocumentCriteria(ByRef adoRecordset As Recordset, ByVal QueryData() As MigrationMaster.Objects.QueryData) As Boolean

        Dim sFValue As String
        Dim bReturnValue As Boolean = False

        For Each qry As QueryData In QueryData
            ' A DBNull field becomes an empty string here, so it fails date and number tests and
            ' is compared as empty text.
            sFValue = adoRecordset.Fields(qry.FieldName).Value.ToString
            Select Case qry.Type
                Case QueryType.EqualTo
                    ' The date test needs both sides to parse as dates, and compares only the day
                    ' part, so times on the same day count as equal.
                    If IsDate(sFValue) And IsDate(qry.QueryData(0)) Then
                        If Date.Parse(sFValue).Date = Date.Parse(CType(qry.QueryData(0), String)).Date Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    Else
                        ' Text is compared case-insensitively after trimming both sides.
                        If sFValue.ToLower.Trim = qry.QueryData(0).ToString.ToLower.Trim Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    End If
                ' Date is tried first, then number, then text. For example, field "10" against "9"
                ' is greater as numbers, whereas as text "10" sorts before "9".
                Case QueryType.GreaterThan
                    If IsDate(sFValue) And IsDate(qry.QueryData(0)) Then
                        If Date.Parse(sFValue).Date > Date.Parse(CType(qry.QueryData(0), String)).Date Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    ElseIf IsNumeric(sFValue) And IsNumeric(qry.QueryData(0)) Then
                        If Double.Parse(sFValue) > Double.Parse(CType(qry.QueryData(0), String)) Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    Else
                        ' The text fallback uses culture-sensitive String.Compare on lower-cased,
                        ' trimmed values.
                        If String.Compare(sFValue.ToLower.Trim, qry.QueryData(0).ToString.ToLower.Trim) > 0 Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    End If
                Case QueryType.LessThan
                    If IsDate(sFValue) And IsDate(qry.QueryData(0)) Then
                        If Date.Parse(sFValue).Date < Date.Parse(CType(qry.QueryData(0), String)).Date Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    ElseIf IsNumeric(sFValue) And IsNumeric(qry.QueryData(0)) Then
                        If Double.Parse(sFValue) < Double.Parse(CType(qry.QueryData(0), String)) Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    Else
                        If String.Compare(sFValue.ToLower.Trim, qry.QueryData(0).ToString.ToLower.Trim) < 0 Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    End If
                ' The criterion passes if any list entry matches; each entry is compared as a date
                ' when both sides parse as dates, otherwise as trimmed lower-case text, never as a
                ' number, so "1.0" does not match "1".
                Case QueryType.InList

                    bReturnValue = False
                    For Each s As String In qry.QueryData
                        If IsDate(sFValue) And IsDate(s) Then
                            If Date.Parse(sFValue).Date = Date.Parse(s).Date Then
                                bReturnValue = True
                            End If
                        Else
                            If sFValue.ToLower.Trim = s.ToLower.Trim Then
                                bReturnValue = True
                            End If
                        End If
                    Next
                    If bReturnValue = False Then Return False
                Case QueryType.Between
                    Dim sLowValue As String
                    Dim sHighValue As String
                    ' A value matches when it lies from QueryData(0) to QueryData(1), both
                    ' included, as the >= and <= of the program's search SQL. For example, with
                    ' {1, 10}, the values 1, 5 and 10 match.
                    sHighValue = qry.QueryData(0).ToString.ToLower.Trim
                    sLowValue = qry.QueryData(1).ToString.ToLower.Trim
                    ' The choice between date, number or text depends on the bounds, and the field
                    ' is then parsed the same way; a field that does not parse so does not match.
                    If IsDate(sHighValue) And IsDate(sLowValue) Then
                        ' Dates are compared by day only, and both bounds are included.
                        If IsDate(sFValue) AndAlso Date.Parse(sFValue).Date <= Date.Parse(sLowValue).Date AndAlso Date.Parse(sFValue).Date >= Date.Parse(sHighValue).Date Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    ElseIf IsNumeric(sLowValue) And IsNumeric(sHighValue) Then
                        ' Numbers are compared as Double with both bounds included; a field that
                        ' is not numeric fails.
                        If IsNumeric(sFValue) AndAlso Double.Parse(sFValue) <= Double.Parse(sLowValue) AndAlso Double.Parse(sFValue) >= Double.Parse(sHighValue) Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    Else
                        ' The text fallback compares the lower-cased, trimmed field against the
                        ' already lower-cased bounds with culture-sensitive ordering.
                        If String.Compare(sFValue.ToLower.Trim, sLowValue) <= 0 AndAlso String.Compare(sFValue.ToLower.Trim, sHighValue) >= 0 Then
                            bReturnValue = True
                        Else
                            Return False
                        End If
                    End If
                Case Else
                    ' Moves on to the next criterion and leaves the result from earlier criteria
                    ' unchanged.
                    Continue For
            End Select
        Next
        ' True only if at least one checked criterion passed and none failed.
        Return bReturnValue
    End Function


End Class
