<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Scheduler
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Scheduler))
        Me.grp_Timing = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.grp_Recurring = New System.Windows.Forms.GroupBox
        Me.rad_Recurring_Monthly = New System.Windows.Forms.RadioButton
        Me.chk_Recurring_EndAfter = New System.Windows.Forms.CheckBox
        Me.grp_Recurring_EndAfter = New System.Windows.Forms.GroupBox
        Me.dtp_Recurring_EndAfter_Date = New System.Windows.Forms.DateTimePicker
        Me.rad_Recurring_EndAfter_Date = New System.Windows.Forms.RadioButton
        Me.panel_Recurring_Every = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.num_Recurring_Every = New System.Windows.Forms.NumericUpDown
        Me.cmb_Recurring_Every = New System.Windows.Forms.ComboBox
        Me.rad_Recurring_Other = New System.Windows.Forms.RadioButton
        Me.rad_Recurring_Weekly = New System.Windows.Forms.RadioButton
        Me.rad_Recurring_Daily = New System.Windows.Forms.RadioButton
        Me.chk_Recurring = New System.Windows.Forms.CheckBox
        Me.dtp_Start = New System.Windows.Forms.DateTimePicker
        Me.grp_Settings = New System.Windows.Forms.GroupBox
        Me.panel_Settings_Custom = New System.Windows.Forms.Panel
        Me.grp_Settings_Custom_StoreFile = New System.Windows.Forms.GroupBox
        Me.rad_Settings_Custom_Store_Link = New System.Windows.Forms.RadioButton
        Me.rad_Settings_Custom_Store_Copy = New System.Windows.Forms.RadioButton
        Me.btn_Settings_Custom_Browse = New System.Windows.Forms.Button
        Me.txt_Settings_Custom = New System.Windows.Forms.TextBox
        Me.rad_Settings_Custom = New System.Windows.Forms.RadioButton
        Me.rad_Settings_AtTime = New System.Windows.Forms.RadioButton
        Me.rad_Settings_Current = New System.Windows.Forms.RadioButton
        Me.cmd_ScheduleTask = New System.Windows.Forms.Button
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.txt_Description = New System.Windows.Forms.TextBox
        Me.grp_Keyfiles = New System.Windows.Forms.GroupBox
        Me.panel_Keyfiles_Custom = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.txt_Keyfiles_Custom_Path = New System.Windows.Forms.TextBox
        Me.rad_Keyfiles_Custom = New System.Windows.Forms.RadioButton
        Me.rad_Keyfiles_AtTime = New System.Windows.Forms.RadioButton
        Me.grp_ScanResults = New System.Windows.Forms.GroupBox
        Me.panel_ScanResults_StoreFolder = New System.Windows.Forms.Panel
        Me.Button3 = New System.Windows.Forms.Button
        Me.txt_ScanResults_StoreFolder_Path = New System.Windows.Forms.TextBox
        Me.rad_ScanResults_StoreFolder = New System.Windows.Forms.RadioButton
        Me.rad_ScanResults_DontStore = New System.Windows.Forms.RadioButton
        Me.grp_UnAttended = New System.Windows.Forms.GroupBox
        Me.rad_UnAttended_LeaveOpen = New System.Windows.Forms.RadioButton
        Me.rad_UnAttended_RunUnattended = New System.Windows.Forms.RadioButton
        Me.grp_ScanInfo = New System.Windows.Forms.GroupBox
        Me.panel_ScanInfo_IncrementalFile = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.txt_ScanInfo_IncrementalFile = New System.Windows.Forms.TextBox
        Me.rad_ScanInfo_Incremental = New System.Windows.Forms.RadioButton
        Me.rad_ScanInfo_NewScan = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.grp_Timing.SuspendLayout()
        Me.grp_Recurring.SuspendLayout()
        Me.grp_Recurring_EndAfter.SuspendLayout()
        Me.panel_Recurring_Every.SuspendLayout()
        CType(Me.num_Recurring_Every, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Settings.SuspendLayout()
        Me.panel_Settings_Custom.SuspendLayout()
        Me.grp_Settings_Custom_StoreFile.SuspendLayout()
        Me.grp_Keyfiles.SuspendLayout()
        Me.panel_Keyfiles_Custom.SuspendLayout()
        Me.grp_ScanResults.SuspendLayout()
        Me.panel_ScanResults_StoreFolder.SuspendLayout()
        Me.grp_UnAttended.SuspendLayout()
        Me.grp_ScanInfo.SuspendLayout()
        Me.panel_ScanInfo_IncrementalFile.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_Timing
        '
        Me.grp_Timing.Controls.Add(Me.Label2)
        Me.grp_Timing.Controls.Add(Me.grp_Recurring)
        Me.grp_Timing.Controls.Add(Me.chk_Recurring)
        Me.grp_Timing.Controls.Add(Me.dtp_Start)
        Me.grp_Timing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_Timing.Location = New System.Drawing.Point(12, 253)
        Me.grp_Timing.Name = "grp_Timing"
        Me.grp_Timing.Size = New System.Drawing.Size(347, 284)
        Me.grp_Timing.TabIndex = 4
        Me.grp_Timing.TabStop = False
        Me.grp_Timing.Text = "When to run..."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Start Date / Time"
        '
        'grp_Recurring
        '
        Me.grp_Recurring.Controls.Add(Me.rad_Recurring_Monthly)
        Me.grp_Recurring.Controls.Add(Me.chk_Recurring_EndAfter)
        Me.grp_Recurring.Controls.Add(Me.grp_Recurring_EndAfter)
        Me.grp_Recurring.Controls.Add(Me.panel_Recurring_Every)
        Me.grp_Recurring.Controls.Add(Me.rad_Recurring_Other)
        Me.grp_Recurring.Controls.Add(Me.rad_Recurring_Weekly)
        Me.grp_Recurring.Controls.Add(Me.rad_Recurring_Daily)
        Me.grp_Recurring.Enabled = False
        Me.grp_Recurring.Location = New System.Drawing.Point(20, 100)
        Me.grp_Recurring.Name = "grp_Recurring"
        Me.grp_Recurring.Size = New System.Drawing.Size(321, 178)
        Me.grp_Recurring.TabIndex = 6
        Me.grp_Recurring.TabStop = False
        Me.grp_Recurring.Text = "Frequency"
        '
        'rad_Recurring_Monthly
        '
        Me.rad_Recurring_Monthly.AutoSize = True
        Me.rad_Recurring_Monthly.Location = New System.Drawing.Point(10, 63)
        Me.rad_Recurring_Monthly.Name = "rad_Recurring_Monthly"
        Me.rad_Recurring_Monthly.Size = New System.Drawing.Size(62, 17)
        Me.rad_Recurring_Monthly.TabIndex = 13
        Me.rad_Recurring_Monthly.Text = "Monthly"
        Me.rad_Recurring_Monthly.UseVisualStyleBackColor = True
        '
        'chk_Recurring_EndAfter
        '
        Me.chk_Recurring_EndAfter.AutoSize = True
        Me.chk_Recurring_EndAfter.Location = New System.Drawing.Point(11, 119)
        Me.chk_Recurring_EndAfter.Name = "chk_Recurring_EndAfter"
        Me.chk_Recurring_EndAfter.Size = New System.Drawing.Size(69, 17)
        Me.chk_Recurring_EndAfter.TabIndex = 10
        Me.chk_Recurring_EndAfter.Text = "End after"
        Me.chk_Recurring_EndAfter.UseVisualStyleBackColor = True
        '
        'grp_Recurring_EndAfter
        '
        Me.grp_Recurring_EndAfter.Controls.Add(Me.dtp_Recurring_EndAfter_Date)
        Me.grp_Recurring_EndAfter.Controls.Add(Me.rad_Recurring_EndAfter_Date)
        Me.grp_Recurring_EndAfter.Enabled = False
        Me.grp_Recurring_EndAfter.Location = New System.Drawing.Point(11, 132)
        Me.grp_Recurring_EndAfter.Name = "grp_Recurring_EndAfter"
        Me.grp_Recurring_EndAfter.Size = New System.Drawing.Size(304, 37)
        Me.grp_Recurring_EndAfter.TabIndex = 12
        Me.grp_Recurring_EndAfter.TabStop = False
        '
        'dtp_Recurring_EndAfter_Date
        '
        Me.dtp_Recurring_EndAfter_Date.CustomFormat = "MM/dd/yyyy"
        Me.dtp_Recurring_EndAfter_Date.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Recurring_EndAfter_Date.Location = New System.Drawing.Point(177, 10)
        Me.dtp_Recurring_EndAfter_Date.Name = "dtp_Recurring_EndAfter_Date"
        Me.dtp_Recurring_EndAfter_Date.Size = New System.Drawing.Size(121, 20)
        Me.dtp_Recurring_EndAfter_Date.TabIndex = 3
        '
        'rad_Recurring_EndAfter_Date
        '
        Me.rad_Recurring_EndAfter_Date.AutoSize = True
        Me.rad_Recurring_EndAfter_Date.Location = New System.Drawing.Point(6, 10)
        Me.rad_Recurring_EndAfter_Date.Name = "rad_Recurring_EndAfter_Date"
        Me.rad_Recurring_EndAfter_Date.Size = New System.Drawing.Size(93, 17)
        Me.rad_Recurring_EndAfter_Date.TabIndex = 2
        Me.rad_Recurring_EndAfter_Date.TabStop = True
        Me.rad_Recurring_EndAfter_Date.Text = "Specific date: "
        Me.rad_Recurring_EndAfter_Date.UseVisualStyleBackColor = True
        '
        'panel_Recurring_Every
        '
        Me.panel_Recurring_Every.Controls.Add(Me.Label1)
        Me.panel_Recurring_Every.Controls.Add(Me.num_Recurring_Every)
        Me.panel_Recurring_Every.Controls.Add(Me.cmb_Recurring_Every)
        Me.panel_Recurring_Every.Enabled = False
        Me.panel_Recurring_Every.Location = New System.Drawing.Point(67, 82)
        Me.panel_Recurring_Every.Name = "panel_Recurring_Every"
        Me.panel_Recurring_Every.Size = New System.Drawing.Size(248, 27)
        Me.panel_Recurring_Every.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "every"
        '
        'num_Recurring_Every
        '
        Me.num_Recurring_Every.Location = New System.Drawing.Point(49, 4)
        Me.num_Recurring_Every.Name = "num_Recurring_Every"
        Me.num_Recurring_Every.Size = New System.Drawing.Size(65, 20)
        Me.num_Recurring_Every.TabIndex = 1
        '
        'cmb_Recurring_Every
        '
        Me.cmb_Recurring_Every.FormattingEnabled = True
        Me.cmb_Recurring_Every.Items.AddRange(New Object() {"Day(s)", "Week(s)", "Month(s)"})
        Me.cmb_Recurring_Every.Location = New System.Drawing.Point(120, 3)
        Me.cmb_Recurring_Every.Name = "cmb_Recurring_Every"
        Me.cmb_Recurring_Every.Size = New System.Drawing.Size(121, 21)
        Me.cmb_Recurring_Every.TabIndex = 0
        '
        'rad_Recurring_Other
        '
        Me.rad_Recurring_Other.AutoSize = True
        Me.rad_Recurring_Other.Location = New System.Drawing.Point(10, 85)
        Me.rad_Recurring_Other.Name = "rad_Recurring_Other"
        Me.rad_Recurring_Other.Size = New System.Drawing.Size(51, 17)
        Me.rad_Recurring_Other.TabIndex = 2
        Me.rad_Recurring_Other.Text = "Other"
        Me.rad_Recurring_Other.UseVisualStyleBackColor = True
        '
        'rad_Recurring_Weekly
        '
        Me.rad_Recurring_Weekly.AutoSize = True
        Me.rad_Recurring_Weekly.Location = New System.Drawing.Point(10, 41)
        Me.rad_Recurring_Weekly.Name = "rad_Recurring_Weekly"
        Me.rad_Recurring_Weekly.Size = New System.Drawing.Size(61, 17)
        Me.rad_Recurring_Weekly.TabIndex = 1
        Me.rad_Recurring_Weekly.Text = "Weekly"
        Me.rad_Recurring_Weekly.UseVisualStyleBackColor = True
        '
        'rad_Recurring_Daily
        '
        Me.rad_Recurring_Daily.AutoSize = True
        Me.rad_Recurring_Daily.Checked = True
        Me.rad_Recurring_Daily.Location = New System.Drawing.Point(10, 19)
        Me.rad_Recurring_Daily.Name = "rad_Recurring_Daily"
        Me.rad_Recurring_Daily.Size = New System.Drawing.Size(48, 17)
        Me.rad_Recurring_Daily.TabIndex = 0
        Me.rad_Recurring_Daily.TabStop = True
        Me.rad_Recurring_Daily.Text = "Daily"
        Me.rad_Recurring_Daily.UseVisualStyleBackColor = True
        '
        'chk_Recurring
        '
        Me.chk_Recurring.AutoSize = True
        Me.chk_Recurring.Location = New System.Drawing.Point(20, 77)
        Me.chk_Recurring.Name = "chk_Recurring"
        Me.chk_Recurring.Size = New System.Drawing.Size(72, 17)
        Me.chk_Recurring.TabIndex = 5
        Me.chk_Recurring.Text = "Recurring"
        Me.chk_Recurring.UseVisualStyleBackColor = True
        '
        'dtp_Start
        '
        Me.dtp_Start.CustomFormat = "dddd - MMMM dd, yyyy - hh:mm tt"
        Me.dtp_Start.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtp_Start.Location = New System.Drawing.Point(20, 42)
        Me.dtp_Start.Name = "dtp_Start"
        Me.dtp_Start.Size = New System.Drawing.Size(321, 20)
        Me.dtp_Start.TabIndex = 4
        '
        'grp_Settings
        '
        Me.grp_Settings.Controls.Add(Me.panel_Settings_Custom)
        Me.grp_Settings.Controls.Add(Me.rad_Settings_Custom)
        Me.grp_Settings.Controls.Add(Me.rad_Settings_AtTime)
        Me.grp_Settings.Controls.Add(Me.rad_Settings_Current)
        Me.grp_Settings.Location = New System.Drawing.Point(379, 141)
        Me.grp_Settings.Name = "grp_Settings"
        Me.grp_Settings.Size = New System.Drawing.Size(347, 173)
        Me.grp_Settings.TabIndex = 5
        Me.grp_Settings.TabStop = False
        Me.grp_Settings.Text = "What settings to run... (new scans only)"
        '
        'panel_Settings_Custom
        '
        Me.panel_Settings_Custom.Controls.Add(Me.grp_Settings_Custom_StoreFile)
        Me.panel_Settings_Custom.Controls.Add(Me.btn_Settings_Custom_Browse)
        Me.panel_Settings_Custom.Controls.Add(Me.txt_Settings_Custom)
        Me.panel_Settings_Custom.Enabled = False
        Me.panel_Settings_Custom.Location = New System.Drawing.Point(19, 88)
        Me.panel_Settings_Custom.Name = "panel_Settings_Custom"
        Me.panel_Settings_Custom.Size = New System.Drawing.Size(322, 79)
        Me.panel_Settings_Custom.TabIndex = 3
        '
        'grp_Settings_Custom_StoreFile
        '
        Me.grp_Settings_Custom_StoreFile.Controls.Add(Me.rad_Settings_Custom_Store_Link)
        Me.grp_Settings_Custom_StoreFile.Controls.Add(Me.rad_Settings_Custom_Store_Copy)
        Me.grp_Settings_Custom_StoreFile.Location = New System.Drawing.Point(9, 31)
        Me.grp_Settings_Custom_StoreFile.Name = "grp_Settings_Custom_StoreFile"
        Me.grp_Settings_Custom_StoreFile.Size = New System.Drawing.Size(306, 42)
        Me.grp_Settings_Custom_StoreFile.TabIndex = 7
        Me.grp_Settings_Custom_StoreFile.TabStop = False
        Me.grp_Settings_Custom_StoreFile.Text = "How to store settings file..."
        '
        'rad_Settings_Custom_Store_Link
        '
        Me.rad_Settings_Custom_Store_Link.AutoSize = True
        Me.rad_Settings_Custom_Store_Link.Location = New System.Drawing.Point(146, 19)
        Me.rad_Settings_Custom_Store_Link.Name = "rad_Settings_Custom_Store_Link"
        Me.rad_Settings_Custom_Store_Link.Size = New System.Drawing.Size(99, 17)
        Me.rad_Settings_Custom_Store_Link.TabIndex = 1
        Me.rad_Settings_Custom_Store_Link.Text = "Just link to path"
        Me.rad_Settings_Custom_Store_Link.UseVisualStyleBackColor = True
        '
        'rad_Settings_Custom_Store_Copy
        '
        Me.rad_Settings_Custom_Store_Copy.AutoSize = True
        Me.rad_Settings_Custom_Store_Copy.Checked = True
        Me.rad_Settings_Custom_Store_Copy.Location = New System.Drawing.Point(49, 19)
        Me.rad_Settings_Custom_Store_Copy.Name = "rad_Settings_Custom_Store_Copy"
        Me.rad_Settings_Custom_Store_Copy.Size = New System.Drawing.Size(91, 17)
        Me.rad_Settings_Custom_Store_Copy.TabIndex = 0
        Me.rad_Settings_Custom_Store_Copy.TabStop = True
        Me.rad_Settings_Custom_Store_Copy.Text = "Create a copy"
        Me.rad_Settings_Custom_Store_Copy.UseVisualStyleBackColor = True
        '
        'btn_Settings_Custom_Browse
        '
        Me.btn_Settings_Custom_Browse.Location = New System.Drawing.Point(265, 0)
        Me.btn_Settings_Custom_Browse.Name = "btn_Settings_Custom_Browse"
        Me.btn_Settings_Custom_Browse.Size = New System.Drawing.Size(53, 23)
        Me.btn_Settings_Custom_Browse.TabIndex = 6
        Me.btn_Settings_Custom_Browse.Text = "Browse"
        Me.btn_Settings_Custom_Browse.UseVisualStyleBackColor = True
        '
        'txt_Settings_Custom
        '
        Me.txt_Settings_Custom.Location = New System.Drawing.Point(9, 3)
        Me.txt_Settings_Custom.Name = "txt_Settings_Custom"
        Me.txt_Settings_Custom.Size = New System.Drawing.Size(245, 20)
        Me.txt_Settings_Custom.TabIndex = 5
        '
        'rad_Settings_Custom
        '
        Me.rad_Settings_Custom.AutoSize = True
        Me.rad_Settings_Custom.Location = New System.Drawing.Point(6, 65)
        Me.rad_Settings_Custom.Name = "rad_Settings_Custom"
        Me.rad_Settings_Custom.Size = New System.Drawing.Size(115, 17)
        Me.rad_Settings_Custom.TabIndex = 2
        Me.rad_Settings_Custom.Text = "Custom settings file"
        Me.rad_Settings_Custom.UseVisualStyleBackColor = True
        '
        'rad_Settings_AtTime
        '
        Me.rad_Settings_AtTime.AutoSize = True
        Me.rad_Settings_AtTime.Checked = True
        Me.rad_Settings_AtTime.Location = New System.Drawing.Point(6, 42)
        Me.rad_Settings_AtTime.Name = "rad_Settings_AtTime"
        Me.rad_Settings_AtTime.Size = New System.Drawing.Size(335, 17)
        Me.rad_Settings_AtTime.TabIndex = 1
        Me.rad_Settings_AtTime.TabStop = True
        Me.rad_Settings_AtTime.Text = "At-time settings (settings marked as current when task is triggered)"
        Me.rad_Settings_AtTime.UseVisualStyleBackColor = True
        '
        'rad_Settings_Current
        '
        Me.rad_Settings_Current.AutoSize = True
        Me.rad_Settings_Current.Location = New System.Drawing.Point(6, 19)
        Me.rad_Settings_Current.Name = "rad_Settings_Current"
        Me.rad_Settings_Current.Size = New System.Drawing.Size(243, 17)
        Me.rad_Settings_Current.TabIndex = 0
        Me.rad_Settings_Current.Text = "Current settings (the current settings right now)"
        Me.rad_Settings_Current.UseVisualStyleBackColor = True
        '
        'cmd_ScheduleTask
        '
        Me.cmd_ScheduleTask.Location = New System.Drawing.Point(194, 543)
        Me.cmd_ScheduleTask.Name = "cmd_ScheduleTask"
        Me.cmd_ScheduleTask.Size = New System.Drawing.Size(347, 62)
        Me.cmd_ScheduleTask.TabIndex = 6
        Me.cmd_ScheduleTask.Text = "Submit to Windows Task Scheduler"
        Me.cmd_ScheduleTask.UseVisualStyleBackColor = True
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(16, 10)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(710, 66)
        Me.RichTextBox1.TabIndex = 7
        Me.RichTextBox1.Text = resources.GetString("RichTextBox1.Text")
        '
        'txt_Description
        '
        Me.txt_Description.Location = New System.Drawing.Point(9, 32)
        Me.txt_Description.Name = "txt_Description"
        Me.txt_Description.Size = New System.Drawing.Size(332, 20)
        Me.txt_Description.TabIndex = 8
        '
        'grp_Keyfiles
        '
        Me.grp_Keyfiles.Controls.Add(Me.panel_Keyfiles_Custom)
        Me.grp_Keyfiles.Controls.Add(Me.rad_Keyfiles_Custom)
        Me.grp_Keyfiles.Controls.Add(Me.rad_Keyfiles_AtTime)
        Me.grp_Keyfiles.Location = New System.Drawing.Point(379, 320)
        Me.grp_Keyfiles.Name = "grp_Keyfiles"
        Me.grp_Keyfiles.Size = New System.Drawing.Size(347, 101)
        Me.grp_Keyfiles.TabIndex = 6
        Me.grp_Keyfiles.TabStop = False
        Me.grp_Keyfiles.Text = "Which Encryption Keyfile to use..."
        '
        'panel_Keyfiles_Custom
        '
        Me.panel_Keyfiles_Custom.Controls.Add(Me.Button2)
        Me.panel_Keyfiles_Custom.Controls.Add(Me.txt_Keyfiles_Custom_Path)
        Me.panel_Keyfiles_Custom.Enabled = False
        Me.panel_Keyfiles_Custom.Location = New System.Drawing.Point(19, 66)
        Me.panel_Keyfiles_Custom.Name = "panel_Keyfiles_Custom"
        Me.panel_Keyfiles_Custom.Size = New System.Drawing.Size(322, 26)
        Me.panel_Keyfiles_Custom.TabIndex = 3
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(265, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(53, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Browse"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txt_Keyfiles_Custom_Path
        '
        Me.txt_Keyfiles_Custom_Path.Location = New System.Drawing.Point(9, 3)
        Me.txt_Keyfiles_Custom_Path.Name = "txt_Keyfiles_Custom_Path"
        Me.txt_Keyfiles_Custom_Path.Size = New System.Drawing.Size(245, 20)
        Me.txt_Keyfiles_Custom_Path.TabIndex = 5
        '
        'rad_Keyfiles_Custom
        '
        Me.rad_Keyfiles_Custom.AutoSize = True
        Me.rad_Keyfiles_Custom.Location = New System.Drawing.Point(6, 43)
        Me.rad_Keyfiles_Custom.Name = "rad_Keyfiles_Custom"
        Me.rad_Keyfiles_Custom.Size = New System.Drawing.Size(93, 17)
        Me.rad_Keyfiles_Custom.TabIndex = 2
        Me.rad_Keyfiles_Custom.Text = "Custom keyfile"
        Me.rad_Keyfiles_Custom.UseVisualStyleBackColor = True
        '
        'rad_Keyfiles_AtTime
        '
        Me.rad_Keyfiles_AtTime.AutoSize = True
        Me.rad_Keyfiles_AtTime.Checked = True
        Me.rad_Keyfiles_AtTime.Location = New System.Drawing.Point(6, 20)
        Me.rad_Keyfiles_AtTime.Name = "rad_Keyfiles_AtTime"
        Me.rad_Keyfiles_AtTime.Size = New System.Drawing.Size(339, 17)
        Me.rad_Keyfiles_AtTime.TabIndex = 1
        Me.rad_Keyfiles_AtTime.TabStop = True
        Me.rad_Keyfiles_AtTime.Text = "At-time default keyfile (default keyfile at time when task is triggered)"
        Me.rad_Keyfiles_AtTime.UseVisualStyleBackColor = True
        '
        'grp_ScanResults
        '
        Me.grp_ScanResults.Controls.Add(Me.panel_ScanResults_StoreFolder)
        Me.grp_ScanResults.Controls.Add(Me.rad_ScanResults_StoreFolder)
        Me.grp_ScanResults.Controls.Add(Me.rad_ScanResults_DontStore)
        Me.grp_ScanResults.Location = New System.Drawing.Point(379, 427)
        Me.grp_ScanResults.Name = "grp_ScanResults"
        Me.grp_ScanResults.Size = New System.Drawing.Size(347, 110)
        Me.grp_ScanResults.TabIndex = 7
        Me.grp_ScanResults.TabStop = False
        Me.grp_ScanResults.Text = "Where to store Scan Results... (new scans only)"
        '
        'panel_ScanResults_StoreFolder
        '
        Me.panel_ScanResults_StoreFolder.Controls.Add(Me.Button3)
        Me.panel_ScanResults_StoreFolder.Controls.Add(Me.txt_ScanResults_StoreFolder_Path)
        Me.panel_ScanResults_StoreFolder.Enabled = False
        Me.panel_ScanResults_StoreFolder.Location = New System.Drawing.Point(19, 66)
        Me.panel_ScanResults_StoreFolder.Name = "panel_ScanResults_StoreFolder"
        Me.panel_ScanResults_StoreFolder.Size = New System.Drawing.Size(322, 28)
        Me.panel_ScanResults_StoreFolder.TabIndex = 3
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(265, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(53, 23)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "Browse"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txt_ScanResults_StoreFolder_Path
        '
        Me.txt_ScanResults_StoreFolder_Path.Location = New System.Drawing.Point(9, 3)
        Me.txt_ScanResults_StoreFolder_Path.Name = "txt_ScanResults_StoreFolder_Path"
        Me.txt_ScanResults_StoreFolder_Path.Size = New System.Drawing.Size(245, 20)
        Me.txt_ScanResults_StoreFolder_Path.TabIndex = 5
        '
        'rad_ScanResults_StoreFolder
        '
        Me.rad_ScanResults_StoreFolder.AutoSize = True
        Me.rad_ScanResults_StoreFolder.Checked = True
        Me.rad_ScanResults_StoreFolder.Location = New System.Drawing.Point(6, 42)
        Me.rad_ScanResults_StoreFolder.Name = "rad_ScanResults_StoreFolder"
        Me.rad_ScanResults_StoreFolder.Size = New System.Drawing.Size(112, 17)
        Me.rad_ScanResults_StoreFolder.TabIndex = 2
        Me.rad_ScanResults_StoreFolder.TabStop = True
        Me.rad_ScanResults_StoreFolder.Text = "Store in this folder:"
        Me.rad_ScanResults_StoreFolder.UseVisualStyleBackColor = True
        '
        'rad_ScanResults_DontStore
        '
        Me.rad_ScanResults_DontStore.AutoSize = True
        Me.rad_ScanResults_DontStore.Location = New System.Drawing.Point(6, 19)
        Me.rad_ScanResults_DontStore.Name = "rad_ScanResults_DontStore"
        Me.rad_ScanResults_DontStore.Size = New System.Drawing.Size(142, 17)
        Me.rad_ScanResults_DontStore.TabIndex = 0
        Me.rad_ScanResults_DontStore.Text = "Don't store Scan Results"
        Me.rad_ScanResults_DontStore.UseVisualStyleBackColor = True
        '
        'grp_UnAttended
        '
        Me.grp_UnAttended.Controls.Add(Me.rad_UnAttended_LeaveOpen)
        Me.grp_UnAttended.Controls.Add(Me.rad_UnAttended_RunUnattended)
        Me.grp_UnAttended.Location = New System.Drawing.Point(379, 82)
        Me.grp_UnAttended.Name = "grp_UnAttended"
        Me.grp_UnAttended.Size = New System.Drawing.Size(347, 52)
        Me.grp_UnAttended.TabIndex = 10
        Me.grp_UnAttended.TabStop = False
        Me.grp_UnAttended.Text = "How to run..."
        '
        'rad_UnAttended_LeaveOpen
        '
        Me.rad_UnAttended_LeaveOpen.AutoSize = True
        Me.rad_UnAttended_LeaveOpen.Location = New System.Drawing.Point(168, 20)
        Me.rad_UnAttended_LeaveOpen.Name = "rad_UnAttended_LeaveOpen"
        Me.rad_UnAttended_LeaveOpen.Size = New System.Drawing.Size(124, 17)
        Me.rad_UnAttended_LeaveOpen.TabIndex = 1
        Me.rad_UnAttended_LeaveOpen.Text = "Leave Open for User"
        Me.rad_UnAttended_LeaveOpen.UseVisualStyleBackColor = True
        '
        'rad_UnAttended_RunUnattended
        '
        Me.rad_UnAttended_RunUnattended.AutoSize = True
        Me.rad_UnAttended_RunUnattended.Checked = True
        Me.rad_UnAttended_RunUnattended.Location = New System.Drawing.Point(58, 20)
        Me.rad_UnAttended_RunUnattended.Name = "rad_UnAttended_RunUnattended"
        Me.rad_UnAttended_RunUnattended.Size = New System.Drawing.Size(104, 17)
        Me.rad_UnAttended_RunUnattended.TabIndex = 0
        Me.rad_UnAttended_RunUnattended.TabStop = True
        Me.rad_UnAttended_RunUnattended.Text = "Run Unattended"
        Me.rad_UnAttended_RunUnattended.UseVisualStyleBackColor = True
        '
        'grp_ScanInfo
        '
        Me.grp_ScanInfo.Controls.Add(Me.panel_ScanInfo_IncrementalFile)
        Me.grp_ScanInfo.Controls.Add(Me.rad_ScanInfo_Incremental)
        Me.grp_ScanInfo.Controls.Add(Me.rad_ScanInfo_NewScan)
        Me.grp_ScanInfo.Controls.Add(Me.Label3)
        Me.grp_ScanInfo.Controls.Add(Me.txt_Description)
        Me.grp_ScanInfo.Location = New System.Drawing.Point(12, 82)
        Me.grp_ScanInfo.Name = "grp_ScanInfo"
        Me.grp_ScanInfo.Size = New System.Drawing.Size(347, 170)
        Me.grp_ScanInfo.TabIndex = 11
        Me.grp_ScanInfo.TabStop = False
        Me.grp_ScanInfo.Text = "What kind of scan..."
        '
        'panel_ScanInfo_IncrementalFile
        '
        Me.panel_ScanInfo_IncrementalFile.Controls.Add(Me.GroupBox1)
        Me.panel_ScanInfo_IncrementalFile.Controls.Add(Me.Label4)
        Me.panel_ScanInfo_IncrementalFile.Controls.Add(Me.Button1)
        Me.panel_ScanInfo_IncrementalFile.Controls.Add(Me.txt_ScanInfo_IncrementalFile)
        Me.panel_ScanInfo_IncrementalFile.Enabled = False
        Me.panel_ScanInfo_IncrementalFile.Location = New System.Drawing.Point(9, 77)
        Me.panel_ScanInfo_IncrementalFile.Name = "panel_ScanInfo_IncrementalFile"
        Me.panel_ScanInfo_IncrementalFile.Size = New System.Drawing.Size(332, 87)
        Me.panel_ScanInfo_IncrementalFile.TabIndex = 12
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Incremental Scan File:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(276, 17)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(53, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txt_ScanInfo_IncrementalFile
        '
        Me.txt_ScanInfo_IncrementalFile.Location = New System.Drawing.Point(6, 20)
        Me.txt_ScanInfo_IncrementalFile.Name = "txt_ScanInfo_IncrementalFile"
        Me.txt_ScanInfo_IncrementalFile.Size = New System.Drawing.Size(264, 20)
        Me.txt_ScanInfo_IncrementalFile.TabIndex = 5
        '
        'rad_ScanInfo_Incremental
        '
        Me.rad_ScanInfo_Incremental.AutoSize = True
        Me.rad_ScanInfo_Incremental.Location = New System.Drawing.Point(170, 58)
        Me.rad_ScanInfo_Incremental.Name = "rad_ScanInfo_Incremental"
        Me.rad_ScanInfo_Incremental.Size = New System.Drawing.Size(108, 17)
        Me.rad_ScanInfo_Incremental.TabIndex = 11
        Me.rad_ScanInfo_Incremental.TabStop = True
        Me.rad_ScanInfo_Incremental.Text = "Incremental Scan"
        Me.rad_ScanInfo_Incremental.UseVisualStyleBackColor = True
        '
        'rad_ScanInfo_NewScan
        '
        Me.rad_ScanInfo_NewScan.AutoSize = True
        Me.rad_ScanInfo_NewScan.Checked = True
        Me.rad_ScanInfo_NewScan.Location = New System.Drawing.Point(91, 58)
        Me.rad_ScanInfo_NewScan.Name = "rad_ScanInfo_NewScan"
        Me.rad_ScanInfo_NewScan.Size = New System.Drawing.Size(73, 17)
        Me.rad_ScanInfo_NewScan.TabIndex = 10
        Me.rad_ScanInfo_NewScan.TabStop = True
        Me.rad_ScanInfo_NewScan.Text = "New scan"
        Me.rad_ScanInfo_NewScan.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Description:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 46)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 38)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Incremental Scan Options"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(15, 19)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(93, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Changed Files"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(114, 19)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(72, 17)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "New Files"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(192, 19)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(106, 17)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "Remove Deleted"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Scheduler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(748, 614)
        Me.Controls.Add(Me.grp_ScanInfo)
        Me.Controls.Add(Me.grp_UnAttended)
        Me.Controls.Add(Me.grp_ScanResults)
        Me.Controls.Add(Me.grp_Keyfiles)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.cmd_ScheduleTask)
        Me.Controls.Add(Me.grp_Settings)
        Me.Controls.Add(Me.grp_Timing)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Scheduler"
        Me.Text = "Scheduler"
        Me.grp_Timing.ResumeLayout(False)
        Me.grp_Timing.PerformLayout()
        Me.grp_Recurring.ResumeLayout(False)
        Me.grp_Recurring.PerformLayout()
        Me.grp_Recurring_EndAfter.ResumeLayout(False)
        Me.grp_Recurring_EndAfter.PerformLayout()
        Me.panel_Recurring_Every.ResumeLayout(False)
        Me.panel_Recurring_Every.PerformLayout()
        CType(Me.num_Recurring_Every, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Settings.ResumeLayout(False)
        Me.grp_Settings.PerformLayout()
        Me.panel_Settings_Custom.ResumeLayout(False)
        Me.panel_Settings_Custom.PerformLayout()
        Me.grp_Settings_Custom_StoreFile.ResumeLayout(False)
        Me.grp_Settings_Custom_StoreFile.PerformLayout()
        Me.grp_Keyfiles.ResumeLayout(False)
        Me.grp_Keyfiles.PerformLayout()
        Me.panel_Keyfiles_Custom.ResumeLayout(False)
        Me.panel_Keyfiles_Custom.PerformLayout()
        Me.grp_ScanResults.ResumeLayout(False)
        Me.grp_ScanResults.PerformLayout()
        Me.panel_ScanResults_StoreFolder.ResumeLayout(False)
        Me.panel_ScanResults_StoreFolder.PerformLayout()
        Me.grp_UnAttended.ResumeLayout(False)
        Me.grp_UnAttended.PerformLayout()
        Me.grp_ScanInfo.ResumeLayout(False)
        Me.grp_ScanInfo.PerformLayout()
        Me.panel_ScanInfo_IncrementalFile.ResumeLayout(False)
        Me.panel_ScanInfo_IncrementalFile.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_Timing As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grp_Recurring As System.Windows.Forms.GroupBox
    Friend WithEvents rad_Recurring_Other As System.Windows.Forms.RadioButton
    Friend WithEvents rad_Recurring_Weekly As System.Windows.Forms.RadioButton
    Friend WithEvents rad_Recurring_Daily As System.Windows.Forms.RadioButton
    Friend WithEvents chk_Recurring As System.Windows.Forms.CheckBox
    Friend WithEvents dtp_Start As System.Windows.Forms.DateTimePicker
    Friend WithEvents grp_Settings As System.Windows.Forms.GroupBox
    Friend WithEvents rad_Settings_Custom As System.Windows.Forms.RadioButton
    Friend WithEvents rad_Settings_AtTime As System.Windows.Forms.RadioButton
    Friend WithEvents rad_Settings_Current As System.Windows.Forms.RadioButton
    Friend WithEvents cmd_ScheduleTask As System.Windows.Forms.Button
    Friend WithEvents panel_Recurring_Every As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents num_Recurring_Every As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmb_Recurring_Every As System.Windows.Forms.ComboBox
    Friend WithEvents chk_Recurring_EndAfter As System.Windows.Forms.CheckBox
    Friend WithEvents grp_Recurring_EndAfter As System.Windows.Forms.GroupBox
    Friend WithEvents dtp_Recurring_EndAfter_Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents rad_Recurring_EndAfter_Date As System.Windows.Forms.RadioButton
    Friend WithEvents panel_Settings_Custom As System.Windows.Forms.Panel
    Friend WithEvents btn_Settings_Custom_Browse As System.Windows.Forms.Button
    Friend WithEvents txt_Settings_Custom As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents txt_Description As System.Windows.Forms.TextBox
    Friend WithEvents grp_Settings_Custom_StoreFile As System.Windows.Forms.GroupBox
    Friend WithEvents rad_Settings_Custom_Store_Link As System.Windows.Forms.RadioButton
    Friend WithEvents rad_Settings_Custom_Store_Copy As System.Windows.Forms.RadioButton
    Friend WithEvents grp_Keyfiles As System.Windows.Forms.GroupBox
    Friend WithEvents panel_Keyfiles_Custom As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txt_Keyfiles_Custom_Path As System.Windows.Forms.TextBox
    Friend WithEvents rad_Keyfiles_Custom As System.Windows.Forms.RadioButton
    Friend WithEvents rad_Keyfiles_AtTime As System.Windows.Forms.RadioButton
    Friend WithEvents grp_ScanResults As System.Windows.Forms.GroupBox
    Friend WithEvents panel_ScanResults_StoreFolder As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txt_ScanResults_StoreFolder_Path As System.Windows.Forms.TextBox
    Friend WithEvents rad_ScanResults_StoreFolder As System.Windows.Forms.RadioButton
    Friend WithEvents rad_ScanResults_DontStore As System.Windows.Forms.RadioButton
    Friend WithEvents grp_UnAttended As System.Windows.Forms.GroupBox
    Friend WithEvents rad_UnAttended_LeaveOpen As System.Windows.Forms.RadioButton
    Friend WithEvents rad_UnAttended_RunUnattended As System.Windows.Forms.RadioButton
    Friend WithEvents rad_Recurring_Monthly As System.Windows.Forms.RadioButton
    Friend WithEvents grp_ScanInfo As System.Windows.Forms.GroupBox
    Friend WithEvents rad_ScanInfo_Incremental As System.Windows.Forms.RadioButton
    Friend WithEvents rad_ScanInfo_NewScan As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents panel_ScanInfo_IncrementalFile As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_ScanInfo_IncrementalFile As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
