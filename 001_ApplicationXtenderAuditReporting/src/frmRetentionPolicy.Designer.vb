<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRetentionPolicy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPolicyName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDateField = New System.Windows.Forms.ComboBox()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.chkRequireReview = New System.Windows.Forms.CheckBox()
        Me.chkOverridesAll = New System.Windows.Forms.CheckBox()
        Me.chkCanBeOverridden = New System.Windows.Forms.CheckBox()
        Me.chkLockDocuments = New System.Windows.Forms.CheckBox()
        Me.txtLockTimespan = New System.Windows.Forms.TextBox()
        Me.chkPurgeDocuments = New System.Windows.Forms.CheckBox()
        Me.txtDeleteTimespan = New System.Windows.Forms.TextBox()
        Me.chkBackupDocuments = New System.Windows.Forms.CheckBox()
        Me.txtBackupLocation = New System.Windows.Forms.TextBox()
        Me.cmdCriteria = New System.Windows.Forms.Button()
        Me.lstCriteria = New System.Windows.Forms.ListBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoScroll = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPolicyName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cboDateField, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkEnabled, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkRequireReview, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkOverridesAll, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCanBeOverridden, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLockDocuments, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtLockTimespan, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkPurgeDocuments, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDeleteTimespan, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkBackupDocuments, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtBackupLocation, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdCriteria, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lstCriteria, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 8)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Policy name"
        '
        'txtPolicyName
        '
        Me.txtPolicyName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtPolicyName.Name = "txtPolicyName"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Date field"
        '
        'cboDateField
        '
        Me.cboDateField.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboDateField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateField.Name = "cboDateField"
        '
        'chkEnabled
        '
        Me.chkEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEnabled.Checked = True
        Me.chkEnabled.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Text = "Enabled"
        '
        'chkRequireReview
        '
        Me.chkRequireReview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkRequireReview.Name = "chkRequireReview"
        Me.chkRequireReview.Text = "Require review"
        '
        'chkOverridesAll
        '
        Me.chkOverridesAll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkOverridesAll.Name = "chkOverridesAll"
        Me.chkOverridesAll.Text = "Overrides all"
        '
        'chkCanBeOverridden
        '
        Me.chkCanBeOverridden.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkCanBeOverridden.Name = "chkCanBeOverridden"
        Me.chkCanBeOverridden.Text = "Can be overridden"
        '
        'chkLockDocuments
        '
        Me.chkLockDocuments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkLockDocuments.Name = "chkLockDocuments"
        Me.chkLockDocuments.Text = "Lock after"
        '
        'txtLockTimespan
        '
        Me.txtLockTimespan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLockTimespan.Name = "txtLockTimespan"
        '
        'chkPurgeDocuments
        '
        Me.chkPurgeDocuments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkPurgeDocuments.Name = "chkPurgeDocuments"
        Me.chkPurgeDocuments.Text = "Purge after"
        '
        'txtDeleteTimespan
        '
        Me.txtDeleteTimespan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtDeleteTimespan.Name = "txtDeleteTimespan"
        '
        'chkBackupDocuments
        '
        Me.chkBackupDocuments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkBackupDocuments.Name = "chkBackupDocuments"
        Me.chkBackupDocuments.Text = "Back up to"
        '
        'txtBackupLocation
        '
        Me.txtBackupLocation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtBackupLocation.Name = "txtBackupLocation"
        '
        'cmdCriteria
        '
        Me.cmdCriteria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCriteria.Name = "cmdCriteria"
        Me.cmdCriteria.Text = "Criteria..."
        '
        'lstCriteria
        '
        Me.lstCriteria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstCriteria.Name = "lstCriteria"
        Me.lstCriteria.Size = New System.Drawing.Size(120, 80)
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Text = "Cancel"
        '
        'frmRetentionPolicy
        '
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(460, 420)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmRetentionPolicy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Retention Policy"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPolicyName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboDateField As System.Windows.Forms.ComboBox
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents chkRequireReview As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverridesAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkCanBeOverridden As System.Windows.Forms.CheckBox
    Friend WithEvents chkLockDocuments As System.Windows.Forms.CheckBox
    Friend WithEvents txtLockTimespan As System.Windows.Forms.TextBox
    Friend WithEvents chkPurgeDocuments As System.Windows.Forms.CheckBox
    Friend WithEvents txtDeleteTimespan As System.Windows.Forms.TextBox
    Friend WithEvents chkBackupDocuments As System.Windows.Forms.CheckBox
    Friend WithEvents txtBackupLocation As System.Windows.Forms.TextBox
    Friend WithEvents cmdCriteria As System.Windows.Forms.Button
    Friend WithEvents lstCriteria As System.Windows.Forms.ListBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
