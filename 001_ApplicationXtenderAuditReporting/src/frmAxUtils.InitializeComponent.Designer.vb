Partial Class frmAxUtils
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAxUtils))
        Me.pnlChooseTask = New System.Windows.Forms.Panel()
        Me.optUpdateFieldWithFileDate = New System.Windows.Forms.RadioButton()
        Me.optListDuplicatedIndexes = New System.Windows.Forms.RadioButton()
        Me.optMoveImageFiles = New System.Windows.Forms.RadioButton()
        Me.optFindDupDocs = New System.Windows.Forms.RadioButton()
        Me.optFixDates = New System.Windows.Forms.RadioButton()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.optModifyFieldProperties = New System.Windows.Forms.RadioButton()
        Me.optRecoverFromXE = New System.Windows.Forms.RadioButton()
        Me.optCheckForMissingDocs = New System.Windows.Forms.RadioButton()
        Me.optDeleteDocsByDocId = New System.Windows.Forms.RadioButton()
        Me.cmdPerformFindReplace = New System.Windows.Forms.RadioButton()
        Me.cmdCheckForMissingImages = New System.Windows.Forms.RadioButton()
        Me.cmdFindDocBasedOnId = New System.Windows.Forms.RadioButton()
        Me.optRemoveLocks = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdNewTask = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.pnlSelectApplication = New System.Windows.Forms.Panel()
        Me.optDoAllApps = New System.Windows.Forms.CheckBox()
        Me.txtApplication = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlSelectUsers = New System.Windows.Forms.Panel()
        Me.lstUsers = New System.Windows.Forms.CheckedListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlSelectField = New System.Windows.Forms.Panel()
        Me.lstField = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlRemoveLocks = New System.Windows.Forms.Panel()
        Me.optLocks_Pids = New System.Windows.Forms.RadioButton()
        Me.lstLocks = New System.Windows.Forms.ListView()
        Me.optLocks_Sequence = New System.Windows.Forms.RadioButton()
        Me.lnkLocks_RefreshList = New System.Windows.Forms.LinkLabel()
        Me.lnkLocks_RemoveSelected = New System.Windows.Forms.LinkLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.optLocks_XSAdmin = New System.Windows.Forms.RadioButton()
        Me.optLocks_Document = New System.Windows.Forms.RadioButton()
        Me.optLocks_Application = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnlFindReplace = New System.Windows.Forms.Panel()
        Me.optRegularExpression = New System.Windows.Forms.CheckBox()
        Me.cmdFindReplace_Preview = New System.Windows.Forms.Button()
        Me.pbFindReplace = New System.Windows.Forms.ProgressBar()
        Me.optFindReplace_WholeWordOnly = New System.Windows.Forms.CheckBox()
        Me.txtFindReplace_ReplaceValue = New System.Windows.Forms.TextBox()
        Me.txtFindReplace_SearchString = New System.Windows.Forms.TextBox()
        Me.cmdStartFindReplace = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.pnlLookupDocid = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lstLookupDocID_Indexes = New System.Windows.Forms.ListView()
        Me.cmdLookupDocID_Lookup = New System.Windows.Forms.Button()
        Me.txtLookupDocID_DocID = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pnlFindMissingImages = New System.Windows.Forms.Panel()
        Me.optMissingImages_OpenFiles = New System.Windows.Forms.CheckBox()
        Me.lblMissingImages_ProgLabel2 = New System.Windows.Forms.Label()
        Me.cmdMissingImages_RemovePath = New System.Windows.Forms.Button()
        Me.cmdMissingImages_AddPath = New System.Windows.Forms.Button()
        Me.lstMissingImages_Paths = New System.Windows.Forms.ListBox()
        Me.lstMissingImages = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblMissingImages = New System.Windows.Forms.Label()
        Me.cmdFindMissingImages_Start = New System.Windows.Forms.Button()
        Me.optFindMissingImages_UseAX = New System.Windows.Forms.CheckBox()
        Me.txtFindMissingImages_RootPath = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.pbFindMissingImages = New System.Windows.Forms.ProgressBar()
        Me.pnlDeleteDocsBasedOnId = New System.Windows.Forms.Panel()
        Me.optDeleteDocsByID_UseDX = New System.Windows.Forms.CheckBox()
        Me.txtDeleteDocsByID_DxPath = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.optRemoveDocsByDocID_ClearList = New System.Windows.Forms.Button()
        Me.optDeleteDocsByDocID_RemoveFiles = New System.Windows.Forms.CheckBox()
        Me.pbDeleteDocuments = New System.Windows.Forms.ProgressBar()
        Me.cmdDeleteDocsByID_Start = New System.Windows.Forms.Button()
        Me.txtDeleteDocs_NewDocID = New System.Windows.Forms.TextBox()
        Me.cmdRemoveDocsByDocID_RemoveItems = New System.Windows.Forms.Button()
        Me.cmdDeleteDocs_AddDocId = New System.Windows.Forms.Button()
        Me.lstDocIdsToDelete = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.pnlRecoverFromXE = New System.Windows.Forms.Panel()
        Me.cmdRecoverFromXE = New System.Windows.Forms.Button()
        Me.optRecover_ExcludeDocId = New System.Windows.Forms.CheckBox()
        Me.optRecoverDLRecords = New System.Windows.Forms.CheckBox()
        Me.txtXe_MaxResults = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.optXe_Descending = New System.Windows.Forms.RadioButton()
        Me.optXe_Ascending = New System.Windows.Forms.RadioButton()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtXe_StartDocID = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbXe_Log = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtXe_NumCopied = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtXe_NumSkipped = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtXe_NumScanned = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtXe_XePages = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtXe_XeDocs = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtXe_DlPages = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtXe_DlDocs = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtXe_DtPages = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtXe_DtDocs = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.pnlFieldProperties = New System.Windows.Forms.Panel()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.pbMissingDocs = New System.Windows.Forms.ProgressBar()
        Me.cmdFindMissingDocs = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.pnlCheckForMissingDocs = New System.Windows.Forms.Panel()
        Me.txtMissingDocsReport = New System.Windows.Forms.RichTextBox()
        Me.pnlFixDateField = New System.Windows.Forms.Panel()
        Me.lblFixDates_Progress = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtFixDates_YearCutoff = New System.Windows.Forms.NumericUpDown()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.optStart_DateFix = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.pbFixDates = New System.Windows.Forms.ProgressBar()
        Me.optFixDates_DDMMYYYY = New System.Windows.Forms.RadioButton()
        Me.optFixDates_MMDDYYYY = New System.Windows.Forms.RadioButton()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.pnlDuplicatedDocs = New System.Windows.Forms.Panel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.pnlSearchApp = New System.Windows.Forms.Panel()
        Me.lnkPreviewSearch = New System.Windows.Forms.LinkLabel()
        Me.cmdGetResultCount = New System.Windows.Forms.LinkLabel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.lnkRangeList_Search = New System.Windows.Forms.LinkLabel()
        Me.mnuSearchPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSearch_List = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch_Range = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSearch_FieldProps = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlUpdateFieldWithFileDate = New System.Windows.Forms.Panel()
        Me.optGetFileDate_OnlyBlankValues = New System.Windows.Forms.CheckBox()
        Me.UpdateIndexByFileDate_RemovePath = New System.Windows.Forms.Button()
        Me.cmdUpdateIndexByFileDate_AddPath = New System.Windows.Forms.Button()
        Me.lstUpdateIndexByFileDate_SearchPaths = New System.Windows.Forms.ListBox()
        Me.optUpdateIndexByFileDate_UseDx = New System.Windows.Forms.CheckBox()
        Me.txtUpdateIndexByFileDate_Path = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.optGetFileDate_LastPage = New System.Windows.Forms.RadioButton()
        Me.optGetFileDate_FirstPage = New System.Windows.Forms.RadioButton()
        Me.optGetFileDate_EarliestFile = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.optGetFileDate_Created = New System.Windows.Forms.RadioButton()
        Me.optGetFileDate_Modified = New System.Windows.Forms.RadioButton()
        Me.optGetFileDate_EarliestDate = New System.Windows.Forms.RadioButton()
        Me.lblProgress_UpdateWithFileDate = New System.Windows.Forms.Label()
        Me.cmdStartUpdateFieldWithFileDate = New System.Windows.Forms.Button()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.pbUpdateFieldWithFileDate = New System.Windows.Forms.ProgressBar()
        Me.pnlChooseTask.SuspendLayout()
        Me.pnlSelectApplication.SuspendLayout()
        Me.pnlSelectUsers.SuspendLayout()
        Me.pnlSelectField.SuspendLayout()
        Me.pnlRemoveLocks.SuspendLayout()
        Me.pnlFindReplace.SuspendLayout()
        Me.pnlLookupDocid.SuspendLayout()
        Me.pnlFindMissingImages.SuspendLayout()
        Me.pnlDeleteDocsBasedOnId.SuspendLayout()
        Me.pnlRecoverFromXE.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pnlFieldProperties.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCheckForMissingDocs.SuspendLayout()
        Me.pnlFixDateField.SuspendLayout()
        CType(Me.txtFixDates_YearCutoff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDuplicatedDocs.SuspendLayout()
        Me.pnlSearchApp.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuSearchPopup.SuspendLayout()
        Me.pnlUpdateFieldWithFileDate.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlChooseTask
        '
        Me.pnlChooseTask.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlChooseTask.Controls.Add(Me.optUpdateFieldWithFileDate)
        Me.pnlChooseTask.Controls.Add(Me.optListDuplicatedIndexes)
        Me.pnlChooseTask.Controls.Add(Me.optMoveImageFiles)
        Me.pnlChooseTask.Controls.Add(Me.optFindDupDocs)
        Me.pnlChooseTask.Controls.Add(Me.optFixDates)
        Me.pnlChooseTask.Controls.Add(Me.Label31)
        Me.pnlChooseTask.Controls.Add(Me.Label30)
        Me.pnlChooseTask.Controls.Add(Me.Label29)
        Me.pnlChooseTask.Controls.Add(Me.Label28)
        Me.pnlChooseTask.Controls.Add(Me.RadioButton1)
        Me.pnlChooseTask.Controls.Add(Me.optModifyFieldProperties)
        Me.pnlChooseTask.Controls.Add(Me.optRecoverFromXE)
        Me.pnlChooseTask.Controls.Add(Me.optCheckForMissingDocs)
        Me.pnlChooseTask.Controls.Add(Me.optDeleteDocsByDocId)
        Me.pnlChooseTask.Controls.Add(Me.cmdPerformFindReplace)
        Me.pnlChooseTask.Controls.Add(Me.cmdCheckForMissingImages)
        Me.pnlChooseTask.Controls.Add(Me.cmdFindDocBasedOnId)
        Me.pnlChooseTask.Controls.Add(Me.optRemoveLocks)
        Me.pnlChooseTask.Controls.Add(Me.Label1)
        Me.pnlChooseTask.Location = New System.Drawing.Point(4, 4)
        Me.pnlChooseTask.Name = "pnlChooseTask"
        Me.pnlChooseTask.Size = New System.Drawing.Size(623, 326)
        Me.pnlChooseTask.TabIndex = 0
        '
        'optUpdateFieldWithFileDate
        '
        Me.optUpdateFieldWithFileDate.Location = New System.Drawing.Point(18, 116)
        Me.optUpdateFieldWithFileDate.Name = "optUpdateFieldWithFileDate"
        Me.optUpdateFieldWithFileDate.Size = New System.Drawing.Size(280, 18)
        Me.optUpdateFieldWithFileDate.TabIndex = 19
        Me.optUpdateFieldWithFileDate.Text = "Update field with file date information"
        '
        'optListDuplicatedIndexes
        '
        Me.optListDuplicatedIndexes.Enabled = False
        Me.optListDuplicatedIndexes.Location = New System.Drawing.Point(18, 162)
        Me.optListDuplicatedIndexes.Name = "optListDuplicatedIndexes"
        Me.optListDuplicatedIndexes.Size = New System.Drawing.Size(280, 18)
        Me.optListDuplicatedIndexes.TabIndex = 18
        Me.optListDuplicatedIndexes.Text = "List Duplicated Indexes (Not Coded)"
        Me.optListDuplicatedIndexes.Visible = False
        '
        'optMoveImageFiles
        '
        Me.optMoveImageFiles.Location = New System.Drawing.Point(316, 107)
        Me.optMoveImageFiles.Name = "optMoveImageFiles"
        Me.optMoveImageFiles.Size = New System.Drawing.Size(280, 22)
        Me.optMoveImageFiles.TabIndex = 17
        Me.optMoveImageFiles.Text = "Move Image Files"
        Me.optMoveImageFiles.Visible = False
        '
        'optFindDupDocs
        '
        Me.optFindDupDocs.Location = New System.Drawing.Point(18, 138)
        Me.optFindDupDocs.Name = "optFindDupDocs"
        Me.optFindDupDocs.Size = New System.Drawing.Size(280, 17)
        Me.optFindDupDocs.TabIndex = 16
        Me.optFindDupDocs.Text = "Find Duplicated Documents"
        Me.optFindDupDocs.Visible = False
        '
        'optFixDates
        '
        Me.optFixDates.Location = New System.Drawing.Point(17, 215)
        Me.optFixDates.Name = "optFixDates"
        Me.optFixDates.Size = New System.Drawing.Size(280, 24)
        Me.optFixDates.TabIndex = 15
        Me.optFixDates.Text = "Fix Date field with surrounding << and >>"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label31.Location = New System.Drawing.Point(304, 161)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(296, 20)
        Me.Label31.TabIndex = 13
        Me.Label31.Text = "Security \ Locks:"
        Me.Label31.Visible = False
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label30.Location = New System.Drawing.Point(304, 27)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(296, 20)
        Me.Label30.TabIndex = 12
        Me.Label30.Text = "Maintenance and Recovery:"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label29.Location = New System.Drawing.Point(7, 194)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(296, 20)
        Me.Label29.TabIndex = 11
        Me.Label29.Text = "Database Properties:"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label28.Location = New System.Drawing.Point(5, 26)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(296, 20)
        Me.Label28.TabIndex = 10
        Me.Label28.Text = "General Information:"
        '
        'RadioButton1
        '
        Me.RadioButton1.Enabled = False
        Me.RadioButton1.Location = New System.Drawing.Point(316, 204)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(280, 18)
        Me.RadioButton1.TabIndex = 9
        Me.RadioButton1.Text = "Manage Users and Groups (Not Coded)"
        Me.RadioButton1.Visible = False
        '
        'optModifyFieldProperties
        '
        Me.optModifyFieldProperties.Enabled = False
        Me.optModifyFieldProperties.Location = New System.Drawing.Point(17, 239)
        Me.optModifyFieldProperties.Name = "optModifyFieldProperties"
        Me.optModifyFieldProperties.Size = New System.Drawing.Size(280, 23)
        Me.optModifyFieldProperties.TabIndex = 8
        Me.optModifyFieldProperties.Text = "Modify Field Properties (not coded)"
        Me.optModifyFieldProperties.Visible = False
        '
        'optRecoverFromXE
        '
        Me.optRecoverFromXE.Location = New System.Drawing.Point(316, 64)
        Me.optRecoverFromXE.Name = "optRecoverFromXE"
        Me.optRecoverFromXE.Size = New System.Drawing.Size(280, 22)
        Me.optRecoverFromXE.TabIndex = 7
        Me.optRecoverFromXE.Text = "Recover Missing Records from XE Table"
        '
        'optCheckForMissingDocs
        '
        Me.optCheckForMissingDocs.Location = New System.Drawing.Point(316, 45)
        Me.optCheckForMissingDocs.Name = "optCheckForMissingDocs"
        Me.optCheckForMissingDocs.Size = New System.Drawing.Size(298, 18)
        Me.optCheckForMissingDocs.TabIndex = 6
        Me.optCheckForMissingDocs.Text = "Check for possible missing documents or pages"
        '
        'optDeleteDocsByDocId
        '
        Me.optDeleteDocsByDocId.Location = New System.Drawing.Point(18, 92)
        Me.optDeleteDocsByDocId.Name = "optDeleteDocsByDocId"
        Me.optDeleteDocsByDocId.Size = New System.Drawing.Size(280, 18)
        Me.optDeleteDocsByDocId.TabIndex = 5
        Me.optDeleteDocsByDocId.Text = "Delete documents based on DocID"
        '
        'cmdPerformFindReplace
        '
        Me.cmdPerformFindReplace.Location = New System.Drawing.Point(18, 67)
        Me.cmdPerformFindReplace.Name = "cmdPerformFindReplace"
        Me.cmdPerformFindReplace.Size = New System.Drawing.Size(280, 22)
        Me.cmdPerformFindReplace.TabIndex = 4
        Me.cmdPerformFindReplace.Text = "Perform Find and Replace on a field"
        '
        'cmdCheckForMissingImages
        '
        Me.cmdCheckForMissingImages.Location = New System.Drawing.Point(316, 85)
        Me.cmdCheckForMissingImages.Name = "cmdCheckForMissingImages"
        Me.cmdCheckForMissingImages.Size = New System.Drawing.Size(280, 22)
        Me.cmdCheckForMissingImages.TabIndex = 3
        Me.cmdCheckForMissingImages.Text = "Check for missing images"
        '
        'cmdFindDocBasedOnId
        '
        Me.cmdFindDocBasedOnId.Location = New System.Drawing.Point(18, 46)
        Me.cmdFindDocBasedOnId.Name = "cmdFindDocBasedOnId"
        Me.cmdFindDocBasedOnId.Size = New System.Drawing.Size(280, 18)
        Me.cmdFindDocBasedOnId.TabIndex = 2
        Me.cmdFindDocBasedOnId.Text = "Find document based on DocID"
        '
        'optRemoveLocks
        '
        Me.optRemoveLocks.Enabled = False
        Me.optRemoveLocks.Location = New System.Drawing.Point(316, 182)
        Me.optRemoveLocks.Name = "optRemoveLocks"
        Me.optRemoveLocks.Size = New System.Drawing.Size(280, 22)
        Me.optRemoveLocks.TabIndex = 1
        Me.optRemoveLocks.Text = "Remove Locks (Not Completed)"
        Me.optRemoveLocks.Visible = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(616, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Please select the task you would like to perform and choose Next."
        '
        'cmdNewTask
        '
        Me.cmdNewTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdNewTask.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdNewTask.Enabled = False
        Me.cmdNewTask.Location = New System.Drawing.Point(4, 332)
        Me.cmdNewTask.Name = "cmdNewTask"
        Me.cmdNewTask.Size = New System.Drawing.Size(116, 23)
        Me.cmdNewTask.TabIndex = 1
        Me.cmdNewTask.Text = "New Task"
        '
        'cmdNext
        '
        Me.cmdNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNext.Enabled = False
        Me.cmdNext.Location = New System.Drawing.Point(539, 332)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(84, 23)
        Me.cmdNext.TabIndex = 2
        Me.cmdNext.Text = "Next"
        '
        'cmdBack
        '
        Me.cmdBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBack.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdBack.Enabled = False
        Me.cmdBack.Location = New System.Drawing.Point(431, 332)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(84, 23)
        Me.cmdBack.TabIndex = 3
        Me.cmdBack.Text = "Back"
        '
        'pnlSelectApplication
        '
        Me.pnlSelectApplication.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectApplication.Controls.Add(Me.optDoAllApps)
        Me.pnlSelectApplication.Controls.Add(Me.txtApplication)
        Me.pnlSelectApplication.Controls.Add(Me.Label2)
        Me.pnlSelectApplication.Location = New System.Drawing.Point(4, 4)
        Me.pnlSelectApplication.Name = "pnlSelectApplication"
        Me.pnlSelectApplication.Size = New System.Drawing.Size(623, 320)
        Me.pnlSelectApplication.TabIndex = 4
        '
        'optDoAllApps
        '
        Me.optDoAllApps.AutoSize = True
        Me.optDoAllApps.Enabled = False
        Me.optDoAllApps.Location = New System.Drawing.Point(39, 55)
        Me.optDoAllApps.Name = "optDoAllApps"
        Me.optDoAllApps.Size = New System.Drawing.Size(191, 17)
        Me.optDoAllApps.TabIndex = 2
        Me.optDoAllApps.Text = "I want to run this on all applications"
        Me.optDoAllApps.UseVisualStyleBackColor = True
        '
        'txtApplication
        '
        Me.txtApplication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtApplication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtApplication.Location = New System.Drawing.Point(20, 28)
        Me.txtApplication.Name = "txtApplication"
        Me.txtApplication.Size = New System.Drawing.Size(575, 21)
        Me.txtApplication.Sorted = True
        Me.txtApplication.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(408, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Please select the application to use:"
        '
        'pnlSelectUsers
        '
        Me.pnlSelectUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectUsers.Controls.Add(Me.lstUsers)
        Me.pnlSelectUsers.Controls.Add(Me.Label3)
        Me.pnlSelectUsers.Location = New System.Drawing.Point(4, 4)
        Me.pnlSelectUsers.Name = "pnlSelectUsers"
        Me.pnlSelectUsers.Size = New System.Drawing.Size(623, 322)
        Me.pnlSelectUsers.TabIndex = 5
        '
        'lstUsers
        '
        Me.lstUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstUsers.IntegralHeight = False
        Me.lstUsers.Location = New System.Drawing.Point(12, 28)
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.Size = New System.Drawing.Size(603, 282)
        Me.lstUsers.Sorted = True
        Me.lstUsers.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(420, 24)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Please select the users to include in this process:"
        '
        'pnlSelectField
        '
        Me.pnlSelectField.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSelectField.Controls.Add(Me.lstField)
        Me.pnlSelectField.Controls.Add(Me.Label4)
        Me.pnlSelectField.Location = New System.Drawing.Point(4, 4)
        Me.pnlSelectField.Name = "pnlSelectField"
        Me.pnlSelectField.Size = New System.Drawing.Size(623, 320)
        Me.pnlSelectField.TabIndex = 6
        '
        'lstField
        '
        Me.lstField.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstField.Location = New System.Drawing.Point(20, 28)
        Me.lstField.Name = "lstField"
        Me.lstField.Size = New System.Drawing.Size(583, 21)
        Me.lstField.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(316, 24)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Please select the field to use in this operation:"
        '
        'pnlRemoveLocks
        '
        Me.pnlRemoveLocks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRemoveLocks.Controls.Add(Me.optLocks_Pids)
        Me.pnlRemoveLocks.Controls.Add(Me.lstLocks)
        Me.pnlRemoveLocks.Controls.Add(Me.optLocks_Sequence)
        Me.pnlRemoveLocks.Controls.Add(Me.lnkLocks_RefreshList)
        Me.pnlRemoveLocks.Controls.Add(Me.lnkLocks_RemoveSelected)
        Me.pnlRemoveLocks.Controls.Add(Me.Label6)
        Me.pnlRemoveLocks.Controls.Add(Me.optLocks_XSAdmin)
        Me.pnlRemoveLocks.Controls.Add(Me.optLocks_Document)
        Me.pnlRemoveLocks.Controls.Add(Me.optLocks_Application)
        Me.pnlRemoveLocks.Controls.Add(Me.Label5)
        Me.pnlRemoveLocks.Location = New System.Drawing.Point(4, 4)
        Me.pnlRemoveLocks.Name = "pnlRemoveLocks"
        Me.pnlRemoveLocks.Size = New System.Drawing.Size(623, 320)
        Me.pnlRemoveLocks.TabIndex = 7
        '
        'optLocks_Pids
        '
        Me.optLocks_Pids.Location = New System.Drawing.Point(380, 20)
        Me.optLocks_Pids.Name = "optLocks_Pids"
        Me.optLocks_Pids.Size = New System.Drawing.Size(184, 16)
        Me.optLocks_Pids.TabIndex = 11
        Me.optLocks_Pids.Text = "PID Entries"
        '
        'lstLocks
        '
        Me.lstLocks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstLocks.Location = New System.Drawing.Point(4, 76)
        Me.lstLocks.Name = "lstLocks"
        Me.lstLocks.Size = New System.Drawing.Size(615, 216)
        Me.lstLocks.TabIndex = 10
        Me.lstLocks.UseCompatibleStateImageBehavior = False
        Me.lstLocks.View = System.Windows.Forms.View.Details
        '
        'optLocks_Sequence
        '
        Me.optLocks_Sequence.Location = New System.Drawing.Point(196, 36)
        Me.optLocks_Sequence.Name = "optLocks_Sequence"
        Me.optLocks_Sequence.Size = New System.Drawing.Size(184, 16)
        Me.optLocks_Sequence.TabIndex = 9
        Me.optLocks_Sequence.Text = "Sequence Locks"
        '
        'lnkLocks_RefreshList
        '
        Me.lnkLocks_RefreshList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkLocks_RefreshList.Location = New System.Drawing.Point(511, 296)
        Me.lnkLocks_RefreshList.Name = "lnkLocks_RefreshList"
        Me.lnkLocks_RefreshList.Size = New System.Drawing.Size(100, 16)
        Me.lnkLocks_RefreshList.TabIndex = 8
        Me.lnkLocks_RefreshList.TabStop = True
        Me.lnkLocks_RefreshList.Text = "Refresh List"
        Me.lnkLocks_RefreshList.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lnkLocks_RemoveSelected
        '
        Me.lnkLocks_RemoveSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkLocks_RemoveSelected.Location = New System.Drawing.Point(4, 296)
        Me.lnkLocks_RemoveSelected.Name = "lnkLocks_RemoveSelected"
        Me.lnkLocks_RemoveSelected.Size = New System.Drawing.Size(136, 16)
        Me.lnkLocks_RemoveSelected.TabIndex = 7
        Me.lnkLocks_RemoveSelected.TabStop = True
        Me.lnkLocks_RemoveSelected.Text = "Remove Selected Locks"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(168, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Current Locks:"
        '
        'optLocks_XSAdmin
        '
        Me.optLocks_XSAdmin.Location = New System.Drawing.Point(16, 36)
        Me.optLocks_XSAdmin.Name = "optLocks_XSAdmin"
        Me.optLocks_XSAdmin.Size = New System.Drawing.Size(184, 16)
        Me.optLocks_XSAdmin.TabIndex = 3
        Me.optLocks_XSAdmin.Text = "XSAdmin Locks"
        '
        'optLocks_Document
        '
        Me.optLocks_Document.Location = New System.Drawing.Point(196, 20)
        Me.optLocks_Document.Name = "optLocks_Document"
        Me.optLocks_Document.Size = New System.Drawing.Size(184, 16)
        Me.optLocks_Document.TabIndex = 2
        Me.optLocks_Document.Text = "Document Locks"
        '
        'optLocks_Application
        '
        Me.optLocks_Application.Checked = True
        Me.optLocks_Application.Location = New System.Drawing.Point(16, 20)
        Me.optLocks_Application.Name = "optLocks_Application"
        Me.optLocks_Application.Size = New System.Drawing.Size(184, 16)
        Me.optLocks_Application.TabIndex = 1
        Me.optLocks_Application.TabStop = True
        Me.optLocks_Application.Text = "Application Locks"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Please select type of lock:"
        '
        'pnlFindReplace
        '
        Me.pnlFindReplace.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFindReplace.Controls.Add(Me.optRegularExpression)
        Me.pnlFindReplace.Controls.Add(Me.cmdFindReplace_Preview)
        Me.pnlFindReplace.Controls.Add(Me.pbFindReplace)
        Me.pnlFindReplace.Controls.Add(Me.optFindReplace_WholeWordOnly)
        Me.pnlFindReplace.Controls.Add(Me.txtFindReplace_ReplaceValue)
        Me.pnlFindReplace.Controls.Add(Me.txtFindReplace_SearchString)
        Me.pnlFindReplace.Controls.Add(Me.cmdStartFindReplace)
        Me.pnlFindReplace.Controls.Add(Me.Label8)
        Me.pnlFindReplace.Controls.Add(Me.Label7)
        Me.pnlFindReplace.Location = New System.Drawing.Point(4, 4)
        Me.pnlFindReplace.Name = "pnlFindReplace"
        Me.pnlFindReplace.Size = New System.Drawing.Size(623, 320)
        Me.pnlFindReplace.TabIndex = 8
        '
        'optRegularExpression
        '
        Me.optRegularExpression.Location = New System.Drawing.Point(248, 48)
        Me.optRegularExpression.Name = "optRegularExpression"
        Me.optRegularExpression.Size = New System.Drawing.Size(164, 22)
        Me.optRegularExpression.TabIndex = 9
        Me.optRegularExpression.Text = "Regular Expression Search"
        '
        'cmdFindReplace_Preview
        '
        Me.cmdFindReplace_Preview.Location = New System.Drawing.Point(16, 136)
        Me.cmdFindReplace_Preview.Name = "cmdFindReplace_Preview"
        Me.cmdFindReplace_Preview.Size = New System.Drawing.Size(128, 37)
        Me.cmdFindReplace_Preview.TabIndex = 8
        Me.cmdFindReplace_Preview.Text = "Preview"
        '
        'pbFindReplace
        '
        Me.pbFindReplace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbFindReplace.Location = New System.Drawing.Point(8, 292)
        Me.pbFindReplace.Name = "pbFindReplace"
        Me.pbFindReplace.Size = New System.Drawing.Size(607, 20)
        Me.pbFindReplace.TabIndex = 7
        Me.pbFindReplace.Visible = False
        '
        'optFindReplace_WholeWordOnly
        '
        Me.optFindReplace_WholeWordOnly.Location = New System.Drawing.Point(16, 48)
        Me.optFindReplace_WholeWordOnly.Name = "optFindReplace_WholeWordOnly"
        Me.optFindReplace_WholeWordOnly.Size = New System.Drawing.Size(164, 22)
        Me.optFindReplace_WholeWordOnly.TabIndex = 5
        Me.optFindReplace_WholeWordOnly.Text = "Whole Word Only"
        '
        'txtFindReplace_ReplaceValue
        '
        Me.txtFindReplace_ReplaceValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFindReplace_ReplaceValue.Location = New System.Drawing.Point(8, 108)
        Me.txtFindReplace_ReplaceValue.Name = "txtFindReplace_ReplaceValue"
        Me.txtFindReplace_ReplaceValue.Size = New System.Drawing.Size(603, 20)
        Me.txtFindReplace_ReplaceValue.TabIndex = 4
        '
        'txtFindReplace_SearchString
        '
        Me.txtFindReplace_SearchString.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFindReplace_SearchString.Location = New System.Drawing.Point(8, 24)
        Me.txtFindReplace_SearchString.Name = "txtFindReplace_SearchString"
        Me.txtFindReplace_SearchString.Size = New System.Drawing.Size(603, 20)
        Me.txtFindReplace_SearchString.TabIndex = 3
        '
        'cmdStartFindReplace
        '
        Me.cmdStartFindReplace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStartFindReplace.Location = New System.Drawing.Point(459, 136)
        Me.cmdStartFindReplace.Name = "cmdStartFindReplace"
        Me.cmdStartFindReplace.Size = New System.Drawing.Size(128, 37)
        Me.cmdStartFindReplace.TabIndex = 2
        Me.cmdStartFindReplace.Text = "Start"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 92)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(228, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "What would you like it replaced with:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(228, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Please enter what you want to search for:"
        '
        'pnlLookupDocid
        '
        Me.pnlLookupDocid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLookupDocid.Controls.Add(Me.Label10)
        Me.pnlLookupDocid.Controls.Add(Me.lstLookupDocID_Indexes)
        Me.pnlLookupDocid.Controls.Add(Me.cmdLookupDocID_Lookup)
        Me.pnlLookupDocid.Controls.Add(Me.txtLookupDocID_DocID)
        Me.pnlLookupDocid.Controls.Add(Me.Label9)
        Me.pnlLookupDocid.Location = New System.Drawing.Point(4, 4)
        Me.pnlLookupDocid.Name = "pnlLookupDocid"
        Me.pnlLookupDocid.Size = New System.Drawing.Size(623, 320)
        Me.pnlLookupDocid.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(260, 16)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Indexes for selected document:"
        '
        'lstLookupDocID_Indexes
        '
        Me.lstLookupDocID_Indexes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstLookupDocID_Indexes.Location = New System.Drawing.Point(4, 60)
        Me.lstLookupDocID_Indexes.Name = "lstLookupDocID_Indexes"
        Me.lstLookupDocID_Indexes.Size = New System.Drawing.Size(615, 256)
        Me.lstLookupDocID_Indexes.TabIndex = 3
        Me.lstLookupDocID_Indexes.UseCompatibleStateImageBehavior = False
        Me.lstLookupDocID_Indexes.View = System.Windows.Forms.View.Details
        '
        'cmdLookupDocID_Lookup
        '
        Me.cmdLookupDocID_Lookup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLookupDocID_Lookup.Location = New System.Drawing.Point(562, 10)
        Me.cmdLookupDocID_Lookup.Name = "cmdLookupDocID_Lookup"
        Me.cmdLookupDocID_Lookup.Size = New System.Drawing.Size(56, 24)
        Me.cmdLookupDocID_Lookup.TabIndex = 2
        Me.cmdLookupDocID_Lookup.Text = "Lookup"
        '
        'txtLookupDocID_DocID
        '
        Me.txtLookupDocID_DocID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLookupDocID_DocID.Location = New System.Drawing.Point(264, 12)
        Me.txtLookupDocID_DocID.Name = "txtLookupDocID_DocID"
        Me.txtLookupDocID_DocID.Size = New System.Drawing.Size(295, 20)
        Me.txtLookupDocID_DocID.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(4, 12)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(260, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Please enter the DocID you would like to lookup:"
        '
        'pnlFindMissingImages
        '
        Me.pnlFindMissingImages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFindMissingImages.Controls.Add(Me.optMissingImages_OpenFiles)
        Me.pnlFindMissingImages.Controls.Add(Me.lblMissingImages_ProgLabel2)
        Me.pnlFindMissingImages.Controls.Add(Me.cmdMissingImages_RemovePath)
        Me.pnlFindMissingImages.Controls.Add(Me.cmdMissingImages_AddPath)
        Me.pnlFindMissingImages.Controls.Add(Me.lstMissingImages_Paths)
        Me.pnlFindMissingImages.Controls.Add(Me.lstMissingImages)
        Me.pnlFindMissingImages.Controls.Add(Me.lblMissingImages)
        Me.pnlFindMissingImages.Controls.Add(Me.cmdFindMissingImages_Start)
        Me.pnlFindMissingImages.Controls.Add(Me.optFindMissingImages_UseAX)
        Me.pnlFindMissingImages.Controls.Add(Me.txtFindMissingImages_RootPath)
        Me.pnlFindMissingImages.Controls.Add(Me.Label12)
        Me.pnlFindMissingImages.Controls.Add(Me.pbFindMissingImages)
        Me.pnlFindMissingImages.Location = New System.Drawing.Point(4, 4)
        Me.pnlFindMissingImages.Name = "pnlFindMissingImages"
        Me.pnlFindMissingImages.Size = New System.Drawing.Size(623, 326)
        Me.pnlFindMissingImages.TabIndex = 10
        '
        'optMissingImages_OpenFiles
        '
        Me.optMissingImages_OpenFiles.AutoSize = True
        Me.optMissingImages_OpenFiles.Location = New System.Drawing.Point(331, 4)
        Me.optMissingImages_OpenFiles.Name = "optMissingImages_OpenFiles"
        Me.optMissingImages_OpenFiles.Size = New System.Drawing.Size(101, 17)
        Me.optMissingImages_OpenFiles.TabIndex = 12
        Me.optMissingImages_OpenFiles.Text = "Try to open files"
        Me.optMissingImages_OpenFiles.UseVisualStyleBackColor = True
        '
        'lblMissingImages_ProgLabel2
        '
        Me.lblMissingImages_ProgLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMissingImages_ProgLabel2.Location = New System.Drawing.Point(459, 94)
        Me.lblMissingImages_ProgLabel2.Name = "lblMissingImages_ProgLabel2"
        Me.lblMissingImages_ProgLabel2.Size = New System.Drawing.Size(161, 13)
        Me.lblMissingImages_ProgLabel2.TabIndex = 11
        Me.lblMissingImages_ProgLabel2.Tag = ""
        Me.lblMissingImages_ProgLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdMissingImages_RemovePath
        '
        Me.cmdMissingImages_RemovePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMissingImages_RemovePath.Enabled = False
        Me.cmdMissingImages_RemovePath.Image = My.Resources.Resources.delete
        Me.cmdMissingImages_RemovePath.Location = New System.Drawing.Point(565, 63)
        Me.cmdMissingImages_RemovePath.Name = "cmdMissingImages_RemovePath"
        Me.cmdMissingImages_RemovePath.Size = New System.Drawing.Size(24, 24)
        Me.cmdMissingImages_RemovePath.TabIndex = 10
        Me.cmdMissingImages_RemovePath.UseVisualStyleBackColor = True
        '
        'cmdMissingImages_AddPath
        '
        Me.cmdMissingImages_AddPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMissingImages_AddPath.Image = My.Resources.Resources.add
        Me.cmdMissingImages_AddPath.Location = New System.Drawing.Point(565, 21)
        Me.cmdMissingImages_AddPath.Name = "cmdMissingImages_AddPath"
        Me.cmdMissingImages_AddPath.Size = New System.Drawing.Size(24, 24)
        Me.cmdMissingImages_AddPath.TabIndex = 9
        Me.cmdMissingImages_AddPath.UseVisualStyleBackColor = True
        '
        'lstMissingImages_Paths
        '
        Me.lstMissingImages_Paths.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstMissingImages_Paths.FormattingEnabled = True
        Me.lstMissingImages_Paths.IntegralHeight = False
        Me.lstMissingImages_Paths.Location = New System.Drawing.Point(115, 47)
        Me.lstMissingImages_Paths.Name = "lstMissingImages_Paths"
        Me.lstMissingImages_Paths.Size = New System.Drawing.Size(444, 37)
        Me.lstMissingImages_Paths.TabIndex = 8
        '
        'lstMissingImages
        '
        Me.lstMissingImages.AllowColumnReorder = True
        Me.lstMissingImages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstMissingImages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12})
        Me.lstMissingImages.Location = New System.Drawing.Point(8, 109)
        Me.lstMissingImages.Name = "lstMissingImages"
        Me.lstMissingImages.Size = New System.Drawing.Size(611, 185)
        Me.lstMissingImages.TabIndex = 7
        Me.lstMissingImages.UseCompatibleStateImageBehavior = False
        Me.lstMissingImages.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "App Name"
        Me.ColumnHeader7.Width = 90
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Doc ID"
        Me.ColumnHeader8.Width = 82
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Page #"
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Version"
        Me.ColumnHeader10.Width = 68
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Path"
        Me.ColumnHeader11.Width = 110
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Error"
        Me.ColumnHeader12.Width = 193
        '
        'lblMissingImages
        '
        Me.lblMissingImages.AutoSize = True
        Me.lblMissingImages.Location = New System.Drawing.Point(8, 92)
        Me.lblMissingImages.Name = "lblMissingImages"
        Me.lblMissingImages.Size = New System.Drawing.Size(82, 13)
        Me.lblMissingImages.TabIndex = 6
        Me.lblMissingImages.Text = "Missing Images:"
        '
        'cmdFindMissingImages_Start
        '
        Me.cmdFindMissingImages_Start.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFindMissingImages_Start.Location = New System.Drawing.Point(499, 296)
        Me.cmdFindMissingImages_Start.Name = "cmdFindMissingImages_Start"
        Me.cmdFindMissingImages_Start.Size = New System.Drawing.Size(120, 26)
        Me.cmdFindMissingImages_Start.TabIndex = 5
        Me.cmdFindMissingImages_Start.Text = "Start"
        '
        'optFindMissingImages_UseAX
        '
        Me.optFindMissingImages_UseAX.Location = New System.Drawing.Point(8, 3)
        Me.optFindMissingImages_UseAX.Name = "optFindMissingImages_UseAX"
        Me.optFindMissingImages_UseAX.Size = New System.Drawing.Size(360, 21)
        Me.optFindMissingImages_UseAX.TabIndex = 4
        Me.optFindMissingImages_UseAX.Text = "I use DiskXtender for image storage"
        '
        'txtFindMissingImages_RootPath
        '
        Me.txtFindMissingImages_RootPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFindMissingImages_RootPath.Location = New System.Drawing.Point(116, 24)
        Me.txtFindMissingImages_RootPath.Name = "txtFindMissingImages_RootPath"
        Me.txtFindMissingImages_RootPath.ReadOnly = True
        Me.txtFindMissingImages_RootPath.Size = New System.Drawing.Size(443, 20)
        Me.txtFindMissingImages_RootPath.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(108, 16)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Image Root Path:"
        '
        'pbFindMissingImages
        '
        Me.pbFindMissingImages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbFindMissingImages.Location = New System.Drawing.Point(7, 296)
        Me.pbFindMissingImages.Name = "pbFindMissingImages"
        Me.pbFindMissingImages.Size = New System.Drawing.Size(487, 26)
        Me.pbFindMissingImages.TabIndex = 1
        Me.pbFindMissingImages.Visible = False
        '
        'pnlDeleteDocsBasedOnId
        '
        Me.pnlDeleteDocsBasedOnId.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.optDeleteDocsByID_UseDX)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.txtDeleteDocsByID_DxPath)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.Label14)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.optRemoveDocsByDocID_ClearList)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.optDeleteDocsByDocID_RemoveFiles)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.pbDeleteDocuments)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.cmdDeleteDocsByID_Start)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.txtDeleteDocs_NewDocID)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.cmdRemoveDocsByDocID_RemoveItems)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.cmdDeleteDocs_AddDocId)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.lstDocIdsToDelete)
        Me.pnlDeleteDocsBasedOnId.Controls.Add(Me.Label13)
        Me.pnlDeleteDocsBasedOnId.Location = New System.Drawing.Point(4, 4)
        Me.pnlDeleteDocsBasedOnId.Name = "pnlDeleteDocsBasedOnId"
        Me.pnlDeleteDocsBasedOnId.Size = New System.Drawing.Size(623, 320)
        Me.pnlDeleteDocsBasedOnId.TabIndex = 11
        '
        'optDeleteDocsByID_UseDX
        '
        Me.optDeleteDocsByID_UseDX.Location = New System.Drawing.Point(12, 3)
        Me.optDeleteDocsByID_UseDX.Name = "optDeleteDocsByID_UseDX"
        Me.optDeleteDocsByID_UseDX.Size = New System.Drawing.Size(360, 21)
        Me.optDeleteDocsByID_UseDX.TabIndex = 11
        Me.optDeleteDocsByID_UseDX.Text = "I use DiskXtender for image storage"
        '
        'txtDeleteDocsByID_DxPath
        '
        Me.txtDeleteDocsByID_DxPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDeleteDocsByID_DxPath.Enabled = False
        Me.txtDeleteDocsByID_DxPath.Location = New System.Drawing.Point(120, 24)
        Me.txtDeleteDocsByID_DxPath.Name = "txtDeleteDocsByID_DxPath"
        Me.txtDeleteDocsByID_DxPath.ReadOnly = True
        Me.txtDeleteDocsByID_DxPath.Size = New System.Drawing.Size(495, 20)
        Me.txtDeleteDocsByID_DxPath.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(12, 28)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(108, 16)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Image Root Path:"
        '
        'optRemoveDocsByDocID_ClearList
        '
        Me.optRemoveDocsByDocID_ClearList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optRemoveDocsByDocID_ClearList.Location = New System.Drawing.Point(437, 94)
        Me.optRemoveDocsByDocID_ClearList.Name = "optRemoveDocsByDocID_ClearList"
        Me.optRemoveDocsByDocID_ClearList.Size = New System.Drawing.Size(180, 26)
        Me.optRemoveDocsByDocID_ClearList.TabIndex = 8
        Me.optRemoveDocsByDocID_ClearList.Text = "Clear List"
        '
        'optDeleteDocsByDocID_RemoveFiles
        '
        Me.optDeleteDocsByDocID_RemoveFiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.optDeleteDocsByDocID_RemoveFiles.Checked = True
        Me.optDeleteDocsByDocID_RemoveFiles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.optDeleteDocsByDocID_RemoveFiles.Location = New System.Drawing.Point(437, 242)
        Me.optDeleteDocsByDocID_RemoveFiles.Name = "optDeleteDocsByDocID_RemoveFiles"
        Me.optDeleteDocsByDocID_RemoveFiles.Size = New System.Drawing.Size(176, 16)
        Me.optDeleteDocsByDocID_RemoveFiles.TabIndex = 7
        Me.optDeleteDocsByDocID_RemoveFiles.Text = "Also delete files from disc"
        '
        'pbDeleteDocuments
        '
        Me.pbDeleteDocuments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbDeleteDocuments.Location = New System.Drawing.Point(8, 296)
        Me.pbDeleteDocuments.Name = "pbDeleteDocuments"
        Me.pbDeleteDocuments.Size = New System.Drawing.Size(607, 16)
        Me.pbDeleteDocuments.TabIndex = 6
        Me.pbDeleteDocuments.Visible = False
        '
        'cmdDeleteDocsByID_Start
        '
        Me.cmdDeleteDocsByID_Start.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteDocsByID_Start.Location = New System.Drawing.Point(439, 265)
        Me.cmdDeleteDocsByID_Start.Name = "cmdDeleteDocsByID_Start"
        Me.cmdDeleteDocsByID_Start.Size = New System.Drawing.Size(180, 27)
        Me.cmdDeleteDocsByID_Start.TabIndex = 5
        Me.cmdDeleteDocsByID_Start.Text = "Delete Documents"
        '
        'txtDeleteDocs_NewDocID
        '
        Me.txtDeleteDocs_NewDocID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDeleteDocs_NewDocID.Location = New System.Drawing.Point(88, 52)
        Me.txtDeleteDocs_NewDocID.Name = "txtDeleteDocs_NewDocID"
        Me.txtDeleteDocs_NewDocID.Size = New System.Drawing.Size(263, 20)
        Me.txtDeleteDocs_NewDocID.TabIndex = 4
        '
        'cmdRemoveDocsByDocID_RemoveItems
        '
        Me.cmdRemoveDocsByDocID_RemoveItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveDocsByDocID_RemoveItems.Location = New System.Drawing.Point(435, 60)
        Me.cmdRemoveDocsByDocID_RemoveItems.Name = "cmdRemoveDocsByDocID_RemoveItems"
        Me.cmdRemoveDocsByDocID_RemoveItems.Size = New System.Drawing.Size(180, 28)
        Me.cmdRemoveDocsByDocID_RemoveItems.TabIndex = 3
        Me.cmdRemoveDocsByDocID_RemoveItems.Text = "Remove selected items"
        '
        'cmdDeleteDocs_AddDocId
        '
        Me.cmdDeleteDocs_AddDocId.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteDocs_AddDocId.Location = New System.Drawing.Point(355, 50)
        Me.cmdDeleteDocs_AddDocId.Name = "cmdDeleteDocs_AddDocId"
        Me.cmdDeleteDocs_AddDocId.Size = New System.Drawing.Size(72, 22)
        Me.cmdDeleteDocs_AddDocId.TabIndex = 2
        Me.cmdDeleteDocs_AddDocId.Text = "Add to list"
        '
        'lstDocIdsToDelete
        '
        Me.lstDocIdsToDelete.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDocIdsToDelete.IntegralHeight = False
        Me.lstDocIdsToDelete.Location = New System.Drawing.Point(8, 76)
        Me.lstDocIdsToDelete.Name = "lstDocIdsToDelete"
        Me.lstDocIdsToDelete.Size = New System.Drawing.Size(423, 216)
        Me.lstDocIdsToDelete.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 56)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 16)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "DocID:"
        '
        'pnlRecoverFromXE
        '
        Me.pnlRecoverFromXE.Controls.Add(Me.cmdRecoverFromXE)
        Me.pnlRecoverFromXE.Controls.Add(Me.optRecover_ExcludeDocId)
        Me.pnlRecoverFromXE.Controls.Add(Me.optRecoverDLRecords)
        Me.pnlRecoverFromXE.Controls.Add(Me.txtXe_MaxResults)
        Me.pnlRecoverFromXE.Controls.Add(Me.Label27)
        Me.pnlRecoverFromXE.Controls.Add(Me.optXe_Descending)
        Me.pnlRecoverFromXE.Controls.Add(Me.optXe_Ascending)
        Me.pnlRecoverFromXE.Controls.Add(Me.Label24)
        Me.pnlRecoverFromXE.Controls.Add(Me.txtXe_StartDocID)
        Me.pnlRecoverFromXE.Controls.Add(Me.Label23)
        Me.pnlRecoverFromXE.Controls.Add(Me.GroupBox2)
        Me.pnlRecoverFromXE.Controls.Add(Me.GroupBox1)
        Me.pnlRecoverFromXE.Location = New System.Drawing.Point(4, 4)
        Me.pnlRecoverFromXE.Name = "pnlRecoverFromXE"
        Me.pnlRecoverFromXE.Size = New System.Drawing.Size(628, 296)
        Me.pnlRecoverFromXE.TabIndex = 12
        '
        'cmdRecoverFromXE
        '
        Me.cmdRecoverFromXE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRecoverFromXE.Location = New System.Drawing.Point(519, 42)
        Me.cmdRecoverFromXE.Name = "cmdRecoverFromXE"
        Me.cmdRecoverFromXE.Size = New System.Drawing.Size(101, 25)
        Me.cmdRecoverFromXE.TabIndex = 12
        Me.cmdRecoverFromXE.Text = "Start"
        '
        'optRecover_ExcludeDocId
        '
        Me.optRecover_ExcludeDocId.AutoSize = True
        Me.optRecover_ExcludeDocId.Checked = True
        Me.optRecover_ExcludeDocId.CheckState = System.Windows.Forms.CheckState.Checked
        Me.optRecover_ExcludeDocId.Location = New System.Drawing.Point(380, 23)
        Me.optRecover_ExcludeDocId.Name = "optRecover_ExcludeDocId"
        Me.optRecover_ExcludeDocId.Size = New System.Drawing.Size(157, 17)
        Me.optRecover_ExcludeDocId.TabIndex = 23
        Me.optRecover_ExcludeDocId.Text = "Exclude DocID on compare"
        Me.optRecover_ExcludeDocId.UseVisualStyleBackColor = True
        '
        'optRecoverDLRecords
        '
        Me.optRecoverDLRecords.AutoSize = True
        Me.optRecoverDLRecords.Location = New System.Drawing.Point(380, 7)
        Me.optRecoverDLRecords.Name = "optRecoverDLRecords"
        Me.optRecoverDLRecords.Size = New System.Drawing.Size(165, 17)
        Me.optRecoverDLRecords.TabIndex = 22
        Me.optRecoverDLRecords.Text = "Recover Missing DL Records"
        Me.optRecoverDLRecords.UseVisualStyleBackColor = True
        '
        'txtXe_MaxResults
        '
        Me.txtXe_MaxResults.Location = New System.Drawing.Point(147, 31)
        Me.txtXe_MaxResults.Name = "txtXe_MaxResults"
        Me.txtXe_MaxResults.Size = New System.Drawing.Size(84, 20)
        Me.txtXe_MaxResults.TabIndex = 21
        Me.txtXe_MaxResults.Text = "0"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(5, 33)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(136, 16)
        Me.Label27.TabIndex = 20
        Me.Label27.Text = "Max Results to Process:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'optXe_Descending
        '
        Me.optXe_Descending.Location = New System.Drawing.Point(260, 39)
        Me.optXe_Descending.Name = "optXe_Descending"
        Me.optXe_Descending.Size = New System.Drawing.Size(96, 20)
        Me.optXe_Descending.TabIndex = 19
        Me.optXe_Descending.Text = "Descending"
        '
        'optXe_Ascending
        '
        Me.optXe_Ascending.Checked = True
        Me.optXe_Ascending.Location = New System.Drawing.Point(260, 20)
        Me.optXe_Ascending.Name = "optXe_Ascending"
        Me.optXe_Ascending.Size = New System.Drawing.Size(96, 20)
        Me.optXe_Ascending.TabIndex = 18
        Me.optXe_Ascending.TabStop = True
        Me.optXe_Ascending.Text = "Ascending"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(248, 6)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(108, 16)
        Me.Label24.TabIndex = 17
        Me.Label24.Text = "Process Direction:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXe_StartDocID
        '
        Me.txtXe_StartDocID.Location = New System.Drawing.Point(147, 6)
        Me.txtXe_StartDocID.Name = "txtXe_StartDocID"
        Me.txtXe_StartDocID.Size = New System.Drawing.Size(84, 20)
        Me.txtXe_StartDocID.TabIndex = 16
        Me.txtXe_StartDocID.Text = "0"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(9, 7)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(108, 16)
        Me.Label23.TabIndex = 15
        Me.Label23.Text = "Doc ID to Start On:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbXe_Log)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.txtXe_NumCopied)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.txtXe_NumSkipped)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.txtXe_NumScanned)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 141)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(620, 155)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Processing Status:"
        '
        'lbXe_Log
        '
        Me.lbXe_Log.HorizontalScrollbar = True
        Me.lbXe_Log.Location = New System.Drawing.Point(8, 80)
        Me.lbXe_Log.Name = "lbXe_Log"
        Me.lbXe_Log.ScrollAlwaysVisible = True
        Me.lbXe_Log.Size = New System.Drawing.Size(604, 69)
        Me.lbXe_Log.TabIndex = 19
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 64)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(144, 16)
        Me.Label22.TabIndex = 18
        Me.Label22.Text = "Processing Log:"
        '
        'txtXe_NumCopied
        '
        Me.txtXe_NumCopied.Location = New System.Drawing.Point(132, 42)
        Me.txtXe_NumCopied.Name = "txtXe_NumCopied"
        Me.txtXe_NumCopied.ReadOnly = True
        Me.txtXe_NumCopied.Size = New System.Drawing.Size(116, 20)
        Me.txtXe_NumCopied.TabIndex = 17
        Me.txtXe_NumCopied.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 44)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(118, 16)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "# Records Copied:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtXe_NumSkipped
        '
        Me.txtXe_NumSkipped.Location = New System.Drawing.Point(415, 19)
        Me.txtXe_NumSkipped.Name = "txtXe_NumSkipped"
        Me.txtXe_NumSkipped.ReadOnly = True
        Me.txtXe_NumSkipped.Size = New System.Drawing.Size(116, 20)
        Me.txtXe_NumSkipped.TabIndex = 15
        Me.txtXe_NumSkipped.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(273, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(136, 16)
        Me.Label25.TabIndex = 14
        Me.Label25.Text = "# Records Skipped:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXe_NumScanned
        '
        Me.txtXe_NumScanned.Location = New System.Drawing.Point(132, 19)
        Me.txtXe_NumScanned.Name = "txtXe_NumScanned"
        Me.txtXe_NumScanned.ReadOnly = True
        Me.txtXe_NumScanned.Size = New System.Drawing.Size(116, 20)
        Me.txtXe_NumScanned.TabIndex = 13
        Me.txtXe_NumScanned.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 20)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(118, 16)
        Me.Label26.TabIndex = 12
        Me.Label26.Text = "# Records Scanned:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtXe_XePages)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.txtXe_XeDocs)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.txtXe_DlPages)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.txtXe_DlDocs)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.txtXe_DtPages)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.txtXe_DtDocs)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 63)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(620, 75)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Pre-Processing Information:"
        '
        'txtXe_XePages
        '
        Me.txtXe_XePages.Location = New System.Drawing.Point(504, 48)
        Me.txtXe_XePages.Name = "txtXe_XePages"
        Me.txtXe_XePages.ReadOnly = True
        Me.txtXe_XePages.Size = New System.Drawing.Size(92, 20)
        Me.txtXe_XePages.TabIndex = 23
        Me.txtXe_XePages.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(412, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(88, 24)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "# Pages in XE Table:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXe_XeDocs
        '
        Me.txtXe_XeDocs.Location = New System.Drawing.Point(504, 20)
        Me.txtXe_XeDocs.Name = "txtXe_XeDocs"
        Me.txtXe_XeDocs.ReadOnly = True
        Me.txtXe_XeDocs.Size = New System.Drawing.Size(92, 20)
        Me.txtXe_XeDocs.TabIndex = 21
        Me.txtXe_XeDocs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(412, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(88, 24)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "# Docs in XE Table:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXe_DlPages
        '
        Me.txtXe_DlPages.Location = New System.Drawing.Point(292, 48)
        Me.txtXe_DlPages.Name = "txtXe_DlPages"
        Me.txtXe_DlPages.ReadOnly = True
        Me.txtXe_DlPages.Size = New System.Drawing.Size(96, 20)
        Me.txtXe_DlPages.TabIndex = 19
        Me.txtXe_DlPages.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(200, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 24)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "# Pages in DL Table:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXe_DlDocs
        '
        Me.txtXe_DlDocs.Location = New System.Drawing.Point(292, 20)
        Me.txtXe_DlDocs.Name = "txtXe_DlDocs"
        Me.txtXe_DlDocs.ReadOnly = True
        Me.txtXe_DlDocs.Size = New System.Drawing.Size(96, 20)
        Me.txtXe_DlDocs.TabIndex = 17
        Me.txtXe_DlDocs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(200, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(88, 24)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "# Docs in DL Table:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXe_DtPages
        '
        Me.txtXe_DtPages.Location = New System.Drawing.Point(92, 48)
        Me.txtXe_DtPages.Name = "txtXe_DtPages"
        Me.txtXe_DtPages.ReadOnly = True
        Me.txtXe_DtPages.Size = New System.Drawing.Size(96, 20)
        Me.txtXe_DtPages.TabIndex = 15
        Me.txtXe_DtPages.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(4, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(84, 24)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "# Pages in DT Table:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtXe_DtDocs
        '
        Me.txtXe_DtDocs.Location = New System.Drawing.Point(92, 20)
        Me.txtXe_DtDocs.Name = "txtXe_DtDocs"
        Me.txtXe_DtDocs.ReadOnly = True
        Me.txtXe_DtDocs.Size = New System.Drawing.Size(96, 20)
        Me.txtXe_DtDocs.TabIndex = 13
        Me.txtXe_DtDocs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(4, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(84, 24)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "# Docs in DT Table:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlFieldProperties
        '
        Me.pnlFieldProperties.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFieldProperties.Controls.Add(Me.NumericUpDown1)
        Me.pnlFieldProperties.Controls.Add(Me.Label34)
        Me.pnlFieldProperties.Controls.Add(Me.ComboBox1)
        Me.pnlFieldProperties.Controls.Add(Me.Label33)
        Me.pnlFieldProperties.Controls.Add(Me.TextBox1)
        Me.pnlFieldProperties.Controls.Add(Me.Label32)
        Me.pnlFieldProperties.Location = New System.Drawing.Point(4, 4)
        Me.pnlFieldProperties.Name = "pnlFieldProperties"
        Me.pnlFieldProperties.Size = New System.Drawing.Size(628, 326)
        Me.pnlFieldProperties.TabIndex = 13
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(112, 68)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(60, 20)
        Me.NumericUpDown1.TabIndex = 5
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(12, 72)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(96, 16)
        Me.Label34.TabIndex = 4
        Me.Label34.Text = "Length:"
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(112, 40)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(268, 21)
        Me.ComboBox1.TabIndex = 3
        Me.ComboBox1.Text = "ComboBox1"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(12, 44)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(96, 16)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "Field Type:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(112, 16)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(268, 20)
        Me.TextBox1.TabIndex = 1
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(12, 20)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(96, 16)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Field Name:"
        '
        'pbMissingDocs
        '
        Me.pbMissingDocs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbMissingDocs.Location = New System.Drawing.Point(7, 299)
        Me.pbMissingDocs.Name = "pbMissingDocs"
        Me.pbMissingDocs.Size = New System.Drawing.Size(472, 16)
        Me.pbMissingDocs.TabIndex = 1
        Me.pbMissingDocs.Visible = False
        '
        'cmdFindMissingDocs
        '
        Me.cmdFindMissingDocs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFindMissingDocs.Location = New System.Drawing.Point(499, 295)
        Me.cmdFindMissingDocs.Name = "cmdFindMissingDocs"
        Me.cmdFindMissingDocs.Size = New System.Drawing.Size(120, 26)
        Me.cmdFindMissingDocs.TabIndex = 5
        Me.cmdFindMissingDocs.Text = "Start"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(6, 8)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(230, 16)
        Me.Label35.TabIndex = 6
        Me.Label35.Text = "Missing Documents\Pages"
        '
        'pnlCheckForMissingDocs
        '
        Me.pnlCheckForMissingDocs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCheckForMissingDocs.Controls.Add(Me.txtMissingDocsReport)
        Me.pnlCheckForMissingDocs.Controls.Add(Me.Label35)
        Me.pnlCheckForMissingDocs.Controls.Add(Me.cmdFindMissingDocs)
        Me.pnlCheckForMissingDocs.Controls.Add(Me.pbMissingDocs)
        Me.pnlCheckForMissingDocs.Location = New System.Drawing.Point(4, 4)
        Me.pnlCheckForMissingDocs.Name = "pnlCheckForMissingDocs"
        Me.pnlCheckForMissingDocs.Size = New System.Drawing.Size(623, 322)
        Me.pnlCheckForMissingDocs.TabIndex = 14
        '
        'txtMissingDocsReport
        '
        Me.txtMissingDocsReport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMissingDocsReport.Location = New System.Drawing.Point(8, 27)
        Me.txtMissingDocsReport.Name = "txtMissingDocsReport"
        Me.txtMissingDocsReport.Size = New System.Drawing.Size(610, 266)
        Me.txtMissingDocsReport.TabIndex = 7
        Me.txtMissingDocsReport.Text = ""
        '
        'pnlFixDateField
        '
        Me.pnlFixDateField.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFixDateField.Controls.Add(Me.lblFixDates_Progress)
        Me.pnlFixDateField.Controls.Add(Me.Label41)
        Me.pnlFixDateField.Controls.Add(Me.Label40)
        Me.pnlFixDateField.Controls.Add(Me.txtFixDates_YearCutoff)
        Me.pnlFixDateField.Controls.Add(Me.Label39)
        Me.pnlFixDateField.Controls.Add(Me.optStart_DateFix)
        Me.pnlFixDateField.Controls.Add(Me.Label38)
        Me.pnlFixDateField.Controls.Add(Me.pbFixDates)
        Me.pnlFixDateField.Controls.Add(Me.optFixDates_DDMMYYYY)
        Me.pnlFixDateField.Controls.Add(Me.optFixDates_MMDDYYYY)
        Me.pnlFixDateField.Controls.Add(Me.Label37)
        Me.pnlFixDateField.Location = New System.Drawing.Point(5, 4)
        Me.pnlFixDateField.Name = "pnlFixDateField"
        Me.pnlFixDateField.Size = New System.Drawing.Size(627, 326)
        Me.pnlFixDateField.TabIndex = 15
        '
        'lblFixDates_Progress
        '
        Me.lblFixDates_Progress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFixDates_Progress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFixDates_Progress.Location = New System.Drawing.Point(186, 117)
        Me.lblFixDates_Progress.Name = "lblFixDates_Progress"
        Me.lblFixDates_Progress.Size = New System.Drawing.Size(430, 13)
        Me.lblFixDates_Progress.TabIndex = 10
        Me.lblFixDates_Progress.Text = "0 Records Processed \ 0 Records Modified"
        Me.lblFixDates_Progress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFixDates_Progress.Visible = False
        '
        'Label41
        '
        Me.Label41.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(436, 29)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(125, 13)
        Me.Label41.TabIndex = 9
        Me.Label41.Text = "IE: 09 = 2009, 20 = 1920"
        '
        'Label40
        '
        Me.Label40.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(569, 9)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(32, 13)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "years"
        '
        'txtFixDates_YearCutoff
        '
        Me.txtFixDates_YearCutoff.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFixDates_YearCutoff.Location = New System.Drawing.Point(496, 5)
        Me.txtFixDates_YearCutoff.Name = "txtFixDates_YearCutoff"
        Me.txtFixDates_YearCutoff.Size = New System.Drawing.Size(60, 20)
        Me.txtFixDates_YearCutoff.TabIndex = 7
        Me.txtFixDates_YearCutoff.Value = New Decimal(New Integer() {9, 0, 0, 0})
        '
        'Label39
        '
        Me.Label39.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(385, 10)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(96, 13)
        Me.Label39.TabIndex = 6
        Me.Label39.Text = "2 Digit Year Cutoff:"
        '
        'optStart_DateFix
        '
        Me.optStart_DateFix.Location = New System.Drawing.Point(224, 173)
        Me.optStart_DateFix.Name = "optStart_DateFix"
        Me.optStart_DateFix.Size = New System.Drawing.Size(178, 31)
        Me.optStart_DateFix.TabIndex = 5
        Me.optStart_DateFix.Text = "Start"
        Me.optStart_DateFix.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(9, 117)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(51, 13)
        Me.Label38.TabIndex = 4
        Me.Label38.Text = "Progress:"
        Me.Label38.Visible = False
        '
        'pbFixDates
        '
        Me.pbFixDates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbFixDates.Location = New System.Drawing.Point(9, 134)
        Me.pbFixDates.Name = "pbFixDates"
        Me.pbFixDates.Size = New System.Drawing.Size(611, 23)
        Me.pbFixDates.TabIndex = 3
        Me.pbFixDates.Visible = False
        '
        'optFixDates_DDMMYYYY
        '
        Me.optFixDates_DDMMYYYY.AutoSize = True
        Me.optFixDates_DDMMYYYY.Location = New System.Drawing.Point(29, 54)
        Me.optFixDates_DDMMYYYY.Name = "optFixDates_DDMMYYYY"
        Me.optFixDates_DDMMYYYY.Size = New System.Drawing.Size(187, 17)
        Me.optFixDates_DDMMYYYY.TabIndex = 2
        Me.optFixDates_DDMMYYYY.Text = "DD-MM-YYYY or DD\MM\YYYYY"
        Me.optFixDates_DDMMYYYY.UseVisualStyleBackColor = True
        '
        'optFixDates_MMDDYYYY
        '
        Me.optFixDates_MMDDYYYY.AutoSize = True
        Me.optFixDates_MMDDYYYY.Checked = True
        Me.optFixDates_MMDDYYYY.Location = New System.Drawing.Point(29, 29)
        Me.optFixDates_MMDDYYYY.Name = "optFixDates_MMDDYYYY"
        Me.optFixDates_MMDDYYYY.Size = New System.Drawing.Size(187, 17)
        Me.optFixDates_MMDDYYYY.TabIndex = 1
        Me.optFixDates_MMDDYYYY.TabStop = True
        Me.optFixDates_MMDDYYYY.Text = "MM-DD-YYYY or MM\DD\YYYYY"
        Me.optFixDates_MMDDYYYY.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(7, 8)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(235, 13)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Please select the original format of the date field:"
        '
        'pnlDuplicatedDocs
        '
        Me.pnlDuplicatedDocs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDuplicatedDocs.Controls.Add(Me.RichTextBox1)
        Me.pnlDuplicatedDocs.Controls.Add(Me.Label42)
        Me.pnlDuplicatedDocs.Controls.Add(Me.Button1)
        Me.pnlDuplicatedDocs.Controls.Add(Me.ProgressBar1)
        Me.pnlDuplicatedDocs.Location = New System.Drawing.Point(4, 4)
        Me.pnlDuplicatedDocs.Name = "pnlDuplicatedDocs"
        Me.pnlDuplicatedDocs.Size = New System.Drawing.Size(628, 326)
        Me.pnlDuplicatedDocs.TabIndex = 16
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(7, 25)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(615, 270)
        Me.RichTextBox1.TabIndex = 11
        Me.RichTextBox1.Text = ""
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(5, 6)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(230, 16)
        Me.Label42.TabIndex = 10
        Me.Label42.Text = "List Duplicated Documents:"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(503, 297)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 26)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "Start"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 301)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(477, 16)
        Me.ProgressBar1.TabIndex = 8
        Me.ProgressBar1.Visible = False
        '
        'pnlSearchApp
        '
        Me.pnlSearchApp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSearchApp.Controls.Add(Me.lnkPreviewSearch)
        Me.pnlSearchApp.Controls.Add(Me.cmdGetResultCount)
        Me.pnlSearchApp.Controls.Add(Me.DataGridView1)
        Me.pnlSearchApp.Controls.Add(Me.lnkRangeList_Search)
        Me.pnlSearchApp.Location = New System.Drawing.Point(4, 4)
        Me.pnlSearchApp.Name = "pnlSearchApp"
        Me.pnlSearchApp.Size = New System.Drawing.Size(628, 326)
        Me.pnlSearchApp.TabIndex = 17
        '
        'lnkPreviewSearch
        '
        Me.lnkPreviewSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkPreviewSearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkPreviewSearch.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.lnkPreviewSearch.Location = New System.Drawing.Point(496, 304)
        Me.lnkPreviewSearch.Name = "lnkPreviewSearch"
        Me.lnkPreviewSearch.Size = New System.Drawing.Size(120, 16)
        Me.lnkPreviewSearch.TabIndex = 20
        Me.lnkPreviewSearch.TabStop = True
        Me.lnkPreviewSearch.Text = "View Search Results"
        '
        'cmdGetResultCount
        '
        Me.cmdGetResultCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdGetResultCount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdGetResultCount.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.cmdGetResultCount.Location = New System.Drawing.Point(319, 304)
        Me.cmdGetResultCount.Name = "cmdGetResultCount"
        Me.cmdGetResultCount.Size = New System.Drawing.Size(120, 16)
        Me.cmdGetResultCount.TabIndex = 22
        Me.cmdGetResultCount.TabStop = True
        Me.cmdGetResultCount.Text = "Get Result Count"
        Me.cmdGetResultCount.UseCompatibleTextRendering = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridView1.Location = New System.Drawing.Point(5, 4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridView1.Size = New System.Drawing.Size(620, 291)
        Me.DataGridView1.TabIndex = 19
        '
        'lnkRangeList_Search
        '
        Me.lnkRangeList_Search.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkRangeList_Search.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lnkRangeList_Search.LinkArea = New System.Windows.Forms.LinkArea(0, 19)
        Me.lnkRangeList_Search.Location = New System.Drawing.Point(4, 302)
        Me.lnkRangeList_Search.Name = "lnkRangeList_Search"
        Me.lnkRangeList_Search.Size = New System.Drawing.Size(120, 16)
        Me.lnkRangeList_Search.TabIndex = 21
        Me.lnkRangeList_Search.TabStop = True
        Me.lnkRangeList_Search.Text = "List\Range Search"
        Me.lnkRangeList_Search.UseCompatibleTextRendering = True
        '
        'mnuSearchPopup
        '
        Me.mnuSearchPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearch_List, Me.mnuSearch_Range, Me.ToolStripSeparator1, Me.mnuSearch_FieldProps, Me.ToolStripMenuItem8, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
        Me.mnuSearchPopup.Name = "mnuSearchPopup"
        Me.mnuSearchPopup.Size = New System.Drawing.Size(156, 148)
        '
        'mnuSearch_List
        '
        Me.mnuSearch_List.MergeIndex = 0
        Me.mnuSearch_List.Name = "mnuSearch_List"
        Me.mnuSearch_List.Size = New System.Drawing.Size(155, 22)
        Me.mnuSearch_List.Text = "&List Search"
        '
        'mnuSearch_Range
        '
        Me.mnuSearch_Range.MergeIndex = 1
        Me.mnuSearch_Range.Name = "mnuSearch_Range"
        Me.mnuSearch_Range.Size = New System.Drawing.Size(155, 22)
        Me.mnuSearch_Range.Text = "&Range Search"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.MergeIndex = 2
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(152, 6)
        '
        'mnuSearch_FieldProps
        '
        Me.mnuSearch_FieldProps.MergeIndex = 3
        Me.mnuSearch_FieldProps.Name = "mnuSearch_FieldProps"
        Me.mnuSearch_FieldProps.Size = New System.Drawing.Size(155, 22)
        Me.mnuSearch_FieldProps.Text = "Field Properties"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(152, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.CutToolStripMenuItem.Text = "&Cut"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.CopyToolStripMenuItem.Text = "C&opy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'pnlUpdateFieldWithFileDate
        '
        Me.pnlUpdateFieldWithFileDate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.optGetFileDate_OnlyBlankValues)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.UpdateIndexByFileDate_RemovePath)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.cmdUpdateIndexByFileDate_AddPath)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.lstUpdateIndexByFileDate_SearchPaths)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.optUpdateIndexByFileDate_UseDx)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.txtUpdateIndexByFileDate_Path)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.GroupBox4)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.GroupBox3)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.lblProgress_UpdateWithFileDate)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.cmdStartUpdateFieldWithFileDate)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.Label46)
        Me.pnlUpdateFieldWithFileDate.Controls.Add(Me.pbUpdateFieldWithFileDate)
        Me.pnlUpdateFieldWithFileDate.Location = New System.Drawing.Point(2, 3)
        Me.pnlUpdateFieldWithFileDate.Name = "pnlUpdateFieldWithFileDate"
        Me.pnlUpdateFieldWithFileDate.Size = New System.Drawing.Size(627, 326)
        Me.pnlUpdateFieldWithFileDate.TabIndex = 18
        '
        'optGetFileDate_OnlyBlankValues
        '
        Me.optGetFileDate_OnlyBlankValues.Location = New System.Drawing.Point(188, 7)
        Me.optGetFileDate_OnlyBlankValues.Name = "optGetFileDate_OnlyBlankValues"
        Me.optGetFileDate_OnlyBlankValues.Size = New System.Drawing.Size(253, 21)
        Me.optGetFileDate_OnlyBlankValues.TabIndex = 18
        Me.optGetFileDate_OnlyBlankValues.Text = "Only update blank values"
        '
        'UpdateIndexByFileDate_RemovePath
        '
        Me.UpdateIndexByFileDate_RemovePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateIndexByFileDate_RemovePath.Enabled = False
        Me.UpdateIndexByFileDate_RemovePath.Image = My.Resources.Resources.delete
        Me.UpdateIndexByFileDate_RemovePath.Location = New System.Drawing.Point(587, 124)
        Me.UpdateIndexByFileDate_RemovePath.Name = "UpdateIndexByFileDate_RemovePath"
        Me.UpdateIndexByFileDate_RemovePath.Size = New System.Drawing.Size(24, 24)
        Me.UpdateIndexByFileDate_RemovePath.TabIndex = 17
        Me.UpdateIndexByFileDate_RemovePath.UseVisualStyleBackColor = True
        '
        'cmdUpdateIndexByFileDate_AddPath
        '
        Me.cmdUpdateIndexByFileDate_AddPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateIndexByFileDate_AddPath.Image = My.Resources.Resources.add
        Me.cmdUpdateIndexByFileDate_AddPath.Location = New System.Drawing.Point(587, 86)
        Me.cmdUpdateIndexByFileDate_AddPath.Name = "cmdUpdateIndexByFileDate_AddPath"
        Me.cmdUpdateIndexByFileDate_AddPath.Size = New System.Drawing.Size(24, 24)
        Me.cmdUpdateIndexByFileDate_AddPath.TabIndex = 16
        Me.cmdUpdateIndexByFileDate_AddPath.UseVisualStyleBackColor = True
        '
        'lstUpdateIndexByFileDate_SearchPaths
        '
        Me.lstUpdateIndexByFileDate_SearchPaths.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstUpdateIndexByFileDate_SearchPaths.FormattingEnabled = True
        Me.lstUpdateIndexByFileDate_SearchPaths.IntegralHeight = False
        Me.lstUpdateIndexByFileDate_SearchPaths.Location = New System.Drawing.Point(207, 85)
        Me.lstUpdateIndexByFileDate_SearchPaths.Name = "lstUpdateIndexByFileDate_SearchPaths"
        Me.lstUpdateIndexByFileDate_SearchPaths.Size = New System.Drawing.Size(374, 63)
        Me.lstUpdateIndexByFileDate_SearchPaths.TabIndex = 15
        '
        'optUpdateIndexByFileDate_UseDx
        '
        Me.optUpdateIndexByFileDate_UseDx.Location = New System.Drawing.Point(189, 38)
        Me.optUpdateIndexByFileDate_UseDx.Name = "optUpdateIndexByFileDate_UseDx"
        Me.optUpdateIndexByFileDate_UseDx.Size = New System.Drawing.Size(253, 21)
        Me.optUpdateIndexByFileDate_UseDx.TabIndex = 14
        Me.optUpdateIndexByFileDate_UseDx.Text = "I use DiskXtender for image storage"
        '
        'txtUpdateIndexByFileDate_Path
        '
        Me.txtUpdateIndexByFileDate_Path.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUpdateIndexByFileDate_Path.Location = New System.Drawing.Point(208, 62)
        Me.txtUpdateIndexByFileDate_Path.Name = "txtUpdateIndexByFileDate_Path"
        Me.txtUpdateIndexByFileDate_Path.ReadOnly = True
        Me.txtUpdateIndexByFileDate_Path.Size = New System.Drawing.Size(373, 20)
        Me.txtUpdateIndexByFileDate_Path.TabIndex = 13
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.optGetFileDate_LastPage)
        Me.GroupBox4.Controls.Add(Me.optGetFileDate_FirstPage)
        Me.GroupBox4.Controls.Add(Me.optGetFileDate_EarliestFile)
        Me.GroupBox4.Location = New System.Drawing.Point(11, 116)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(163, 99)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Page To Use:"
        '
        'optGetFileDate_LastPage
        '
        Me.optGetFileDate_LastPage.AutoSize = True
        Me.optGetFileDate_LastPage.Location = New System.Drawing.Point(15, 68)
        Me.optGetFileDate_LastPage.Name = "optGetFileDate_LastPage"
        Me.optGetFileDate_LastPage.Size = New System.Drawing.Size(73, 17)
        Me.optGetFileDate_LastPage.TabIndex = 2
        Me.optGetFileDate_LastPage.Text = "Last Page"
        Me.optGetFileDate_LastPage.UseVisualStyleBackColor = True
        '
        'optGetFileDate_FirstPage
        '
        Me.optGetFileDate_FirstPage.AutoSize = True
        Me.optGetFileDate_FirstPage.Location = New System.Drawing.Point(15, 44)
        Me.optGetFileDate_FirstPage.Name = "optGetFileDate_FirstPage"
        Me.optGetFileDate_FirstPage.Size = New System.Drawing.Size(72, 17)
        Me.optGetFileDate_FirstPage.TabIndex = 1
        Me.optGetFileDate_FirstPage.Text = "First Page"
        Me.optGetFileDate_FirstPage.UseVisualStyleBackColor = True
        '
        'optGetFileDate_EarliestFile
        '
        Me.optGetFileDate_EarliestFile.AutoSize = True
        Me.optGetFileDate_EarliestFile.Checked = True
        Me.optGetFileDate_EarliestFile.Location = New System.Drawing.Point(15, 20)
        Me.optGetFileDate_EarliestFile.Name = "optGetFileDate_EarliestFile"
        Me.optGetFileDate_EarliestFile.Size = New System.Drawing.Size(85, 17)
        Me.optGetFileDate_EarliestFile.TabIndex = 0
        Me.optGetFileDate_EarliestFile.TabStop = True
        Me.optGetFileDate_EarliestFile.Text = "Earliest Date"
        Me.optGetFileDate_EarliestFile.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.optGetFileDate_Created)
        Me.GroupBox3.Controls.Add(Me.optGetFileDate_Modified)
        Me.GroupBox3.Controls.Add(Me.optGetFileDate_EarliestDate)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 11)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(163, 99)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Date Value to Use:"
        '
        'optGetFileDate_Created
        '
        Me.optGetFileDate_Created.AutoSize = True
        Me.optGetFileDate_Created.Location = New System.Drawing.Point(15, 68)
        Me.optGetFileDate_Created.Name = "optGetFileDate_Created"
        Me.optGetFileDate_Created.Size = New System.Drawing.Size(88, 17)
        Me.optGetFileDate_Created.TabIndex = 2
        Me.optGetFileDate_Created.Text = "Date Created"
        Me.optGetFileDate_Created.UseVisualStyleBackColor = True
        '
        'optGetFileDate_Modified
        '
        Me.optGetFileDate_Modified.AutoSize = True
        Me.optGetFileDate_Modified.Location = New System.Drawing.Point(15, 44)
        Me.optGetFileDate_Modified.Name = "optGetFileDate_Modified"
        Me.optGetFileDate_Modified.Size = New System.Drawing.Size(91, 17)
        Me.optGetFileDate_Modified.TabIndex = 1
        Me.optGetFileDate_Modified.Text = "Date Modified"
        Me.optGetFileDate_Modified.UseVisualStyleBackColor = True
        '
        'optGetFileDate_EarliestDate
        '
        Me.optGetFileDate_EarliestDate.AutoSize = True
        Me.optGetFileDate_EarliestDate.Checked = True
        Me.optGetFileDate_EarliestDate.Location = New System.Drawing.Point(15, 20)
        Me.optGetFileDate_EarliestDate.Name = "optGetFileDate_EarliestDate"
        Me.optGetFileDate_EarliestDate.Size = New System.Drawing.Size(59, 17)
        Me.optGetFileDate_EarliestDate.TabIndex = 0
        Me.optGetFileDate_EarliestDate.TabStop = True
        Me.optGetFileDate_EarliestDate.Text = "Earliest"
        Me.optGetFileDate_EarliestDate.UseVisualStyleBackColor = True
        '
        'lblProgress_UpdateWithFileDate
        '
        Me.lblProgress_UpdateWithFileDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress_UpdateWithFileDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgress_UpdateWithFileDate.Location = New System.Drawing.Point(186, 226)
        Me.lblProgress_UpdateWithFileDate.Name = "lblProgress_UpdateWithFileDate"
        Me.lblProgress_UpdateWithFileDate.Size = New System.Drawing.Size(430, 13)
        Me.lblProgress_UpdateWithFileDate.TabIndex = 10
        Me.lblProgress_UpdateWithFileDate.Text = "0 Records Processed \ 0 Records Modified"
        Me.lblProgress_UpdateWithFileDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblProgress_UpdateWithFileDate.Visible = False
        '
        'cmdStartUpdateFieldWithFileDate
        '
        Me.cmdStartUpdateFieldWithFileDate.Location = New System.Drawing.Point(447, 172)
        Me.cmdStartUpdateFieldWithFileDate.Name = "cmdStartUpdateFieldWithFileDate"
        Me.cmdStartUpdateFieldWithFileDate.Size = New System.Drawing.Size(166, 35)
        Me.cmdStartUpdateFieldWithFileDate.TabIndex = 5
        Me.cmdStartUpdateFieldWithFileDate.Text = "Start"
        Me.cmdStartUpdateFieldWithFileDate.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(7, 226)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(51, 13)
        Me.Label46.TabIndex = 4
        Me.Label46.Text = "Progress:"
        Me.Label46.Visible = False
        '
        'pbUpdateFieldWithFileDate
        '
        Me.pbUpdateFieldWithFileDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbUpdateFieldWithFileDate.Location = New System.Drawing.Point(9, 243)
        Me.pbUpdateFieldWithFileDate.Name = "pbUpdateFieldWithFileDate"
        Me.pbUpdateFieldWithFileDate.Size = New System.Drawing.Size(611, 23)
        Me.pbUpdateFieldWithFileDate.TabIndex = 3
        Me.pbUpdateFieldWithFileDate.Visible = False
        '
        'frmAxUtils
        '
        Me.AcceptButton = Me.cmdNext
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdNewTask
        Me.ClientSize = New System.Drawing.Size(631, 357)
        Me.Controls.Add(Me.cmdBack)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdNewTask)
        Me.Controls.Add(Me.pnlChooseTask)
        Me.Controls.Add(Me.pnlRemoveLocks)
        Me.Controls.Add(Me.pnlSelectField)
        Me.Controls.Add(Me.pnlSelectUsers)
        Me.Controls.Add(Me.pnlFindReplace)
        Me.Controls.Add(Me.pnlUpdateFieldWithFileDate)
        Me.Controls.Add(Me.pnlFixDateField)
        Me.Controls.Add(Me.pnlCheckForMissingDocs)
        Me.Controls.Add(Me.pnlDuplicatedDocs)
        Me.Controls.Add(Me.pnlFindMissingImages)
        Me.Controls.Add(Me.pnlRecoverFromXE)
        Me.Controls.Add(Me.pnlSelectApplication)
        Me.Controls.Add(Me.pnlLookupDocid)
        Me.Controls.Add(Me.pnlSearchApp)
        Me.Controls.Add(Me.pnlDeleteDocsBasedOnId)
        Me.Controls.Add(Me.pnlFieldProperties)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(460, 284)
        Me.Name = "frmAxUtils"
        Me.Text = "RalviZa AX Utilities"
        Me.pnlChooseTask.ResumeLayout(False)
        Me.pnlSelectApplication.ResumeLayout(False)
        Me.pnlSelectApplication.PerformLayout()
        Me.pnlSelectUsers.ResumeLayout(False)
        Me.pnlSelectField.ResumeLayout(False)
        Me.pnlRemoveLocks.ResumeLayout(False)
        Me.pnlFindReplace.ResumeLayout(False)
        Me.pnlFindReplace.PerformLayout()
        Me.pnlLookupDocid.ResumeLayout(False)
        Me.pnlLookupDocid.PerformLayout()
        Me.pnlFindMissingImages.ResumeLayout(False)
        Me.pnlFindMissingImages.PerformLayout()
        Me.pnlDeleteDocsBasedOnId.ResumeLayout(False)
        Me.pnlDeleteDocsBasedOnId.PerformLayout()
        Me.pnlRecoverFromXE.ResumeLayout(False)
        Me.pnlRecoverFromXE.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnlFieldProperties.ResumeLayout(False)
        Me.pnlFieldProperties.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCheckForMissingDocs.ResumeLayout(False)
        Me.pnlFixDateField.ResumeLayout(False)
        Me.pnlFixDateField.PerformLayout()
        CType(Me.txtFixDates_YearCutoff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDuplicatedDocs.ResumeLayout(False)
        Me.pnlSearchApp.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuSearchPopup.ResumeLayout(False)
        Me.pnlUpdateFieldWithFileDate.ResumeLayout(False)
        Me.pnlUpdateFieldWithFileDate.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
