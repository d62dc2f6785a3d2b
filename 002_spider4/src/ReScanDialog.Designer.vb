<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReScanDialog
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
        Me.Incremental_gp_button = New System.Windows.Forms.Button
        Me.incremental_progress_label = New System.Windows.Forms.Label
        Me.incremental_close_button = New System.Windows.Forms.Button
        Me.incremental_launch_wiz = New System.Windows.Forms.Button
        Me.Incr_BackgroundWorker1 = New System.ComponentModel.BackgroundWorker
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lbl_rescan_options = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Incremental_gp_button
        '
        Me.Incremental_gp_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Incremental_gp_button.Location = New System.Drawing.Point(25, 211)
        Me.Incremental_gp_button.Name = "Incremental_gp_button"
        Me.Incremental_gp_button.Size = New System.Drawing.Size(123, 23)
        Me.Incremental_gp_button.TabIndex = 0
        Me.Incremental_gp_button.Text = "Run Scan Again"
        Me.Incremental_gp_button.UseVisualStyleBackColor = True
        '
        'incremental_progress_label
        '
        Me.incremental_progress_label.AutoSize = True
        Me.incremental_progress_label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.incremental_progress_label.Location = New System.Drawing.Point(22, 9)
        Me.incremental_progress_label.Name = "incremental_progress_label"
        Me.incremental_progress_label.Size = New System.Drawing.Size(72, 15)
        Me.incremental_progress_label.TabIndex = 1
        Me.incremental_progress_label.Text = "Searching..."
        '
        'incremental_close_button
        '
        Me.incremental_close_button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.incremental_close_button.Location = New System.Drawing.Point(358, 211)
        Me.incremental_close_button.Name = "incremental_close_button"
        Me.incremental_close_button.Size = New System.Drawing.Size(77, 23)
        Me.incremental_close_button.TabIndex = 2
        Me.incremental_close_button.Text = "Cancel"
        Me.incremental_close_button.UseVisualStyleBackColor = True
        '
        'incremental_launch_wiz
        '
        Me.incremental_launch_wiz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.incremental_launch_wiz.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.incremental_launch_wiz.Enabled = False
        Me.incremental_launch_wiz.Location = New System.Drawing.Point(174, 211)
        Me.incremental_launch_wiz.Name = "incremental_launch_wiz"
        Me.incremental_launch_wiz.Size = New System.Drawing.Size(155, 23)
        Me.incremental_launch_wiz.TabIndex = 3
        Me.incremental_launch_wiz.Text = "Run Incremental Scan"
        Me.incremental_launch_wiz.UseVisualStyleBackColor = True
        '
        'Incr_BackgroundWorker1
        '
        Me.Incr_BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(25, 87)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(388, 2)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'lbl_rescan_options
        '
        Me.lbl_rescan_options.AutoSize = True
        Me.lbl_rescan_options.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_rescan_options.Location = New System.Drawing.Point(22, 100)
        Me.lbl_rescan_options.Name = "lbl_rescan_options"
        Me.lbl_rescan_options.Size = New System.Drawing.Size(72, 15)
        Me.lbl_rescan_options.TabIndex = 5
        Me.lbl_rescan_options.Text = "Searching..."
        '
        'ReScanDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(518, 253)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl_rescan_options)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.incremental_launch_wiz)
        Me.Controls.Add(Me.incremental_close_button)
        Me.Controls.Add(Me.incremental_progress_label)
        Me.Controls.Add(Me.Incremental_gp_button)
        Me.MaximizeBox = False
        Me.Name = "ReScanDialog"
        Me.Text = "Re-scan Options"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Incremental_gp_button As System.Windows.Forms.Button
    Friend WithEvents incremental_progress_label As System.Windows.Forms.Label
    Friend WithEvents incremental_close_button As System.Windows.Forms.Button
    Friend WithEvents incremental_launch_wiz As System.Windows.Forms.Button
    Friend WithEvents Incr_BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_rescan_options As System.Windows.Forms.Label
End Class
