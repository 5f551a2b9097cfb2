' Shows and edits per-application audit settings, drops every generated database trigger on
' request, and creates the two support tables that hold the settings. Selecting an application in
' ListView1 loads its field names from ae_adefs into both trigger-field lists. It then fills the
' options from that application's AppSettings entry, or from a default with every flag off. The
' drop routine builds trigger names from each AppID in AppSettings, so its name patterns must
' match the ones the creation code uses. The table creators branch on DBType, do nothing when the
' table already exists, and report each failed statement to the log and a message box.
Imports System.Collections.Specialized
Imports ADODB

Partial Public Class frmDBTriggers
    Inherits System.Windows.Forms.Form

#Region "Class Variables"
#End Region

    ''' <summary>
    ''' Rebuilds the settings panel for the selected application. If nothing is selected, several
    ''' items are selected, or the item starts with "_", the method returns early: the panel stays
    ''' cleared and disabled, and cmdApply keeps its previous state.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Clearing every check first keeps a value from the previously selected application from
        ' carrying over, including when the new application has no stored setting.
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        optEnableWorkflow.Checked = False
        optEnableRetention.Checked = False
        optEnableFileChecksum.Checked = False
        optEnableLastAccessedTrigger.Checked = False
        optEnableModifiedFieldTrigger.Checked = False

        Dim _Recordset As ADODB.Recordset
        Dim fldName As String
        Dim curSetting As AppSetting
        If UndeleteLicensed Then
            CheckBox2.Enabled = True
        Else
            CheckBox2.Enabled = False
        End If
        ' Every control is disabled before the selection tests, so each early exit below leaves
        ' nothing editable.
        CheckBox1.Enabled = False
        CheckBox2.Enabled = False
        optEnableLastAccessedTrigger.Enabled = False
        optEnableModifiedFieldTrigger.Enabled = False
        optEnableFileChecksum.Enabled = False
        optEnableRetention.Enabled = False
        optEnableWorkflow.Enabled = False
        ' Exactly one selected item is needed, because the settings shown belong to a single
        ' application ID.
        If ListView1.SelectedItems Is Nothing OrElse ListView1.SelectedItems.Count <> 1 Then
            Exit Sub
        End If
        ' Items whose text starts with an underscore are not editable: the method returns with
        ' every option still disabled.
        If ListView1.SelectedItems(0).Text.StartsWith("_") Then
            Exit Sub
        End If
        CheckBox1.Enabled = True
        CheckBox2.Enabled = True
        optEnableFileChecksum.Enabled = True
        optEnableLastAccessedTrigger.Enabled = True
        optEnableModifiedFieldTrigger.Enabled = True
        optEnableWorkflow.Enabled = True
        ' Of the options, only retention also depends on a licence flag.
        If RetentionLicensed Then
            optEnableRetention.Enabled = True
        Else
            optEnableRetention.Enabled = False
        End If
        Try
            ' Both lists are emptied and then refilled from the same query, so they always hold
            ' the same column descriptions in the same order.
            txtLastAccessedTriggerField.Items.Clear()
            txtModifiedTriggerField.Items.Clear()
            Try
                ' When the name lookup returns Nothing, no query runs and both field lists stay
                ' empty, but the settings below are still loaded.
                If _AppNamesToID(ListView1.SelectedItems(0).Text) IsNot Nothing Then
                    ' The ID goes through CLng before it is joined into the SQL text. A
                    ' non-numeric value therefore throws here and is reported by the Catch below.
                    _Recordset = _AdoCon.Execute("select * from ae_adefs where appid=" & CLng(_AppNamesToID(ListView1.SelectedItems(0).Text)).ToString())
                    While Not _Recordset.EOF
                        ' Only trailing padding is removed: "Invoice Date   " becomes "Invoice
                        ' Date", which is the text later stored as a trigger field name.
                        fldName = _Recordset.Fields("coldesc").Value.ToString.TrimEnd
                        txtLastAccessedTriggerField.Items.Add(fldName)
                        txtModifiedTriggerField.Items.Add(fldName)
                        _Recordset.MoveNext()
                    End While
                End If
            Catch ex As Exception
                ' The message repeats the query with the looked-up ID. A failure here does not
                ' stop the flags from being displayed afterwards.
                MsgBox("Failed to load list of fields for application. Description = " & ex.Message & ControlChars.NewLine & "SQL: [select * from ae_adefs where appid=" & _AppNamesToID(ListView1.SelectedItems(0).Text) & "]")
            Finally
                ' The recordset is closed only when its State is non-zero (open). This happens in
                ' Finally, so it runs after both success and failure.
                If _Recordset IsNot Nothing Then
                    If _Recordset.State <> 0 Then _Recordset.Close()
                    _Recordset = Nothing
                End If
            End Try
            ' AppSettings is keyed by application ID. An application with no entry gets a fresh
            ' AppSetting with its flags false; that object is only displayed and is not added to
            ' AppSettings here.
            If AppSettings.Contains(AppNamesToID(ListView1.SelectedItems(0).Text)) Then
                curSetting = CType(AppSettings(AppNamesToID(ListView1.SelectedItems(0).Text)), AppSetting)
            Else
                curSetting = New AppSetting
                curSetting.EnableDeleteAuditing = False
                curSetting.EnableIndexAuditing = False
                curSetting.RetentionEnabled = False
                curSetting.FileChecksumMonitoring = False
                ' CInt throws on a lookup that is Nothing or non-numeric. The outer Catch then
                ' reports the error and leaves the panel partly filled.
                curSetting.AppID = CInt(AppNamesToID(ListView1.SelectedItems(0).Text))
            End If
            CheckBox1.Checked = curSetting.EnableIndexAuditing
            CheckBox2.Checked = curSetting.EnableDeleteAuditing
            optEnableFileChecksum.Checked = curSetting.FileChecksumMonitoring
            optEnableRetention.Checked = curSetting.RetentionEnabled
            optEnableWorkflow.Checked = curSetting.WorkflowEnabled
            ' The trigger counts as enabled only when a non-empty field name is stored; both
            ' Nothing and "" leave it off.
            If curSetting.AccessedDateField IsNot Nothing AndAlso curSetting.AccessedDateField.Length > 0 Then
                ' Checked was set to False at the top, so setting it to True raises the
                ' CheckedChanged handler, which enables the field list.
                optEnableLastAccessedTrigger.Checked = True
                txtLastAccessedTriggerField.Text = curSetting.AccessedDateField
            Else
                ' Checked stays False here, so no CheckedChanged event fires and the list must be
                ' disabled directly.
                txtLastAccessedTriggerField.Enabled = False
            End If
            If curSetting.ModifyDateField IsNot Nothing AndAlso curSetting.ModifyDateField.Length > 0 Then
                optEnableModifiedFieldTrigger.Checked = True
                txtModifiedTriggerField.Text = curSetting.ModifyDateField
            Else
                txtModifiedTriggerField.Enabled = False
            End If
        Catch ex As Exception
            MsgBox("An error occured displaying application settings. Description=" & ex.Message)
        End Try
        ' cmdApply is enabled after any single editable selection, even when loading raised an
        ' error.
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps the accessed-date field list editable only while its option is checked. The selection
    ''' handler relies on this to enable the list.
    ''' </summary>
    Private Sub optEnableLastAccessedTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEnableLastAccessedTrigger.CheckedChanged
        txtLastAccessedTriggerField.Enabled = optEnableLastAccessedTrigger.Checked
    End Sub

    ''' <summary>
    ''' Keeps the modified-date field list editable only while its option is checked, as for the
    ''' accessed-date list.
    ''' </summary>
    Private Sub optEnableModifiedFieldTrigger_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEnableModifiedFieldTrigger.CheckedChanged
        txtModifiedTriggerField.Enabled = optEnableModifiedFieldTrigger.Checked
    End Sub

    ''' <summary>
    ''' Runs only after a Yes answer; No and Cancel both leave the database untouched. Applications
    ''' without an AppSettings entry are not visited.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If MsgBox("Do you want to disable all database triggers on your database?  The triggers will be re-applied with any changes when you save out of this window.", MsgBoxStyle.YesNoCancel) <> MsgBoxResult.Yes Then Exit Sub
        ' foundError gathers failures across all applications, so the final message can tell the
        ' user whether to rerun or check the database by hand.
        Dim foundError As Boolean = False
        Dim triggerName As String
        Dim curSetting As AppSetting

        ' The form stays disabled for the whole loop. Each DROP catches its own errors, so the
        ' loop always finishes and the form is re-enabled afterwards.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        With Me
            For Each curSetting In AppSettings
                'Drop existing privileged data trigger
                triggerName = "IM_IndexTrigger_" & curSetting.AppID.ToString
                ' Each DROP has its own Try, so a missing trigger only produces a message and does
                ' not stop the rest. For AppID 12 the eight names are IM_IndexTrigger_12,
                ' IM_DeleteTrigger_12_Files, IM_DeleteTrigger_12_Index, IM_IndexTrigger_12_Index,
                ' IM_IndexTrigger_12_Files, IM_FieldTrigger_12_Accessed,
                ' IM_FieldTrigger_12_Modified and IM_RetentionTrigger_12.
                Try
                    _DBCon.Execute("DROP TRIGGER [" & triggerName & "]")
                Catch ex As Exception
                    foundError = True
                    MsgBox("Failed to delete trigger [" & triggerName & "]. Description=" & ex.Message)
                End Try

                ' Drop existing file deletion trigger. 
                triggerName = "IM_DeleteTrigger_" & curSetting.AppID.ToString & "_Files"
                Try
                    _DBCon.Execute("DROP TRIGGER [" & triggerName & "]")
                Catch ex As Exception
                    foundError = True
                    MsgBox("Failed to delete trigger [" & triggerName & "]. Description=" & ex.Message)
                End Try

                ' Drop existing index deletion trigger. 
                triggerName = "IM_DeleteTrigger_" & curSetting.AppID.ToString & "_Index"
                Try
                    _DBCon.Execute("DROP TRIGGER [" & triggerName & "]")
                Catch ex As Exception
                    foundError = True
                    MsgBox("Failed to delete trigger [" & triggerName & "]. Description=" & ex.Message)
                End Try

                'Card level audit trigger
                triggerName = "IM_IndexTrigger_" & curSetting.AppID.ToString & "_Index"
                Try
                    _DBCon.Execute("DROP TRIGGER [" & triggerName & "]")
                Catch ex As Exception
                    foundError = True
                    MsgBox("Failed to delete trigger [" & triggerName & "]. Description=" & ex.Message)
                End Try

                triggerName = "IM_IndexTrigger_" & curSetting.AppID.ToString & "_Files"
                Try
                    _DBCon.Execute("DROP TRIGGER [" & triggerName & "]")
                Catch ex As Exception
                    foundError = True
                    MsgBox("Failed to delete trigger [" & triggerName & "]. Description=" & ex.Message)
                End Try

                ' The _Accessed and _Modified suffixes correspond to the two date-field trigger
                ' options on the panel.
                triggerName = "IM_FieldTrigger_" & curSetting.AppID.ToString & "_Accessed"
                Try
                    _DBCon.Execute("DROP TRIGGER [" & triggerName & "]")
                Catch ex As Exception
                    foundError = True
                    MsgBox("Failed to delete trigger [" & triggerName & "]. Description=" & ex.Message)
                End Try

                triggerName = "IM_FieldTrigger_" & curSetting.AppID.ToString & "_Modified"
                Try
                    _DBCon.Execute("DROP TRIGGER [" & triggerName & "]")
                Catch ex As Exception
                    foundError = True
                    MsgBox("Failed to delete trigger [" & triggerName & "]. Description=" & ex.Message)
                End Try

                ' The retention name is dropped for every application regardless of its
                ' RetentionEnabled flag, so applications that never had this trigger also report
                ' an error.
                triggerName = "IM_RetentionTrigger_" & curSetting.AppID.ToString
                Try
                    _DBCon.Execute("DROP TRIGGER [" & triggerName & "]")
                Catch ex As Exception
                    foundError = True
                    MsgBox("Failed to delete trigger [" & triggerName & "]. Description=" & ex.Message)
                End Try
            Next
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            ' Both outcomes point the user to Update DB, because nothing here re-creates the
            ' triggers.
            If Not foundError Then
                MsgBox("All triggers have been removed. Please use [Update DB] button to re-apply.")
            Else
                MsgBox("Done removing triggers. You may want to rerun this command or manually check your database for triggers. Please use [Update DB] button to reapply.")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Creates IM_Config only when DoesTableExist reports it missing. On SQL Server, IDENTITY
    ''' numbers the rows in one statement. On Oracle, the table, the primary key and IM_Config_seq
    ''' take three separate statements.
    ''' </summary>
    Private Sub CreateIMConfigTable()
        ' Create the config table if it doesn't exist
        If Not modMain.DoesTableExist("im_config") Then
            Dim strSQL As String
            ' Any other DBType matches neither case, so no statement runs.
            Select Case DBType
                Case DBTypes.SQL

                    strSQL = "CREATE TABLE [IM_Config] ("
                    strSQL = strSQL & "[ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
                    strSQL = strSQL & "[Key1] [numeric](18, 0) NOT NULL ,"
                    strSQL = strSQL & "[Key2] [numeric](18, 0) NULL ,"
                    ' On SQL Server, Value is a fixed-width char(1024), so stored text comes back
                    ' padded with spaces to 1024 characters. The Oracle VARCHAR2 column is not
                    ' padded.
                    strSQL = strSQL & "[Value] [char] (1024) COLLATE SQL_Latin1_General_CP1_CI_AS NULL  "
                    strSQL = strSQL & ") ON [PRIMARY]"

                    Try
                        _DBCon.Execute(strSQL)
                    Catch ex As Exception
                        LogEvent("Error occured creating required table [IM_Config]. " & ControlChars.NewLine & _
                            "SQL: " & strSQL & ControlChars.NewLine & "Description= " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create required table [IM_Config]. Description=" & ex.Message)
                    End Try

                Case DBTypes.Oracle

                    strSQL = "CREATE TABLE IM_Config ("
                    strSQL = strSQL & "ID NUMBER(18, 0) NOT NULL ,"
                    strSQL = strSQL & "Key1 NUMBER(18, 0) NOT NULL ,"
                    strSQL = strSQL & "Key2 NUMBER(18, 0) NULL ,"
                    strSQL = strSQL & "Value VARCHAR2(1024) NULL  "
                    strSQL = strSQL & ")"

                    Try
                        _DBCon.Execute(strSQL)
                    Catch ex As Exception
                        LogEvent("Error occured creating required table [IM_Config]. " & ControlChars.NewLine & _
                            "SQL: " & strSQL & ControlChars.NewLine & "Description= " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create required table [IM_Config]. Description=" & ex.Message)
                        ' Exit Select skips the key and sequence steps, since both depend on the
                        ' table that failed to be created.
                        Exit Select
                    End Try

                    strSQL = "ALTER TABLE IM_Config ADD (CONSTRAINT ImConfigID PRIMARY KEY (ID))"

                    Try
                        _DBCon.Execute(strSQL)
                    Catch ex As Exception
                        LogEvent("Error occured creating primary key on table [IM_Config]. " & ControlChars.NewLine & _
                            "SQL: " & strSQL & ControlChars.NewLine & "Description= " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to set primary key on table [IM_Config]. Description=" & ex.Message)
                        ' A failed key also skips the sequence; the table then remains without a
                        ' key or sequence.
                        Exit Select
                    End Try

                    ' The sequence supplies ID values on Oracle. With NOCACHE, no block of numbers
                    ' is preallocated, and ORDER issues them in request order.
                    strSQL = "CREATE SEQUENCE IM_Config_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"

                    Try
                        _DBCon.Execute(strSQL)
                    Catch ex As Exception
                        LogEvent("Error occured creating id sequence for table [IM_Config]. " & ControlChars.NewLine & _
                            "SQL: " & strSQL & ControlChars.NewLine & "Description= " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        ' This is the last step, so no Exit Select is needed.
                        MsgBox("Failed to create id sequence for table [IM_Config]. Description=" & ex.Message)
                    End Try

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Sets _HasExtendedAuditing to True only after every creation step succeeds. Any failure sets it
    ''' to False and leaves the method. When im_appflags already exists, the flag is not changed.
    ''' </summary>
    Private Sub CreateIMAppFlagsTable()
        ' Create the app flags table if it doesn't exist
        If Not modMain.DoesTableExist("im_appflags") Then
            Dim strSQL As String
            Select Case DBType
                Case DBTypes.SQL

                    ' Each row holds one AppID and five flags. All flag columns are NOT NULL with
                    ' no default, so every insert must supply all five values.
                    strSQL = "CREATE TABLE [IM_AppFlags] ("
                    strSQL = strSQL & "[ID] [numeric](18, 0) IDENTITY (1, 1) NOT NULL ,"
                    strSQL = strSQL & "[AppID] [numeric](18, 0) NOT NULL ,"
                    strSQL = strSQL & "[DeleteExtended] [bit] NOT NULL ,"
                    strSQL = strSQL & "[IndexingExtended] [bit] NOT NULL ,"
                    strSQL = strSQL & "[RetentionEnabled] [bit] NOT NULL ,"
                    strSQL = strSQL & "[FileChecksumEnabled] [bit] NOT NULL ,"
                    strSQL = strSQL & "[WorkflowEnabled] [bit] NOT NULL "
                    strSQL = strSQL & ") ON [PRIMARY]"

                    Try
                        _DBCon.Execute(strSQL)
                        ' On SQL Server this one statement is the whole setup, because IDENTITY
                        ' fills ID, so the flag is set immediately after it.
                        _HasExtendedAuditing = True
                    Catch ex As Exception
                        LogEvent("Error occured creating required table [IM_AppFlags]. " & ControlChars.NewLine & _
                            "SQL: " & strSQL & ControlChars.NewLine & "Description= " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create required table [IM_AppFlags]. Description=" & ex.Message)
                        _HasExtendedAuditing = False
                        Exit Sub
                    End Try

                Case DBTypes.Oracle

                    strSQL = "CREATE TABLE IM_AppFlags ("
                    strSQL = strSQL & "ID NUMBER(18, 0) NOT NULL ,"
                    strSQL = strSQL & "AppID NUMBER(18, 0) NOT NULL ,"
                    ' The Oracle flags use NUMBER(1,0) where SQL Server uses bit, so writers must
                    ' use 0 and 1 on both.
                    strSQL = strSQL & "DeleteExtended NUMBER(1,0) NOT NULL ,"
                    strSQL = strSQL & "IndexingExtended NUMBER(1,0) NOT NULL ,"
                    strSQL = strSQL & "RetentionEnabled NUMBER(1,0) NOT NULL, "
                    strSQL = strSQL & "FileChecksumEnabled NUMBER(1,0) NOT NULL, "
                    strSQL = strSQL & "WorkflowEnabled NUMBER(1,0) NOT NULL "
                    strSQL = strSQL & ")"

                    Try
                        _DBCon.Execute(strSQL)
                    Catch ex As Exception
                        LogEvent("Error occured creating required table [IM_AppFlags]. " & ControlChars.NewLine & _
                            "SQL: " & strSQL & ControlChars.NewLine & "Description= " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create table [IM_AppFlags]. Description=" & ex.Message)
                        ' Leaving here also skips the key and sequence, which need the table.
                        _HasExtendedAuditing = False
                        Exit Sub
                    End Try


                    strSQL = "ALTER TABLE IM_AppFlags ADD (CONSTRAINT ImAppFlagsId PRIMARY KEY (ID))"

                    Try
                        _DBCon.Execute(strSQL)
                    Catch ex As Exception
                        LogEvent("Error occured creating primary key for table [IM_AppFlags]. " & ControlChars.NewLine & _
                            "SQL: " & strSQL & ControlChars.NewLine & "Description= " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to set primary key for table [IM_AppFlags]. Description=" & ex.Message)
                        _HasExtendedAuditing = False
                        Exit Sub
                    End Try

                    strSQL = "CREATE SEQUENCE IM_AppFlags_seq START WITH 1 INCREMENT BY 1 ORDER NOCACHE"

                    Try
                        _DBCon.Execute(strSQL)
                    Catch ex As Exception
                        LogEvent("Error occured creating id sequence for table [IM_AppFlags]. " & ControlChars.NewLine & _
                            "SQL: " & strSQL & ControlChars.NewLine & "Description= " & ex.Message & ControlChars.NewLine & "Stack: " & ex.StackTrace, modLogging.LogLevel.Standard)

                        MsgBox("Failed to create id sequence for table [IM_AppFlags]. Description=" & ex.Message)
                        _HasExtendedAuditing = False
                        Exit Sub
                    End Try
                    ' Reached only when the table, the key and the sequence were all created.
                    _HasExtendedAuditing = True

            End Select
        End If
    End Sub

End Class
