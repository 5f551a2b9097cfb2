' Edits the audit purge settings for each application, plus global settings: the Windows
' impersonation account, the backup folder, the web service connection and the SMTP mail settings.
' Load fills the application list and the text boxes from shared collections and GetConfigSetting
' reads. Choosing an application loads its AuditPurgeSettings into _Settings and then into the
' controls. Saving copies the controls back into _Settings, replaces the collection entry keyed by
' application name, and writes every value through StoreAuditSetting and StoreConfigSetting. Both
' save paths write into _Settings, so an application must have been selected before either runs.
Imports System.Drawing.Drawing2D
Imports System.DirectoryServices


Public Class frmOptions

    ''' <summary>
    ''' Settings for the application picked in txtApplication; SaveCurrentConfigs fills it from the
    ''' controls, StoreAuditSettings writes it out, and RefreshDetails shows it.
    ''' </summary>
    Private _Settings As AuditPurgeSettings

    Public Sub New()
        InitializeComponent()
        ' Wired here rather than with Handles; it must come after InitializeComponent so that
        ' txtApplication exists.
        AddHandler txtApplication.SelectedIndexChanged, AddressOf txtApplication_SelectedIndexChanged
    End Sub

    Private Sub SaveCurrentConfigs()
        ' The form is disabled and shows a wait cursor while the database writes run; both are
        ' restored at the end of the method.
        Me.Enabled = False
        Me.Cursor = Cursors.WaitCursor

        With Me
            _Settings.AutoPurgeRecords = .optAutoPurgeRecords.Checked
            _Settings.Purge_Add = .optPurge_Add.Checked
            _Settings.Purge_AdminAccess = .optPurge_AdminAccess.Checked
            _Settings.Purge_Delete = .optPurge_Delete.Checked
            _Settings.Purge_Hippa = .optPurge_Hippa.Checked
            _Settings.Purge_Login = .optPurge_Login.Checked
            _Settings.Purge_ModifyIndex = .optPurge_ModifyIndex.Checked
            _Settings.Purge_PageView = .optPurge_PageView.Checked
            _Settings.Purge_Retention = .optPurge_Retention.Checked
            _Settings.Purge_AllOthers = .optPurge_AllOthers.Checked
            _Settings.timespan_Add = .timespan_Add.TimeSpan
            _Settings.timespan_Admin = .timespan_Admin.TimeSpan
            _Settings.timespan_AllOthers = .timespan_AllOthers.TimeSpan
            _Settings.timespan_Delete = .timespan_Delete.TimeSpan
            _Settings.timespan_Hippa = .timespan_Hippa.TimeSpan
            _Settings.timespan_Login = .timespan_Login.TimeSpan
            _Settings.timespan_Modify = .timespan_Modify.TimeSpan
            _Settings.timespan_Retention = .timespan_Retention.TimeSpan
            _Settings.timespan_View = .timespan_View.TimeSpan
        End With

        ' The collection is keyed by application name, and adding a key that already exists is
        ' refused, so any old entry is removed before the new one is added.
        If _AuditPurgeSettings.Contains(txtApplication.Text) = True Then
            _AuditPurgeSettings.Remove(txtApplication.Text)
        End If

        _AuditPurgeSettings.Add(_Settings, txtApplication.Text)
        ' The name is mapped to its numeric id through _AppNamesToID, and the rows are stored
        ' under that id.
        StoreAuditSettings(CInt(_AppNamesToID(txtApplication.Text)))

        'set file purge vars
        ImpersonationAccount.Name = txtWinUserName.Text
        ImpersonationAccount.Password = txtWinPassword.Text
        ImpersonationAccount.Domain = txtWinDomain.Text
        PurgeBackupFolder = txtBackupFolder.Text

        ' The database type is looked up once and passed to every StoreConfigSetting call that
        ' follows.
        Dim DBType As DBTypes
        'save to db
        DBType = GetDBType()

        'save impersonation
        StoreConfigSetting(DBType, 0, 1, txtWinUserName.Text, False)
        StoreConfigSetting(DBType, 0, 2, txtWinPassword.Text, True)
        StoreConfigSetting(DBType, 0, 3, txtWinDomain.Text, False)
        StoreConfigSetting(DBType, 0, 4, PurgeBackupFolder, False)

        'AX Webserices connections
        StoreConfigSetting(DBType, 10, 1, txtAxWebUrl.Text, False)
        StoreConfigSetting(DBType, 10, 2, txtAxWebServicesURL.Text, False)
        StoreConfigSetting(DBType, 10, 4, txtAxUsername.Text, False)
        StoreConfigSetting(DBType, 10, 5, txtAxPassword.Text, True)
        StoreConfigSetting(DBType, 10, 7, txtAxDatasourceName.Text, False)

        ' The checkbox is stored as the text "True" or "False".
        If optAX_UseWindowsSecurity.Checked = True Then
            StoreConfigSetting(DBType, 10, 6, "True", False)
        Else
            StoreConfigSetting(DBType, 10, 6, "False", False)
        End If

        'save value to form
        Select Case GetConfigSetting(10, 6, False)
            Case "true", "True", "TRUE", "1"
                optAX_UseWindowsSecurity.Checked = True
            Case Else
                optAX_UseWindowsSecurity.Checked = False
        End Select

        'email server
        StoreConfigSetting(DBType, 11, 1, txtSmptServer.Text, False)
        StoreConfigSetting(DBType, 11, 2, txtSmtpUser.Text, False)
        StoreConfigSetting(DBType, 11, 3, txtSmtpPass.Text, True)
        StoreConfigSetting(DBType, 11, 4, txtSmtpPort.Text, False)
        StoreConfigSetting(DBType, 11, 5, txtFromEmail.Text, False)

        'update last edited date
        StoreConfigSetting(DBType, 0, 5, Now.ToString, False)


        Me.Enabled = True
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Settings are saved before the OK result is set and the form is closed, so the caller
        ' sees OK only after the writes have run.
        SaveCurrentConfigs()

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim key As String

        ' Each key in _AppNamesToID becomes a list entry, in the order AllKeys returns them.
        For Each key In _AppNamesToID.AllKeys

            txtApplication.Items.Add(key)
        Next

        ' With this tab removed, every later tab moves down one index.
        If _HasExtendedAuditing = False Then
            ' Tab 0 is the Audit Purging page; removed when extended auditing is off.
            TabControl1.TabPages.RemoveAt(0)
        End If


        ' Preselects the application mapped to id "0" in _AppIDsToName.
        txtApplication.Text = _AppIDsToName.Item("0")

        'load file purging defaults
        txtWinUserName.Text = ImpersonationAccount.Name
        txtWinDomain.Text = ImpersonationAccount.Domain
        txtWinPassword.Text = ImpersonationAccount.Password
        txtBackupFolder.Text = PurgeBackupFolder

        'load AX webservice defaults
        txtAxWebUrl.Text = GetConfigSetting(10, 1, False)
        txtAxWebServicesURL.Text = GetConfigSetting(10, 2, False)
        txtAxUsername.Text = GetConfigSetting(10, 4, False)
        txtAxPassword.Text = GetConfigSetting(10, 5, True)
        txtAxDatasourceName.Text = GetConfigSetting(10, 7, False)
        Select Case GetConfigSetting(10, 6, False)
            Case "true", "True", "TRUE", "1"
                optAX_UseWindowsSecurity.Checked = True
            Case Else
                optAX_UseWindowsSecurity.Checked = False
        End Select

        'load email settings

        txtSmptServer.Text = GetConfigSetting(11, 1, False)
        txtSmtpUser.Text = GetConfigSetting(11, 2, False)
        txtSmtpPass.Text = GetConfigSetting(11, 3, True)
        txtSmtpPort.Text = GetConfigSetting(11, 4, False)
        txtFromEmail.Text = GetConfigSetting(11, 5, False)


        Me.Show()


    End Sub

    Private Sub cmdApplyToAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyToAll.Click

        ' Answering No leaves every stored setting unchanged.
        If MsgBox("Are you sure you want to overwrite any per-application settings and apply these settings to all applications in this database?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        'save changes
        SaveCurrentConfigs()

        Dim key As String

        For Each key In _AppNamesToID.AllKeys

            If _AuditPurgeSettings.Contains(key) = True Then
                _AuditPurgeSettings.Remove(key)
            End If

            _AuditPurgeSettings.Add(_Settings, key)
            StoreAuditSettings(CInt(_AppNamesToID(key)))
        Next
    End Sub

    ''' <summary>
    ''' Stores _Settings in IM_AuditSettings under the application's id, where the service reads them.
    ''' </summary>
    Private Sub StoreAuditSettings(ByVal AppID As Integer)
        ' Writes one row per field: ten Booleans as "True" or "False", and nine TimeSpans in the
        ' invariant "d.hh:mm:ss" form. For example, a 365-day span is stored as "365.00:00:00".
        StoreAuditSetting(SettingsKey.AutoPurgeRecords, AppID, _Settings.AutoPurgeRecords.ToString)
        StoreAuditSetting(SettingsKey.Purge_Add, AppID, _Settings.Purge_Add.ToString)
        StoreAuditSetting(SettingsKey.Purge_AdminAccess, AppID, _Settings.Purge_AdminAccess.ToString)
        StoreAuditSetting(SettingsKey.Purge_Delete, AppID, _Settings.Purge_Delete.ToString)
        StoreAuditSetting(SettingsKey.Purge_Hippa, AppID, _Settings.Purge_Hippa.ToString)
        StoreAuditSetting(SettingsKey.Purge_Login, AppID, _Settings.Purge_Login.ToString)
        StoreAuditSetting(SettingsKey.Purge_ModifyIndex, AppID, _Settings.Purge_ModifyIndex.ToString)
        StoreAuditSetting(SettingsKey.Purge_PageView, AppID, _Settings.Purge_PageView.ToString)
        StoreAuditSetting(SettingsKey.Purge_Retention, AppID, _Settings.Purge_Retention.ToString)
        StoreAuditSetting(SettingsKey.purge_allothers, AppID, _Settings.Purge_AllOthers.ToString)
        StoreAuditSetting(SettingsKey.timespan_Add, AppID, _Settings.timespan_Add.ToString)
        StoreAuditSetting(SettingsKey.timespan_Admin, AppID, _Settings.timespan_Admin.ToString)
        StoreAuditSetting(SettingsKey.timespan_AllOthers, AppID, _Settings.timespan_AllOthers.ToString)
        StoreAuditSetting(SettingsKey.timespan_Delete, AppID, _Settings.timespan_Delete.ToString)
        StoreAuditSetting(SettingsKey.timespan_Hippa, AppID, _Settings.timespan_Hippa.ToString)
        StoreAuditSetting(SettingsKey.timespan_Login, AppID, _Settings.timespan_Login.ToString)
        StoreAuditSetting(SettingsKey.timespan_Modify, AppID, _Settings.timespan_Modify.ToString)
        StoreAuditSetting(SettingsKey.timespan_Retention, AppID, _Settings.timespan_Retention.ToString)
        StoreAuditSetting(SettingsKey.timespan_View, AppID, _Settings.timespan_View.ToString)
    End Sub

    ''' <summary>
    ''' Shows the chosen application's purge settings; one without stored settings shows the defaults.
    ''' </summary>
    Private Sub txtApplication_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _AuditPurgeSettings.Contains(txtApplication.Text) Then
            _Settings = _AuditPurgeSettings(txtApplication.Text)
        Else
            ' An application with no stored entry gets a new AuditPurgeSettings built with a
            ' 365-day TimeSpan. It is not added to the collection until a save runs.
            _Settings = New AuditPurgeSettings(New TimeSpan(365, 0, 0, 0))
        End If
        RefreshDetails()
    End Sub

    ''' <summary>
    ''' This mirrors the With block in SaveCurrentConfigs and the writes in StoreAuditSettings; a
    ''' field added to one needs adding to all three.
    ''' </summary>
    Private Sub RefreshDetails()
        With Me
            .optAutoPurgeRecords.Checked = _Settings.AutoPurgeRecords
            .optPurge_Add.Checked = _Settings.Purge_Add
            .optPurge_AdminAccess.Checked = _Settings.Purge_AdminAccess
            .optPurge_Delete.Checked = _Settings.Purge_Delete
            .optPurge_Hippa.Checked = _Settings.Purge_Hippa
            .optPurge_Login.Checked = _Settings.Purge_Login
            .optPurge_ModifyIndex.Checked = _Settings.Purge_ModifyIndex
            .optPurge_PageView.Checked = _Settings.Purge_PageView
            .optPurge_Retention.Checked = _Settings.Purge_Retention
            .optPurge_AllOthers.Checked = _Settings.Purge_AllOthers

            .timespan_Add.TimeSpan = _Settings.timespan_Add
            .timespan_Admin.TimeSpan = _Settings.timespan_Admin
            .timespan_AllOthers.TimeSpan = _Settings.timespan_AllOthers
            .timespan_Delete.TimeSpan = _Settings.timespan_Delete
            .timespan_Hippa.TimeSpan = _Settings.timespan_Hippa
            .timespan_Login.TimeSpan = _Settings.timespan_Login
            .timespan_Modify.TimeSpan = _Settings.timespan_Modify
            .timespan_Retention.TimeSpan = _Settings.timespan_Retention
            .timespan_View.TimeSpan = _Settings.timespan_View

        End With
    End Sub

    ''' <summary>
    ''' Tests the entered Windows account by starting impersonation and ending it straight away. Any
    ''' exception from either step is reported, and the form is re-enabled in Finally whatever the
    ''' outcome.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Me.Enabled = False
        Try
            Dim objImpersonate As clsImpersonate

            ' A non-empty domain selects the three-argument constructor; an empty domain uses the
            ' username and password form.
            If txtWinDomain.Text Is Nothing = False AndAlso txtWinDomain.TextLength > 0 Then
                objImpersonate = New clsImpersonate(txtWinUserName.Text, txtWinPassword.Text, txtWinDomain.Text)
            Else
                objImpersonate = New clsImpersonate(txtWinUserName.Text, txtWinPassword.Text)
            End If

            objImpersonate.BeginImpersonation()

            Application.DoEvents()

            objImpersonate.EndImpersonation()

            ' Success here means only that BeginImpersonation and EndImpersonation both returned
            ' without throwing.
            MsgBox("Account information appears correct.", MsgBoxStyle.OkOnly)

        Catch ex As Exception
            MsgBox("Impersonation failed using above account. Error=" & ex.Message, MsgBoxStyle.OkOnly)
        Finally
            Me.Cursor = Cursors.Default
            Me.Enabled = True
        End Try
    End Sub

    Private Sub cmdBrowse_BackupFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse_BackupFolder.Click
        Using objFolders As New FolderBrowserDialog
            With objFolders
                .Description = "Select Backup Folder"
                .ShowNewFolderButton = True
                ' The non-short-circuit And also checks the path when the dialog is cancelled;
                ' Directory.Exists returns False for an empty path, so the text box keeps its
                ' value.
                If .ShowDialog = Windows.Forms.DialogResult.OK And IO.Directory.Exists(.SelectedPath) Then
                    txtBackupFolder.Text = .SelectedPath
                End If
            End With
        End Using
    End Sub

    Private Sub optAX_UseWindowsSecurity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAX_UseWindowsSecurity.CheckedChanged
        ' With Windows security on, the username and password boxes and their labels are disabled,
        ' but their text stays and SaveCurrentConfigs still stores it.
        If optAX_UseWindowsSecurity.Checked = True Then
            txtAxPassword.Enabled = False
            txtAxUsername.Enabled = False

            lblAxPassword.Enabled = False
            lblAxUsername.Enabled = False
        Else
            txtAxPassword.Enabled = True
            txtAxUsername.Enabled = True

            lblAxPassword.Enabled = True
            lblAxUsername.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The per-event purge boxes and spans can be changed only while auto purge is on; RefreshDetails
    ''' raises this too when it loads a stored setting.
    ''' </summary>
    Private Sub optAutoPurgeRecords_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAutoPurgeRecords.CheckedChanged
        GroupBox1.Enabled = optAutoPurgeRecords.Checked
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    End Sub
End Class
