' Acts on scan results the user has selected: each list action takes an ArrayList of file paths
' and asks for confirmation. It then works through the files one by one and returns a BitArray the
' same length as the list, where a True bit at position i means file i was fully handled. The
' caller can use those bits to match outcomes back to its selection by position. Problems for each
' file are gathered as ListViewItem rows and shown together in a CustomListDialog after the loop.
' Dialogs shown for a single file can pass their answer on to the rest of the run through a
' remembered DialogResult. GlobalStopScan resumes a paused scan before it cancels the background
' worker and switches the shared scan state.
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports System.Data.SQLite

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports BackgroundWorker1.IsBusy, which stays True after CancelAsync until the worker's
    ''' DoWork returns, so callers can poll it to learn when a stop requested by GlobalStopScan has
    ''' really finished.
    ''' </summary>
    Public Function isBackgroundBusy() As Boolean
        Return BackgroundWorker1.IsBusy
    End Function

    ''' <summary>
    ''' Stops a running scan in a fixed order: it releases any pause, raises the cancellation flags,
    ''' resets the Run button, then sets and stores the shared scan state that the worker threads
    ''' check. It only signals the stop and does not wait for the worker to end.
    ''' </summary>
    Public Sub GlobalStopScan()
      Module1.sDebugPrint("GlobalStopScan -> Begin...")

        If isScanPaused Then
            ' first resume the process if it was in the midst of being paused, otherwise the code below will freeze
            threadPause.Set()
            ' Puts the pause button back to its "Pause" look, so the UI agrees with the resumed
            ' threads before cancellation starts.
            Me.btn_PauseResumeScan.Text = "Pause"
            Me.btn_PauseResumeScan.Image = My.Resources.media_playback_pause
            isScanPaused = False
        End If

        sDebugPrint("GlobalStopScan -> Check isBusy...")

        Dim stopAttempts As Integer = 0
        NoAction = False ' reset this setting to false so cleanup works correctly.

        sDebugPrint("GlobalStopScan -> Scan Settings-1: " & GetConfigState() & " // SpiderScanAll = " & SpiderScanAll)

        sDebugPrint("GlobalStopScan -> Cancelling backgroundworker process")
        If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Cancelling backgroundworker process")
        ' The Outlook cancellation flag is raised first, and the thread sleeps 200 ms before
        ' CancelAsync, so the two signals reach the worker in that order.
        Module1.OutlookCancellationRequested = True
        System.Threading.Thread.Sleep(200)
        ' CancelAsync only sets CancellationPending on the worker; the DoWork code has to check
        ' that flag for the cancellation to take effect.
        Me.BackgroundWorker1.CancelAsync()

        sDebugPrint("GlobalStopScan -> Stopping spider worker threads")
        ' Turns the toolbar button back into a Start Scan button. Refresh repaints at once,
        ' because this method holds the UI thread until it returns.
        Me.toolstrip_run.Text = "Run"
        Me.toolstrip_run.ToolTipText = "Start Scan"
        Me.toolstrip_run.Image = My.Resources.Spider
        Me.Refresh()

        Module1.SpiderScanState = ScanState.Paused '*** This is the switch the worker threads look at to determine if they are to continue processing or not.
        sDebugPrint("GlobalStopScan -> CANCELLING -> SpiderScanState : " & SpiderScanState.ToString)
        ' Writes the Paused state to the database through SQL.UpdateState, so the stored state
        ' matches the in-memory switch the threads read.
        SQL.UpdateState(SpiderScanState)
        sDebugPrint("GlobalStopScan -> CANCELLING2 -> SpiderScanState : " & SpiderScanState.ToString)
        ' Re-enables the results view so the user can act on the results again after the stop.
        Me.resultsview.Enabled = True

        sDebugPrint("GlobalStopScan -> Out of isBusy...")
    End Sub

    ''' <summary>
    ''' Adds each listed file to the Global Ignore list by its SHA1 hash. It uses the hash stored in
    ''' the scan database or, when none is stored, a hash the user types in through FPAddPath. A
    ''' file's bit is set only when both fileSuccessB and fileSuccessB2 end up True.
    ''' </summary>
    Friend Function AddFilesToGlobalIgnore(ByVal filesList As System.Collections.ArrayList) As BitArray

        ' Every bit starts False and is only ever set to True, so each early return below gives
        ' back an all-False array.
        Dim CBArray As BitArray = New BitArray(filesList.Count, False)
        Dim fileCount As Integer = filesList.Count
        Dim msg As String = ""

        ' A single file gets its full path in the prompt, several files get only a count, and an
        ' empty list returns before any prompt is shown.
        If fileCount = 1 Then
            Dim path As String = CType(filesList(0), String)
            msg = "Are you sure you want to add the following file:" + vbNewLine + vbNewLine + path + " to the Global Ignore List?"
        ElseIf fileCount > 1 Then
            msg = "Are you sure you want to add these " + CStr(fileCount) + " files to the Global Ignore List?"
        ElseIf fileCount < 1 Then
            Return CBArray
        End If

        ' Answering No cancels the whole operation and leaves every bit False.
        If MsgBox(msg, MsgBoxStyle.YesNo, My.Resources.OUR_NAME) = MsgBoxResult.No Then
            Return CBArray
        End If

        'if length is > 1 and count = 1 then the file was added, but the Scan database couldn't be updated.
        Dim originalPath As String 'holds the original path(s)
        ' Starts at -1 and goes up at the top of each pass, so the first file uses bit 0; the
        ' third file, for example, reaches index 2.
        Dim filesLongCount As Long = -1 'a counter to keep track of which file we're in and be used to return the check marks back to the correct files.
        Dim ErrList As New ArrayList 'holds the list of errors
        ' Stays None until the user ticks the carry option on the missing-hash dialog. From then
        ' on, every later file without a hash gets that answer and no dialog is shown.
        Dim SkipAbortMemory As New DialogResult
        SkipAbortMemory = Windows.Forms.DialogResult.None

        For Each originalPath In filesList
            'initialize counter and reset boolean
            filesLongCount += 1
            ' fileSuccessB tracks the Global Ignore insert, and fileSuccessB2 tracks the
            ' scan-database side. Both are reset for each file.
            Dim fileSuccessB As Boolean = False
            Dim fileSuccessB2 As Boolean = False

            'try/catch it first.
            Try
                Dim hashVal As String = SQL.GetFPHash(cnn, originalPath)
                ' A null hash, an empty hash and the "[no hash provided]" placeholder all count as
                ' no stored hash and lead to the manual-entry choice.
                If String.IsNullOrEmpty(hashVal) Or hashVal = "" Or hashVal = "[no hash provided]" Then
                    msg = originalPath + " does not have an SHA1 hash value stored in the scan database. A hash value is required in order to be added to the Global Ignore list."
                    'not found, try to find a folder to add this file to...
                    Dim diaChoice As CustomDialog
                    ' With one file the dialog offers only Manual Entry or Cancel. With several
                    ' files it adds Abort and a carry option (the final True). The branches below
                    ' read OK as manual entry, Cancel as skip and Abort as stop.
                    If fileCount = 1 Then
                        msg &= vbNewLine & vbNewLine & "Would you like to MANUALLY enter the hash value or CANCEL this operation?"
                        diaChoice = New CustomDialog(msg, "No hash for the file", "Manual Entry", "Cancel")
                    Else
                        msg &= vbNewLine & vbNewLine & "Would you like to MANUALLY enter the hash value, SKIP this file, or ABORT the entire operation?"
                        diaChoice = New CustomDialog(msg, "No hash for this file", "Manual Entry", "Skip", "Abort", True)
                    End If
                    Dim diaChoiceResult As DialogResult
                    ' A remembered choice takes the place of the dialog entirely, so only the
                    ' first missing-hash file in a carried run shows a prompt.
                    If SkipAbortMemory <> Windows.Forms.DialogResult.None Then
                        diaChoiceResult = SkipAbortMemory
                    Else
                        diaChoice.ShowDialog()
                        diaChoiceResult = diaChoice.DialogResult
                        ' The answer is remembered only when the dialog showed the carry option
                        ' and the user ticked it.
                        If diaChoice.showCarryChoice = True Then
                            If diaChoice.carryChoice = True Then
                                'only cancel and abort are handled on the dialog
                                SkipAbortMemory = diaChoice.DialogResult
                            End If
                        End If
                    End If

                    ' Manual entry opens FPAddPath for this path. Cancelling it ends the whole
                    ' loop, while accepting it uses the hash typed into its FPHash box.
                    If diaChoiceResult = Windows.Forms.DialogResult.OK Then
                        'add the hash manually
                        Dim manHashAdder As New FPAddPath(originalPath)
                        Dim manHashAdderResult As DialogResult = manHashAdder.ShowDialog()
                        If manHashAdderResult = Windows.Forms.DialogResult.Cancel Then
                            'cancelled the manual addition of a hash.
                            'add this item to the list of errors and terminate the Add process
                            ErrList.Add(New ListViewItem(New String() {originalPath, "(cancelled) the manual hash entry was cancelled."}))
                            ' Ends the loop with the bits gathered so far, so files added before this one
                            ' keep their True marks and the rest stay False.
                            Exit For
                        Else
                            'hash added, now add to Global Ignore, the list of hashes, and the DB.
                            Dim hashval2 As String = manHashAdder.FPHash.Text
                            ' Adds the path, its glob form from PathUtil.path2glob and the manual
                            ' hash to Global Ignore, with an empty final argument.
                            fileSuccessB = SQL.AddGlobalFP(originalPath, PathUtil.path2glob(originalPath), hashval2, "")
                            If fileSuccessB = False Then
                                'check against race condition
                                ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unexpected error when adding the file to Global Ignore."}))
                            End If

                            ' Does the SSDB need updating?
                            If MsgBox("Update the False Positive entry in the scan database with this hash?", MsgBoxStyle.YesNo, "Update Scan?") = MsgBoxResult.Yes Then
                                ' fileSuccessB2 turns True only if the user answers Yes here and
                                ' the update succeeds. Answering No leaves this file's bit False
                                ' even when the Global Ignore insert worked.
                                fileSuccessB2 = SQL.UpdateFPHash(originalPath, hashval2)
                                If fileSuccessB2 = False Then
                                    'check against race condition
                                    ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unexpected error when adding the hash back to the scan database."}))
                                End If
                            End If

                        End If
                    ElseIf diaChoiceResult = Windows.Forms.DialogResult.Cancel Then
                        'skip the hash and mark it as not deleted, don't add to Global Ignore, don't add to DB.
                        If fileCount > 1 Then
                            ' In a multi-file run a skip records a "(skipped)" row and moves on;
                            ' the file's bit stays False.
                            ErrList.Add(New ListViewItem(New String() {originalPath, "(skipped) there was no available hash value for the file."}))
                        Else ' since only add the one...
                            Exit For ' same as abort
                        End If
                    ElseIf diaChoiceResult = Windows.Forms.DialogResult.Abort Then
                        ' Abort ends the loop at once. Files already handled keep their True bits,
                        ' the rest stay False, and the error list is still shown.
                        Exit For
                    End If

                Else
                    ' With a stored hash there is nothing to write back to the scan database, so
                    ' fileSuccessB2 is set True and the insert result alone decides the bit.
                    fileSuccessB = SQL.AddGlobalFP(originalPath, PathUtil.path2glob(originalPath), hashVal, "")
                    fileSuccessB2 = True
                    If fileSuccessB = False Then
                        'check against race condition
                        ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unexpected error when adding the file to Global Ignore."}))
                    End If
                End If
            Catch ex As Exception
                ' Any exception from the lookup, the dialogs or the inserts is logged only when
                ' the debug argument is set. It always adds an error row and then lets the loop go
                ' on to the next file.
                If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Failed to Add To Global Ignore: " + originalPath)
                If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Exception: " + ex.ToString)
                ErrList.Add(New ListViewItem(New String() {originalPath, "there was an exception error when adding the file to Global Ignore."}))
            End Try

            ' A bit is set only when both sides succeeded; a failure is written to the debug log
            ' and the bit stays False.
            If fileSuccessB And fileSuccessB2 Then
                CBArray(filesLongCount) = True
            Else
                Debug.WriteLine("Global Ignore failed.")
                If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Failed to add to Global Ignore: " + originalPath)
            End If
        Next

        ' The header row is put at index 0 so the list dialog shows column titles above the error
        ' rows. The dialog appears only if at least one row was recorded.
        If ErrList.Count > 0 Then
            ErrList.Insert(0, New ListViewItem(New String() {"path", "description"}))
            Dim CID As New CustomListDialog("Global Ignore Errors", "There were one or more errors when adding the files to Global Ignore.", ErrList)
            CID.ShowDialog()
        End If

        Return CBArray

    End Function

    ''' <summary>
    ''' Removes the False Positive mark from each listed file. For each path it passes the path, an
    ''' empty string and the SHA1 that LogHandler.FileSHA1 computes from the file on disk at that
    ''' moment to SQL.RemoveFP. Unlike the other actions, it shows no dialogs for individual files.
    ''' </summary>
    Private Function UnMarkFalsePositive(ByVal filesList As System.Collections.ArrayList) As BitArray

        Dim CBArray As BitArray = New BitArray(filesList.Count, False)
        Dim fileCount As Integer = filesList.Count
        Dim msg As String = ""

        ' Uses the same confirmation pattern as the other actions: the path for one file, a count
        ' for several, and an all-False result for an empty list or a No answer.
        If fileCount = 1 Then
            Dim path As String = CType(filesList(0), String)
            msg = "Are you sure you want to UNDO marking the following file:" + vbNewLine + vbNewLine + path + " as a FALSE POSITIVE?"
        ElseIf fileCount > 1 Then
            msg = "Are you sure you want to UNDO marking these " + CStr(fileCount) + " files as FALSE POSITIVES?"
        ElseIf fileCount < 1 Then
            Return CBArray
        End If

        If MsgBox(msg, MsgBoxStyle.YesNo, My.Resources.OUR_NAME) = MsgBoxResult.No Then
            Return CBArray
        End If

        Dim originalPath As String 'holds the original path(s)
        ' Starts at -1 and is incremented first on each pass, so it lines up with the position of
        ' the path in filesList.
        Dim filesLongCount As Long = -1 'a counter to keep track of which file we're in and be used to return the check marks back to the correct files.
        Dim ErrList As New ArrayList 'holds the list of errors
        Dim SkipAbortMemory As New DialogResult
        SkipAbortMemory = Windows.Forms.DialogResult.None

        For Each originalPath In filesList
            'initialize counter and reset boolean
            filesLongCount += 1
            Dim fileSuccessB As Boolean = False

            'try/catch it first.
            Try
                ' The hash is taken from the current file contents during the call. Any exception
                ' from hashing or from the removal goes to the Catch below and is recorded as an
                ' error row.
                fileSuccessB = SQL.RemoveFP(originalPath, "", LogHandler.FileSHA1(originalPath))
                If fileSuccessB = False Then
                    ErrList.Add(New ListViewItem(New String() {originalPath, "unknown error when un-marking the file as a False Positive."}))
                End If
            Catch ex As Exception
                If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Failed to undoFP: " + originalPath)
                If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Exception: " + ex.ToString)
                ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unexpected exception when un-marking the file as a False Positive."}))
            End Try

            ' The bit reflects only the return value of RemoveFP; a thrown exception leaves it
            ' False.
            If fileSuccessB = False Then
                Debug.WriteLine("FP-undo failed.")
                If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Failed to undo FP: " + originalPath)
            Else
                CBArray(filesLongCount) = True
            End If
        Next

        ' Shows the collected failures under a path/description header, and only when there are
        ' any.
        If ErrList.Count > 0 Then
            ErrList.Insert(0, New ListViewItem(New String() {"path", "description"}))
            Dim CID As New CustomListDialog("Undo False Positive Errors", "One or more files could not be un-marked as False Positives.", ErrList)
            CID.ShowDialog()
        End If

        Return CBArray
    End Function

    ''' <summary>
    ''' Securely moves files: each one is copied into a single folder the user picks, the original
    ''' is wiped with a DoD 7-pass wipe and then deleted, and the file is marked as moved in the
    ''' scan database. A bit is set only when both the wipe and the database mark succeed.
    ''' </summary>
    Friend Function MoveFilesSecurely(ByVal filesList As System.Collections.ArrayList) As BitArray
        Dim CBArray As BitArray = New BitArray(filesList.Count, False)
        Dim FBD As New FolderBrowserDialog 'holds the destination folder choice
        Dim Dest As String = ""
        Dim DestPath As String = "" 'holds the destination path
        FBD.Description = "Select a destination folder"
        ' The DialogResult that comes back is not read; an empty SelectedPath is what counts as
        ' the user cancelling here.
        FBD.ShowDialog()
        Dest = FBD.SelectedPath
        If Dest = String.Empty Then
            'the user hit cancel
            Return CBArray
        ElseIf Not Directory.Exists(Dest) Then
            'the folder doesn't exist
            MsgBox("Folder Not Selected!")
            Return CBArray
        End If

        ' The folder is chosen before this confirmation, so an empty list still shows the folder
        ' browser before it returns.
        Dim fileCount As Integer = filesList.Count 'holds the count of total files
        Dim msg As String = "" 'holds the msgbox message
        Dim firstPath As String 'holds the original path
        If fileCount = 1 Then
            firstPath = filesList(0).ToString
            msg = "Are you sure you want to securely move the following file:" + vbNewLine + vbNewLine + firstPath + vbNewLine + vbNewLine + "Note: It's original location will be PERMANENTLY erased."
        ElseIf fileCount > 1 Then
            msg = "Are you sure you want to securely move these " + fileCount.ToString + " files?" + vbNewLine + vbNewLine + "Note: It's original location will be PERMANENTLY erased."
        ElseIf fileCount < 1 Then
            Return CBArray
        End If

        If MsgBox(msg, MsgBoxStyle.YesNo, My.Resources.OUR_NAME) = MsgBoxResult.No Then
            Return CBArray
        End If

        Dim ErrList As New ArrayList() 'holds the different types of errors
        Dim originalPath As String 'holds the original path(s)
        Dim filesLongCount As Long = -1 'a counter to keep track of which file we're in and be used to return the check marks back to the correct files.
        ' Two separate carried answers are kept, one for files that already exist at the
        ' destination and one for originals that are missing, so carrying one kind of answer never
        ' answers the other kind of prompt.
        Dim destPermaChoice As DialogResult = DialogResult.None
        Dim fileMissingPermaChoice As DialogResult = DialogResult.None
        For Each originalPath In filesList
            filesLongCount += 1 'update the counter
            Dim WipeSuccessB As Boolean = False 'holds the wipe success state
            Dim MarkSuccessB As Boolean = False 'holds the marking-in-db state
            Dim MoveSuccessB As Boolean = False 'holds the success state of the file being moved from the original path to the destination
            If System.IO.File.Exists(originalPath) Then
                'the original file exists
                DestPath = Dest + Path.DirectorySeparatorChar + IO.Path.GetFileName(originalPath) 'holds the destination path
                ' The destination is the chosen folder plus the file name alone. For example,
                ' C:\a\x.doc and D:\b\x.doc both map to Dest\x.doc, so the second one lands in the
                ' "already exists" branch.
                Try
                    ' File.Copy without overwrite throws an IOException when the target exists.
                    ' The When filter sends only that case to the conflict dialog, and any other
                    ' IOException goes to the generic Catch below.
                    File.Copy(originalPath, DestPath)
                    MoveSuccessB = True
                Catch ex1 As IOException When File.Exists(DestPath)
                    Dim CDIA As CustomDialog
                    ' For one file the choice is Overwrite or Cancel. For several it is Overwrite,
                    ' Skip or Abort, with a carry option.
                    If fileCount = 1 Then
                        CDIA = New CustomDialog(originalPath + " already exists at the destination." + vbNewLine + "Would you like overwrite the destination file or cancel moving this file?", "Destination file already exists", "Overwrite", "Cancel")
                    Else
                        CDIA = New CustomDialog(originalPath + " already exists at the destination." + vbNewLine + "Would you like overwrite, skip moving this file, or cancel the operation altogether?", "Destination file already exists", "Overwrite", "Skip", "Abort", True)
                    End If

                    Dim destPermaChoiceResult As DialogResult

                    ' A carried answer is used in place of the dialog for every later conflict in
                    ' this run.
                    If destPermaChoice <> Windows.Forms.DialogResult.None Then
                        destPermaChoiceResult = destPermaChoice
                    Else

                        CDIA.ShowDialog()
                        destPermaChoiceResult = CDIA.DialogResult
                        If CDIA.showCarryChoice = True Then
                            If CDIA.carryChoice = True Then
                                'only cancel and abort are handled on the dialog
                                destPermaChoice = CDIA.DialogResult
                            End If
                        End If
                    End If

                    ' Overwrite copies again with overwrite set to True; if that copy fails, an
                    ' error row is added and the original is not wiped.
                    If destPermaChoiceResult = Windows.Forms.DialogResult.OK Then
                        'overwrite the file
                        Try
                            File.Copy(originalPath, DestPath, True)
                            MoveSuccessB = True
                        Catch ex As Exception
                            ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unexpected exception when attempting to overwrite the destination file."}))
                            MoveSuccessB = False
                        End Try
                    ElseIf destPermaChoiceResult = Windows.Forms.DialogResult.Cancel Then
                        'skip this file after the selection was a multi-file selection.
                        If fileCount > 1 Then
                            ' Only multi-file runs record a skip row. Cancelling in a single-file
                            ' run leaves the file unmoved and adds no error row.
                            ErrList.Add(New ListViewItem(New String() {originalPath, "(skipped) destination file already exists."}))
                        End If
                        MoveSuccessB = False
                    ElseIf destPermaChoiceResult = Windows.Forms.DialogResult.Abort Then
                        MoveSuccessB = False
                        ' Abort stops before this file's wipe step, so its original is left in
                        ' place and every later bit stays False.
                        Exit For
                    End If
                Catch ex2 As UnauthorizedAccessException
                    ErrList.Add(New ListViewItem(New String() {originalPath, "there was an Unauthorized Access error when moving the file."}))
                    MoveSuccessB = False
                Catch ex As Exception
                    If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Unable to copy file: " + originalPath + " to " + DestPath)
                    If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Exception: " + ex.ToString)
                    ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unknown exception error when moving the file."}))
                    MoveSuccessB = False
                End Try

                'if the move succeeds, then wipe the original file.
                'wipe + db states :: boolean values
                Try
                    ' The original is wiped only after the copy has succeeded, so nothing is
                    ' destroyed unless a copy exists at the destination.
                    If MoveSuccessB = True Then
                        WipeSuccessB = Module2.wipe(originalPath, WipeTarget.File, WipeMethod.DoD_7Pass, WipeWhenDone.Delete, False)
                        If WipeSuccessB = False Then
                            ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unspecified error when wiping the original file."}))
                        End If
                    End If
                Catch ex As Exception
                    If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Unable to wipe file: " + originalPath + " in secure move")
                    If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Exception: " + ex.ToString)
                    ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unknown exception error when wiping the original file."}))
                End Try

                ' The database is marked as moved only after a successful wipe. A failure at any
                ' earlier step leaves both flags False and the bit unset.
                If WipeSuccessB = True Then
                    'mark that file as moved in the db.
                    MarkSuccessB = SQL.SetFileDisposalState(originalPath, HitType.moved)
                    If MarkSuccessB = False Then
                        ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unknown problem updating the scan database."}))
                    End If
                End If
            Else
                ' When the original is missing in a multi-file run, the Skip/Cancel dialog is
                ' shown with a carry option. OK means skip this file and Cancel means stop the
                ' whole loop.
                If fileCount > 1 Then
                    'PermaChoose dialog
                    Dim CDIA2 As New CustomDialog(originalPath + " no longer exists on this computer." + vbNewLine + "Would you like SKIP this file and continue with the others, or CANCEL the operation altogether?", "Destination file already exists", "Skip", "Cancel", True)
                    Dim FileMissingPermaChoiceResult As DialogResult
                    If fileMissingPermaChoice <> Windows.Forms.DialogResult.None Then
                        FileMissingPermaChoiceResult = fileMissingPermaChoice
                    Else
                        CDIA2.ShowDialog()
                        FileMissingPermaChoiceResult = CDIA2.DialogResult
                        If CDIA2.showCarryChoice = True Then
                            If CDIA2.carryChoice = True Then
                                'only cancel and abort are handled on the dialog
                                fileMissingPermaChoice = CDIA2.DialogResult
                            End If
                        End If
                    End If
                    If FileMissingPermaChoiceResult = Windows.Forms.DialogResult.OK Then
                        'skip the file
                        ErrList.Add(New ListViewItem(New String() {originalPath, "(skipped) original file no longer exists on this computer."}))
                        MoveSuccessB = False
                    ElseIf FileMissingPermaChoiceResult = Windows.Forms.DialogResult.Cancel Then
                        'abort all processes
                        MoveSuccessB = False
                        Exit For
                    End If
                Else
                    ' A single missing file just gets an error row, and its bit stays False.
                    ErrList.Add(New ListViewItem(New String() {originalPath, "original file does not exist."}))
                End If
            End If

            ' Requires both the wipe and the database mark; a copy that worked is not enough on
            ' its own.
            If WipeSuccessB And MarkSuccessB Then
                CBArray(filesLongCount) = True
            Else
                Debug.WriteLine("wipe/move failed.")
                If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Failed to wipe/move: " + originalPath)
            End If
        Next

        ' Shows the collected problems after the loop, including any rows added before an Abort or
        ' Cancel.
        If ErrList.Count > 0 Then
            ErrList.Insert(0, New ListViewItem(New String() {"path", "description"}))
            Dim CID3 As New CustomListDialog("Secure Move Errors", "One or more files could not be Securely Moved", ErrList)
            CID3.ShowDialog()
        End If

        Return CBArray
    End Function

    ''' <summary>
    ''' Securely erases files: each existing file is wiped in place with the DoD 7-pass method and
    ''' deleted, then marked as shredded in the scan database. The bit depends on the wipe result
    ''' alone.
    ''' </summary>
    Friend Function EraseFilesSecurely(ByVal filesList As System.Collections.ArrayList) As BitArray
        Dim CBArray As BitArray = New BitArray(filesList.Count, False)
        Dim fileCount As Integer = filesList.Count
        Dim msg As String = ""

        ' A single file shows its path in the prompt, several show a count, and an empty list
        ' returns an all-False array without asking.
        If fileCount = 1 Then
            Dim path As String = filesList(0).ToString
            msg = "Are you sure you want to securely delete the following file:" + vbNewLine + vbNewLine + path + vbNewLine + vbNewLine + "Note: It will be PERMANENTLY erased."
        ElseIf fileCount > 1 Then
            msg = "Are you sure you want to securely delete these " + fileCount.ToString + " files?" + vbNewLine + vbNewLine + "Note: They will be PERMANENTLY erased."
        ElseIf fileCount < 1 Then
            Return CBArray
        End If

        If MsgBox(msg, MsgBoxStyle.YesNo, My.Resources.OUR_NAME) = MsgBoxResult.No Then
            Return CBArray
        End If

        Dim ErrList As New ArrayList()

        Dim originalPath As String 'holds the original path(s)
        Dim filesLongCount As Long = -1 'a counter to keep track of which file we're in and be used to return the check marks back to the correct files.

        Dim MailFoxPattern1 As Regex
        Dim MailFoxPattern2 As Regex
        ' Starts as None. Once the missing-file dialog is answered with the carry option ticked,
        ' it supplies that answer for every later missing file.
        Dim skipAbortMemory As New DialogResult
        skipAbortMemory = Windows.Forms.DialogResult.None

        For Each originalPath In filesList
            filesLongCount += 1
            Dim WipeSuccessB As Boolean = False
            MailFoxPattern1 = New Regex(My.Resources.MOZ_MAIL, RegexOptions.Compiled Or RegexOptions.IgnoreCase)
            MailFoxPattern2 = New Regex(My.Resources.MOZ_MAIL2, RegexOptions.Compiled Or RegexOptions.IgnoreCase)

            If System.IO.File.Exists(originalPath) Then
                Try
                    ' The wipe call is the same one the secure move uses, with its trailing False
                    ' argument; its Boolean result alone decides this file's bit.
                    WipeSuccessB = Module2.wipe(originalPath, WipeTarget.File, WipeMethod.DoD_7Pass, WipeWhenDone.Delete, False)
                    'wipe the original.
                    If WipeSuccessB Then
                        ' The database is updated only after a successful wipe. Its return value
                        ' is not read, so a failed update does not clear the bit.
                        SQL.SetFileDisposalState(originalPath, HitType.shredded)
                    Else
                        Debug.WriteLine("wipe failed.")
                        If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Failed to wipe: " + originalPath)
                        ErrList.Add(New ListViewItem(New String() {originalPath, "there was an unspecified error upon wiping the file."}))
                    End If
                Catch ex As Exception
                    If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Failed to wipe: " + originalPath)
                    If MyArgs.Item(Module1.ArgOpts.debug) Then LogHandler.WLogDebug("Exception: " + ex.ToString)
                    ErrList.Add(New ListViewItem(New String() {originalPath, "there was an exception error upon wiping the file."}))
                End Try
            Else
                ' Missing files in a multi-file run get the Skip/Cancel dialog. OK adds a
                ' "(skipped)" row, and Cancel ends the loop with later bits left False.
                If fileCount > 1 Then
                    Dim CDIA2 As New CustomDialog(originalPath + " no longer exists on this computer." + vbNewLine + "Would you like SKIP this file and continue with the others, or CANCEL the operation altogether?", "Destination file already exists", "Skip", "Cancel", True)
                    Dim CDIA2Result As DialogResult
                    If skipAbortMemory <> Windows.Forms.DialogResult.None Then
                        CDIA2Result = skipAbortMemory
                    Else
                        CDIA2.ShowDialog()
                        CDIA2Result = CDIA2.DialogResult
                        If CDIA2.showCarryChoice = True Then
                            If CDIA2.carryChoice = True Then
                                'only cancel and abort are handled on the dialog
                                skipAbortMemory = CDIA2.DialogResult
                            End If
                        End If
                    End If

                    If CDIA2Result = Windows.Forms.DialogResult.OK Then
                        'skip the file
                        ErrList.Add(New ListViewItem(New String() {originalPath, "(skipped) original file no longer exists on this computer."}))
                    ElseIf CDIA2Result = Windows.Forms.DialogResult.Cancel Then
                        'abort all processes
                        Exit For
                    End If
                Else
                    ' A single missing file just produces an error row; no dialog is shown.
                    ErrList.Add(New ListViewItem(New String() {originalPath, "original file does not exist."}))
                End If
            End If

            ' WipeSuccessB stays False for missing or skipped files, so they fall into the
            ' Continue For and their bits stay False.
            If WipeSuccessB = False Then
                Continue For
                'process failed.  skip to the next one.
            Else
                CBArray.Item(filesLongCount) = True
            End If
        Next

        ' Inserts the header row and lists every file that was not erased, once the loop is over.
        If ErrList.Count > 0 Then
            ErrList.Insert(0, New ListViewItem(New String() {"path", "description"}))
            Dim CID3 As New CustomListDialog("Secure Erase Errors", "There were errors during the Secure Erasure. One or more files were not erased.", ErrList)
            CID3.ShowDialog()
        End If

        Return CBArray
    End Function

End Class
