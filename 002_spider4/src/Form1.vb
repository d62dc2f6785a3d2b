' Declares the fields and constant of the main Windows Forms window: interaction flags, two fonts,
' a plugin list, several scan timestamps, a heartbeat timer, and the menu, toolbar, timer and
' background-worker controls. All members are fields or a constant. The WithEvents controls let
' methods of Form1 attach to their events through Handles clauses.
#Region "Imports"

Imports System.Management
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.DirectoryServices.ActiveDirectory
Imports BloomFilter
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Data.Common
Imports WizardBase
Imports System.Collections.ObjectModel
Imports Objects = spider4.spiderObjects
Imports common = spider4.CommonFunctions
Imports redactors = spider4.spiderRedactors
Imports rx_Const = spider4.elrelorGroup.SPIDERPATTERNS
Imports system.Runtime.InteropServices
Imports spider4.SensitivityClass
imports spiderValidatorPluginInterface

#End Region

#Region "Threading Notes"
'http://msdn.microsoft.com/en-us/library/1f3ys1f9.aspx

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "Form Initialization"
    ''' <summary>
    ''' A Const is copied into every assembly that reads it, so a changed value reaches other
    ''' assemblies only after they are recompiled.
    ''' </summary>
    Public Const SPIDER_BUILD As String = "1"
#End Region

#Region "Declare Variables"

#Region "One Shot - allocate immediately after .run"
    ''' <summary>
    ''' Like the flag below, this starts as False until something sets it.
    ''' </summary>
    Private ignore_children As Boolean
    Private manual_Select As Boolean
    ''' <summary>
    ''' Both fonts stay Nothing until assigned, so any code drawing with them needs them set first.
    ''' </summary>
    Private myFontNormal As Drawing.Font
    Private myFontBold As Drawing.Font

    ' number of hit files

    ' number of hits (use for init of FlowLayoutPanel from saved scan)

    ' list of plugins
    Public plugins As ArrayList
    ' if the scan is completed

    ' sync

    ' One-shot times
    Private startprocessTime, startScanTime, startFileScanTime, nowTime As DateTime
    ''' <summary>
    ''' An unassigned DateTime holds DateTime.MinValue, so an elapsed time taken before this is set
    ''' comes out enormous rather than zero.
    ''' </summary>
    Private currentScanTime As DateTime



    ' False positive stacks

#End Region

    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set, so its handler cannot touch controls directly, unlike timer_Heartbeat.
    ''' </summary>
    Private heartbeatTimer As System.Timers.Timer


#Region "ThreadingObjects"
#End Region

#End Region

#Region "Declare One-Shot Menu Items"

    ''' <summary>
    ''' In the designer pattern this container gathers components such as timers so they are
    ''' disposed along with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer



    ''' <summary>
    ''' WithEvents lets a Handles clause bind to this item's Click, and rebinds if the field is
    ''' reassigned.
    ''' </summary>
    Friend WithEvents AboutAlmeNiaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OnlineHelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveScanToolStripMenuItem As ToolStripMenuItem

    Friend WithEvents btn_RunWizard As ToolStripButton
    Friend WithEvents toolstrip_FP_View As ToolStrip

    Friend WithEvents ToolStripButton_UndoFP As ToolStripButton
    Friend WithEvents ToolStripButton_AddGlobalFP As ToolStripButton
    Friend WithEvents button_NoticesDialog As ToolStripButton
  Friend WithEvents ImageList1 As ImageList
  Friend WithEvents CloseScanToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents button_Stats As ToolStripButton
  Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
  Friend WithEvents btn_SaveScan As ToolStripButton
  Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
  Friend WithEvents button_LoadScan As ToolStripButton
  Friend WithEvents SeeInDetailViewToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents SeeNoticesForFileToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents btn_Settings As ToolStripButton
  Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
  Friend WithEvents ResultsToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents DetailViewToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents NoticesToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents ScanStatisticsToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
  ''' <summary>
  ''' A Windows Forms timer raises Tick on the UI thread, so its handler may update controls such as
  ''' lbl_Timer directly.
  ''' </summary>
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lbl_Timer As ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents SidebarBucketsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExpandCollapseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExpandOneHalfToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExpandOneThirdToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ExpandTwoThirdsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExpandFullyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CollapseFullyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GoToFalsePositivesBucketToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UndoLastFalsePositiveToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents OpenInNotepadToolStripMenuItem1 As ToolStripMenuItem
  Friend WithEvents SchedulerToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents lbl_SortBy As ToolStripLabel
    Friend WithEvents lbl_SortBy_Filepath As ToolStripLabel
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents lbl_SortBy_Totalhits As ToolStripLabel
  ''' <summary>
  ''' DoWork runs on a thread-pool thread, while ProgressChanged and RunWorkerCompleted come back on
  ''' the thread that called RunWorkerAsync, so control updates belong in those two events.
  ''' </summary>
  Friend WithEvents BackgroundWorker1 As BackgroundWorker
  ''' <summary>
  ''' This one ticks on the UI thread, in contrast to heartbeatTimer above.
  ''' </summary>
  Friend WithEvents timer_Heartbeat As System.Windows.Forms.Timer
  Friend WithEvents btn_PauseResumeScan As ToolStripButton

  Friend WithEvents button_CloseScan As ToolStripButton
#End Region
End Class
