Partial Class Preferences
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Preferences))
        Me.conf_main_tab = New System.Windows.Forms.TabControl
        Me.runtime_tab = New System.Windows.Forms.TabPage
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.runtime_proc_opts_tab = New System.Windows.Forms.TabPage
        Me.completion_opts_box = New System.Windows.Forms.GroupBox
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.opt_CommitPerDrive = New System.Windows.Forms.RadioButton
        Me.opt_CommitPerFile = New System.Windows.Forms.RadioButton
        Me.Label22 = New System.Windows.Forms.Label
        Me.cmb_ThreadPriority = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.chk_SyncOFF = New System.Windows.Forms.CheckBox
        Me.chk_Indexes = New System.Windows.Forms.CheckBox
        Me.lbl_PageSize = New System.Windows.Forms.Label
        Me.cmb_Page_Size = New System.Windows.Forms.ComboBox
        Me.chk_StatsForm = New System.Windows.Forms.CheckBox
        Me.when_finished_box = New System.Windows.Forms.GroupBox
        Me.exit_radio = New System.Windows.Forms.RadioButton
        Me.restore_window_radio = New System.Windows.Forms.RadioButton
        Me.lbl_hashwarning = New System.Windows.Forms.Label
        Me.when_running_box = New System.Windows.Forms.GroupBox
        Me.chk_OLEDbWarn = New System.Windows.Forms.CheckBox
        Me.chk_ReportDitches = New System.Windows.Forms.CheckBox
        Me.prompt_before_move_delete = New System.Windows.Forms.CheckBox
        Me.suppress_prompt = New System.Windows.Forms.CheckBox
        Me.minimize_when_running = New System.Windows.Forms.CheckBox
        Me.scan_opts_tab = New System.Windows.Forms.TabPage
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.disk_scan_opts_tab = New System.Windows.Forms.TabPage
        Me.txt_ScanThisfile = New System.Windows.Forms.TextBox
        Me.date_picker_label = New System.Windows.Forms.Label
        Me.chk_ScanThisFile = New System.Windows.Forms.CheckBox
        Me.efs_enc_files = New System.Windows.Forms.CheckBox
        Me.drive_types_box = New System.Windows.Forms.GroupBox
        Me.drive_type_ramdisk = New System.Windows.Forms.CheckBox
        Me.drive_type_cd = New System.Windows.Forms.CheckBox
        Me.drive_type_network = New System.Windows.Forms.CheckBox
        Me.drive_type_local_disk = New System.Windows.Forms.CheckBox
        Me.drive_type_removable = New System.Windows.Forms.CheckBox
        Me.drive_type_no_root = New System.Windows.Forms.CheckBox
        Me.reset_atimes_box = New System.Windows.Forms.CheckBox
        Me.local_drives_box = New System.Windows.Forms.CheckBox
        Me.recurse_box = New System.Windows.Forms.CheckBox
        Me.file_select = New System.Windows.Forms.GroupBox
        Me.grp_SkipFileSize = New System.Windows.Forms.GroupBox
        Me.cmb_FileSizeSkip_LargerThan = New System.Windows.Forms.ComboBox
        Me.cmb_FileSizeSkip_LessThan = New System.Windows.Forms.ComboBox
        Me.chk_SkipFileSize_LargerThan = New System.Windows.Forms.CheckBox
        Me.chk_SkipFileSize_LessThan = New System.Windows.Forms.CheckBox
        Me.num_SkipFileSize_LargerThan = New System.Windows.Forms.NumericUpDown
        Me.num_SkipFileSize_LessThan = New System.Windows.Forms.NumericUpDown
        Me.chk_DateTimeFilter = New System.Windows.Forms.CheckBox
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.cmb_WhitelistCompare = New System.Windows.Forms.ComboBox
        Me.skip_path_button = New System.Windows.Forms.Button
        Me.skip_exts_button = New System.Windows.Forms.Button
        Me.grp_DateTimeFilter = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.reset_match_times = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.mactime_box = New System.Windows.Forms.ComboBox
        Me.time_select_hi = New System.Windows.Forms.DateTimePicker
        Me.time_select_lo = New System.Windows.Forms.DateTimePicker
        Me.startdir_select_button = New System.Windows.Forms.Button
        Me.startdir_box = New System.Windows.Forms.TextBox
        Me.regex_tab = New System.Windows.Forms.TabPage
        Me.regex_tab_control = New System.Windows.Forms.TabControl
        Me.tab_Patterns_Unified = New System.Windows.Forms.TabPage
        Me.listView_UnifiedPatternList = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.cmd_Unified_EditPattern = New System.Windows.Forms.Button
        Me.cmd_Unified_DeletePattern = New System.Windows.Forms.Button
        Me.cmd_Unified_NewPattern = New System.Windows.Forms.Button
        Me.TabControl5 = New System.Windows.Forms.TabControl
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.grp_Unified_PatternInfo = New System.Windows.Forms.GroupBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.grp_Unified_PatternType = New System.Windows.Forms.GroupBox
        Me.rad_Unified_PatternType_CustomPattern = New System.Windows.Forms.RadioButton
        Me.rad_Unified_PatternType_SystemPattern = New System.Windows.Forms.RadioButton
        Me.txt_Unified_PatternDesc = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.txt_Unified_PatternName = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.grp_Unified_Regex = New System.Windows.Forms.GroupBox
        Me.cmd_Unified_Test_Validator = New System.Windows.Forms.Button
        Me.lbl_Unified_TestResults_Validator = New System.Windows.Forms.Label
        Me.cmd_Unified_Test_Regex = New System.Windows.Forms.Button
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.txt_Unified_Regex = New System.Windows.Forms.TextBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.cmd_Unified_ValidatorOptions = New System.Windows.Forms.Button
        Me.txt_Unified_TestString = New System.Windows.Forms.TextBox
        Me.lbl_Unified_TestResults_Regex = New System.Windows.Forms.Label
        Me.cmb_Unified_Validator = New System.Windows.Forms.ComboBox
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.grp_Unified_Advanced = New System.Windows.Forms.GroupBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.lbl_Unified_BloomFilterStatus = New System.Windows.Forms.Label
        Me.cmd_Unified_BloomFilterOptions = New System.Windows.Forms.Button
        Me.chk_Unified_UseBloomFilter = New System.Windows.Forms.CheckBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.chk_Unified_GreedyDensity = New System.Windows.Forms.CheckBox
        Me.num_Unified_DensitySample = New System.Windows.Forms.NumericUpDown
        Me.chk_Unified_GreedyMax = New System.Windows.Forms.CheckBox
        Me.chk_Unified_MaxHitCount = New System.Windows.Forms.CheckBox
        Me.chk_Unified_DensitySample = New System.Windows.Forms.CheckBox
        Me.chk_Unified_MinHitCount = New System.Windows.Forms.CheckBox
        Me.num_Unified_MaxHitCount = New System.Windows.Forms.NumericUpDown
        Me.num_Unified_MinHitCount = New System.Windows.Forms.NumericUpDown
        Me.grp_Unified_WordBreaks = New System.Windows.Forms.GroupBox
        Me.rad_Unified_WordBreak_Yes = New System.Windows.Forms.RadioButton
        Me.rad_Unified_WordBreak_No = New System.Windows.Forms.RadioButton
        Me.log_opts_tab = New System.Windows.Forms.TabPage
        Me.log_options_tab = New System.Windows.Forms.TabControl
        Me.log2syslog_options_tab = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.chk_ReportPower = New System.Windows.Forms.CheckBox
        Me.cmb_Heartbeat_Interval = New System.Windows.Forms.ComboBox
        Me.num_Heartbeat_Interval = New System.Windows.Forms.NumericUpDown
        Me.chk_ReportHash = New System.Windows.Forms.CheckBox
        Me.chk_Heartbeat = New System.Windows.Forms.CheckBox
        Me.chk_ReportNotices = New System.Windows.Forms.CheckBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.cmb_Syslog_SignalLoss = New System.Windows.Forms.ComboBox
        Me.lbl_Syslog_MaxTries = New System.Windows.Forms.Label
        Me.chk_Syslog_SignalLoss = New System.Windows.Forms.CheckBox
        Me.cmb_Syslog_SignalFail = New System.Windows.Forms.ComboBox
        Me.num_Syslog_MaxTries = New System.Windows.Forms.NumericUpDown
        Me.chk_Syslog_Reconnect = New System.Windows.Forms.CheckBox
        Me.chk_Syslog_MaxTries = New System.Windows.Forms.CheckBox
        Me.num_Syslog_Reconnect_Interval = New System.Windows.Forms.NumericUpDown
        Me.cmb_Syslog_Reconnect_Interval = New System.Windows.Forms.ComboBox
        Me.evtloggroup = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.progress2evt_box = New System.Windows.Forms.CheckBox
        Me.send_to_evt_box = New System.Windows.Forms.CheckBox
        Me.sysloggroup = New System.Windows.Forms.GroupBox
        Me.send_syslog_box = New System.Windows.Forms.CheckBox
        Me.log_fac_label = New System.Windows.Forms.Label
        Me.syslog_host = New System.Windows.Forms.TextBox
        Me.log_host_label = New System.Windows.Forms.Label
        Me.log_facility_box = New System.Windows.Forms.ComboBox
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabControl3 = New System.Windows.Forms.TabControl
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label10 = New System.Windows.Forms.Label
        Me.txt_PluginDir = New System.Windows.Forms.TextBox
        Me.grp_PluginInfo = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lst_PluginExt = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txt_PluginDesc = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txt_PluginPath = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txt_PluginName = New System.Windows.Forms.TextBox
        Me.lst_Plugins = New System.Windows.Forms.ListBox
        Me.chk_AllowPlugins = New System.Windows.Forms.CheckBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.TabControl4 = New System.Windows.Forms.TabControl
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.button_FPdb_Browse = New System.Windows.Forms.Button
        Me.txt_FPdb_AnotherKeyFilePath = New System.Windows.Forms.TextBox
        Me.radio_FPdb_AnotherKeyfile = New System.Windows.Forms.RadioButton
        Me.Label16 = New System.Windows.Forms.Label
        Me.radio_FPdb_Nothing = New System.Windows.Forms.RadioButton
        Me.radio_FPdb_DefaultKeyFile = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.radio_Decrypt_Ask = New System.Windows.Forms.RadioButton
        Me.radio_Decrypt_Password = New System.Windows.Forms.RadioButton
        Me.radio_Decrypt_CustomKeyfile = New System.Windows.Forms.RadioButton
        Me.radio_Decrypt_DefaultKeyfile = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.radio_Encrypt_Ask = New System.Windows.Forms.RadioButton
        Me.radio_Encrypt_Password = New System.Windows.Forms.RadioButton
        Me.radio_Encrypt_CustomKeyfile = New System.Windows.Forms.RadioButton
        Me.radio_Encrypt_DefaultKeyfile = New System.Windows.Forms.RadioButton
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label15 = New System.Windows.Forms.Label
        Me.txt_DefaultKeyFileLocation = New System.Windows.Forms.TextBox
        Me.save_opts_button = New System.Windows.Forms.Button
        Me.cancel_opts_button = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AdminOptionsOnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RevertToDefaultSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrefsToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.button_FactoryKeyfile = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.button_GenerateKeyFile = New System.Windows.Forms.Button
        Me.button_ChangeDefaultKeyfile = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.RadioButton7 = New System.Windows.Forms.RadioButton
        Me.RadioButton8 = New System.Windows.Forms.RadioButton
        Me.regex_description_box = New System.Windows.Forms.RichTextBox
        Me.num_SystemPattern_MinHits = New System.Windows.Forms.NumericUpDown
        Me.num_SystemPattern_MaxHits = New System.Windows.Forms.NumericUpDown
        Me.chk_SystemPattern_MinHits = New System.Windows.Forms.CheckBox
        Me.chk_SystemPattern_DensitySample = New System.Windows.Forms.CheckBox
        Me.chk_SystemPattern_MaxHits = New System.Windows.Forms.CheckBox
        Me.chk_SystemPattern_GreedyMax = New System.Windows.Forms.CheckBox
        Me.num_SystemPattern_DensitySample = New System.Windows.Forms.NumericUpDown
        Me.chk_SystemPattern_GreedyDensity = New System.Windows.Forms.CheckBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.lbl_SystemPattern_FindBloom = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.grp_SystemPatterns_WordBreaks = New System.Windows.Forms.GroupBox
        Me.rad_SystemPattern_WB_No = New System.Windows.Forms.RadioButton
        Me.rad_SystemPattern_WB_Yes = New System.Windows.Forms.RadioButton
        Me.Label34 = New System.Windows.Forms.Label
        Me.lbl_SystemPattern_SSNArea = New System.Windows.Forms.Label
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.conf_main_tab.SuspendLayout()
        Me.runtime_tab.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.runtime_proc_opts_tab.SuspendLayout()
        Me.completion_opts_box.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.when_finished_box.SuspendLayout()
        Me.when_running_box.SuspendLayout()
        Me.scan_opts_tab.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.disk_scan_opts_tab.SuspendLayout()
        Me.drive_types_box.SuspendLayout()
        Me.file_select.SuspendLayout()
        Me.grp_SkipFileSize.SuspendLayout()
        CType(Me.num_SkipFileSize_LargerThan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_SkipFileSize_LessThan, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        Me.grp_DateTimeFilter.SuspendLayout()
        Me.regex_tab.SuspendLayout()
        Me.regex_tab_control.SuspendLayout()
        Me.tab_Patterns_Unified.SuspendLayout()
        Me.TabControl5.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.grp_Unified_PatternInfo.SuspendLayout()
        Me.grp_Unified_PatternType.SuspendLayout()
        Me.grp_Unified_Regex.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.grp_Unified_Advanced.SuspendLayout()
        CType(Me.num_Unified_DensitySample, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_Unified_MaxHitCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_Unified_MinHitCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Unified_WordBreaks.SuspendLayout()
        Me.log_opts_tab.SuspendLayout()
        Me.log_options_tab.SuspendLayout()
        Me.log2syslog_options_tab.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.num_Heartbeat_Interval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox11.SuspendLayout()
        CType(Me.num_Syslog_MaxTries, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_Syslog_Reconnect_Interval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.evtloggroup.SuspendLayout()
        Me.sysloggroup.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grp_PluginInfo.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabControl4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.num_SystemPattern_MinHits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_SystemPattern_MaxHits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_SystemPattern_DensitySample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'conf_main_tab
        '
        Me.conf_main_tab.Controls.Add(Me.runtime_tab)
        Me.conf_main_tab.Controls.Add(Me.scan_opts_tab)
        Me.conf_main_tab.Controls.Add(Me.regex_tab)
        Me.conf_main_tab.Controls.Add(Me.log_opts_tab)
        Me.conf_main_tab.Controls.Add(Me.TabPage1)
        Me.conf_main_tab.Controls.Add(Me.TabPage3)
        Me.conf_main_tab.Location = New System.Drawing.Point(12, 32)
        Me.conf_main_tab.Name = "conf_main_tab"
        Me.conf_main_tab.SelectedIndex = 0
        Me.conf_main_tab.Size = New System.Drawing.Size(824, 456)
        Me.conf_main_tab.TabIndex = 0
        '
        'runtime_tab
        '
        Me.runtime_tab.Controls.Add(Me.TabControl1)
        Me.runtime_tab.Location = New System.Drawing.Point(4, 22)
        Me.runtime_tab.Name = "runtime_tab"
        Me.runtime_tab.Size = New System.Drawing.Size(816, 430)
        Me.runtime_tab.TabIndex = 0
        Me.runtime_tab.Text = "Runtime"
        Me.runtime_tab.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.runtime_proc_opts_tab)
        Me.TabControl1.Location = New System.Drawing.Point(24, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(768, 392)
        Me.TabControl1.TabIndex = 0
        '
        'runtime_proc_opts_tab
        '
        Me.runtime_proc_opts_tab.Controls.Add(Me.completion_opts_box)
        Me.runtime_proc_opts_tab.Location = New System.Drawing.Point(4, 22)
        Me.runtime_proc_opts_tab.Name = "runtime_proc_opts_tab"
        Me.runtime_proc_opts_tab.Size = New System.Drawing.Size(760, 366)
        Me.runtime_proc_opts_tab.TabIndex = 1
        Me.runtime_proc_opts_tab.Text = "Process Options"
        Me.runtime_proc_opts_tab.UseVisualStyleBackColor = True
        '
        'completion_opts_box
        '
        Me.completion_opts_box.Controls.Add(Me.GroupBox8)
        Me.completion_opts_box.Controls.Add(Me.when_finished_box)
        Me.completion_opts_box.Controls.Add(Me.lbl_hashwarning)
        Me.completion_opts_box.Controls.Add(Me.when_running_box)
        Me.completion_opts_box.Location = New System.Drawing.Point(16, 12)
        Me.completion_opts_box.Name = "completion_opts_box"
        Me.completion_opts_box.Size = New System.Drawing.Size(719, 332)
        Me.completion_opts_box.TabIndex = 1
        Me.completion_opts_box.TabStop = False
        Me.completion_opts_box.Text = "Running Behavior"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label25)
        Me.GroupBox8.Controls.Add(Me.Label24)
        Me.GroupBox8.Controls.Add(Me.Label23)
        Me.GroupBox8.Controls.Add(Me.GroupBox9)
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.GroupBox8.Controls.Add(Me.cmb_ThreadPriority)
        Me.GroupBox8.Controls.Add(Me.Label21)
        Me.GroupBox8.Controls.Add(Me.chk_SyncOFF)
        Me.GroupBox8.Controls.Add(Me.chk_Indexes)
        Me.GroupBox8.Controls.Add(Me.lbl_PageSize)
        Me.GroupBox8.Controls.Add(Me.cmb_Page_Size)
        Me.GroupBox8.Controls.Add(Me.chk_StatsForm)
        Me.GroupBox8.Location = New System.Drawing.Point(438, 24)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(275, 302)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Advanced (Experimental)"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(18, 268)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(257, 29)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = "Per Drive can speed up performance, but if scan is interupted you can lose all sc" & _
            "an data from the drive."
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(18, 184)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(257, 29)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "Writes are faster, but corruption risk in case of interuption."
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(18, 145)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(257, 13)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Takes time at end of scan, but decreases read times."
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.opt_CommitPerDrive)
        Me.GroupBox9.Controls.Add(Me.opt_CommitPerFile)
        Me.GroupBox9.Location = New System.Drawing.Point(9, 218)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(260, 45)
        Me.GroupBox9.TabIndex = 8
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Commit to Database..."
        '
        'opt_CommitPerDrive
        '
        Me.opt_CommitPerDrive.AutoSize = True
        Me.opt_CommitPerDrive.Location = New System.Drawing.Point(156, 19)
        Me.opt_CommitPerDrive.Name = "opt_CommitPerDrive"
        Me.opt_CommitPerDrive.Size = New System.Drawing.Size(98, 17)
        Me.opt_CommitPerDrive.TabIndex = 1
        Me.opt_CommitPerDrive.Text = "Once Per Drive"
        Me.opt_CommitPerDrive.UseVisualStyleBackColor = True
        '
        'opt_CommitPerFile
        '
        Me.opt_CommitPerFile.AutoSize = True
        Me.opt_CommitPerFile.Checked = True
        Me.opt_CommitPerFile.Location = New System.Drawing.Point(8, 18)
        Me.opt_CommitPerFile.Name = "opt_CommitPerFile"
        Me.opt_CommitPerFile.Size = New System.Drawing.Size(89, 17)
        Me.opt_CommitPerFile.TabIndex = 0
        Me.opt_CommitPerFile.TabStop = True
        Me.opt_CommitPerFile.Text = "Once Per File"
        Me.opt_CommitPerFile.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(4, 100)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(78, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Thread Priority:"
        '
        'cmb_ThreadPriority
        '
        Me.cmb_ThreadPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ThreadPriority.FormattingEnabled = True
        Me.cmb_ThreadPriority.Items.AddRange(New Object() {"Highest", "AboveNormal", "Normal", "BelowNormal", "Lowest"})
        Me.cmb_ThreadPriority.Location = New System.Drawing.Point(88, 97)
        Me.cmb_ThreadPriority.Name = "cmb_ThreadPriority"
        Me.cmb_ThreadPriority.Size = New System.Drawing.Size(108, 21)
        Me.cmb_ThreadPriority.TabIndex = 6
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(6, 51)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(222, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "These settings will only affect next new scans"
        '
        'chk_SyncOFF
        '
        Me.chk_SyncOFF.AutoSize = True
        Me.chk_SyncOFF.Location = New System.Drawing.Point(9, 165)
        Me.chk_SyncOFF.Name = "chk_SyncOFF"
        Me.chk_SyncOFF.Size = New System.Drawing.Size(142, 17)
        Me.chk_SyncOFF.TabIndex = 4
        Me.chk_SyncOFF.Text = "SYNCHRONOUS = OFF"
        Me.chk_SyncOFF.UseVisualStyleBackColor = True
        '
        'chk_Indexes
        '
        Me.chk_Indexes.AutoSize = True
        Me.chk_Indexes.Location = New System.Drawing.Point(9, 125)
        Me.chk_Indexes.Name = "chk_Indexes"
        Me.chk_Indexes.Size = New System.Drawing.Size(97, 17)
        Me.chk_Indexes.TabIndex = 3
        Me.chk_Indexes.Text = "Create Indexes"
        Me.chk_Indexes.UseVisualStyleBackColor = True
        '
        'lbl_PageSize
        '
        Me.lbl_PageSize.AutoSize = True
        Me.lbl_PageSize.Location = New System.Drawing.Point(6, 75)
        Me.lbl_PageSize.Name = "lbl_PageSize"
        Me.lbl_PageSize.Size = New System.Drawing.Size(61, 13)
        Me.lbl_PageSize.TabIndex = 2
        Me.lbl_PageSize.Text = "Page_Size:"
        '
        'cmb_Page_Size
        '
        Me.cmb_Page_Size.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Page_Size.FormattingEnabled = True
        Me.cmb_Page_Size.Items.AddRange(New Object() {"512", "1024", "2048", "4096", "8192", "16384", "32768"})
        Me.cmb_Page_Size.Location = New System.Drawing.Point(88, 70)
        Me.cmb_Page_Size.Name = "cmb_Page_Size"
        Me.cmb_Page_Size.Size = New System.Drawing.Size(108, 21)
        Me.cmb_Page_Size.TabIndex = 1
        '
        'chk_StatsForm
        '
        Me.chk_StatsForm.AutoSize = True
        Me.chk_StatsForm.Location = New System.Drawing.Point(9, 24)
        Me.chk_StatsForm.Name = "chk_StatsForm"
        Me.chk_StatsForm.Size = New System.Drawing.Size(117, 17)
        Me.chk_StatsForm.TabIndex = 0
        Me.chk_StatsForm.Text = "Speed Stats Dialog"
        Me.chk_StatsForm.UseVisualStyleBackColor = True
        '
        'when_finished_box
        '
        Me.when_finished_box.Controls.Add(Me.exit_radio)
        Me.when_finished_box.Controls.Add(Me.restore_window_radio)
        Me.when_finished_box.Location = New System.Drawing.Point(262, 24)
        Me.when_finished_box.Name = "when_finished_box"
        Me.when_finished_box.Size = New System.Drawing.Size(161, 103)
        Me.when_finished_box.TabIndex = 1
        Me.when_finished_box.TabStop = False
        Me.when_finished_box.Text = "When Finished ..."
        '
        'exit_radio
        '
        Me.exit_radio.Location = New System.Drawing.Point(9, 56)
        Me.exit_radio.Name = "exit_radio"
        Me.exit_radio.Size = New System.Drawing.Size(104, 24)
        Me.exit_radio.TabIndex = 1
        Me.exit_radio.Text = "Exit spider"
        '
        'restore_window_radio
        '
        Me.restore_window_radio.Location = New System.Drawing.Point(9, 24)
        Me.restore_window_radio.Name = "restore_window_radio"
        Me.restore_window_radio.Size = New System.Drawing.Size(104, 24)
        Me.restore_window_radio.TabIndex = 0
        Me.restore_window_radio.Text = "Restore window"
        '
        'lbl_hashwarning
        '
        Me.lbl_hashwarning.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_hashwarning.Image = My.Resources.Resources.huh
        Me.lbl_hashwarning.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbl_hashwarning.Location = New System.Drawing.Point(262, 242)
        Me.lbl_hashwarning.Name = "lbl_hashwarning"
        Me.lbl_hashwarning.Size = New System.Drawing.Size(161, 78)
        Me.lbl_hashwarning.TabIndex = 6
        Me.lbl_hashwarning.Text = "Warning: This can considerably increase scan times, especially when scanning larg" & _
            "e files."
        Me.lbl_hashwarning.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl_hashwarning.Visible = False
        '
        'when_running_box
        '
        Me.when_running_box.Controls.Add(Me.chk_OLEDbWarn)
        Me.when_running_box.Controls.Add(Me.chk_ReportDitches)
        Me.when_running_box.Controls.Add(Me.prompt_before_move_delete)
        Me.when_running_box.Controls.Add(Me.suppress_prompt)
        Me.when_running_box.Controls.Add(Me.minimize_when_running)
        Me.when_running_box.Location = New System.Drawing.Point(8, 24)
        Me.when_running_box.Name = "when_running_box"
        Me.when_running_box.Size = New System.Drawing.Size(233, 213)
        Me.when_running_box.TabIndex = 0
        Me.when_running_box.TabStop = False
        Me.when_running_box.Text = "When Spidering ..."
        '
        'chk_OLEDbWarn
        '
        Me.chk_OLEDbWarn.Location = New System.Drawing.Point(10, 166)
        Me.chk_OLEDbWarn.Name = "chk_OLEDbWarn"
        Me.chk_OLEDbWarn.Size = New System.Drawing.Size(215, 38)
        Me.chk_OLEDbWarn.TabIndex = 8
        Me.chk_OLEDbWarn.Text = "Warn user if compter doesn't have valid OLEDb providers."
        Me.chk_OLEDbWarn.UseVisualStyleBackColor = True
        '
        'chk_ReportDitches
        '
        Me.chk_ReportDitches.Location = New System.Drawing.Point(10, 103)
        Me.chk_ReportDitches.Name = "chk_ReportDitches"
        Me.chk_ReportDitches.Size = New System.Drawing.Size(215, 56)
        Me.chk_ReportDitches.TabIndex = 7
        Me.chk_ReportDitches.Text = "Generate Notice when a file is, Skipped due to FileSizeMax, Ditched due to HitCou" & _
            "nterMax. Ditched due to the Density Filter"
        Me.chk_ReportDitches.UseVisualStyleBackColor = True
        '
        'prompt_before_move_delete
        '
        Me.prompt_before_move_delete.AutoSize = True
        Me.prompt_before_move_delete.Location = New System.Drawing.Point(10, 79)
        Me.prompt_before_move_delete.Name = "prompt_before_move_delete"
        Me.prompt_before_move_delete.Size = New System.Drawing.Size(187, 17)
        Me.prompt_before_move_delete.TabIndex = 4
        Me.prompt_before_move_delete.Text = "Ask before moving or deleting files"
        Me.prompt_before_move_delete.UseVisualStyleBackColor = True
        '
        'suppress_prompt
        '
        Me.suppress_prompt.AutoSize = True
        Me.suppress_prompt.Location = New System.Drawing.Point(10, 55)
        Me.suppress_prompt.Name = "suppress_prompt"
        Me.suppress_prompt.Size = New System.Drawing.Size(176, 17)
        Me.suppress_prompt.TabIndex = 1
        Me.suppress_prompt.Text = "Don't prompt when Spider starts"
        Me.suppress_prompt.UseVisualStyleBackColor = True
        '
        'minimize_when_running
        '
        Me.minimize_when_running.Location = New System.Drawing.Point(10, 24)
        Me.minimize_when_running.Name = "minimize_when_running"
        Me.minimize_when_running.Size = New System.Drawing.Size(104, 24)
        Me.minimize_when_running.TabIndex = 0
        Me.minimize_when_running.Text = "Minimize"
        '
        'scan_opts_tab
        '
        Me.scan_opts_tab.Controls.Add(Me.TabControl2)
        Me.scan_opts_tab.Location = New System.Drawing.Point(4, 22)
        Me.scan_opts_tab.Name = "scan_opts_tab"
        Me.scan_opts_tab.Size = New System.Drawing.Size(816, 430)
        Me.scan_opts_tab.TabIndex = 1
        Me.scan_opts_tab.Text = "Scan Options"
        Me.scan_opts_tab.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.disk_scan_opts_tab)
        Me.TabControl2.Location = New System.Drawing.Point(24, 16)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(768, 392)
        Me.TabControl2.TabIndex = 0
        '
        'disk_scan_opts_tab
        '
        Me.disk_scan_opts_tab.BackColor = System.Drawing.Color.Transparent
        Me.disk_scan_opts_tab.Controls.Add(Me.txt_ScanThisfile)
        Me.disk_scan_opts_tab.Controls.Add(Me.date_picker_label)
        Me.disk_scan_opts_tab.Controls.Add(Me.chk_ScanThisFile)
        Me.disk_scan_opts_tab.Controls.Add(Me.efs_enc_files)
        Me.disk_scan_opts_tab.Controls.Add(Me.drive_types_box)
        Me.disk_scan_opts_tab.Controls.Add(Me.reset_atimes_box)
        Me.disk_scan_opts_tab.Controls.Add(Me.local_drives_box)
        Me.disk_scan_opts_tab.Controls.Add(Me.recurse_box)
        Me.disk_scan_opts_tab.Controls.Add(Me.file_select)
        Me.disk_scan_opts_tab.Controls.Add(Me.startdir_select_button)
        Me.disk_scan_opts_tab.Controls.Add(Me.startdir_box)
        Me.disk_scan_opts_tab.Location = New System.Drawing.Point(4, 22)
        Me.disk_scan_opts_tab.Name = "disk_scan_opts_tab"
        Me.disk_scan_opts_tab.Size = New System.Drawing.Size(760, 366)
        Me.disk_scan_opts_tab.TabIndex = 0
        Me.disk_scan_opts_tab.Text = "Disk"
        '
        'txt_ScanThisfile
        '
        Me.txt_ScanThisfile.Enabled = False
        Me.txt_ScanThisfile.Location = New System.Drawing.Point(76, 321)
        Me.txt_ScanThisfile.Name = "txt_ScanThisfile"
        Me.txt_ScanThisfile.Size = New System.Drawing.Size(347, 20)
        Me.txt_ScanThisfile.TabIndex = 9
        Me.txt_ScanThisfile.Visible = False
        '
        'date_picker_label
        '
        Me.date_picker_label.Location = New System.Drawing.Point(271, 73)
        Me.date_picker_label.Name = "date_picker_label"
        Me.date_picker_label.Size = New System.Drawing.Size(150, 20)
        Me.date_picker_label.TabIndex = 3
        Me.date_picker_label.Text = "Date/Time Range to Scan"
        Me.date_picker_label.Visible = False
        '
        'chk_ScanThisFile
        '
        Me.chk_ScanThisFile.AutoSize = True
        Me.chk_ScanThisFile.Location = New System.Drawing.Point(56, 302)
        Me.chk_ScanThisFile.Name = "chk_ScanThisFile"
        Me.chk_ScanThisFile.Size = New System.Drawing.Size(216, 17)
        Me.chk_ScanThisFile.TabIndex = 8
        Me.chk_ScanThisFile.Text = "Scan this file (command-line argument) : "
        Me.chk_ScanThisFile.UseVisualStyleBackColor = True
        Me.chk_ScanThisFile.Visible = False
        '
        'efs_enc_files
        '
        Me.efs_enc_files.Location = New System.Drawing.Point(56, 119)
        Me.efs_enc_files.Name = "efs_enc_files"
        Me.efs_enc_files.Size = New System.Drawing.Size(208, 24)
        Me.efs_enc_files.TabIndex = 7
        Me.efs_enc_files.Text = "Scan EFS encrypted files, if possible"
        '
        'drive_types_box
        '
        Me.drive_types_box.Controls.Add(Me.drive_type_ramdisk)
        Me.drive_types_box.Controls.Add(Me.drive_type_cd)
        Me.drive_types_box.Controls.Add(Me.drive_type_network)
        Me.drive_types_box.Controls.Add(Me.drive_type_local_disk)
        Me.drive_types_box.Controls.Add(Me.drive_type_removable)
        Me.drive_types_box.Controls.Add(Me.drive_type_no_root)
        Me.drive_types_box.Location = New System.Drawing.Point(56, 179)
        Me.drive_types_box.Name = "drive_types_box"
        Me.drive_types_box.Size = New System.Drawing.Size(248, 116)
        Me.drive_types_box.TabIndex = 6
        Me.drive_types_box.TabStop = False
        Me.drive_types_box.Text = "Drive Types"
        '
        'drive_type_ramdisk
        '
        Me.drive_type_ramdisk.Location = New System.Drawing.Point(128, 88)
        Me.drive_type_ramdisk.Name = "drive_type_ramdisk"
        Me.drive_type_ramdisk.Size = New System.Drawing.Size(104, 24)
        Me.drive_type_ramdisk.TabIndex = 5
        Me.drive_type_ramdisk.Text = "RAMDisk"
        '
        'drive_type_cd
        '
        Me.drive_type_cd.Location = New System.Drawing.Point(128, 56)
        Me.drive_type_cd.Name = "drive_type_cd"
        Me.drive_type_cd.Size = New System.Drawing.Size(104, 24)
        Me.drive_type_cd.TabIndex = 4
        Me.drive_type_cd.Text = "CD"
        '
        'drive_type_network
        '
        Me.drive_type_network.Location = New System.Drawing.Point(128, 24)
        Me.drive_type_network.Name = "drive_type_network"
        Me.drive_type_network.Size = New System.Drawing.Size(104, 24)
        Me.drive_type_network.TabIndex = 3
        Me.drive_type_network.Text = "Network"
        '
        'drive_type_local_disk
        '
        Me.drive_type_local_disk.Location = New System.Drawing.Point(16, 88)
        Me.drive_type_local_disk.Name = "drive_type_local_disk"
        Me.drive_type_local_disk.Size = New System.Drawing.Size(104, 24)
        Me.drive_type_local_disk.TabIndex = 2
        Me.drive_type_local_disk.Text = "Local Disk"
        '
        'drive_type_removable
        '
        Me.drive_type_removable.Location = New System.Drawing.Point(16, 56)
        Me.drive_type_removable.Name = "drive_type_removable"
        Me.drive_type_removable.Size = New System.Drawing.Size(104, 24)
        Me.drive_type_removable.TabIndex = 1
        Me.drive_type_removable.Text = "Removable"
        '
        'drive_type_no_root
        '
        Me.drive_type_no_root.Location = New System.Drawing.Point(16, 24)
        Me.drive_type_no_root.Name = "drive_type_no_root"
        Me.drive_type_no_root.Size = New System.Drawing.Size(104, 24)
        Me.drive_type_no_root.TabIndex = 0
        Me.drive_type_no_root.Text = "No Root"
        '
        'reset_atimes_box
        '
        Me.reset_atimes_box.Location = New System.Drawing.Point(56, 89)
        Me.reset_atimes_box.Name = "reset_atimes_box"
        Me.reset_atimes_box.Size = New System.Drawing.Size(248, 24)
        Me.reset_atimes_box.TabIndex = 5
        Me.reset_atimes_box.Text = "Reset file access times"
        '
        'local_drives_box
        '
        Me.local_drives_box.Location = New System.Drawing.Point(56, 149)
        Me.local_drives_box.Name = "local_drives_box"
        Me.local_drives_box.Size = New System.Drawing.Size(208, 24)
        Me.local_drives_box.TabIndex = 4
        Me.local_drives_box.Text = "Scan all local drives"
        '
        'recurse_box
        '
        Me.recurse_box.Location = New System.Drawing.Point(56, 59)
        Me.recurse_box.Name = "recurse_box"
        Me.recurse_box.Size = New System.Drawing.Size(208, 24)
        Me.recurse_box.TabIndex = 3
        Me.recurse_box.Text = "Process subdirectories"
        '
        'file_select
        '
        Me.file_select.Controls.Add(Me.grp_SkipFileSize)
        Me.file_select.Controls.Add(Me.chk_DateTimeFilter)
        Me.file_select.Controls.Add(Me.GroupBox7)
        Me.file_select.Controls.Add(Me.grp_DateTimeFilter)
        Me.file_select.Location = New System.Drawing.Point(454, 13)
        Me.file_select.Name = "file_select"
        Me.file_select.Size = New System.Drawing.Size(293, 334)
        Me.file_select.TabIndex = 2
        Me.file_select.TabStop = False
        Me.file_select.Text = "File Selections"
        '
        'grp_SkipFileSize
        '
        Me.grp_SkipFileSize.Controls.Add(Me.cmb_FileSizeSkip_LargerThan)
        Me.grp_SkipFileSize.Controls.Add(Me.cmb_FileSizeSkip_LessThan)
        Me.grp_SkipFileSize.Controls.Add(Me.chk_SkipFileSize_LargerThan)
        Me.grp_SkipFileSize.Controls.Add(Me.chk_SkipFileSize_LessThan)
        Me.grp_SkipFileSize.Controls.Add(Me.num_SkipFileSize_LargerThan)
        Me.grp_SkipFileSize.Controls.Add(Me.num_SkipFileSize_LessThan)
        Me.grp_SkipFileSize.Location = New System.Drawing.Point(6, 151)
        Me.grp_SkipFileSize.Name = "grp_SkipFileSize"
        Me.grp_SkipFileSize.Size = New System.Drawing.Size(277, 78)
        Me.grp_SkipFileSize.TabIndex = 14
        Me.grp_SkipFileSize.TabStop = False
        Me.grp_SkipFileSize.Text = "Skip if file is..."
        '
        'cmb_FileSizeSkip_LargerThan
        '
        Me.cmb_FileSizeSkip_LargerThan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_FileSizeSkip_LargerThan.Enabled = False
        Me.cmb_FileSizeSkip_LargerThan.Items.AddRange(New Object() {"Bytes (B)", "Kilobytes (KB)", "Megabyte (MB)", "Gigabyte (GB)", "Terabyte (TB)"})
        Me.cmb_FileSizeSkip_LargerThan.Location = New System.Drawing.Point(165, 46)
        Me.cmb_FileSizeSkip_LargerThan.MaxDropDownItems = 4
        Me.cmb_FileSizeSkip_LargerThan.Name = "cmb_FileSizeSkip_LargerThan"
        Me.cmb_FileSizeSkip_LargerThan.Size = New System.Drawing.Size(112, 21)
        Me.cmb_FileSizeSkip_LargerThan.TabIndex = 9
        '
        'cmb_FileSizeSkip_LessThan
        '
        Me.cmb_FileSizeSkip_LessThan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_FileSizeSkip_LessThan.Enabled = False
        Me.cmb_FileSizeSkip_LessThan.Items.AddRange(New Object() {"Bytes (B)", "Kilobytes (KB)", "Megabyte (MB)", "Gigabyte (GB)", "Terabyte (TB)"})
        Me.cmb_FileSizeSkip_LessThan.Location = New System.Drawing.Point(165, 19)
        Me.cmb_FileSizeSkip_LessThan.MaxDropDownItems = 4
        Me.cmb_FileSizeSkip_LessThan.Name = "cmb_FileSizeSkip_LessThan"
        Me.cmb_FileSizeSkip_LessThan.Size = New System.Drawing.Size(112, 21)
        Me.cmb_FileSizeSkip_LessThan.TabIndex = 8
        '
        'chk_SkipFileSize_LargerThan
        '
        Me.chk_SkipFileSize_LargerThan.AutoSize = True
        Me.chk_SkipFileSize_LargerThan.Location = New System.Drawing.Point(10, 45)
        Me.chk_SkipFileSize_LargerThan.Name = "chk_SkipFileSize_LargerThan"
        Me.chk_SkipFileSize_LargerThan.Size = New System.Drawing.Size(80, 17)
        Me.chk_SkipFileSize_LargerThan.TabIndex = 7
        Me.chk_SkipFileSize_LargerThan.Text = "Larger than"
        Me.chk_SkipFileSize_LargerThan.UseVisualStyleBackColor = True
        '
        'chk_SkipFileSize_LessThan
        '
        Me.chk_SkipFileSize_LessThan.AutoSize = True
        Me.chk_SkipFileSize_LessThan.Location = New System.Drawing.Point(10, 22)
        Me.chk_SkipFileSize_LessThan.Name = "chk_SkipFileSize_LessThan"
        Me.chk_SkipFileSize_LessThan.Size = New System.Drawing.Size(84, 17)
        Me.chk_SkipFileSize_LessThan.TabIndex = 6
        Me.chk_SkipFileSize_LessThan.Text = "Smaller than"
        Me.chk_SkipFileSize_LessThan.UseVisualStyleBackColor = True
        '
        'num_SkipFileSize_LargerThan
        '
        Me.num_SkipFileSize_LargerThan.Enabled = False
        Me.num_SkipFileSize_LargerThan.Location = New System.Drawing.Point(97, 45)
        Me.num_SkipFileSize_LargerThan.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.num_SkipFileSize_LargerThan.Name = "num_SkipFileSize_LargerThan"
        Me.num_SkipFileSize_LargerThan.Size = New System.Drawing.Size(62, 20)
        Me.num_SkipFileSize_LargerThan.TabIndex = 5
        '
        'num_SkipFileSize_LessThan
        '
        Me.num_SkipFileSize_LessThan.Enabled = False
        Me.num_SkipFileSize_LessThan.Location = New System.Drawing.Point(97, 19)
        Me.num_SkipFileSize_LessThan.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.num_SkipFileSize_LessThan.Name = "num_SkipFileSize_LessThan"
        Me.num_SkipFileSize_LessThan.Size = New System.Drawing.Size(62, 20)
        Me.num_SkipFileSize_LessThan.TabIndex = 2
        '
        'chk_DateTimeFilter
        '
        Me.chk_DateTimeFilter.AutoSize = True
        Me.chk_DateTimeFilter.Location = New System.Drawing.Point(12, 23)
        Me.chk_DateTimeFilter.Name = "chk_DateTimeFilter"
        Me.chk_DateTimeFilter.Size = New System.Drawing.Size(135, 17)
        Me.chk_DateTimeFilter.TabIndex = 11
        Me.chk_DateTimeFilter.Text = "Filter by File Date/Time"
        Me.chk_DateTimeFilter.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.cmb_WhitelistCompare)
        Me.GroupBox7.Controls.Add(Me.skip_path_button)
        Me.GroupBox7.Controls.Add(Me.skip_exts_button)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 235)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(277, 93)
        Me.GroupBox7.TabIndex = 13
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "File Path Management"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(7, 50)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(186, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "Global Ignore List comparison options:"
        '
        'cmb_WhitelistCompare
        '
        Me.cmb_WhitelistCompare.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_WhitelistCompare.FormattingEnabled = True
        Me.cmb_WhitelistCompare.Items.AddRange(New Object() {"Do not compare against Global Ignore List", "Compare against pathname/pattern only", "Compare against pathname/pattern AND SHA1", "Compare against SHA1 ONLY"})
        Me.cmb_WhitelistCompare.Location = New System.Drawing.Point(10, 66)
        Me.cmb_WhitelistCompare.Name = "cmb_WhitelistCompare"
        Me.cmb_WhitelistCompare.Size = New System.Drawing.Size(257, 21)
        Me.cmb_WhitelistCompare.TabIndex = 3
        '
        'skip_path_button
        '
        Me.skip_path_button.Location = New System.Drawing.Point(10, 19)
        Me.skip_path_button.Name = "skip_path_button"
        Me.skip_path_button.Size = New System.Drawing.Size(115, 23)
        Me.skip_path_button.TabIndex = 2
        Me.skip_path_button.Text = "Path Management"
        '
        'skip_exts_button
        '
        Me.skip_exts_button.Location = New System.Drawing.Point(156, 19)
        Me.skip_exts_button.Name = "skip_exts_button"
        Me.skip_exts_button.Size = New System.Drawing.Size(115, 23)
        Me.skip_exts_button.TabIndex = 0
        Me.skip_exts_button.Text = "File Ext Management"
        '
        'grp_DateTimeFilter
        '
        Me.grp_DateTimeFilter.Controls.Add(Me.Label3)
        Me.grp_DateTimeFilter.Controls.Add(Me.Label2)
        Me.grp_DateTimeFilter.Controls.Add(Me.reset_match_times)
        Me.grp_DateTimeFilter.Controls.Add(Me.Label1)
        Me.grp_DateTimeFilter.Controls.Add(Me.mactime_box)
        Me.grp_DateTimeFilter.Controls.Add(Me.time_select_hi)
        Me.grp_DateTimeFilter.Controls.Add(Me.time_select_lo)
        Me.grp_DateTimeFilter.Enabled = False
        Me.grp_DateTimeFilter.Location = New System.Drawing.Point(6, 28)
        Me.grp_DateTimeFilter.Name = "grp_DateTimeFilter"
        Me.grp_DateTimeFilter.Size = New System.Drawing.Size(277, 121)
        Me.grp_DateTimeFilter.TabIndex = 12
        Me.grp_DateTimeFilter.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(21, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 18)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Timestamp to Check"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(19, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 23)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "End"
        '
        'reset_match_times
        '
        Me.reset_match_times.Location = New System.Drawing.Point(97, 94)
        Me.reset_match_times.Name = "reset_match_times"
        Me.reset_match_times.Size = New System.Drawing.Size(75, 23)
        Me.reset_match_times.TabIndex = 10
        Me.reset_match_times.Text = "Reset Dates"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(19, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 23)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Start"
        '
        'mactime_box
        '
        Me.mactime_box.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.mactime_box.Items.AddRange(New Object() {"Create Time", "Modify Time", "Access Time"})
        Me.mactime_box.Location = New System.Drawing.Point(139, 18)
        Me.mactime_box.MaxDropDownItems = 4
        Me.mactime_box.Name = "mactime_box"
        Me.mactime_box.Size = New System.Drawing.Size(128, 21)
        Me.mactime_box.TabIndex = 6
        '
        'time_select_hi
        '
        Me.time_select_hi.CustomFormat = "MM-dd-yyyy HH:mm:ss"
        Me.time_select_hi.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.time_select_hi.Location = New System.Drawing.Point(67, 71)
        Me.time_select_hi.Name = "time_select_hi"
        Me.time_select_hi.ShowUpDown = True
        Me.time_select_hi.Size = New System.Drawing.Size(200, 20)
        Me.time_select_hi.TabIndex = 5
        '
        'time_select_lo
        '
        Me.time_select_lo.CustomFormat = "MM-dd-yyyy HH:mm:ss"
        Me.time_select_lo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.time_select_lo.Location = New System.Drawing.Point(67, 45)
        Me.time_select_lo.Name = "time_select_lo"
        Me.time_select_lo.ShowUpDown = True
        Me.time_select_lo.Size = New System.Drawing.Size(200, 20)
        Me.time_select_lo.TabIndex = 4
        '
        'startdir_select_button
        '
        Me.startdir_select_button.Location = New System.Drawing.Point(320, 24)
        Me.startdir_select_button.Name = "startdir_select_button"
        Me.startdir_select_button.Size = New System.Drawing.Size(104, 23)
        Me.startdir_select_button.TabIndex = 1
        Me.startdir_select_button.Text = "Start Directory"
        '
        'startdir_box
        '
        Me.startdir_box.Location = New System.Drawing.Point(40, 24)
        Me.startdir_box.Name = "startdir_box"
        Me.startdir_box.Size = New System.Drawing.Size(272, 20)
        Me.startdir_box.TabIndex = 0
        '
        'regex_tab
        '
        Me.regex_tab.Controls.Add(Me.regex_tab_control)
        Me.regex_tab.Location = New System.Drawing.Point(4, 22)
        Me.regex_tab.Name = "regex_tab"
        Me.regex_tab.Size = New System.Drawing.Size(816, 430)
        Me.regex_tab.TabIndex = 2
        Me.regex_tab.Text = "Pattern Matching"
        Me.regex_tab.UseVisualStyleBackColor = True
        '
        'regex_tab_control
        '
        Me.regex_tab_control.Controls.Add(Me.tab_Patterns_Unified)
        Me.regex_tab_control.Location = New System.Drawing.Point(24, 16)
        Me.regex_tab_control.Name = "regex_tab_control"
        Me.regex_tab_control.SelectedIndex = 0
        Me.regex_tab_control.Size = New System.Drawing.Size(768, 392)
        Me.regex_tab_control.TabIndex = 0
        '
        'tab_Patterns_Unified
        '
        Me.tab_Patterns_Unified.Controls.Add(Me.listView_UnifiedPatternList)
        Me.tab_Patterns_Unified.Controls.Add(Me.cmd_Unified_EditPattern)
        Me.tab_Patterns_Unified.Controls.Add(Me.cmd_Unified_DeletePattern)
        Me.tab_Patterns_Unified.Controls.Add(Me.cmd_Unified_NewPattern)
        Me.tab_Patterns_Unified.Controls.Add(Me.TabControl5)
        Me.tab_Patterns_Unified.Location = New System.Drawing.Point(4, 22)
        Me.tab_Patterns_Unified.Name = "tab_Patterns_Unified"
        Me.tab_Patterns_Unified.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Patterns_Unified.Size = New System.Drawing.Size(760, 366)
        Me.tab_Patterns_Unified.TabIndex = 3
        Me.tab_Patterns_Unified.Text = "Patterns"
        Me.tab_Patterns_Unified.UseVisualStyleBackColor = True
        '
        'listView_UnifiedPatternList
        '
        Me.listView_UnifiedPatternList.Alignment = System.Windows.Forms.ListViewAlignment.Left
        Me.listView_UnifiedPatternList.CheckBoxes = True
        Me.listView_UnifiedPatternList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.listView_UnifiedPatternList.FullRowSelect = True
        Me.listView_UnifiedPatternList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.listView_UnifiedPatternList.HideSelection = False
        Me.listView_UnifiedPatternList.Location = New System.Drawing.Point(17, 15)
        Me.listView_UnifiedPatternList.MultiSelect = False
        Me.listView_UnifiedPatternList.Name = "listView_UnifiedPatternList"
        Me.listView_UnifiedPatternList.Size = New System.Drawing.Size(213, 341)
        Me.listView_UnifiedPatternList.TabIndex = 31
        Me.listView_UnifiedPatternList.UseCompatibleStateImageBehavior = False
        Me.listView_UnifiedPatternList.View = System.Windows.Forms.View.List
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 220
        '
        'cmd_Unified_EditPattern
        '
        Me.cmd_Unified_EditPattern.Location = New System.Drawing.Point(236, 150)
        Me.cmd_Unified_EditPattern.Name = "cmd_Unified_EditPattern"
        Me.cmd_Unified_EditPattern.Size = New System.Drawing.Size(128, 23)
        Me.cmd_Unified_EditPattern.TabIndex = 28
        Me.cmd_Unified_EditPattern.Text = "Edit Options"
        Me.cmd_Unified_EditPattern.UseVisualStyleBackColor = True
        '
        'cmd_Unified_DeletePattern
        '
        Me.cmd_Unified_DeletePattern.Location = New System.Drawing.Point(236, 179)
        Me.cmd_Unified_DeletePattern.Name = "cmd_Unified_DeletePattern"
        Me.cmd_Unified_DeletePattern.Size = New System.Drawing.Size(128, 24)
        Me.cmd_Unified_DeletePattern.TabIndex = 29
        Me.cmd_Unified_DeletePattern.Text = "Delete Pattern"
        '
        'cmd_Unified_NewPattern
        '
        Me.cmd_Unified_NewPattern.Location = New System.Drawing.Point(236, 120)
        Me.cmd_Unified_NewPattern.Name = "cmd_Unified_NewPattern"
        Me.cmd_Unified_NewPattern.Size = New System.Drawing.Size(128, 24)
        Me.cmd_Unified_NewPattern.TabIndex = 27
        Me.cmd_Unified_NewPattern.Text = "New Pattern"
        '
        'TabControl5
        '
        Me.TabControl5.Controls.Add(Me.TabPage7)
        Me.TabControl5.Controls.Add(Me.TabPage8)
        Me.TabControl5.Location = New System.Drawing.Point(370, 15)
        Me.TabControl5.Name = "TabControl5"
        Me.TabControl5.SelectedIndex = 0
        Me.TabControl5.Size = New System.Drawing.Size(375, 345)
        Me.TabControl5.TabIndex = 25
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.grp_Unified_PatternInfo)
        Me.TabPage7.Controls.Add(Me.grp_Unified_Regex)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(367, 319)
        Me.TabPage7.TabIndex = 0
        Me.TabPage7.Text = "Basic Info"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'grp_Unified_PatternInfo
        '
        Me.grp_Unified_PatternInfo.Controls.Add(Me.Label38)
        Me.grp_Unified_PatternInfo.Controls.Add(Me.grp_Unified_PatternType)
        Me.grp_Unified_PatternInfo.Controls.Add(Me.txt_Unified_PatternDesc)
        Me.grp_Unified_PatternInfo.Controls.Add(Me.Label35)
        Me.grp_Unified_PatternInfo.Controls.Add(Me.txt_Unified_PatternName)
        Me.grp_Unified_PatternInfo.Controls.Add(Me.Label47)
        Me.grp_Unified_PatternInfo.Location = New System.Drawing.Point(6, 6)
        Me.grp_Unified_PatternInfo.Name = "grp_Unified_PatternInfo"
        Me.grp_Unified_PatternInfo.Size = New System.Drawing.Size(355, 160)
        Me.grp_Unified_PatternInfo.TabIndex = 18
        Me.grp_Unified_PatternInfo.TabStop = False
        Me.grp_Unified_PatternInfo.Text = "Pattern Info"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(6, 133)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(71, 13)
        Me.Label38.TabIndex = 16
        Me.Label38.Text = "Pattern Type:"
        '
        'grp_Unified_PatternType
        '
        Me.grp_Unified_PatternType.Controls.Add(Me.rad_Unified_PatternType_CustomPattern)
        Me.grp_Unified_PatternType.Controls.Add(Me.rad_Unified_PatternType_SystemPattern)
        Me.grp_Unified_PatternType.Enabled = False
        Me.grp_Unified_PatternType.Location = New System.Drawing.Point(113, 122)
        Me.grp_Unified_PatternType.Name = "grp_Unified_PatternType"
        Me.grp_Unified_PatternType.Size = New System.Drawing.Size(236, 32)
        Me.grp_Unified_PatternType.TabIndex = 15
        Me.grp_Unified_PatternType.TabStop = False
        '
        'rad_Unified_PatternType_CustomPattern
        '
        Me.rad_Unified_PatternType_CustomPattern.AutoSize = True
        Me.rad_Unified_PatternType_CustomPattern.Location = New System.Drawing.Point(133, 11)
        Me.rad_Unified_PatternType_CustomPattern.Name = "rad_Unified_PatternType_CustomPattern"
        Me.rad_Unified_PatternType_CustomPattern.Size = New System.Drawing.Size(97, 17)
        Me.rad_Unified_PatternType_CustomPattern.TabIndex = 1
        Me.rad_Unified_PatternType_CustomPattern.TabStop = True
        Me.rad_Unified_PatternType_CustomPattern.Text = "Custom Pattern"
        Me.rad_Unified_PatternType_CustomPattern.UseVisualStyleBackColor = True
        '
        'rad_Unified_PatternType_SystemPattern
        '
        Me.rad_Unified_PatternType_SystemPattern.AutoSize = True
        Me.rad_Unified_PatternType_SystemPattern.Checked = True
        Me.rad_Unified_PatternType_SystemPattern.Location = New System.Drawing.Point(6, 11)
        Me.rad_Unified_PatternType_SystemPattern.Name = "rad_Unified_PatternType_SystemPattern"
        Me.rad_Unified_PatternType_SystemPattern.Size = New System.Drawing.Size(94, 17)
        Me.rad_Unified_PatternType_SystemPattern.TabIndex = 0
        Me.rad_Unified_PatternType_SystemPattern.TabStop = True
        Me.rad_Unified_PatternType_SystemPattern.Text = "Built-In Pattern"
        Me.rad_Unified_PatternType_SystemPattern.UseVisualStyleBackColor = True
        '
        'txt_Unified_PatternDesc
        '
        Me.txt_Unified_PatternDesc.Location = New System.Drawing.Point(113, 48)
        Me.txt_Unified_PatternDesc.Multiline = True
        Me.txt_Unified_PatternDesc.Name = "txt_Unified_PatternDesc"
        Me.txt_Unified_PatternDesc.ReadOnly = True
        Me.txt_Unified_PatternDesc.Size = New System.Drawing.Size(236, 68)
        Me.txt_Unified_PatternDesc.TabIndex = 13
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(6, 51)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(100, 13)
        Me.Label35.TabIndex = 14
        Me.Label35.Text = "Pattern Description:"
        '
        'txt_Unified_PatternName
        '
        Me.txt_Unified_PatternName.Location = New System.Drawing.Point(113, 19)
        Me.txt_Unified_PatternName.Name = "txt_Unified_PatternName"
        Me.txt_Unified_PatternName.ReadOnly = True
        Me.txt_Unified_PatternName.Size = New System.Drawing.Size(236, 20)
        Me.txt_Unified_PatternName.TabIndex = 1
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(6, 22)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(75, 13)
        Me.Label47.TabIndex = 12
        Me.Label47.Text = "Pattern Name:"
        '
        'grp_Unified_Regex
        '
        Me.grp_Unified_Regex.Controls.Add(Me.cmd_Unified_Test_Validator)
        Me.grp_Unified_Regex.Controls.Add(Me.lbl_Unified_TestResults_Validator)
        Me.grp_Unified_Regex.Controls.Add(Me.cmd_Unified_Test_Regex)
        Me.grp_Unified_Regex.Controls.Add(Me.Label46)
        Me.grp_Unified_Regex.Controls.Add(Me.Label43)
        Me.grp_Unified_Regex.Controls.Add(Me.txt_Unified_Regex)
        Me.grp_Unified_Regex.Controls.Add(Me.Label44)
        Me.grp_Unified_Regex.Controls.Add(Me.cmd_Unified_ValidatorOptions)
        Me.grp_Unified_Regex.Controls.Add(Me.txt_Unified_TestString)
        Me.grp_Unified_Regex.Controls.Add(Me.lbl_Unified_TestResults_Regex)
        Me.grp_Unified_Regex.Controls.Add(Me.cmb_Unified_Validator)
        Me.grp_Unified_Regex.Location = New System.Drawing.Point(6, 172)
        Me.grp_Unified_Regex.Name = "grp_Unified_Regex"
        Me.grp_Unified_Regex.Size = New System.Drawing.Size(355, 140)
        Me.grp_Unified_Regex.TabIndex = 24
        Me.grp_Unified_Regex.TabStop = False
        Me.grp_Unified_Regex.Text = "Regex"
        '
        'cmd_Unified_Test_Validator
        '
        Me.cmd_Unified_Test_Validator.Location = New System.Drawing.Point(9, 114)
        Me.cmd_Unified_Test_Validator.Name = "cmd_Unified_Test_Validator"
        Me.cmd_Unified_Test_Validator.Size = New System.Drawing.Size(97, 23)
        Me.cmd_Unified_Test_Validator.TabIndex = 17
        Me.cmd_Unified_Test_Validator.Text = "Test Validator"
        '
        'lbl_Unified_TestResults_Validator
        '
        Me.lbl_Unified_TestResults_Validator.BackColor = System.Drawing.Color.OldLace
        Me.lbl_Unified_TestResults_Validator.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Unified_TestResults_Validator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Unified_TestResults_Validator.Location = New System.Drawing.Point(113, 117)
        Me.lbl_Unified_TestResults_Validator.Name = "lbl_Unified_TestResults_Validator"
        Me.lbl_Unified_TestResults_Validator.Size = New System.Drawing.Size(236, 20)
        Me.lbl_Unified_TestResults_Validator.TabIndex = 16
        Me.lbl_Unified_TestResults_Validator.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmd_Unified_Test_Regex
        '
        Me.cmd_Unified_Test_Regex.Location = New System.Drawing.Point(9, 92)
        Me.cmd_Unified_Test_Regex.Name = "cmd_Unified_Test_Regex"
        Me.cmd_Unified_Test_Regex.Size = New System.Drawing.Size(97, 23)
        Me.cmd_Unified_Test_Regex.TabIndex = 6
        Me.cmd_Unified_Test_Regex.Text = "Test Regex"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(6, 22)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(101, 13)
        Me.Label46.TabIndex = 11
        Me.Label46.Text = "Regular Expression:"
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(6, 75)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(75, 17)
        Me.Label43.TabIndex = 6
        Me.Label43.Text = "Test String:"
        '
        'txt_Unified_Regex
        '
        Me.txt_Unified_Regex.Location = New System.Drawing.Point(113, 19)
        Me.txt_Unified_Regex.Name = "txt_Unified_Regex"
        Me.txt_Unified_Regex.ReadOnly = True
        Me.txt_Unified_Regex.Size = New System.Drawing.Size(236, 20)
        Me.txt_Unified_Regex.TabIndex = 2
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(6, 48)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(97, 13)
        Me.Label44.TabIndex = 15
        Me.Label44.Text = "Validator Algorithm:"
        '
        'cmd_Unified_ValidatorOptions
        '
        Me.cmd_Unified_ValidatorOptions.Enabled = False
        Me.cmd_Unified_ValidatorOptions.Location = New System.Drawing.Point(272, 43)
        Me.cmd_Unified_ValidatorOptions.Name = "cmd_Unified_ValidatorOptions"
        Me.cmd_Unified_ValidatorOptions.Size = New System.Drawing.Size(77, 23)
        Me.cmd_Unified_ValidatorOptions.TabIndex = 4
        Me.cmd_Unified_ValidatorOptions.Text = "Options"
        Me.cmd_Unified_ValidatorOptions.UseVisualStyleBackColor = True
        '
        'txt_Unified_TestString
        '
        Me.txt_Unified_TestString.Location = New System.Drawing.Point(113, 72)
        Me.txt_Unified_TestString.Name = "txt_Unified_TestString"
        Me.txt_Unified_TestString.Size = New System.Drawing.Size(236, 20)
        Me.txt_Unified_TestString.TabIndex = 5
        Me.txt_Unified_TestString.Text = "type test string here"
        '
        'lbl_Unified_TestResults_Regex
        '
        Me.lbl_Unified_TestResults_Regex.BackColor = System.Drawing.Color.OldLace
        Me.lbl_Unified_TestResults_Regex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Unified_TestResults_Regex.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Unified_TestResults_Regex.Location = New System.Drawing.Point(113, 95)
        Me.lbl_Unified_TestResults_Regex.Name = "lbl_Unified_TestResults_Regex"
        Me.lbl_Unified_TestResults_Regex.Size = New System.Drawing.Size(236, 20)
        Me.lbl_Unified_TestResults_Regex.TabIndex = 3
        Me.lbl_Unified_TestResults_Regex.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmb_Unified_Validator
        '
        Me.cmb_Unified_Validator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Unified_Validator.Enabled = False
        Me.cmb_Unified_Validator.FormattingEnabled = True
        Me.cmb_Unified_Validator.Items.AddRange(New Object() {"SSN area/group", "Luhn algorithm (CCNs)", "SIN (Luhn plus reserved digits)", "US Routing Transit Number (bank accounts)", "ISO-7064_97 (International bank accounts)", "TFN (Australia)", "New SSN Randomization Rules", "Bloom Filter", "New SSN + Bloom Filter", "Rosenbloom", "-None-"})
        Me.cmb_Unified_Validator.Location = New System.Drawing.Point(113, 45)
        Me.cmb_Unified_Validator.Name = "cmb_Unified_Validator"
        Me.cmb_Unified_Validator.Size = New System.Drawing.Size(151, 21)
        Me.cmb_Unified_Validator.TabIndex = 3
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.grp_Unified_Advanced)
        Me.TabPage8.Controls.Add(Me.grp_Unified_WordBreaks)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(367, 319)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "Advanced"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'grp_Unified_Advanced
        '
        Me.grp_Unified_Advanced.Controls.Add(Me.Label37)
        Me.grp_Unified_Advanced.Controls.Add(Me.lbl_Unified_BloomFilterStatus)
        Me.grp_Unified_Advanced.Controls.Add(Me.cmd_Unified_BloomFilterOptions)
        Me.grp_Unified_Advanced.Controls.Add(Me.chk_Unified_UseBloomFilter)
        Me.grp_Unified_Advanced.Controls.Add(Me.Label39)
        Me.grp_Unified_Advanced.Controls.Add(Me.Label40)
        Me.grp_Unified_Advanced.Controls.Add(Me.Label41)
        Me.grp_Unified_Advanced.Controls.Add(Me.chk_Unified_GreedyDensity)
        Me.grp_Unified_Advanced.Controls.Add(Me.num_Unified_DensitySample)
        Me.grp_Unified_Advanced.Controls.Add(Me.chk_Unified_GreedyMax)
        Me.grp_Unified_Advanced.Controls.Add(Me.chk_Unified_MaxHitCount)
        Me.grp_Unified_Advanced.Controls.Add(Me.chk_Unified_DensitySample)
        Me.grp_Unified_Advanced.Controls.Add(Me.chk_Unified_MinHitCount)
        Me.grp_Unified_Advanced.Controls.Add(Me.num_Unified_MaxHitCount)
        Me.grp_Unified_Advanced.Controls.Add(Me.num_Unified_MinHitCount)
        Me.grp_Unified_Advanced.Enabled = False
        Me.grp_Unified_Advanced.Location = New System.Drawing.Point(6, 6)
        Me.grp_Unified_Advanced.Name = "grp_Unified_Advanced"
        Me.grp_Unified_Advanced.Size = New System.Drawing.Size(354, 235)
        Me.grp_Unified_Advanced.TabIndex = 17
        Me.grp_Unified_Advanced.TabStop = False
        Me.grp_Unified_Advanced.Text = "Advanced Pattern Options"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(10, 24)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(36, 13)
        Me.Label37.TabIndex = 21
        Me.Label37.Text = "BLM:"
        '
        'lbl_Unified_BloomFilterStatus
        '
        Me.lbl_Unified_BloomFilterStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Unified_BloomFilterStatus.Enabled = False
        Me.lbl_Unified_BloomFilterStatus.Font = New System.Drawing.Font("Courier New", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Unified_BloomFilterStatus.Location = New System.Drawing.Point(156, 14)
        Me.lbl_Unified_BloomFilterStatus.Name = "lbl_Unified_BloomFilterStatus"
        Me.lbl_Unified_BloomFilterStatus.Size = New System.Drawing.Size(183, 26)
        Me.lbl_Unified_BloomFilterStatus.TabIndex = 20
        Me.lbl_Unified_BloomFilterStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmd_Unified_BloomFilterOptions
        '
        Me.cmd_Unified_BloomFilterOptions.Enabled = False
        Me.cmd_Unified_BloomFilterOptions.Location = New System.Drawing.Point(262, 43)
        Me.cmd_Unified_BloomFilterOptions.Name = "cmd_Unified_BloomFilterOptions"
        Me.cmd_Unified_BloomFilterOptions.Size = New System.Drawing.Size(77, 23)
        Me.cmd_Unified_BloomFilterOptions.TabIndex = 19
        Me.cmd_Unified_BloomFilterOptions.Text = "Options"
        Me.cmd_Unified_BloomFilterOptions.UseVisualStyleBackColor = True
        '
        'chk_Unified_UseBloomFilter
        '
        Me.chk_Unified_UseBloomFilter.AutoSize = True
        Me.chk_Unified_UseBloomFilter.Location = New System.Drawing.Point(48, 23)
        Me.chk_Unified_UseBloomFilter.Name = "chk_Unified_UseBloomFilter"
        Me.chk_Unified_UseBloomFilter.Size = New System.Drawing.Size(102, 17)
        Me.chk_Unified_UseBloomFilter.TabIndex = 4
        Me.chk_Unified_UseBloomFilter.Text = "Use Bloom Filter"
        Me.chk_Unified_UseBloomFilter.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(9, 184)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(37, 13)
        Me.Label39.TabIndex = 18
        Me.Label39.Text = "DEN:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(9, 139)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(37, 13)
        Me.Label40.TabIndex = 17
        Me.Label40.Text = "MAX:"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(9, 97)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(34, 13)
        Me.Label41.TabIndex = 16
        Me.Label41.Text = "MIN:"
        '
        'chk_Unified_GreedyDensity
        '
        Me.chk_Unified_GreedyDensity.AutoSize = True
        Me.chk_Unified_GreedyDensity.Enabled = False
        Me.chk_Unified_GreedyDensity.Location = New System.Drawing.Point(293, 208)
        Me.chk_Unified_GreedyDensity.Name = "chk_Unified_GreedyDensity"
        Me.chk_Unified_GreedyDensity.Size = New System.Drawing.Size(60, 17)
        Me.chk_Unified_GreedyDensity.TabIndex = 15
        Me.chk_Unified_GreedyDensity.Text = "Greedy"
        Me.chk_Unified_GreedyDensity.UseVisualStyleBackColor = True
        '
        'num_Unified_DensitySample
        '
        Me.num_Unified_DensitySample.Enabled = False
        Me.num_Unified_DensitySample.Location = New System.Drawing.Point(293, 182)
        Me.num_Unified_DensitySample.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.num_Unified_DensitySample.Name = "num_Unified_DensitySample"
        Me.num_Unified_DensitySample.Size = New System.Drawing.Size(46, 20)
        Me.num_Unified_DensitySample.TabIndex = 13
        Me.num_Unified_DensitySample.Value = New Decimal(New Integer() {9999, 0, 0, 0})
        '
        'chk_Unified_GreedyMax
        '
        Me.chk_Unified_GreedyMax.AutoSize = True
        Me.chk_Unified_GreedyMax.Enabled = False
        Me.chk_Unified_GreedyMax.Location = New System.Drawing.Point(293, 159)
        Me.chk_Unified_GreedyMax.Name = "chk_Unified_GreedyMax"
        Me.chk_Unified_GreedyMax.Size = New System.Drawing.Size(60, 17)
        Me.chk_Unified_GreedyMax.TabIndex = 11
        Me.chk_Unified_GreedyMax.Text = "Greedy"
        Me.chk_Unified_GreedyMax.UseVisualStyleBackColor = True
        '
        'chk_Unified_MaxHitCount
        '
        Me.chk_Unified_MaxHitCount.Location = New System.Drawing.Point(48, 124)
        Me.chk_Unified_MaxHitCount.Name = "chk_Unified_MaxHitCount"
        Me.chk_Unified_MaxHitCount.Size = New System.Drawing.Size(239, 43)
        Me.chk_Unified_MaxHitCount.TabIndex = 9
        Me.chk_Unified_MaxHitCount.Text = "Stop scanning file for this pattern after this number of VALIDATED matches are fo" & _
            "und:"
        Me.chk_Unified_MaxHitCount.UseVisualStyleBackColor = True
        '
        'chk_Unified_DensitySample
        '
        Me.chk_Unified_DensitySample.Location = New System.Drawing.Point(48, 176)
        Me.chk_Unified_DensitySample.Name = "chk_Unified_DensitySample"
        Me.chk_Unified_DensitySample.Size = New System.Drawing.Size(229, 31)
        Me.chk_Unified_DensitySample.TabIndex = 12
        Me.chk_Unified_DensitySample.Text = "Stop scanning file after this many POTENTIAL matches found:"
        Me.chk_Unified_DensitySample.UseVisualStyleBackColor = True
        '
        'chk_Unified_MinHitCount
        '
        Me.chk_Unified_MinHitCount.Location = New System.Drawing.Point(48, 78)
        Me.chk_Unified_MinHitCount.Name = "chk_Unified_MinHitCount"
        Me.chk_Unified_MinHitCount.Size = New System.Drawing.Size(239, 52)
        Me.chk_Unified_MinHitCount.TabIndex = 7
        Me.chk_Unified_MinHitCount.Text = "Don't report file unless this many VALIDATED matches for this pattern are found:"
        Me.chk_Unified_MinHitCount.UseVisualStyleBackColor = True
        '
        'num_Unified_MaxHitCount
        '
        Me.num_Unified_MaxHitCount.Enabled = False
        Me.num_Unified_MaxHitCount.Location = New System.Drawing.Point(293, 132)
        Me.num_Unified_MaxHitCount.Name = "num_Unified_MaxHitCount"
        Me.num_Unified_MaxHitCount.Size = New System.Drawing.Size(46, 20)
        Me.num_Unified_MaxHitCount.TabIndex = 10
        '
        'num_Unified_MinHitCount
        '
        Me.num_Unified_MinHitCount.Enabled = False
        Me.num_Unified_MinHitCount.Location = New System.Drawing.Point(293, 85)
        Me.num_Unified_MinHitCount.Name = "num_Unified_MinHitCount"
        Me.num_Unified_MinHitCount.Size = New System.Drawing.Size(46, 20)
        Me.num_Unified_MinHitCount.TabIndex = 8
        '
        'grp_Unified_WordBreaks
        '
        Me.grp_Unified_WordBreaks.Controls.Add(Me.rad_Unified_WordBreak_Yes)
        Me.grp_Unified_WordBreaks.Controls.Add(Me.rad_Unified_WordBreak_No)
        Me.grp_Unified_WordBreaks.Enabled = False
        Me.grp_Unified_WordBreaks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_Unified_WordBreaks.Location = New System.Drawing.Point(7, 247)
        Me.grp_Unified_WordBreaks.Name = "grp_Unified_WordBreaks"
        Me.grp_Unified_WordBreaks.Size = New System.Drawing.Size(352, 66)
        Me.grp_Unified_WordBreaks.TabIndex = 22
        Me.grp_Unified_WordBreaks.TabStop = False
        Me.grp_Unified_WordBreaks.Text = "Require Word Breaks"
        '
        'rad_Unified_WordBreak_Yes
        '
        Me.rad_Unified_WordBreak_Yes.AutoSize = True
        Me.rad_Unified_WordBreak_Yes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rad_Unified_WordBreak_Yes.Location = New System.Drawing.Point(71, 15)
        Me.rad_Unified_WordBreak_Yes.Name = "rad_Unified_WordBreak_Yes"
        Me.rad_Unified_WordBreak_Yes.Size = New System.Drawing.Size(43, 17)
        Me.rad_Unified_WordBreak_Yes.TabIndex = 1
        Me.rad_Unified_WordBreak_Yes.TabStop = True
        Me.rad_Unified_WordBreak_Yes.Text = "Yes"
        Me.rad_Unified_WordBreak_Yes.UseVisualStyleBackColor = True
        '
        'rad_Unified_WordBreak_No
        '
        Me.rad_Unified_WordBreak_No.AutoSize = True
        Me.rad_Unified_WordBreak_No.Checked = True
        Me.rad_Unified_WordBreak_No.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rad_Unified_WordBreak_No.Location = New System.Drawing.Point(26, 15)
        Me.rad_Unified_WordBreak_No.Name = "rad_Unified_WordBreak_No"
        Me.rad_Unified_WordBreak_No.Size = New System.Drawing.Size(39, 17)
        Me.rad_Unified_WordBreak_No.TabIndex = 0
        Me.rad_Unified_WordBreak_No.TabStop = True
        Me.rad_Unified_WordBreak_No.Text = "No"
        Me.rad_Unified_WordBreak_No.UseVisualStyleBackColor = True
        '
        'log_opts_tab
        '
        Me.log_opts_tab.Controls.Add(Me.log_options_tab)
        Me.log_opts_tab.Location = New System.Drawing.Point(4, 22)
        Me.log_opts_tab.Name = "log_opts_tab"
        Me.log_opts_tab.Size = New System.Drawing.Size(816, 430)
        Me.log_opts_tab.TabIndex = 3
        Me.log_opts_tab.Text = "Remote Logging"
        Me.log_opts_tab.UseVisualStyleBackColor = True
        '
        'log_options_tab
        '
        Me.log_options_tab.Controls.Add(Me.log2syslog_options_tab)
        Me.log_options_tab.ItemSize = New System.Drawing.Size(42, 18)
        Me.log_options_tab.Location = New System.Drawing.Point(24, 16)
        Me.log_options_tab.Name = "log_options_tab"
        Me.log_options_tab.SelectedIndex = 0
        Me.log_options_tab.Size = New System.Drawing.Size(768, 392)
        Me.log_options_tab.TabIndex = 0
        '
        'log2syslog_options_tab
        '
        Me.log2syslog_options_tab.Controls.Add(Me.GroupBox6)
        Me.log2syslog_options_tab.Controls.Add(Me.GroupBox11)
        Me.log2syslog_options_tab.Controls.Add(Me.evtloggroup)
        Me.log2syslog_options_tab.Controls.Add(Me.sysloggroup)
        Me.log2syslog_options_tab.Location = New System.Drawing.Point(4, 22)
        Me.log2syslog_options_tab.Name = "log2syslog_options_tab"
        Me.log2syslog_options_tab.Size = New System.Drawing.Size(760, 366)
        Me.log2syslog_options_tab.TabIndex = 1
        Me.log2syslog_options_tab.Text = "Remote Logging Services"
        Me.log2syslog_options_tab.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chk_ReportPower)
        Me.GroupBox6.Controls.Add(Me.cmb_Heartbeat_Interval)
        Me.GroupBox6.Controls.Add(Me.num_Heartbeat_Interval)
        Me.GroupBox6.Controls.Add(Me.chk_ReportHash)
        Me.GroupBox6.Controls.Add(Me.chk_Heartbeat)
        Me.GroupBox6.Controls.Add(Me.chk_ReportNotices)
        Me.GroupBox6.Location = New System.Drawing.Point(17, 19)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(338, 139)
        Me.GroupBox6.TabIndex = 11
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Meta Reporting Options"
        '
        'chk_ReportPower
        '
        Me.chk_ReportPower.AutoSize = True
        Me.chk_ReportPower.Location = New System.Drawing.Point(14, 73)
        Me.chk_ReportPower.Name = "chk_ReportPower"
        Me.chk_ReportPower.Size = New System.Drawing.Size(169, 17)
        Me.chk_ReportPower.TabIndex = 16
        Me.chk_ReportPower.Text = "Report Power Status Changes"
        Me.PrefsToolTips.SetToolTip(Me.chk_ReportPower, "Report when the computer the scan is running on switches to battery power, gets sh" & _
                "ut down, goes to sleep, etc.")
        Me.chk_ReportPower.UseVisualStyleBackColor = True
        '
        'cmb_Heartbeat_Interval
        '
        Me.cmb_Heartbeat_Interval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Heartbeat_Interval.Enabled = False
        Me.cmb_Heartbeat_Interval.FormattingEnabled = True
        Me.cmb_Heartbeat_Interval.Items.AddRange(New Object() {"Milliseconds", "Seconds", "Minutes"})
        Me.cmb_Heartbeat_Interval.Location = New System.Drawing.Point(245, 94)
        Me.cmb_Heartbeat_Interval.Name = "cmb_Heartbeat_Interval"
        Me.cmb_Heartbeat_Interval.Size = New System.Drawing.Size(82, 21)
        Me.cmb_Heartbeat_Interval.TabIndex = 7
        '
        'num_Heartbeat_Interval
        '
        Me.num_Heartbeat_Interval.Enabled = False
        Me.num_Heartbeat_Interval.Location = New System.Drawing.Point(196, 94)
        Me.num_Heartbeat_Interval.Name = "num_Heartbeat_Interval"
        Me.num_Heartbeat_Interval.Size = New System.Drawing.Size(38, 20)
        Me.num_Heartbeat_Interval.TabIndex = 6
        '
        'chk_ReportHash
        '
        Me.chk_ReportHash.AutoSize = True
        Me.chk_ReportHash.Location = New System.Drawing.Point(14, 51)
        Me.chk_ReportHash.Name = "chk_ReportHash"
        Me.chk_ReportHash.Size = New System.Drawing.Size(105, 17)
        Me.chk_ReportHash.TabIndex = 13
        Me.chk_ReportHash.Text = "Report File Hash"
        Me.PrefsToolTips.SetToolTip(Me.chk_ReportHash, "The scanner can send the SHA-1 hash of the file along with the results. This can aid in cross-referencing, but can significantly slow down the program when it comes to large files.")
        Me.chk_ReportHash.UseVisualStyleBackColor = True
        '
        'chk_Heartbeat
        '
        Me.chk_Heartbeat.AutoSize = True
        Me.chk_Heartbeat.Location = New System.Drawing.Point(14, 96)
        Me.chk_Heartbeat.Name = "chk_Heartbeat"
        Me.chk_Heartbeat.Size = New System.Drawing.Size(176, 17)
        Me.chk_Heartbeat.TabIndex = 5
        Me.chk_Heartbeat.Text = "Send heartbeat message every:"
        Me.chk_Heartbeat.UseVisualStyleBackColor = True
        '
        'chk_ReportNotices
        '
        Me.chk_ReportNotices.AutoSize = True
        Me.chk_ReportNotices.Location = New System.Drawing.Point(14, 29)
        Me.chk_ReportNotices.Name = "chk_ReportNotices"
        Me.chk_ReportNotices.Size = New System.Drawing.Size(167, 17)
        Me.chk_ReportNotices.TabIndex = 11
        Me.chk_ReportNotices.Text = "Report Warning/Error Notices"
        Me.PrefsToolTips.SetToolTip(Me.chk_ReportNotices, "Report any errors and warnings from the scanner." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ex: being unable to scan a file with the pr" & _
                "eferred FileTypeScanner and using the default ASCII scanner or" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "being unable to scan a file at" & _
                " all.")
        Me.chk_ReportNotices.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.cmb_Syslog_SignalLoss)
        Me.GroupBox11.Controls.Add(Me.lbl_Syslog_MaxTries)
        Me.GroupBox11.Controls.Add(Me.chk_Syslog_SignalLoss)
        Me.GroupBox11.Controls.Add(Me.cmb_Syslog_SignalFail)
        Me.GroupBox11.Controls.Add(Me.num_Syslog_MaxTries)
        Me.GroupBox11.Controls.Add(Me.chk_Syslog_Reconnect)
        Me.GroupBox11.Controls.Add(Me.chk_Syslog_MaxTries)
        Me.GroupBox11.Controls.Add(Me.num_Syslog_Reconnect_Interval)
        Me.GroupBox11.Controls.Add(Me.cmb_Syslog_Reconnect_Interval)
        Me.GroupBox11.Location = New System.Drawing.Point(385, 19)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(354, 139)
        Me.GroupBox11.TabIndex = 15
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Connection Loss"
        '
        'cmb_Syslog_SignalLoss
        '
        Me.cmb_Syslog_SignalLoss.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Syslog_SignalLoss.Enabled = False
        Me.cmb_Syslog_SignalLoss.FormattingEnabled = True
        Me.cmb_Syslog_SignalLoss.Items.AddRange(New Object() {"Do Nothing", "Pause Scan", "End Scan"})
        Me.cmb_Syslog_SignalLoss.Location = New System.Drawing.Point(197, 25)
        Me.cmb_Syslog_SignalLoss.Name = "cmb_Syslog_SignalLoss"
        Me.cmb_Syslog_SignalLoss.Size = New System.Drawing.Size(131, 21)
        Me.cmb_Syslog_SignalLoss.TabIndex = 6
        '
        'lbl_Syslog_MaxTries
        '
        Me.lbl_Syslog_MaxTries.AutoSize = True
        Me.lbl_Syslog_MaxTries.Enabled = False
        Me.lbl_Syslog_MaxTries.Location = New System.Drawing.Point(115, 107)
        Me.lbl_Syslog_MaxTries.Name = "lbl_Syslog_MaxTries"
        Me.lbl_Syslog_MaxTries.Size = New System.Drawing.Size(76, 13)
        Me.lbl_Syslog_MaxTries.TabIndex = 14
        Me.lbl_Syslog_MaxTries.Text = "After max tries:"
        '
        'chk_Syslog_SignalLoss
        '
        Me.chk_Syslog_SignalLoss.AutoSize = True
        Me.chk_Syslog_SignalLoss.Location = New System.Drawing.Point(15, 29)
        Me.chk_Syslog_SignalLoss.Name = "chk_Syslog_SignalLoss"
        Me.chk_Syslog_SignalLoss.Size = New System.Drawing.Size(128, 17)
        Me.chk_Syslog_SignalLoss.TabIndex = 5
        Me.chk_Syslog_SignalLoss.Text = "On Connection Loss: "
        Me.chk_Syslog_SignalLoss.UseVisualStyleBackColor = True
        '
        'cmb_Syslog_SignalFail
        '
        Me.cmb_Syslog_SignalFail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Syslog_SignalFail.Enabled = False
        Me.cmb_Syslog_SignalFail.FormattingEnabled = True
        Me.cmb_Syslog_SignalFail.Items.AddRange(New Object() {"Remain Paused", "Resume Scanning", "End Scan"})
        Me.cmb_Syslog_SignalFail.Location = New System.Drawing.Point(197, 104)
        Me.cmb_Syslog_SignalFail.Name = "cmb_Syslog_SignalFail"
        Me.cmb_Syslog_SignalFail.Size = New System.Drawing.Size(131, 21)
        Me.cmb_Syslog_SignalFail.TabIndex = 13
        '
        'num_Syslog_MaxTries
        '
        Me.num_Syslog_MaxTries.Enabled = False
        Me.num_Syslog_MaxTries.Location = New System.Drawing.Point(197, 78)
        Me.num_Syslog_MaxTries.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_Syslog_MaxTries.Name = "num_Syslog_MaxTries"
        Me.num_Syslog_MaxTries.Size = New System.Drawing.Size(38, 20)
        Me.num_Syslog_MaxTries.TabIndex = 12
        Me.num_Syslog_MaxTries.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chk_Syslog_Reconnect
        '
        Me.chk_Syslog_Reconnect.AutoSize = True
        Me.chk_Syslog_Reconnect.Enabled = False
        Me.chk_Syslog_Reconnect.Location = New System.Drawing.Point(52, 54)
        Me.chk_Syslog_Reconnect.Name = "chk_Syslog_Reconnect"
        Me.chk_Syslog_Reconnect.Size = New System.Drawing.Size(139, 17)
        Me.chk_Syslog_Reconnect.TabIndex = 7
        Me.chk_Syslog_Reconnect.Text = "Try to reconnect every: "
        Me.chk_Syslog_Reconnect.UseVisualStyleBackColor = True
        '
        'chk_Syslog_MaxTries
        '
        Me.chk_Syslog_MaxTries.AutoSize = True
        Me.chk_Syslog_MaxTries.Enabled = False
        Me.chk_Syslog_MaxTries.Location = New System.Drawing.Point(96, 81)
        Me.chk_Syslog_MaxTries.Name = "chk_Syslog_MaxTries"
        Me.chk_Syslog_MaxTries.Size = New System.Drawing.Size(95, 17)
        Me.chk_Syslog_MaxTries.TabIndex = 11
        Me.chk_Syslog_MaxTries.Text = "Maximum tries:"
        Me.chk_Syslog_MaxTries.UseVisualStyleBackColor = True
        '
        'num_Syslog_Reconnect_Interval
        '
        Me.num_Syslog_Reconnect_Interval.Enabled = False
        Me.num_Syslog_Reconnect_Interval.Location = New System.Drawing.Point(197, 52)
        Me.num_Syslog_Reconnect_Interval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_Syslog_Reconnect_Interval.Name = "num_Syslog_Reconnect_Interval"
        Me.num_Syslog_Reconnect_Interval.Size = New System.Drawing.Size(38, 20)
        Me.num_Syslog_Reconnect_Interval.TabIndex = 9
        Me.num_Syslog_Reconnect_Interval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmb_Syslog_Reconnect_Interval
        '
        Me.cmb_Syslog_Reconnect_Interval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Syslog_Reconnect_Interval.Enabled = False
        Me.cmb_Syslog_Reconnect_Interval.FormattingEnabled = True
        Me.cmb_Syslog_Reconnect_Interval.Items.AddRange(New Object() {"Milliseconds", "Seconds", "Minutes"})
        Me.cmb_Syslog_Reconnect_Interval.Location = New System.Drawing.Point(246, 52)
        Me.cmb_Syslog_Reconnect_Interval.Name = "cmb_Syslog_Reconnect_Interval"
        Me.cmb_Syslog_Reconnect_Interval.Size = New System.Drawing.Size(82, 21)
        Me.cmb_Syslog_Reconnect_Interval.TabIndex = 10
        '
        'evtloggroup
        '
        Me.evtloggroup.Controls.Add(Me.Label18)
        Me.evtloggroup.Controls.Add(Me.progress2evt_box)
        Me.evtloggroup.Controls.Add(Me.send_to_evt_box)
        Me.evtloggroup.Location = New System.Drawing.Point(17, 164)
        Me.evtloggroup.Name = "evtloggroup"
        Me.evtloggroup.Size = New System.Drawing.Size(338, 112)
        Me.evtloggroup.TabIndex = 6
        Me.evtloggroup.TabStop = False
        Me.evtloggroup.Text = "Windows Event Log"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial Rounded MT Bold", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Image = My.Resources.Resources.huh_lmd
        Me.Label18.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label18.Location = New System.Drawing.Point(10, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(317, 30)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Reporting to the Windows Event Log may " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "require Administrative Privileges"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'progress2evt_box
        '
        Me.progress2evt_box.Enabled = False
        Me.progress2evt_box.Location = New System.Drawing.Point(12, 84)
        Me.progress2evt_box.Name = "progress2evt_box"
        Me.progress2evt_box.Size = New System.Drawing.Size(232, 24)
        Me.progress2evt_box.TabIndex = 2
        Me.progress2evt_box.Text = "Send progress updates to event log"
        '
        'send_to_evt_box
        '
        Me.send_to_evt_box.Location = New System.Drawing.Point(12, 54)
        Me.send_to_evt_box.Name = "send_to_evt_box"
        Me.send_to_evt_box.Size = New System.Drawing.Size(200, 24)
        Me.send_to_evt_box.TabIndex = 1
        Me.send_to_evt_box.Text = "Send to Windows Event Log"
        '
        'sysloggroup
        '
        Me.sysloggroup.Controls.Add(Me.send_syslog_box)
        Me.sysloggroup.Controls.Add(Me.log_fac_label)
        Me.sysloggroup.Controls.Add(Me.syslog_host)
        Me.sysloggroup.Controls.Add(Me.log_host_label)
        Me.sysloggroup.Controls.Add(Me.log_facility_box)
        Me.sysloggroup.Location = New System.Drawing.Point(385, 164)
        Me.sysloggroup.Name = "sysloggroup"
        Me.sysloggroup.Size = New System.Drawing.Size(354, 112)
        Me.sysloggroup.TabIndex = 5
        Me.sysloggroup.TabStop = False
        Me.sysloggroup.Text = "UNIX Syslog"
        '
        'send_syslog_box
        '
        Me.send_syslog_box.Location = New System.Drawing.Point(15, 19)
        Me.send_syslog_box.Name = "send_syslog_box"
        Me.send_syslog_box.Size = New System.Drawing.Size(152, 24)
        Me.send_syslog_box.TabIndex = 0
        Me.send_syslog_box.Text = "Send to UNIX syslog"
        '
        'log_fac_label
        '
        Me.log_fac_label.AutoSize = True
        Me.log_fac_label.Location = New System.Drawing.Point(24, 72)
        Me.log_fac_label.Name = "log_fac_label"
        Me.log_fac_label.Size = New System.Drawing.Size(63, 13)
        Me.log_fac_label.TabIndex = 4
        Me.log_fac_label.Text = "Log Facility:"
        '
        'syslog_host
        '
        Me.syslog_host.Location = New System.Drawing.Point(93, 49)
        Me.syslog_host.Name = "syslog_host"
        Me.syslog_host.Size = New System.Drawing.Size(252, 20)
        Me.syslog_host.TabIndex = 1
        '
        'log_host_label
        '
        Me.log_host_label.AutoSize = True
        Me.log_host_label.Location = New System.Drawing.Point(36, 51)
        Me.log_host_label.Name = "log_host_label"
        Me.log_host_label.Size = New System.Drawing.Size(51, 13)
        Me.log_host_label.TabIndex = 2
        Me.log_host_label.Text = "Log host:"
        '
        'log_facility_box
        '
        Me.log_facility_box.Items.AddRange(New Object() {"local0", "local1", "local2", "local3", "local4", "local5", "local6", "local7"})
        Me.log_facility_box.Location = New System.Drawing.Point(93, 72)
        Me.log_facility_box.Name = "log_facility_box"
        Me.log_facility_box.Size = New System.Drawing.Size(121, 21)
        Me.log_facility_box.Sorted = True
        Me.log_facility_box.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabControl3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(816, 430)
        Me.TabPage1.TabIndex = 4
        Me.TabPage1.Text = "Plugins"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage2)
        Me.TabControl3.Location = New System.Drawing.Point(24, 16)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(768, 392)
        Me.TabControl3.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.txt_PluginDir)
        Me.TabPage2.Controls.Add(Me.grp_PluginInfo)
        Me.TabPage2.Controls.Add(Me.chk_AllowPlugins)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(760, 366)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Plugin Options"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(170, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Plugin Location:"
        '
        'txt_PluginDir
        '
        Me.txt_PluginDir.Location = New System.Drawing.Point(260, 16)
        Me.txt_PluginDir.Name = "txt_PluginDir"
        Me.txt_PluginDir.ReadOnly = True
        Me.txt_PluginDir.Size = New System.Drawing.Size(461, 20)
        Me.txt_PluginDir.TabIndex = 2
        '
        'grp_PluginInfo
        '
        Me.grp_PluginInfo.Controls.Add(Me.Label9)
        Me.grp_PluginInfo.Controls.Add(Me.Label7)
        Me.grp_PluginInfo.Controls.Add(Me.Label8)
        Me.grp_PluginInfo.Controls.Add(Me.lst_PluginExt)
        Me.grp_PluginInfo.Controls.Add(Me.Label6)
        Me.grp_PluginInfo.Controls.Add(Me.txt_PluginDesc)
        Me.grp_PluginInfo.Controls.Add(Me.Label5)
        Me.grp_PluginInfo.Controls.Add(Me.txt_PluginPath)
        Me.grp_PluginInfo.Controls.Add(Me.Label4)
        Me.grp_PluginInfo.Controls.Add(Me.txt_PluginName)
        Me.grp_PluginInfo.Controls.Add(Me.lst_Plugins)
        Me.grp_PluginInfo.Enabled = False
        Me.grp_PluginInfo.Location = New System.Drawing.Point(26, 42)
        Me.grp_PluginInfo.Name = "grp_PluginInfo"
        Me.grp_PluginInfo.Size = New System.Drawing.Size(695, 294)
        Me.grp_PluginInfo.TabIndex = 1
        Me.grp_PluginInfo.TabStop = False
        Me.grp_PluginInfo.Text = "Plugin Information"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 259)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(367, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "To add a plugin, copy the plugin to the plugin directory and restart AlmeNia."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(328, 195)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(141, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Extensions Plugin Will Scan:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 272)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(442, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "To remove a plugin, delete or move the plugin from the plugin directory and resta" & _
            "rt AlmeNia."
        '
        'lst_PluginExt
        '
        Me.lst_PluginExt.FormattingEnabled = True
        Me.lst_PluginExt.Location = New System.Drawing.Point(475, 195)
        Me.lst_PluginExt.Name = "lst_PluginExt"
        Me.lst_PluginExt.Size = New System.Drawing.Size(201, 95)
        Me.lst_PluginExt.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(328, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Plugin Description"
        '
        'txt_PluginDesc
        '
        Me.txt_PluginDesc.Location = New System.Drawing.Point(331, 112)
        Me.txt_PluginDesc.Multiline = True
        Me.txt_PluginDesc.Name = "txt_PluginDesc"
        Me.txt_PluginDesc.ReadOnly = True
        Me.txt_PluginDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_PluginDesc.Size = New System.Drawing.Size(345, 76)
        Me.txt_PluginDesc.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(328, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Plugin Path"
        '
        'txt_PluginPath
        '
        Me.txt_PluginPath.Location = New System.Drawing.Point(331, 69)
        Me.txt_PluginPath.Name = "txt_PluginPath"
        Me.txt_PluginPath.ReadOnly = True
        Me.txt_PluginPath.Size = New System.Drawing.Size(345, 20)
        Me.txt_PluginPath.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(328, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Plugin Name"
        '
        'txt_PluginName
        '
        Me.txt_PluginName.Location = New System.Drawing.Point(331, 29)
        Me.txt_PluginName.Name = "txt_PluginName"
        Me.txt_PluginName.ReadOnly = True
        Me.txt_PluginName.Size = New System.Drawing.Size(345, 20)
        Me.txt_PluginName.TabIndex = 1
        '
        'lst_Plugins
        '
        Me.lst_Plugins.FormattingEnabled = True
        Me.lst_Plugins.Location = New System.Drawing.Point(7, 27)
        Me.lst_Plugins.Name = "lst_Plugins"
        Me.lst_Plugins.Size = New System.Drawing.Size(291, 225)
        Me.lst_Plugins.TabIndex = 0
        '
        'chk_AllowPlugins
        '
        Me.chk_AllowPlugins.AutoSize = True
        Me.chk_AllowPlugins.Location = New System.Drawing.Point(26, 19)
        Me.chk_AllowPlugins.Name = "chk_AllowPlugins"
        Me.chk_AllowPlugins.Size = New System.Drawing.Size(87, 17)
        Me.chk_AllowPlugins.TabIndex = 0
        Me.chk_AllowPlugins.Text = "Allow plugins"
        Me.chk_AllowPlugins.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TabControl4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(816, 430)
        Me.TabPage3.TabIndex = 5
        Me.TabPage3.Text = "Encryption"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabControl4
        '
        Me.TabControl4.Controls.Add(Me.TabPage4)
        Me.TabControl4.Controls.Add(Me.TabPage5)
        Me.TabControl4.Location = New System.Drawing.Point(24, 16)
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.Size = New System.Drawing.Size(768, 392)
        Me.TabControl4.TabIndex = 2
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(760, 366)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Encryption Keys"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.button_FPdb_Browse)
        Me.GroupBox4.Controls.Add(Me.txt_FPdb_AnotherKeyFilePath)
        Me.GroupBox4.Controls.Add(Me.radio_FPdb_AnotherKeyfile)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.radio_FPdb_Nothing)
        Me.GroupBox4.Controls.Add(Me.radio_FPdb_DefaultKeyFile)
        Me.GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(23, 147)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(341, 169)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Encrypt/Decrypt Global Ignore List with..."
        '
        'button_FPdb_Browse
        '
        Me.button_FPdb_Browse.Location = New System.Drawing.Point(259, 123)
        Me.button_FPdb_Browse.Name = "button_FPdb_Browse"
        Me.button_FPdb_Browse.Size = New System.Drawing.Size(76, 20)
        Me.button_FPdb_Browse.TabIndex = 5
        Me.button_FPdb_Browse.Text = "Browse"
        Me.button_FPdb_Browse.UseVisualStyleBackColor = True
        '
        'txt_FPdb_AnotherKeyFilePath
        '
        Me.txt_FPdb_AnotherKeyFilePath.Location = New System.Drawing.Point(34, 123)
        Me.txt_FPdb_AnotherKeyFilePath.Name = "txt_FPdb_AnotherKeyFilePath"
        Me.txt_FPdb_AnotherKeyFilePath.Size = New System.Drawing.Size(219, 20)
        Me.txt_FPdb_AnotherKeyFilePath.TabIndex = 4
        '
        'radio_FPdb_AnotherKeyfile
        '
        Me.radio_FPdb_AnotherKeyfile.AutoSize = True
        Me.radio_FPdb_AnotherKeyfile.Location = New System.Drawing.Point(11, 100)
        Me.radio_FPdb_AnotherKeyfile.Name = "radio_FPdb_AnotherKeyfile"
        Me.radio_FPdb_AnotherKeyfile.Size = New System.Drawing.Size(98, 17)
        Me.radio_FPdb_AnotherKeyfile.TabIndex = 3
        Me.radio_FPdb_AnotherKeyfile.TabStop = True
        Me.radio_FPdb_AnotherKeyfile.Text = "Another keyfile:"
        Me.radio_FPdb_AnotherKeyfile.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(327, 30)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "The Global Ignore list is kept in a database in your profile directory. Files you " & _
            "place in this list will be skipped by all Spider scans."
        '
        'radio_FPdb_Nothing
        '
        Me.radio_FPdb_Nothing.AutoSize = True
        Me.radio_FPdb_Nothing.Location = New System.Drawing.Point(11, 54)
        Me.radio_FPdb_Nothing.Name = "radio_FPdb_Nothing"
        Me.radio_FPdb_Nothing.Size = New System.Drawing.Size(139, 17)
        Me.radio_FPdb_Nothing.TabIndex = 1
        Me.radio_FPdb_Nothing.TabStop = True
        Me.radio_FPdb_Nothing.Text = "Nothing (do not encrypt)"
        Me.radio_FPdb_Nothing.UseVisualStyleBackColor = True
        '
        'radio_FPdb_DefaultKeyFile
        '
        Me.radio_FPdb_DefaultKeyFile.AutoSize = True
        Me.radio_FPdb_DefaultKeyFile.Location = New System.Drawing.Point(11, 77)
        Me.radio_FPdb_DefaultKeyFile.Name = "radio_FPdb_DefaultKeyFile"
        Me.radio_FPdb_DefaultKeyFile.Size = New System.Drawing.Size(92, 17)
        Me.radio_FPdb_DefaultKeyFile.TabIndex = 0
        Me.radio_FPdb_DefaultKeyFile.TabStop = True
        Me.radio_FPdb_DefaultKeyFile.Text = "Default keyfile"
        Me.radio_FPdb_DefaultKeyFile.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radio_Decrypt_Ask)
        Me.GroupBox3.Controls.Add(Me.radio_Decrypt_Password)
        Me.GroupBox3.Controls.Add(Me.radio_Decrypt_CustomKeyfile)
        Me.GroupBox3.Controls.Add(Me.radio_Decrypt_DefaultKeyfile)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(388, 18)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(341, 123)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Decrypt all scan results with:"
        '
        'radio_Decrypt_Ask
        '
        Me.radio_Decrypt_Ask.AutoSize = True
        Me.radio_Decrypt_Ask.Location = New System.Drawing.Point(11, 88)
        Me.radio_Decrypt_Ask.Name = "radio_Decrypt_Ask"
        Me.radio_Decrypt_Ask.Size = New System.Drawing.Size(94, 17)
        Me.radio_Decrypt_Ask.TabIndex = 3
        Me.radio_Decrypt_Ask.TabStop = True
        Me.radio_Decrypt_Ask.Text = "Ask every time"
        Me.radio_Decrypt_Ask.UseVisualStyleBackColor = True
        '
        'radio_Decrypt_Password
        '
        Me.radio_Decrypt_Password.AutoSize = True
        Me.radio_Decrypt_Password.Location = New System.Drawing.Point(11, 65)
        Me.radio_Decrypt_Password.Name = "radio_Decrypt_Password"
        Me.radio_Decrypt_Password.Size = New System.Drawing.Size(169, 17)
        Me.radio_Decrypt_Password.TabIndex = 2
        Me.radio_Decrypt_Password.TabStop = True
        Me.radio_Decrypt_Password.Text = "Password (asked at scan time)"
        Me.radio_Decrypt_Password.UseVisualStyleBackColor = True
        '
        'radio_Decrypt_CustomKeyfile
        '
        Me.radio_Decrypt_CustomKeyfile.AutoSize = True
        Me.radio_Decrypt_CustomKeyfile.Location = New System.Drawing.Point(11, 42)
        Me.radio_Decrypt_CustomKeyfile.Name = "radio_Decrypt_CustomKeyfile"
        Me.radio_Decrypt_CustomKeyfile.Size = New System.Drawing.Size(191, 17)
        Me.radio_Decrypt_CustomKeyfile.TabIndex = 1
        Me.radio_Decrypt_CustomKeyfile.TabStop = True
        Me.radio_Decrypt_CustomKeyfile.Text = "Custom keyfile (asked at scan time)"
        Me.radio_Decrypt_CustomKeyfile.UseVisualStyleBackColor = True
        '
        'radio_Decrypt_DefaultKeyfile
        '
        Me.radio_Decrypt_DefaultKeyfile.AutoSize = True
        Me.radio_Decrypt_DefaultKeyfile.Location = New System.Drawing.Point(11, 19)
        Me.radio_Decrypt_DefaultKeyfile.Name = "radio_Decrypt_DefaultKeyfile"
        Me.radio_Decrypt_DefaultKeyfile.Size = New System.Drawing.Size(92, 17)
        Me.radio_Decrypt_DefaultKeyfile.TabIndex = 0
        Me.radio_Decrypt_DefaultKeyfile.TabStop = True
        Me.radio_Decrypt_DefaultKeyfile.Text = "Default keyfile"
        Me.radio_Decrypt_DefaultKeyfile.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radio_Encrypt_Ask)
        Me.GroupBox1.Controls.Add(Me.radio_Encrypt_Password)
        Me.GroupBox1.Controls.Add(Me.radio_Encrypt_CustomKeyfile)
        Me.GroupBox1.Controls.Add(Me.radio_Encrypt_DefaultKeyfile)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(23, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(341, 123)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Encrypt all scan results with:"
        '
        'radio_Encrypt_Ask
        '
        Me.radio_Encrypt_Ask.AutoSize = True
        Me.radio_Encrypt_Ask.Location = New System.Drawing.Point(11, 88)
        Me.radio_Encrypt_Ask.Name = "radio_Encrypt_Ask"
        Me.radio_Encrypt_Ask.Size = New System.Drawing.Size(94, 17)
        Me.radio_Encrypt_Ask.TabIndex = 3
        Me.radio_Encrypt_Ask.TabStop = True
        Me.radio_Encrypt_Ask.Text = "Ask every time"
        Me.radio_Encrypt_Ask.UseVisualStyleBackColor = True
        '
        'radio_Encrypt_Password
        '
        Me.radio_Encrypt_Password.AutoSize = True
        Me.radio_Encrypt_Password.Location = New System.Drawing.Point(11, 65)
        Me.radio_Encrypt_Password.Name = "radio_Encrypt_Password"
        Me.radio_Encrypt_Password.Size = New System.Drawing.Size(169, 17)
        Me.radio_Encrypt_Password.TabIndex = 2
        Me.radio_Encrypt_Password.TabStop = True
        Me.radio_Encrypt_Password.Text = "Password (asked at scan time)"
        Me.radio_Encrypt_Password.UseVisualStyleBackColor = True
        '
        'radio_Encrypt_CustomKeyfile
        '
        Me.radio_Encrypt_CustomKeyfile.AutoSize = True
        Me.radio_Encrypt_CustomKeyfile.Location = New System.Drawing.Point(11, 42)
        Me.radio_Encrypt_CustomKeyfile.Name = "radio_Encrypt_CustomKeyfile"
        Me.radio_Encrypt_CustomKeyfile.Size = New System.Drawing.Size(191, 17)
        Me.radio_Encrypt_CustomKeyfile.TabIndex = 1
        Me.radio_Encrypt_CustomKeyfile.TabStop = True
        Me.radio_Encrypt_CustomKeyfile.Text = "Custom keyfile (asked at scan time)"
        Me.radio_Encrypt_CustomKeyfile.UseVisualStyleBackColor = True
        '
        'radio_Encrypt_DefaultKeyfile
        '
        Me.radio_Encrypt_DefaultKeyfile.AutoSize = True
        Me.radio_Encrypt_DefaultKeyfile.Location = New System.Drawing.Point(11, 19)
        Me.radio_Encrypt_DefaultKeyfile.Name = "radio_Encrypt_DefaultKeyfile"
        Me.radio_Encrypt_DefaultKeyfile.Size = New System.Drawing.Size(92, 17)
        Me.radio_Encrypt_DefaultKeyfile.TabIndex = 0
        Me.radio_Encrypt_DefaultKeyfile.TabStop = True
        Me.radio_Encrypt_DefaultKeyfile.Text = "Default keyfile"
        Me.radio_Encrypt_DefaultKeyfile.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(760, 366)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Keyfiles"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.Button4)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.txt_DefaultKeyFileLocation)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(706, 196)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Keyfiles"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(11, 151)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(172, 27)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Revert to Factory Default Keyfile"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(528, 151)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(172, 27)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Choose Custom Default Keyfile"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(692, 71)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = resources.GetString("Label14.Text")
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(269, 151)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(172, 27)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Generate New Keyfile"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 109)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(78, 13)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Default Keyfile:"
        '
        'txt_DefaultKeyFileLocation
        '
        Me.txt_DefaultKeyFileLocation.Enabled = False
        Me.txt_DefaultKeyFileLocation.Location = New System.Drawing.Point(11, 125)
        Me.txt_DefaultKeyFileLocation.Name = "txt_DefaultKeyFileLocation"
        Me.txt_DefaultKeyFileLocation.Size = New System.Drawing.Size(689, 20)
        Me.txt_DefaultKeyFileLocation.TabIndex = 0
        '
        'save_opts_button
        '
        Me.save_opts_button.Location = New System.Drawing.Point(602, 490)
        Me.save_opts_button.Name = "save_opts_button"
        Me.save_opts_button.Size = New System.Drawing.Size(112, 23)
        Me.save_opts_button.TabIndex = 1
        Me.save_opts_button.Text = "OK"
        '
        'cancel_opts_button
        '
        Me.cancel_opts_button.Location = New System.Drawing.Point(720, 490)
        Me.cancel_opts_button.Name = "cancel_opts_button"
        Me.cancel_opts_button.Size = New System.Drawing.Size(112, 23)
        Me.cancel_opts_button.TabIndex = 3
        Me.cancel_opts_button.Text = "Cancel"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(844, 24)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadXMLToolStripMenuItem, Me.SaveAsXMLToolStripMenuItem, Me.AdminOptionsOnToolStripMenuItem, Me.RevertToDefaultSettingsToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'LoadXMLToolStripMenuItem
        '
        Me.LoadXMLToolStripMenuItem.Name = "LoadXMLToolStripMenuItem"
        Me.LoadXMLToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.LoadXMLToolStripMenuItem.Text = "Import XML"
        '
        'SaveAsXMLToolStripMenuItem
        '
        Me.SaveAsXMLToolStripMenuItem.Name = "SaveAsXMLToolStripMenuItem"
        Me.SaveAsXMLToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.SaveAsXMLToolStripMenuItem.Text = "Export as XML"
        '
        'AdminOptionsOnToolStripMenuItem
        '
        Me.AdminOptionsOnToolStripMenuItem.Name = "AdminOptionsOnToolStripMenuItem"
        Me.AdminOptionsOnToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.AdminOptionsOnToolStripMenuItem.Text = "Admin Options On"
        Me.AdminOptionsOnToolStripMenuItem.Visible = False
        '
        'RevertToDefaultSettingsToolStripMenuItem
        '
        Me.RevertToDefaultSettingsToolStripMenuItem.Name = "RevertToDefaultSettingsToolStripMenuItem"
        Me.RevertToDefaultSettingsToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.RevertToDefaultSettingsToolStripMenuItem.Text = "Revert to Default Settings"
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(263, 59)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(76, 25)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Browse"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(38, 62)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(212, 20)
        Me.TextBox2.TabIndex = 4
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(6, 111)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(94, 17)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Ask every time"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(6, 88)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(169, 17)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Password (asked at scan time)"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(7, 42)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(93, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Custom keyfile"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(7, 19)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(92, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Default keyfile"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'button_FactoryKeyfile
        '
        Me.button_FactoryKeyfile.Location = New System.Drawing.Point(518, 133)
        Me.button_FactoryKeyfile.Name = "button_FactoryKeyfile"
        Me.button_FactoryKeyfile.Size = New System.Drawing.Size(171, 27)
        Me.button_FactoryKeyfile.TabIndex = 5
        Me.button_FactoryKeyfile.Text = "Revert to Factory Default Keyfile"
        Me.button_FactoryKeyfile.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(487, 49)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = resources.GetString("Label12.Text")
        '
        'button_GenerateKeyFile
        '
        Me.button_GenerateKeyFile.Location = New System.Drawing.Point(569, 26)
        Me.button_GenerateKeyFile.Name = "button_GenerateKeyFile"
        Me.button_GenerateKeyFile.Size = New System.Drawing.Size(120, 41)
        Me.button_GenerateKeyFile.TabIndex = 3
        Me.button_GenerateKeyFile.Text = "Generate New Keyfile"
        Me.button_GenerateKeyFile.UseVisualStyleBackColor = True
        '
        'button_ChangeDefaultKeyfile
        '
        Me.button_ChangeDefaultKeyfile.Location = New System.Drawing.Point(581, 100)
        Me.button_ChangeDefaultKeyfile.Name = "button_ChangeDefaultKeyfile"
        Me.button_ChangeDefaultKeyfile.Size = New System.Drawing.Size(108, 27)
        Me.button_ChangeDefaultKeyfile.TabIndex = 2
        Me.button_ChangeDefaultKeyfile.Text = "Change"
        Me.button_ChangeDefaultKeyfile.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(78, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Default Keyfile:"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(327, 42)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "The Global Ignore list is kept in a database on your computer and is referenced b" & _
            "y all subsequent scans."
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(11, 88)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(139, 17)
        Me.RadioButton7.TabIndex = 1
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.Text = "Nothing (do not encrypt)"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(11, 65)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(92, 17)
        Me.RadioButton8.TabIndex = 0
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "Default keyfile"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'regex_description_box
        '
        Me.regex_description_box.Location = New System.Drawing.Point(16, 19)
        Me.regex_description_box.Name = "regex_description_box"
        Me.regex_description_box.ReadOnly = True
        Me.regex_description_box.Size = New System.Drawing.Size(420, 96)
        Me.regex_description_box.TabIndex = 1
        Me.regex_description_box.Text = ""
        '
        'num_SystemPattern_MinHits
        '
        Me.num_SystemPattern_MinHits.Enabled = False
        Me.num_SystemPattern_MinHits.Location = New System.Drawing.Point(317, 95)
        Me.num_SystemPattern_MinHits.Name = "num_SystemPattern_MinHits"
        Me.num_SystemPattern_MinHits.Size = New System.Drawing.Size(46, 20)
        Me.num_SystemPattern_MinHits.TabIndex = 8
        '
        'num_SystemPattern_MaxHits
        '
        Me.num_SystemPattern_MaxHits.Enabled = False
        Me.num_SystemPattern_MaxHits.Location = New System.Drawing.Point(317, 132)
        Me.num_SystemPattern_MaxHits.Name = "num_SystemPattern_MaxHits"
        Me.num_SystemPattern_MaxHits.Size = New System.Drawing.Size(46, 20)
        Me.num_SystemPattern_MaxHits.TabIndex = 10
        '
        'chk_SystemPattern_MinHits
        '
        Me.chk_SystemPattern_MinHits.Location = New System.Drawing.Point(51, 88)
        Me.chk_SystemPattern_MinHits.Name = "chk_SystemPattern_MinHits"
        Me.chk_SystemPattern_MinHits.Size = New System.Drawing.Size(246, 32)
        Me.chk_SystemPattern_MinHits.TabIndex = 7
        Me.chk_SystemPattern_MinHits.Text = "Don't report file unless this many VALIDATED matches for this pattern are found:"
        Me.chk_SystemPattern_MinHits.UseVisualStyleBackColor = True
        '
        'chk_SystemPattern_DensitySample
        '
        Me.chk_SystemPattern_DensitySample.Location = New System.Drawing.Point(51, 162)
        Me.chk_SystemPattern_DensitySample.Name = "chk_SystemPattern_DensitySample"
        Me.chk_SystemPattern_DensitySample.Size = New System.Drawing.Size(246, 31)
        Me.chk_SystemPattern_DensitySample.TabIndex = 12
        Me.chk_SystemPattern_DensitySample.Text = "Stop scanning file after this many POTENTIAL matches found:"
        Me.chk_SystemPattern_DensitySample.UseVisualStyleBackColor = True
        '
        'chk_SystemPattern_MaxHits
        '
        Me.chk_SystemPattern_MaxHits.Location = New System.Drawing.Point(51, 126)
        Me.chk_SystemPattern_MaxHits.Name = "chk_SystemPattern_MaxHits"
        Me.chk_SystemPattern_MaxHits.Size = New System.Drawing.Size(246, 30)
        Me.chk_SystemPattern_MaxHits.TabIndex = 9
        Me.chk_SystemPattern_MaxHits.Text = "Stop scanning file for this pattern after this number of VALIDATED matches are fo" & _
            "und:"
        Me.chk_SystemPattern_MaxHits.UseVisualStyleBackColor = True
        '
        'chk_SystemPattern_GreedyMax
        '
        Me.chk_SystemPattern_GreedyMax.AutoSize = True
        Me.chk_SystemPattern_GreedyMax.Enabled = False
        Me.chk_SystemPattern_GreedyMax.Location = New System.Drawing.Point(376, 134)
        Me.chk_SystemPattern_GreedyMax.Name = "chk_SystemPattern_GreedyMax"
        Me.chk_SystemPattern_GreedyMax.Size = New System.Drawing.Size(60, 17)
        Me.chk_SystemPattern_GreedyMax.TabIndex = 11
        Me.chk_SystemPattern_GreedyMax.Text = "Greedy"
        Me.chk_SystemPattern_GreedyMax.UseVisualStyleBackColor = True
        '
        'num_SystemPattern_DensitySample
        '
        Me.num_SystemPattern_DensitySample.Enabled = False
        Me.num_SystemPattern_DensitySample.Location = New System.Drawing.Point(317, 168)
        Me.num_SystemPattern_DensitySample.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.num_SystemPattern_DensitySample.Name = "num_SystemPattern_DensitySample"
        Me.num_SystemPattern_DensitySample.Size = New System.Drawing.Size(46, 20)
        Me.num_SystemPattern_DensitySample.TabIndex = 13
        Me.num_SystemPattern_DensitySample.Value = New Decimal(New Integer() {9999, 0, 0, 0})
        '
        'chk_SystemPattern_GreedyDensity
        '
        Me.chk_SystemPattern_GreedyDensity.AutoSize = True
        Me.chk_SystemPattern_GreedyDensity.Enabled = False
        Me.chk_SystemPattern_GreedyDensity.Location = New System.Drawing.Point(376, 169)
        Me.chk_SystemPattern_GreedyDensity.Name = "chk_SystemPattern_GreedyDensity"
        Me.chk_SystemPattern_GreedyDensity.Size = New System.Drawing.Size(60, 17)
        Me.chk_SystemPattern_GreedyDensity.TabIndex = 15
        Me.chk_SystemPattern_GreedyDensity.Text = "Greedy"
        Me.chk_SystemPattern_GreedyDensity.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(13, 97)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(34, 13)
        Me.Label33.TabIndex = 16
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(12, 135)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(37, 13)
        Me.Label32.TabIndex = 17
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(12, 170)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(37, 13)
        Me.Label31.TabIndex = 18
        '
        'lbl_SystemPattern_FindBloom
        '
        Me.lbl_SystemPattern_FindBloom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_SystemPattern_FindBloom.Enabled = False
        Me.lbl_SystemPattern_FindBloom.Font = New System.Drawing.Font("Courier New", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_SystemPattern_FindBloom.Location = New System.Drawing.Point(159, 59)
        Me.lbl_SystemPattern_FindBloom.Name = "lbl_SystemPattern_FindBloom"
        Me.lbl_SystemPattern_FindBloom.Size = New System.Drawing.Size(195, 26)
        Me.lbl_SystemPattern_FindBloom.TabIndex = 20
        Me.lbl_SystemPattern_FindBloom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(13, 69)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(36, 13)
        Me.Label30.TabIndex = 21
        '
        'grp_SystemPatterns_WordBreaks
        '
        Me.grp_SystemPatterns_WordBreaks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_SystemPatterns_WordBreaks.Location = New System.Drawing.Point(51, 19)
        Me.grp_SystemPatterns_WordBreaks.Name = "grp_SystemPatterns_WordBreaks"
        Me.grp_SystemPatterns_WordBreaks.Size = New System.Drawing.Size(149, 37)
        Me.grp_SystemPatterns_WordBreaks.TabIndex = 22
        Me.grp_SystemPatterns_WordBreaks.TabStop = False
        '
        'rad_SystemPattern_WB_No
        '
        Me.rad_SystemPattern_WB_No.AutoSize = True
        Me.rad_SystemPattern_WB_No.Checked = True
        Me.rad_SystemPattern_WB_No.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rad_SystemPattern_WB_No.Location = New System.Drawing.Point(26, 15)
        Me.rad_SystemPattern_WB_No.Name = "rad_SystemPattern_WB_No"
        Me.rad_SystemPattern_WB_No.Size = New System.Drawing.Size(39, 17)
        Me.rad_SystemPattern_WB_No.TabIndex = 0
        Me.rad_SystemPattern_WB_No.TabStop = True
        Me.rad_SystemPattern_WB_No.Text = "No"
        Me.rad_SystemPattern_WB_No.UseVisualStyleBackColor = True
        '
        'rad_SystemPattern_WB_Yes
        '
        Me.rad_SystemPattern_WB_Yes.AutoSize = True
        Me.rad_SystemPattern_WB_Yes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rad_SystemPattern_WB_Yes.Location = New System.Drawing.Point(71, 15)
        Me.rad_SystemPattern_WB_Yes.Name = "rad_SystemPattern_WB_Yes"
        Me.rad_SystemPattern_WB_Yes.Size = New System.Drawing.Size(43, 17)
        Me.rad_SystemPattern_WB_Yes.TabIndex = 1
        Me.rad_SystemPattern_WB_Yes.TabStop = True
        Me.rad_SystemPattern_WB_Yes.Text = "Yes"
        Me.rad_SystemPattern_WB_Yes.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(5, 33)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(40, 13)
        Me.Label34.TabIndex = 23
        '
        'lbl_SystemPattern_SSNArea
        '
        Me.lbl_SystemPattern_SSNArea.AutoSize = True
        Me.lbl_SystemPattern_SSNArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_SystemPattern_SSNArea.Location = New System.Drawing.Point(287, 33)
        Me.lbl_SystemPattern_SSNArea.Name = "lbl_SystemPattern_SSNArea"
        Me.lbl_SystemPattern_SSNArea.Size = New System.Drawing.Size(36, 13)
        Me.lbl_SystemPattern_SSNArea.TabIndex = 24
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.DisplayIndex = 0
        Me.ColumnHeader1.Width = 220
        '
        'Preferences
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(844, 522)
        Me.Controls.Add(Me.cancel_opts_button)
        Me.Controls.Add(Me.save_opts_button)
        Me.Controls.Add(Me.conf_main_tab)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "Preferences"
        Me.Text = "Spider Configuration"
        Me.conf_main_tab.ResumeLayout(False)
        Me.runtime_tab.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.runtime_proc_opts_tab.ResumeLayout(False)
        Me.completion_opts_box.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.when_finished_box.ResumeLayout(False)
        Me.when_running_box.ResumeLayout(False)
        Me.when_running_box.PerformLayout()
        Me.scan_opts_tab.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.disk_scan_opts_tab.ResumeLayout(False)
        Me.disk_scan_opts_tab.PerformLayout()
        Me.drive_types_box.ResumeLayout(False)
        Me.file_select.ResumeLayout(False)
        Me.file_select.PerformLayout()
        Me.grp_SkipFileSize.ResumeLayout(False)
        Me.grp_SkipFileSize.PerformLayout()
        CType(Me.num_SkipFileSize_LargerThan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_SkipFileSize_LessThan, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.grp_DateTimeFilter.ResumeLayout(False)
        Me.regex_tab.ResumeLayout(False)
        Me.regex_tab_control.ResumeLayout(False)
        Me.tab_Patterns_Unified.ResumeLayout(False)
        Me.TabControl5.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.grp_Unified_PatternInfo.ResumeLayout(False)
        Me.grp_Unified_PatternInfo.PerformLayout()
        Me.grp_Unified_PatternType.ResumeLayout(False)
        Me.grp_Unified_PatternType.PerformLayout()
        Me.grp_Unified_Regex.ResumeLayout(False)
        Me.grp_Unified_Regex.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.grp_Unified_Advanced.ResumeLayout(False)
        Me.grp_Unified_Advanced.PerformLayout()
        CType(Me.num_Unified_DensitySample, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_Unified_MaxHitCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_Unified_MinHitCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Unified_WordBreaks.ResumeLayout(False)
        Me.grp_Unified_WordBreaks.PerformLayout()
        Me.log_opts_tab.ResumeLayout(False)
        Me.log_options_tab.ResumeLayout(False)
        Me.log2syslog_options_tab.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.num_Heartbeat_Interval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.num_Syslog_MaxTries, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_Syslog_Reconnect_Interval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.evtloggroup.ResumeLayout(False)
        Me.sysloggroup.ResumeLayout(False)
        Me.sysloggroup.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.grp_PluginInfo.ResumeLayout(False)
        Me.grp_PluginInfo.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabControl4.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.num_SystemPattern_MinHits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_SystemPattern_MaxHits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_SystemPattern_DensitySample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
