' Drives a modal dialog that counts files left unscanned by the last scan and runs a background
' search for files that are new, changed or deleted since that scan. Load clears the shared result
' collections and starts the worker. The worker hands itself to IncrementalSearcher, and its
' progress messages are shown in the status label. When the worker completes, the form rebuilds
' its labels from the collection counts and enables the buttons. A Stop or Close click made while
' the worker is still busy is remembered, and the dialog result is applied only once the worker
' has finished.
Option Explicit On

Imports System.Threading
Imports System.ComponentModel.BackgroundWorker
Imports System.ComponentModel


Public Class ReScanDialog

    Dim changedFiles As Integer = 0
    ''' <summary>
    ''' Runs once when the form is constructed, before Load. Every message below reuses this one
    ''' count instead of querying again.
    ''' </summary>
    Dim numOfUnscannedFiles As Integer = SQL.GetUnscannedFiles()

    ''' <summary>
    ''' Signalled in the completion handler, so it moves to the set state once the background search
    ''' has ended.
    ''' </summary>
    Private _resetEvent As ManualResetEvent = New ManualResetEvent(False)
    ''' <summary>
    ''' These two fields hold a close request made while the worker was busy. The completion handler
    ''' then applies the stored result, so the dialog does not close while the search is still
    ''' running.
    ''' </summary>
    Private userRequestedDialogClose As Boolean = False
    Private userRequestedDialogResult As System.Windows.Forms.DialogResult = DialogResult.None
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub IncrementalDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        incremental_progress_label.Text = "There are " & numOfUnscannedFiles & " files not completed by the current scan." & vbCrLf & vbCrLf & "Searching for files created or changed since the last scan..." & vbCrLf & vbCrLf & "This could take a few minutes. Press [Stop] to skip this search." & vbCrLf & "(If you Stop the search, you will not be able to perform an Incremental Scan)"

        lbl_rescan_options.Text = "You can [Run the Scan Again] " & vbCrLf & "    (which will erase all collected data and scan anew with the previous settings)" & vbCrLf & vbCrLf & "Or wait until the above finishes and then perform an [Incremental Scan] " & vbCrLf & "    (only scan files marked as new, changed, or uncompleted)"
        ' The lists are emptied before the worker starts, so the counts read on completion do not
        ' include entries from an earlier search.
        Incrementals.Clear()
        IncrNewFiles.Clear()
        IncrDeletedFiles.Clear()

        ' These must be set before RunWorkerAsync. Without them, ReportProgress and CancelAsync
        ' throw InvalidOperationException.
        Incr_BackgroundWorker1.WorkerReportsProgress = True
        Incr_BackgroundWorker1.WorkerSupportsCancellation = True

        Incr_BackgroundWorker1.RunWorkerAsync()


    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread. The worker is passed along so the searcher can report progress
    ''' and see cancellation requests through it.
    ''' </summary>
    Private Sub Incr_BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Incr_BackgroundWorker1.DoWork
        Dim WorkerDoBackground As BackgroundWorker = sender
        IncrementalSearcher.RunIncrementalSearcher(WorkerDoBackground)

    End Sub

    Public Sub dumpingground()

    End Sub
    ''' <summary>
    ''' Raised on the UI thread, so the label can be updated directly.
    ''' </summary>
    Private Sub Incr_BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles Incr_BackgroundWorker1.ProgressChanged
        SetIncrementalProgressField(e.UserState.ToString)
    End Sub
    ''' <summary>
    ''' Runs on the UI thread after DoWork returns, whether it ended normally, was cancelled or
    ''' threw.
    ''' </summary>
    Private Sub Incr_backgroundworker1_runworkercompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Incr_BackgroundWorker1.RunWorkerCompleted

        Debug.Print("/*-/*-/*-/*/-*/*-/*-/*-/*-/*-/*-RUNWORKERCOMPLETED--ENTERED - " & Now & " */-/*-*/-/*-/*-/*-*/-/*-/*-/*-/*-/*-/*-")

        _resetEvent.Set()

        If Not e.Error Is Nothing Then
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
        ElseIf e.Cancelled Then
        End If

        Debug.Print("/*-/*-/*-/*/-*/*-/*-/*-/*-/*-/*-RUNWORKERCOMPLETED--PAST FIRST*/-/*-*/-/*-/*-/*-*/-/*-/*-/*-/*-/*-/*-")

        Dim launchWizardTextMessage As String = ""
        'Set form labels
        'NOTE that numOfUnscannedFiles set from the GetUnscannedFiles() method call
        launchWizardTextMessage = launchWizardTextMessage & "There are " & numOfUnscannedFiles & " files not completed by the previous scan." & vbCrLf
        Debug.Print("/*-/*-/*-/*/-*/*-/*-/*-/*-/*-/*-RUNWORKERCOMPLETED--PAST FIRST-POINT-ONE*/-/*-*/-/*-/*-/*-*/-/*-/*-/*-/*-/*-/*-")
        ' Changed files are the incremental entries minus the unscanned ones, with negative
        ' results clamped to zero. For example, 12 entries and 5 unscanned gives 7, while 3
        ' entries and 5 unscanned gives -2, which becomes 0.
        Dim changedDbfils As Long = (Incrementals.Count - numOfUnscannedFiles)
        If changedDbfils < 1 Then changedDbfils = 0
        launchWizardTextMessage = launchWizardTextMessage & "There are " & changedDbfils & " changed files since the last scan." & vbCrLf


        launchWizardTextMessage = launchWizardTextMessage & "There are " & IncrNewFiles.Count & " new files since the last scan." & vbCrLf


        Debug.Print("/*-/*-/*-/*/-*/*-/*-/*-/*-/*-/*-RUNWORKERCOMPLETED--PAST SECOND*/-/*-*/-/*-/*-/*-*/-/*-/*-/*-/*-/*-/*-")

        launchWizardTextMessage = launchWizardTextMessage & "There are " & IncrDeletedFiles.Count & " files deleted since the last scan." & vbCrLf & vbCrLf

        Dim incrText2 As String = ""
        incrText2 = incrText2 & "You can [Run the Scan Again] " & vbCrLf & "    (which will erase all collected data and scan anew with the previous settings)" & vbCrLf & vbCrLf

        incremental_progress_label.Text = launchWizardTextMessage
        incremental_close_button.Enabled = True


        ' The incremental scan is offered only if at least one of these four counts is non-zero.
        ' Otherwise there is nothing for it to scan.
        If UnscannedFiles = 0 And Incrementals.Count = 0 And IncrDeletedFiles.Count = 0 And IncrNewFiles.Count = 0 Then
            incremental_launch_wiz.Enabled = False
        Else
            incremental_launch_wiz.Enabled = True
            incrText2 = incrText2 & "Or you can perform an [Incremental Scan]" & vbCrLf & "    (only scan files marked as new, changed, or uncompleted)" & vbCrLf
        End If

        lbl_rescan_options.Text = incrText2

        Incremental_gp_button.Enabled = True

        ' Setting DialogResult on the modal form closes it, which completes a Stop or Close
        ' clicked during the search.
        If userRequestedDialogClose = True Then DialogResult = userRequestedDialogResult

    End Sub
    ''' <summary>
    ''' Asks the search to stop, shows the partial counts gathered so far, and selects Retry. If the
    ''' worker is idle, the dialog closes at once; otherwise the completion handler closes it.
    ''' </summary>
    Private Sub Incremental_gp_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incremental_gp_button.Click

        'not sure if we even allowing them to close the scan until we know if the scan is closed
        Debug.Print("/*-/*-/*-/*-/*-/*-/*- RUN SCAN AGAIN CLICKED. -*/-*/-*/-*/-*/-*/-*/-*/-*/-*/-*/")
        Incr_BackgroundWorker1.CancelAsync()
        Debug.Print("/*-/*-/*-/*-/*-/*-/*- RUN SCAN AGAIN CLICKED -- CANCELAYSNC CALLED. -*/-*/-*/-*/-*/-*/-*/-*/-*/-*/-*/")
        Debug.Print("/*-/*-/*-/*-/*-/*-/*- RUN SCAN AGAIN CLICKED -- WORKERBUSY IS = " & Incr_BackgroundWorker1.IsBusy & " -*/-*/-*/-*/-*/-*/-*/-*/-*/-*/-*/")
        Dim RunMessage As String = ""
        RunMessage = RunMessage & "Incremental Pre-Scan Stopped... " & vbCrLf
        RunMessage = RunMessage & "There are " & (Incrementals.Count).ToString & " files changed since the last scan." & vbCrLf
        RunMessage = RunMessage & "There are " & numOfUnscannedFiles & " files not completed by the previous scan." & vbCrLf
        If IncrDeletedFiles.Count > 0 Then RunMessage = RunMessage & "There are " & IncrDeletedFiles.Count & " files deleted since the last scan." & vbCrLf

        incremental_progress_label.Text = RunMessage
        incremental_close_button.Enabled = True

        userRequestedDialogResult = DialogResult.Retry
        userRequestedDialogClose = True
        If Not Incr_BackgroundWorker1.IsBusy Then DialogResult = userRequestedDialogResult
    End Sub

    ''' <summary>
    ''' Works like the Stop button but selects Cancel. The half-second sleep blocks the UI thread,
    ''' so the completion handler cannot run during that wait.
    ''' </summary>
    Private Sub incremental_close_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles incremental_close_button.Click

        Incr_BackgroundWorker1.CancelAsync()
        'check if backgroundworker is busy
        If Incr_BackgroundWorker1.IsBusy Then
            Debug.WriteLine("Sending cancellation request: ")
            'wait 1/2 second before hitting anything
            Thread.Sleep(500)
        End If


        userRequestedDialogResult = DialogResult.Cancel
        userRequestedDialogClose = True
        If Not Incr_BackgroundWorker1.IsBusy Then DialogResult = userRequestedDialogResult
    End Sub

    Private Sub incremental_launch_wiz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles incremental_launch_wiz.Click
        ' This button is enabled only by the completion handler, and only when there is something
        ' to scan incrementally.
        Close()
    End Sub


    ''' <summary>
    ''' Rebuilds the whole status text on each report, appending the worker's message in parentheses
    ''' after the fixed unscanned count.
    ''' </summary>
    Private Sub SetIncrementalProgressField(ByVal msg As Object)

        Debug.Print("setIncrementalProgressfield")
        incremental_progress_label.Text = ("There are " & numOfUnscannedFiles & " files not completed by the previous scan." & vbCrLf & vbCrLf & "Searching for files created or changed since the last scan..." & vbCrLf & "    (" & msg & ")")
    End Sub


    ''' <summary>
    ''' Wraps the message as a one-element Object array, which is the argument-list form that
    ''' Control.Invoke takes.
    ''' </summary>
    Public Function SSPF(ByVal msg As String) As Object()

        Debug.Print("SSPF")
        Dim SSPFArray() As Object = {msg}
        Return SSPFArray
    End Function

    ''' <summary>
    ''' The signature matches SetIncrementalProgressField, so an instance of this delegate can point
    ''' to that method.
    ''' </summary>
    Private Delegate Sub SetSpiderStatusText(ByVal msg As Object)

End Class
