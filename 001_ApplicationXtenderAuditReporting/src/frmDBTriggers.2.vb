Imports ADODB
Imports MigrationMaster.USDataMigrator.USDataMigrator
Imports ApplicationXtender_Audit_Reporting.modMain
Imports MigrationMaster.USDataMigrator.BelmeTec

Partial Public Class frmDBTriggers
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigning a connection reloads the application list at once, so it must be open before it is
    ''' set.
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
    ''' All three buttons are cleared first, so an unsupported type leaves none of them checked.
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
    ''' Applies the pending per-application changes, writes each changed app's flags and then marks
    ''' the current settings as the applied baseline.
    ''' </summary>
    Private Sub UpdateDbase()
        Dim added As Boolean = False
        Dim failedApps As New List(Of Integer)
        Dim SQLStr As String = "select * from ae_pid"

        ' Any row in ae_pid counts as a signed-in user. The run then stops before any table is
        ' created or any flag is written.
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


        For Each Xx As AppSetting In AppSettings
            ' Applications the user did not touch are skipped entirely, so their triggers and
            ' their IM_AppFlags rows stay as they are.
            If Not ModifiedAppIds.Contains(Xx.AppID) Then
                Continue For
            End If

            Try
                'Retention
                If Xx.RetentionEnabled Then
                    ' Each feature acts only when its state changes. Unchanged settings cause no
                    ' calls, so running Apply again does not rebuild anything.
                    If Not Xx.HadRetention Then
                        EnableRetentionOnApp(Xx.AppID)
                    End If
                Else
                    If Xx.HadRetention Then
                        DisableRetentionOnApp(Xx.AppID)
                    End If
                End If


                'Workflow
                If Xx.WorkflowEnabled Then
                    If Not Xx.HadWorkflow Then
                        EnableWorkflowOnApp(Xx.AppID)
                    End If
                Else
                    If Xx.HadWorkflow Then
                        DisableWorkflowOnApp(Xx.AppID)
                    End If
                End If

                'File Checksum
                If Xx.FileChecksumMonitoring Then
                    ' Turning checksum monitoring off makes no change here. Only the flags row
                    ' below records it.
                    If Not Xx.HadChecksumMonitoring Then
                        CreateDLCheckSumTable(Xx.AppID)
                    End If
                End If

                'Create audit tables for delete and/or index auditing
                If Not Xx.EnableDeleteAuditing Then
                    If Xx.HadDeleteAudititing Then
                        DisableDeleteAuditing(Xx.AppID)
                    End If
                Else
                    If Not Xx.HadDeleteAudititing Then
                        ' Delete auditing is passed the retention flag, so retention must already
                        ' be settled above.
                        EnableDeleteAuditing(Xx.AppID, Xx.RetentionEnabled)
                    End If
                End If
                If Not Xx.EnableIndexAuditing Then
                    If Xx.HadIndexAuditing Then
                        DisableIndexAuditing(Xx.AppID)
                    End If
                Else
                    If Not Xx.HadIndexAuditing Then
                        EnableIndexAuditing(Xx.AppID)
                    End If
                End If

                'Create the last accessed trigger
                If Xx.OldAccessedDateField <> Xx.AccessedDateField Then
                    Try
                        _AdoCon.Execute("delete from IM_Config where Key2=" & Xx.AppID.ToString & " and Key1=2")

                        DropTrigger("IM_FieldTrigger_" & Xx.AppID.ToString & "_Accessed")
                    Catch ex As Exception
                        LogEvent("Error occured dropping trigger [IM_FieldTrigger_" & Xx.AppID.ToString & "_Accessed]. " + vbCrLf + "SQL: " & SQLStr + vbCrLf + "Description= " & ex.Message + vbCrLf + "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
                        MsgBox("Failed to drop trigger [IM_FieldTrigger_" & Xx.AppID.ToString & "_Accessed]. Description=" + ex.Message)
                    End Try

                    ' Only a non-empty field sets added, which switches the closing message to the
                    ' View Page auditing notice.
                    If Not Xx.AccessedDateField Is Nothing AndAlso Xx.AccessedDateField.Length > 0 Then
                        CreateDocAccessTrigger(Xx.AppID, GetFieldId(Xx.AppID, Xx.AccessedDateField), Xx.AccessedDateField, True, Xx.RetentionEnabled)
                        added = True
                    Else
                        CreateDocAccessTrigger(Xx.AppID, GetFieldId(Xx.AppID, Xx.AccessedDateField), Xx.AccessedDateField, False, Xx.RetentionEnabled)
                    End If
                End If

                'Create the modified date field trigger
                If Xx.OldModifiedDateField <> Xx.ModifyDateField Then
                    ' This delete sits outside the inner Try, so its failure goes to the outer
                    ' handler and skips the modified-date trigger for this app.
                    _AdoCon.Execute("delete from IM_Config where Key2=" & Xx.AppID.ToString & " and Key1=3")
                    Try
                        DropTrigger("IM_FieldTrigger_" & Xx.AppID.ToString & "_Modified")
                    Catch ex As Exception
                        LogEvent("Error occured dropping trigger [IM_FieldTrigger_" & Xx.AppID.ToString & "_Modified]. " + vbCrLf + "SQL: " & SQLStr + vbCrLf + "Description= " & ex.Message + vbCrLf + "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)
                        MsgBox("Failed to drop trigger [IM_FieldTrigger_" & Xx.AppID.ToString & "_Modified]. Description=" + ex.Message)
                    End Try

                    ' With no field chosen, the old trigger is dropped and nothing replaces it.
                    If Not Xx.ModifyDateField Is Nothing AndAlso Xx.ModifyDateField.Length > 0 Then
                        CreateModifiedDateField(Xx.AppID, GetFieldId(Xx.AppID, Xx.ModifyDateField), Xx.ModifyDateField)
                    End If
                End If
            Catch ex As Exception
                ' Only the date-field block reaches here: each feature routine above handles its own
                ' errors. The flags row below is still rewritten; this app's date-field triggers are
                ' tried again on the next OK.
                MsgBox("Failed to apply database settings for App [" & AppIDsToName(Xx.AppID.ToString()) & "] (" & Xx.AppID.ToString & "). Description=" & ex.Message)
                failedApps.Add(Xx.AppID)
            End Try

            'Reset IMAppFlags table
            Try
                ' Errors are ignored so the insert is still tried, for example when the app has no
                ' row yet.
                _DBCon.Execute("delete from IM_AppFlags where AppID=" & Xx.AppID.ToString)
            Catch ex As Exception
            End Try

            ' On Oracle the ID comes from im_appflags_seq. Other types leave ID out of the column
            ' list.
            If DBType = DBTypes.Oracle Then
                SQLStr = "insert into IM_AppFlags(ID,AppId,DeleteExtended,IndexingExtended,RetentionEnabled,FileChecksumEnabled,WorkflowEnabled) Values(im_appflags_seq.nextval,"
            Else
                SQLStr = "insert into IM_AppFlags(AppId,DeleteExtended,IndexingExtended,RetentionEnabled,FileChecksumEnabled,WorkflowEnabled) Values("
            End If
            ' Each flag is written as 1 or 0. For example, AppID 12 with delete auditing and
            ' retention on gives Values(12,1,0,1,0,0).
            SQLStr = SQLStr & Xx.AppID.ToString & ","
            SQLStr = SQLStr & IIf(Xx.EnableDeleteAuditing, "1", "0") & ","
            SQLStr = SQLStr & IIf(Xx.EnableIndexAuditing, "1", "0") & ","
            SQLStr = SQLStr & IIf(Xx.RetentionEnabled, "1", "0") & ","
            SQLStr = SQLStr & IIf(Xx.FileChecksumMonitoring, "1", "0") & ","
            SQLStr = SQLStr & IIf(Xx.WorkflowEnabled, "1", "0") & ")"

            Try
                _DBCon.Execute(SQLStr)
            Catch ex As Exception
                MsgBox("Failed to store database settings for AppID " & Xx.AppID.ToString & ". Description=" & ex.Message)
            End Try
        Next

        ' Records the local time of this run as a string in the current culture's format.
        StoreConfigSetting(DBType, 0, 5, Now.ToString, False)

        Dim NewAppSettings As New List(Of AppSetting)
        ' The current values become the "had" and "old" baseline, so the next Apply compares only
        ' against later edits. Apps whose date-field triggers failed keep their old date fields.
        For Each Xx As AppSetting In AppSettings
            Xx.HadChecksumMonitoring = Xx.FileChecksumMonitoring
            Xx.HadDeleteAudititing = Xx.EnableDeleteAuditing
            Xx.HadIndexAuditing = Xx.EnableIndexAuditing
            Xx.HadRetention = Xx.RetentionEnabled
            If Not failedApps.Contains(Xx.AppID) Then
                Xx.OldAccessedDateField = Xx.AccessedDateField
                Xx.OldModifiedDateField = Xx.ModifyDateField
            End If
            Xx.HadWorkflow = Xx.WorkflowEnabled
            NewAppSettings.Add(Xx)
        Next

        ' Rebuilt with the same AppID string keys so lookups by key keep working.
        AppSettings.Clear()
        For Each Xx As AppSetting In NewAppSettings
            AppSettings.Add(Xx, Xx.AppID.ToString)
        Next
        ' Cleared so the next Apply does nothing until the user changes an app again, except for
        ' apps whose date-field triggers failed, which are tried again.
        ModifiedAppIds.Clear()
        ModifiedAppIds.AddRange(failedApps)

        If Not added Then
            MsgBox("Modifications to database are complete.")
        Else
            MsgBox("Modifications to the database are complete. Please Note:  Last Accessed feature only works if you have 'View Page' auditing turned on for the selected applications. Please verify this is configured in ApplicationXtender App Generator", MsgBoxStyle.Exclamation)
        End If

    End Sub
End Class
