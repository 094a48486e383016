Partial Class frmCloudSyncV2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCloudSyncV2))
        Me.TableLayoutPanelDCS1 = New DCSCustomControls.TableLayoutPanelDCS()
        Me.TableLayoutPanelDCS2 = New DCSCustomControls.TableLayoutPanelDCS()
        Me.LabelDCS5 = New DCSCustomControls.LabelDCS()
        Me.LabelDCS4 = New DCSCustomControls.LabelDCS()
        Me.LabelDCS3 = New DCSCustomControls.LabelDCS()
        Me.LabelDCS2 = New DCSCustomControls.LabelDCS()
        Me.btnSettings = New System.Windows.Forms.Button()
        Me.btnStopAllSync = New System.Windows.Forms.Button()
        Me.btnStartAllSync = New System.Windows.Forms.Button()
        Me.btnShowActiveCompanies = New System.Windows.Forms.Button()
        Me.btnRefreshAllCompanies = New System.Windows.Forms.Button()
        Me.LabelDCS1 = New DCSCustomControls.LabelDCS()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpgUpload = New System.Windows.Forms.TabPage()
        Me.dgvUpload = New System.Windows.Forms.DataGridView()
        Me.colCompany = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProgress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWebDB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWebServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStart = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStop = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tpgStatus = New System.Windows.Forms.TabPage()
        Me.dgvStatus = New System.Windows.Forms.DataGridView()
        Me.colStatusCompany = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusLastUploaded = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusLastUploadStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusWebDB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStatusWebServer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tpgSettings = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanelDCS4 = New DCSCustomControls.TableLayoutPanelDCS()
        Me.TableLayoutPanelDCS6 = New DCSCustomControls.TableLayoutPanelDCS()
        Me.LabelDCS13 = New DCSCustomControls.LabelDCS()
        Me.LabelDCS19 = New DCSCustomControls.LabelDCS()
        Me.tabpage3 = New System.Windows.Forms.GroupBox()
        Me.PanelBackupConfig = New DCSCustomControls.TableLayoutPanelDCS()
        Me.LabelDCS11 = New DCSCustomControls.LabelDCS()
        Me.LabelDCS10 = New DCSCustomControls.LabelDCS()
        Me.dtpSyncEndDate = New DCSCustomControls.DateTimePickerDCS()
        Me.LabelDCS6 = New DCSCustomControls.LabelDCS()
        Me.dtpSyncStartDate = New DCSCustomControls.DateTimePickerDCS()
        Me.LabelDCS12 = New DCSCustomControls.LabelDCS()
        Me.UpDownHours = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkSaturday = New System.Windows.Forms.CheckBox()
        Me.chkFriday = New System.Windows.Forms.CheckBox()
        Me.chkThursday = New System.Windows.Forms.CheckBox()
        Me.chkWednesday = New System.Windows.Forms.CheckBox()
        Me.chkTuesday = New System.Windows.Forms.CheckBox()
        Me.chkMonday = New System.Windows.Forms.CheckBox()
        Me.chkSunday = New System.Windows.Forms.CheckBox()
        Me.LabelDCS17 = New DCSCustomControls.LabelDCS()
        Me.LabelDCS18 = New DCSCustomControls.LabelDCS()
        Me.dtpSyncStartTime = New DCSCustomControls.DateTimePickerDCS()
        Me.dtpSyncEndTime = New DCSCustomControls.DateTimePickerDCS()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnApplySettings = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.tabPage1 = New System.Windows.Forms.GroupBox()
        Me.LabelDCS20 = New DCSCustomControls.LabelDCS()
        Me.tsSyncData = New JCS.ToggleSwitch()
        Me.LabelDCS8 = New DCSCustomControls.LabelDCS()
        Me.tsStartType = New JCS.ToggleSwitch()
        Me.LabelDCS9 = New DCSCustomControls.LabelDCS()
        Me.tabPage2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelDCS7 = New DCSCustomControls.LabelDCS()
        Me.optEvenings = New System.Windows.Forms.RadioButton()
        Me.opttwice = New System.Windows.Forms.RadioButton()
        Me.optBAckupinterval = New System.Windows.Forms.RadioButton()
        Me.clstTransactions = New DCSCustomControls.CheckedListBoxDCS()
        Me.TableLayoutPanelDCS3 = New DCSCustomControls.TableLayoutPanelDCS()
        Me.LabelDCS15 = New DCSCustomControls.LabelDCS()
        Me.LabelDCS14 = New DCSCustomControls.LabelDCS()
        Me.LabelDCS16 = New DCSCustomControls.LabelDCS()
        Me.btnMinimizeToTray = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmsServer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StopToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsNotifyMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestartStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromStartupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.nicCloudConsole = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.TableLayoutPanelDCS1.SuspendLayout()
        Me.TableLayoutPanelDCS2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpgUpload.SuspendLayout()
        CType(Me.dgvUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgStatus.SuspendLayout()
        CType(Me.dgvStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgSettings.SuspendLayout()
        Me.TableLayoutPanelDCS4.SuspendLayout()
        Me.tabpage3.SuspendLayout()
        Me.PanelBackupConfig.SuspendLayout()
        CType(Me.UpDownHours, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.tabPage2.SuspendLayout()
        Me.TableLayoutPanelDCS3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsServer.SuspendLayout()
        Me.cmsNotifyMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanelDCS1
        '
        Me.TableLayoutPanelDCS1.ColumnCount = 2
        Me.TableLayoutPanelDCS1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 67.89709!))
        Me.TableLayoutPanelDCS1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 32.10291!))
        Me.TableLayoutPanelDCS1.Controls.Add(Me.TableLayoutPanelDCS2, 0, 0)
        Me.TableLayoutPanelDCS1.Controls.Add(Me.TabControl1, 0, 1)
        Me.TableLayoutPanelDCS1.Controls.Add(Me.TableLayoutPanelDCS3, 0, 2)
        Me.TableLayoutPanelDCS1.Controls.Add(Me.PictureBox1, 1, 2)
        Me.TableLayoutPanelDCS1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDCS1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelDCS1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanelDCS1.Name = "TableLayoutPanelDCS1"
        Me.TableLayoutPanelDCS1.RowCount = 3
        Me.TableLayoutPanelDCS1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.TableLayoutPanelDCS1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.TableLayoutPanelDCS1.Size = New System.Drawing.Size(894, 503)
        Me.TableLayoutPanelDCS1.TabIndex = 0
        '
        'TableLayoutPanelDCS2
        '
        Me.TableLayoutPanelDCS2.ColumnCount = 5
        Me.TableLayoutPanelDCS1.SetColumnSpan(Me.TableLayoutPanelDCS2, 2)
        Me.TableLayoutPanelDCS2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS2.Controls.Add(Me.LabelDCS5, 4, 1)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.LabelDCS4, 3, 1)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.LabelDCS3, 2, 1)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.LabelDCS2, 1, 1)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.btnSettings, 4, 0)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.btnStopAllSync, 3, 0)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.btnStartAllSync, 2, 0)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.btnShowActiveCompanies, 1, 0)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.btnRefreshAllCompanies, 0, 0)
        Me.TableLayoutPanelDCS2.Controls.Add(Me.LabelDCS1, 0, 1)
        Me.TableLayoutPanelDCS2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDCS2.Location = New System.Drawing.Point(4, 5)
        Me.TableLayoutPanelDCS2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanelDCS2.Name = "TableLayoutPanelDCS2"
        Me.TableLayoutPanelDCS2.RowCount = 2
        Me.TableLayoutPanelDCS2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelDCS2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanelDCS2.Size = New System.Drawing.Size(886, 80)
        Me.TableLayoutPanelDCS2.TabIndex = 0
        '
        'LabelDCS5
        '
        Me.LabelDCS5.AutoSize = True
        Me.LabelDCS5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDCS5.DisableRightButtonSwap = False
        Me.LabelDCS5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS5.Location = New System.Drawing.Point(711, 49)
        Me.LabelDCS5.Name = "LabelDCS5"
        Me.LabelDCS5.SecondaryText = Nothing
        Me.LabelDCS5.Size = New System.Drawing.Size(172, 31)
        Me.LabelDCS5.TabIndex = 9
        Me.LabelDCS5.Text = "Configure Synch Interval "
        Me.LabelDCS5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDCS4
        '
        Me.LabelDCS4.AutoSize = True
        Me.LabelDCS4.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelDCS4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDCS4.DisableRightButtonSwap = False
        Me.LabelDCS4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS4.Location = New System.Drawing.Point(534, 49)
        Me.LabelDCS4.Name = "LabelDCS4"
        Me.LabelDCS4.SecondaryText = Nothing
        Me.LabelDCS4.Size = New System.Drawing.Size(171, 31)
        Me.LabelDCS4.TabIndex = 8
        Me.LabelDCS4.Text = "Stop Mobile Sync"
        Me.LabelDCS4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDCS3
        '
        Me.LabelDCS3.AutoSize = True
        Me.LabelDCS3.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.LabelDCS3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDCS3.DisableRightButtonSwap = False
        Me.LabelDCS3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS3.Location = New System.Drawing.Point(357, 49)
        Me.LabelDCS3.Name = "LabelDCS3"
        Me.LabelDCS3.SecondaryText = Nothing
        Me.LabelDCS3.Size = New System.Drawing.Size(171, 31)
        Me.LabelDCS3.TabIndex = 7
        Me.LabelDCS3.Text = "Start Mobile Sync for all Companies"
        Me.LabelDCS3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDCS2
        '
        Me.LabelDCS2.AutoSize = True
        Me.LabelDCS2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.LabelDCS2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDCS2.DisableRightButtonSwap = False
        Me.LabelDCS2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS2.Location = New System.Drawing.Point(180, 49)
        Me.LabelDCS2.Name = "LabelDCS2"
        Me.LabelDCS2.SecondaryText = Nothing
        Me.LabelDCS2.Size = New System.Drawing.Size(171, 31)
        Me.LabelDCS2.TabIndex = 6
        Me.LabelDCS2.Text = "List all  Active Companies  which is taken for Mobile Data synch"
        Me.LabelDCS2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSettings
        '
        Me.btnSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSettings.Image = My.Resources.Resources.setting
        Me.btnSettings.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSettings.Location = New System.Drawing.Point(711, 3)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(172, 43)
        Me.btnSettings.TabIndex = 4
        Me.btnSettings.Text = "Settings"
        Me.btnSettings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'btnStopAllSync
        '
        Me.btnStopAllSync.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnStopAllSync.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStopAllSync.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStopAllSync.Image = My.Resources.Resources.room_catagory3030
        Me.btnStopAllSync.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStopAllSync.Location = New System.Drawing.Point(535, 5)
        Me.btnStopAllSync.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnStopAllSync.Name = "btnStopAllSync"
        Me.btnStopAllSync.Size = New System.Drawing.Size(169, 39)
        Me.btnStopAllSync.TabIndex = 3
        Me.btnStopAllSync.Text = "Stop Synch"
        Me.btnStopAllSync.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStopAllSync.UseVisualStyleBackColor = False
        '
        'btnStartAllSync
        '
        Me.btnStartAllSync.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(197, Byte), Integer))
        Me.btnStartAllSync.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStartAllSync.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartAllSync.Image = My.Resources.Resources.room3030
        Me.btnStartAllSync.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStartAllSync.Location = New System.Drawing.Point(358, 5)
        Me.btnStartAllSync.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnStartAllSync.Name = "btnStartAllSync"
        Me.btnStartAllSync.Size = New System.Drawing.Size(169, 39)
        Me.btnStartAllSync.TabIndex = 2
        Me.btnStartAllSync.Text = "Start Synch"
        Me.btnStartAllSync.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnStartAllSync.UseVisualStyleBackColor = False
        '
        'btnShowActiveCompanies
        '
        Me.btnShowActiveCompanies.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnShowActiveCompanies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnShowActiveCompanies.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowActiveCompanies.Image = My.Resources.Resources.password
        Me.btnShowActiveCompanies.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnShowActiveCompanies.Location = New System.Drawing.Point(181, 5)
        Me.btnShowActiveCompanies.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnShowActiveCompanies.Name = "btnShowActiveCompanies"
        Me.btnShowActiveCompanies.Size = New System.Drawing.Size(169, 39)
        Me.btnShowActiveCompanies.TabIndex = 1
        Me.btnShowActiveCompanies.Text = "Active Companies"
        Me.btnShowActiveCompanies.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnShowActiveCompanies.UseVisualStyleBackColor = False
        '
        'btnRefreshAllCompanies
        '
        Me.btnRefreshAllCompanies.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnRefreshAllCompanies.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefreshAllCompanies.Image = My.Resources.Resources.account
        Me.btnRefreshAllCompanies.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRefreshAllCompanies.Location = New System.Drawing.Point(4, 5)
        Me.btnRefreshAllCompanies.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnRefreshAllCompanies.Name = "btnRefreshAllCompanies"
        Me.btnRefreshAllCompanies.Size = New System.Drawing.Size(169, 39)
        Me.btnRefreshAllCompanies.TabIndex = 0
        Me.btnRefreshAllCompanies.Text = "Refresh"
        Me.btnRefreshAllCompanies.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRefreshAllCompanies.UseVisualStyleBackColor = True
        '
        'LabelDCS1
        '
        Me.LabelDCS1.AutoSize = True
        Me.LabelDCS1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDCS1.DisableRightButtonSwap = False
        Me.LabelDCS1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS1.Location = New System.Drawing.Point(3, 49)
        Me.LabelDCS1.Name = "LabelDCS1"
        Me.LabelDCS1.SecondaryText = Nothing
        Me.LabelDCS1.Size = New System.Drawing.Size(171, 31)
        Me.LabelDCS1.TabIndex = 5
        Me.LabelDCS1.Text = "List all companies avaliable for Mobile Data Synch"
        Me.LabelDCS1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabControl1
        '
        Me.TableLayoutPanelDCS1.SetColumnSpan(Me.TabControl1, 2)
        Me.TabControl1.Controls.Add(Me.tpgUpload)
        Me.TabControl1.Controls.Add(Me.tpgStatus)
        Me.TabControl1.Controls.Add(Me.tpgSettings)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(3, 93)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(888, 354)
        Me.TabControl1.TabIndex = 1
        '
        'tpgUpload
        '
        Me.tpgUpload.Controls.Add(Me.dgvUpload)
        Me.tpgUpload.Location = New System.Drawing.Point(4, 25)
        Me.tpgUpload.Name = "tpgUpload"
        Me.tpgUpload.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgUpload.Size = New System.Drawing.Size(880, 325)
        Me.tpgUpload.TabIndex = 0
        Me.tpgUpload.Text = "Companies Scheduled For data Synch"
        Me.tpgUpload.UseVisualStyleBackColor = True
        '
        'dgvUpload
        '
        Me.dgvUpload.AllowUserToAddRows = False
        Me.dgvUpload.AllowUserToDeleteRows = False
        Me.dgvUpload.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvUpload.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvUpload.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUpload.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCompany, Me.colServer, Me.colProgress, Me.colStatus, Me.colWebDB, Me.colWebServer, Me.colStart, Me.colStop})
        Me.dgvUpload.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvUpload.Location = New System.Drawing.Point(3, 3)
        Me.dgvUpload.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgvUpload.Name = "dgvUpload"
        Me.dgvUpload.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUpload.Size = New System.Drawing.Size(874, 319)
        Me.dgvUpload.TabIndex = 1
        '
        'colCompany
        '
        Me.colCompany.FillWeight = 93.27411!
        Me.colCompany.HeaderText = "Company"
        Me.colCompany.Name = "colCompany"
        Me.colCompany.ReadOnly = True
        '
        'colServer
        '
        Me.colServer.FillWeight = 93.27411!
        Me.colServer.HeaderText = "Server"
        Me.colServer.Name = "colServer"
        Me.colServer.ReadOnly = True
        '
        'colProgress
        '
        Me.colProgress.FillWeight = 93.27411!
        Me.colProgress.HeaderText = "Progress"
        Me.colProgress.Name = "colProgress"
        Me.colProgress.ReadOnly = True
        Me.colProgress.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colProgress.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colStatus
        '
        Me.colStatus.FillWeight = 93.27411!
        Me.colStatus.HeaderText = "Status"
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        '
        'colWebDB
        '
        Me.colWebDB.HeaderText = "WebDB"
        Me.colWebDB.Name = "colWebDB"
        Me.colWebDB.ReadOnly = True
        Me.colWebDB.Visible = False
        '
        'colWebServer
        '
        Me.colWebServer.HeaderText = "WebServer"
        Me.colWebServer.Name = "colWebServer"
        Me.colWebServer.ReadOnly = True
        Me.colWebServer.Visible = False
        '
        'colStart
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colStart.DefaultCellStyle = DataGridViewCellStyle1
        Me.colStart.FillWeight = 500.0!
        Me.colStart.HeaderText = "Start / Stop"
        Me.colStart.Name = "colStart"
        Me.colStart.ReadOnly = True
        Me.colStart.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStart.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colStop
        '
        Me.colStop.HeaderText = "Stop"
        Me.colStop.Name = "colStop"
        Me.colStop.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colStop.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colStop.Visible = False
        '
        'tpgStatus
        '
        Me.tpgStatus.Controls.Add(Me.dgvStatus)
        Me.tpgStatus.Location = New System.Drawing.Point(4, 25)
        Me.tpgStatus.Name = "tpgStatus"
        Me.tpgStatus.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgStatus.Size = New System.Drawing.Size(880, 325)
        Me.tpgStatus.TabIndex = 1
        Me.tpgStatus.Text = "Synch Status Log"
        Me.tpgStatus.UseVisualStyleBackColor = True
        '
        'dgvStatus
        '
        Me.dgvStatus.AllowUserToAddRows = False
        Me.dgvStatus.AllowUserToDeleteRows = False
        Me.dgvStatus.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvStatus.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.dgvStatus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvStatus.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colStatusCompany, Me.colStatusServer, Me.colStatusStatus, Me.colStatusLastUploaded, Me.colStatusLastUploadStatus, Me.colStatusWebDB, Me.colStatusWebServer})
        Me.dgvStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvStatus.Location = New System.Drawing.Point(3, 3)
        Me.dgvStatus.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.dgvStatus.Name = "dgvStatus"
        Me.dgvStatus.Size = New System.Drawing.Size(874, 319)
        Me.dgvStatus.TabIndex = 3
        '
        'colStatusCompany
        '
        Me.colStatusCompany.HeaderText = "Company"
        Me.colStatusCompany.Name = "colStatusCompany"
        Me.colStatusCompany.ReadOnly = True
        '
        'colStatusServer
        '
        Me.colStatusServer.HeaderText = "Server"
        Me.colStatusServer.Name = "colStatusServer"
        Me.colStatusServer.ReadOnly = True
        '
        'colStatusStatus
        '
        Me.colStatusStatus.HeaderText = "Status"
        Me.colStatusStatus.Name = "colStatusStatus"
        Me.colStatusStatus.ReadOnly = True
        '
        'colStatusLastUploaded
        '
        Me.colStatusLastUploaded.HeaderText = "Last Uploaded Time"
        Me.colStatusLastUploaded.Name = "colStatusLastUploaded"
        Me.colStatusLastUploaded.ReadOnly = True
        '
        'colStatusLastUploadStatus
        '
        Me.colStatusLastUploadStatus.HeaderText = "Last Upload Status"
        Me.colStatusLastUploadStatus.Name = "colStatusLastUploadStatus"
        Me.colStatusLastUploadStatus.ReadOnly = True
        '
        'colStatusWebDB
        '
        Me.colStatusWebDB.HeaderText = "WebDB"
        Me.colStatusWebDB.Name = "colStatusWebDB"
        Me.colStatusWebDB.ReadOnly = True
        Me.colStatusWebDB.Visible = False
        '
        'colStatusWebServer
        '
        Me.colStatusWebServer.HeaderText = "WebServer"
        Me.colStatusWebServer.Name = "colStatusWebServer"
        Me.colStatusWebServer.ReadOnly = True
        Me.colStatusWebServer.Visible = False
        '
        'tpgSettings
        '
        Me.tpgSettings.Controls.Add(Me.tabPage2)
        Me.tpgSettings.Controls.Add(Me.TableLayoutPanelDCS4)
        Me.tpgSettings.Controls.Add(Me.tabpage3)
        Me.tpgSettings.Controls.Add(Me.btnPrevious)
        Me.tpgSettings.Controls.Add(Me.btnApplySettings)
        Me.tpgSettings.Controls.Add(Me.btnNext)
        Me.tpgSettings.Controls.Add(Me.tabPage1)
        Me.tpgSettings.Location = New System.Drawing.Point(4, 25)
        Me.tpgSettings.Name = "tpgSettings"
        Me.tpgSettings.Size = New System.Drawing.Size(880, 325)
        Me.tpgSettings.TabIndex = 2
        Me.tpgSettings.Text = "Settings"
        Me.tpgSettings.UseVisualStyleBackColor = True
        '
        'TableLayoutPanelDCS4
        '
        Me.TableLayoutPanelDCS4.BackColor = System.Drawing.Color.Tan
        Me.TableLayoutPanelDCS4.ColumnCount = 4
        Me.TableLayoutPanelDCS4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.02844!))
        Me.TableLayoutPanelDCS4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.69966!))
        Me.TableLayoutPanelDCS4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.24346!))
        Me.TableLayoutPanelDCS4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.02844!))
        Me.TableLayoutPanelDCS4.Controls.Add(Me.TableLayoutPanelDCS6, 0, 3)
        Me.TableLayoutPanelDCS4.Controls.Add(Me.LabelDCS13, 0, 0)
        Me.TableLayoutPanelDCS4.Controls.Add(Me.LabelDCS19, 2, 8)
        Me.TableLayoutPanelDCS4.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanelDCS4.Location = New System.Drawing.Point(859, 288)
        Me.TableLayoutPanelDCS4.Name = "TableLayoutPanelDCS4"
        Me.TableLayoutPanelDCS4.RowCount = 9
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.22191!))
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 5.30303!))
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.01515!))
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 7.272048!))
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 13.22191!))
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 7.933144!))
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanelDCS4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 38.51813!))
        Me.TableLayoutPanelDCS4.Size = New System.Drawing.Size(67, 61)
        Me.TableLayoutPanelDCS4.TabIndex = 0
        Me.TableLayoutPanelDCS4.Visible = False
        '
        'TableLayoutPanelDCS6
        '
        Me.TableLayoutPanelDCS6.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanelDCS6.ColumnCount = 3
        Me.TableLayoutPanelDCS4.SetColumnSpan(Me.TableLayoutPanelDCS6, 2)
        Me.TableLayoutPanelDCS6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanelDCS6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanelDCS6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanelDCS6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDCS6.Location = New System.Drawing.Point(3, 44)
        Me.TableLayoutPanelDCS6.Name = "TableLayoutPanelDCS6"
        Me.TableLayoutPanelDCS6.RowCount = 1
        Me.TableLayoutPanelDCS6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelDCS6.Size = New System.Drawing.Size(20, 1)
        Me.TableLayoutPanelDCS6.TabIndex = 2
        '
        'LabelDCS13
        '
        Me.LabelDCS13.AutoSize = True
        Me.LabelDCS13.BackColor = System.Drawing.Color.DimGray
        Me.TableLayoutPanelDCS4.SetColumnSpan(Me.LabelDCS13, 3)
        Me.LabelDCS13.DisableRightButtonSwap = False
        Me.LabelDCS13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS13.Font = New System.Drawing.Font("Segoe UI Semibold", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS13.ForeColor = System.Drawing.Color.Snow
        Me.LabelDCS13.Location = New System.Drawing.Point(3, 0)
        Me.LabelDCS13.Name = "LabelDCS13"
        Me.LabelDCS13.SecondaryText = Nothing
        Me.LabelDCS13.Size = New System.Drawing.Size(42, 41)
        Me.LabelDCS13.TabIndex = 8
        Me.LabelDCS13.Text = "This Settings are Applies to all Active Databases/ Companies in the list"
        Me.LabelDCS13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDCS19
        '
        Me.LabelDCS19.AutoSize = True
        Me.LabelDCS19.BackColor = System.Drawing.Color.Khaki
        Me.TableLayoutPanelDCS4.SetColumnSpan(Me.LabelDCS19, 2)
        Me.LabelDCS19.DisableRightButtonSwap = False
        Me.LabelDCS19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS19.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS19.Location = New System.Drawing.Point(29, 61)
        Me.LabelDCS19.Name = "LabelDCS19"
        Me.LabelDCS19.SecondaryText = Nothing
        Me.LabelDCS19.Size = New System.Drawing.Size(35, 1)
        Me.LabelDCS19.TabIndex = 9
        Me.LabelDCS19.Text = "Mobile Data Synch configuration "
        '
        'tabpage3
        '
        Me.tabpage3.Controls.Add(Me.PanelBackupConfig)
        Me.tabpage3.Location = New System.Drawing.Point(687, 25)
        Me.tabpage3.Name = "tabpage3"
        Me.tabpage3.Size = New System.Drawing.Size(354, 275)
        Me.tabpage3.TabIndex = 4
        Me.tabpage3.TabStop = False
        Me.tabpage3.Text = "Step3"
        '
        'PanelBackupConfig
        '
        Me.PanelBackupConfig.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.PanelBackupConfig.ColumnCount = 5
        Me.PanelBackupConfig.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelBackupConfig.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelBackupConfig.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelBackupConfig.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelBackupConfig.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.PanelBackupConfig.Controls.Add(Me.LabelDCS11, 0, 2)
        Me.PanelBackupConfig.Controls.Add(Me.LabelDCS10, 0, 1)
        Me.PanelBackupConfig.Controls.Add(Me.dtpSyncEndDate, 3, 2)
        Me.PanelBackupConfig.Controls.Add(Me.LabelDCS6, 0, 0)
        Me.PanelBackupConfig.Controls.Add(Me.dtpSyncStartDate, 3, 1)
        Me.PanelBackupConfig.Controls.Add(Me.LabelDCS12, 0, 3)
        Me.PanelBackupConfig.Controls.Add(Me.UpDownHours, 3, 3)
        Me.PanelBackupConfig.Controls.Add(Me.Label1, 4, 3)
        Me.PanelBackupConfig.Controls.Add(Me.TableLayoutPanel1, 0, 4)
        Me.PanelBackupConfig.Controls.Add(Me.LabelDCS17, 0, 5)
        Me.PanelBackupConfig.Controls.Add(Me.LabelDCS18, 2, 5)
        Me.PanelBackupConfig.Controls.Add(Me.dtpSyncStartTime, 1, 5)
        Me.PanelBackupConfig.Controls.Add(Me.dtpSyncEndTime, 3, 5)
        Me.PanelBackupConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelBackupConfig.Location = New System.Drawing.Point(3, 16)
        Me.PanelBackupConfig.Name = "PanelBackupConfig"
        Me.PanelBackupConfig.RowCount = 6
        Me.PanelBackupConfig.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.PanelBackupConfig.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.PanelBackupConfig.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.PanelBackupConfig.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.PanelBackupConfig.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.43011!))
        Me.PanelBackupConfig.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 15.05376!))
        Me.PanelBackupConfig.Size = New System.Drawing.Size(348, 256)
        Me.PanelBackupConfig.TabIndex = 1
        Me.PanelBackupConfig.Visible = False
        '
        'LabelDCS11
        '
        Me.LabelDCS11.AutoSize = True
        Me.LabelDCS11.BackColor = System.Drawing.Color.Transparent
        Me.PanelBackupConfig.SetColumnSpan(Me.LabelDCS11, 3)
        Me.LabelDCS11.DisableRightButtonSwap = False
        Me.LabelDCS11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS11.Location = New System.Drawing.Point(3, 82)
        Me.LabelDCS11.Name = "LabelDCS11"
        Me.LabelDCS11.SecondaryText = Nothing
        Me.LabelDCS11.Size = New System.Drawing.Size(201, 41)
        Me.LabelDCS11.TabIndex = 3
        Me.LabelDCS11.Text = "Mobile Synch End Date and Time"
        '
        'LabelDCS10
        '
        Me.LabelDCS10.AutoSize = True
        Me.PanelBackupConfig.SetColumnSpan(Me.LabelDCS10, 3)
        Me.LabelDCS10.DisableRightButtonSwap = False
        Me.LabelDCS10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS10.Location = New System.Drawing.Point(3, 41)
        Me.LabelDCS10.Name = "LabelDCS10"
        Me.LabelDCS10.SecondaryText = Nothing
        Me.LabelDCS10.Size = New System.Drawing.Size(201, 41)
        Me.LabelDCS10.TabIndex = 1
        Me.LabelDCS10.Text = "Mobile Synch Start Date and Time"
        '
        'dtpSyncEndDate
        '
        Me.PanelBackupConfig.SetColumnSpan(Me.dtpSyncEndDate, 2)
        Me.dtpSyncEndDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtpSyncEndDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpSyncEndDate.FocusBackColor = System.Drawing.Color.White
        Me.dtpSyncEndDate.FocusForeColor = System.Drawing.Color.Black
        Me.dtpSyncEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSyncEndDate.Location = New System.Drawing.Point(210, 85)
        Me.dtpSyncEndDate.Name = "dtpSyncEndDate"
        Me.dtpSyncEndDate.Size = New System.Drawing.Size(135, 20)
        Me.dtpSyncEndDate.TabIndex = 4
        Me.dtpSyncEndDate.Value = New Date(2019, 5, 10, 0, 0, 0, 0)
        Me.dtpSyncEndDate.ValueFormatted = New Date(2019, 5, 10, 0, 0, 0, 0)
        '
        'LabelDCS6
        '
        Me.LabelDCS6.AutoSize = True
        Me.LabelDCS6.BackColor = System.Drawing.Color.DimGray
        Me.PanelBackupConfig.SetColumnSpan(Me.LabelDCS6, 5)
        Me.LabelDCS6.DisableRightButtonSwap = False
        Me.LabelDCS6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS6.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS6.ForeColor = System.Drawing.Color.Transparent
        Me.LabelDCS6.Location = New System.Drawing.Point(3, 0)
        Me.LabelDCS6.Name = "LabelDCS6"
        Me.LabelDCS6.SecondaryText = Nothing
        Me.LabelDCS6.Size = New System.Drawing.Size(342, 41)
        Me.LabelDCS6.TabIndex = 0
        Me.LabelDCS6.Text = "Sync Interval"
        Me.LabelDCS6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dtpSyncStartDate
        '
        Me.PanelBackupConfig.SetColumnSpan(Me.dtpSyncStartDate, 2)
        Me.dtpSyncStartDate.CustomFormat = "dd-MMM-yyyy"
        Me.dtpSyncStartDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpSyncStartDate.FocusBackColor = System.Drawing.Color.White
        Me.dtpSyncStartDate.FocusForeColor = System.Drawing.Color.Black
        Me.dtpSyncStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSyncStartDate.Location = New System.Drawing.Point(210, 44)
        Me.dtpSyncStartDate.Name = "dtpSyncStartDate"
        Me.dtpSyncStartDate.Size = New System.Drawing.Size(135, 20)
        Me.dtpSyncStartDate.TabIndex = 2
        Me.dtpSyncStartDate.Value = New Date(2019, 5, 10, 0, 0, 0, 0)
        Me.dtpSyncStartDate.ValueFormatted = New Date(2019, 5, 10, 0, 0, 0, 0)
        '
        'LabelDCS12
        '
        Me.LabelDCS12.AutoSize = True
        Me.PanelBackupConfig.SetColumnSpan(Me.LabelDCS12, 3)
        Me.LabelDCS12.DisableRightButtonSwap = False
        Me.LabelDCS12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS12.Location = New System.Drawing.Point(3, 123)
        Me.LabelDCS12.Name = "LabelDCS12"
        Me.LabelDCS12.SecondaryText = Nothing
        Me.LabelDCS12.Size = New System.Drawing.Size(201, 41)
        Me.LabelDCS12.TabIndex = 5
        Me.LabelDCS12.Text = "Synch Data on Every (Interval)"
        '
        'UpDownHours
        '
        Me.UpDownHours.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UpDownHours.Location = New System.Drawing.Point(210, 126)
        Me.UpDownHours.Name = "UpDownHours"
        Me.UpDownHours.Size = New System.Drawing.Size(63, 20)
        Me.UpDownHours.TabIndex = 6
        Me.UpDownHours.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(279, 123)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 41)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Hours"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Outset
        Me.TableLayoutPanel1.ColumnCount = 7
        Me.PanelBackupConfig.SetColumnSpan(Me.TableLayoutPanel1, 5)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.Controls.Add(Me.chkSaturday, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkFriday, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkThursday, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkWednesday, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkTuesday, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkMonday, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSunday, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 167)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(342, 45)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'chkSaturday
        '
        Me.chkSaturday.AutoSize = True
        Me.chkSaturday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkSaturday.Location = New System.Drawing.Point(293, 5)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(44, 35)
        Me.chkSaturday.TabIndex = 6
        Me.chkSaturday.Text = "Sat"
        Me.chkSaturday.UseVisualStyleBackColor = True
        '
        'chkFriday
        '
        Me.chkFriday.AutoSize = True
        Me.chkFriday.Location = New System.Drawing.Point(245, 5)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(40, 20)
        Me.chkFriday.TabIndex = 5
        Me.chkFriday.Text = "Fri"
        Me.chkFriday.UseVisualStyleBackColor = True
        '
        'chkThursday
        '
        Me.chkThursday.AutoSize = True
        Me.chkThursday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkThursday.Location = New System.Drawing.Point(197, 5)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(40, 35)
        Me.chkThursday.TabIndex = 4
        Me.chkThursday.Text = "Thu"
        Me.chkThursday.UseVisualStyleBackColor = True
        '
        'chkWednesday
        '
        Me.chkWednesday.AutoSize = True
        Me.chkWednesday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkWednesday.Location = New System.Drawing.Point(149, 5)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(40, 35)
        Me.chkWednesday.TabIndex = 3
        Me.chkWednesday.Text = "Wed"
        Me.chkWednesday.UseVisualStyleBackColor = True
        '
        'chkTuesday
        '
        Me.chkTuesday.AutoSize = True
        Me.chkTuesday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkTuesday.Location = New System.Drawing.Point(101, 5)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(40, 35)
        Me.chkTuesday.TabIndex = 2
        Me.chkTuesday.Text = "Tue"
        Me.chkTuesday.UseVisualStyleBackColor = True
        '
        'chkMonday
        '
        Me.chkMonday.AutoSize = True
        Me.chkMonday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkMonday.Location = New System.Drawing.Point(53, 5)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(40, 35)
        Me.chkMonday.TabIndex = 1
        Me.chkMonday.Text = "Mon"
        Me.chkMonday.UseVisualStyleBackColor = True
        '
        'chkSunday
        '
        Me.chkSunday.AutoSize = True
        Me.chkSunday.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkSunday.Location = New System.Drawing.Point(5, 5)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(40, 35)
        Me.chkSunday.TabIndex = 0
        Me.chkSunday.Text = "Sun"
        Me.chkSunday.UseVisualStyleBackColor = True
        '
        'LabelDCS17
        '
        Me.LabelDCS17.AutoSize = True
        Me.LabelDCS17.DisableRightButtonSwap = False
        Me.LabelDCS17.Dock = System.Windows.Forms.DockStyle.Right
        Me.LabelDCS17.Location = New System.Drawing.Point(3, 215)
        Me.LabelDCS17.Name = "LabelDCS17"
        Me.LabelDCS17.SecondaryText = Nothing
        Me.LabelDCS17.Size = New System.Drawing.Size(63, 41)
        Me.LabelDCS17.TabIndex = 9
        Me.LabelDCS17.Text = "Sync Start at"
        '
        'LabelDCS18
        '
        Me.LabelDCS18.AutoSize = True
        Me.LabelDCS18.DisableRightButtonSwap = False
        Me.LabelDCS18.Dock = System.Windows.Forms.DockStyle.Right
        Me.LabelDCS18.Location = New System.Drawing.Point(159, 215)
        Me.LabelDCS18.Name = "LabelDCS18"
        Me.LabelDCS18.SecondaryText = Nothing
        Me.LabelDCS18.Size = New System.Drawing.Size(45, 41)
        Me.LabelDCS18.TabIndex = 10
        Me.LabelDCS18.Text = "Ends at"
        '
        'dtpSyncStartTime
        '
        Me.dtpSyncStartTime.CustomFormat = "dd-MMM-yyyy"
        Me.dtpSyncStartTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpSyncStartTime.FocusBackColor = System.Drawing.Color.White
        Me.dtpSyncStartTime.FocusForeColor = System.Drawing.Color.Black
        Me.dtpSyncStartTime.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpSyncStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpSyncStartTime.Location = New System.Drawing.Point(72, 218)
        Me.dtpSyncStartTime.Name = "dtpSyncStartTime"
        Me.dtpSyncStartTime.Size = New System.Drawing.Size(63, 23)
        Me.dtpSyncStartTime.TabIndex = 11
        Me.dtpSyncStartTime.Value = New Date(2019, 5, 10, 0, 0, 0, 0)
        Me.dtpSyncStartTime.ValueFormatted = New Date(2019, 5, 10, 0, 0, 0, 0)
        '
        'dtpSyncEndTime
        '
        Me.dtpSyncEndTime.CustomFormat = "dd-MMM-yyyy"
        Me.dtpSyncEndTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpSyncEndTime.FocusBackColor = System.Drawing.Color.White
        Me.dtpSyncEndTime.FocusForeColor = System.Drawing.Color.Black
        Me.dtpSyncEndTime.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpSyncEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtpSyncEndTime.Location = New System.Drawing.Point(210, 218)
        Me.dtpSyncEndTime.Name = "dtpSyncEndTime"
        Me.dtpSyncEndTime.Size = New System.Drawing.Size(63, 23)
        Me.dtpSyncEndTime.TabIndex = 12
        Me.dtpSyncEndTime.Value = New Date(2019, 5, 10, 0, 0, 0, 0)
        Me.dtpSyncEndTime.ValueFormatted = New Date(2019, 5, 10, 0, 0, 0, 0)
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(380, 292)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(113, 26)
        Me.btnPrevious.TabIndex = 6
        Me.btnPrevious.Text = "Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnApplySettings
        '
        Me.btnApplySettings.Location = New System.Drawing.Point(606, 292)
        Me.btnApplySettings.Name = "btnApplySettings"
        Me.btnApplySettings.Size = New System.Drawing.Size(113, 26)
        Me.btnApplySettings.TabIndex = 10
        Me.btnApplySettings.Text = "Finish"
        Me.btnApplySettings.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(493, 292)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(113, 26)
        Me.btnNext.TabIndex = 5
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'tabPage1
        '
        Me.tabPage1.Controls.Add(Me.LabelDCS20)
        Me.tabPage1.Controls.Add(Me.tsSyncData)
        Me.tabPage1.Controls.Add(Me.LabelDCS8)
        Me.tabPage1.Controls.Add(Me.tsStartType)
        Me.tabPage1.Controls.Add(Me.LabelDCS9)
        Me.tabPage1.Controls.Add(Me.clstTransactions)
        Me.tabPage1.Location = New System.Drawing.Point(16, 9)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Size = New System.Drawing.Size(626, 280)
        Me.tabPage1.TabIndex = 2
        Me.tabPage1.TabStop = False
        Me.tabPage1.Text = "Step 1"
        '
        'LabelDCS20
        '
        Me.LabelDCS20.AutoSize = True
        Me.LabelDCS20.DisableRightButtonSwap = False
        Me.LabelDCS20.Location = New System.Drawing.Point(310, 28)
        Me.LabelDCS20.Name = "LabelDCS20"
        Me.LabelDCS20.SecondaryText = Nothing
        Me.LabelDCS20.Size = New System.Drawing.Size(214, 16)
        Me.LabelDCS20.TabIndex = 8
        Me.LabelDCS20.Text = "Choose How to Start the Sync Application"
        '
        'tsSyncData
        '
        Me.tsSyncData.Checked = True
        Me.tsSyncData.Location = New System.Drawing.Point(312, 144)
        Me.tsSyncData.Name = "tsSyncData"
        Me.tsSyncData.OffFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsSyncData.OffText = "Synch all updated Data"
        Me.tsSyncData.OnFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsSyncData.OnText = "Synch Current Day Data only"
        Me.tsSyncData.Size = New System.Drawing.Size(229, 35)
        Me.tsSyncData.TabIndex = 5
        '
        'LabelDCS8
        '
        Me.LabelDCS8.AutoSize = True
        Me.LabelDCS8.DisableRightButtonSwap = False
        Me.LabelDCS8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS8.Location = New System.Drawing.Point(312, 122)
        Me.LabelDCS8.Name = "LabelDCS8"
        Me.LabelDCS8.SecondaryText = Nothing
        Me.LabelDCS8.Size = New System.Drawing.Size(165, 15)
        Me.LabelDCS8.TabIndex = 4
        Me.LabelDCS8.Text = "Upload Current Day data Only"
        '
        'tsStartType
        '
        Me.tsStartType.Location = New System.Drawing.Point(312, 56)
        Me.tsStartType.Name = "tsStartType"
        Me.tsStartType.OffFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsStartType.OffText = "Manual Start"
        Me.tsStartType.OnFont = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsStartType.OnText = "Start With Windows"
        Me.tsStartType.Size = New System.Drawing.Size(229, 35)
        Me.tsStartType.TabIndex = 0
        '
        'LabelDCS9
        '
        Me.LabelDCS9.AutoSize = True
        Me.LabelDCS9.DisableRightButtonSwap = False
        Me.LabelDCS9.Location = New System.Drawing.Point(21, 28)
        Me.LabelDCS9.Name = "LabelDCS9"
        Me.LabelDCS9.SecondaryText = Nothing
        Me.LabelDCS9.Size = New System.Drawing.Size(176, 16)
        Me.LabelDCS9.TabIndex = 7
        Me.LabelDCS9.Text = "What All you want to See in mobile"
        '
        'tabPage2
        '
        Me.tabPage2.Controls.Add(Me.Label2)
        Me.tabPage2.Controls.Add(Me.LabelDCS7)
        Me.tabPage2.Controls.Add(Me.optEvenings)
        Me.tabPage2.Controls.Add(Me.opttwice)
        Me.tabPage2.Controls.Add(Me.optBAckupinterval)
        Me.tabPage2.Location = New System.Drawing.Point(648, 37)
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Size = New System.Drawing.Size(591, 280)
        Me.tabPage2.TabIndex = 2
        Me.tabPage2.TabStop = False
        Me.tabPage2.Text = "Step2"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(260, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(258, 166)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'LabelDCS7
        '
        Me.LabelDCS7.AutoSize = True
        Me.LabelDCS7.DisableRightButtonSwap = False
        Me.LabelDCS7.Location = New System.Drawing.Point(51, 55)
        Me.LabelDCS7.Name = "LabelDCS7"
        Me.LabelDCS7.SecondaryText = Nothing
        Me.LabelDCS7.Size = New System.Drawing.Size(144, 16)
        Me.LabelDCS7.TabIndex = 3
        Me.LabelDCS7.Text = "Schedule Mobile Data Synch"
        '
        'optEvenings
        '
        Me.optEvenings.Appearance = System.Windows.Forms.Appearance.Button
        Me.optEvenings.BackColor = System.Drawing.SystemColors.Control
        Me.optEvenings.Checked = True
        Me.optEvenings.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optEvenings.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEvenings.Location = New System.Drawing.Point(23, 80)
        Me.optEvenings.Name = "optEvenings"
        Me.optEvenings.Size = New System.Drawing.Size(188, 39)
        Me.optEvenings.TabIndex = 0
        Me.optEvenings.TabStop = True
        Me.optEvenings.Text = "On Evenings"
        Me.optEvenings.UseVisualStyleBackColor = False
        '
        'opttwice
        '
        Me.opttwice.Appearance = System.Windows.Forms.Appearance.Button
        Me.opttwice.BackColor = System.Drawing.SystemColors.Control
        Me.opttwice.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.opttwice.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opttwice.Location = New System.Drawing.Point(23, 132)
        Me.opttwice.Name = "opttwice"
        Me.opttwice.Size = New System.Drawing.Size(188, 39)
        Me.opttwice.TabIndex = 1
        Me.opttwice.Text = "Twice In a day"
        Me.opttwice.UseVisualStyleBackColor = False
        '
        'optBAckupinterval
        '
        Me.optBAckupinterval.Appearance = System.Windows.Forms.Appearance.Button
        Me.optBAckupinterval.BackColor = System.Drawing.SystemColors.Control
        Me.optBAckupinterval.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optBAckupinterval.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optBAckupinterval.Location = New System.Drawing.Point(23, 182)
        Me.optBAckupinterval.Name = "optBAckupinterval"
        Me.optBAckupinterval.Size = New System.Drawing.Size(188, 39)
        Me.optBAckupinterval.TabIndex = 2
        Me.optBAckupinterval.Text = "Advanced"
        Me.optBAckupinterval.UseVisualStyleBackColor = False
        '
        'clstTransactions
        '
        Me.clstTransactions.BackColor = System.Drawing.Color.Tan
        Me.clstTransactions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.clstTransactions.CheckOnClick = True
        Me.clstTransactions.FocusBackColor = System.Drawing.Color.Tan
        Me.clstTransactions.FocusForeColor = System.Drawing.Color.Black
        Me.clstTransactions.FormattingEnabled = True
        Me.clstTransactions.Items.AddRange(New Object() {"Sales", "Purchase", "DeliveryNote/ReceiptNote/Other Stock", "Orders", "Accounts", "Stock", "Analysis", "DaySummary", "User", "UserActivities"})
        Me.clstTransactions.Location = New System.Drawing.Point(21, 56)
        Me.clstTransactions.Name = "clstTransactions"
        Me.clstTransactions.Size = New System.Drawing.Size(256, 210)
        Me.clstTransactions.StrictItemSelect = False
        Me.clstTransactions.TabIndex = 6
        '
        'TableLayoutPanelDCS3
        '
        Me.TableLayoutPanelDCS3.ColumnCount = 5
        Me.TableLayoutPanelDCS3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanelDCS3.Controls.Add(Me.LabelDCS15, 1, 0)
        Me.TableLayoutPanelDCS3.Controls.Add(Me.LabelDCS14, 0, 0)
        Me.TableLayoutPanelDCS3.Controls.Add(Me.LabelDCS16, 2, 0)
        Me.TableLayoutPanelDCS3.Controls.Add(Me.btnMinimizeToTray, 4, 0)
        Me.TableLayoutPanelDCS3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelDCS3.Location = New System.Drawing.Point(3, 453)
        Me.TableLayoutPanelDCS3.Name = "TableLayoutPanelDCS3"
        Me.TableLayoutPanelDCS3.RowCount = 1
        Me.TableLayoutPanelDCS3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelDCS3.Size = New System.Drawing.Size(600, 47)
        Me.TableLayoutPanelDCS3.TabIndex = 2
        '
        'LabelDCS15
        '
        Me.LabelDCS15.AutoSize = True
        Me.LabelDCS15.DisableRightButtonSwap = False
        Me.LabelDCS15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS15.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS15.Location = New System.Drawing.Point(123, 0)
        Me.LabelDCS15.Name = "LabelDCS15"
        Me.LabelDCS15.SecondaryText = Nothing
        Me.LabelDCS15.Size = New System.Drawing.Size(114, 47)
        Me.LabelDCS15.TabIndex = 1
        Me.LabelDCS15.Text = "Activation Expires on 31-Dec-2019"
        Me.LabelDCS15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDCS14
        '
        Me.LabelDCS14.AutoSize = True
        Me.LabelDCS14.DisableRightButtonSwap = False
        Me.LabelDCS14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS14.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS14.Location = New System.Drawing.Point(3, 0)
        Me.LabelDCS14.Name = "LabelDCS14"
        Me.LabelDCS14.SecondaryText = Nothing
        Me.LabelDCS14.Size = New System.Drawing.Size(114, 47)
        Me.LabelDCS14.TabIndex = 0
        Me.LabelDCS14.Text = "Activation Started on 1-jan2019"
        Me.LabelDCS14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDCS16
        '
        Me.LabelDCS16.AutoSize = True
        Me.LabelDCS16.BackColor = System.Drawing.Color.MediumTurquoise
        Me.TableLayoutPanelDCS3.SetColumnSpan(Me.LabelDCS16, 2)
        Me.LabelDCS16.DisableRightButtonSwap = False
        Me.LabelDCS16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDCS16.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDCS16.Location = New System.Drawing.Point(243, 0)
        Me.LabelDCS16.Name = "LabelDCS16"
        Me.LabelDCS16.SecondaryText = Nothing
        Me.LabelDCS16.Size = New System.Drawing.Size(234, 47)
        Me.LabelDCS16.TabIndex = 2
        Me.LabelDCS16.Text = "InventoryBiz ERP/ Restaurant"
        '
        'btnMinimizeToTray
        '
        Me.btnMinimizeToTray.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMinimizeToTray.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMinimizeToTray.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMinimizeToTray.Location = New System.Drawing.Point(483, 3)
        Me.btnMinimizeToTray.Name = "btnMinimizeToTray"
        Me.btnMinimizeToTray.Size = New System.Drawing.Size(114, 41)
        Me.btnMinimizeToTray.TabIndex = 3
        Me.btnMinimizeToTray.Text = "Minimize to Sys tray"
        Me.btnMinimizeToTray.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = My.Resources.Resources.Valnorio_SolbeDex_Texlogo_with_border
        Me.PictureBox1.Location = New System.Drawing.Point(609, 453)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(282, 47)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'cmsServer
        '
        Me.cmsServer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem, Me.StopToolStripMenuItem})
        Me.cmsServer.Name = "cmsServer"
        Me.cmsServer.Size = New System.Drawing.Size(99, 48)
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.StartToolStripMenuItem.Text = "Start"
        '
        'StopToolStripMenuItem
        '
        Me.StopToolStripMenuItem.Name = "StopToolStripMenuItem"
        Me.StopToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.StopToolStripMenuItem.Text = "Stop"
        '
        'cmsNotifyMenu
        '
        Me.cmsNotifyMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.CloseToolStripMenuItem, Me.RestartStripMenuItem, Me.RemoveFromStartupToolStripMenuItem})
        Me.cmsNotifyMenu.Name = "cmsNotifyMenu"
        Me.cmsNotifyMenu.Size = New System.Drawing.Size(190, 92)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.CloseToolStripMenuItem.Text = "Exit"
        '
        'RestartStripMenuItem
        '
        Me.RestartStripMenuItem.Name = "RestartStripMenuItem"
        Me.RestartStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.RestartStripMenuItem.Text = "Restart"
        '
        'RemoveFromStartupToolStripMenuItem
        '
        Me.RemoveFromStartupToolStripMenuItem.Name = "RemoveFromStartupToolStripMenuItem"
        Me.RemoveFromStartupToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.RemoveFromStartupToolStripMenuItem.Text = "Remove From Startup"
        Me.RemoveFromStartupToolStripMenuItem.Visible = False
        '
        'nicCloudConsole
        '
        Me.nicCloudConsole.BalloonTipTitle = "Solbedex Cloud Console"
        Me.nicCloudConsole.ContextMenuStrip = Me.cmsNotifyMenu
        Me.nicCloudConsole.Icon = CType(resources.GetObject("nicCloudConsole.Icon"), System.Drawing.Icon)
        Me.nicCloudConsole.Text = "Solbedex Cloud Console"
        Me.nicCloudConsole.Visible = True
        '
        'frmCloudSyncV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(894, 503)
        Me.Controls.Add(Me.TableLayoutPanelDCS1)
        Me.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmCloudSyncV2"
        Me.Text = "DCS Mobile Data Synch Version 2"
        Me.TableLayoutPanelDCS1.ResumeLayout(False)
        Me.TableLayoutPanelDCS2.ResumeLayout(False)
        Me.TableLayoutPanelDCS2.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpgUpload.ResumeLayout(False)
        CType(Me.dgvUpload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgStatus.ResumeLayout(False)
        CType(Me.dgvStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgSettings.ResumeLayout(False)
        Me.TableLayoutPanelDCS4.ResumeLayout(False)
        Me.TableLayoutPanelDCS4.PerformLayout()
        Me.tabpage3.ResumeLayout(False)
        Me.PanelBackupConfig.ResumeLayout(False)
        Me.PanelBackupConfig.PerformLayout()
        CType(Me.UpDownHours, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tabPage1.ResumeLayout(False)
        Me.tabPage1.PerformLayout()
        Me.tabPage2.ResumeLayout(False)
        Me.tabPage2.PerformLayout()
        Me.TableLayoutPanelDCS3.ResumeLayout(False)
        Me.TableLayoutPanelDCS3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsServer.ResumeLayout(False)
        Me.cmsNotifyMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
