<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateUpdates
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateUpdates))
        Me.WizardControl1 = New WizardBase.WizardControl()
        Me.StartStep1 = New WizardBase.StartStep()
        Me.SelectSource = New WizardBase.IntermediateStep()
        Me.source_folder_status = New System.Windows.Forms.Label()
        Me.source_select_button = New System.Windows.Forms.Button()
        Me.source_folder_select = New System.Windows.Forms.TextBox()
        Me.source_select_label = New System.Windows.Forms.Label()
        Me.SelectDest = New WizardBase.IntermediateStep()
        Me.dest_select_button = New System.Windows.Forms.Button()
        Me.dest_select_box = New System.Windows.Forms.TextBox()
        Me.dest_select_label = New System.Windows.Forms.Label()
        Me.SelectKey = New WizardBase.IntermediateStep()
        Me.key_status_label = New System.Windows.Forms.TextBox()
        Me.key_select_button = New System.Windows.Forms.Button()
        Me.key_select_box = New System.Windows.Forms.TextBox()
        Me.key_select_label = New System.Windows.Forms.Label()
        Me.FinishStep1 = New WizardBase.FinishStep()
        Me.LicenceStep1 = New WizardBase.LicenceStep()
        Me.SelectSource.SuspendLayout()
        Me.SelectDest.SuspendLayout()
        Me.SelectKey.SuspendLayout()
        Me.SuspendLayout()
        '
        'WizardControl1
        '
        Me.WizardControl1.BackButtonEnabled = False
        Me.WizardControl1.BackButtonVisible = True
        Me.WizardControl1.CancelButtonEnabled = True
        Me.WizardControl1.CancelButtonVisible = True
        Me.WizardControl1.EulaButtonEnabled = False
        Me.WizardControl1.EulaButtonText = "eula"
        Me.WizardControl1.EulaButtonVisible = False
        Me.WizardControl1.HelpButtonEnabled = False
        Me.WizardControl1.HelpButtonVisible = False
        Me.WizardControl1.Location = New System.Drawing.Point(3, 2)
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.NextButtonEnabled = True
        Me.WizardControl1.NextButtonVisible = True
        Me.WizardControl1.Size = New System.Drawing.Size(534, 403)
        Me.WizardControl1.WizardSteps.AddRange(New WizardBase.WizardStep() {Me.StartStep1, Me.SelectSource, Me.SelectDest, Me.SelectKey, Me.FinishStep1})
        '
        'StartStep1
        '
        Me.StartStep1.BindingImage = CType(resources.GetObject("StartStep1.BindingImage"), System.Drawing.Image)
        Me.StartStep1.Icon = CType(resources.GetObject("StartStep1.Icon"), System.Drawing.Image)
        Me.StartStep1.Name = "StartStep1"
        Me.StartStep1.Subtitle = "This process will create Web-based auto updates for Spider" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.StartStep1.SubtitleAppearence = CType(resources.GetObject("StartStep1.SubtitleAppearence"), WizardBase.TextAppearence)
        Me.StartStep1.Title = "Spider2008 AutoUpdater Wizard"
        Me.StartStep1.TitleAppearence = CType(resources.GetObject("StartStep1.TitleAppearence"), WizardBase.TextAppearence)
        '
        'SelectSource
        '
        Me.SelectSource.BindingImage = CType(resources.GetObject("SelectSource.BindingImage"), System.Drawing.Image)
        Me.SelectSource.Controls.Add(Me.source_folder_status)
        Me.SelectSource.Controls.Add(Me.source_select_button)
        Me.SelectSource.Controls.Add(Me.source_folder_select)
        Me.SelectSource.Controls.Add(Me.source_select_label)
        Me.SelectSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SelectSource.Name = "SelectSource"
        Me.SelectSource.Subtitle = "Select the folder that contains the updated Spider files"
        Me.SelectSource.Title = "Select a Source Folder"
        '
        'source_folder_status
        '
        Me.source_folder_status.Location = New System.Drawing.Point(23, 215)
        Me.source_folder_status.Name = "source_folder_status"
        Me.source_folder_status.Size = New System.Drawing.Size(247, 26)
        Me.source_folder_status.TabIndex = 3
        '
        'source_select_button
        '
        Me.source_select_button.Location = New System.Drawing.Point(395, 157)
        Me.source_select_button.Name = "source_select_button"
        Me.source_select_button.Size = New System.Drawing.Size(75, 23)
        Me.source_select_button.TabIndex = 2
        Me.source_select_button.Text = "Browse"
        Me.source_select_button.UseVisualStyleBackColor = True
        '
        'source_folder_select
        '
        Me.source_folder_select.Location = New System.Drawing.Point(24, 160)
        Me.source_folder_select.Name = "source_folder_select"
        Me.source_folder_select.Size = New System.Drawing.Size(345, 20)
        Me.source_folder_select.TabIndex = 1
        '
        'source_select_label
        '
        Me.source_select_label.Location = New System.Drawing.Point(23, 79)
        Me.source_select_label.Name = "source_select_label"
        Me.source_select_label.Size = New System.Drawing.Size(493, 53)
        Me.source_select_label.TabIndex = 0
        Me.source_select_label.Text = "Select the source folder that contains updated Spider4 files.  Everything in this" & _
            " folder will be slated for download by Spider4 autoupdate clients."
        '
        'SelectDest
        '
        Me.SelectDest.BindingImage = CType(resources.GetObject("SelectDest.BindingImage"), System.Drawing.Image)
        Me.SelectDest.Controls.Add(Me.dest_select_button)
        Me.SelectDest.Controls.Add(Me.dest_select_box)
        Me.SelectDest.Controls.Add(Me.dest_select_label)
        Me.SelectDest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SelectDest.Name = "SelectDest"
        Me.SelectDest.Subtitle = "This is generally a Web-accessible download location"
        Me.SelectDest.Title = "Select Destination Folder"
        '
        'dest_select_button
        '
        Me.dest_select_button.Location = New System.Drawing.Point(409, 159)
        Me.dest_select_button.Name = "dest_select_button"
        Me.dest_select_button.Size = New System.Drawing.Size(75, 23)
        Me.dest_select_button.TabIndex = 2
        Me.dest_select_button.Text = "Browse"
        Me.dest_select_button.UseVisualStyleBackColor = True
        '
        'dest_select_box
        '
        Me.dest_select_box.Location = New System.Drawing.Point(24, 161)
        Me.dest_select_box.Name = "dest_select_box"
        Me.dest_select_box.Size = New System.Drawing.Size(347, 20)
        Me.dest_select_box.TabIndex = 1
        '
        'dest_select_label
        '
        Me.dest_select_label.Location = New System.Drawing.Point(21, 82)
        Me.dest_select_label.Name = "dest_select_label"
        Me.dest_select_label.Size = New System.Drawing.Size(478, 62)
        Me.dest_select_label.TabIndex = 0
        Me.dest_select_label.Text = resources.GetString("dest_select_label.Text")
        '
        'SelectKey
        '
        Me.SelectKey.BindingImage = CType(resources.GetObject("SelectKey.BindingImage"), System.Drawing.Image)
        Me.SelectKey.Controls.Add(Me.key_status_label)
        Me.SelectKey.Controls.Add(Me.key_select_button)
        Me.SelectKey.Controls.Add(Me.key_select_box)
        Me.SelectKey.Controls.Add(Me.key_select_label)
        Me.SelectKey.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SelectKey.Name = "SelectKey"
        Me.SelectKey.Subtitle = "Select the key currently in use by Spider4 clients"
        Me.SelectKey.Title = "Select Key"
        '
        'key_status_label
        '
        Me.key_status_label.Location = New System.Drawing.Point(31, 236)
        Me.key_status_label.Name = "key_status_label"
        Me.key_status_label.ReadOnly = True
        Me.key_status_label.Size = New System.Drawing.Size(347, 20)
        Me.key_status_label.TabIndex = 4
        '
        'key_select_button
        '
        Me.key_select_button.Location = New System.Drawing.Point(412, 161)
        Me.key_select_button.Name = "key_select_button"
        Me.key_select_button.Size = New System.Drawing.Size(75, 23)
        Me.key_select_button.TabIndex = 3
        Me.key_select_button.Text = "Browse"
        Me.key_select_button.UseVisualStyleBackColor = True
        '
        'key_select_box
        '
        Me.key_select_box.Location = New System.Drawing.Point(31, 163)
        Me.key_select_box.Name = "key_select_box"
        Me.key_select_box.Size = New System.Drawing.Size(347, 20)
        Me.key_select_box.TabIndex = 2
        '
        'key_select_label
        '
        Me.key_select_label.Location = New System.Drawing.Point(28, 88)
        Me.key_select_label.Name = "key_select_label"
        Me.key_select_label.Size = New System.Drawing.Size(471, 54)
        Me.key_select_label.TabIndex = 0
        Me.key_select_label.Text = resources.GetString("key_select_label.Text")
        '
        'FinishStep1
        '
        Me.FinishStep1.BindingImage = CType(resources.GetObject("FinishStep1.BindingImage"), System.Drawing.Image)
        Me.FinishStep1.Name = "FinishStep1"
        '
        'LicenceStep1
        '
        Me.LicenceStep1.BindingImage = CType(resources.GetObject("LicenceStep1.BindingImage"), System.Drawing.Image)
        Me.LicenceStep1.LicenseFile = ""
        Me.LicenceStep1.Name = "LicenceStep1"
        Me.LicenceStep1.Title = "License Agreement."
        Me.LicenceStep1.Warning = "Please read the following license agreement. You must accept the terms  of this a" & _
            "greement before continuing."
        Me.LicenceStep1.WarningFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        '
        'CreateUpdates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(541, 407)
        Me.ControlBox = False
        Me.Controls.Add(Me.WizardControl1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateUpdates"
        Me.Text = "CreateUpdates"
        Me.SelectSource.ResumeLayout(False)
        Me.SelectSource.PerformLayout()
        Me.SelectDest.ResumeLayout(False)
        Me.SelectDest.PerformLayout()
        Me.SelectKey.ResumeLayout(False)
        Me.SelectKey.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WizardControl1 As WizardBase.WizardControl
    Friend WithEvents StartStep1 As WizardBase.StartStep
    Friend WithEvents LicenceStep1 As WizardBase.LicenceStep
    Friend WithEvents SelectSource As WizardBase.IntermediateStep
    Friend WithEvents FinishStep1 As WizardBase.FinishStep
    Friend WithEvents SelectDest As WizardBase.IntermediateStep
    Friend WithEvents SelectKey As WizardBase.IntermediateStep
    Friend WithEvents source_select_button As System.Windows.Forms.Button
    Friend WithEvents source_folder_select As System.Windows.Forms.TextBox
    Friend WithEvents source_select_label As System.Windows.Forms.Label
    Friend WithEvents source_folder_status As System.Windows.Forms.Label
    Friend WithEvents dest_select_label As System.Windows.Forms.Label
    Friend WithEvents dest_select_button As System.Windows.Forms.Button
    Friend WithEvents dest_select_box As System.Windows.Forms.TextBox
    Friend WithEvents key_select_box As System.Windows.Forms.TextBox
    Friend WithEvents key_select_label As System.Windows.Forms.Label
    Friend WithEvents key_select_button As System.Windows.Forms.Button
    Friend WithEvents key_status_label As System.Windows.Forms.TextBox
End Class
