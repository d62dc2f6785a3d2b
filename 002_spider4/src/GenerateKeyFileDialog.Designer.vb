<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GenerateKeyFileDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.button_Browse = New System.Windows.Forms.Button
        Me.txt_CustomKFP = New System.Windows.Forms.TextBox
        Me.txt_FactoryKFP = New System.Windows.Forms.TextBox
        Me.radio_CustomKFP = New System.Windows.Forms.RadioButton
        Me.radio_FactoryKFP = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(301, 164)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Generate"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.button_Browse)
        Me.GroupBox1.Controls.Add(Me.txt_CustomKFP)
        Me.GroupBox1.Controls.Add(Me.txt_FactoryKFP)
        Me.GroupBox1.Controls.Add(Me.radio_CustomKFP)
        Me.GroupBox1.Controls.Add(Me.radio_FactoryKFP)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(433, 140)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Path of new keyfile..."
        '
        'button_Browse
        '
        Me.button_Browse.Location = New System.Drawing.Point(348, 96)
        Me.button_Browse.Name = "button_Browse"
        Me.button_Browse.Size = New System.Drawing.Size(79, 20)
        Me.button_Browse.TabIndex = 4
        Me.button_Browse.Text = "Browse"
        Me.button_Browse.UseVisualStyleBackColor = True
        '
        'txt_CustomKFP
        '
        Me.txt_CustomKFP.Enabled = False
        Me.txt_CustomKFP.Location = New System.Drawing.Point(24, 96)
        Me.txt_CustomKFP.Name = "txt_CustomKFP"
        Me.txt_CustomKFP.Size = New System.Drawing.Size(310, 20)
        Me.txt_CustomKFP.TabIndex = 3
        '
        'txt_FactoryKFP
        '
        Me.txt_FactoryKFP.Enabled = False
        Me.txt_FactoryKFP.Location = New System.Drawing.Point(24, 47)
        Me.txt_FactoryKFP.Name = "txt_FactoryKFP"
        Me.txt_FactoryKFP.Size = New System.Drawing.Size(403, 20)
        Me.txt_FactoryKFP.TabIndex = 2
        '
        'radio_CustomKFP
        '
        Me.radio_CustomKFP.AutoSize = True
        Me.radio_CustomKFP.Location = New System.Drawing.Point(6, 73)
        Me.radio_CustomKFP.Name = "radio_CustomKFP"
        Me.radio_CustomKFP.Size = New System.Drawing.Size(63, 17)
        Me.radio_CustomKFP.TabIndex = 1
        Me.radio_CustomKFP.TabStop = True
        Me.radio_CustomKFP.Text = "Custom:"
        Me.radio_CustomKFP.UseVisualStyleBackColor = True
        '
        'radio_FactoryKFP
        '
        Me.radio_FactoryKFP.AutoSize = True
        Me.radio_FactoryKFP.Location = New System.Drawing.Point(6, 24)
        Me.radio_FactoryKFP.Name = "radio_FactoryKFP"
        Me.radio_FactoryKFP.Size = New System.Drawing.Size(97, 17)
        Me.radio_FactoryKFP.TabIndex = 0
        Me.radio_FactoryKFP.TabStop = True
        Me.radio_FactoryKFP.Text = "Factory Default"
        Me.radio_FactoryKFP.UseVisualStyleBackColor = True
        '
        'GenerateKeyFileDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(459, 205)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GenerateKeyFileDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Generate Keyfile"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radio_CustomKFP As System.Windows.Forms.RadioButton
    Friend WithEvents radio_FactoryKFP As System.Windows.Forms.RadioButton
    Friend WithEvents button_Browse As System.Windows.Forms.Button
    Friend WithEvents txt_CustomKFP As System.Windows.Forms.TextBox
    Friend WithEvents txt_FactoryKFP As System.Windows.Forms.TextBox

End Class
