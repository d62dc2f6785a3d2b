Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Imports System.Security.Cryptography
Imports PDFBOX_0._7._3
Imports SocialExplorer.IO.FastDBF
Imports VB = Microsoft.VisualBasic
Imports System.Threading
Imports System.Management
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports DBXParserDLL

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.resultsview = New System.Windows.Forms.TreeView()
        Me.resultscontextmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.opennativeappitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenInNotepadToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.gotofoldermenuitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.recyclemenuitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.smovemenuitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.serasemenuitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FPmenuitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mustkeepitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.huhmenuitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.redactmenuitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.copyclipmenuitem = New System.Windows.Forms.ToolStripMenuItem()
        Me.redactall = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeeInDetailViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeeNoticesForFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.toolstrip_run = New System.Windows.Forms.ToolStripButton()
        Me.btn_PauseResumeScan = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.button_LoadScan = New System.Windows.Forms.ToolStripButton()
        Me.btn_SaveScan = New System.Windows.Forms.ToolStripButton()
        Me.button_CloseScan = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_RunWizard = New System.Windows.Forms.ToolStripButton()
        Me.button_DetailView = New System.Windows.Forms.ToolStripButton()
        Me.button_NoticesDialog = New System.Windows.Forms.ToolStripButton()
        Me.button_Stats = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btn_Settings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.toolstrip_exit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseScanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.change_db_pass = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoLastFalsePositiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SidebarBucketsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandCollapseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandOneThirdToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandOneHalfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandTwoThirdsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpandFullyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollapseFullyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GoToFalsePositivesBucketToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetailViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoticesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScanStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScanWizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdatesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageFalsePositivesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommentThisSessionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchedulerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutAlmeNiaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnlineHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.toolstrip_context_label = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolstrip_context_prehit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolstrip_context_hit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolstrip_context_posthit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.lbl_Timer = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_counter = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_SortBy = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_SortBy_Filepath = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_SortBy_Totalhits = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_Warning = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolstrip_file_open = New System.Windows.Forms.ToolStripDropDownButton()
        Me.OpenFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenInNotepadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolstrip_file_smove = New System.Windows.Forms.ToolStripDropDownButton()
        Me.MoveHighlightedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveCheckedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolstrip_file_serase = New System.Windows.Forms.ToolStripDropDownButton()
        Me.EraseHighlightedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EraseCheckedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FalseToolStripMenuItem = New System.Windows.Forms.ToolStripDropDownButton()
        Me.MarkHighlightedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkCheckedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolstrip_hit_redact = New System.Windows.Forms.ToolStripDropDownButton()
        Me.RedactHighlightedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedactCheckedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolstrip_hit_huh = New System.Windows.Forms.ToolStripButton()
        Me.toolstrip_copy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel_FP = New System.Windows.Forms.Panel()
        Me.Panel_FP_View = New System.Windows.Forms.Panel()
        Me.toolstrip_FP_View = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton_UndoFP = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_AddGlobalFP = New System.Windows.Forms.ToolStripButton()
        Me.ListBox_FP_View = New System.Windows.Forms.ListBox()
        Me.button_FPView = New System.Windows.Forms.Button()
        Me.Panel_MK = New System.Windows.Forms.Panel()
        Me.panel_MK_View = New System.Windows.Forms.Panel()
        Me.ListBox_MK_View = New System.Windows.Forms.ListBox()
        Me.button_MKView = New System.Windows.Forms.Button()
        Me.panel_SMove = New System.Windows.Forms.Panel()
        Me.panel_SMove_View = New System.Windows.Forms.Panel()
        Me.ListBox_SMove_View = New System.Windows.Forms.ListBox()
        Me.button_smoved_view = New System.Windows.Forms.Button()
        Me.panel_4 = New System.Windows.Forms.Panel()
        Me.panel_4_View = New System.Windows.Forms.Panel()
        Me.ListBox_4_View = New System.Windows.Forms.ListBox()
        Me.button_4_view = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.timer_Heartbeat = New System.Windows.Forms.Timer(Me.components)
        Me.resultscontextmenu.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel_FP.SuspendLayout()
        Me.Panel_FP_View.SuspendLayout()
        Me.toolstrip_FP_View.SuspendLayout()
        Me.Panel_MK.SuspendLayout()
        Me.panel_MK_View.SuspendLayout()
        Me.panel_SMove.SuspendLayout()
        Me.panel_SMove_View.SuspendLayout()
        Me.panel_4.SuspendLayout()
        Me.panel_4_View.SuspendLayout()
        Me.SuspendLayout()
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'resultsview
        '
        Me.resultsview.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.resultsview.CheckBoxes = True
        Me.resultsview.ContextMenuStrip = Me.resultscontextmenu
        Me.resultsview.ImageIndex = 0
        Me.resultsview.ImageList = Me.ImageList1
        Me.resultsview.Location = New System.Drawing.Point(6, 28)
        Me.resultsview.Name = "resultsview"
        Me.resultsview.SelectedImageIndex = 0
        Me.resultsview.ShowNodeToolTips = True
        Me.resultsview.Size = New System.Drawing.Size(655, 404)
        Me.resultsview.TabIndex = 0
        '
        'resultscontextmenu
        '
        Me.resultscontextmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.opennativeappitem, Me.OpenInNotepadToolStripMenuItem1, Me.gotofoldermenuitem, Me.recyclemenuitem, Me.smovemenuitem, Me.serasemenuitem, Me.FPmenuitem, Me.mustkeepitem, Me.huhmenuitem, Me.redactmenuitem, Me.copyclipmenuitem, Me.redactall, Me.SeeInDetailViewToolStripMenuItem, Me.SeeNoticesForFileToolStripMenuItem})
        Me.resultscontextmenu.Name = "resultscontextmenu"
        Me.resultscontextmenu.Size = New System.Drawing.Size(320, 312)
        '
        'opennativeappitem
        '
        Me.opennativeappitem.Image = My.Resources.Resources.open_file_document_open
        Me.opennativeappitem.Name = "opennativeappitem"
        Me.opennativeappitem.Size = New System.Drawing.Size(319, 22)
        Me.opennativeappitem.Text = "&Open ..."
        '
        'OpenInNotepadToolStripMenuItem1
        '
        Me.OpenInNotepadToolStripMenuItem1.Name = "OpenInNotepadToolStripMenuItem1"
        Me.OpenInNotepadToolStripMenuItem1.Size = New System.Drawing.Size(319, 22)
        Me.OpenInNotepadToolStripMenuItem1.Text = "Open In &Notepad"
        '
        'gotofoldermenuitem
        '
        Me.gotofoldermenuitem.Image = My.Resources.Resources.open_folder_folder_open
        Me.gotofoldermenuitem.Name = "gotofoldermenuitem"
        Me.gotofoldermenuitem.Size = New System.Drawing.Size(319, 22)
        Me.gotofoldermenuitem.Text = "&Go to this folder ..."
        '
        'recyclemenuitem
        '
        Me.recyclemenuitem.Enabled = False
        Me.recyclemenuitem.Image = My.Resources.Resources.recycle
        Me.recyclemenuitem.Name = "recyclemenuitem"
        Me.recyclemenuitem.Size = New System.Drawing.Size(319, 22)
        Me.recyclemenuitem.Text = "Recycle"
        Me.recyclemenuitem.Visible = False
        '
        'smovemenuitem
        '
        Me.smovemenuitem.Image = My.Resources.Resources.secure_move_lmd1
        Me.smovemenuitem.Name = "smovemenuitem"
        Me.smovemenuitem.Size = New System.Drawing.Size(319, 22)
        Me.smovemenuitem.Text = "Secure &Move [DoD 5220 7-pass after copy]"
        '
        'serasemenuitem
        '
        Me.serasemenuitem.Image = My.Resources.Resources.secure_erase_edit_delete
        Me.serasemenuitem.Name = "serasemenuitem"
        Me.serasemenuitem.Size = New System.Drawing.Size(319, 22)
        Me.serasemenuitem.Text = "Secure &Erase [DoD 5220 7-pass]"
        '
        'FPmenuitem
        '
        Me.FPmenuitem.Image = My.Resources.Resources.FP_32_lmd
        Me.FPmenuitem.Name = "FPmenuitem"
        Me.FPmenuitem.Size = New System.Drawing.Size(319, 22)
        Me.FPmenuitem.Text = "Ignore as &False Positive"
        Me.FPmenuitem.Visible = False
        '
        'mustkeepitem
        '
        Me.mustkeepitem.Name = "mustkeepitem"
        Me.mustkeepitem.Size = New System.Drawing.Size(319, 22)
        Me.mustkeepitem.Text = "Ignore as False Positive + Add to Global &Ignore"
        Me.mustkeepitem.Visible = False
        '
        'huhmenuitem
        '
        Me.huhmenuitem.Image = My.Resources.Resources.huh_lmd
        Me.huhmenuitem.Name = "huhmenuitem"
        Me.huhmenuitem.Size = New System.Drawing.Size(319, 22)
        Me.huhmenuitem.Text = "&What is this?"
        '
        'redactmenuitem
        '
        Me.redactmenuitem.Image = My.Resources.Resources.readact_edit_find_replace_LMD
        Me.redactmenuitem.Name = "redactmenuitem"
        Me.redactmenuitem.Size = New System.Drawing.Size(319, 22)
        Me.redactmenuitem.Text = "Re&dact [Replace all instances of hit with Xs]"
        '
        'copyclipmenuitem
        '
        Me.copyclipmenuitem.Image = My.Resources.Resources.edit_copy
        Me.copyclipmenuitem.Name = "copyclipmenuitem"
        Me.copyclipmenuitem.Size = New System.Drawing.Size(319, 22)
        Me.copyclipmenuitem.Text = "&Copy to Clipboard"
        '
        'redactall
        '
        Me.redactall.Image = My.Resources.Resources.redact_all_lmd_format_justify_left
        Me.redactall.Name = "redactall"
        Me.redactall.Size = New System.Drawing.Size(319, 22)
        Me.redactall.Text = "Redact &all matches in this file"
        '
        'SeeInDetailViewToolStripMenuItem
        '
        Me.SeeInDetailViewToolStripMenuItem.Enabled = False
        Me.SeeInDetailViewToolStripMenuItem.Image = My.Resources.Resources.preferences_system_windows
        Me.SeeInDetailViewToolStripMenuItem.Name = "SeeInDetailViewToolStripMenuItem"
        Me.SeeInDetailViewToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.SeeInDetailViewToolStripMenuItem.Text = "See File in Detail &View"
        Me.SeeInDetailViewToolStripMenuItem.Visible = False
        '
        'SeeNoticesForFileToolStripMenuItem
        '
        Me.SeeNoticesForFileToolStripMenuItem.Enabled = False
        Me.SeeNoticesForFileToolStripMenuItem.Image = My.Resources.Resources.dialog_warning
        Me.SeeNoticesForFileToolStripMenuItem.Name = "SeeNoticesForFileToolStripMenuItem"
        Me.SeeNoticesForFileToolStripMenuItem.Size = New System.Drawing.Size(319, 22)
        Me.SeeNoticesForFileToolStripMenuItem.Text = "See &Notices for File"
        Me.SeeNoticesForFileToolStripMenuItem.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "tiny_transparent_icon.ico")
        Me.ImageList1.Images.SetKeyName(1, "dialog-warning.png")
        Me.ImageList1.Images.SetKeyName(2, "transparent_icon.ico")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 570)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(986, 22)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(75, 17)
        Me.ToolStripStatusLabel1.Text = "Spider Ready"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolstrip_run, Me.btn_PauseResumeScan, Me.ToolStripSeparator1, Me.button_LoadScan, Me.btn_SaveScan, Me.button_CloseScan, Me.ToolStripSeparator9, Me.btn_RunWizard, Me.button_DetailView, Me.button_NoticesDialog, Me.button_Stats, Me.ToolStripSeparator8, Me.btn_Settings, Me.ToolStripSeparator10, Me.ToolStripSeparator2, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4, Me.toolstrip_exit, Me.ToolStripTextBox1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(986, 54)
        Me.ToolStrip1.TabIndex = 0
        '
        'toolstrip_run
        '
        Me.toolstrip_run.Image = My.Resources.Resources.Spider
        Me.toolstrip_run.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.toolstrip_run.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolstrip_run.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_run.Name = "toolstrip_run"
        Me.toolstrip_run.Size = New System.Drawing.Size(36, 51)
        Me.toolstrip_run.Text = "Run"
        Me.toolstrip_run.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.toolstrip_run.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.toolstrip_run.ToolTipText = "Run Spider"
        '
        'btn_PauseResumeScan
        '
        Me.btn_PauseResumeScan.Enabled = False
        Me.btn_PauseResumeScan.Image = CType(resources.GetObject("btn_PauseResumeScan.Image"), System.Drawing.Image)
        Me.btn_PauseResumeScan.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_PauseResumeScan.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_PauseResumeScan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_PauseResumeScan.Name = "btn_PauseResumeScan"
        Me.btn_PauseResumeScan.Size = New System.Drawing.Size(42, 51)
        Me.btn_PauseResumeScan.Text = "Pause"
        Me.btn_PauseResumeScan.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_PauseResumeScan.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 54)
        '
        'button_LoadScan
        '
        Me.button_LoadScan.Image = CType(resources.GetObject("button_LoadScan.Image"), System.Drawing.Image)
        Me.button_LoadScan.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.button_LoadScan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.button_LoadScan.Name = "button_LoadScan"
        Me.button_LoadScan.Size = New System.Drawing.Size(65, 51)
        Me.button_LoadScan.Text = "Load Scan"
        Me.button_LoadScan.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btn_SaveScan
        '
        Me.btn_SaveScan.Enabled = False
        Me.btn_SaveScan.Image = CType(resources.GetObject("btn_SaveScan.Image"), System.Drawing.Image)
        Me.btn_SaveScan.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_SaveScan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_SaveScan.Name = "btn_SaveScan"
        Me.btn_SaveScan.Size = New System.Drawing.Size(60, 51)
        Me.btn_SaveScan.Text = "Save As..."
        Me.btn_SaveScan.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_SaveScan.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'button_CloseScan
        '
        Me.button_CloseScan.Enabled = False
        Me.button_CloseScan.Image = My.Resources.Resources.user_trash
        Me.button_CloseScan.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.button_CloseScan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.button_CloseScan.Name = "button_CloseScan"
        Me.button_CloseScan.Size = New System.Drawing.Size(68, 51)
        Me.button_CloseScan.Text = "Close Scan"
        Me.button_CloseScan.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 54)
        '
        'btn_RunWizard
        '
        Me.btn_RunWizard.Image = My.Resources.Resources.start_here
        Me.btn_RunWizard.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_RunWizard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_RunWizard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_RunWizard.Name = "btn_RunWizard"
        Me.btn_RunWizard.Size = New System.Drawing.Size(58, 51)
        Me.btn_RunWizard.Text = "Assistant"
        Me.btn_RunWizard.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_RunWizard.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_RunWizard.ToolTipText = "Start Scan Assistant Wizard"
        '
        'button_DetailView
        '
        Me.button_DetailView.BackColor = System.Drawing.SystemColors.Window
        Me.button_DetailView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.button_DetailView.Enabled = False
        Me.button_DetailView.Image = My.Resources.Resources.preferences_system_windows
        Me.button_DetailView.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.button_DetailView.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.button_DetailView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.button_DetailView.Name = "button_DetailView"
        Me.button_DetailView.Size = New System.Drawing.Size(57, 51)
        Me.button_DetailView.Text = "List View"
        Me.button_DetailView.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.button_DetailView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'button_NoticesDialog
        '
        Me.button_NoticesDialog.Enabled = False
        Me.button_NoticesDialog.Image = My.Resources.Resources.dialog_warning
        Me.button_NoticesDialog.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.button_NoticesDialog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.button_NoticesDialog.Name = "button_NoticesDialog"
        Me.button_NoticesDialog.Size = New System.Drawing.Size(68, 51)
        Me.button_NoticesDialog.Text = "Notices (0)"
        Me.button_NoticesDialog.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.button_NoticesDialog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'button_Stats
        '
        Me.button_Stats.Enabled = False
        Me.button_Stats.Image = CType(resources.GetObject("button_Stats.Image"), System.Drawing.Image)
        Me.button_Stats.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.button_Stats.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.button_Stats.Name = "button_Stats"
        Me.button_Stats.Size = New System.Drawing.Size(64, 51)
        Me.button_Stats.Text = "Scan Stats"
        Me.button_Stats.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.button_Stats.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.button_Stats.Visible = False
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 54)
        '
        'btn_Settings
        '
        Me.btn_Settings.Image = My.Resources.Resources.emblem_system
        Me.btn_Settings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btn_Settings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_Settings.Name = "btn_Settings"
        Me.btn_Settings.Size = New System.Drawing.Size(53, 51)
        Me.btn_Settings.Text = "Settings"
        Me.btn_Settings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 54)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 54)
        Me.ToolStripSeparator2.Visible = False
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = My.Resources.Resources.face_monkey
        Me.ToolStripButton2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(63, 51)
        Me.ToolStripButton2.Text = "MONKEY!"
        Me.ToolStripButton2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolStripButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolStripButton2.Visible = False
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Enabled = False
        Me.ToolStripButton3.Image = My.Resources.Resources.go_bottom
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(36, 51)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        Me.ToolStripButton3.Visible = False
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Enabled = False
        Me.ToolStripButton4.Image = My.Resources.Resources.go_top
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(36, 51)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        Me.ToolStripButton4.Visible = False
        '
        'toolstrip_exit
        '
        Me.toolstrip_exit.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.toolstrip_exit.Image = My.Resources.Resources.system_log_out
        Me.toolstrip_exit.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.toolstrip_exit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolstrip_exit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_exit.Name = "toolstrip_exit"
        Me.toolstrip_exit.Size = New System.Drawing.Size(36, 51)
        Me.toolstrip_exit.Text = "Exit"
        Me.toolstrip_exit.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.toolstrip_exit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Enabled = False
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 54)
        Me.ToolStripTextBox1.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ResultsToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(986, 24)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartScanToolStripMenuItem, Me.ToolStripSeparator7, Me.OpenToolStripMenuItem, Me.SaveScanToolStripMenuItem, Me.CloseScanToolStripMenuItem, Me.change_db_pass, Me.ToolStripSeparator3, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.FileToolStripMenuItem.Text = "&Scan"
        '
        'StartScanToolStripMenuItem
        '
        Me.StartScanToolStripMenuItem.Name = "StartScanToolStripMenuItem"
        Me.StartScanToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.StartScanToolStripMenuItem.Text = "&Start Scan"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(211, 6)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.OpenToolStripMenuItem.Text = "&Load Scan"
        '
        'SaveScanToolStripMenuItem
        '
        Me.SaveScanToolStripMenuItem.Enabled = False
        Me.SaveScanToolStripMenuItem.Name = "SaveScanToolStripMenuItem"
        Me.SaveScanToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SaveScanToolStripMenuItem.Text = "S&ave Scan"
        '
        'CloseScanToolStripMenuItem
        '
        Me.CloseScanToolStripMenuItem.Enabled = False
        Me.CloseScanToolStripMenuItem.Name = "CloseScanToolStripMenuItem"
        Me.CloseScanToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.CloseScanToolStripMenuItem.Text = "&Close Scan"
        '
        'change_db_pass
        '
        Me.change_db_pass.Enabled = False
        Me.change_db_pass.Name = "change_db_pass"
        Me.change_db_pass.Size = New System.Drawing.Size(214, 22)
        Me.change_db_pass.Text = "Change Scan DB Password"
        Me.change_db_pass.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(211, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'ResultsToolStripMenuItem
        '
        Me.ResultsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoLastFalsePositiveToolStripMenuItem, Me.SidebarBucketsToolStripMenuItem, Me.DetailViewToolStripMenuItem, Me.NoticesToolStripMenuItem, Me.ScanStatisticsToolStripMenuItem})
        Me.ResultsToolStripMenuItem.Name = "ResultsToolStripMenuItem"
        Me.ResultsToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.ResultsToolStripMenuItem.Text = "&Results"
        '
        'UndoLastFalsePositiveToolStripMenuItem
        '
        Me.UndoLastFalsePositiveToolStripMenuItem.Enabled = False
        Me.UndoLastFalsePositiveToolStripMenuItem.Name = "UndoLastFalsePositiveToolStripMenuItem"
        Me.UndoLastFalsePositiveToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.UndoLastFalsePositiveToolStripMenuItem.Text = "&Undo Last False Positive"
        '
        'SidebarBucketsToolStripMenuItem
        '
        Me.SidebarBucketsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpandCollapseToolStripMenuItem, Me.GoToFalsePositivesBucketToolStripMenuItem})
        Me.SidebarBucketsToolStripMenuItem.Name = "SidebarBucketsToolStripMenuItem"
        Me.SidebarBucketsToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.SidebarBucketsToolStripMenuItem.Text = "Sidebar / &Buckets"
        '
        'ExpandCollapseToolStripMenuItem
        '
        Me.ExpandCollapseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpandOneThirdToolStripMenuItem1, Me.ExpandOneHalfToolStripMenuItem, Me.ExpandTwoThirdsToolStripMenuItem, Me.ExpandFullyToolStripMenuItem, Me.CollapseFullyToolStripMenuItem})
        Me.ExpandCollapseToolStripMenuItem.Name = "ExpandCollapseToolStripMenuItem"
        Me.ExpandCollapseToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ExpandCollapseToolStripMenuItem.Text = "Expand / Collapse"
        '
        'ExpandOneThirdToolStripMenuItem1
        '
        Me.ExpandOneThirdToolStripMenuItem1.Name = "ExpandOneThirdToolStripMenuItem1"
        Me.ExpandOneThirdToolStripMenuItem1.Size = New System.Drawing.Size(146, 22)
        Me.ExpandOneThirdToolStripMenuItem1.Text = "&1. One-Third"
        '
        'ExpandOneHalfToolStripMenuItem
        '
        Me.ExpandOneHalfToolStripMenuItem.Name = "ExpandOneHalfToolStripMenuItem"
        Me.ExpandOneHalfToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ExpandOneHalfToolStripMenuItem.Text = "&2. One-Half"
        '
        'ExpandTwoThirdsToolStripMenuItem
        '
        Me.ExpandTwoThirdsToolStripMenuItem.Name = "ExpandTwoThirdsToolStripMenuItem"
        Me.ExpandTwoThirdsToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ExpandTwoThirdsToolStripMenuItem.Text = "&3. Two-Thirds"
        '
        'ExpandFullyToolStripMenuItem
        '
        Me.ExpandFullyToolStripMenuItem.Name = "ExpandFullyToolStripMenuItem"
        Me.ExpandFullyToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.ExpandFullyToolStripMenuItem.Text = "&4. Fully"
        '
        'CollapseFullyToolStripMenuItem
        '
        Me.CollapseFullyToolStripMenuItem.Name = "CollapseFullyToolStripMenuItem"
        Me.CollapseFullyToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.CollapseFullyToolStripMenuItem.Text = "&5. Collapse"
        '
        'GoToFalsePositivesBucketToolStripMenuItem
        '
        Me.GoToFalsePositivesBucketToolStripMenuItem.Name = "GoToFalsePositivesBucketToolStripMenuItem"
        Me.GoToFalsePositivesBucketToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.GoToFalsePositivesBucketToolStripMenuItem.Text = "&GoTo False Positives Bucket"
        '
        'DetailViewToolStripMenuItem
        '
        Me.DetailViewToolStripMenuItem.Enabled = False
        Me.DetailViewToolStripMenuItem.Name = "DetailViewToolStripMenuItem"
        Me.DetailViewToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.DetailViewToolStripMenuItem.Text = "&List View"
        '
        'NoticesToolStripMenuItem
        '
        Me.NoticesToolStripMenuItem.Enabled = False
        Me.NoticesToolStripMenuItem.Name = "NoticesToolStripMenuItem"
        Me.NoticesToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.NoticesToolStripMenuItem.Text = "&Notices && Warnings"
        '
        'ScanStatisticsToolStripMenuItem
        '
        Me.ScanStatisticsToolStripMenuItem.Enabled = False
        Me.ScanStatisticsToolStripMenuItem.Name = "ScanStatisticsToolStripMenuItem"
        Me.ScanStatisticsToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ScanStatisticsToolStripMenuItem.Text = "&Scanning Statistics"
        Me.ScanStatisticsToolStripMenuItem.Visible = False
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.EditToolStripMenuItem.Text = "Settin&gs"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportWizardToolStripMenuItem, Me.ScanWizardToolStripMenuItem, Me.CreateUpdatesToolStripMenuItem, Me.CheckForUpdatesToolStripMenuItem, Me.ManageFalsePositivesToolStripMenuItem, Me.CommentThisSessionToolStripMenuItem, Me.SchedulerToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        '
        'ReportWizardToolStripMenuItem
        '
        Me.ReportWizardToolStripMenuItem.Name = "ReportWizardToolStripMenuItem"
        Me.ReportWizardToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ReportWizardToolStripMenuItem.Text = "&Export Log"
        '
        'ScanWizardToolStripMenuItem
        '
        Me.ScanWizardToolStripMenuItem.Name = "ScanWizardToolStripMenuItem"
        Me.ScanWizardToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ScanWizardToolStripMenuItem.Text = "&Scan Assistant"
        '
        'CreateUpdatesToolStripMenuItem
        '
        Me.CreateUpdatesToolStripMenuItem.Enabled = False
        Me.CreateUpdatesToolStripMenuItem.Name = "CreateUpdatesToolStripMenuItem"
        Me.CreateUpdatesToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CreateUpdatesToolStripMenuItem.Text = "Create Updates"
        Me.CreateUpdatesToolStripMenuItem.Visible = False
        '
        'CheckForUpdatesToolStripMenuItem
        '
        Me.CheckForUpdatesToolStripMenuItem.Enabled = False
        Me.CheckForUpdatesToolStripMenuItem.Name = "CheckForUpdatesToolStripMenuItem"
        Me.CheckForUpdatesToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CheckForUpdatesToolStripMenuItem.Text = "Check for Updates"
        Me.CheckForUpdatesToolStripMenuItem.Visible = False
        '
        'ManageFalsePositivesToolStripMenuItem
        '
        Me.ManageFalsePositivesToolStripMenuItem.Name = "ManageFalsePositivesToolStripMenuItem"
        Me.ManageFalsePositivesToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ManageFalsePositivesToolStripMenuItem.Text = "&Manage Global Ignore List"
        '
        'CommentThisSessionToolStripMenuItem
        '
        Me.CommentThisSessionToolStripMenuItem.Enabled = False
        Me.CommentThisSessionToolStripMenuItem.Name = "CommentThisSessionToolStripMenuItem"
        Me.CommentThisSessionToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CommentThisSessionToolStripMenuItem.Text = "Comment this Session"
        Me.CommentThisSessionToolStripMenuItem.Visible = False
        '
        'SchedulerToolStripMenuItem
        '
        Me.SchedulerToolStripMenuItem.Name = "SchedulerToolStripMenuItem"
        Me.SchedulerToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.SchedulerToolStripMenuItem.Text = "Sc&heduler"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OnlineHelpToolStripMenuItem, Me.AboutAlmeNiaToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutAlmeNiaToolStripMenuItem
        '
        Me.AboutAlmeNiaToolStripMenuItem.Name = "AboutAlmeNiaToolStripMenuItem"
        Me.AboutAlmeNiaToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.AboutAlmeNiaToolStripMenuItem.Text = "&About AlmeNia"
        '
        'OnlineHelpToolStripMenuItem
        '
        Me.OnlineHelpToolStripMenuItem.Name = "OnlineHelpToolStripMenuItem"
        Me.OnlineHelpToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.OnlineHelpToolStripMenuItem.Text = "&Online Help"
        '
        'StatusStrip2
        '
        Me.StatusStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolstrip_context_label, Me.toolstrip_context_prehit, Me.toolstrip_context_hit, Me.toolstrip_context_posthit})
        Me.StatusStrip2.Location = New System.Drawing.Point(0, 548)
        Me.StatusStrip2.Margin = New System.Windows.Forms.Padding(3)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(986, 22)
        Me.StatusStrip2.SizingGrip = False
        Me.StatusStrip2.TabIndex = 9
        Me.StatusStrip2.Text = "StatusStrip2"
        '
        'toolstrip_context_label
        '
        Me.toolstrip_context_label.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.toolstrip_context_label.Margin = New System.Windows.Forms.Padding(3)
        Me.toolstrip_context_label.Name = "toolstrip_context_label"
        Me.toolstrip_context_label.Size = New System.Drawing.Size(58, 16)
        Me.toolstrip_context_label.Text = "Context: "
        Me.toolstrip_context_label.Visible = False
        '
        'toolstrip_context_prehit
        '
        Me.toolstrip_context_prehit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_context_prehit.Name = "toolstrip_context_prehit"
        Me.toolstrip_context_prehit.Size = New System.Drawing.Size(0, 17)
        '
        'toolstrip_context_hit
        '
        Me.toolstrip_context_hit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.toolstrip_context_hit.Name = "toolstrip_context_hit"
        Me.toolstrip_context_hit.Size = New System.Drawing.Size(0, 17)
        '
        'toolstrip_context_posthit
        '
        Me.toolstrip_context_posthit.Name = "toolstrip_context_posthit"
        Me.toolstrip_context_posthit.Size = New System.Drawing.Size(0, 17)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 81)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.resultsview)
        Me.SplitContainer1.Panel1MinSize = 0
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(986, 464)
        Me.SplitContainer1.SplitterDistance = 665
        Me.SplitContainer1.SplitterWidth = 16
        Me.SplitContainer1.TabIndex = 17
        Me.SplitContainer1.TabStop = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.CanOverflow = False
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lbl_Timer, Me.lbl_counter, Me.lbl_SortBy, Me.lbl_SortBy_Filepath, Me.ToolStripLabel6, Me.lbl_SortBy_Totalhits, Me.lbl_Warning})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 435)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(661, 25)
        Me.ToolStrip3.TabIndex = 7
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'lbl_Timer
        '
        Me.lbl_Timer.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_Timer.Name = "lbl_Timer"
        Me.lbl_Timer.Size = New System.Drawing.Size(49, 22)
        Me.lbl_Timer.Text = "00:00:00"
        '
        'lbl_counter
        '
        Me.lbl_counter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_counter.Name = "lbl_counter"
        Me.lbl_counter.Size = New System.Drawing.Size(237, 22)
        Me.lbl_counter.Text = "999,999,999 hits found in 999,999,999 files in"
        Me.lbl_counter.Visible = False
        '
        'lbl_SortBy
        '
        Me.lbl_SortBy.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Bold)
        Me.lbl_SortBy.Name = "lbl_SortBy"
        Me.lbl_SortBy.Size = New System.Drawing.Size(41, 22)
        Me.lbl_SortBy.Text = "Sort by: "
        '
        'lbl_SortBy_Filepath
        '
        Me.lbl_SortBy_Filepath.Enabled = False
        Me.lbl_SortBy_Filepath.Font = New System.Drawing.Font("Segoe UI", 6.75!)
        Me.lbl_SortBy_Filepath.Name = "lbl_SortBy_Filepath"
        Me.lbl_SortBy_Filepath.Size = New System.Drawing.Size(38, 22)
        Me.lbl_SortBy_Filepath.Text = "File path"
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Segoe UI", 6.75!)
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(9, 22)
        Me.ToolStripLabel6.Text = "/"
        '
        'lbl_SortBy_Totalhits
        '
        Me.lbl_SortBy_Totalhits.Enabled = False
        Me.lbl_SortBy_Totalhits.Font = New System.Drawing.Font("Segoe UI", 6.75!)
        Me.lbl_SortBy_Totalhits.Name = "lbl_SortBy_Totalhits"
        Me.lbl_SortBy_Totalhits.Size = New System.Drawing.Size(40, 22)
        Me.lbl_SortBy_Totalhits.Text = "Total hits"
        '
        'lbl_Warning
        '
        Me.lbl_Warning.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Warning.ForeColor = System.Drawing.Color.DarkRed
        Me.lbl_Warning.Name = "lbl_Warning"
        Me.lbl_Warning.Size = New System.Drawing.Size(54, 22)
        Me.lbl_Warning.Text = "Warning"
        Me.lbl_Warning.Visible = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.AllowMerge = False
        Me.ToolStrip2.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripSeparator5, Me.toolstrip_file_open, Me.toolstrip_file_smove, Me.toolstrip_file_serase, Me.FalseToolStripMenuItem, Me.ToolStripSeparator4, Me.ToolStripLabel2, Me.ToolStripSeparator6, Me.toolstrip_hit_redact, Me.toolstrip_hit_huh, Me.toolstrip_copy})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(661, 25)
        Me.ToolStrip2.Stretch = True
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.TabStop = True
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(73, 22)
        Me.ToolStripLabel1.Text = "File actions:"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'toolstrip_file_open
        '
        Me.toolstrip_file_open.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_file_open.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFileToolStripMenuItem, Me.OpenInNotepadToolStripMenuItem, Me.OpenFolderToolStripMenuItem})
        Me.toolstrip_file_open.Enabled = False
        Me.toolstrip_file_open.Image = CType(resources.GetObject("toolstrip_file_open.Image"), System.Drawing.Image)
        Me.toolstrip_file_open.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_file_open.Name = "toolstrip_file_open"
        Me.toolstrip_file_open.Size = New System.Drawing.Size(49, 22)
        Me.toolstrip_file_open.Text = "&Open"
        '
        'OpenFileToolStripMenuItem
        '
        Me.OpenFileToolStripMenuItem.Enabled = False
        Me.OpenFileToolStripMenuItem.Name = "OpenFileToolStripMenuItem"
        Me.OpenFileToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.OpenFileToolStripMenuItem.Text = "Open &File"
        '
        'OpenInNotepadToolStripMenuItem
        '
        Me.OpenInNotepadToolStripMenuItem.Enabled = False
        Me.OpenInNotepadToolStripMenuItem.Name = "OpenInNotepadToolStripMenuItem"
        Me.OpenInNotepadToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.OpenInNotepadToolStripMenuItem.Text = "Open in &Notepad"
        '
        'OpenFolderToolStripMenuItem
        '
        Me.OpenFolderToolStripMenuItem.Enabled = False
        Me.OpenFolderToolStripMenuItem.Name = "OpenFolderToolStripMenuItem"
        Me.OpenFolderToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.OpenFolderToolStripMenuItem.Text = "Open &Folder"
        '
        'toolstrip_file_smove
        '
        Me.toolstrip_file_smove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_file_smove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveHighlightedToolStripMenuItem, Me.MoveCheckedToolStripMenuItem})
        Me.toolstrip_file_smove.Enabled = False
        Me.toolstrip_file_smove.Image = CType(resources.GetObject("toolstrip_file_smove.Image"), System.Drawing.Image)
        Me.toolstrip_file_smove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_file_smove.Name = "toolstrip_file_smove"
        Me.toolstrip_file_smove.Size = New System.Drawing.Size(88, 22)
        Me.toolstrip_file_smove.Text = "Secure &Move"
        '
        'MoveHighlightedToolStripMenuItem
        '
        Me.MoveHighlightedToolStripMenuItem.Enabled = False
        Me.MoveHighlightedToolStripMenuItem.Name = "MoveHighlightedToolStripMenuItem"
        Me.MoveHighlightedToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.MoveHighlightedToolStripMenuItem.Text = "Move &Highlighted"
        '
        'MoveCheckedToolStripMenuItem
        '
        Me.MoveCheckedToolStripMenuItem.Enabled = False
        Me.MoveCheckedToolStripMenuItem.Name = "MoveCheckedToolStripMenuItem"
        Me.MoveCheckedToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.MoveCheckedToolStripMenuItem.Text = "Move &Checked"
        '
        'toolstrip_file_serase
        '
        Me.toolstrip_file_serase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_file_serase.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EraseHighlightedToolStripMenuItem, Me.EraseCheckedToolStripMenuItem})
        Me.toolstrip_file_serase.Enabled = False
        Me.toolstrip_file_serase.Image = CType(resources.GetObject("toolstrip_file_serase.Image"), System.Drawing.Image)
        Me.toolstrip_file_serase.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_file_serase.Name = "toolstrip_file_serase"
        Me.toolstrip_file_serase.Size = New System.Drawing.Size(85, 22)
        Me.toolstrip_file_serase.Text = "Secure &Erase"
        '
        'EraseHighlightedToolStripMenuItem
        '
        Me.EraseHighlightedToolStripMenuItem.Enabled = False
        Me.EraseHighlightedToolStripMenuItem.Name = "EraseHighlightedToolStripMenuItem"
        Me.EraseHighlightedToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.EraseHighlightedToolStripMenuItem.Text = "Erase &Highlighted"
        '
        'EraseCheckedToolStripMenuItem
        '
        Me.EraseCheckedToolStripMenuItem.Enabled = False
        Me.EraseCheckedToolStripMenuItem.Name = "EraseCheckedToolStripMenuItem"
        Me.EraseCheckedToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.EraseCheckedToolStripMenuItem.Text = "Erase &Checked"
        '
        'FalseToolStripMenuItem
        '
        Me.FalseToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MarkHighlightedToolStripMenuItem, Me.MarkCheckedToolStripMenuItem})
        Me.FalseToolStripMenuItem.Enabled = False
        Me.FalseToolStripMenuItem.Name = "FalseToolStripMenuItem"
        Me.FalseToolStripMenuItem.Size = New System.Drawing.Size(90, 22)
        Me.FalseToolStripMenuItem.Text = "&False Positive"
        '
        'MarkHighlightedToolStripMenuItem
        '
        Me.MarkHighlightedToolStripMenuItem.Enabled = False
        Me.MarkHighlightedToolStripMenuItem.Name = "MarkHighlightedToolStripMenuItem"
        Me.MarkHighlightedToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.MarkHighlightedToolStripMenuItem.Text = "Mark &Highlighted"
        '
        'MarkCheckedToolStripMenuItem
        '
        Me.MarkCheckedToolStripMenuItem.Enabled = False
        Me.MarkCheckedToolStripMenuItem.Name = "MarkCheckedToolStripMenuItem"
        Me.MarkCheckedToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.MarkCheckedToolStripMenuItem.Text = "Mark &Checked"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(70, 22)
        Me.ToolStripLabel2.Text = "Hit actions:"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'toolstrip_hit_redact
        '
        Me.toolstrip_hit_redact.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_hit_redact.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RedactHighlightedToolStripMenuItem, Me.RedactCheckedToolStripMenuItem})
        Me.toolstrip_hit_redact.Enabled = False
        Me.toolstrip_hit_redact.Image = CType(resources.GetObject("toolstrip_hit_redact.Image"), System.Drawing.Image)
        Me.toolstrip_hit_redact.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_hit_redact.Name = "toolstrip_hit_redact"
        Me.toolstrip_hit_redact.Size = New System.Drawing.Size(56, 22)
        Me.toolstrip_hit_redact.Text = "Re&dact"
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
        Me.RedactCheckedToolStripMenuItem.Text = "Redact &Checked"
        '
        'toolstrip_hit_huh
        '
        Me.toolstrip_hit_huh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_hit_huh.Enabled = False
        Me.toolstrip_hit_huh.Image = CType(resources.GetObject("toolstrip_hit_huh.Image"), System.Drawing.Image)
        Me.toolstrip_hit_huh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_hit_huh.Name = "toolstrip_hit_huh"
        Me.toolstrip_hit_huh.Size = New System.Drawing.Size(77, 19)
        Me.toolstrip_hit_huh.Text = "&What is this?"
        '
        'toolstrip_copy
        '
        Me.toolstrip_copy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolstrip_copy.Enabled = False
        Me.toolstrip_copy.Image = CType(resources.GetObject("toolstrip_copy.Image"), System.Drawing.Image)
        Me.toolstrip_copy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolstrip_copy.Name = "toolstrip_copy"
        Me.toolstrip_copy.Size = New System.Drawing.Size(106, 19)
        Me.toolstrip_copy.Text = "&Copy to clipboard"
        Me.toolstrip_copy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStrip4
        '
        Me.ToolStrip4.AllowMerge = False
        Me.ToolStrip4.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.ToolStrip4.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip4.Size = New System.Drawing.Size(301, 25)
        Me.ToolStrip4.Stretch = True
        Me.ToolStrip4.TabIndex = 9
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripLabel3.Text = "Files Dealt With This Session"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel_FP)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel_MK)
        Me.FlowLayoutPanel1.Controls.Add(Me.panel_SMove)
        Me.FlowLayoutPanel1.Controls.Add(Me.panel_4)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 28)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(301, 429)
        Me.FlowLayoutPanel1.TabIndex = 0
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'Panel_FP
        '
        Me.Panel_FP.AutoSize = True
        Me.Panel_FP.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel_FP.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_FP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_FP.Controls.Add(Me.Panel_FP_View)
        Me.Panel_FP.Controls.Add(Me.button_FPView)
        Me.Panel_FP.Location = New System.Drawing.Point(3, 3)
        Me.Panel_FP.Name = "Panel_FP"
        Me.Panel_FP.Size = New System.Drawing.Size(302, 142)
        Me.Panel_FP.TabIndex = 4
        Me.Panel_FP.TabStop = True
        '
        'Panel_FP_View
        '
        Me.Panel_FP_View.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Panel_FP_View.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel_FP_View.BackColor = System.Drawing.SystemColors.Highlight
        Me.Panel_FP_View.Controls.Add(Me.toolstrip_FP_View)
        Me.Panel_FP_View.Controls.Add(Me.ListBox_FP_View)
        Me.Panel_FP_View.Location = New System.Drawing.Point(0, 38)
        Me.Panel_FP_View.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_FP_View.Name = "Panel_FP_View"
        Me.Panel_FP_View.Size = New System.Drawing.Size(300, 102)
        Me.Panel_FP_View.TabIndex = 2
        '
        'toolstrip_FP_View
        '
        Me.toolstrip_FP_View.AutoSize = False
        Me.toolstrip_FP_View.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.toolstrip_FP_View.GripMargin = New System.Windows.Forms.Padding(0)
        Me.toolstrip_FP_View.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolstrip_FP_View.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_UndoFP, Me.ToolStripButton_AddGlobalFP})
        Me.toolstrip_FP_View.Location = New System.Drawing.Point(0, 77)
        Me.toolstrip_FP_View.Name = "toolstrip_FP_View"
        Me.toolstrip_FP_View.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolstrip_FP_View.Size = New System.Drawing.Size(300, 25)
        Me.toolstrip_FP_View.Stretch = True
        Me.toolstrip_FP_View.TabIndex = 4
        Me.toolstrip_FP_View.TabStop = True
        Me.toolstrip_FP_View.Text = "ToolStrip5"
        '
        'ToolStripButton_UndoFP
        '
        Me.ToolStripButton_UndoFP.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_UndoFP.BackColor = System.Drawing.SystemColors.Highlight
        Me.ToolStripButton_UndoFP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton_UndoFP.Enabled = False
        Me.ToolStripButton_UndoFP.Image = CType(resources.GetObject("ToolStripButton_UndoFP.Image"), System.Drawing.Image)
        Me.ToolStripButton_UndoFP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_UndoFP.Name = "ToolStripButton_UndoFP"
        Me.ToolStripButton_UndoFP.Size = New System.Drawing.Size(47, 22)
        Me.ToolStripButton_UndoFP.Text = "Not FP"
        '
        'ToolStripButton_AddGlobalFP
        '
        Me.ToolStripButton_AddGlobalFP.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_AddGlobalFP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton_AddGlobalFP.Enabled = False
        Me.ToolStripButton_AddGlobalFP.Image = CType(resources.GetObject("ToolStripButton_AddGlobalFP.Image"), System.Drawing.Image)
        Me.ToolStripButton_AddGlobalFP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_AddGlobalFP.Name = "ToolStripButton_AddGlobalFP"
        Me.ToolStripButton_AddGlobalFP.Size = New System.Drawing.Size(121, 22)
        Me.ToolStripButton_AddGlobalFP.Text = "Add to Global Ignore"
        '
        'ListBox_FP_View
        '
        Me.ListBox_FP_View.AllowDrop = True
        Me.ListBox_FP_View.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ListBox_FP_View.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListBox_FP_View.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox_FP_View.FormattingEnabled = True
        Me.ListBox_FP_View.IntegralHeight = False
        Me.ListBox_FP_View.Location = New System.Drawing.Point(0, 0)
        Me.ListBox_FP_View.Name = "ListBox_FP_View"
        Me.ListBox_FP_View.Size = New System.Drawing.Size(300, 74)
        Me.ListBox_FP_View.TabIndex = 3
        '
        'button_FPView
        '
        Me.button_FPView.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.button_FPView.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.button_FPView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_FPView.Image = My.Resources.Resources.FP_32_lmd
        Me.button_FPView.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.button_FPView.Location = New System.Drawing.Point(0, 0)
        Me.button_FPView.Name = "button_FPView"
        Me.button_FPView.Size = New System.Drawing.Size(300, 32)
        Me.button_FPView.TabIndex = 2
        Me.button_FPView.Text = "False Positives"
        Me.button_FPView.UseVisualStyleBackColor = True
        '
        'Panel_MK
        '
        Me.Panel_MK.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Panel_MK.AutoSize = True
        Me.Panel_MK.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel_MK.BackColor = System.Drawing.SystemColors.Control
        Me.Panel_MK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_MK.Controls.Add(Me.panel_MK_View)
        Me.Panel_MK.Controls.Add(Me.button_MKView)
        Me.Panel_MK.Location = New System.Drawing.Point(3, 151)
        Me.Panel_MK.Name = "Panel_MK"
        Me.Panel_MK.Size = New System.Drawing.Size(304, 135)
        Me.Panel_MK.TabIndex = 5
        Me.Panel_MK.TabStop = True
        '
        'panel_MK_View
        '
        Me.panel_MK_View.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.panel_MK_View.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panel_MK_View.BackColor = System.Drawing.SystemColors.Highlight
        Me.panel_MK_View.Controls.Add(Me.ListBox_MK_View)
        Me.panel_MK_View.Location = New System.Drawing.Point(0, 38)
        Me.panel_MK_View.Margin = New System.Windows.Forms.Padding(0)
        Me.panel_MK_View.Name = "panel_MK_View"
        Me.panel_MK_View.Size = New System.Drawing.Size(302, 95)
        Me.panel_MK_View.TabIndex = 2
        '
        'ListBox_MK_View
        '
        Me.ListBox_MK_View.AllowDrop = True
        Me.ListBox_MK_View.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ListBox_MK_View.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox_MK_View.FormattingEnabled = True
        Me.ListBox_MK_View.IntegralHeight = False
        Me.ListBox_MK_View.Location = New System.Drawing.Point(0, 0)
        Me.ListBox_MK_View.Name = "ListBox_MK_View"
        Me.ListBox_MK_View.Size = New System.Drawing.Size(302, 96)
        Me.ListBox_MK_View.TabIndex = 6
        '
        'button_MKView
        '
        Me.button_MKView.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.button_MKView.BackColor = System.Drawing.SystemColors.Control
        Me.button_MKView.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.button_MKView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_MKView.Image = My.Resources.Resources.readact_edit_find_replace_LMD
        Me.button_MKView.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.button_MKView.Location = New System.Drawing.Point(0, 0)
        Me.button_MKView.Name = "button_MKView"
        Me.button_MKView.Size = New System.Drawing.Size(302, 32)
        Me.button_MKView.TabIndex = 5
        Me.button_MKView.Text = "Redacted"
        Me.button_MKView.UseVisualStyleBackColor = False
        '
        'panel_SMove
        '
        Me.panel_SMove.AutoSize = True
        Me.panel_SMove.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panel_SMove.BackColor = System.Drawing.SystemColors.Control
        Me.panel_SMove.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_SMove.Controls.Add(Me.panel_SMove_View)
        Me.panel_SMove.Controls.Add(Me.button_smoved_view)
        Me.panel_SMove.Location = New System.Drawing.Point(3, 292)
        Me.panel_SMove.Name = "panel_SMove"
        Me.panel_SMove.Size = New System.Drawing.Size(303, 143)
        Me.panel_SMove.TabIndex = 6
        Me.panel_SMove.TabStop = True
        '
        'panel_SMove_View
        '
        Me.panel_SMove_View.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.panel_SMove_View.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panel_SMove_View.BackColor = System.Drawing.SystemColors.Highlight
        Me.panel_SMove_View.Controls.Add(Me.ListBox_SMove_View)
        Me.panel_SMove_View.Location = New System.Drawing.Point(0, 38)
        Me.panel_SMove_View.Margin = New System.Windows.Forms.Padding(0)
        Me.panel_SMove_View.Name = "panel_SMove_View"
        Me.panel_SMove_View.Size = New System.Drawing.Size(301, 103)
        Me.panel_SMove_View.TabIndex = 2
        '
        'ListBox_SMove_View
        '
        Me.ListBox_SMove_View.AllowDrop = True
        Me.ListBox_SMove_View.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ListBox_SMove_View.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox_SMove_View.FormattingEnabled = True
        Me.ListBox_SMove_View.IntegralHeight = False
        Me.ListBox_SMove_View.Location = New System.Drawing.Point(-1, 0)
        Me.ListBox_SMove_View.Name = "ListBox_SMove_View"
        Me.ListBox_SMove_View.Size = New System.Drawing.Size(302, 108)
        Me.ListBox_SMove_View.TabIndex = 8
        '
        'button_smoved_view
        '
        Me.button_smoved_view.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.button_smoved_view.BackColor = System.Drawing.SystemColors.Control
        Me.button_smoved_view.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.button_smoved_view.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_smoved_view.Image = My.Resources.Resources.secure_move_lmd1
        Me.button_smoved_view.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.button_smoved_view.Location = New System.Drawing.Point(0, 0)
        Me.button_smoved_view.Name = "button_smoved_view"
        Me.button_smoved_view.Size = New System.Drawing.Size(301, 32)
        Me.button_smoved_view.TabIndex = 7
        Me.button_smoved_view.Text = "Securely Moved"
        Me.button_smoved_view.UseVisualStyleBackColor = False
        '
        'panel_4
        '
        Me.panel_4.AutoSize = True
        Me.panel_4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panel_4.BackColor = System.Drawing.SystemColors.Control
        Me.panel_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_4.Controls.Add(Me.panel_4_View)
        Me.panel_4.Controls.Add(Me.button_4_view)
        Me.panel_4.Location = New System.Drawing.Point(3, 441)
        Me.panel_4.Name = "panel_4"
        Me.panel_4.Size = New System.Drawing.Size(303, 143)
        Me.panel_4.TabIndex = 7
        Me.panel_4.TabStop = True
        '
        'panel_4_View
        '
        Me.panel_4_View.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.panel_4_View.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.panel_4_View.BackColor = System.Drawing.SystemColors.Highlight
        Me.panel_4_View.Controls.Add(Me.ListBox_4_View)
        Me.panel_4_View.Location = New System.Drawing.Point(0, 38)
        Me.panel_4_View.Margin = New System.Windows.Forms.Padding(0)
        Me.panel_4_View.Name = "panel_4_View"
        Me.panel_4_View.Size = New System.Drawing.Size(301, 103)
        Me.panel_4_View.TabIndex = 2
        '
        'ListBox_4_View
        '
        Me.ListBox_4_View.AllowDrop = True
        Me.ListBox_4_View.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.ListBox_4_View.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox_4_View.FormattingEnabled = True
        Me.ListBox_4_View.IntegralHeight = False
        Me.ListBox_4_View.Location = New System.Drawing.Point(0, 0)
        Me.ListBox_4_View.Name = "ListBox_4_View"
        Me.ListBox_4_View.Size = New System.Drawing.Size(302, 108)
        Me.ListBox_4_View.TabIndex = 10
        '
        'button_4_view
        '
        Me.button_4_view.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.button_4_view.BackColor = System.Drawing.SystemColors.Control
        Me.button_4_view.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.button_4_view.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_4_view.Image = My.Resources.Resources.secure_erase_edit_delete
        Me.button_4_view.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.button_4_view.Location = New System.Drawing.Point(0, 0)
        Me.button_4_view.Name = "button_4_view"
        Me.button_4_view.Size = New System.Drawing.Size(301, 32)
        Me.button_4_view.TabIndex = 9
        Me.button_4_view.Text = "Securely Erased"
        Me.button_4_view.UseVisualStyleBackColor = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'timer_Heartbeat
        '
        Me.timer_Heartbeat.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(986, 592)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.Text = "AlmeNia"
        Me.resultscontextmenu.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel_FP.ResumeLayout(False)
        Me.Panel_FP_View.ResumeLayout(False)
        Me.toolstrip_FP_View.ResumeLayout(False)
        Me.toolstrip_FP_View.PerformLayout()
        Me.Panel_MK.ResumeLayout(False)
        Me.panel_MK_View.ResumeLayout(False)
        Me.panel_SMove.ResumeLayout(False)
        Me.panel_SMove_View.ResumeLayout(False)
        Me.panel_4.ResumeLayout(False)
        Me.panel_4_View.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
