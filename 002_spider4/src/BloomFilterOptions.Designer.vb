<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BloomFilterOptions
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
        Me.lbl_PatternName = New System.Windows.Forms.Label
        Me.txt_PatternName = New System.Windows.Forms.TextBox
        Me.lbl_BloomFileName = New System.Windows.Forms.Label
        Me.txt_BloomFileName = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chk_AllLowercase = New System.Windows.Forms.CheckBox
        Me.chk_NoPunctuation = New System.Windows.Forms.CheckBox
        Me.chk_NoWhitespace = New System.Windows.Forms.CheckBox
        Me.lbl_Regex = New System.Windows.Forms.Label
        Me.txt_Regex = New System.Windows.Forms.TextBox
        Me.lbl_SubGroupExp = New System.Windows.Forms.Label
        Me.txt_SubGroupExp = New System.Windows.Forms.TextBox
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_PatternName
        '
        Me.lbl_PatternName.AutoSize = True
        Me.lbl_PatternName.Location = New System.Drawing.Point(12, 15)
        Me.lbl_PatternName.Name = "lbl_PatternName"
        Me.lbl_PatternName.Size = New System.Drawing.Size(44, 13)
        Me.lbl_PatternName.TabIndex = 8
        Me.lbl_PatternName.Text = "Pattern:"
        '
        'txt_PatternName
        '
        Me.txt_PatternName.Location = New System.Drawing.Point(110, 12)
        Me.txt_PatternName.Name = "txt_PatternName"
        Me.txt_PatternName.ReadOnly = True
        Me.txt_PatternName.Size = New System.Drawing.Size(322, 20)
        Me.txt_PatternName.TabIndex = 9
        Me.txt_PatternName.TabStop = False
        '
        'lbl_BloomFileName
        '
        Me.lbl_BloomFileName.AutoSize = True
        Me.lbl_BloomFileName.Location = New System.Drawing.Point(12, 41)
        Me.lbl_BloomFileName.Name = "lbl_BloomFileName"
        Me.lbl_BloomFileName.Size = New System.Drawing.Size(88, 13)
        Me.lbl_BloomFileName.TabIndex = 10
        Me.lbl_BloomFileName.Text = "Bloom filter file:"
        '
        'txt_BloomFileName
        '
        Me.txt_BloomFileName.Location = New System.Drawing.Point(110, 38)
        Me.txt_BloomFileName.Name = "txt_BloomFileName"
        Me.txt_BloomFileName.ReadOnly = True
        Me.txt_BloomFileName.Size = New System.Drawing.Size(322, 20)
        Me.txt_BloomFileName.TabIndex = 11
        Me.txt_BloomFileName.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chk_AllLowercase)
        Me.GroupBox1.Controls.Add(Me.chk_NoPunctuation)
        Me.GroupBox1.Controls.Add(Me.chk_NoWhitespace)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 66)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(420, 92)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Before a match is looked up"
        '
        'chk_AllLowercase
        '
        Me.chk_AllLowercase.AutoSize = True
        Me.chk_AllLowercase.Location = New System.Drawing.Point(12, 20)
        Me.chk_AllLowercase.Name = "chk_AllLowercase"
        Me.chk_AllLowercase.Size = New System.Drawing.Size(146, 17)
        Me.chk_AllLowercase.TabIndex = 0
        Me.chk_AllLowercase.Text = "Convert to all lowercase"
        Me.chk_AllLowercase.UseVisualStyleBackColor = True
        '
        'chk_NoPunctuation
        '
        Me.chk_NoPunctuation.AutoSize = True
        Me.chk_NoPunctuation.Location = New System.Drawing.Point(12, 43)
        Me.chk_NoPunctuation.Name = "chk_NoPunctuation"
        Me.chk_NoPunctuation.Size = New System.Drawing.Size(121, 17)
        Me.chk_NoPunctuation.TabIndex = 1
        Me.chk_NoPunctuation.Text = "Remove punctuation"
        Me.chk_NoPunctuation.UseVisualStyleBackColor = True
        '
        'chk_NoWhitespace
        '
        Me.chk_NoWhitespace.AutoSize = True
        Me.chk_NoWhitespace.Location = New System.Drawing.Point(12, 66)
        Me.chk_NoWhitespace.Name = "chk_NoWhitespace"
        Me.chk_NoWhitespace.Size = New System.Drawing.Size(121, 17)
        Me.chk_NoWhitespace.TabIndex = 2
        Me.chk_NoWhitespace.Text = "Remove whitespace"
        Me.chk_NoWhitespace.UseVisualStyleBackColor = True
        '
        'lbl_Regex
        '
        Me.lbl_Regex.AutoSize = True
        Me.lbl_Regex.Location = New System.Drawing.Point(12, 169)
        Me.lbl_Regex.Name = "lbl_Regex"
        Me.lbl_Regex.Size = New System.Drawing.Size(41, 13)
        Me.lbl_Regex.TabIndex = 12
        Me.lbl_Regex.Text = "Regex:"
        '
        'txt_Regex
        '
        Me.txt_Regex.Location = New System.Drawing.Point(110, 166)
        Me.txt_Regex.Name = "txt_Regex"
        Me.txt_Regex.ReadOnly = True
        Me.txt_Regex.Size = New System.Drawing.Size(322, 20)
        Me.txt_Regex.TabIndex = 13
        Me.txt_Regex.TabStop = False
        '
        'lbl_SubGroupExp
        '
        Me.lbl_SubGroupExp.AutoSize = True
        Me.lbl_SubGroupExp.Location = New System.Drawing.Point(12, 195)
        Me.lbl_SubGroupExp.Name = "lbl_SubGroupExp"
        Me.lbl_SubGroupExp.Size = New System.Drawing.Size(92, 13)
        Me.lbl_SubGroupExp.TabIndex = 14
        Me.lbl_SubGroupExp.Text = "Sub group to test:"
        '
        'txt_SubGroupExp
        '
        Me.txt_SubGroupExp.Location = New System.Drawing.Point(110, 192)
        Me.txt_SubGroupExp.Name = "txt_SubGroupExp"
        Me.txt_SubGroupExp.Size = New System.Drawing.Size(322, 20)
        Me.txt_SubGroupExp.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(276, 224)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(357, 224)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'BloomFilterOptions
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(444, 259)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.txt_SubGroupExp)
        Me.Controls.Add(Me.lbl_SubGroupExp)
        Me.Controls.Add(Me.txt_Regex)
        Me.Controls.Add(Me.lbl_Regex)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txt_BloomFileName)
        Me.Controls.Add(Me.lbl_BloomFileName)
        Me.Controls.Add(Me.txt_PatternName)
        Me.Controls.Add(Me.lbl_PatternName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BloomFilterOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bloom Filter Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_PatternName As System.Windows.Forms.Label
    Friend WithEvents txt_PatternName As System.Windows.Forms.TextBox
    Friend WithEvents lbl_BloomFileName As System.Windows.Forms.Label
    Friend WithEvents txt_BloomFileName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_AllLowercase As System.Windows.Forms.CheckBox
    Friend WithEvents chk_NoPunctuation As System.Windows.Forms.CheckBox
    Friend WithEvents chk_NoWhitespace As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_Regex As System.Windows.Forms.Label
    Friend WithEvents txt_Regex As System.Windows.Forms.TextBox
    Friend WithEvents lbl_SubGroupExp As System.Windows.Forms.Label
    Friend WithEvents txt_SubGroupExp As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
