Partial Public Class DetailViewForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DetailViewForm))
        Me.rtfContext = New System.Windows.Forms.RichTextBox
        Me.rtfHitLocation = New System.Windows.Forms.RichTextBox
        Me.button_Close = New System.Windows.Forms.Button
        Me.lbl_Column1 = New System.Windows.Forms.Label
        Me.lbl_Column2 = New System.Windows.Forms.Label
        Me.lbl_Column3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.button_PrevFile = New System.Windows.Forms.Button
        Me.button_NextFile = New System.Windows.Forms.Button
        Me.tabCtrl_FileView = New System.Windows.Forms.TabControl
        Me.tab_FileView = New System.Windows.Forms.TabPage
        Me.listView_FileList = New System.Windows.Forms.ListView
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.FalsePositiveToolStripMenuItem = New System.Windows.Forms.ToolStripButton
        Me.toolstrip_file_smove = New System.Windows.Forms.ToolStripButton
        Me.toolstrip_file_serase = New System.Windows.Forms.ToolStripButton
        Me.ToolStripOpenButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.toolstrip_file_open = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenInNotepadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolstrip_file_folder = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.file_ToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel
        Me.lbl_FileList_Select_All = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel
        Me.lbl_FileList_Select_None = New System.Windows.Forms.ToolStripLabel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.tab_FalsePositives = New System.Windows.Forms.TabPage
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.button_UndoFP = New System.Windows.Forms.ToolStripButton
        Me.button_AddToGlobalIgnore = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel
        Me.lbl_FP_Select_All = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel
        Me.lbl_FP_Select_None = New System.Windows.Forms.ToolStripLabel
        Me.listView_FalsePositive_Files = New System.Windows.Forms.ListView
        Me.tab_Redacted = New System.Windows.Forms.TabPage
        Me.listView_Redacted = New System.Windows.Forms.ListView
        Me.tab_SecurelyErased = New System.Windows.Forms.TabPage
        Me.listView_SecurelyErased = New System.Windows.Forms.ListView
        Me.tab_SecurelyMoved = New System.Windows.Forms.TabPage
        Me.listView_SecurelyMoved = New System.Windows.Forms.ListView
        Me.Label1 = New System.Windows.Forms.Label
        Me.button_PrevPage = New System.Windows.Forms.Button
        Me.button_NextPage = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.toolstrip_hit_huh = New System.Windows.Forms.ToolStripButton
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.label_SelectAll = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel
        Me.label_SelectNone = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel
        Me.toolstrip_hit_redact = New System.Windows.Forms.ToolStripDropDownButton
        Me.RedactHighlightedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedactCheckedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.Hit_ToolStripLabel = New System.Windows.Forms.ToolStripLabel
        Me.label_SelectInverse = New System.Windows.Forms.ToolStripLabel
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.MenuStrip2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tabCtrl_FileView.SuspendLayout()
        Me.tab_FileView.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.tab_FalsePositives.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.tab_Redacted.SuspendLayout()
        Me.tab_SecurelyErased.SuspendLayout()
        Me.tab_SecurelyMoved.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rtfContext
        '
        Me.rtfContext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtfContext.Location = New System.Drawing.Point(16, 561)
        Me.rtfContext.Multiline = False
        Me.rtfContext.Name = "rtfContext"
        Me.rtfContext.ReadOnly = True
        Me.rtfContext.Size = New System.Drawing.Size(733, 22)
        Me.rtfContext.TabIndex = 7
        Me.rtfContext.Text = "Context"
        '
        'rtfHitLocation
        '
        Me.rtfHitLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtfHitLocation.Location = New System.Drawing.Point(16, 533)
        Me.rtfHitLocation.Multiline = False
        Me.rtfHitLocation.Name = "rtfHitLocation"
        Me.rtfHitLocation.ReadOnly = True
        Me.rtfHitLocation.Size = New System.Drawing.Size(733, 22)
        Me.rtfHitLocation.TabIndex = 9
        Me.rtfHitLocation.Text = "Location"
        '
        'button_Close
        '
        Me.button_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button_Close.Location = New System.Drawing.Point(603, 600)
        Me.button_Close.Name = "button_Close"
        Me.button_Close.Size = New System.Drawing.Size(146, 40)
        Me.button_Close.TabIndex = 13
        Me.button_Close.Text = "Close"
        Me.button_Close.UseVisualStyleBackColor = True
        '
        'lbl_Column1
        '
        Me.lbl_Column1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_Column1.AutoSize = True
        Me.lbl_Column1.Location = New System.Drawing.Point(120, 592)
        Me.lbl_Column1.Name = "lbl_Column1"
        Me.lbl_Column1.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Column1.TabIndex = 17
        Me.lbl_Column1.Text = "Label4"
        '
        'lbl_Column2
        '
        Me.lbl_Column2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_Column2.AutoSize = True
        Me.lbl_Column2.Location = New System.Drawing.Point(270, 592)
        Me.lbl_Column2.Name = "lbl_Column2"
        Me.lbl_Column2.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Column2.TabIndex = 18
        Me.lbl_Column2.Text = "Label4"
        '
        'lbl_Column3
        '
        Me.lbl_Column3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_Column3.AutoSize = True
        Me.lbl_Column3.Location = New System.Drawing.Point(420, 592)
        Me.lbl_Column3.Name = "lbl_Column3"
        Me.lbl_Column3.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Column3.TabIndex = 19
        Me.lbl_Column3.Text = "Label4"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 592)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Keyboard shortcuts:"
        '
        'MenuStrip2
        '
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem})
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(761, 24)
        Me.MenuStrip2.TabIndex = 22
        Me.MenuStrip2.Text = "MenuStrip2"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 27)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SplitContainer1.Panel1.Controls.Add(Me.button_PrevFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.button_NextFile)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabCtrl_FileView)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.button_PrevPage)
        Me.SplitContainer1.Panel2.Controls.Add(Me.button_NextPage)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(738, 500)
        Me.SplitContainer1.SplitterDistance = 212
        Me.SplitContainer1.SplitterWidth = 15
        Me.SplitContainer1.TabIndex = 23
        '
        'button_PrevFile
        '
        Me.button_PrevFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button_PrevFile.Location = New System.Drawing.Point(577, 3)
        Me.button_PrevFile.Name = "button_PrevFile"
        Me.button_PrevFile.Size = New System.Drawing.Size(73, 21)
        Me.button_PrevFile.TabIndex = 20
        Me.button_PrevFile.Text = "&Prev File"
        Me.button_PrevFile.UseVisualStyleBackColor = True
        '
        'button_NextFile
        '
        Me.button_NextFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button_NextFile.Location = New System.Drawing.Point(656, 3)
        Me.button_NextFile.Name = "button_NextFile"
        Me.button_NextFile.Size = New System.Drawing.Size(73, 21)
        Me.button_NextFile.TabIndex = 19
        Me.button_NextFile.Text = "&Next File"
        Me.button_NextFile.UseVisualStyleBackColor = True
        '
        'tabCtrl_FileView
        '
        Me.tabCtrl_FileView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabCtrl_FileView.Controls.Add(Me.tab_FileView)
        Me.tabCtrl_FileView.Controls.Add(Me.tab_FalsePositives)
        Me.tabCtrl_FileView.Controls.Add(Me.tab_Redacted)
        Me.tabCtrl_FileView.Controls.Add(Me.tab_SecurelyErased)
        Me.tabCtrl_FileView.Controls.Add(Me.tab_SecurelyMoved)
        Me.tabCtrl_FileView.Location = New System.Drawing.Point(3, 6)
        Me.tabCtrl_FileView.Name = "tabCtrl_FileView"
        Me.tabCtrl_FileView.SelectedIndex = 0
        Me.tabCtrl_FileView.Size = New System.Drawing.Size(730, 201)
        Me.tabCtrl_FileView.TabIndex = 21
        '
        'tab_FileView
        '
        Me.tab_FileView.Controls.Add(Me.listView_FileList)
        Me.tab_FileView.Controls.Add(Me.ToolStrip2)
        Me.tab_FileView.Controls.Add(Me.MenuStrip1)
        Me.tab_FileView.Location = New System.Drawing.Point(4, 22)
        Me.tab_FileView.Name = "tab_FileView"
        Me.tab_FileView.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_FileView.Size = New System.Drawing.Size(722, 175)
        Me.tab_FileView.TabIndex = 0
        Me.tab_FileView.Text = "Active Files"
        Me.tab_FileView.UseVisualStyleBackColor = True
        '
        'listView_FileList
        '
        Me.listView_FileList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listView_FileList.FullRowSelect = True
        Me.listView_FileList.GridLines = True
        Me.listView_FileList.HideSelection = False
        Me.listView_FileList.Location = New System.Drawing.Point(6, 6)
        Me.listView_FileList.Name = "listView_FileList"
        Me.listView_FileList.Size = New System.Drawing.Size(710, 138)
        Me.listView_FileList.TabIndex = 15
        Me.listView_FileList.UseCompatibleStateImageBehavior = False
        Me.listView_FileList.View = System.Windows.Forms.View.Details
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FalsePositiveToolStripMenuItem, Me.toolstrip_file_smove, Me.toolstrip_file_serase, Me.ToolStripOpenButton, Me.ToolStripSeparator3, Me.file_ToolStripLabel, Me.ToolStripLabel2, Me.lbl_FileList_Select_All, Me.ToolStripLabel6, Me.lbl_FileList_Select_None})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 147)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip2.Size = New System.Drawing.Size(716, 25)
        Me.ToolStrip2.TabIndex = 16
        '
        'FalsePositiveToolStripMenuItem
        '
        Me.FalsePositiveToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.FalsePositiveToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.FalsePositiveToolStripMenuItem.Enabled = False
        Me.FalsePositiveToolStripMenuItem.Image = CType(resources.GetObject("FalsePositiveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FalsePositiveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FalsePositiveToolStripMenuItem.Name = "FalsePositiveToolStripMenuItem"
        Me.FalsePositiveToolStripMenuItem.Size = New System.Drawing.Size(81, 22)
        Me.FalsePositiveToolStripMenuItem.Text = "&False Positive"
        '
        'toolstrip_file_smove
        '
        Me.toolstrip_file_smove.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolstrip_file_smove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_file_smove.Enabled = False
        Me.toolstrip_file_smove.Image = CType(resources.GetObject("toolstrip_file_smove.Image"), System.Drawing.Image)
        Me.toolstrip_file_smove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_file_smove.Name = "toolstrip_file_smove"
        Me.toolstrip_file_smove.Size = New System.Drawing.Size(79, 22)
        Me.toolstrip_file_smove.Text = "Secure &Move"
        '
        'toolstrip_file_serase
        '
        Me.toolstrip_file_serase.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolstrip_file_serase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_file_serase.Enabled = False
        Me.toolstrip_file_serase.Image = CType(resources.GetObject("toolstrip_file_serase.Image"), System.Drawing.Image)
        Me.toolstrip_file_serase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_file_serase.Name = "toolstrip_file_serase"
        Me.toolstrip_file_serase.Size = New System.Drawing.Size(76, 22)
        Me.toolstrip_file_serase.Text = "Secure &Erase"
        '
        'ToolStripOpenButton
        '
        Me.ToolStripOpenButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripOpenButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripOpenButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolstrip_file_open, Me.OpenInNotepadToolStripMenuItem, Me.toolstrip_file_folder})
        Me.ToolStripOpenButton.Enabled = False
        Me.ToolStripOpenButton.Image = CType(resources.GetObject("ToolStripOpenButton.Image"), System.Drawing.Image)
        Me.ToolStripOpenButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripOpenButton.Name = "ToolStripOpenButton"
        Me.ToolStripOpenButton.Size = New System.Drawing.Size(49, 22)
        Me.ToolStripOpenButton.Text = "&Open"
        '
        'toolstrip_file_open
        '
        Me.toolstrip_file_open.Enabled = False
        Me.toolstrip_file_open.Name = "toolstrip_file_open"
        Me.toolstrip_file_open.Size = New System.Drawing.Size(165, 22)
        Me.toolstrip_file_open.Text = "Open &File"
        '
        'OpenInNotepadToolStripMenuItem
        '
        Me.OpenInNotepadToolStripMenuItem.Enabled = False
        Me.OpenInNotepadToolStripMenuItem.Name = "OpenInNotepadToolStripMenuItem"
        Me.OpenInNotepadToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.OpenInNotepadToolStripMenuItem.Text = "Open in &Notepad"
        Me.OpenInNotepadToolStripMenuItem.Visible = False
        '
        'toolstrip_file_folder
        '
        Me.toolstrip_file_folder.Enabled = False
        Me.toolstrip_file_folder.Name = "toolstrip_file_folder"
        Me.toolstrip_file_folder.Size = New System.Drawing.Size(165, 22)
        Me.toolstrip_file_folder.Text = "Open Fo&lder"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'file_ToolStripLabel
        '
        Me.file_ToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.file_ToolStripLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.file_ToolStripLabel.Name = "file_ToolStripLabel"
        Me.file_ToolStripLabel.Size = New System.Drawing.Size(73, 22)
        Me.file_ToolStripLabel.Text = "File actions:"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(34, 22)
        Me.ToolStripLabel2.Text = "Select:"
        '
        'lbl_FileList_Select_All
        '
        Me.lbl_FileList_Select_All.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FileList_Select_All.Name = "lbl_FileList_Select_All"
        Me.lbl_FileList_Select_All.Size = New System.Drawing.Size(16, 22)
        Me.lbl_FileList_Select_All.Text = "All"
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(8, 22)
        Me.ToolStripLabel6.Text = "/"
        '
        'lbl_FileList_Select_None
        '
        Me.lbl_FileList_Select_None.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FileList_Select_None.Name = "lbl_FileList_Select_None"
        Me.lbl_FileList_Select_None.Size = New System.Drawing.Size(27, 22)
        Me.lbl_FileList_Select_None.Text = "None"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Location = New System.Drawing.Point(3, 3)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(716, 24)
        Me.MenuStrip1.TabIndex = 17
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tab_FalsePositives
        '
        Me.tab_FalsePositives.Controls.Add(Me.ToolStrip3)
        Me.tab_FalsePositives.Controls.Add(Me.listView_FalsePositive_Files)
        Me.tab_FalsePositives.Location = New System.Drawing.Point(4, 22)
        Me.tab_FalsePositives.Name = "tab_FalsePositives"
        Me.tab_FalsePositives.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_FalsePositives.Size = New System.Drawing.Size(722, 175)
        Me.tab_FalsePositives.TabIndex = 1
        Me.tab_FalsePositives.Text = "False Positives"
        Me.tab_FalsePositives.UseVisualStyleBackColor = True
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.button_UndoFP, Me.button_AddToGlobalIgnore, Me.ToolStripLabel4, Me.lbl_FP_Select_All, Me.ToolStripLabel8, Me.lbl_FP_Select_None})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 147)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip3.Size = New System.Drawing.Size(716, 25)
        Me.ToolStrip3.TabIndex = 1
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'button_UndoFP
        '
        Me.button_UndoFP.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.button_UndoFP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.button_UndoFP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.button_UndoFP.Image = CType(resources.GetObject("button_UndoFP.Image"), System.Drawing.Image)
        Me.button_UndoFP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.button_UndoFP.Name = "button_UndoFP"
        Me.button_UndoFP.Size = New System.Drawing.Size(56, 22)
        Me.button_UndoFP.Text = "&Undo FP"
        '
        'button_AddToGlobalIgnore
        '
        Me.button_AddToGlobalIgnore.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.button_AddToGlobalIgnore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.button_AddToGlobalIgnore.Image = CType(resources.GetObject("button_AddToGlobalIgnore.Image"), System.Drawing.Image)
        Me.button_AddToGlobalIgnore.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.button_AddToGlobalIgnore.Name = "button_AddToGlobalIgnore"
        Me.button_AddToGlobalIgnore.Size = New System.Drawing.Size(121, 22)
        Me.button_AddToGlobalIgnore.Text = "Add to Global Ignore"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(34, 22)
        Me.ToolStripLabel4.Text = "Select:"
        '
        'lbl_FP_Select_All
        '
        Me.lbl_FP_Select_All.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FP_Select_All.Name = "lbl_FP_Select_All"
        Me.lbl_FP_Select_All.Size = New System.Drawing.Size(16, 22)
        Me.lbl_FP_Select_All.Text = "All"
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(8, 22)
        Me.ToolStripLabel8.Text = "/"
        '
        'lbl_FP_Select_None
        '
        Me.lbl_FP_Select_None.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_FP_Select_None.Name = "lbl_FP_Select_None"
        Me.lbl_FP_Select_None.Size = New System.Drawing.Size(27, 22)
        Me.lbl_FP_Select_None.Text = "None"
        '
        'listView_FalsePositive_Files
        '
        Me.listView_FalsePositive_Files.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listView_FalsePositive_Files.FullRowSelect = True
        Me.listView_FalsePositive_Files.GridLines = True
        Me.listView_FalsePositive_Files.HideSelection = False
        Me.listView_FalsePositive_Files.Location = New System.Drawing.Point(6, 6)
        Me.listView_FalsePositive_Files.Name = "listView_FalsePositive_Files"
        Me.listView_FalsePositive_Files.Size = New System.Drawing.Size(710, 138)
        Me.listView_FalsePositive_Files.TabIndex = 0
        Me.listView_FalsePositive_Files.UseCompatibleStateImageBehavior = False
        Me.listView_FalsePositive_Files.View = System.Windows.Forms.View.Details
        '
        'tab_Redacted
        '
        Me.tab_Redacted.Controls.Add(Me.listView_Redacted)
        Me.tab_Redacted.Location = New System.Drawing.Point(4, 22)
        Me.tab_Redacted.Name = "tab_Redacted"
        Me.tab_Redacted.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Redacted.Size = New System.Drawing.Size(722, 175)
        Me.tab_Redacted.TabIndex = 4
        Me.tab_Redacted.Text = "Redacted"
        Me.tab_Redacted.UseVisualStyleBackColor = True
        '
        'listView_Redacted
        '
        Me.listView_Redacted.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listView_Redacted.FullRowSelect = True
        Me.listView_Redacted.GridLines = True
        Me.listView_Redacted.HideSelection = False
        Me.listView_Redacted.Location = New System.Drawing.Point(6, 6)
        Me.listView_Redacted.Name = "listView_Redacted"
        Me.listView_Redacted.Size = New System.Drawing.Size(710, 163)
        Me.listView_Redacted.TabIndex = 1
        Me.listView_Redacted.UseCompatibleStateImageBehavior = False
        Me.listView_Redacted.View = System.Windows.Forms.View.Details
        '
        'tab_SecurelyErased
        '
        Me.tab_SecurelyErased.Controls.Add(Me.listView_SecurelyErased)
        Me.tab_SecurelyErased.Location = New System.Drawing.Point(4, 22)
        Me.tab_SecurelyErased.Name = "tab_SecurelyErased"
        Me.tab_SecurelyErased.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_SecurelyErased.Size = New System.Drawing.Size(722, 175)
        Me.tab_SecurelyErased.TabIndex = 2
        Me.tab_SecurelyErased.Text = "Securely Erased"
        Me.tab_SecurelyErased.UseVisualStyleBackColor = True
        '
        'listView_SecurelyErased
        '
        Me.listView_SecurelyErased.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listView_SecurelyErased.FullRowSelect = True
        Me.listView_SecurelyErased.GridLines = True
        Me.listView_SecurelyErased.HideSelection = False
        Me.listView_SecurelyErased.Location = New System.Drawing.Point(6, 6)
        Me.listView_SecurelyErased.Name = "listView_SecurelyErased"
        Me.listView_SecurelyErased.Size = New System.Drawing.Size(710, 163)
        Me.listView_SecurelyErased.TabIndex = 2
        Me.listView_SecurelyErased.UseCompatibleStateImageBehavior = False
        Me.listView_SecurelyErased.View = System.Windows.Forms.View.Details
        '
        'tab_SecurelyMoved
        '
        Me.tab_SecurelyMoved.Controls.Add(Me.listView_SecurelyMoved)
        Me.tab_SecurelyMoved.Location = New System.Drawing.Point(4, 22)
        Me.tab_SecurelyMoved.Name = "tab_SecurelyMoved"
        Me.tab_SecurelyMoved.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_SecurelyMoved.Size = New System.Drawing.Size(722, 175)
        Me.tab_SecurelyMoved.TabIndex = 3
        Me.tab_SecurelyMoved.Text = "Securely Moved"
        Me.tab_SecurelyMoved.UseVisualStyleBackColor = True
        '
        'listView_SecurelyMoved
        '
        Me.listView_SecurelyMoved.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listView_SecurelyMoved.FullRowSelect = True
        Me.listView_SecurelyMoved.GridLines = True
        Me.listView_SecurelyMoved.HideSelection = False
        Me.listView_SecurelyMoved.Location = New System.Drawing.Point(6, 6)
        Me.listView_SecurelyMoved.Name = "listView_SecurelyMoved"
        Me.listView_SecurelyMoved.Size = New System.Drawing.Size(710, 163)
        Me.listView_SecurelyMoved.TabIndex = 1
        Me.listView_SecurelyMoved.UseCompatibleStateImageBehavior = False
        Me.listView_SecurelyMoved.View = System.Windows.Forms.View.Details
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(342, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'button_PrevPage
        '
        Me.button_PrevPage.Enabled = False
        Me.button_PrevPage.Location = New System.Drawing.Point(2, 2)
        Me.button_PrevPage.Name = "button_PrevPage"
        Me.button_PrevPage.Size = New System.Drawing.Size(142, 27)
        Me.button_PrevPage.TabIndex = 18
        Me.button_PrevPage.Text = "<- Last Page"
        Me.button_PrevPage.UseVisualStyleBackColor = True
        '
        'button_NextPage
        '
        Me.button_NextPage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.button_NextPage.Enabled = False
        Me.button_NextPage.Location = New System.Drawing.Point(587, 2)
        Me.button_NextPage.Name = "button_NextPage"
        Me.button_NextPage.Size = New System.Drawing.Size(142, 27)
        Me.button_NextPage.TabIndex = 17
        Me.button_NextPage.Text = "Next Page ->"
        Me.button_NextPage.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolstrip_hit_huh, Me.ToolStripLabel1, Me.label_SelectAll, Me.ToolStripLabel3, Me.label_SelectNone, Me.ToolStripLabel5, Me.toolstrip_hit_redact, Me.ToolStripSeparator5, Me.Hit_ToolStripLabel, Me.label_SelectInverse})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 246)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(736, 25)
        Me.ToolStrip1.TabIndex = 16
        '
        'toolstrip_hit_huh
        '
        Me.toolstrip_hit_huh.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolstrip_hit_huh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_hit_huh.Enabled = False
        Me.toolstrip_hit_huh.Image = CType(resources.GetObject("toolstrip_hit_huh.Image"), System.Drawing.Image)
        Me.toolstrip_hit_huh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_hit_huh.Name = "toolstrip_hit_huh"
        Me.toolstrip_hit_huh.Size = New System.Drawing.Size(77, 22)
        Me.toolstrip_hit_huh.Text = "&What is this?"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(34, 22)
        Me.ToolStripLabel1.Text = "Select:"
        '
        'label_SelectAll
        '
        Me.label_SelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_SelectAll.Name = "label_SelectAll"
        Me.label_SelectAll.Size = New System.Drawing.Size(16, 22)
        Me.label_SelectAll.Text = "All"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(8, 22)
        Me.ToolStripLabel3.Text = "/"
        '
        'label_SelectNone
        '
        Me.label_SelectNone.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_SelectNone.Name = "label_SelectNone"
        Me.label_SelectNone.Size = New System.Drawing.Size(27, 22)
        Me.label_SelectNone.Text = "None"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(8, 22)
        Me.ToolStripLabel5.Text = "/"
        '
        'toolstrip_hit_redact
        '
        Me.toolstrip_hit_redact.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolstrip_hit_redact.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_hit_redact.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RedactHighlightedToolStripMenuItem, Me.RedactCheckedToolStripMenuItem})
        Me.toolstrip_hit_redact.Enabled = False
        Me.toolstrip_hit_redact.Image = CType(resources.GetObject("toolstrip_hit_redact.Image"), System.Drawing.Image)
        Me.toolstrip_hit_redact.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_hit_redact.Name = "toolstrip_hit_redact"
        Me.toolstrip_hit_redact.Size = New System.Drawing.Size(56, 22)
        Me.toolstrip_hit_redact.Text = "&Redact"
        '
        'RedactHighlightedToolStripMenuItem
        '
        Me.RedactHighlightedToolStripMenuItem.Enabled = False
        Me.RedactHighlightedToolStripMenuItem.Name = "RedactHighlightedToolStripMenuItem"
        Me.RedactHighlightedToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.RedactHighlightedToolStripMenuItem.Text = "Redact &Highlighted"
        '
        'RedactCheckedToolStripMenuItem
        '
        Me.RedactCheckedToolStripMenuItem.Enabled = False
        Me.RedactCheckedToolStripMenuItem.Name = "RedactCheckedToolStripMenuItem"
        Me.RedactCheckedToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.RedactCheckedToolStripMenuItem.Text = "Redact Chec&ked"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'Hit_ToolStripLabel
        '
        Me.Hit_ToolStripLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Hit_ToolStripLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.Hit_ToolStripLabel.Name = "Hit_ToolStripLabel"
        Me.Hit_ToolStripLabel.Size = New System.Drawing.Size(70, 22)
        Me.Hit_ToolStripLabel.Text = "Hit actions:"
        '
        'label_SelectInverse
        '
        Me.label_SelectInverse.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_SelectInverse.Name = "label_SelectInverse"
        Me.label_SelectInverse.Size = New System.Drawing.Size(37, 22)
        Me.label_SelectInverse.Text = "Inverse"
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(3, 33)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(726, 210)
        Me.ListView1.TabIndex = 15
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'DetailViewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 653)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbl_Column3)
        Me.Controls.Add(Me.lbl_Column2)
        Me.Controls.Add(Me.lbl_Column1)
        Me.Controls.Add(Me.button_Close)
        Me.Controls.Add(Me.rtfHitLocation)
        Me.Controls.Add(Me.rtfContext)
        Me.Controls.Add(Me.MenuStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "DetailViewForm"
        Me.Text = "List View"
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tabCtrl_FileView.ResumeLayout(False)
        Me.tab_FileView.ResumeLayout(False)
        Me.tab_FileView.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.tab_FalsePositives.ResumeLayout(False)
        Me.tab_FalsePositives.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.tab_Redacted.ResumeLayout(False)
        Me.tab_SecurelyErased.ResumeLayout(False)
        Me.tab_SecurelyMoved.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
