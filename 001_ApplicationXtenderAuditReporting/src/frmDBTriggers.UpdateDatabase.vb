' Applies the user's per-application choices for retention, workflow, checksum monitoring, delete
' and index auditing, and accessed or modified date-field triggers to the database. Each app's
' current flags are compared with its previous "had" and "old" values, so only changes are acted
' on. Setting the connection property reloads the app list. ReadDbType records the detected
' database type in DBType, which later selects the Oracle form of the flags insert. UpdateDbase
' stops if ae_pid has rows, then creates the support tables, updates only the apps in
' ModifiedAppIds and rewrites their IM_AppFlags rows. It then makes the current values the
' baseline for the next run.
Imports ADODB
Imports MigrationMaster.USDataMigrator.USDataMigrator
Imports ApplicationXtender_Audit_Reporting.modMain
Imports MigrationMaster.USDataMigrator.BelmeTec

Partial Public Class frmDBTriggers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The setter stores the connection and then calls RefreshApps, so assigning a connection also
    ''' reloads the app list; the getter just returns the backing field.
    ''' </summary>
    Public Property DBCon As ADODB.Connection
        Set(value As ADODB.Connection)
            _DBCon = value
            RefreshApps()
        End Set
        Get
            Return _DBCon
        End Get
    End Property


    ''' <summary>
    ''' All three buttons are cleared first, so an unsupported type leaves none checked; the
    ''' detected type is kept in DBType for UpdateDbase.
    ''' </summary>
    Public Sub ReadDbType()
        RadioButton1.Checked = False
        RadioButton2.Checked = False
        RadioButton3.Checked = False

        DBType = GetDBType()
        Select Case DBType
            Case DBTypes.SQL
                RadioButton1.Checked = True
            Case DBTypes.Oracle
                RadioButton2.Checked = True
            Case DBTypes.MySQL
                RadioButton3.Checked = True
            Case Else
                MsgBox("An unsupported database type was detected.")
        End Select
    End Sub



    ''' <summary>
    ''' Each feature acts only on a change. It is enabled when its flag is set and its Had value is
    ''' not, and disabled in the reverse case. For example, RetentionEnabled True with HadRetention
    ''' True makes no database call.
    ''' </summary>
    Private Sub UpdateDbase()
        Dim added As Boolean = False
        Dim failedApps As New List(Of Integer)
        Dim SQLStr As String = "select * from ae_pid"

        ' Any row in ae_pid is taken to mean someone is in the system, so the method returns
        ' before any table or trigger is changed.
        Dim rp As Recordset = _DBCon.Execute(SQLStr)
        If Not rp.EOF Then
            rp.Close()
            MsgBox("There appears to be users in the system. Please ensure all users are out of the system before continuing.", MsgBoxStyle.Critical, "System in Use")
            Exit Sub
        End If
        rp.Close()

        'Ensure the tables are created before rows can be added to them
        CreateIMConfigTable()
        CreateIMAppFlagsTable()
        CreateIMAuditSettingsTable()
        CreateIMRetentionsTable()
        CreateIMRetentionCriteriaTable()
        CreateIMRetentionReviewTable()
        CreateIMWorkflowTables()
        CreateScriptsTable()


        For Each setting As AppSetting In AppSettings
            ' Apps not in ModifiedAppIds are skipped entirely, including their IM_AppFlags row.
            If Not ModifiedAppIds.Contains(setting.AppID) Then
                Continue For
            End If

            Try
                'Retention
                If setting.RetentionEnabled Then
                    If Not setting.HadRetention Then
                        EnableRetentionOnApp(setting.AppID)
                    End If
                Else
                    If setting.HadRetention Then
                        DisableRetentionOnApp(setting.AppID)
                    End If
                End If


                'Workflow
                If setting.WorkflowEnabled Then
                    If Not setting.HadWorkflow Then
                        EnableWorkflowOnApp(setting.AppID)
                    End If
                Else
                    If setting.HadWorkflow Then
                        DisableWorkflowOnApp(setting.AppID)
                    End If
                End If

                'File Checksum
                If setting.FileChecksumMonitoring Then
                    If Not setting.HadChecksumMonitoring Then
                        ' Checksum monitoring has only an enable path; clearing the flag drops
                        ' nothing here and only writes 0 into the flags row.
                        CreateDLCheckSumTable(setting.AppID)
                    End If
                End If

                'Create audit tables for delete and/or index auditing
                If Not setting.EnableDeleteAuditing Then
                    If setting.HadDeleteAuditing Then
                        DisableDeleteAuditing(setting.AppID)
                    End If
                Else
                    If Not setting.HadDeleteAuditing Then
                        ' The app's retention choice is passed to delete auditing together with
                        ' the app ID.
                        EnableDeleteAuditing(setting.AppID, setting.RetentionEnabled)
                    End If
                End If
                If Not setting.EnableIndexAuditing Then
                    If setting.HadIndexAuditing Then
                        DisableIndexAuditing(setting.AppID)
                    End If
                Else
                    If Not setting.HadIndexAuditing Then
                        EnableIndexAuditing(setting.AppID)
                    End If
                End If

                'Create the last accessed trigger
                If setting.OldAccessedDateField <> setting.AccessedDateField Then
                    Try
                        ' The app's IM_Config row with Key1=2 is removed along with the accessed
                        ' trigger. A failure of either is logged and shown but does not stop the
                        ' new trigger from being created.
                        _AdoCon.Execute("delete from IM_Config where Key2=" & setting.AppID.ToString & " and Key1=2")

                        DropTrigger("IM_FieldTrigger_" & setting.AppID.ToString & "_Accessed")
                    Catch ex As Exception
                        LogEvent("Error occured dropping trigger [IM_FieldTrigger_" & setting.AppID.ToString & "_Accessed]. " + vbCrLf + "SQL: " & SQLStr + vbCrLf + "Description= " & ex.Message + vbCrLf + "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
                        MsgBox("Failed to drop trigger [IM_FieldTrigger_" & setting.AppID.ToString & "_Accessed]. Description=" + ex.Message)
                    End Try

                    ' A non-empty field creates the trigger with True and sets added, which
                    ' triggers the View Page warning at the end. An empty or Nothing field still
                    ' calls CreateDocAccessTrigger, but with False.
                    If Not setting.AccessedDateField Is Nothing AndAlso setting.AccessedDateField.Length > 0 Then
                        CreateDocAccessTrigger(setting.AppID, GetFieldId(setting.AppID, setting.AccessedDateField), setting.AccessedDateField, True, setting.RetentionEnabled)
                        added = True
                    Else
                        CreateDocAccessTrigger(setting.AppID, GetFieldId(setting.AppID, setting.AccessedDateField), setting.AccessedDateField, False, setting.RetentionEnabled)
                    End If
                End If

                'Create the modified date field trigger
                If setting.OldModifiedDateField <> setting.ModifyDateField Then
                    ' Unlike the accessed block, this delete is outside the inner Try, so if it
                    ' fails the outer Catch handles it and the app is marked as failed.
                    _AdoCon.Execute("delete from IM_Config where Key2=" & setting.AppID.ToString & " and Key1=3")
                    Try
                        DropTrigger("IM_FieldTrigger_" & setting.AppID.ToString & "_Modified")
                    Catch ex As Exception
                        LogEvent("Error occured dropping trigger [IM_FieldTrigger_" & setting.AppID.ToString & "_Modified]. " + vbCrLf + "SQL: " & SQLStr + vbCrLf + "Description= " & ex.Message + vbCrLf + "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
                        MsgBox("Failed to drop trigger [IM_FieldTrigger_" & setting.AppID.ToString & "_Modified]. Description=" + ex.Message)
                    End Try

                    ' An empty new modified field leaves the old trigger dropped with nothing in
                    ' its place.
                    If Not setting.ModifyDateField Is Nothing AndAlso setting.ModifyDateField.Length > 0 Then
                        CreateModifiedDateField(setting.AppID, GetFieldId(setting.AppID, setting.ModifyDateField), setting.ModifyDateField)
                    End If
                End If
            Catch ex As Exception
                ' Only the date-field block reaches here: each feature routine above handles its own
                ' errors. The flags row below is still rewritten; this app's date-field triggers are
                ' tried again on the next OK.
                MsgBox("Failed to apply database settings for App [" & AppIDsToName(setting.AppID.ToString()) & "] (" & setting.AppID.ToString & "). Description=" & ex.Message)
                ' Failed apps keep their old date fields in the reset below and are put back into
                ' ModifiedAppIds.
                failedApps.Add(setting.AppID)
            End Try

            'Reset IMAppFlags table
            Try
                ' Errors from the delete are ignored, so the insert below is still tried.
                _DBCon.Execute("delete from IM_AppFlags where AppID=" & setting.AppID.ToString)
            Catch ex As Exception
            End Try

            ' On Oracle the ID comes from im_appflags_seq.nextval; for other types ID is left out
            ' of the column list.
            If DBType = DBTypes.Oracle Then
                SQLStr = "insert into IM_AppFlags(ID,AppId,DeleteExtended,IndexingExtended,RetentionEnabled,FileChecksumEnabled,WorkflowEnabled) Values(im_appflags_seq.nextval,"
            Else
                SQLStr = "insert into IM_AppFlags(AppId,DeleteExtended,IndexingExtended,RetentionEnabled,FileChecksumEnabled,WorkflowEnabled) Values("
            End If
            ' For AppID 12 with delete on, index off, retention on, checksum off and workflow on,
            ' the statement ends in "Values(12,1,0,1,0,1)".
            SQLStr = SQLStr & setting.AppID.ToString & ","
            SQLStr = SQLStr & IIf(setting.EnableDeleteAuditing, "1", "0") & ","
            SQLStr = SQLStr & IIf(setting.EnableIndexAuditing, "1", "0") & ","
            SQLStr = SQLStr & IIf(setting.RetentionEnabled, "1", "0") & ","
            SQLStr = SQLStr & IIf(setting.FileChecksumMonitoring, "1", "0") & ","
            SQLStr = SQLStr & IIf(setting.WorkflowEnabled, "1", "0") & ")"

            Try
                _DBCon.Execute(SQLStr)
            Catch ex As Exception
                MsgBox("Failed to store database settings for AppID " & setting.AppID.ToString & ". Description=" & ex.Message)
            End Try
        Next

        ' Records the current time through StoreConfigSetting under keys 0 and 5 once every
        ' modified app has been processed.
        StoreConfigSetting(DBType, 0, 5, Now.ToString, False)

        Dim NewAppSettings As New List(Of AppSetting)
        ' The current values become the "had" and "old" baseline, so the next Apply compares only
        ' against later edits. Apps whose date-field triggers failed keep their old date fields.
        For Each setting As AppSetting In AppSettings
            setting.HadChecksumMonitoring = setting.FileChecksumMonitoring
            setting.HadDeleteAuditing = setting.EnableDeleteAuditing
            setting.HadIndexAuditing = setting.EnableIndexAuditing
            setting.HadRetention = setting.RetentionEnabled
            If Not failedApps.Contains(setting.AppID) Then
                setting.OldAccessedDateField = setting.AccessedDateField
                setting.OldModifiedDateField = setting.ModifyDateField
            End If
            setting.HadWorkflow = setting.WorkflowEnabled
            NewAppSettings.Add(setting)
        Next

        ' The collection is cleared and refilled from NewAppSettings, keyed by the AppID string,
        ' so it holds the values updated in the loop above.
        AppSettings.Clear()
        For Each setting As AppSetting In NewAppSettings
            AppSettings.Add(setting, setting.AppID.ToString)
        Next
        ' Cleared so the next Apply does nothing until the user changes an app again, except for
        ' apps whose date-field triggers failed, which are tried again.
        ModifiedAppIds.Clear()
        ModifiedAppIds.AddRange(failedApps)

        ' added is True if any processed app received a non-empty accessed-date trigger.
        If Not added Then
            MsgBox("Modifications to database are complete.")
        Else
            MsgBox("Modifications to the database are complete. Please Note:  Last Accessed feature only works if you have 'View Page' auditing turned on for the selected applications. Please verify this is configured in ApplicationXtender App Generator", MsgBoxStyle.Exclamation)
        End If

    End Sub
End Class
