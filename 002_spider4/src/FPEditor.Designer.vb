<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FPEditor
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FPEditor))
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Remove = New System.Windows.Forms.ToolStripMenuItem()
        Me.Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.Add = New System.Windows.Forms.ToolStripMenuItem()
        Me.FPMenu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadDefaultFPdbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveCurrentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConsolidateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AdminToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangePasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FPMKToggle = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.AddToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton()
        Me.OtherScanOrFPDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromCurrentScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddManuallyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radio_MK = New System.Windows.Forms.RadioButton()
        Me.radio_FP = New System.Windows.Forms.RadioButton()
        Me.FPTreeView = New System.Windows.Forms.TreeView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.button_SetAsCurrent = New System.Windows.Forms.Button()
        Me.lbl_GlobFPdb_filename = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.FPMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Remove, Me.Edit, Me.Add})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(168, 70)
        '
        'Remove
        '
        Me.Remove.Name = "Remove"
        Me.Remove.Size = New System.Drawing.Size(167, 22)
        Me.Remove.Text = "Remove from List"
        '
        'Edit
        '
        Me.Edit.Enabled = False
        Me.Edit.Name = "Edit"
        Me.Edit.Size = New System.Drawing.Size(167, 22)
        Me.Edit.Text = "Edit"
        Me.Edit.Visible = False
        '
        'Add
        '
        Me.Add.Name = "Add"
        Me.Add.Size = New System.Drawing.Size(167, 22)
        Me.Add.Text = "Add"
        '
        'FPMenu
        '
        Me.FPMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.AdminToolStripMenuItem})
        Me.FPMenu.Location = New System.Drawing.Point(0, 0)
        Me.FPMenu.Name = "FPMenu"
        Me.FPMenu.Size = New System.Drawing.Size(681, 24)
        Me.FPMenu.TabIndex = 1
        Me.FPMenu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadToolStripMenuItem, Me.LoadDefaultFPdbToolStripMenuItem, Me.SaveCurrentToolStripMenuItem, Me.SaveToolStripMenuItem, Me.ConsolidateToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        Me.LoadToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.LoadToolStripMenuItem.Text = "Load"
        '
        'LoadDefaultFPdbToolStripMenuItem
        '
        Me.LoadDefaultFPdbToolStripMenuItem.Name = "LoadDefaultFPdbToolStripMenuItem"
        Me.LoadDefaultFPdbToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.LoadDefaultFPdbToolStripMenuItem.Text = "Load Default Global Ignore DB"
        '
        'SaveCurrentToolStripMenuItem
        '
        Me.SaveCurrentToolStripMenuItem.Name = "SaveCurrentToolStripMenuItem"
        Me.SaveCurrentToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.SaveCurrentToolStripMenuItem.Text = "Save"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.SaveToolStripMenuItem.Text = "Save As..."
        '
        'ConsolidateToolStripMenuItem
        '
        Me.ConsolidateToolStripMenuItem.Name = "ConsolidateToolStripMenuItem"
        Me.ConsolidateToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ConsolidateToolStripMenuItem.Text = "Consolidate"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(230, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'AdminToolStripMenuItem
        '
        Me.AdminToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangePasswordToolStripMenuItem})
        Me.AdminToolStripMenuItem.Name = "AdminToolStripMenuItem"
        Me.AdminToolStripMenuItem.Size = New System.Drawing.Size(55, 20)
        Me.AdminToolStripMenuItem.Text = "Admin"
        Me.AdminToolStripMenuItem.Visible = False
        '
        'ChangePasswordToolStripMenuItem
        '
        Me.ChangePasswordToolStripMenuItem.Name = "ChangePasswordToolStripMenuItem"
        Me.ChangePasswordToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.ChangePasswordToolStripMenuItem.Text = "Change Password"
        '
        'FPMKToggle
        '
        Me.FPMKToggle.Location = New System.Drawing.Point(350, 4)
        Me.FPMKToggle.Name = "FPMKToggle"
        Me.FPMKToggle.Size = New System.Drawing.Size(106, 23)
        Me.FPMKToggle.TabIndex = 2
        Me.FPMKToggle.Text = "Must Keep"
        Me.FPMKToggle.UseVisualStyleBackColor = True
        Me.FPMKToggle.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Controls.Add(Me.FPMKToggle)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.radio_MK)
        Me.Panel1.Controls.Add(Me.radio_FP)
        Me.Panel1.Controls.Add(Me.FPTreeView)
        Me.Panel1.Location = New System.Drawing.Point(12, 88)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(660, 316)
        Me.Panel1.TabIndex = 3
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripSplitButton1, Me.RemoveToolStripButton, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 283)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(658, 31)
        Me.ToolStrip1.TabIndex = 9
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'AddToolStripSplitButton1
        '
        Me.AddToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AddToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OtherScanOrFPDBToolStripMenuItem, Me.FromCurrentScanToolStripMenuItem, Me.AddManuallyToolStripMenuItem})
        Me.AddToolStripSplitButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.AddToolStripSplitButton1.Image = CType(resources.GetObject("AddToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.AddToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddToolStripSplitButton1.Margin = New System.Windows.Forms.Padding(6, 1, 0, 2)
        Me.AddToolStripSplitButton1.Name = "AddToolStripSplitButton1"
        Me.AddToolStripSplitButton1.Size = New System.Drawing.Size(61, 28)
        Me.AddToolStripSplitButton1.Text = "Add"
        '
        'OtherScanOrFPDBToolStripMenuItem
        '
        Me.OtherScanOrFPDBToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OtherScanOrFPDBToolStripMenuItem.Name = "OtherScanOrFPDBToolStripMenuItem"
        Me.OtherScanOrFPDBToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.OtherScanOrFPDBToolStripMenuItem.Text = "From Another Scan or Global Ignore DB"
        '
        'FromCurrentScanToolStripMenuItem
        '
        Me.FromCurrentScanToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FromCurrentScanToolStripMenuItem.Name = "FromCurrentScanToolStripMenuItem"
        Me.FromCurrentScanToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.FromCurrentScanToolStripMenuItem.Text = "From Current Scan"
        '
        'AddManuallyToolStripMenuItem
        '
        Me.AddManuallyToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddManuallyToolStripMenuItem.Name = "AddManuallyToolStripMenuItem"
        Me.AddManuallyToolStripMenuItem.Size = New System.Drawing.Size(264, 22)
        Me.AddManuallyToolStripMenuItem.Text = "Manual Add"
        '
        'RemoveToolStripButton
        '
        Me.RemoveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RemoveToolStripButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.RemoveToolStripButton.Image = CType(resources.GetObject("RemoveToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveToolStripButton.Margin = New System.Windows.Forms.Padding(6, 1, 0, 2)
        Me.RemoveToolStripButton.Name = "RemoveToolStripButton"
        Me.RemoveToolStripButton.Size = New System.Drawing.Size(85, 28)
        Me.RemoveToolStripButton.Text = "Remove"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(62, 28)
        Me.ToolStripButton2.Text = "Close"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(218, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Ignore the following files in all scans:"
        '
        'radio_MK
        '
        Me.radio_MK.AutoSize = True
        Me.radio_MK.Location = New System.Drawing.Point(575, 10)
        Me.radio_MK.Name = "radio_MK"
        Me.radio_MK.Size = New System.Drawing.Size(76, 17)
        Me.radio_MK.TabIndex = 3
        Me.radio_MK.Text = "Must Keep"
        Me.radio_MK.UseVisualStyleBackColor = True
        Me.radio_MK.Visible = False
        '
        'radio_FP
        '
        Me.radio_FP.AutoSize = True
        Me.radio_FP.Checked = True
        Me.radio_FP.Location = New System.Drawing.Point(474, 10)
        Me.radio_FP.Name = "radio_FP"
        Me.radio_FP.Size = New System.Drawing.Size(95, 17)
        Me.radio_FP.TabIndex = 2
        Me.radio_FP.TabStop = True
        Me.radio_FP.Text = "False Positives"
        Me.radio_FP.UseVisualStyleBackColor = True
        Me.radio_FP.Visible = False
        '
        'FPTreeView
        '
        Me.FPTreeView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.FPTreeView.Location = New System.Drawing.Point(6, 35)
        Me.FPTreeView.Name = "FPTreeView"
        Me.FPTreeView.ShowNodeToolTips = True
        Me.FPTreeView.Size = New System.Drawing.Size(651, 247)
        Me.FPTreeView.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.button_SetAsCurrent)
        Me.GroupBox1.Controls.Add(Me.lbl_GlobFPdb_filename)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(660, 55)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "False Positive db:"
        '
        'button_SetAsCurrent
        '
        Me.button_SetAsCurrent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button_SetAsCurrent.Enabled = False
        Me.button_SetAsCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_SetAsCurrent.Location = New System.Drawing.Point(538, 18)
        Me.button_SetAsCurrent.Name = "button_SetAsCurrent"
        Me.button_SetAsCurrent.Size = New System.Drawing.Size(113, 23)
        Me.button_SetAsCurrent.TabIndex = 1
        Me.button_SetAsCurrent.Text = "Set As Current"
        Me.button_SetAsCurrent.UseVisualStyleBackColor = True
        '
        'lbl_GlobFPdb_filename
        '
        Me.lbl_GlobFPdb_filename.AutoSize = True
        Me.lbl_GlobFPdb_filename.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_GlobFPdb_filename.Location = New System.Drawing.Point(6, 23)
        Me.lbl_GlobFPdb_filename.Name = "lbl_GlobFPdb_filename"
        Me.lbl_GlobFPdb_filename.Size = New System.Drawing.Size(159, 13)
        Me.lbl_GlobFPdb_filename.TabIndex = 0
        Me.lbl_GlobFPdb_filename.Text = "Unable to load False Positive db"
        '
        'FPEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(681, 416)
        Me.Controls.Add(Me.FPMenu)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MainMenuStrip = Me.FPMenu
        Me.Name = "FPEditor"
        Me.Text = "False Positive/Must-Keep Editor"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.FPMenu.ResumeLayout(False)
        Me.FPMenu.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FPMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConsolidateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdminToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangePasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Remove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FPMKToggle As System.Windows.Forms.Button
    Friend WithEvents Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FPTreeView As System.Windows.Forms.TreeView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radio_MK As System.Windows.Forms.RadioButton
    Friend WithEvents radio_FP As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents button_SetAsCurrent As System.Windows.Forms.Button
    Friend WithEvents lbl_GlobFPdb_filename As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LoadDefaultFPdbToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AddToolStripSplitButton1 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents OtherScanOrFPDBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromCurrentScanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddManuallyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveCurrentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
