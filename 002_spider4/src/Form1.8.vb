' Lets the user redact matches found by a scan, loads and redisplays saved scan state files,
' prepares the results tree before a full or incremental scan, and builds the window title. The
' SQLite connection `cnn` is the record of truth: redaction rewrites the file on disk, then marks
' the hit or file in the database, and the tree is rebuilt from `hits` rows rather than from what
' it currently shows. Tree nodes for files have a `Name` of "file:" followed by the full path, and
' every handler recovers the path by stripping those five characters. `PrevScan` must set `cnn`
' before any of the tree-filling code runs, while `RePopTree` expects `cnn` to be open already.
Option Explicit On
Option Strict On
Imports System.Data.SqlTypes
Imports System.Management
Imports System.IO
Imports System.Convert
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Data.SQLite
Imports X4U.Utils
Imports spider4.My.Resources

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Refactored Controls"

#End Region

    'Key VS component is to never trust what is displayed in the TreeView, rather, always to trust SQLite
    'The UI component is 100% for simplicity and user friendliness

    Private Sub redactmenuitem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles redactmenuitem.Click
        ' A hit node sits somewhere below its file node, and `getGrandestParent` later climbs from
        ' it to that file node to find the path.
        Dim node As TreeNode = resultsview.SelectedNode 'Identify the node you're trying to redact from
        Dim redactBytes As New ArrayList

        ' Both patterns are tested against the file path further down, to spot mailbox files that
        ' need an extra confirmation before they are rewritten.
        Dim Moz_Mail_Matcher As New Regex(MOZ_MAIL, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        Dim Moz_Mail_Matcher2 As New Regex(MOZ_MAIL2, RegexOptions.IgnoreCase Or RegexOptions.Compiled)

        ' Redaction edits real files, so it does nothing unless the scan was run against disk.
        If SpiderRunMode <> RunMode.Disk Then
            Exit Sub
        End If

        'Redact only works on Files, not "hit info".  Check the node level, obtain full path of the file
        Dim nodeLevel As Integer = GetNodeLevel(node)
        ' Level-1 nodes are not redactable; the handler returns quietly instead of showing an
        ' error.
        If nodeLevel = 1 Then Exit Sub

        ' Choosing Redact on a file node itself is passed to the Redact All handler with the same
        ' sender and event args, so every hit in that file is removed.
        If node.Name.StartsWith("file:") Then
            redactallmenuitem_Click(sender, e)
        Else
            Dim fileNode As TreeNode = getGrandestParent(node)
            ' Example: a file node named "file:C:\docs\a.txt" yields "C:\docs\a.txt".
            Dim filepath As String = fileNode.Name.Substring(5)
            ' `RedactablePath` can veto the path before any prompt is shown.
            If Not RedactablePath(filepath) Then Exit Sub

            Dim dlgMessage As String = "Are you sure you want to redact ALL INSTANCES of """ & node.Text & """ in this file?"
            Dim dlgTitle As String = "Redact All Instances?"
            Dim dlgYesText As String = "Yes, Redact"
            Dim dlgNoText As String = "No, cancel."
            Dim dlgOption1 As String = ""
            Dim dlgOption2 As String = ""
            Dim dlgOption3 As String = ""
            Dim dlgChecked As Boolean = False

            ' Only a Cancel result aborts; the empty option strings and the False checkbox value
            ' are passed through unused by this handler.
            If CustomDialogHelper.CustomDialogBox(dlgMessage, dlgTitle, dlgYesText, dlgNoText, dlgOption1, dlgOption2, dlgOption3, dlgChecked) = DialogResult.Cancel Then
                Exit Sub
            End If

            ' 50 * 1024 * 1024 * 2 is 104,857,600 bytes (100 MiB), the same threshold as in Redact
            ' All; above it the user must agree to a longer rewrite.
            If FileLen(filepath) > 50 * 1024 * 1024 * 2 Then
                Dim gotalookie As DialogResult = CType(MsgBox("This is a large file (" & GetSaneSize(FileLen(fileNode.Text)) & "), which may require a few seconds or minutes to clean.  Proceed?", _
                                                        MsgBoxStyle.YesNo, OUR_NAME), DialogResult)

                If gotalookie = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' The mailbox warning applies only when the path has an extension, matches either mail
            ' pattern, and that extension appears in neither redactable-type table; answering No
            ' aborts before anything is written.
            If Not Path.GetExtension(filepath) = vbNullString Then
                If Moz_Mail_Matcher.IsMatch(filepath) Or Moz_Mail_Matcher2.IsMatch(filepath) Then
                    If Not RedactableTxt.ContainsKey(Path.GetExtension(filepath)) And Not RedactableZipXML.ContainsKey(Path.GetExtension(filepath)) Then _
                        If MsgBox("IMPORTANT: Are you sure this file is a Thunderbird mailbox file? If you redact information from this file and it is not a Thunderbird Inbox, it is very likely that you will corrupt the file and make it unuseable." & vbCrLf & "If you wish to continue redacting, click Yes." & vbCrLf & "Click No to cancel this redaction.", MsgBoxStyle.YesNo, "Confirm Redaction") = MsgBoxResult.No Then Exit Sub
                End If
            End If

            'Get the bytes to redact
            redactBytes.Add(New hit_node_info(node.Name, node.Text, filepath))


            ' The wait cursor is set here, so every failure exit below puts it back to Default
            ' before showing its message.
            Me.Cursor = Cursors.WaitCursor

            ' The extension picks the rewriter: extensions in `RedactableZipXML` go to the zip/XML
            ' routine, ".doc" goes to Word automation, and everything else is treated as text.
            ' Each routine gets the single `hit_node_info` built from this node.
            If RedactableZipXML.Contains(Path.GetExtension(filepath).ToLower) Then
                If Not RedactInZipFile(filepath, redactBytes) Then
                    Me.Cursor = Cursors.Default
                    MsgBox("Failed to remove sensitive data from file " & filepath, MsgBoxStyle.Critical, OUR_NAME)
                    Exit Sub
                End If
            ElseIf Path.GetExtension(filepath).ToLower = ".doc" Then
                ' A new Word instance is started for each redaction and `Quit` is called on both
                ' the success and failure paths, so no Word process is left running.
                Dim wordApp As Microsoft.Office.Interop.Word.Application = Nothing
                Try
                    Debug.Print("past Else-If")
                    wordApp = New Microsoft.Office.Interop.Word.ApplicationClass
                    If Not RedactInWord2003File(filepath, redactBytes, wordApp) Then
                        Me.Cursor = Cursors.Default
                        MsgBox("Failed to remove sensitive data from file " & filepath, MsgBoxStyle.Critical, OUR_NAME)
                        wordApp.Quit()
                        Exit Sub
                    End If
                    wordApp.Quit()
                Catch tryit As Exception
                    ' `Quit` is wrapped in its own Try so that a failure there cannot stop the
                    ' cursor reset and the message below; any exception in the Word path is
                    ' reported to the user as Office being unavailable.
                    Try
                        If wordApp IsNot Nothing Then wordApp.Quit()
                    Catch
                    End Try
                    Me.Cursor = Cursors.Default
                    MsgBox("Unable to redact from this file: " & filepath & vbCrLf & vbCrLf & "Microsoft Office 2003 or higher must be installed on this machine.", MsgBoxStyle.Critical, OUR_NAME)
                    Debug.Print(tryit.ToString)
                    Exit Sub
                End Try
            Else
                If Not RedactInTextFile(filepath, redactBytes) Then
                    Me.Cursor = Cursors.Default
                    MsgBox("Failed to remove sensitive data from file " & filepath, MsgBoxStyle.Critical, OUR_NAME)
                    Exit Sub
                End If
            End If

            ' A failure to remove the tree node is only logged. The database update below still
            ' runs, because the stored state, not the tree, is what counts.
            Try
                sDebugPrint("Redact Item -> Removing node: " & node.Text & "/" & node.Name)
                node.Remove()
                resultsview.Refresh()
            Catch removeit As Exception
                Debug.Print("Redact Item -> Removing node -> Exception: " & removeit.ToString)
            End Try

            ' `node.Text` is still readable after `Remove`, so the hit is marked redacted in the
            ' database under its displayed text.
            SetHitDisposalState(filepath, node.Text, HitType.redacted)

            ' When the database holds no hits left for the file, the whole file is marked
            ' `redactall` and its node is dropped. Example: a file with 3 hits shows this after
            ' its third single-hit redaction.
            If GetHitsFromFile(cnn, filepath, True).Count < 1 Then
                SetFileDisposalState(filepath, HitType.redactall)
                fileNode.Remove()
                ViewPanelFill()
            End If

            updateCounterText()

            Me.Cursor = Cursors.Default

        End If

    End Sub

    ' Event handler for the Redact All menu item.
    Private Sub redactallmenuitem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles redactall.Click
        ' `getActionNode` resolves the node from the event args, so this handler works both from
        ' its own menu item and when forwarded from the single-item Redact handler.
        Dim node As TreeNode = getActionNode(e) 'Identify the node you're trying to redact from
        Dim redactBytes As New ArrayList

        'Redact only works on Files, not "hit info".  Verify node selected is a file node, obtain full path of the file
        Dim filepath As String = getGrandestParent(node).Name.Substring(5)

        ' The irreversible-action prompt comes before the run-mode, level and path checks, so
        ' those checks can still cancel silently after the user has said Yes.
        If MsgBox("Are you sure you want to REDACT ALL MATCHES in " & filepath & "?" & vbCrLf & vbCrLf & _
                  "This action is not reversible.", MsgBoxStyle.YesNo, "Redact All Matches in File?") = MsgBoxResult.No Then
            Exit Sub
        End If

        If SpiderRunMode <> RunMode.Disk Then
            Exit Sub
        End If

        Dim nodeLevel As Integer = GetNodeLevel(node)
        ' Only level-2 nodes pass this check, and from here on the node's own `Name` (minus
        ' "file:") serves as the path for every file operation.
        If Not nodeLevel = 2 Then Exit Sub

        If Not RedactablePath(node.Name.Substring(5)) Then Exit Sub

        ' Unlike the single-hit path, the list to redact is every hit the database holds for this
        ' file (the call passes False as its third argument), not just the selected node.
        redactBytes = GetHitsFromFile(cnn, filepath, False)

        ' Same 100 MiB (104,857,600 byte) threshold and confirmation as in the single-item
        ' handler.
        If FileLen(node.Name.Substring(5)) > 50 * 1024 * 1024 * 2 Then
            Dim gotalookie As DialogResult = CType(MsgBox("This is a large file (" & GetSaneSize(FileLen(node.Name.Substring(5))) & "), which may require a few seconds or minutes to clean.  Proceed?", _
                                                    MsgBoxStyle.YesNo, OUR_NAME), DialogResult)

            If gotalookie = DialogResult.No Then
                Exit Sub
            End If
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The dispatch and Word cleanup mirror the single-item handler exactly; only the source of
        ' the redaction list differs.
        If RedactableZipXML.Contains(Path.GetExtension(node.Name.Substring(5)).ToLower) Then
            If Not RedactInZipFile(node.Name.Substring(5), redactBytes) Then
                Me.Cursor = Cursors.Default
                MsgBox("Failed to remove sensitive data from file " & node.Name.Substring(5), MsgBoxStyle.Critical, OUR_NAME)
                Exit Sub
            End If
        ElseIf Path.GetExtension(node.Name.Substring(5)).ToLower = ".doc" Then
            Dim wordApp As Microsoft.Office.Interop.Word.Application = Nothing
            Try
                Debug.Print("past Else-If")
                wordApp = New Microsoft.Office.Interop.Word.ApplicationClass
                If Not RedactInWord2003File(node.Name.Substring(5), redactBytes, wordApp) Then
                    Me.Cursor = Cursors.Default
                    MsgBox("Failed to remove sensitive data from file " & node.Name.Substring(5), MsgBoxStyle.Critical, OUR_NAME)
                    wordApp.Quit()
                    Exit Sub
                End If
                wordApp.Quit()
            Catch tryit As Exception
                Try
                    If wordApp IsNot Nothing Then wordApp.Quit()
                Catch
                End Try
                Me.Cursor = Cursors.Default
                MsgBox("Unable to redact from this file: " & node.Name.Substring(5) & vbCrLf & vbCrLf & "Microsoft Office 2003 or higher must be installed on this machine.", MsgBoxStyle.Critical, OUR_NAME)
                Debug.Print(tryit.ToString)
                Exit Sub
            End Try
        Else
            If Not RedactInTextFile(node.Name.Substring(5), redactBytes) Then
                Me.Cursor = Cursors.Default
                MsgBox("Failed to remove sensitive data from file " & node.Name.Substring(5), MsgBoxStyle.Critical, OUR_NAME)
                Exit Sub
            End If
        End If

        ' On success the database is updated first, then the node is removed and the counters and
        ' view panel are refreshed from the new state.
        SetFileDisposalState(node.Name.Substring(5), HitType.redactall)
        node.Remove()
        updateCounterText()
        ViewPanelFill()

        Me.Cursor = Cursors.Default

    End Sub

#Region "Utility Procs"
    ''' <summary>
    ''' The dialog opens in the "Spider\State" folder under the local application data folder and
    ''' accepts only existing .ss3 files; the chosen path is handed to `PrevScan`.
    ''' </summary>
    Private Sub toolstrip_load_prev_scan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dbDialog As New OpenFileDialog
        Dim appsavedir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider"
        Dim savedir As String = appsavedir & "\State"
        Dim whichdb As String = ""
        dbDialog.AddExtension = False
        dbDialog.CheckFileExists = True
        dbDialog.DefaultExt = ".ss3"
        dbDialog.Filter = "Spider State Files (*.ss3)|*.ss3"
        dbDialog.InitialDirectory = savedir
        dbDialog.RestoreDirectory = True
        dbDialog.Multiselect = False
        dbDialog.Title = "Select a previous scan file"
        ' Abort or Cancel ends the handler; any other result goes on to load the selected file.
        Select Case dbDialog.ShowDialog
            Case DialogResult.Abort, DialogResult.Cancel
                Exit Sub
        End Select

        whichdb = dbDialog.FileName
        PrevScan(whichdb)
    End Sub

    ''' <summary>
    ''' Opens a saved scan into the shared `cnn`, checks which host produced it, then (unless
    ''' running unattended) fills the tree with one node per file that has hits, updates the
    ''' counters and Notices button, and re-enables the controls.
    ''' </summary>
    Public Sub PrevScan(ByVal statefile As String)
        Dim savedir As String = entropy_file
        sDebugPrint("PrevScan Point 1")
        ' These global flags are set before the load is tried, so they are already set by the time
        ' the `cnn Is Nothing` check can exit.
        loadedStateFile = True    'system-wide flag indicator.
        loadedStateFileName = statefile

        ' `GetConfig` receives the state file and the `entropy_file` value, and its result
        ' replaces the shared connection that the rest of the form queries.
        cnn = GetConfig(statefile, savedir, True)
        If cnn Is Nothing Then
            DiscreetBox("Unable to load previous scan!", MsgBoxStyle.Critical, OUR_NAME)
            Exit Sub
        End If

        Dim oldcmd As SQLiteCommand = cnn.CreateCommand
        oldcmd.CommandText = "SELECT hostname from hostinfo"
        Dim oldreader As SQLiteDataReader = oldcmd.ExecuteReader(CommandBehavior.Default)
        Dim oldhost As String = ""
        ' When `hostinfo` has several rows, the last row read wins; with no rows, `oldhost` stays
        ' empty and the host check below is skipped.
        While oldreader.Read
            oldhost = CStr(oldreader(0))
        End While
        oldreader.Close()
        Debug.WriteLine("oldhost: " & oldhost)
        If Not oldhost = String.Empty Then
            If Not oldhost = System.Net.Dns.GetHostName.ToString Then
                ' If the host differs, Yes opens the report wizard and stops the load, Cancel (or
                ' Abort) stops it, and No falls through and loads the scan anyway.
                Select Case CType(DiscreetBox("This scan was run on a different host.  Click Yes to run the reporting wizard, No to load the file anyway, Cancel to stop this import.", _
                                        MsgBoxStyle.YesNoCancel, OUR_NAME), DialogResult)
                    Case DialogResult.Abort, DialogResult.Cancel
                        oldcmd.Dispose()
                        Exit Sub
                    Case DialogResult.Yes
                        oldcmd.Dispose()
                        Dim reportwizard As New ExportReport
                        reportwizard.ShowDialog()
                        Exit Sub
                End Select
            End If
        End If

        resultsview.Nodes.Clear()

        ' The tree is disabled while it is refilled and re-enabled at the end, but only when this
        ' runs on the UI thread.
        SetSpiderTreeViewEnable(False)

        If Not MyArgs.RunUnattended Then    'Clearview, code from old ClearView function.  
            ' Grouping by path gives one row per file that has rows with hittype 0, so each file
            ' gets a single node however many hits it holds.
            oldcmd.CommandText = "SELECT path from hits where hittype=0 GROUP BY path"
            Dim oldreader2 As SQLiteDataReader = oldcmd.ExecuteReader(CommandBehavior.Default)
            Dim oldpath As String = ""
            Dim oldhit As String = ""
            Dim olddisplay As String = ""
            Debug.WriteLine("pulling in old hits ..." & CStr(oldreader2.HasRows) & " | " & CStr(oldreader2.RecordsAffected))
            Dim pV() As Object = {resultsview}

            Me.TopLevelControl.Cursor = Cursors.WaitCursor

            Debug.Print("About to Loop")
            While oldreader2.Read


                ' Loading stops at `MAX_NODES`; the warning text points the user to the list view,
                ' and the nodes added so far stay in the tree.
                If Not resultsview.GetNodeCount(True) > MAX_NODES Then
                    oldpath = CStr(oldreader2(0))
                    Debug.WriteLine("Path: " & oldpath)
                    AddResults(SSPF(oldpath), SSPF("stubChild"), pV)

                Else
                    setWarningText("too many nodes. click here to use list view.")
                    Exit While
                End If
            End While

            Debug.Print("Out of loop")
            ViewPanelFill()

            ' The counters come from database queries, not from the node count, so they stay
            ' correct even when the node cap cut the tree short.
            number_hitfiles = GetFileList(cnn, HitType.cleared, SQLMatchType.EQ).Count
            number_hits = GetHitCount(cnn, HitType.cleared)
            setCounterText(Convert.ToString(number_hitfiles), Convert.ToString(number_hits))
            Me.TopLevelControl.Cursor = Cursors.Default

            'Toggle on/off the notices button
            Dim iNotices As Integer = CountScanNotices("*")
            ' The Notices button and menu item are enabled only when `CountScanNotices("*")`
            ' returns a value above zero; their label shows that count.
            If iNotices > 0 Then
                Me.button_NoticesDialog.Text = "Notices (" & CStr(iNotices) & ")"
                Me.button_NoticesDialog.Enabled = True
                Me.NoticesToolStripMenuItem.Enabled = True
            Else
                button_NoticesDialog.Text = "Notices (0)"
                Me.button_NoticesDialog.Enabled = False
                Me.NoticesToolStripMenuItem.Enabled = False
            End If

            'Clean up
            oldcmd.Dispose()
            oldreader2.Close()
            ' Clears the one-element argument array that held the `resultsview` reference passed
            ' to `AddResults`.
            Array.Clear(pV, 0, 1)
        Else
            oldcmd.Dispose()
        End If

        sDebugPrint("ABOUT TO CHECK INVOKEREQUIRED")
        sDebugPrint("RESULTSVIEW.INVOKEREQUIRED = " & resultsview.InvokeRequired)
        ' `SetSpiderTreeViewEnable(True)` is skipped when called off the UI thread, whereas the
        ' Close Scan controls are enabled either way.
        If Not resultsview.InvokeRequired Then
            SetSpiderTreeViewEnable(True)
        End If
        button_CloseScan.Enabled = True
        CloseScanToolStripMenuItem.Enabled = True

        Me.Text = generateWindowTitle()

        sDebugPrint("PREVSCAN - OUUTTTTTT")
    End Sub

    ''' <summary>
    ''' Builds the title as `OUR_NAME`, " v", the version and a fixed suffix, then appends one
    ''' bracketed tag per active mode in a fixed order. Example: silent plus unattended gives "...
    ''' [SILENT MODE] [UNATTENDED MODE]".
    ''' </summary>
    Public Function generateWindowTitle() As String
        Dim sReturn As String = OUR_NAME & " v" & SPIDER_VERSION
        sReturn = sReturn & " Release Candidate 4"

        If SpiderRunSilently Then
            sReturn = sReturn & " [SILENT MODE]"
        End If

        If MyArgs.RunUnattended Then
            sReturn = sReturn & " [UNATTENDED MODE]"
        End If

        If overrideNoPW Then
            sReturn = sReturn & " [*** UNENCRYPTED ***]"
        End If

        If SpiderCopyScanDB Then
            sReturn = sReturn & " [COPY TO: " & SpiderCopyScanDBFolder & "]"
        End If

        ' Only scans loaded by the user show the name of the state in use.
        If SpiderScanProvenance = ScanProvenance.UserLoaded Then
            sReturn = sReturn & " [" & SQL.GetStateInUse() & "]"
        End If

        Return sReturn
    End Function

    ''' <summary>
    ''' Readies the tree and counters before a scan. A full scan wipes the stored state and resets
    ''' everything; an incremental scan removes only the nodes and counts of files about to be
    ''' rescanned or already deleted, keeping the rest.
    ''' </summary>
    Private Sub prepResultsPanel()
        Select Case SpiderScanType
            Case ScanType.FullScan
                sDebugPrint("prepResultsPanel -> New / Re Scan")
                number_hitfiles = 0
                number_hits = 0

                ' `ClearState` and the counter resets happen before the panels are emptied, so
                ' nothing left from the previous scan is shown or counted.
                SQL.ClearState()
                nowTime = Nothing
                ViewPanelsEmpty()

                'Disable, black out menu/buttons
                NoticesToolStripMenuItem.Enabled = False
                button_NoticesDialog.Enabled = False
                button_NoticesDialog.Text = "Notices (0)"
                button_DetailView.Enabled = False
                DetailViewToolStripMenuItem.Enabled = False
                btn_SaveScan.Enabled = False
                button_Stats.Enabled = False
                ScanStatisticsToolStripMenuItem.Enabled = False

                'And make sure!
                If resultsview.Nodes.Count > 0 And SQL.GetUnscannedFiles() = 0 Then resultsview.Nodes.Clear()

                ToolStripProgressBar1.Value = 0
            Case ScanType.Incremental
                'Depending on incremental type: Change is: prep for all
                '                              A/R Deleted: remove all from treeview
                sDebugPrint("prepResultsPanel -> Incremental -> " & SpiderIncrementalDispo)

                ' `SpiderIncrementalDispo` is a set of bit flags; `Changed` and `RemoveDeleted`
                ' are tested on their own, so both cleanups can run in one call.
                Select Case SpiderIncrementalDispo
                    Case Is = IncrementalDispo.[Nothing]
                        'do nothing, it shant happen
                    Case Else
                        NoAction = False
                        If (SpiderIncrementalDispo And IncrementalDispo.Changed) = IncrementalDispo.Changed Then
                            'Get list of files from incrementals.  Remove those from the treeview.
                            sDebugPrint("prepResultsPanel -> Incremental -> Removing incrementals from treeview")
                            For Each incr As String In Incrementals
                                ' Hits are subtracted per file before its node is removed.
                                ' Example: 10 hits in 3 files, with one changed file holding 4
                                ' hits, becomes 6 hits in 2 files.
                                number_hits = number_hits - SQL.countHitsInFile(incr, False)

                                If resultsview.Nodes().Count > 0 Then
                                    If resultsview.Nodes().Item(0).Nodes.ContainsKey("file:" & incr.ToString) Then
                                        resultsview.Nodes().Item(0).Nodes.RemoveByKey("file:" & incr.ToString)
                                    End If
                                End If

                            Next
                            sDebugPrint("prepResultsPanel -> Incremental -> Done removing incrementals from treeview")
                            ' The file count drops by the full size of the list, whether or not
                            ' each file had a node in the tree.
                            number_hitfiles = number_hitfiles - Incrementals.Count
                            If resultsview.Nodes.Count > 0 Then resultsview.CollapseAll()
                        End If

                        ' Deleted files are handled like changed ones: their hit counts are
                        ' subtracted and their "file:"-keyed nodes are removed from under the
                        ' first root node.
                        If (SpiderIncrementalDispo And IncrementalDispo.RemoveDeleted) = IncrementalDispo.RemoveDeleted Then
                            'Remove nodes representing files deleted since previous scan.
                            sDebugPrint("prepResultsPanel -> Incremental -> Removing since-deleted files from treeview")

                            For Each incr As String In IncrDeletedFiles
                                number_hits = number_hits - SQL.countHitsInFile(incr, False)
                                If resultsview.Nodes().Count > 0 Then
                                    If resultsview.Nodes().Item(0).Nodes.ContainsKey("file:" & incr.ToString) Then
                                        resultsview.Nodes().Item(0).Nodes.RemoveByKey("file:" & incr.ToString)
                                    End If
                                End If
                            Next
                            sDebugPrint("prepResultsPanel -> Incremental -> Done removing incrDeleted from treeview")
                            number_hitfiles = number_hitfiles - IncrDeletedFiles.Count
                        End If
                End Select

        End Select
    End Sub

    ''' <summary>
    ''' Chooses between just viewing the loaded results, an incremental scan and a full rescan, and
    ''' sets `SpiderScanType` to match. Returns True when a scan should run, and False to only view
    ''' the results.
    ''' </summary>
    Private Function askReDoScan() As Boolean

        Dim AlreadyRan As Boolean
        AlreadyRan = False

        'Prompt if Complete Scan or Incremental Scan
        Dim rerunDialog As New DoScanDialog
        Dim rerunDialogResult As DialogResult


        ' When `SpiderJustRun` is set no dialog is shown: forced incremental acts as OK and
        ' anything else acts as Retry (full rescan), so the OK branch with `SpiderJustRun` set is
        ' reached only when incremental is forced.
        If SpiderJustRun Then
            If SpiderCLAForceIncremental Then
                rerunDialogResult = DialogResult.OK
            Else
                rerunDialogResult = DialogResult.Retry
            End If
        Else
            rerunDialogResult = rerunDialog.ShowDialog()
        End If


        If rerunDialogResult = DialogResult.Cancel Then
            sDebugPrint("askReDoScan -> DoScanDialog.SHOWDIALOG = CANCEL -> Just View Results")
            AlreadyRan = False

        ElseIf rerunDialogResult = DialogResult.OK Then
            sDebugPrint("askReDoScan -> DoScanDialog.SHOWDIALOG = OK -> Perform Incremental Scan")
            ' Interactively, cancelling the incremental wizard leaves the scan type Undefined and
            ' returns False right away.
            Dim inkysearcher As New IncrWiz

            If Not SpiderJustRun Then
                sDebugPrint("askReDoScan -> Show Incremental Wizard Dialog.")
                Dim result2 As DialogResult = inkysearcher.ShowDialog()
                If result2 = DialogResult.Cancel Then
                    sDebugPrint("askReDoScan -> Show Incremental Wizard Dialog -> CANCEL clicked.")
                    SpiderScanType = ScanType.Undefined
                    AlreadyRan = False
                    Return False
                Else
                    SpiderScanType = ScanType.Incremental
                End If
            ElseIf SpiderJustRun Then
                sDebugPrint("askReDoScan -> Status of ForceIncremental: " & CStr(SpiderCLAForceIncremental))
                If SpiderCLAForceIncremental Then
                    SpiderScanType = ScanType.Incremental
                    sDebugPrint("askReDoScan -> ForceIncremental -> Run Incremental Searcher " & CStr(SpiderCLAForceIncremental))

                    ' The incremental searcher runs first, then the command-line flags are ORed
                    ' into `SpiderIncrementalDispo`, so any flags already present stay set.
                    RunIncrementalSearcher(Nothing)

                    sDebugPrint("askReDoScan -> ForceIncremental -> ForceChanged / ForceRemoveDeleted / ForceNewFiles: " & CStr(SpiderCLAForceIncremental_Changed) & " / " & CStr(SpiderCLAForceIncremenetal_RemoveDeleted) & " / " & CStr(SpiderCLAForceIncremental_NewFiles))
                    If SpiderCLAForceIncremental_Changed Then SpiderIncrementalDispo = SpiderIncrementalDispo Or IncrementalDispo.Changed
                    If SpiderCLAForceIncremenetal_RemoveDeleted Then SpiderIncrementalDispo = SpiderIncrementalDispo Or IncrementalDispo.RemoveDeleted
                    If SpiderCLAForceIncremental_NewFiles Then SpiderIncrementalDispo = SpiderIncrementalDispo Or IncrementalDispo.NewFiles
                End If
            End If

            sDebugPrint("askReDoScan -> Incremental -> Incrementals.Count = " & CStr(Incrementals.Count) & " // New Files: " & CStr(IncrNewFiles.Count) & " // Deleted Files: " & CStr(IncrDeletedFiles.Count))
            sDebugPrint("askReDoScan -> Incremental -> IncrementalDispo: " & SpiderIncrementalDispo)

            ' An incremental scan goes ahead only if at least one disposition flag is set; it
            ' starts in the Paused state, and with no flags the caller just shows the results.
            If Not SpiderIncrementalDispo = IncrementalDispo.[Nothing] Then
                NoAction = False    'flag says: Load previous scan results into TreeView
                SpiderScanType = ScanType.Incremental
                SpiderScanState = ScanState.Paused

                AlreadyRan = True 'remember! If previous search has already been ran and been loaded, we don't want to load it twice!
            Else
                'if it failed, just carry on and view the results.
                AlreadyRan = False
            End If

        ElseIf rerunDialogResult = DialogResult.Retry Then
            'Total Rerun.  "Retry" = "Total Rerun" -> Obviously.  
            sDebugPrint("askReDoScan -> DoScanDialog.SHOWDIALOG = RETRY -> Total ReScan.")
            ' Retry means a full rescan; no state is cleared here, since `prepResultsPanel` does
            ' that for `FullScan`.
            SpiderScanType = ScanType.FullScan
            AlreadyRan = True
        End If

        Return AlreadyRan

    End Function

    ''' <summary>
    ''' Rebuilds the tree from the already-open `cnn` with one node per file that has hittype-0
    ''' rows, then expands the first root node, or adds an empty "root" node when nothing was
    ''' loaded.
    ''' </summary>
    Public Sub RePopTree()
        Dim fileToLoad As String = entropy_file
        Dim statefile As String = GetStateInUse()

        sDebugPrint("rePopTree Point 1")

        If cnn Is Nothing Then
            MsgBox("Unable to load previous scan!", MsgBoxStyle.Critical, OUR_NAME)
            Exit Sub
        End If

        Dim oldcmd As SQLiteCommand = cnn.CreateCommand
        resultsview.Nodes.Clear()

        ' Same per-file query as `PrevScan`, but with no `MAX_NODES` cap, so every matching file
        ' gets a node.
        oldcmd.CommandText = "SELECT path from hits where hittype=0 GROUP BY path"

        Dim oldreader As SQLiteDataReader = oldcmd.ExecuteReader(CommandBehavior.Default)

        Dim oldpath As String = ""
        Dim oldhit As String = ""
        Dim olddisplay As String = ""
        number_hits = 0
        Debug.WriteLine("pulling in old hits ..." & oldreader.FieldCount.ToString())
        Dim pV() As Object = {resultsview}

        If oldreader.HasRows Then
            While oldreader.Read
                oldpath = CStr(oldreader(0))
                AddResults(SSPF(oldpath), SSPF("stubChild"), pV)
            End While
        End If

        oldreader.Close()
        updateCounterText()

        oldcmd.Dispose()
        ' The placeholder root ensures the tree always has a top node with a zero-count label,
        ' even when the scan found nothing.
        If resultsview.Nodes.Count > 0 Then
            resultsview.Nodes.Item(0).Expand()
        Else
            resultsview.Nodes.Add("root", "Scan Results (0 hits in 0 files)")
        End If
    End Sub

    ''' <summary>
    ''' The recycle notice is shown first, then the Exit button's handler runs its shutdown steps.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        If Recycled Then MsgBox(RecycleMessage, MsgBoxStyle.Information, OUR_NAME)
        exit_button_Click(sender, e)
        ' `Environment.Exit(0)` ends the process even if the Exit button handler left the form
        ' open.
        Environment.Exit(0)
    End Sub


#End Region

End Class
