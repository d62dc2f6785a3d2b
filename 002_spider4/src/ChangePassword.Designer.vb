<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangePassword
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
        Me.lbl_Database = New System.Windows.Forms.Label
        Me.radio_Password = New System.Windows.Forms.RadioButton
        Me.lbl_NewPassword = New System.Windows.Forms.Label
        Me.txt_NewPassword = New System.Windows.Forms.TextBox
        Me.lbl_ConfirmPassword = New System.Windows.Forms.Label
        Me.txt_ConfirmPassword = New System.Windows.Forms.TextBox
        Me.radio_Keyfile = New System.Windows.Forms.RadioButton
        Me.txt_Keyfile = New System.Windows.Forms.TextBox
        Me.button_Browse = New System.Windows.Forms.Button
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbl_Database
        '
        Me.lbl_Database.AutoEllipsis = True
        Me.lbl_Database.Location = New System.Drawing.Point(12, 9)
        Me.lbl_Database.Name = "lbl_Database"
        Me.lbl_Database.Size = New System.Drawing.Size(420, 20)
        Me.lbl_Database.TabIndex = 10
        '
        'radio_Password
        '
        Me.radio_Password.AutoSize = True
        Me.radio_Password.Location = New System.Drawing.Point(12, 36)
        Me.radio_Password.Name = "radio_Password"
        Me.radio_Password.Size = New System.Drawing.Size(95, 17)
        Me.radio_Password.TabIndex = 0
        Me.radio_Password.TabStop = True
        Me.radio_Password.Text = "New password"
        Me.radio_Password.UseVisualStyleBackColor = True
        '
        'lbl_NewPassword
        '
        Me.lbl_NewPassword.AutoSize = True
        Me.lbl_NewPassword.Location = New System.Drawing.Point(30, 62)
        Me.lbl_NewPassword.Name = "lbl_NewPassword"
        Me.lbl_NewPassword.Size = New System.Drawing.Size(56, 13)
        Me.lbl_NewPassword.TabIndex = 11
        Me.lbl_NewPassword.Text = "Password:"
        '
        'txt_NewPassword
        '
        Me.txt_NewPassword.Location = New System.Drawing.Point(130, 59)
        Me.txt_NewPassword.Name = "txt_NewPassword"
        Me.txt_NewPassword.Size = New System.Drawing.Size(220, 20)
        Me.txt_NewPassword.TabIndex = 1
        Me.txt_NewPassword.UseSystemPasswordChar = True
        '
        'lbl_ConfirmPassword
        '
        Me.lbl_ConfirmPassword.AutoSize = True
        Me.lbl_ConfirmPassword.Location = New System.Drawing.Point(30, 88)
        Me.lbl_ConfirmPassword.Name = "lbl_ConfirmPassword"
        Me.lbl_ConfirmPassword.Size = New System.Drawing.Size(93, 13)
        Me.lbl_ConfirmPassword.TabIndex = 12
        Me.lbl_ConfirmPassword.Text = "Confirm password:"
        '
        'txt_ConfirmPassword
        '
        Me.txt_ConfirmPassword.Location = New System.Drawing.Point(130, 85)
        Me.txt_ConfirmPassword.Name = "txt_ConfirmPassword"
        Me.txt_ConfirmPassword.Size = New System.Drawing.Size(220, 20)
        Me.txt_ConfirmPassword.TabIndex = 2
        Me.txt_ConfirmPassword.UseSystemPasswordChar = True
        '
        'radio_Keyfile
        '
        Me.radio_Keyfile.AutoSize = True
        Me.radio_Keyfile.Location = New System.Drawing.Point(12, 116)
        Me.radio_Keyfile.Name = "radio_Keyfile"
        Me.radio_Keyfile.Size = New System.Drawing.Size(81, 17)
        Me.radio_Keyfile.TabIndex = 3
        Me.radio_Keyfile.TabStop = True
        Me.radio_Keyfile.Text = "New keyfile"
        Me.radio_Keyfile.UseVisualStyleBackColor = True
        '
        'txt_Keyfile
        '
        Me.txt_Keyfile.Enabled = False
        Me.txt_Keyfile.Location = New System.Drawing.Point(30, 139)
        Me.txt_Keyfile.Name = "txt_Keyfile"
        Me.txt_Keyfile.Size = New System.Drawing.Size(320, 20)
        Me.txt_Keyfile.TabIndex = 4
        '
        'button_Browse
        '
        Me.button_Browse.Enabled = False
        Me.button_Browse.Location = New System.Drawing.Point(357, 137)
        Me.button_Browse.Name = "button_Browse"
        Me.button_Browse.Size = New System.Drawing.Size(75, 23)
        Me.button_Browse.TabIndex = 5
        Me.button_Browse.Text = "Browse"
        Me.button_Browse.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(276, 174)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 6
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(357, 174)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 7
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'ChangePassword
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(444, 209)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.button_Browse)
        Me.Controls.Add(Me.txt_Keyfile)
        Me.Controls.Add(Me.radio_Keyfile)
        Me.Controls.Add(Me.txt_ConfirmPassword)
        Me.Controls.Add(Me.lbl_ConfirmPassword)
        Me.Controls.Add(Me.txt_NewPassword)
        Me.Controls.Add(Me.lbl_NewPassword)
        Me.Controls.Add(Me.radio_Password)
        Me.Controls.Add(Me.lbl_Database)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChangePassword"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change Password"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_Database As System.Windows.Forms.Label
    Friend WithEvents radio_Password As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_NewPassword As System.Windows.Forms.Label
    Friend WithEvents txt_NewPassword As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents txt_ConfirmPassword As System.Windows.Forms.TextBox
    Friend WithEvents radio_Keyfile As System.Windows.Forms.RadioButton
    Friend WithEvents txt_Keyfile As System.Windows.Forms.TextBox
    Friend WithEvents button_Browse As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
