<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NoticesDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NoticesDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.txt_Details = New System.Windows.Forms.TextBox
        Me.cmb_FileList = New System.Windows.Forms.ComboBox
        Me.rad_AllNotices = New System.Windows.Forms.RadioButton
        Me.rad_ScanResultNoticesOnly = New System.Windows.Forms.RadioButton
        Me.rad_OrphanNoticesOnly = New System.Windows.Forms.RadioButton
        Me.lst_Notices = New System.Windows.Forms.ListView
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 94.52055!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(640, 423)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(78, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(5, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'txt_Details
        '
        Me.txt_Details.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Details.Location = New System.Drawing.Point(13, 330)
        Me.txt_Details.Multiline = True
        Me.txt_Details.Name = "txt_Details"
        Me.txt_Details.ReadOnly = True
        Me.txt_Details.Size = New System.Drawing.Size(705, 85)
        Me.txt_Details.TabIndex = 2
        '
        'cmb_FileList
        '
        Me.cmb_FileList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_FileList.FormattingEnabled = True
        Me.cmb_FileList.Location = New System.Drawing.Point(12, 49)
        Me.cmb_FileList.Name = "cmb_FileList"
        Me.cmb_FileList.Size = New System.Drawing.Size(705, 21)
        Me.cmb_FileList.TabIndex = 3
        '
        'rad_AllNotices
        '
        Me.rad_AllNotices.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rad_AllNotices.AutoSize = True
        Me.rad_AllNotices.Checked = True
        Me.rad_AllNotices.Location = New System.Drawing.Point(13, 12)
        Me.rad_AllNotices.Name = "rad_AllNotices"
        Me.rad_AllNotices.Size = New System.Drawing.Size(94, 17)
        Me.rad_AllNotices.TabIndex = 4
        Me.rad_AllNotices.TabStop = True
        Me.rad_AllNotices.Text = "List All Notices"
        Me.rad_AllNotices.UseVisualStyleBackColor = True
        '
        'rad_ScanResultNoticesOnly
        '
        Me.rad_ScanResultNoticesOnly.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rad_ScanResultNoticesOnly.AutoSize = True
        Me.rad_ScanResultNoticesOnly.Location = New System.Drawing.Point(207, 12)
        Me.rad_ScanResultNoticesOnly.Name = "rad_ScanResultNoticesOnly"
        Me.rad_ScanResultNoticesOnly.Size = New System.Drawing.Size(193, 17)
        Me.rad_ScanResultNoticesOnly.TabIndex = 5
        Me.rad_ScanResultNoticesOnly.Text = "List Only From Files In Scan Results"
        Me.rad_ScanResultNoticesOnly.UseVisualStyleBackColor = True
        '
        'rad_OrphanNoticesOnly
        '
        Me.rad_OrphanNoticesOnly.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rad_OrphanNoticesOnly.AutoSize = True
        Me.rad_OrphanNoticesOnly.Location = New System.Drawing.Point(500, 12)
        Me.rad_OrphanNoticesOnly.Name = "rad_OrphanNoticesOnly"
        Me.rad_OrphanNoticesOnly.Size = New System.Drawing.Size(218, 17)
        Me.rad_OrphanNoticesOnly.TabIndex = 6
        Me.rad_OrphanNoticesOnly.Text = "List Only From Files NOT in Scan Results"
        Me.rad_OrphanNoticesOnly.UseVisualStyleBackColor = True
        '
        'lst_Notices
        '
        Me.lst_Notices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_Notices.FullRowSelect = True
        Me.lst_Notices.GridLines = True
        Me.lst_Notices.Location = New System.Drawing.Point(12, 84)
        Me.lst_Notices.MultiSelect = False
        Me.lst_Notices.Name = "lst_Notices"
        Me.lst_Notices.Size = New System.Drawing.Size(705, 217)
        Me.lst_Notices.TabIndex = 7
        Me.lst_Notices.UseCompatibleStateImageBehavior = False
        Me.lst_Notices.View = System.Windows.Forms.View.Details
        '
        'NoticesDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(730, 464)
        Me.Controls.Add(Me.lst_Notices)
        Me.Controls.Add(Me.rad_OrphanNoticesOnly)
        Me.Controls.Add(Me.rad_ScanResultNoticesOnly)
        Me.Controls.Add(Me.rad_AllNotices)
        Me.Controls.Add(Me.cmb_FileList)
        Me.Controls.Add(Me.txt_Details)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "NoticesDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scan Notices / Warnings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents txt_Details As System.Windows.Forms.TextBox
    Friend WithEvents cmb_FileList As System.Windows.Forms.ComboBox
    Friend WithEvents rad_AllNotices As System.Windows.Forms.RadioButton
    Friend WithEvents rad_ScanResultNoticesOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rad_OrphanNoticesOnly As System.Windows.Forms.RadioButton
    Friend WithEvents lst_Notices As System.Windows.Forms.ListView

End Class
