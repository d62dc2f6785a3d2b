<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Comment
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
        Me.comment_text = New System.Windows.Forms.TextBox
        Me.save_button = New System.Windows.Forms.Button
        Me.cancel_button = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'comment_text
        '
        Me.comment_text.Location = New System.Drawing.Point(32, 35)
        Me.comment_text.Multiline = True
        Me.comment_text.Name = "comment_text"
        Me.comment_text.Size = New System.Drawing.Size(442, 218)
        Me.comment_text.TabIndex = 0
        '
        'save_button
        '
        Me.save_button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.save_button.Location = New System.Drawing.Point(121, 269)
        Me.save_button.Name = "save_button"
        Me.save_button.Size = New System.Drawing.Size(75, 23)
        Me.save_button.TabIndex = 1
        Me.save_button.Text = "Save"
        Me.save_button.UseVisualStyleBackColor = True
        '
        'cancel_button
        '
        Me.cancel_button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancel_button.Location = New System.Drawing.Point(306, 269)
        Me.cancel_button.Name = "cancel_button"
        Me.cancel_button.Size = New System.Drawing.Size(75, 23)
        Me.cancel_button.TabIndex = 2
        Me.cancel_button.Text = "Cancel"
        Me.cancel_button.UseVisualStyleBackColor = True
        '
        'Comment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 314)
        Me.ControlBox = False
        Me.Controls.Add(Me.cancel_button)
        Me.Controls.Add(Me.save_button)
        Me.Controls.Add(Me.comment_text)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Comment"
        Me.Text = "Comment"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents comment_text As System.Windows.Forms.TextBox
    Friend WithEvents save_button As System.Windows.Forms.Button
    Friend WithEvents cancel_button As System.Windows.Forms.Button
End Class
