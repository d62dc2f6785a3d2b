<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DoScanDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DoScanDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Incremental_Button = New System.Windows.Forms.Button()
        Me.ReScan_Button = New System.Windows.Forms.Button()
        Me.ViewResults_Button = New System.Windows.Forms.Button()
        Me.lbl_Intro = New System.Windows.Forms.Label()
        Me.lbl_preScan_Intro = New System.Windows.Forms.Label()
        Me.grp_PreScan = New System.Windows.Forms.GroupBox()
        Me.lbl_preScan_Results = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Incr_BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.lbl_SettingsChange = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grp_PreScan.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Incremental_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ReScan_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ViewResults_Button, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(307, 378)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(362, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Incremental_Button
        '
        Me.Incremental_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Incremental_Button.AutoSize = True
        Me.Incremental_Button.Location = New System.Drawing.Point(104, 3)
        Me.Incremental_Button.Name = "Incremental_Button"
        Me.Incremental_Button.Size = New System.Drawing.Size(123, 23)
        Me.Incremental_Button.TabIndex = 0
        Me.Incremental_Button.Text = "Run Incremental Scan"
        '
        'ReScan_Button
        '
        Me.ReScan_Button.AutoSize = True
        Me.ReScan_Button.Location = New System.Drawing.Point(3, 3)
        Me.ReScan_Button.Name = "ReScan_Button"
        Me.ReScan_Button.Size = New System.Drawing.Size(95, 23)
        Me.ReScan_Button.TabIndex = 2
        Me.ReScan_Button.Text = "Run Scan Again"
        Me.ReScan_Button.UseVisualStyleBackColor = True
        '
        'ViewResults_Button
        '
        Me.ViewResults_Button.Location = New System.Drawing.Point(233, 3)
        Me.ViewResults_Button.Name = "ViewResults_Button"
        Me.ViewResults_Button.Size = New System.Drawing.Size(126, 23)
        Me.ViewResults_Button.TabIndex = 3
        Me.ViewResults_Button.Text = "View Current Results"
        Me.ViewResults_Button.UseVisualStyleBackColor = True
        '
        'lbl_Intro
        '
        Me.lbl_Intro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Intro.Location = New System.Drawing.Point(13, 40)
        Me.lbl_Intro.Name = "lbl_Intro"
        Me.lbl_Intro.Size = New System.Drawing.Size(656, 122)
        Me.lbl_Intro.TabIndex = 1
        Me.lbl_Intro.Text = resources.GetString("lbl_Intro.Text")
        '
        'lbl_preScan_Intro
        '
        Me.lbl_preScan_Intro.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_preScan_Intro.Location = New System.Drawing.Point(13, 226)
        Me.lbl_preScan_Intro.Name = "lbl_preScan_Intro"
        Me.lbl_preScan_Intro.Size = New System.Drawing.Size(600, 38)
        Me.lbl_preScan_Intro.TabIndex = 2
        Me.lbl_preScan_Intro.Text = "AlmeNia is performing a preliminary count of how many files would be included in" & _
            " an Incremental Scan." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This may take a few minutes."
        '
        'grp_PreScan
        '
        Me.grp_PreScan.Controls.Add(Me.lbl_preScan_Results)
        Me.grp_PreScan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_PreScan.Location = New System.Drawing.Point(31, 267)
        Me.grp_PreScan.Name = "grp_PreScan"
        Me.grp_PreScan.Size = New System.Drawing.Size(582, 102)
        Me.grp_PreScan.TabIndex = 3
        Me.grp_PreScan.TabStop = False
        Me.grp_PreScan.Text = "Performing Incremental Pre-Scan...Searching C:\blah\bloop\blah\badoo\text.txt..."
        '
        'lbl_preScan_Results
        '
        Me.lbl_preScan_Results.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_preScan_Results.Location = New System.Drawing.Point(10, 23)
        Me.lbl_preScan_Results.Name = "lbl_preScan_Results"
        Me.lbl_preScan_Results.Size = New System.Drawing.Size(301, 71)
        Me.lbl_preScan_Results.TabIndex = 0
        Me.lbl_preScan_Results.Text = "There are 9999 missed/unscanned files." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "There are 999" & _
            "9 changed files." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "There are 9999 new files." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "There are " & _
            "9999 since deleted files."
        '
        'GroupBox2
        '
        Me.GroupBox2.Location = New System.Drawing.Point(16, 210)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(669, 10)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(466, 20)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Would you like to perform another scan on these results?"
        '
        'Incr_BackgroundWorker1
        '
        '
        'lbl_SettingsChange
        '
        Me.lbl_SettingsChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_SettingsChange.ForeColor = System.Drawing.Color.DarkRed
        Me.lbl_SettingsChange.Location = New System.Drawing.Point(13, 173)
        Me.lbl_SettingsChange.Name = "lbl_SettingsChange"
        Me.lbl_SettingsChange.Size = New System.Drawing.Size(656, 40)
        Me.lbl_SettingsChange.TabIndex = 7
        Me.lbl_SettingsChange.Text = "WARNING: Scan Settings have changed since last time this scan was run. You may ge" & _
            "t different or unexpected results from an Incremental or Rescan."
        Me.lbl_SettingsChange.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(504, 127)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DoScanDialog
        '
        Me.AcceptButton = Me.Incremental_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(681, 419)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lbl_SettingsChange)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grp_PreScan)
        Me.Controls.Add(Me.lbl_preScan_Intro)
        Me.Controls.Add(Me.lbl_Intro)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DoScanDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Run Another Scan?"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.grp_PreScan.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Incremental_Button As System.Windows.Forms.Button
    Friend WithEvents ReScan_Button As System.Windows.Forms.Button
    Friend WithEvents lbl_Intro As System.Windows.Forms.Label
    Friend WithEvents lbl_preScan_Intro As System.Windows.Forms.Label
    Friend WithEvents grp_PreScan As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_preScan_Results As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Incr_BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ViewResults_Button As System.Windows.Forms.Button
    Friend WithEvents lbl_SettingsChange As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
