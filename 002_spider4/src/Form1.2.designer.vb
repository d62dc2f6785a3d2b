Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel_FP As System.Windows.Forms.Panel
    Friend WithEvents Panel_FP_View As System.Windows.Forms.Panel
    Friend WithEvents button_FPView As System.Windows.Forms.Button
    Friend WithEvents Panel_MK As System.Windows.Forms.Panel
    Friend WithEvents panel_MK_View As System.Windows.Forms.Panel
    Friend WithEvents button_MKView As System.Windows.Forms.Button
    Friend WithEvents panel_SMove As System.Windows.Forms.Panel
    Friend WithEvents panel_SMove_View As System.Windows.Forms.Panel
    Friend WithEvents button_smoved_view As System.Windows.Forms.Button
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents toolstrip_copy As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolstrip_hit_huh As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolstrip_hit_redact As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents RedactHighlightedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedactCheckedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator

    Friend WithEvents toolstrip_file_smove As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MoveHighlightedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveCheckedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolstrip_file_serase As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents EraseHighlightedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EraseCheckedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents toolstrip_file_open As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents OpenFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenInNotepadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents OpenFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents lbl_counter As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lbl_Warning As System.Windows.Forms.ToolStripLabel
    Friend WithEvents panel_4 As System.Windows.Forms.Panel
    Friend WithEvents panel_4_View As System.Windows.Forms.Panel
    Friend WithEvents button_4_view As System.Windows.Forms.Button
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ListBox_FP_View As System.Windows.Forms.ListBox
    Friend WithEvents ListBox_MK_View As System.Windows.Forms.ListBox
    Friend WithEvents ListBox_SMove_View As System.Windows.Forms.ListBox
    Friend WithEvents ListBox_4_View As System.Windows.Forms.ListBox
    Friend WithEvents FalseToolStripMenuItem As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MarkHighlightedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkCheckedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
End Class
