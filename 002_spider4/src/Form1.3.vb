Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Binary
Imports MattType
Imports Spider4.SharedMethods
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Threading
Imports SpiderPluginInterfaces
Imports System.Diagnostics

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private SPIDER_VERSION As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor

    Public checked_nodes As New Collection
    Private checking_children As New Boolean    'has the checking_children routine been run (we just want to run it once!)
    Private checking_parents As New Boolean    'has the checking_parents routine been run (we just want to run it once!)
    Private foundFirstID As New Boolean
    Private first_rowID As New String("")
    Private last_rowID As New String("")

    Private MAX_NODES As Integer = 2000
    Private MAX_LEVELS As Integer = 20

    Private number_hitfiles As Integer = 0
    Private number_hits As Integer = 0
    Private scanDone As Boolean = False

    ''' <summary>
    ''' Created unsignalled, so the first WaitOne blocks until Set is called. Each Set releases one
    ''' waiter, then the event resets itself.
    ''' </summary>
    Private _resetEvent As New AutoResetEvent(False)  'blocks the UI thread until the thread is done before it has to wait


    Public glob_ThreadPriority As System.Diagnostics.ThreadPriorityLevel = Diagnostics.ThreadPriorityLevel.TimeCritical

    Public loadInitialPrompt As Boolean = False

    ''' <summary>
    ''' Last in, first out, so each undo pops the most recently pushed false-positive mark.
    ''' </summary>
    Private FalsePositiveUndoStack As New Stack
    Private treeviewSortAscending_Path As Boolean = True 'controls ascending / descending sort
    Private treeviewSortAscending_Hits As Boolean = True 'controls ascending / descending sort
    Private preLoadWindowTitle As String = String.Empty

    Private updateUI As Boolean = True
    Public pinnedWorker As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Both fonts share family and size and differ only in weight.
    ''' </summary>
    Private sortFontNormal As New Font("Segoe UI", 6.75, FontStyle.Regular)
    Private sortFontBold As New Font("Segoe UI", 6.75, FontStyle.Bold)

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Components are released only when disposing is True. On the finalizer path they are left
    ''' alone, and the base class cleanup still runs.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
