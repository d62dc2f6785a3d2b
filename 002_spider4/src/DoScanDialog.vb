''' <summary>
''' A dialog that offers a full rescan, an incremental scan, or a return to the current results, and
''' starts an incremental pre-scan on a BackgroundWorker as soon as it loads.
''' IncrementalSearcher.RunIncrementalSearcher does the work, and the counts come back through the
''' shared Incrementals, IncrNewFiles, IncrDeletedFiles and UnscannedFiles values. Progress reports
''' refresh the caption, and completion sets the incremental button's text. Clicks on that button
''' are handled according to its current text. The rescan and view buttons record the wanted
''' DialogResult, and while the worker is busy they cancel it and leave the close to
''' RunWorkerCompleted.
''' </summary>
Public Class DoScanDialog

    Private str_intro As String = "You can [Run the Scan Again] " & vbCrLf & vbTab & _
                                  "           (which will erase all collected data and scan anew with the same settings)" & vbCrLf & vbCrLf & _
                                  "You can [Perform an Incremental Scan], once the pre-scan is completed " & vbCrLf & vbTab & _
                                  "           (which will only scan files missed, added, or changed since the last scan, as well as remove files since deleted)" & vbCrLf & vbCrLf & _
                                  "or you can just [View Current Results] " & vbCrLf & vbTab & _
                                  "           (which will take you back to the results, as-is, no changes made)"

    Private str_prescan_inprogress As String = "AlmeNia is performing a preliminary count of how many files would be included in an Incremental Scan." & vbCrLf & _
                                               "This may take a few minutes."

    ''' <summary>
    ''' These four captions also act as the pre-scan state: Incremental_Button_Click chooses its
    ''' action by matching the button's current text against them, so editing one string changes
    ''' which case runs.
    ''' </summary>
    Private str_incrButton_inprogress As String = "Stop Incremental Pre-Scan"

    Private str_incrButton_done As String = "Perform Incremental Scan"

    Private str_incrButton_start As String = "Restart Incremental Pre-Scan"

    Private str_incrButton_none As String = "No Incremental Files to Scan"

    ''' <summary>
    ''' Set at the start of every RunWorkerCompleted, whether the pre-scan failed, was cancelled or
    ''' finished.
    ''' </summary>
    Private _resetEvent As New System.Threading.ManualResetEvent(False)

    Private Sub startPreScan()
        sDebugPrint("DoScanDialog -> startPreScan()")

        Incremental_Button.Text = str_incrButton_inprogress
        grp_PreScan.Text = "Peforming Incremental Pre-Scan"

        'Resume / Begin Pre-Scanning
        Incrementals.Clear()
        IncrDeletedFiles.Clear()
        ' ReportProgress throws InvalidOperationException unless progress reporting is on, and
        ' CancelAsync throws unless cancellation is on, so both flags must be set before the
        ' worker starts.
        Incr_BackgroundWorker1.WorkerReportsProgress = True
        Incr_BackgroundWorker1.WorkerSupportsCancellation = True

        'start the incremental prescan in the background!
        Incr_BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub DoScanDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_Intro.Text = str_intro
        lbl_preScan_Intro.Text = str_prescan_inprogress

        sDebugPrint("DoScan -> Hash Compare -> GetConfigHash ? GetConfigState : " & SQL.GetConfigHash() & " ? " & GetConfigState())
        ' The warning label shows only when the stored configuration hash differs from the current
        ' settings state.
        lbl_SettingsChange.Visible = (SQL.GetConfigHash() <> GetConfigState())

        startPreScan()
    End Sub

    Private Sub Incr_BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Incr_BackgroundWorker1.DoWork

        Dim caller As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)

        ' The worker is passed in so the searcher can report progress and watch
        ' CancellationPending; this runs off the UI thread, so it must not touch controls.
        IncrementalSearcher.RunIncrementalSearcher(caller)

        ' Marking e.Cancel makes RunWorkerCompleted see Cancelled = True, which takes the
        ' interrupted branch rather than showing results.
        If caller.CancellationPending Then
            e.Cancel = True
        End If

    End Sub

    Private Sub Incr_BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles Incr_BackgroundWorker1.ProgressChanged
        ' Runs on the UI thread, so it may update controls; a report with a Nothing UserState
        ' would throw here.
        SetIncrementalProgressField(e.UserState.ToString())
    End Sub

    Private Sub Incr_BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Incr_BackgroundWorker1.RunWorkerCompleted
        Debug.Print("/*-/*-/*-/*/-*/*-/*-/*-/*-/*-/*-RUNWORKERCOMPLETED--ENTERED - " & Now() & " */-/*-*/-/*-/*-/*-*/-/*-/*-/*-/*-/*-/*-")
        _resetEvent.Set()
        ' Error is checked first, so a pre-scan that threw never reaches the cancelled or
        ' completed captions.
        If (Not (e.Error) Is Nothing) Then
            MsgBox(e.Error.Message, MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
        ElseIf (e.Cancelled) Then
            Debug.Print("E IS CANCELLED!")
            grp_PreScan.Text = "Incremental Pre-Scan Interrupted! No Incremental Scan possible until PreScan is completed"
            Incremental_Button.Text = str_incrButton_start
        Else

            lbl_preScan_Results.Text = generatePreScanResultsCaption()
            grp_PreScan.Text = "Incremental Pre-Scan Completed!"

            ' The button is disabled only when all four counts are zero; for example, 0 unscanned,
            ' 0 changed, 0 new but 1 deleted still enables it.
            If (UnscannedFiles = 0 And Incrementals.Count = 0 And IncrDeletedFiles.Count = 0 And IncrNewFiles.Count = 0) Then
                Incremental_Button.Text = str_incrButton_none
                Incremental_Button.Enabled = False
            Else
                Incremental_Button.Enabled = True
                Incremental_Button.Text = str_incrButton_done
            End If
        End If
        ' Finishes a close that ReScan_Button_Click or ViewResults_Button_Click put off while the
        ' worker was running, whatever the outcome of the pre-scan.
        If userRequestedDialogClose Then
            Me.DialogResult = userRequestedDialogResult
        End If
    End Sub

    Private Function generatePreScanResultsCaption() As String
        Dim str As String = ""

        Dim ModifiedtFiles As Long
        ' Changed files are Incrementals minus UnscannedFiles, floored at zero: 10 and 3 give 7,
        ' while 2 and 5 give 0.
        If (Incrementals.Count - UnscannedFiles) < 0 Then
            ModifiedtFiles = 0
        Else
            ModifiedtFiles = Incrementals.Count() - UnscannedFiles
        End If

        str = str & "There are " & UnscannedFiles.ToString() & " files not completed by the previous scan." & vbCrLf
        str = str & "There are " & ModifiedtFiles.ToString() & " changed files since the last scan." & vbCrLf
        str = str & "There are " & IncrNewFiles.Count().ToString() & " new files created since the last scan." & vbCrLf
        ' The deleted-files line appears only when there is at least one.
        If (IncrDeletedFiles.Count > 0) Then
            str = str & "There are " & IncrDeletedFiles.Count & " files deleted since the last scan." & vbCrLf
        End If

        Return str
    End Function

    Private Sub SetIncrementalProgressField(ByVal msg As Object)
        Debug.Print("setIncrementalProgressfield")

        grp_PreScan.Text = "Performing Incremental Pre-Scan (" & msg & ")"
        lbl_preScan_Results.Text = generatePreScanResultsCaption()

    End Sub
    ''' <summary>
    ''' Wraps one string in a one-element Object array, the form Control.Invoke takes for a
    ''' delegate's arguments.
    ''' </summary>
    Public Function SSPF(ByVal msg As String) As Object()
        'WARNING: This only works with one variable! No commas! No more than one msg!
        Debug.Print("SSPF")
        Dim params(0) As Object
        params(0) = msg
        Return params
    End Function
    ''' <summary>
    ''' Has the same signature as SetIncrementalProgressField.
    ''' </summary>
    Private Delegate Sub SetSpiderStatusText(ByVal msg As Object)

    Private Sub Incremental_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Incremental_Button.Click
        Select Case (Incremental_Button.Text)
            Case str_incrButton_done
                ' Setting DialogResult on a modal form already closes it.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Case str_incrButton_inprogress
                ' CancelAsync only requests a stop; the caption stays on the in-progress text
                ' until RunWorkerCompleted replaces it with the restart text.
                Incr_BackgroundWorker1.CancelAsync()
            Case str_incrButton_none
                Exit Sub
            Case str_incrButton_start
                startPreScan()

        End Select
    End Sub

    Private userRequestedDialogClose As Boolean = False
    Private userRequestedDialogResult As DialogResult = DialogResult.None
    Private Sub ReScan_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReScan_Button.Click
        ' Retry is the result this dialog returns for a full rescan.
        userRequestedDialogResult = Windows.Forms.DialogResult.Retry
        userRequestedDialogClose = True
        ' While the pre-scan runs, the result is stored and the worker cancelled, so
        ' RunWorkerCompleted closes the dialog once the worker has stopped.
        If (Incr_BackgroundWorker1.IsBusy) Then
            Incr_BackgroundWorker1.CancelAsync()
        Else
            Me.DialogResult = userRequestedDialogResult
        End If
    End Sub

    Private Sub ViewResults_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewResults_Button.Click
        ' Cancel is the result this dialog returns for viewing the results unchanged.
        userRequestedDialogResult = Windows.Forms.DialogResult.Cancel
        userRequestedDialogClose = True
        If (Incr_BackgroundWorker1.IsBusy) Then
            Incr_BackgroundWorker1.CancelAsync()
        Else
            Me.DialogResult = userRequestedDialogResult
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Writes out the current configuration state through DumpConfigState.
        DumpConfigState()
    End Sub
End Class
