<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportReport))
        Me.ReportWizard = New WizardBase.WizardControl()
        Me.StartStep1 = New WizardBase.StartStep()
        Me.IntermediateStep1 = New WizardBase.IntermediateStep()
        Me.report_type_hit = New System.Windows.Forms.RadioButton()
        Me.report_type_activity = New System.Windows.Forms.RadioButton()
        Me.report_type_scan = New System.Windows.Forms.RadioButton()
        Me.IntermediateStep2 = New WizardBase.IntermediateStep()
        Me.lbl_InvalidSourceFiles = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.source_file_select_button = New System.Windows.Forms.Button()
        Me.source_file_select = New System.Windows.Forms.TextBox()
        Me.IntermediateStep3 = New WizardBase.IntermediateStep()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dest_file_select_button = New System.Windows.Forms.Button()
        Me.dest_file_select = New System.Windows.Forms.TextBox()
        Me.IntermediateStep4 = New WizardBase.IntermediateStep()
        Me.hitaction_check = New System.Windows.Forms.CheckBox()
        Me.hit_observe_check = New System.Windows.Forms.CheckBox()
        Me.hit_context_check = New System.Windows.Forms.CheckBox()
        Me.hit_loc_check = New System.Windows.Forms.CheckBox()
        Me.hitstring_check = New System.Windows.Forms.CheckBox()
        Me.filemeta_check = New System.Windows.Forms.CheckBox()
        Me.totm_check = New System.Windows.Forms.CheckBox()
        Me.timestamp_check = New System.Windows.Forms.CheckBox()
        Me.hittype_check = New System.Windows.Forms.CheckBox()
        Me.filename_check = New System.Windows.Forms.CheckBox()
        Me.IntermediateStep5 = New WizardBase.IntermediateStep()
        Me.work_metrics_report = New System.Windows.Forms.CheckBox()
        Me.hit_metrics_report = New System.Windows.Forms.CheckBox()
        Me.hostnames_reporting_check = New System.Windows.Forms.CheckBox()
        Me.FinishStep1 = New WizardBase.FinishStep()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.IntermediateStep1.SuspendLayout()
        Me.IntermediateStep2.SuspendLayout()
        Me.IntermediateStep3.SuspendLayout()
        Me.IntermediateStep4.SuspendLayout()
        Me.IntermediateStep5.SuspendLayout()
        Me.FinishStep1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReportWizard
        '
        Me.ReportWizard.BackButtonEnabled = True
        Me.ReportWizard.BackButtonVisible = True
        Me.ReportWizard.CancelButtonEnabled = True
        Me.ReportWizard.CancelButtonVisible = True
        Me.ReportWizard.EulaButtonEnabled = False
        Me.ReportWizard.EulaButtonText = "eula"
        Me.ReportWizard.EulaButtonVisible = False
        Me.ReportWizard.HelpButtonEnabled = False
        Me.ReportWizard.HelpButtonVisible = False
        Me.ReportWizard.Location = New System.Drawing.Point(1, 1)
        Me.ReportWizard.Name = "ReportWizard"
        Me.ReportWizard.NextButtonEnabled = True
        Me.ReportWizard.NextButtonVisible = True
        Me.ReportWizard.Size = New System.Drawing.Size(534, 403)
        Me.ReportWizard.WizardSteps.AddRange(New WizardBase.WizardStep() {Me.StartStep1, Me.IntermediateStep1, Me.IntermediateStep2, Me.IntermediateStep3, Me.IntermediateStep4, Me.IntermediateStep5, Me.FinishStep1})
        '
        'StartStep1
        '
        Me.StartStep1.BindingImage = CType(resources.GetObject("StartStep1.BindingImage"), System.Drawing.Image)
        Me.StartStep1.Icon = CType(resources.GetObject("StartStep1.Icon"), System.Drawing.Image)
        Me.StartStep1.Name = "StartStep1"
        Me.StartStep1.Subtitle = "This generates CSV log files from one or more Spider scan databases."
        Me.StartStep1.SubtitleAppearence = CType(resources.GetObject("StartStep1.SubtitleAppearence"), WizardBase.TextAppearence)
        Me.StartStep1.Title = "Generate a CSV Report"
        Me.StartStep1.TitleAppearence = CType(resources.GetObject("StartStep1.TitleAppearence"), WizardBase.TextAppearence)
        '
        'IntermediateStep1
        '
        Me.IntermediateStep1.BindingImage = CType(resources.GetObject("IntermediateStep1.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep1.Controls.Add(Me.report_type_hit)
        Me.IntermediateStep1.Controls.Add(Me.report_type_activity)
        Me.IntermediateStep1.Controls.Add(Me.report_type_scan)
        Me.IntermediateStep1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep1.Name = "IntermediateStep1"
        Me.IntermediateStep1.Subtitle = "Select a Report Type."
        Me.IntermediateStep1.Title = "Report Type"
        '
        'report_type_hit
        '
        Me.report_type_hit.AutoSize = True
        Me.report_type_hit.Location = New System.Drawing.Point(77, 168)
        Me.report_type_hit.Name = "report_type_hit"
        Me.report_type_hit.Size = New System.Drawing.Size(307, 17)
        Me.report_type_hit.TabIndex = 2
        Me.report_type_hit.TabStop = True
        Me.report_type_hit.Text = "Generate a list of HITS found (hit, hit type, context, location)"
        Me.report_type_hit.UseVisualStyleBackColor = True
        '
        'report_type_activity
        '
        Me.report_type_activity.Location = New System.Drawing.Point(77, 205)
        Me.report_type_activity.Name = "report_type_activity"
        Me.report_type_activity.Size = New System.Drawing.Size(365, 17)
        Me.report_type_activity.TabIndex = 1
        Me.report_type_activity.Text = "Generate a human-readable REPORT of scan activity by scan-file"
        Me.report_type_activity.UseVisualStyleBackColor = True
        Me.report_type_activity.Visible = False
        '
        'report_type_scan
        '
        Me.report_type_scan.AutoSize = True
        Me.report_type_scan.Checked = True
        Me.report_type_scan.Location = New System.Drawing.Point(77, 131)
        Me.report_type_scan.Name = "report_type_scan"
        Me.report_type_scan.Size = New System.Drawing.Size(368, 17)
        Me.report_type_scan.TabIndex = 0
        Me.report_type_scan.TabStop = True
        Me.report_type_scan.Text = "Generate a PER-FILE summary of scan findings (filenames, total hits, etc)"
        Me.report_type_scan.UseVisualStyleBackColor = True
        '
        'IntermediateStep2
        '
        Me.IntermediateStep2.BindingImage = CType(resources.GetObject("IntermediateStep2.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep2.Controls.Add(Me.lbl_InvalidSourceFiles)
        Me.IntermediateStep2.Controls.Add(Me.RadioButton2)
        Me.IntermediateStep2.Controls.Add(Me.RadioButton1)
        Me.IntermediateStep2.Controls.Add(Me.source_file_select_button)
        Me.IntermediateStep2.Controls.Add(Me.source_file_select)
        Me.IntermediateStep2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep2.Name = "IntermediateStep2"
        Me.IntermediateStep2.Subtitle = "Select Spider scans on which to report."
        Me.IntermediateStep2.Title = "Select Scan."
        '
        'lbl_InvalidSourceFiles
        '
        Me.lbl_InvalidSourceFiles.Location = New System.Drawing.Point(66, 179)
        Me.lbl_InvalidSourceFiles.Name = "lbl_InvalidSourceFiles"
        Me.lbl_InvalidSourceFiles.Size = New System.Drawing.Size(424, 171)
        Me.lbl_InvalidSourceFiles.TabIndex = 4
        Me.lbl_InvalidSourceFiles.Text = "Label6"
        Me.lbl_InvalidSourceFiles.Visible = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(45, 129)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(155, 17)
        Me.RadioButton2.TabIndex = 3
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Export Saved Scan Results"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(45, 94)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(158, 17)
        Me.RadioButton1.TabIndex = 2
        Me.RadioButton1.Text = "Export Current Scan Results"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'source_file_select_button
        '
        Me.source_file_select_button.Enabled = False
        Me.source_file_select_button.Location = New System.Drawing.Point(415, 149)
        Me.source_file_select_button.Name = "source_file_select_button"
        Me.source_file_select_button.Size = New System.Drawing.Size(75, 23)
        Me.source_file_select_button.TabIndex = 1
        Me.source_file_select_button.Text = "Select ..."
        Me.source_file_select_button.UseVisualStyleBackColor = True
        '
        'source_file_select
        '
        Me.source_file_select.Enabled = False
        Me.source_file_select.Location = New System.Drawing.Point(66, 152)
        Me.source_file_select.Name = "source_file_select"
        Me.source_file_select.Size = New System.Drawing.Size(343, 20)
        Me.source_file_select.TabIndex = 0
        '
        'IntermediateStep3
        '
        Me.IntermediateStep3.BindingImage = CType(resources.GetObject("IntermediateStep3.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep3.Controls.Add(Me.Label1)
        Me.IntermediateStep3.Controls.Add(Me.dest_file_select_button)
        Me.IntermediateStep3.Controls.Add(Me.dest_file_select)
        Me.IntermediateStep3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep3.Name = "IntermediateStep3"
        Me.IntermediateStep3.Subtitle = "Select the file to which to save the report."
        Me.IntermediateStep3.Title = "Select an Output File"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 135)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(129, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Export the scan results to:"
        '
        'dest_file_select_button
        '
        Me.dest_file_select_button.Location = New System.Drawing.Point(388, 156)
        Me.dest_file_select_button.Name = "dest_file_select_button"
        Me.dest_file_select_button.Size = New System.Drawing.Size(75, 23)
        Me.dest_file_select_button.TabIndex = 1
        Me.dest_file_select_button.Text = "Select ..."
        Me.dest_file_select_button.UseVisualStyleBackColor = True
        '
        'dest_file_select
        '
        Me.dest_file_select.Location = New System.Drawing.Point(18, 159)
        Me.dest_file_select.Name = "dest_file_select"
        Me.dest_file_select.Size = New System.Drawing.Size(338, 20)
        Me.dest_file_select.TabIndex = 0
        '
        'IntermediateStep4
        '
        Me.IntermediateStep4.BindingImage = CType(resources.GetObject("IntermediateStep4.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep4.Controls.Add(Me.hitaction_check)
        Me.IntermediateStep4.Controls.Add(Me.hit_observe_check)
        Me.IntermediateStep4.Controls.Add(Me.hit_context_check)
        Me.IntermediateStep4.Controls.Add(Me.hit_loc_check)
        Me.IntermediateStep4.Controls.Add(Me.hitstring_check)
        Me.IntermediateStep4.Controls.Add(Me.filemeta_check)
        Me.IntermediateStep4.Controls.Add(Me.totm_check)
        Me.IntermediateStep4.Controls.Add(Me.timestamp_check)
        Me.IntermediateStep4.Controls.Add(Me.hittype_check)
        Me.IntermediateStep4.Controls.Add(Me.filename_check)
        Me.IntermediateStep4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep4.Name = "IntermediateStep4"
        Me.IntermediateStep4.Subtitle = "Choose the file and hit attributes you want in the report."
        Me.IntermediateStep4.Title = "Select Report Elements"
        '
        'hitaction_check
        '
        Me.hitaction_check.AutoSize = True
        Me.hitaction_check.Location = New System.Drawing.Point(138, 217)
        Me.hitaction_check.Name = "hitaction_check"
        Me.hitaction_check.Size = New System.Drawing.Size(303, 17)
        Me.hitaction_check.TabIndex = 9
        Me.hitaction_check.Text = "Type of action taken (ex: ""false positive"", ""redacted"", etc.)"
        Me.hitaction_check.UseVisualStyleBackColor = True
        '
        'hit_observe_check
        '
        Me.hit_observe_check.AutoSize = True
        Me.hit_observe_check.Location = New System.Drawing.Point(138, 325)
        Me.hit_observe_check.Name = "hit_observe_check"
        Me.hit_observe_check.Size = New System.Drawing.Size(138, 17)
        Me.hit_observe_check.TabIndex = 8
        Me.hit_observe_check.Text = "When hit was observed"
        Me.hit_observe_check.UseVisualStyleBackColor = True
        Me.hit_observe_check.Visible = False
        '
        'hit_context_check
        '
        Me.hit_context_check.AutoSize = True
        Me.hit_context_check.Location = New System.Drawing.Point(138, 298)
        Me.hit_context_check.Name = "hit_context_check"
        Me.hit_context_check.Size = New System.Drawing.Size(268, 17)
        Me.hit_context_check.TabIndex = 7
        Me.hit_context_check.Text = "Context around hit (the hit itself is redacted with X's)"
        Me.hit_context_check.UseVisualStyleBackColor = True
        Me.hit_context_check.Visible = False
        '
        'hit_loc_check
        '
        Me.hit_loc_check.AutoSize = True
        Me.hit_loc_check.Location = New System.Drawing.Point(138, 271)
        Me.hit_loc_check.Name = "hit_loc_check"
        Me.hit_loc_check.Size = New System.Drawing.Size(139, 17)
        Me.hit_loc_check.TabIndex = 6
        Me.hit_loc_check.Text = "Location of hit within file"
        Me.hit_loc_check.UseVisualStyleBackColor = True
        Me.hit_loc_check.Visible = False
        '
        'hitstring_check
        '
        Me.hitstring_check.AutoSize = True
        Me.hitstring_check.Location = New System.Drawing.Point(138, 244)
        Me.hitstring_check.Name = "hitstring_check"
        Me.hitstring_check.Size = New System.Drawing.Size(200, 17)
        Me.hitstring_check.TabIndex = 5
        Me.hitstring_check.Text = "Actual hit string (NOT recommended)"
        Me.hitstring_check.UseVisualStyleBackColor = True
        Me.hitstring_check.Visible = False
        '
        'filemeta_check
        '
        Me.filemeta_check.AutoSize = True
        Me.filemeta_check.Location = New System.Drawing.Point(138, 163)
        Me.filemeta_check.Name = "filemeta_check"
        Me.filemeta_check.Size = New System.Drawing.Size(169, 17)
        Me.filemeta_check.TabIndex = 4
        Me.filemeta_check.Text = "File size and SHA1 hash of file"
        Me.filemeta_check.UseVisualStyleBackColor = True
        '
        'totm_check
        '
        Me.totm_check.AutoSize = True
        Me.totm_check.Location = New System.Drawing.Point(138, 190)
        Me.totm_check.Name = "totm_check"
        Me.totm_check.Size = New System.Drawing.Size(239, 17)
        Me.totm_check.TabIndex = 3
        Me.totm_check.Text = "A count of total matches of all types in the file"
        Me.totm_check.UseVisualStyleBackColor = True
        '
        'timestamp_check
        '
        Me.timestamp_check.AutoSize = True
        Me.timestamp_check.Location = New System.Drawing.Point(138, 136)
        Me.timestamp_check.Name = "timestamp_check"
        Me.timestamp_check.Size = New System.Drawing.Size(226, 17)
        Me.timestamp_check.TabIndex = 2
        Me.timestamp_check.Text = "File modified, accessed, and created times"
        Me.timestamp_check.UseVisualStyleBackColor = True
        '
        'hittype_check
        '
        Me.hittype_check.AutoSize = True
        Me.hittype_check.Checked = True
        Me.hittype_check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.hittype_check.Location = New System.Drawing.Point(138, 109)
        Me.hittype_check.Name = "hittype_check"
        Me.hittype_check.Size = New System.Drawing.Size(156, 17)
        Me.hittype_check.TabIndex = 1
        Me.hittype_check.Text = "Type of hit (SSN, CCN, etc)"
        Me.hittype_check.UseVisualStyleBackColor = True
        '
        'filename_check
        '
        Me.filename_check.AutoSize = True
        Me.filename_check.Checked = True
        Me.filename_check.CheckState = System.Windows.Forms.CheckState.Checked
        Me.filename_check.Location = New System.Drawing.Point(138, 82)
        Me.filename_check.Name = "filename_check"
        Me.filename_check.Size = New System.Drawing.Size(289, 17)
        Me.filename_check.TabIndex = 0
        Me.filename_check.Text = "File Name (w/hostname if results are from multiple hosts)"
        Me.filename_check.UseVisualStyleBackColor = True
        '
        'IntermediateStep5
        '
        Me.IntermediateStep5.BindingImage = CType(resources.GetObject("IntermediateStep5.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep5.Controls.Add(Me.work_metrics_report)
        Me.IntermediateStep5.Controls.Add(Me.hit_metrics_report)
        Me.IntermediateStep5.Controls.Add(Me.hostnames_reporting_check)
        Me.IntermediateStep5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep5.Name = "IntermediateStep5"
        Me.IntermediateStep5.Subtitle = "Choose the activity data you want in the report."
        Me.IntermediateStep5.Title = "Select report elements."
        '
        'work_metrics_report
        '
        Me.work_metrics_report.AutoSize = True
        Me.work_metrics_report.Location = New System.Drawing.Point(44, 177)
        Me.work_metrics_report.Name = "work_metrics_report"
        Me.work_metrics_report.Size = New System.Drawing.Size(447, 17)
        Me.work_metrics_report.TabIndex = 4
        Me.work_metrics_report.Text = "Remediation metrics including files deleted, moved, redacted, or flagged as false" & _
            " positives"
        Me.work_metrics_report.UseVisualStyleBackColor = True
        '
        'hit_metrics_report
        '
        Me.hit_metrics_report.AutoSize = True
        Me.hit_metrics_report.Location = New System.Drawing.Point(44, 136)
        Me.hit_metrics_report.Name = "hit_metrics_report"
        Me.hit_metrics_report.Size = New System.Drawing.Size(233, 17)
        Me.hit_metrics_report.TabIndex = 3
        Me.hit_metrics_report.Text = "Hit metrics including number and type of hits"
        Me.hit_metrics_report.UseVisualStyleBackColor = True
        '
        'hostnames_reporting_check
        '
        Me.hostnames_reporting_check.AutoSize = True
        Me.hostnames_reporting_check.Location = New System.Drawing.Point(44, 96)
        Me.hostnames_reporting_check.Name = "hostnames_reporting_check"
        Me.hostnames_reporting_check.Size = New System.Drawing.Size(233, 17)
        Me.hostnames_reporting_check.TabIndex = 1
        Me.hostnames_reporting_check.Text = "List of machines and users supplying reports"
        Me.hostnames_reporting_check.UseVisualStyleBackColor = True
        '
        'FinishStep1
        '
        Me.FinishStep1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.FinishStep1.BindingImage = CType(resources.GetObject("FinishStep1.BindingImage"), System.Drawing.Image)
        Me.FinishStep1.Controls.Add(Me.Label5)
        Me.FinishStep1.Controls.Add(Me.Label4)
        Me.FinishStep1.Controls.Add(Me.Label3)
        Me.FinishStep1.Controls.Add(Me.Label2)
        Me.FinishStep1.Name = "FinishStep1"
        Me.FinishStep1.Pair = CType(resources.GetObject("FinishStep1.Pair"), WizardBase.ColorPair)
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(520, 126)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = resources.GetString("Label5.Text")
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(203, 309)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(137, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "or BACK to change settings"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(208, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(119, 25)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "WARNING"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(183, 281)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(177, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Click FINISH to begin export."
        '
        'ExportReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(538, 405)
        Me.ControlBox = False
        Me.Controls.Add(Me.ReportWizard)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExportReport"
        Me.Text = "Export Report"
        Me.IntermediateStep1.ResumeLayout(False)
        Me.IntermediateStep1.PerformLayout()
        Me.IntermediateStep2.ResumeLayout(False)
        Me.IntermediateStep2.PerformLayout()
        Me.IntermediateStep3.ResumeLayout(False)
        Me.IntermediateStep3.PerformLayout()
        Me.IntermediateStep4.ResumeLayout(False)
        Me.IntermediateStep4.PerformLayout()
        Me.IntermediateStep5.ResumeLayout(False)
        Me.IntermediateStep5.PerformLayout()
        Me.FinishStep1.ResumeLayout(False)
        Me.FinishStep1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ReportWizard As WizardBase.WizardControl
    Friend WithEvents StartStep1 As WizardBase.StartStep
    Friend WithEvents IntermediateStep1 As WizardBase.IntermediateStep
    Friend WithEvents FinishStep1 As WizardBase.FinishStep
    Friend WithEvents IntermediateStep2 As WizardBase.IntermediateStep
    Friend WithEvents IntermediateStep3 As WizardBase.IntermediateStep
    Friend WithEvents IntermediateStep4 As WizardBase.IntermediateStep
    Friend WithEvents IntermediateStep5 As WizardBase.IntermediateStep
    Friend WithEvents report_type_scan As System.Windows.Forms.RadioButton
    Friend WithEvents report_type_activity As System.Windows.Forms.RadioButton
    Friend WithEvents source_file_select_button As System.Windows.Forms.Button
    Friend WithEvents source_file_select As System.Windows.Forms.TextBox
    Friend WithEvents dest_file_select_button As System.Windows.Forms.Button
    Friend WithEvents dest_file_select As System.Windows.Forms.TextBox
    Friend WithEvents totm_check As System.Windows.Forms.CheckBox
    Friend WithEvents timestamp_check As System.Windows.Forms.CheckBox
    Friend WithEvents hittype_check As System.Windows.Forms.CheckBox
    Friend WithEvents filename_check As System.Windows.Forms.CheckBox
    Friend WithEvents filemeta_check As System.Windows.Forms.CheckBox
    Friend WithEvents hit_metrics_report As System.Windows.Forms.CheckBox
    Friend WithEvents hostnames_reporting_check As System.Windows.Forms.CheckBox
    Friend WithEvents work_metrics_report As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents report_type_hit As System.Windows.Forms.RadioButton
    Friend WithEvents hit_observe_check As System.Windows.Forms.CheckBox
    Friend WithEvents hit_context_check As System.Windows.Forms.CheckBox
    Friend WithEvents hit_loc_check As System.Windows.Forms.CheckBox
    Friend WithEvents hitstring_check As System.Windows.Forms.CheckBox
    Friend WithEvents hitaction_check As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbl_InvalidSourceFiles As System.Windows.Forms.Label
End Class
