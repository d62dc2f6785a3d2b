<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InitialPrompt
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
        Me.lbl_Prompt = New System.Windows.Forms.Label
        Me.button_Wizard = New System.Windows.Forms.Button
        Me.button_OpenScan = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Prompt
        '
        Me.lbl_Prompt.Location = New System.Drawing.Point(12, 12)
        Me.lbl_Prompt.Name = "lbl_Prompt"
        Me.lbl_Prompt.Size = New System.Drawing.Size(360, 70)
        Me.lbl_Prompt.TabIndex = 2
        Me.lbl_Prompt.Text = "Start the Scan Assistant or open a previous scan."
        '
        'button_Wizard
        '
        Me.button_Wizard.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.button_Wizard.Location = New System.Drawing.Point(42, 92)
        Me.button_Wizard.Name = "button_Wizard"
        Me.button_Wizard.Size = New System.Drawing.Size(140, 27)
        Me.button_Wizard.TabIndex = 0
        Me.button_Wizard.Text = "Start Scan Assistant"
        Me.button_Wizard.UseVisualStyleBackColor = True
        '
        'button_OpenScan
        '
        Me.button_OpenScan.DialogResult = System.Windows.Forms.DialogResult.No
        Me.button_OpenScan.Location = New System.Drawing.Point(202, 92)
        Me.button_OpenScan.Name = "button_OpenScan"
        Me.button_OpenScan.Size = New System.Drawing.Size(140, 27)
        Me.button_OpenScan.TabIndex = 1
        Me.button_OpenScan.Text = "Open Previous Scan"
        Me.button_OpenScan.UseVisualStyleBackColor = True
        '
        'InitialPrompt
        '
        Me.AcceptButton = Me.button_Wizard
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 131)
        Me.Controls.Add(Me.button_OpenScan)
        Me.Controls.Add(Me.button_Wizard)
        Me.Controls.Add(Me.lbl_Prompt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InitialPrompt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Welcome"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl_Prompt As System.Windows.Forms.Label
    Friend WithEvents button_Wizard As System.Windows.Forms.Button
    Friend WithEvents button_OpenScan As System.Windows.Forms.Button

End Class
