<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8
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
        Me.lbl_Paths = New System.Windows.Forms.Label
        Me.txt_Paths = New System.Windows.Forms.TextBox
        Me.button_AddFolder = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Paths
        '
        Me.lbl_Paths.AutoSize = True
        Me.lbl_Paths.Location = New System.Drawing.Point(12, 9)
        Me.lbl_Paths.Name = "lbl_Paths"
        Me.lbl_Paths.Size = New System.Drawing.Size(196, 13)
        Me.lbl_Paths.TabIndex = 4
        Me.lbl_Paths.Text = "Paths not to scan (one path to a line):"
        '
        'txt_Paths
        '
        Me.txt_Paths.Location = New System.Drawing.Point(12, 26)
        Me.txt_Paths.Multiline = True
        Me.txt_Paths.Name = "txt_Paths"
        Me.txt_Paths.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_Paths.Size = New System.Drawing.Size(420, 220)
        Me.txt_Paths.TabIndex = 0
        Me.txt_Paths.WordWrap = False
        '
        'button_AddFolder
        '
        Me.button_AddFolder.Location = New System.Drawing.Point(12, 258)
        Me.button_AddFolder.Name = "button_AddFolder"
        Me.button_AddFolder.Size = New System.Drawing.Size(90, 23)
        Me.button_AddFolder.TabIndex = 1
        Me.button_AddFolder.Text = "Add Folder..."
        Me.button_AddFolder.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(276, 258)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(357, 258)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'Form8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(444, 293)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.button_AddFolder)
        Me.Controls.Add(Me.txt_Paths)
        Me.Controls.Add(Me.lbl_Paths)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form8"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Path Management"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_Paths As System.Windows.Forms.Label
    Friend WithEvents txt_Paths As System.Windows.Forms.TextBox
    Friend WithEvents button_AddFolder As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
