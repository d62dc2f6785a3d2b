<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrefixSelector
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.close_button = New System.Windows.Forms.Button
        Me.cancel_button = New System.Windows.Forms.Button
        Me.ssn_area_lo = New System.Windows.Forms.TextBox
        Me.ssn_area_hi = New System.Windows.Forms.TextBox
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.reset_areas = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'close_button
        '
        Me.close_button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.close_button.Location = New System.Drawing.Point(26, 158)
        Me.close_button.Name = "close_button"
        Me.close_button.Size = New System.Drawing.Size(75, 23)
        Me.close_button.TabIndex = 2
        Me.close_button.Text = "Set"
        Me.close_button.UseVisualStyleBackColor = True
        '
        'cancel_button
        '
        Me.cancel_button.CausesValidation = False
        Me.cancel_button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancel_button.Location = New System.Drawing.Point(204, 158)
        Me.cancel_button.Name = "cancel_button"
        Me.cancel_button.Size = New System.Drawing.Size(75, 23)
        Me.cancel_button.TabIndex = 4
        Me.cancel_button.Text = "Cancel"
        Me.cancel_button.UseVisualStyleBackColor = True
        '
        'ssn_area_lo
        '
        Me.ssn_area_lo.Location = New System.Drawing.Point(46, 35)
        Me.ssn_area_lo.Name = "ssn_area_lo"
        Me.ssn_area_lo.Size = New System.Drawing.Size(70, 20)
        Me.ssn_area_lo.TabIndex = 0
        '
        'ssn_area_hi
        '
        Me.ssn_area_hi.Location = New System.Drawing.Point(49, 93)
        Me.ssn_area_hi.Name = "ssn_area_hi"
        Me.ssn_area_hi.Size = New System.Drawing.Size(67, 20)
        Me.ssn_area_hi.TabIndex = 1
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'reset_areas
        '
        Me.reset_areas.CausesValidation = False
        Me.reset_areas.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.reset_areas.Location = New System.Drawing.Point(114, 158)
        Me.reset_areas.Name = "reset_areas"
        Me.reset_areas.Size = New System.Drawing.Size(75, 23)
        Me.reset_areas.TabIndex = 3
        Me.reset_areas.Text = "Reset"
        Me.reset_areas.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(127, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Area is greater than or equal to"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(127, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(158, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "And area is less than or equal to"
        '
        'PrefixSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(305, 213)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.reset_areas)
        Me.Controls.Add(Me.ssn_area_hi)
        Me.Controls.Add(Me.ssn_area_lo)
        Me.Controls.Add(Me.cancel_button)
        Me.Controls.Add(Me.close_button)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrefixSelector"
        Me.Text = "PrefixSelector"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents close_button As System.Windows.Forms.Button
    Friend WithEvents cancel_button As System.Windows.Forms.Button
    Friend WithEvents ssn_area_lo As System.Windows.Forms.TextBox
    Friend WithEvents ssn_area_hi As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents reset_areas As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
