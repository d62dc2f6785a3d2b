<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wizard))
        Me.WizardControl1 = New WizardBase.WizardControl
        Me.StartStep1 = New WizardBase.StartStep
        Me.IntermediateStep1 = New WizardBase.IntermediateStep
        Me.NINO_checkbox = New System.Windows.Forms.CheckBox
        Me.SIN_checkbox = New System.Windows.Forms.CheckBox
        Me.CCN_checkbox = New System.Windows.Forms.CheckBox
        Me.SSN_checkbox = New System.Windows.Forms.CheckBox
        Me.IntermediateStep2 = New WizardBase.IntermediateStep
        Me.chk_ScanRecursive = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chk_ScanAllLocal = New System.Windows.Forms.RadioButton
        Me.lbl_ProfileScan_Desc = New System.Windows.Forms.Label
        Me.select_startdir = New System.Windows.Forms.Button
        Me.new_startdir = New System.Windows.Forms.TextBox
        Me.scan_other_startdir = New System.Windows.Forms.RadioButton
        Me.default_startdir = New System.Windows.Forms.RadioButton
        Me.IntermediateStep3 = New WizardBase.IntermediateStep
        Me.lbl_ScanAll_Desc = New System.Windows.Forms.Label
        Me.lnk_ScanAll_Desc = New System.Windows.Forms.LinkLabel
        Me.radio_ScanSome = New System.Windows.Forms.RadioButton
        Me.radio_ScanAll = New System.Windows.Forms.RadioButton
        Me.grp_ScanSome = New System.Windows.Forms.GroupBox
        Me.compressed_files = New System.Windows.Forms.CheckBox
        Me.pdf_file_type = New System.Windows.Forms.CheckBox
        Me.mailbox_files = New System.Windows.Forms.CheckBox
        Me.file_type_office = New System.Windows.Forms.CheckBox
        Me.chk_ScanAll_OLD = New System.Windows.Forms.CheckBox
        Me.IntermediateStep4 = New WizardBase.IntermediateStep
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.radio_Encrypt_Password = New System.Windows.Forms.RadioButton
        Me.radio_Encrypt_CustomKeyfile = New System.Windows.Forms.RadioButton
        Me.radio_Encrypt_DefaultKeyfile = New System.Windows.Forms.RadioButton
        Me.FinishStep1 = New WizardBase.FinishStep
        Me.Label1 = New System.Windows.Forms.Label
        Me.chk_WriteToCurrent = New System.Windows.Forms.CheckBox
        Me.IntermediateStep1.SuspendLayout()
        Me.IntermediateStep2.SuspendLayout()
        Me.IntermediateStep3.SuspendLayout()
        Me.grp_ScanSome.SuspendLayout()
        Me.IntermediateStep4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.FinishStep1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WizardControl1
        '
        Me.WizardControl1.BackButtonEnabled = True
        Me.WizardControl1.BackButtonVisible = True
        Me.WizardControl1.CancelButtonEnabled = True
        Me.WizardControl1.CancelButtonVisible = True
        Me.WizardControl1.EulaButtonEnabled = True
        Me.WizardControl1.EulaButtonText = "eula"
        Me.WizardControl1.EulaButtonVisible = False
        Me.WizardControl1.HelpButtonEnabled = True
        Me.WizardControl1.HelpButtonVisible = False
        Me.WizardControl1.Location = New System.Drawing.Point(3, 12)
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.NextButtonEnabled = True
        Me.WizardControl1.NextButtonVisible = True
        Me.WizardControl1.Size = New System.Drawing.Size(539, 436)
        Me.WizardControl1.WizardSteps.AddRange(New WizardBase.WizardStep() {Me.StartStep1, Me.IntermediateStep1, Me.IntermediateStep2, Me.IntermediateStep3, Me.IntermediateStep4, Me.FinishStep1})
        '
        'StartStep1
        '
        Me.StartStep1.BindingImage = CType(resources.GetObject("StartStep1.BindingImage"), System.Drawing.Image)
        Me.StartStep1.Icon = CType(resources.GetObject("StartStep1.Icon"), System.Drawing.Image)
        Me.StartStep1.Name = "StartStep1"
        Me.StartStep1.Subtitle = resources.GetString("StartStep1.Subtitle")
        Me.StartStep1.SubtitleAppearence = CType(resources.GetObject("StartStep1.SubtitleAppearence"), WizardBase.TextAppearence)
        Me.StartStep1.Title = "Welcome to the AlmeNia Scan Assistant"
        Me.StartStep1.TitleAppearence = CType(resources.GetObject("StartStep1.TitleAppearence"), WizardBase.TextAppearence)
        '
        'IntermediateStep1
        '
        Me.IntermediateStep1.BindingImage = CType(resources.GetObject("IntermediateStep1.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep1.Controls.Add(Me.NINO_checkbox)
        Me.IntermediateStep1.Controls.Add(Me.SIN_checkbox)
        Me.IntermediateStep1.Controls.Add(Me.CCN_checkbox)
        Me.IntermediateStep1.Controls.Add(Me.SSN_checkbox)
        Me.IntermediateStep1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep1.Name = "IntermediateStep1"
        Me.IntermediateStep1.Subtitle = "This form allows you to select the types of data Spider will find."
        Me.IntermediateStep1.Title = "Select the Type of Data to Find"
        '
        'NINO_checkbox
        '
        Me.NINO_checkbox.AutoSize = True
        Me.NINO_checkbox.Location = New System.Drawing.Point(52, 256)
        Me.NINO_checkbox.Name = "NINO_checkbox"
        Me.NINO_checkbox.Size = New System.Drawing.Size(238, 17)
        Me.NINO_checkbox.TabIndex = 3
        Me.NINO_checkbox.Text = "United Kingdom National Insurance Numbers"
        Me.NINO_checkbox.UseVisualStyleBackColor = True
        '
        'SIN_checkbox
        '
        Me.SIN_checkbox.AutoSize = True
        Me.SIN_checkbox.Location = New System.Drawing.Point(52, 207)
        Me.SIN_checkbox.Name = "SIN_checkbox"
        Me.SIN_checkbox.Size = New System.Drawing.Size(198, 17)
        Me.SIN_checkbox.TabIndex = 2
        Me.SIN_checkbox.Text = "Canadian Social Insurance Numbers"
        Me.SIN_checkbox.UseVisualStyleBackColor = True
        '
        'CCN_checkbox
        '
        Me.CCN_checkbox.AutoSize = True
        Me.CCN_checkbox.Location = New System.Drawing.Point(52, 153)
        Me.CCN_checkbox.Name = "CCN_checkbox"
        Me.CCN_checkbox.Size = New System.Drawing.Size(123, 17)
        Me.CCN_checkbox.TabIndex = 1
        Me.CCN_checkbox.Text = "Credit Card Numbers"
        Me.CCN_checkbox.UseVisualStyleBackColor = True
        '
        'SSN_checkbox
        '
        Me.SSN_checkbox.AutoSize = True
        Me.SSN_checkbox.Location = New System.Drawing.Point(52, 101)
        Me.SSN_checkbox.Name = "SSN_checkbox"
        Me.SSN_checkbox.Size = New System.Drawing.Size(159, 17)
        Me.SSN_checkbox.TabIndex = 0
        Me.SSN_checkbox.Text = "US Social Security Numbers"
        Me.SSN_checkbox.UseVisualStyleBackColor = True
        '
        'IntermediateStep2
        '
        Me.IntermediateStep2.BindingImage = CType(resources.GetObject("IntermediateStep2.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep2.Controls.Add(Me.chk_ScanRecursive)
        Me.IntermediateStep2.Controls.Add(Me.Label2)
        Me.IntermediateStep2.Controls.Add(Me.chk_ScanAllLocal)
        Me.IntermediateStep2.Controls.Add(Me.lbl_ProfileScan_Desc)
        Me.IntermediateStep2.Controls.Add(Me.select_startdir)
        Me.IntermediateStep2.Controls.Add(Me.new_startdir)
        Me.IntermediateStep2.Controls.Add(Me.scan_other_startdir)
        Me.IntermediateStep2.Controls.Add(Me.default_startdir)
        Me.IntermediateStep2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep2.Name = "IntermediateStep2"
        Me.IntermediateStep2.Subtitle = "Spider will begin its search in this directory and search all subdirectories."
        Me.IntermediateStep2.Title = "Select a Starting Location"
        '
        'chk_ScanRecursive
        '
        Me.chk_ScanRecursive.AutoSize = True
        Me.chk_ScanRecursive.Enabled = False
        Me.chk_ScanRecursive.Location = New System.Drawing.Point(227, 264)
        Me.chk_ScanRecursive.Name = "chk_ScanRecursive"
        Me.chk_ScanRecursive.Size = New System.Drawing.Size(160, 17)
        Me.chk_ScanRecursive.TabIndex = 7
        Me.chk_ScanRecursive.Text = "Scan Sub-folders recursively"
        Me.chk_ScanRecursive.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(93, 181)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(262, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Scans all the hard drives connected to your computer." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'chk_ScanAllLocal
        '
        Me.chk_ScanAllLocal.AutoSize = True
        Me.chk_ScanAllLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ScanAllLocal.Location = New System.Drawing.Point(62, 156)
        Me.chk_ScanAllLocal.Name = "chk_ScanAllLocal"
        Me.chk_ScanAllLocal.Size = New System.Drawing.Size(181, 22)
        Me.chk_ScanAllLocal.TabIndex = 5
        Me.chk_ScanAllLocal.TabStop = True
        Me.chk_ScanAllLocal.Text = "Scan All Local Disks"
        Me.chk_ScanAllLocal.UseVisualStyleBackColor = True
        '
        'lbl_ProfileScan_Desc
        '
        Me.lbl_ProfileScan_Desc.AutoSize = True
        Me.lbl_ProfileScan_Desc.Location = New System.Drawing.Point(93, 124)
        Me.lbl_ProfileScan_Desc.Name = "lbl_ProfileScan_Desc"
        Me.lbl_ProfileScan_Desc.Size = New System.Drawing.Size(370, 13)
        Me.lbl_ProfileScan_Desc.TabIndex = 4
        Me.lbl_ProfileScan_Desc.Text = "Scans your entire profile directory, including My Documents, My Pictures, etc."
        '
        'select_startdir
        '
        Me.select_startdir.Location = New System.Drawing.Point(415, 236)
        Me.select_startdir.Name = "select_startdir"
        Me.select_startdir.Size = New System.Drawing.Size(75, 23)
        Me.select_startdir.TabIndex = 3
        Me.select_startdir.Text = "Browse"
        Me.select_startdir.UseVisualStyleBackColor = True
        '
        'new_startdir
        '
        Me.new_startdir.Location = New System.Drawing.Point(92, 238)
        Me.new_startdir.Name = "new_startdir"
        Me.new_startdir.Size = New System.Drawing.Size(295, 20)
        Me.new_startdir.TabIndex = 2
        '
        'scan_other_startdir
        '
        Me.scan_other_startdir.AutoSize = True
        Me.scan_other_startdir.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.scan_other_startdir.Location = New System.Drawing.Point(62, 213)
        Me.scan_other_startdir.Name = "scan_other_startdir"
        Me.scan_other_startdir.Size = New System.Drawing.Size(254, 22)
        Me.scan_other_startdir.TabIndex = 1
        Me.scan_other_startdir.TabStop = True
        Me.scan_other_startdir.Text = "Scan Just a Specific Directory"
        Me.scan_other_startdir.UseVisualStyleBackColor = True
        '
        'default_startdir
        '
        Me.default_startdir.AutoSize = True
        Me.default_startdir.Checked = True
        Me.default_startdir.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.default_startdir.Location = New System.Drawing.Point(62, 99)
        Me.default_startdir.Name = "default_startdir"
        Me.default_startdir.Size = New System.Drawing.Size(259, 22)
        Me.default_startdir.TabIndex = 0
        Me.default_startdir.TabStop = True
        Me.default_startdir.Text = "Scan Profile Directory (default)"
        Me.default_startdir.UseVisualStyleBackColor = True
        '
        'IntermediateStep3
        '
        Me.IntermediateStep3.BindingImage = CType(resources.GetObject("IntermediateStep3.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep3.Controls.Add(Me.lbl_ScanAll_Desc)
        Me.IntermediateStep3.Controls.Add(Me.lnk_ScanAll_Desc)
        Me.IntermediateStep3.Controls.Add(Me.radio_ScanSome)
        Me.IntermediateStep3.Controls.Add(Me.radio_ScanAll)
        Me.IntermediateStep3.Controls.Add(Me.grp_ScanSome)
        Me.IntermediateStep3.Controls.Add(Me.chk_ScanAll_OLD)
        Me.IntermediateStep3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep3.Name = "IntermediateStep3"
        Me.IntermediateStep3.Subtitle = "Select the file types to search during this scan."
        Me.IntermediateStep3.Title = "File Types to Search"
        '
        'lbl_ScanAll_Desc
        '
        Me.lbl_ScanAll_Desc.AutoSize = True
        Me.lbl_ScanAll_Desc.Location = New System.Drawing.Point(64, 258)
        Me.lbl_ScanAll_Desc.Name = "lbl_ScanAll_Desc"
        Me.lbl_ScanAll_Desc.Size = New System.Drawing.Size(233, 13)
        Me.lbl_ScanAll_Desc.TabIndex = 10
        Me.lbl_ScanAll_Desc.Text = "To see/modify which filetypes are skipped, click"
        '
        'lnk_ScanAll_Desc
        '
        Me.lnk_ScanAll_Desc.AutoSize = True
        Me.lnk_ScanAll_Desc.Location = New System.Drawing.Point(296, 258)
        Me.lnk_ScanAll_Desc.Name = "lnk_ScanAll_Desc"
        Me.lnk_ScanAll_Desc.Size = New System.Drawing.Size(28, 13)
        Me.lnk_ScanAll_Desc.TabIndex = 9
        Me.lnk_ScanAll_Desc.TabStop = True
        Me.lnk_ScanAll_Desc.Text = "here"
        '
        'radio_ScanSome
        '
        Me.radio_ScanSome.AutoSize = True
        Me.radio_ScanSome.Checked = True
        Me.radio_ScanSome.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radio_ScanSome.Location = New System.Drawing.Point(34, 76)
        Me.radio_ScanSome.Name = "radio_ScanSome"
        Me.radio_ScanSome.Size = New System.Drawing.Size(199, 20)
        Me.radio_ScanSome.TabIndex = 8
        Me.radio_ScanSome.TabStop = True
        Me.radio_ScanSome.Text = "Scan only these filetypes"
        Me.radio_ScanSome.UseVisualStyleBackColor = True
        '
        'radio_ScanAll
        '
        Me.radio_ScanAll.AutoSize = True
        Me.radio_ScanAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radio_ScanAll.Location = New System.Drawing.Point(34, 235)
        Me.radio_ScanAll.Name = "radio_ScanAll"
        Me.radio_ScanAll.Size = New System.Drawing.Size(372, 20)
        Me.radio_ScanAll.TabIndex = 6
        Me.radio_ScanAll.Text = "Scan all filetypes (except those explicitly skipped)"
        Me.radio_ScanAll.UseVisualStyleBackColor = True
        '
        'grp_ScanSome
        '
        Me.grp_ScanSome.Controls.Add(Me.compressed_files)
        Me.grp_ScanSome.Controls.Add(Me.pdf_file_type)
        Me.grp_ScanSome.Controls.Add(Me.mailbox_files)
        Me.grp_ScanSome.Controls.Add(Me.file_type_office)
        Me.grp_ScanSome.Location = New System.Drawing.Point(52, 99)
        Me.grp_ScanSome.Name = "grp_ScanSome"
        Me.grp_ScanSome.Size = New System.Drawing.Size(449, 124)
        Me.grp_ScanSome.TabIndex = 5
        Me.grp_ScanSome.TabStop = False
        '
        'compressed_files
        '
        Me.compressed_files.AutoSize = True
        Me.compressed_files.Location = New System.Drawing.Point(15, 87)
        Me.compressed_files.Name = "compressed_files"
        Me.compressed_files.Size = New System.Drawing.Size(257, 17)
        Me.compressed_files.TabIndex = 7
        Me.compressed_files.Text = "Compressed Archives (ZIP files, GZIP, BZIP, etc)"
        Me.compressed_files.UseVisualStyleBackColor = True
        '
        'pdf_file_type
        '
        Me.pdf_file_type.AutoSize = True
        Me.pdf_file_type.Location = New System.Drawing.Point(15, 64)
        Me.pdf_file_type.Name = "pdf_file_type"
        Me.pdf_file_type.Size = New System.Drawing.Size(81, 17)
        Me.pdf_file_type.TabIndex = 6
        Me.pdf_file_type.Text = "Adobe PDF"
        Me.pdf_file_type.UseVisualStyleBackColor = True
        '
        'mailbox_files
        '
        Me.mailbox_files.AutoSize = True
        Me.mailbox_files.Location = New System.Drawing.Point(15, 41)
        Me.mailbox_files.Name = "mailbox_files"
        Me.mailbox_files.Size = New System.Drawing.Size(316, 17)
        Me.mailbox_files.TabIndex = 5
        Me.mailbox_files.Text = "Mailboxes (.mbx, .mbox, and Mozilla Thunderbird mailbox files)"
        Me.mailbox_files.UseVisualStyleBackColor = True
        '
        'file_type_office
        '
        Me.file_type_office.AutoSize = True
        Me.file_type_office.Location = New System.Drawing.Point(15, 18)
        Me.file_type_office.Name = "file_type_office"
        Me.file_type_office.Size = New System.Drawing.Size(335, 17)
        Me.file_type_office.TabIndex = 4
        Me.file_type_office.Text = "Common Office Files (xls, doc, mdb, rtf, etc, including Office 2007)"
        Me.file_type_office.UseVisualStyleBackColor = True
        '
        'chk_ScanAll_OLD
        '
        Me.chk_ScanAll_OLD.AutoSize = True
        Me.chk_ScanAll_OLD.Location = New System.Drawing.Point(244, 70)
        Me.chk_ScanAll_OLD.Name = "chk_ScanAll_OLD"
        Me.chk_ScanAll_OLD.Size = New System.Drawing.Size(257, 17)
        Me.chk_ScanAll_OLD.TabIndex = 4
        Me.chk_ScanAll_OLD.Text = "Scan all filetypes (except those explicitly skipped)"
        Me.chk_ScanAll_OLD.UseVisualStyleBackColor = True
        Me.chk_ScanAll_OLD.Visible = False
        '
        'IntermediateStep4
        '
        Me.IntermediateStep4.BindingImage = CType(resources.GetObject("IntermediateStep4.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep4.Controls.Add(Me.GroupBox1)
        Me.IntermediateStep4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep4.Name = "IntermediateStep4"
        Me.IntermediateStep4.Subtitle = "Decide what method you will use to encrypt your scan results."
        Me.IntermediateStep4.Title = "Choose How to Encrypt Your Scan"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.radio_Encrypt_Password)
        Me.GroupBox1.Controls.Add(Me.radio_Encrypt_CustomKeyfile)
        Me.GroupBox1.Controls.Add(Me.radio_Encrypt_DefaultKeyfile)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(9, 66)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(516, 317)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Encrypt Scan Results With:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(28, 261)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(487, 49)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Using a password can be the most secure way to encrypt your results." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "However, if you forget your password, you will not be able to decry" & _
            "pt the results."
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(29, 186)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(487, 49)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Choosing a custom keyfile helps protect against another party decrypting your res" & _
            "ults." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Howev" & _
            "er, if you forget the location of the keyfile, you will not be able to decrypt t" & _
            "he results."
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(27, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(487, 116)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = resources.GetString("Label4.Text")
        '
        'radio_Encrypt_Password
        '
        Me.radio_Encrypt_Password.AutoSize = True
        Me.radio_Encrypt_Password.Location = New System.Drawing.Point(11, 238)
        Me.radio_Encrypt_Password.Name = "radio_Encrypt_Password"
        Me.radio_Encrypt_Password.Size = New System.Drawing.Size(238, 20)
        Me.radio_Encrypt_Password.TabIndex = 2
        Me.radio_Encrypt_Password.Text = "Password (asked at scan time)"
        Me.radio_Encrypt_Password.UseVisualStyleBackColor = True
        '
        'radio_Encrypt_CustomKeyfile
        '
        Me.radio_Encrypt_CustomKeyfile.AutoSize = True
        Me.radio_Encrypt_CustomKeyfile.Location = New System.Drawing.Point(11, 163)
        Me.radio_Encrypt_CustomKeyfile.Name = "radio_Encrypt_CustomKeyfile"
        Me.radio_Encrypt_CustomKeyfile.Size = New System.Drawing.Size(271, 20)
        Me.radio_Encrypt_CustomKeyfile.TabIndex = 1
        Me.radio_Encrypt_CustomKeyfile.Text = "Custom keyfile (asked at scan time)"
        Me.radio_Encrypt_CustomKeyfile.UseVisualStyleBackColor = True
        '
        'radio_Encrypt_DefaultKeyfile
        '
        Me.radio_Encrypt_DefaultKeyfile.AutoSize = True
        Me.radio_Encrypt_DefaultKeyfile.Checked = True
        Me.radio_Encrypt_DefaultKeyfile.Location = New System.Drawing.Point(11, 19)
        Me.radio_Encrypt_DefaultKeyfile.Name = "radio_Encrypt_DefaultKeyfile"
        Me.radio_Encrypt_DefaultKeyfile.Size = New System.Drawing.Size(125, 20)
        Me.radio_Encrypt_DefaultKeyfile.TabIndex = 0
        Me.radio_Encrypt_DefaultKeyfile.TabStop = True
        Me.radio_Encrypt_DefaultKeyfile.Text = "Default keyfile"
        Me.radio_Encrypt_DefaultKeyfile.UseVisualStyleBackColor = True
        '
        'FinishStep1
        '
        Me.FinishStep1.BindingImage = CType(resources.GetObject("FinishStep1.BindingImage"), System.Drawing.Image)
        Me.FinishStep1.Controls.Add(Me.Label1)
        Me.FinishStep1.Controls.Add(Me.chk_WriteToCurrent)
        Me.FinishStep1.Name = "FinishStep1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(482, 90)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Almost done!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Cli" & _
            "ck Finish to close this Wizard and begin the scan." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The re" & _
            "sults will be displayed in the next screen as they become available."
        '
        'chk_WriteToCurrent
        '
        Me.chk_WriteToCurrent.AutoSize = True
        Me.chk_WriteToCurrent.Location = New System.Drawing.Point(24, 322)
        Me.chk_WriteToCurrent.Name = "chk_WriteToCurrent"
        Me.chk_WriteToCurrent.Size = New System.Drawing.Size(180, 17)
        Me.chk_WriteToCurrent.TabIndex = 0
        Me.chk_WriteToCurrent.Text = "Make these your current settings"
        Me.chk_WriteToCurrent.UseVisualStyleBackColor = True
        '
        'Wizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(548, 450)
        Me.Controls.Add(Me.WizardControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Wizard"
        Me.Text = "Scan Assistant"
        Me.IntermediateStep1.ResumeLayout(False)
        Me.IntermediateStep1.PerformLayout()
        Me.IntermediateStep2.ResumeLayout(False)
        Me.IntermediateStep2.PerformLayout()
        Me.IntermediateStep3.ResumeLayout(False)
        Me.IntermediateStep3.PerformLayout()
        Me.grp_ScanSome.ResumeLayout(False)
        Me.grp_ScanSome.PerformLayout()
        Me.IntermediateStep4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.FinishStep1.ResumeLayout(False)
        Me.FinishStep1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WizardControl1 As WizardBase.WizardControl
    Friend WithEvents StartStep1 As WizardBase.StartStep
    Friend WithEvents IntermediateStep1 As WizardBase.IntermediateStep
    Friend WithEvents FinishStep1 As WizardBase.FinishStep
    Friend WithEvents IntermediateStep2 As WizardBase.IntermediateStep
    Friend WithEvents IntermediateStep3 As WizardBase.IntermediateStep
    Friend WithEvents SSN_checkbox As System.Windows.Forms.CheckBox
    Friend WithEvents SIN_checkbox As System.Windows.Forms.CheckBox
    Friend WithEvents CCN_checkbox As System.Windows.Forms.CheckBox
    Friend WithEvents scan_other_startdir As System.Windows.Forms.RadioButton
    Friend WithEvents default_startdir As System.Windows.Forms.RadioButton
    Friend WithEvents select_startdir As System.Windows.Forms.Button
    Friend WithEvents new_startdir As System.Windows.Forms.TextBox
    Friend WithEvents chk_ScanAll_OLD As System.Windows.Forms.CheckBox
    Friend WithEvents chk_WriteToCurrent As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_ProfileScan_Desc As System.Windows.Forms.Label
    Friend WithEvents radio_ScanAll As System.Windows.Forms.RadioButton
    Friend WithEvents grp_ScanSome As System.Windows.Forms.GroupBox
    Friend WithEvents compressed_files As System.Windows.Forms.CheckBox
    Friend WithEvents pdf_file_type As System.Windows.Forms.CheckBox
    Friend WithEvents mailbox_files As System.Windows.Forms.CheckBox
    Friend WithEvents file_type_office As System.Windows.Forms.CheckBox
    Friend WithEvents radio_ScanSome As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_ScanAll_Desc As System.Windows.Forms.Label
    Friend WithEvents lnk_ScanAll_Desc As System.Windows.Forms.LinkLabel
    Friend WithEvents chk_ScanAllLocal As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chk_ScanRecursive As System.Windows.Forms.CheckBox
    Friend WithEvents IntermediateStep4 As WizardBase.IntermediateStep
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents radio_Encrypt_Password As System.Windows.Forms.RadioButton
    Friend WithEvents radio_Encrypt_CustomKeyfile As System.Windows.Forms.RadioButton
    Friend WithEvents radio_Encrypt_DefaultKeyfile As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NINO_checkbox As System.Windows.Forms.CheckBox
End Class
