<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6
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
        Me.lbl_KeepExts = New System.Windows.Forms.Label
        Me.txt_KeepExts = New System.Windows.Forms.TextBox
        Me.lbl_SkipExts = New System.Windows.Forms.Label
        Me.txt_SkipExts = New System.Windows.Forms.TextBox
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_KeepExts
        '
        Me.lbl_KeepExts.AutoSize = True
        Me.lbl_KeepExts.Location = New System.Drawing.Point(12, 9)
        Me.lbl_KeepExts.Name = "lbl_KeepExts"
        Me.lbl_KeepExts.Size = New System.Drawing.Size(269, 13)
        Me.lbl_KeepExts.TabIndex = 4
        Me.lbl_KeepExts.Text = "File types to scan (extensions separated by spaces):"
        '
        'txt_KeepExts
        '
        Me.txt_KeepExts.Location = New System.Drawing.Point(12, 26)
        Me.txt_KeepExts.Multiline = True
        Me.txt_KeepExts.Name = "txt_KeepExts"
        Me.txt_KeepExts.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_KeepExts.Size = New System.Drawing.Size(420, 110)
        Me.txt_KeepExts.TabIndex = 0
        '
        'lbl_SkipExts
        '
        Me.lbl_SkipExts.AutoSize = True
        Me.lbl_SkipExts.Location = New System.Drawing.Point(12, 146)
        Me.lbl_SkipExts.Name = "lbl_SkipExts"
        Me.lbl_SkipExts.Size = New System.Drawing.Size(267, 13)
        Me.lbl_SkipExts.TabIndex = 5
        Me.lbl_SkipExts.Text = "File types to skip (extensions separated by spaces):"
        '
        'txt_SkipExts
        '
        Me.txt_SkipExts.Location = New System.Drawing.Point(12, 163)
        Me.txt_SkipExts.Multiline = True
        Me.txt_SkipExts.Name = "txt_SkipExts"
        Me.txt_SkipExts.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_SkipExts.Size = New System.Drawing.Size(420, 110)
        Me.txt_SkipExts.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(276, 285)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(357, 285)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'Form6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(444, 320)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.txt_SkipExts)
        Me.Controls.Add(Me.lbl_SkipExts)
        Me.Controls.Add(Me.txt_KeepExts)
        Me.Controls.Add(Me.lbl_KeepExts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form6"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File Type Management"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_KeepExts As System.Windows.Forms.Label
    Friend WithEvents txt_KeepExts As System.Windows.Forms.TextBox
    Friend WithEvents lbl_SkipExts As System.Windows.Forms.Label
    Friend WithEvents txt_SkipExts As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
