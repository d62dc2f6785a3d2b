<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DetailViewForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Component calls this with True from the public Dispose method, which also runs
        ' when a shown form is closed, and with False from the finalizer. Only the release of the
        ' component container sits inside the Try.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the container is left alone.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container releases each component that was added to it, such as
                ' timers or tooltips. Controls in the form's Controls collection are not in this
                ' container; the base form disposes those instead.
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form still frees its window handle and child controls
            ' even when disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a different control to one
    ''' moves its handlers to the new instance, and renaming one means renaming every Handles clause
    ''' that names it.
    ''' </summary>
    Friend WithEvents rtfContext As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' Every one of these fields is Nothing until a control is assigned to it. Reading a property
    ''' or calling a method on one before that raises a NullReferenceException. Because the fields
    ''' are Friend, other code in the same assembly can reach them directly as well as this form.
    ''' </summary>
    Friend WithEvents rtfHitLocation As System.Windows.Forms.RichTextBox
    Friend WithEvents button_Close As System.Windows.Forms.Button
    Friend WithEvents lbl_Column1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Column2 As System.Windows.Forms.Label
    Friend WithEvents lbl_Column3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' The form declares two MenuStrip fields, this one and MenuStrip1 further down. Each is a
    ''' separate control with its own item collection, so a menu item appears in the strip whose
    ''' collection holds it.
    ''' </summary>
    Friend WithEvents MenuStrip2 As System.Windows.Forms.MenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents button_PrevFile As System.Windows.Forms.Button
    Friend WithEvents button_NextFile As System.Windows.Forms.Button
    Friend WithEvents tabCtrl_FileView As System.Windows.Forms.TabControl
    Friend WithEvents tab_FileView As System.Windows.Forms.TabPage
    Friend WithEvents listView_FileList As System.Windows.Forms.ListView
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' This field is typed as a ToolStripButton even though its name ends in MenuItem. It has no
    ''' drop-down items, so a Handles clause on it gets the button's Click and other ToolStripButton
    ''' events.
    ''' </summary>
    Friend WithEvents FalsePositiveToolStripMenuItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolstrip_file_smove As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolstrip_file_serase As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ToolStripDropDownButton opens its drop-down list when clicked. Its own Click event still
    ''' fires, separately from the items in that list.
    ''' </summary>
    Friend WithEvents ToolStripOpenButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents toolstrip_file_open As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenInNotepadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolstrip_file_folder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents file_ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' These are ToolStripLabels rather than buttons. They still raise Click, so a Handles clause
    ''' can make the Select All and Select None text act like commands for the matching list.
    ''' </summary>
    Friend WithEvents lbl_FileList_Select_All As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel6 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lbl_FileList_Select_None As System.Windows.Forms.ToolStripLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tab_FalsePositives As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents button_UndoFP As System.Windows.Forms.ToolStripButton
    Friend WithEvents button_AddToGlobalIgnore As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel4 As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' These mirror the Select All and Select None labels of the file list tab but are separate
    ''' controls. Changing behaviour for one tab means changing the handlers for each label pair.
    ''' </summary>
    Friend WithEvents lbl_FP_Select_All As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel8 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lbl_FP_Select_None As System.Windows.Forms.ToolStripLabel
    Friend WithEvents listView_FalsePositive_Files As System.Windows.Forms.ListView
    Friend WithEvents tab_Redacted As System.Windows.Forms.TabPage
    Friend WithEvents listView_Redacted As System.Windows.Forms.ListView
    Friend WithEvents tab_SecurelyErased As System.Windows.Forms.TabPage
    Friend WithEvents listView_SecurelyErased As System.Windows.Forms.ListView
    Friend WithEvents tab_SecurelyMoved As System.Windows.Forms.TabPage
    Friend WithEvents listView_SecurelyMoved As System.Windows.Forms.ListView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents button_PrevPage As System.Windows.Forms.Button
    Friend WithEvents button_NextPage As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents toolstrip_hit_huh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents label_SelectAll As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents label_SelectNone As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' Clicking this drop-down button shows its list. The redact menu items fields below are
    ''' separate objects with their own Click events.
    ''' </summary>
    Friend WithEvents toolstrip_hit_redact As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents RedactHighlightedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedactCheckedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Hit_ToolStripLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents label_SelectInverse As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView

    ''' <summary>
    ''' Dim at class scope makes both fields Private to this class across all its partial parts.
    ''' Without WithEvents they accept no Handles clauses, and both start as Nothing until assigned.
    ''' </summary>
    Dim myFontBold As Font
    Dim myFontNormal As Font

    'list view sorting

End Class
