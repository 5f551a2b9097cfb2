' Runs scheduled audit-log purging for one database configuration, working through each
' application that has purge settings. For each application that has purging enabled, it opens a
' fresh ADODB connection on the DbConfig's shared DbCon field. It then checks whether the stored
' configuration is newer than what was loaded and reloads it if so. Next, for each enabled
' category, it computes a UTC cutoff from that category's timespan and removes older audit rows,
' through PurgeAuditEvents or direct DELETE statements on per-application extended audit tables.
' The connection is closed after each application, and a failed connect ends the whole pass early.
Imports System.ServiceProcess
Imports imageMENTOR_AutoXTLibrary.IMCore

Partial Public Class AXAR_Service
    Inherits System.ServiceProcess.ServiceBase

#Region "AutoXT"

#End Region

#Region "AutoXT_OptimizeWithReport_Data"


    ''' <summary>
    ''' Works through every key of _AppNamesToID and maps each to its numeric application ID.
    ''' _AuditPurgeSettings is looked up with the same key. Nothing is returned: failures are
    ''' written to LogEvent and the Windows event log rather than raised, except for failures
    ''' outside the Try blocks.
    ''' </summary>
    Private Sub CheckPurging(ByVal DbConfigItem As DbConfig)
        Dim FunctionName As String = "CheckPurging"
        ' Every path out of the method must call EndUnit with the same FunctionName. There are two
        ' such exits: the connect failure and the normal end.
        If _UnitTiming Then MyTester.StartUnit(FunctionName, True)

        Dim TableNames() As String = Nothing
        Dim intx As Integer


        ' Although the variable is called TableNames, these are the keys of _AppNamesToID, which
        ' the log lines treat as application names. If the collection is empty, the loop body
        ' never runs and only the GC and timing steps execute.
        TableNames = DbConfigItem._AppNamesToID.AllKeys
        For intx = 0 To TableNames.Length - 1
            Dim TableName As String = TableNames(intx)
            ' Applications with no entry in _AuditPurgeSettings are skipped without any log line.
            If DbConfigItem._AuditPurgeSettings.Contains(TableName) Then
                Dim AuditPurgeSetting As DbConfig.AuditPurgeSettings = DbConfigItem._AuditPurgeSettings(TableName)
                LogEvent("*** Checking Audit Purging for Application: " & TableName & "(" & DbConfigItem._AppNamesToID(TableName) & ").", LogLevel.Debugging)
                ' The stored ID must fit in a Short, or CType throws. That conversion sits outside
                ' every Try, so such an exception leaves CheckPurging entirely.
                Dim AppID As Short = CType(DbConfigItem._AppNamesToID(TableName), Short)
                ' When AutoPurgeRecords is off, no connection is opened for this application and
                ' nothing is deleted.
                If AuditPurgeSetting.AutoPurgeRecords Then
                    Dim purgeBeforeDate As Date

                    ' ADO state 0 is adStateClosed, so this closes any connection still open on
                    ' the shared DbCon before a new object replaces it.
                    If DbConfigItem.DbCon IsNot Nothing AndAlso DbConfigItem.DbCon.State <> 0 Then
                        DbConfigItem.DbCon.Close()
                    End If

                    'Connect to the DB for the sake of the audit purge operations
                    Try
                        ' A new connection is made for each application. CommandTimeout 0 means
                        ' ADO waits indefinitely, so large deletes are not cut off. The connect
                        ' attempt is limited to 60 seconds.
                        DbConfigItem.DbCon = New ADODB.Connection
                        DbConfigItem.DbCon.ConnectionTimeout = 60
                        DbConfigItem.DbCon.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                        DbConfigItem.DbCon.CommandTimeout = 0

                        ' The connection string comes from ConStrings, keyed by the DbConfig's
                        ' Name.
                        Dim adoCon As AdoConnection = ConStrings.Item(DbConfigItem.Name)
                        DbConfigItem.DbCon.Open(adoCon.ConString)
                    Catch ex As Exception
                        ' The error is written to both the service log (with stack) and the
                        ' Windows event log.
                        LogEvent("An error occured during audit purging. Failed to connect to datasource [" & DbConfigItem.Name & "]. Error=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                        EventLog.WriteEntry("An error occured during audit purging. Failed to connect to datasource [" & DbConfigItem.Name & "]. Error=" & ex.Message)

                        ' DbCon is cleared so later code does not use a half-opened connection.
                        ' Because the method then returns, the remaining applications in this pass
                        ' are not checked and the GC step at the end does not run.
                        DbConfigItem.DbCon = Nothing
                        If _UnitTiming Then MyTester.EndUnit(FunctionName)
                        Exit Sub
                    End Try

                    'See if the configurations need to be reloaded.
                    Dim LastUpdateTimeStr As String = GetConfigSetting(DbConfigItem.DbCon, 0, 5, False) 'ConfigSetting #5 = Entire configuration setting struct last updated date/time
                    ' Config setting 5 is read as a string and compared only if IsDate accepts it.
                    ' If the database copy is newer than LastDBChangeDate, LoadData reloads the
                    ' configuration. A parse or compare error is logged at Standard level and
                    ' purging carries on.
                    If IsDate(LastUpdateTimeStr) Then
                        Try
                            If DbConfigItem.LastDBChangeDate < Date.Parse(LastUpdateTimeStr) Then
                                LogEvent("*--*   Reloading configurations: Database update time changed.", LogLevel.Standard)
                                LoadData()
                            End If
                        Catch ex As Exception
                            LogEvent("    Error occured checking for database change date. Description = " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.Standard)
                        End Try
                    End If

                    ' Each category below is independent: it has its own flag and timespan, so
                    ' different categories can keep audit rows for different lengths of time. All
                    ' of them share this single Try, so an exception escaping one PurgeAuditEvents
                    ' call skips the remaining categories for this application. The Finally still
                    ' closes the connection and the loop moves on to the next application.
                    Try
                        If AuditPurgeSetting.Purge_Add Then
                            ' The cutoff is local now minus the configured span, converted to UTC.
                            ' For example, with a 30-day span on a machine at UTC-5, the cutoff is
                            ' 30 days ago at the same local time, which is five hours later in UTC
                            ' clock terms.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_Add).ToUniversalTime
                            LogEvent("## Purging [Add] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            ' PurgeAuditEvents is called once per audit type with the same cutoff,
                            ' so this category covers seven types.
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordCreated, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordCreated_Error, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordAdded, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_AddError, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordCopy, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_DynamicRelationshipAdded, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_AddressAdded, purgeBeforeDate)
                        End If
                        If AuditPurgeSetting.Purge_AdminAccess Then
                            ' The AdminAccess category uses timespan_Admin and covers
                            ' administrator, supervisor-override, PIN, group and user events.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_Admin).ToUniversalTime
                            LogEvent("## Purging [AdminAccess] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_DocDBAddedAsAdmin, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_DocumentDBSupervisorOverride, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_FormsDeveloperSupervisorOverride, purgeBeforeDate)
                            ' These two audit types are passed as literal codes rather than named
                            ' members; they are purged with the rest of this category.
                            PurgeAuditEvents(DbConfigItem, AppID, 43, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, 44, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_AdminPinChanged, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_SupervisorPinChanged, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_GroupDissolved, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_GroupDeleted, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_GroupAdded, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_GroupModified, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_UserModified, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_UserDeleted, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_UserAdded, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_ItemDeletedAsAdmin, purgeBeforeDate)
                        End If
                        If AuditPurgeSetting.Purge_Delete Then
                            ' purgeBeforeDate is overwritten here. The extended delete tables
                            ' below therefore use the Delete cutoff, not the cutoff of any earlier
                            ' category.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_Delete).ToUniversalTime
                            LogEvent("## Purging [Delete] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordDeleted, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordDeleted_Error, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordDeleteCanceled, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_DynamicRelationshipDeleted, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_AddressDeleted, purgeBeforeDate)
                            'AppsWithExtDeleteAuditing
                            If DbConfigItem._AppsWithExtendedDeleteAuditing.Contains(AppID.ToString) Then
                                LogEvent("-- Including Extended Delete records for AppID: " & AppID, LogLevel.Debugging)
                                Dim msg As String = "delete from IM_DeleteMod_" & AppID & "_Index where"
                                ' The date literal depends on the backend. Access uses #...#
                                ' delimiters, Oracle a quoted "dd-MMM-yyyy hh.mm.ss tt" text, and
                                ' other databases a quoted 24-hour form. For a cutoff time of
                                ' 14:05:09, the 24-hour form renders "14:05:09" and the Oracle
                                ' form "02.05.09 PM". The month abbreviation and AM/PM text come
                                ' from the current culture.
                                If DbConfigItem.IsAccess Then
                                    msg &= " tsstamp<#" & purgeBeforeDate.ToString("yyyy-MM-dd HH:mm:ss") & "#"
                                Else
                                    If DbConfigItem.DBType = DBTypes.Oracle Then
                                        msg &= " tsstamp<'" & purgeBeforeDate.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
                                    Else
                                        msg &= " tsstamp<'" & purgeBeforeDate.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                                    End If
                                End If

                                ' A failed delete here is logged and recorded as a FailureAudit
                                ' event. It does not stop the remaining purges for this
                                ' application.
                                Try
                                    DbConfigItem.DbCon.Execute(msg)
                                Catch ex As Exception
                                    LogEvent("Exception occured purging DeleteMod_Index records for AppID: " & AppID.ToString & ". Description: " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                                    EventLog.WriteEntry("Failed to purging DeleteMod_Index records for AppID: " & AppID.ToString & ". Description: " & ex.Message, EventLogEntryType.FailureAudit)
                                End Try
                            End If
                            ' The same membership test is repeated for the _Files table. Its
                            ' separate Try lets it run even when the _Index delete failed.
                            If DbConfigItem._AppsWithExtendedDeleteAuditing.Contains(AppID.ToString) Then
                                LogEvent("-- Including Extended Delete records for AppID: " & AppID, LogLevel.Debugging)
                                ' This table shares the _Index statement's shape and date formats,
                                ' only with the _Files suffix.
                                Dim msg As String = "delete from IM_DeleteMod_" & AppID & "_Files where"
                                If DbConfigItem.IsAccess Then
                                    msg &= " tsstamp<#" & purgeBeforeDate.ToString("yyyy-MM-dd HH:mm:ss") & "#"
                                Else
                                    If DbConfigItem.DBType = DBTypes.Oracle Then
                                        msg &= " tsstamp<'" & purgeBeforeDate.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
                                    Else
                                        msg &= " tsstamp<'" & purgeBeforeDate.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                                    End If
                                End If

                                Try
                                    DbConfigItem.DbCon.Execute(msg)
                                Catch ex As Exception
                                    LogEvent("Exception occured purging DeleteMod_Files records for AppID: " & AppID.ToString & ". Description: " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                                    EventLog.WriteEntry("Failed to purging DeleteMod_Files records for AppID: " & AppID.ToString & ". Description: " & ex.Message, EventLogEntryType.FailureAudit)
                                End Try
                            End If
                        End If
                        If AuditPurgeSetting.Purge_Hippa Then
                            ' The Hippa category covers patient-copy, print and patient-search
                            ' events, using timespan_Hippa.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_Hippa).ToUniversalTime
                            LogEvent("## Purging [Hippa] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_HippaPatientCopy, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordPrinted, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_HippaPatientCopyAcctNum, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_HippaPatientCopyMRN, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_HippaPatientSearchName, purgeBeforeDate)
                        End If
                        If AuditPurgeSetting.Purge_Login Then
                            ' The Login category purges server messages and user log-in events
                            ' older than timespan_Login.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_Login).ToUniversalTime
                            LogEvent("## Purging [Login] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_ServerMessage, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_UserLoggedIn, purgeBeforeDate)
                        End If
                        If AuditPurgeSetting.Purge_ModifyIndex Then
                            ' The ModifyIndex category uses timespan_Modify for index,
                            ' index-and-date, and page-number changes. That same cutoff applies to
                            ' the extended index table below.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_Modify).ToUniversalTime
                            LogEvent("## Purging [ModifyIndex] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_IndexesModified, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_IndexesAndDateModified, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_PageNumberModified, purgeBeforeDate)

                            ' Extended index auditing uses one table per application,
                            ' IM_IndexMod_<AppID>, with no suffix. It is deleted with the same
                            ' three date formats as the extended delete tables.
                            If DbConfigItem._AppsWithExtendedIndexAuditing.Contains(AppID.ToString) Then
                                LogEvent("-- Including Extended Index Auditing for AppID: " & AppID, LogLevel.Debugging)
                                Dim msg As String = "delete from IM_IndexMod_" & AppID & " where"
                                If DbConfigItem.IsAccess Then
                                    msg &= " tsstamp<#" & purgeBeforeDate.ToString("yyyy-MM-dd HH:mm:ss") & "#"
                                Else
                                    If DbConfigItem.DBType = DBTypes.Oracle Then
                                        msg &= " tsstamp<'" & purgeBeforeDate.ToString("dd-MMM-yyyy hh.mm.ss tt") & "'"
                                    Else
                                        msg &= " tsstamp<'" & purgeBeforeDate.ToString("yyyy-MM-dd HH:mm:ss") & "'"
                                    End If
                                End If

                                ' As with the delete tables, a failure here is logged and reported
                                ' as a FailureAudit without ending the category loop.
                                Try
                                    DbConfigItem.DbCon.Execute(msg)
                                Catch ex As Exception
                                    LogEvent("Exception occured deleting Extended Index Auditing records for AppID: " & AppID.ToString & ". Description: " & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                                    EventLog.WriteEntry("Failed to delete Extended Index Auditing records for AppID: " & AppID.ToString & ". Description: " & ex.Message, EventLogEntryType.FailureAudit)
                                End Try
                            End If
                        End If
                        If AuditPurgeSetting.Purge_Retention Then
                            ' The Retention category covers modified, disposed and extended
                            ' retention events, using timespan_Retention.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_Retention).ToUniversalTime
                            LogEvent("## Purging [Retention] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RetentionModified, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RetentionDisposed, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RetentionExtended, purgeBeforeDate)
                        End If
                        If AuditPurgeSetting.Purge_PageView Then
                            ' The PageView category uses timespan_View for record and item view
                            ' events.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_View).ToUniversalTime
                            LogEvent("## Purging [PageView] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordViewed, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_ItemViewed, purgeBeforeDate)
                        End If
                        If AuditPurgeSetting.Purge_AllOthers Then
                            ' The AllOthers category purges modification, cancel, copy, move and
                            ' comment events, including their error variants, using
                            ' timespan_AllOthers.
                            purgeBeforeDate = Now().Subtract(AuditPurgeSetting.timespan_AllOthers).ToUniversalTime
                            LogEvent("## Purging [AllOther] records before: " & purgeBeforeDate.ToString, LogLevel.Debugging)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordModified, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_RecordModified_Error, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_AddEditCancelled, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_EditCancelled, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_ItemCopied, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_ItemCopied_Error, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_ItemMoved, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_ItemMoved_Error, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_CommentAdded, purgeBeforeDate)
                            PurgeAuditEvents(DbConfigItem, AppID, IMAuditTypes.IMAudit_CommentAdded_Error, purgeBeforeDate)
                        End If
                    Catch ex As Exception
                        ' Any exception escaping a category's PurgeAuditEvents call lands here. It
                        ' is reported once for the application, without saying which category
                        ' failed.
                        LogEvent("An error occured during audit purging. Description=" & ex.Message & vbCrLf & "Stack: " & ex.StackTrace, LogLevel.ErrorOnly)
                        EventLog.WriteEntry("An error occured during audit purging. Description=" & ex.Message)
                    Finally
                        'Disconnect
                        If DbConfigItem.DbCon IsNot Nothing AndAlso DbConfigItem.DbCon.State <> 0 Then
                            ' The connection is closed on both success and failure. The DbCon
                            ' object stays assigned in a closed state until the next application
                            ' replaces it.
                            DbConfigItem.DbCon.Close()
                        End If
                    End Try
                End If
                AuditPurgeSetting = Nothing
            End If

        Next intx

        ' This runs once, after all applications, and only when no connect failure returned early.
        GC.WaitForPendingFinalizers()
        GC.Collect()

        ' This closes the timing unit opened at the start of the method.
        If _UnitTiming Then MyTester.EndUnit(FunctionName)

    End Sub

#End Region
End Class
