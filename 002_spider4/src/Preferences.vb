' Holds part of the preferences window: control fields for pattern matching, scanning, logging and
' runtime settings, plus values captured when the window is created. The constructor builds the
' controls first. It then sets the shared Module1.Prefs_Form_Exists flag, and Dispose clears that
' flag, so other code can check whether a preferences window is open. When MyArgs reports that
' command-line overrides are active, the constructor warns the user before the form is shown that
' edited settings will not be written back to the settings XML files.
Imports System
Imports System.Xml
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.Management
Imports System.ComponentModel
Imports System.Security.AccessControl
Imports BloomFilter

Imports X4UClass
Imports spiderPlugins

#Const DebugMode = False

Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods subscribe to these controls' events with Handles clauses, and those
    ''' subscriptions move with the field whenever it is assigned a new control.
    ''' </summary>
    Friend WithEvents chk_Unified_MaxHitCount As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Unified_DensitySample As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Unified_MinHitCount As System.Windows.Forms.CheckBox
    Friend WithEvents num_Unified_MaxHitCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents num_Unified_MinHitCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmd_Unified_EditPattern As System.Windows.Forms.Button
    Friend WithEvents cmd_Unified_DeletePattern As System.Windows.Forms.Button
    Friend WithEvents cmd_Unified_NewPattern As System.Windows.Forms.Button
    Friend WithEvents TabControl5 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents txt_Unified_PatternDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents grp_Unified_Regex As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents listView_UnifiedPatternList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents grp_Unified_PatternType As System.Windows.Forms.GroupBox
    Friend WithEvents rad_Unified_PatternType_SystemPattern As System.Windows.Forms.RadioButton
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents rad_Unified_PatternType_CustomPattern As System.Windows.Forms.RadioButton
    Friend WithEvents chk_OLEDbWarn As System.Windows.Forms.CheckBox
    Friend WithEvents regex_description_box As System.Windows.Forms.RichTextBox
    Friend WithEvents num_SystemPattern_MinHits As System.Windows.Forms.NumericUpDown
    Friend WithEvents num_SystemPattern_MaxHits As System.Windows.Forms.NumericUpDown
    Friend WithEvents chk_SystemPattern_MinHits As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SystemPattern_DensitySample As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SystemPattern_MaxHits As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SystemPattern_GreedyMax As System.Windows.Forms.CheckBox
    Friend WithEvents num_SystemPattern_DensitySample As System.Windows.Forms.NumericUpDown
    Friend WithEvents chk_SystemPattern_GreedyDensity As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemPattern_FindBloom As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents grp_SystemPatterns_WordBreaks As System.Windows.Forms.GroupBox
    Friend WithEvents rad_SystemPattern_WB_No As System.Windows.Forms.RadioButton
    Friend WithEvents rad_SystemPattern_WB_Yes As System.Windows.Forms.RadioButton
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents lbl_SystemPattern_SSNArea As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RevertToDefaultSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmd_Unified_Test_Validator As System.Windows.Forms.Button
    Friend WithEvents lbl_Unified_TestResults_Validator As System.Windows.Forms.Label
    Friend WithEvents chk_ReportPower As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Field initializers run each time an instance is created, after the base Form constructor and
    ''' before the body of Sub New.
    ''' </summary>
    Dim AdminOpts As Boolean = False
    ''' <summary>
    ''' Copies Module1.EncryptFPdb as it stands when this form is created, so the form keeps the
    ''' value from the moment it opened even if the shared setting changes later.
    ''' </summary>
    Dim InitialFPdbEncryptMode As String = Module1.EncryptFPdb
    Dim InitialOpts As String = ""
    ''' <summary>
    ''' Starts as Nothing, so any code that reads it before assigning it must check for Nothing.
    ''' </summary>
    Dim bf_options As BloomFilterOpt = Nothing
    Dim customPattern_OldName As String = ""
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' One Dim declares all four Hashtable fields, and each stays Nothing until assigned.
    ''' </summary>
    Dim hold_KeepExts, hold_SkipExts, hold_SkipPaths, hold_SkipContentTypes As Hashtable
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Module1.Prefs_Form_Exists = True

        ' This runs after InitializeComponent, so the message box appears on every construction,
        ' before the window is displayed. The check compares the ArgOpts.CLA entry of MyArgs with
        ' True.
        If MyArgs.Item(ArgOpts.CLA) = True Then
            MsgBox("Since this instance of AlmeNia was started with one or more command-line switch overrides, " & _
         "changes made to the settings will be applied, but will not be written back to any settings XML files.", _
         MsgBoxStyle.Information, "Command-Line Overrides in effect")
        End If

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not when the object is reached from
        ' a finalizer, so the open-window flag and the component container are released only on
        ' that path.
        If disposing Then
            Module1.Prefs_Form_Exists = False
            ' components can be Nothing when no designer components were created, so the check
            ' prevents a null reference here.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base Form dispose runs on both paths, so the window handle and child controls are
        ' released whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' These fields, like the ones above, are control references for the settings tabs, buttons and
    ''' option groups.
    ''' </summary>
    Friend WithEvents conf_main_tab As System.Windows.Forms.TabControl
    Friend WithEvents runtime_tab As System.Windows.Forms.TabPage
    Friend WithEvents scan_opts_tab As System.Windows.Forms.TabPage
    Friend WithEvents regex_tab As System.Windows.Forms.TabPage
    Friend WithEvents log_opts_tab As System.Windows.Forms.TabPage
    Friend WithEvents save_opts_button As System.Windows.Forms.Button
    Friend WithEvents cancel_opts_button As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents runtime_proc_opts_tab As System.Windows.Forms.TabPage
    Friend WithEvents completion_opts_box As System.Windows.Forms.GroupBox
    Friend WithEvents when_running_box As System.Windows.Forms.GroupBox
    Friend WithEvents when_finished_box As System.Windows.Forms.GroupBox
    Friend WithEvents minimize_when_running As System.Windows.Forms.CheckBox
    Friend WithEvents restore_window_radio As System.Windows.Forms.RadioButton
End Class
