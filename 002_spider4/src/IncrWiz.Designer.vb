<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IncrWiz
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IncrWiz))
        Me.IncrementalWizardControl = New WizardBase.WizardControl
        Me.StartStep1 = New WizardBase.StartStep
        Me.IntermediateStep1 = New WizardBase.IntermediateStep
        Me.Label1 = New System.Windows.Forms.Label
        Me.chk_filesadded = New System.Windows.Forms.CheckBox
        Me.files_deleted_since_last = New System.Windows.Forms.CheckBox
        Me.files_changed_since_last = New System.Windows.Forms.CheckBox
        Me.missed_files = New System.Windows.Forms.CheckBox
        Me.FinishStep1 = New WizardBase.FinishStep
        Me.lbl_SettingsReview = New System.Windows.Forms.Label
        Me.IntermediateStep1.SuspendLayout()
        Me.FinishStep1.SuspendLayout()
        Me.SuspendLayout()
        '
        'IncrementalWizardControl
        '
        Me.IncrementalWizardControl.BackButtonEnabled = True
        Me.IncrementalWizardControl.BackButtonVisible = True
        Me.IncrementalWizardControl.CancelButtonEnabled = True
        Me.IncrementalWizardControl.CancelButtonVisible = True
        Me.IncrementalWizardControl.EulaButtonEnabled = False
        Me.IncrementalWizardControl.EulaButtonText = "eula"
        Me.IncrementalWizardControl.EulaButtonVisible = False
        Me.IncrementalWizardControl.HelpButtonEnabled = False
        Me.IncrementalWizardControl.HelpButtonVisible = False
        Me.IncrementalWizardControl.Location = New System.Drawing.Point(1, 0)
        Me.IncrementalWizardControl.Name = "IncrementalWizardControl"
        Me.IncrementalWizardControl.NextButtonEnabled = True
        Me.IncrementalWizardControl.NextButtonVisible = True
        Me.IncrementalWizardControl.Size = New System.Drawing.Size(534, 403)
        Me.IncrementalWizardControl.WizardSteps.AddRange(New WizardBase.WizardStep() {Me.StartStep1, Me.IntermediateStep1, Me.FinishStep1})
        '
        'StartStep1
        '
        Me.StartStep1.BindingImage = CType(resources.GetObject("StartStep1.BindingImage"), System.Drawing.Image)
        Me.StartStep1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StartStep1.Icon = CType(resources.GetObject("StartStep1.Icon"), System.Drawing.Image)
        Me.StartStep1.Name = "StartStep1"
        Me.StartStep1.Subtitle = "This will step through the process of an incremental scan, which only scans miss" & _
            "ed, changed, and/or new files."
        Me.StartStep1.SubtitleAppearence = CType(resources.GetObject("StartStep1.SubtitleAppearence"), WizardBase.TextAppearence)
        Me.StartStep1.Title = "Peform an Incremental Scan"
        Me.StartStep1.TitleAppearence = CType(resources.GetObject("StartStep1.TitleAppearence"), WizardBase.TextAppearence)
        '
        'IntermediateStep1
        '
        Me.IntermediateStep1.BindingImage = CType(resources.GetObject("IntermediateStep1.BindingImage"), System.Drawing.Image)
        Me.IntermediateStep1.Controls.Add(Me.Label1)
        Me.IntermediateStep1.Controls.Add(Me.chk_filesadded)
        Me.IntermediateStep1.Controls.Add(Me.files_deleted_since_last)
        Me.IntermediateStep1.Controls.Add(Me.files_changed_since_last)
        Me.IntermediateStep1.Controls.Add(Me.missed_files)
        Me.IntermediateStep1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IntermediateStep1.Name = "IntermediateStep1"
        Me.IntermediateStep1.Subtitle = "You can scan missed files, scan changed files, and/or new files. You can also c" & _
            "hoose remove files from the scan that have already been deleted from the filesyst" & _
            "em."
        Me.IntermediateStep1.Title = "Select what kind of files the Incremental Scan will scan"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(215, 293)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'chk_filesadded
        '
        Me.chk_filesadded.AutoSize = True
        Me.chk_filesadded.Checked = True
        Me.chk_filesadded.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_filesadded.Location = New System.Drawing.Point(232, 118)
        Me.chk_filesadded.Name = "chk_filesadded"
        Me.chk_filesadded.Size = New System.Drawing.Size(223, 17)
        Me.chk_filesadded.TabIndex = 3
        Me.chk_filesadded.Text = "Scan files added since the previous scan."
        Me.chk_filesadded.UseVisualStyleBackColor = True
        '
        'files_deleted_since_last
        '
        Me.files_deleted_since_last.AutoSize = True
        Me.files_deleted_since_last.Checked = True
        Me.files_deleted_since_last.CheckState = System.Windows.Forms.CheckState.Checked
        Me.files_deleted_since_last.Location = New System.Drawing.Point(232, 162)
        Me.files_deleted_since_last.Name = "files_deleted_since_last"
        Me.files_deleted_since_last.Size = New System.Drawing.Size(240, 17)
        Me.files_deleted_since_last.TabIndex = 2
        Me.files_deleted_since_last.Text = "Remove files deleted since the previous scan"
        Me.files_deleted_since_last.UseVisualStyleBackColor = True
        '
        'files_changed_since_last
        '
        Me.files_changed_since_last.AutoSize = True
        Me.files_changed_since_last.Checked = True
        Me.files_changed_since_last.CheckState = System.Windows.Forms.CheckState.Checked
        Me.files_changed_since_last.Location = New System.Drawing.Point(232, 95)
        Me.files_changed_since_last.Name = "files_changed_since_last"
        Me.files_changed_since_last.Size = New System.Drawing.Size(235, 17)
        Me.files_changed_since_last.TabIndex = 1
        Me.files_changed_since_last.Text = "Scan files changed since the previous scan."
        Me.files_changed_since_last.UseVisualStyleBackColor = True
        '
        'missed_files
        '
        Me.missed_files.AutoSize = True
        Me.missed_files.Checked = True
        Me.missed_files.CheckState = System.Windows.Forms.CheckState.Checked
        Me.missed_files.Enabled = False
        Me.missed_files.Location = New System.Drawing.Point(232, 72)
        Me.missed_files.Name = "missed_files"
        Me.missed_files.Size = New System.Drawing.Size(270, 17)
        Me.missed_files.TabIndex = 0
        Me.missed_files.Text = "Scan files missed during the previous scan. (always)"
        Me.missed_files.UseVisualStyleBackColor = True
        '
        'FinishStep1
        '
        Me.FinishStep1.BindingImage = CType(resources.GetObject("FinishStep1.BindingImage"), System.Drawing.Image)
        Me.FinishStep1.Controls.Add(Me.lbl_SettingsReview)
        Me.FinishStep1.Name = "FinishStep1"
        '
        'lbl_SettingsReview
        '
        Me.lbl_SettingsReview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_SettingsReview.AutoSize = True
        Me.lbl_SettingsReview.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_SettingsReview.Location = New System.Drawing.Point(63, 79)
        Me.lbl_SettingsReview.Name = "lbl_SettingsReview"
        Me.lbl_SettingsReview.Size = New System.Drawing.Size(408, 36)
        Me.lbl_SettingsReview.TabIndex = 5
        Me.lbl_SettingsReview.Text = "You've chosen to perform an Incremental Scan that will scan:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "- all files" & _
            " missed by the last scan """ & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lbl_SettingsReview.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'IncrWiz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(538, 401)
        Me.ControlBox = False
        Me.Controls.Add(Me.IncrementalWizardControl)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "IncrWiz"
        Me.Text = "Incremental Scan Wizard"
        Me.IntermediateStep1.ResumeLayout(False)
        Me.IntermediateStep1.PerformLayout()
        Me.FinishStep1.ResumeLayout(False)
        Me.FinishStep1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents IncrementalWizardControl As WizardBase.WizardControl
    Friend WithEvents StartStep1 As WizardBase.StartStep
    Friend WithEvents IntermediateStep1 As WizardBase.IntermediateStep
    Friend WithEvents FinishStep1 As WizardBase.FinishStep
    Friend WithEvents files_changed_since_last As System.Windows.Forms.CheckBox
    Friend WithEvents missed_files As System.Windows.Forms.CheckBox
    Friend WithEvents files_deleted_since_last As System.Windows.Forms.CheckBox
    Friend WithEvents chk_filesadded As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_SettingsReview As System.Windows.Forms.Label
End Class
