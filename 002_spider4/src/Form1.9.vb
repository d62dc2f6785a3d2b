' Menu, toolbar and tree-view handlers for the main form. They cover loading a saved scan state
' and optionally rescanning it; opening the preferences, report, update, wizard, password,
' false-positive and comment dialogs; and acting on results in the tree. Result nodes are keyed by
' name: a file node's key is "file:" followed by its disk path and its hit nodes sit beneath it,
' so handlers strip or prepend that five-character prefix to convert between tree keys and paths.
' After a move, erase or redaction succeeds, the handlers keep checked_nodes, the file nodes under
' resultsview.Nodes(0) and the SQL state in step by evicting entries, removing nodes and
' refreshing the panel and counters. Many handlers only forward to another click handler so menu
' items, toolbar buttons and context items share one implementation.
Option Explicit On

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Management
Imports Microsoft.Win32
Imports System.Collections.Generic
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form is reset and the notice, detail and hit counters are zeroed before the file picker
    ''' appears, so even a cancelled pick leaves the form empty with notice and detail controls
    ''' disabled.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        sDebugPrint("*** Load Scan ***")
        closingState()
        'disable and update these controls though
        NoticesToolStripMenuItem.Enabled = False
        button_NoticesDialog.Enabled = False
        button_NoticesDialog.Text = "Notices (0)"
        button_DetailView.Enabled = False
        DetailViewToolStripMenuItem.Enabled = False
        number_hitfiles = 0
        number_hits = 0
        nowTime = Nothing

        Dim ONEFD As New OpenFileDialog
        Dim LAD As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider"
        ' The picker opens in a subfolder of the user's documents folder. RestoreDirectory puts
        ' the process working directory back after the dialog closes, and CheckFileExists only
        ' accepts a name that exists on disk.
        Dim MYD As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\My AlmeNia Scans"
        Dim useFile As String = ""
        With ONEFD
            .AddExtension = False
            .CheckFileExists = True
            .DefaultExt = ".ss3"
            .Filter = "Spider State Files (*.ss3)|*.ss3"
            .InitialDirectory = MYD
            .RestoreDirectory = True
            .Multiselect = False
            .Title = "Select a previous scan file"
        End With

        Dim ONEDR As DialogResult = ONEFD.ShowDialog

        ' Only Abort and Cancel are treated as no choice; any other result, normally OK, takes
        ' FileName as the state file to load.
        If ONEDR = Windows.Forms.DialogResult.Abort Or ONEDR = Windows.Forms.DialogResult.Cancel Then
            ' they clicked cancel, don't bother them - we're done here
            Return
        Else
            ' user selected something, use this session DB instead of the global
            useFile = ONEFD.FileName
        End If

        ' Provenance is set before PrevScan runs so it is already in place while the saved session
        ' is being read.
        SpiderScanProvenance = ScanProvenance.UserLoaded

        ' do everything that's needed to read the previous session from SSDB

        PrevScan(useFile)

        ' askReDoScan decides whether the loaded scan is run again; when it returns False the
        ' loaded results are only displayed.
        Dim doScan As Boolean = askReDoScan()

        If doScan = True Then
            sDebugPrint("Load Scan -> doScan = TRUE")
            sDebugPrint("Load Scan -> DoScan -> stopping any spider worker threads.")
            ' A running worker is stopped first so that a new scan is not started on top of one
            ' that BackgroundWorker1 is still running.
            If BackgroundWorker1.IsBusy Then
                stopSpiderScan()
            End If

            ' The progress bar is zeroed and the tree disabled while the plugins are reloaded and
            ' the new scan starts.
            sDebugPrint("Load Scan -> DoScan -> resetting and reloading progress bar & plugins.")
            ToolStripProgressBar1.Value = 0
            resultsview.Enabled = False
            PluginAdmin.loadValidPlugins()
            sDebugPrint("Load Scan -> DoScan -> starting scan.")
            startSpiderScan()
            ' RunOptions is used as a bit flag: the And gives a non-zero value, read as True, only
            ' when the Minimize bit is set in SpiderRunOptions.
            If SpiderRunOptions And RunOptions.Minimize Then
                WindowState = FormWindowState.Minimized
            End If
        End If

        sDebugPrint("Load Scan -> setting node-dependent controls.")
        ' Detail view and the sort panel need at least one node, so the tree and its controls are
        ' enabled only when the load or scan left nodes in it.
        If resultsview.Nodes.Count > 0 Then
            button_DetailView.Enabled = True
            DetailViewToolStripMenuItem.Enabled = True
            resultsview.Enabled = True
            startSortPanel()
        Else
            button_DetailView.Enabled = False
            DetailViewToolStripMenuItem.Enabled = False
            resultsview.Enabled = False
        End If
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        ' Prefs_Form_Exists guards against a second preferences window; ShowDialog blocks, so the
        ' flag is cleared again only after the dialog has closed.
        If Not Prefs_Form_Exists Then
            Dim PREFS_FORM As New Preferences
            Prefs_Form_Exists = True

            PREFS_FORM.ShowDialog()
        End If
        If ConfigChange = True Then
            Prefs_Form_Exists = True
            ConfigChange = False
        End If
        Prefs_Form_Exists = False

        ' The stats button and menu item follow special_statsFormVisible, which may have changed
        ' in the dialog, so they are synced each time preferences close.
        button_Stats.Visible = special_statsFormVisible
        ScanStatisticsToolStripMenuItem.Visible = special_statsFormVisible
        ' A page size other than 8192 is shown in a message box every time this handler finishes.
        If Not special_PageSize = 8192 Then
            MsgBox("PageSize = " & special_PageSize)
        End If
    End Sub

    Private Sub ReportWizardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportWizardToolStripMenuItem.Click
        Dim REP_FORM As New ExportReport
        Dim retval As Windows.Forms.DialogResult

        retval = REP_FORM.ShowDialog()

        ' Cancel leaves without a report; any other result dispatches on SpiderReportType as it
        ' stands after the dialog closes, and an unrecognised value only shows a warning.
        If retval = Windows.Forms.DialogResult.Cancel Then
            Return
        End If

        If SpiderReportType = Module1.ReportType.Activity Then
            ' do the work to build the activity report here
            Reporting.GenerateActivityReport()
        ElseIf SpiderReportType = Module1.ReportType.Scan Then
            Debug.WriteLine("Generating scan report")
            Reporting.GenerateScanReport()
        ElseIf SpiderReportType = Module1.ReportType.HitReport Then
            Debug.WriteLine("Generating Hit Report")
            Reporting.GenerateHitReport()
        Else
            MsgBox("Unknown report type!  Nothing to do ...", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
        End If
    End Sub

    Private Sub CreateUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateUpdatesToolStripMenuItem.Click
        Dim CreateUpdatesFORM As New CreateUpdates

        CreateUpdatesFORM.ShowDialog()
    End Sub

    Private Sub ScanWizardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanWizardToolStripMenuItem.Click
        ' RunWizard is cleared first so that only a wizard that sets it back to True triggers the
        ' reset and scan below.
        RunWizard = False

        Dim WIZ_FORM As New Wizard
        WIZ_FORM.ShowDialog()

        If RunWizard Then
            ConfigChange = False

            ' Old results are cleared and SQL.NewState is called under a wait cursor; the scan is
            ' then started through the run button's handler, called with Nothing for sender and
            ' event args.
            resultsview.Nodes.Clear()

            ' set the cursor to indicate that a long-term process is starting
            Me.Cursor = Cursors.WaitCursor

            SQL.NewState()

            ' update the progress information
            SetSpiderProgressField("Spider Ready", False)

            Me.Cursor = Cursors.Default

            ' redirect process to run_button on the main form  - if we move from run_button as the START button,
            'then simply move this call over to the start startspider code that's checked when the wizard closes ...
            run_button_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
    End Sub

    Private Sub change_db_pass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles change_db_pass.Click
        Dim PASS_FORM As New ChangePassword

        ' Show is modeless, so Change_Pass_Form_Exists alone keeps a second password window from
        ' opening while the flag stays True.
        If Not Change_Pass_Form_Exists Then
            Change_Pass_Form_Exists = True
            PASS_FORM.Show()
        End If
    End Sub

    Private Sub ManageFalsePositivesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageFalsePositivesToolStripMenuItem.Click
        Dim FPEDIT_FORM As New FPEditor

        ' The FP connection is closed below so the editor can work on the database, hence editing
        ' is refused while BackgroundWorker1 is running a scan.
        If BackgroundWorker1.IsBusy Then
            MsgBox("You may only edit false positives while Spider is idle.", MsgBoxStyle.Information, My.Resources.OUR_NAME)
            Return
        End If

        ' The database in use is read before the connection closes so the same one can be reopened
        ' unless the editor picks another.
        Dim currentFPdb As String = SQL.GetGlobFPInUse()

        Try
            ' close fpDB connection to ensure we can change it (i.e. we're not trying to use DB in FPEditor while
            'it's being used)
            cnnFP.Close()
        Catch ex As Exception
            Debug.WriteLine("Exception closing FP DB: " & ex.ToString)
            ' If the connection cannot be closed, the editor is not shown and cnnFP is left as it
            ' was.
            Return
        End Try

        FPEDIT_FORM.ShowDialog()

        ' After the modal editor returns, cnnFP is reopened through SQL.createFPhandle on the
        ' editor's chosen database when newCurrentFPdb is set, otherwise on the one in use before.
        If FPEDIT_FORM.newCurrentFPdb Then
            ' this SHOULD allow us to use an external database w/o messing with the GlobalFPinUse
            sDebugPrint("@#$@% newCurrentFPdb = True")
            currentFPdb = FPEDIT_FORM.getCurrentFPdb
        End If

        ' re-open connection to FP DB for normal use
        cnnFP = SQL.createFPhandle(currentFPdb, Nothing)
    End Sub

    Private Sub CommentThisSessionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommentThisSessionToolStripMenuItem.Click
        Dim COMMENT_FORM As New Comment
        Dim COMMENT_RETURN As DialogResult
        Dim COMMENT_TEXT As String = ""

        COMMENT_RETURN = COMMENT_FORM.ShowDialog()

        ' Cancel discards the text; any other result saves whatever comment_text holds through
        ' SQL.SetComment, an empty string included.
        If COMMENT_RETURN = Windows.Forms.DialogResult.Cancel Then
            ' don't do anything
            Return
        End If

        COMMENT_TEXT = COMMENT_FORM.comment_text.Text

        ' save the comment
        SQL.SetComment(COMMENT_TEXT)
    End Sub

    ''' <summary>
    ''' The menu and toolbar items are set to fit the kind of node selected, and for a hit the
    ''' context strip is filled with the text before, at and after the hit.
    ''' </summary>
    Private Sub resultsview_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles resultsview.AfterSelect
        Dim node As TreeNode = Nothing

        ' e.Node is the node just selected; a top-level node (Level 0) returns early and leaves
        ' every item as it was.
        node = e.Node()

        'Only select results (new nodes for each hit in a file) if we click on an actual "Hit", not on a file/folder
        ' node.
        If node Is Nothing Or node.Level = 0 Then
            Exit Sub
        End If

        System.Diagnostics.Debug.Print("*-*-*-*-*-*-*-*-*-*-node = " & node.ToString & "-*-*-*-*-*-*-*-*-**-*-**-*-*-*-*")

        'Change menu items depending on whether we are selecting a file or a hit node
        Select Case Microsoft.VisualBasic.Left(node.Name, 5)
            ' Node names carry a five-character type prefix: "file:" nodes are files, "subNo"
            ' nodes get every action disabled, and any other name is handled as a hit.
            Case "file:"
                OpenFileToolStripMenuItem.Enabled = True
                OpenInNotepadToolStripMenuItem.Enabled = True
                OpenFolderToolStripMenuItem.Enabled = True
                EraseHighlightedToolStripMenuItem.Enabled = True
                MoveHighlightedToolStripMenuItem.Enabled = True
                ' Substring(5) drops the "file:" prefix, e.g. "file:C:\docs\a.txt" becomes
                ' "C:\docs\a.txt", so RedactablePath checks a real disk path.
                If RedactablePath(node.Name.Substring(5)) Then
                    RedactHighlightedToolStripMenuItem.Enabled = True
                Else
                    RedactHighlightedToolStripMenuItem.Enabled = False
                End If
                MarkHighlightedToolStripMenuItem.Enabled = True
                ' A file has no single hit line, so hit lookup is off and the context fields are
                ' blanked.
                toolstrip_hit_huh.Enabled = False
                toolstrip_context_prehit.Text = ""
                toolstrip_context_hit.Text = ""
                toolstrip_context_posthit.Text = ""
                toolstrip_context_label.Visible = False
                toolstrip_copy.Enabled = True

                'Congrats - you selected a FILE

            Case "subNo"
                ' These nodes support no file action, no copy and no hit lookup.
                OpenFileToolStripMenuItem.Enabled = False
                OpenInNotepadToolStripMenuItem.Enabled = False
                OpenFolderToolStripMenuItem.Enabled = False
                EraseHighlightedToolStripMenuItem.Enabled = False
                MoveHighlightedToolStripMenuItem.Enabled = False
                RedactHighlightedToolStripMenuItem.Enabled = False
                MarkHighlightedToolStripMenuItem.Enabled = False
                toolstrip_hit_huh.Enabled = False
                toolstrip_context_prehit.Text = ""
                toolstrip_context_label.Visible = False
                toolstrip_copy.Enabled = False

            Case Else 'Results clicked

                ' A single hit cannot be opened, erased, moved or marked on its own; only hit
                ' lookup and copy are enabled for it.
                OpenFileToolStripMenuItem.Enabled = False
                OpenInNotepadToolStripMenuItem.Enabled = False
                OpenFolderToolStripMenuItem.Enabled = False
                EraseHighlightedToolStripMenuItem.Enabled = False
                MoveHighlightedToolStripMenuItem.Enabled = False
                toolstrip_hit_huh.Enabled = True
                MarkHighlightedToolStripMenuItem.Enabled = False
                toolstrip_copy.Enabled = True

                'build context panel here
                ' Just look up the parent node (file) and re-run parse in a narrower field (i.e. define field as text around
                '   the hit - use the siftField function ...

                Dim granny As TreeNode = getGrandestParent(node)

                ' now we can use the parent path as a key to determine if it's redactable b/c
                '    Redactably is DETERMINED BY FILE TYPE, not BY HIT
                If RedactablePath(granny.Name.Substring(5)) Then
                    RedactHighlightedToolStripMenuItem.Enabled = True
                Else
                    RedactHighlightedToolStripMenuItem.Enabled = False
                End If

                Dim context As String = ""
                Dim hitline As String = ""

                ' SQL.Huh is called with the file node's text and the hit node's name; hitline is
                ' then split around the hit text below.
                Dim retcode As String = SQL.Huh(granny.Text, node.Name, context, hitline)

                ' The strip is filled only when the hit text occurs in hitline, and the first
                ' occurrence is used. Example: hitline "ssn 123-45 end" with node.Text "123-45"
                ' gives InStr 5, so prehit is Mid(hitline, 1, 4) = "ssn ", and posthit starts at 5
                ' + 6 = 11, giving " end".
                If InStr(hitline, node.Text) > 0 Then
                    toolstrip_context_label.Visible = True
                    toolstrip_context_prehit.Text = Mid(hitline, 1, InStr(hitline, node.Text) - 1)
                    toolstrip_context_hit.Text = node.Text
                    toolstrip_context_posthit.Text = Mid(hitline, InStr(hitline, node.Text) + Len(node.Text))
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Menu entry forwarding to the shared open-file handler.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFileToolStripMenuItem.Click
        openfile_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Toolbar copy forwarding to the shared clipboard handler.
    ''' </summary>
    Private Sub toolstrip_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstrip_copy.Click
        copyclipboard_Click(sender, e)
    End Sub

    Private Sub MoveCheckedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCheckedToolStripMenuItem.Click
        ' getFilesFromCollection reduces the checked set to file entries; each hit_id minus the
        ' "file:" prefix is the path passed to MoveFilesSecurely, in the collection's order.
        Dim file_coll As Collection = getFilesFromCollection(checked_nodes)
        Dim files_list As New ArrayList
        Dim file As hit_node_info
        For Each file In file_coll
            files_list.Add(file.hit_id.Substring(5))
        Next

        ' The returned BitArray holds one flag per path in files_list order; True means that file
        ' was moved and its node can be removed.
        Dim BitArray_SMC_Retcodes As BitArray = MoveFilesSecurely(files_list)

        ' If the counts differ the flags cannot be matched to paths, so the tree and checked_nodes
        ' are left untouched.
        If BitArray_SMC_Retcodes.Count <> files_list.Count Then
            sDebugPrint("BitArray_SMC_Retcodes.Count <> filesList.count")
        Else
            For i As Integer = 0 To CInt(BitArray_SMC_Retcodes.Count - 1)
                Dim bool As Boolean = BitArray_SMC_Retcodes(i)
                Dim path As String = CStr(files_list(i))
                If bool = True Then
                    ' The file's entry is found in file_coll by its "file:" key, its family
                    ' evicted from checked_nodes and its node removed under the root; the panel
                    ' and counter are refreshed once after the loop.
                    evictFamilyfromChecked(file_coll.Item("file:" & path))
                    resultsview.Nodes(0).Nodes.RemoveByKey("file:" & path)
                End If
            Next
            ViewPanelFill()
            updateCounterText()
        End If

    End Sub

    Private Sub EraseCheckedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseCheckedToolStripMenuItem.Click
        ' Same flow as the move handler, with EraseFilesSecurely supplying the per-file flags.
        Dim file_coll As Collection = getFilesFromCollection(checked_nodes)
        Dim files_list As New ArrayList
        Dim file As hit_node_info
        For Each file In file_coll
            files_list.Add(file.hit_id.Substring(5))
        Next

        ' One flag per path, in files_list order; True means the file was erased.
        Dim BitArray_SEC_Retcodes As BitArray = EraseFilesSecurely(files_list)

        ' A count mismatch means flags cannot be paired with paths, so no node is removed.
        If BitArray_SEC_Retcodes.Count <> files_list.Count Then
            sDebugPrint("BitArray_SEC_Retcodes.Count <> filesList.count")
        Else
            For i As Integer = 0 To CInt(BitArray_SEC_Retcodes.Count - 1)
                Dim bool As Boolean = BitArray_SEC_Retcodes(i)
                Dim path As String = CStr(files_list(i))
                If bool = True Then
                    ' Each erased file leaves checked_nodes and the tree by its "file:" key before
                    ' the single refresh below.
                    evictFamilyfromChecked(file_coll.Item("file:" & path))
                    resultsview.Nodes(0).Nodes.RemoveByKey("file:" & path)
                End If
            Next
            ViewPanelFill()
            updateCounterText()
        End If

    End Sub

    ''' <summary>
    ''' Menu entry forwarding to the shared go-to-folder handler.
    ''' </summary>
    Private Sub toolstrip_file_folder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFolderToolStripMenuItem.Click
        gotofoldermenuitem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Forwards to the shared secure-erase handler for the highlighted node.
    ''' </summary>
    Private Sub EraseHighlightedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseHighlightedToolStripMenuItem.Click
        serasemenuitem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Forwards to the shared secure-move handler for the highlighted node.
    ''' </summary>
    Private Sub MoveHighlightedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveHighlightedToolStripMenuItem.Click
        smovemenuitem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Forwards to the shared redact handler for the highlighted node.
    ''' </summary>
    Private Sub RedactHighlightedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedactHighlightedToolStripMenuItem.Click
        redactmenuitem_Click(sender, e)
    End Sub

    Private Sub HighlightedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        huhmenuitem_Click(sender, e)
    End Sub

    Private Sub CopyHighlightedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        copyclipboard_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Checked hits are regrouped per file and each file is redacted through a text, zip-XML or
    ''' Word routine chosen by extension. Redacted hits then leave the tree, checked_nodes and the
    ''' database state, and every per-file problem is listed in one dialog at the end.
    ''' </summary>
    Private Sub RedactCheckedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedactCheckedToolStripMenuItem.Click
        sDebugPrint("*checked_nodes.count = " & checked_nodes.Count)
        Dim hit As hit_node_info

        '1. Build a collection of hits ===> hit_list
        ' For each file, call the RedactMethod and then modify any hits that were redacted to set their status

        Dim just_hits As Collection = getHitsFromCollection(checked_nodes)

        sDebugPrint("just_hits.count = " & just_hits.Count)

        '2. Invert the hit_list to generate a collection of files with hits
        Dim hits_by_files As Collection = organizeHitsByFiles(just_hits)

        Dim hits_to_redact As New ArrayList

        ' Two resource patterns flag paths that look like mail-store files; they are compiled
        ' since they are tested against every checked hit's path.
        Dim re_mozMail As New Regex(My.Resources.MOZ_MAIL, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        Dim re_mozMail2 As New Regex(My.Resources.MOZ_MAIL2, RegexOptions.IgnoreCase Or RegexOptions.Compiled)

        ' Redaction only runs in disk mode; in any other run mode the handler returns before any
        ' file is read or changed.
        If Not SpiderRunMode = Module1.RunMode.Disk Then
            Return
        End If

        ' scan for large files & non-thunderbird files that can't be properly reported on ...
        Dim largerfiles As Boolean = False
        Dim mozillafiles As Boolean = False

        ' A first pass over all hits only sets two warning flags, so the user can still cancel
        ' before any file is changed.
        For Each hit In just_hits
            'Convert hit_id to parent path name to locate on disk
            Dim ph As String = hit.parent_path
            ' 104857600 bytes is 100 x 1024 x 1024, i.e. 100 MB; one larger file among the hits is
            ' enough to raise the prompt.
            If File.Exists(ph) Then
                ' if it's a large file, give a warning
                If FileLen(ph) > 104857600 Then ' 100 MB
                    largerfiles = True
                End If
                ' A path counts as a possible mailbox when it has an extension, matches either
                ' pattern, and that extension is a key in neither RedactableTxt nor
                ' RedactableZipXML.
                If Not Path.GetExtension(ph) = Nothing And ( _
                                    (re_mozMail.IsMatch(ph) Or re_mozMail2.IsMatch(ph))) _
                                And _
                                    ( _
                                    (Not RedactableTxt.ContainsKey(Path.GetExtension(ph))) And _
                                    (Not RedactableZipXML.ContainsKey(Path.GetExtension(ph))) _
                                    ) _
                                    Then
                    mozillafiles = True
                End If
            End If
        Next hit

        ' Answering No to either warning ends the handler with nothing redacted.
        If largerfiles Then
            Dim errstat As DialogResult = MsgBox("There are one or more large files, which may require a few seconds " & _
                 "or minutes to clean.  Proceed?", MsgBoxStyle.YesNo, My.Resources.OUR_NAME)
            If errstat = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        If mozillafiles Then
            If MsgBox("IMPORTANT: There are one or more files that could be a Thunderbird " & _
                    "mailbox file. Are you sure they are a Thunderbird mailbox file? If you " & _
                    "redact information from this file and it is not a Thunderbird Inbox, " & _
                    "it is very likely that you will corrupt the file and make it unuseable." & vbCrLf & _
                    "If you wish to continue redacting, click Yes." & vbCrLf & _
                    "Click No to cancel this redaction.", MsgBoxStyle.YesNo, "Confirm Redaction") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' errcount and zipError are raised on every failed redaction, whatever the file type;
        ' redactErr gathers one path/description row per problem for the final dialog.
        Dim erfiles As String = ""
        Dim errcount As Integer = 0
        Dim zipError As Boolean = False
        Dim redactErr As New ArrayList
        ' retval holds a carried choice for the non-redactable dialog and retval2 one for the
        ' missing-file dialog; None means no choice has been carried yet.
        Dim retval, retval2 As DialogResult
        retval = DialogResult.None
        retval2 = DialogResult.None

        Dim dims As Long = hits_by_files.Count
        sDebugPrint("hits_by_files.count = " & hits_by_files.Count)

        Dim bar As Collection
        For Each bar In hits_by_files
            ' Each bar holds the hits of one file, so its first item's parent_path is that file's
            ' path.
            Dim parent As String = CStr(bar.Item(1).parent_path)
            If File.Exists(parent) Then
                If Not RedactablePath(parent) Then
                    Dim errmsg As String = parent & " is not a redactable file type (AlmeNia " & _
                            "cannot redact information from it without corrupting the file)." & vbCrLf & vbCrLf & "Would " & _
                            "you like to Skip this file and move on to the next one, or Cancel the entire " & _
                            "operation?"
                    Dim errForm As New CustomDialog(errmsg, "Non-redactable filetype", "Skip this file", "Cancel operation", True)
                    Dim errChoice As DialogResult
                    ' A DialogResult converts to Boolean as non-zero, so any stored choice such as
                    ' OK or Cancel counts as carried, while None (0) shows the dialog.
                    If retval Then
                        'a carried choice is reused without asking again
                        errChoice = retval
                    Else
                        errForm.ShowDialog()
                        errChoice = errForm.DialogResult
                        If errForm.showCarryChoice Then
                            'If they checked the box, set retval to whatever value was selected so that 
                            'the ELSE statement is skipped next time
                            If errForm.carryChoice Then
                                retval = errForm.DialogResult
                            End If
                        End If
                    End If

                    ' OK skips this file with a note; Cancel restores the cursor and returns at
                    ' once, skipping the counter update and error list at the end.
                    If errChoice = Windows.Forms.DialogResult.OK Then
                        redactErr.Add(New ListViewItem(New String() {parent, "(skipped) file is not a redactable filetype."}))
                        Continue For
                    ElseIf errChoice = Windows.Forms.DialogResult.Cancel Then
                        Me.Cursor = Cursors.Default
                        Return
                    End If
                End If

                Dim hits_in_file As New ArrayList

                ' hits_to_redact is shared across files and cleared at the end of each pass, so a
                ' redaction routine only ever sees the current file's hits.
                For Each hit In bar
                    hits_to_redact.Add(hit)
                Next

                Me.Cursor = Cursors.WaitCursor

                ' Dispatch is by lower-cased extension: zip-XML types first, then .doc through a
                ' Word automation instance, then every other type as text. A False return adds an
                ' error row, and the hit loop below still runs either way.
                If RedactableZipXML.Contains(Path.GetExtension(parent).ToLower) Then
                    If Not RedactInZipFile(parent, hits_to_redact) Then
                        Me.Cursor = Cursors.Default
                        errcount += 1
                        zipError = True
                        redactErr.Add(New ListViewItem(New String() {parent, "there was an unspecified error in " & _
                                                        "processing the ZipXML file resulting in failture to remove the data."}))
                    End If

                ElseIf Path.GetExtension(parent).ToLower = ".doc" Then
                    ' A new Word instance is created for each .doc file and quit after use; on an
                    ' exception Quit is tried again inside its own Try, so a second failure is
                    ' only logged.
                    Dim WORD_APPLICATION As Microsoft.Office.Interop.Word.Application = Nothing
                    Try
                        sDebugPrint("past Else-If")
                        WORD_APPLICATION = New Microsoft.Office.Interop.Word.ApplicationClass()

                        If Not RedactInWord2003File(parent, hits_to_redact, WORD_APPLICATION) Then
                            Me.Cursor = Cursors.Default
                            errcount += 1
                            zipError = True
                            redactErr.Add(New ListViewItem(New String() {parent, "there was an unspecified error in " & _
                                                            "processing the Word2003 file resulting in failture to remove the data."}))
                        End If

                        WORD_APPLICATION.Quit()
                    Catch wordex As Exception
                        Me.Cursor = Cursors.Default
                        errcount += 1
                        zipError = True
                        ' this exception arises either when a write error occurs (i.e. open file from original) or the
                        ' time the rewrite is done.  It may be beneficial to attempt to re-zero the file here
                        ' but that will have to wait for a period of stable clean functionality ...:)
                        sDebugPrint(wordex.ToString())
                        Try
                            If WORD_APPLICATION IsNot Nothing Then WORD_APPLICATION.Quit()
                        Catch quitex As Exception
                            sDebugPrint(quitex.ToString())
                        End Try
                        redactErr.Add(New ListViewItem(New String() {parent, "there was an unexpected exception when " & _
                                                        "processing the Word2003 file resulting in failture to remove the data."}))
                    End Try

                Else
                    If Not RedactInTextFile(parent, hits_to_redact) Then
                        Me.Cursor = Cursors.Default
                        errcount += 1
                        zipError = True
                        redactErr.Add(New ListViewItem(New String() {parent, "there was an unspecified error in " & _
                                                        "processing the TEXT file resulting in failture to remove the data."}))
                    End If
                End If

                'update the database hit_status and set the REDACTED icon on any hit that was successfully deleted
                Try
                    ' Only hits whose hit_status now reads redacted are removed from their file
                    ' node and from checked_nodes, and recorded as redacted through
                    ' SQL.SetHitDisposalState.
                    For Each bar_hit As hit_node_info In hits_to_redact
                        System.Diagnostics.Debug.Print("bar_hit.status = " & CInt(bar_hit.hit_status))
                        If bar_hit.hit_status = Module1.HitType.redacted Then
                            System.Diagnostics.Debug.Print("bar_hit.id = " & bar_hit.hit_id & " // bar_hit.text = " & bar_hit.hit_string & _
                                                           " // bar_hit.parent = " & bar_hit.parent_path & " // parent = " & parent)
                            System.Diagnostics.Debug.Print("resultsview.Nodes(0).Nodes.Item(file:" & bar_hit.parent_path & "):" & _
                                                           resultsview.Nodes(0).Nodes.Item("file:" & bar_hit.parent_path).ToString)
                            resultsview.Nodes(0).Nodes.Item("file:" & bar_hit.parent_path).Nodes.RemoveByKey(bar_hit.hit_id)
                            System.Diagnostics.Debug.Print("after resultsview.Nodes.Item(file:\...")
                            checked_nodes.Remove(bar_hit.hit_id)
                            System.Diagnostics.Debug.Print("after checked_nodes.Remove(hit_id)")
                            Call SQL.SetHitDisposalState(parent, bar_hit.hit_string, Module1.HitType.redacted)
                            System.Diagnostics.Debug.Print("after sethitdisposalstate")
                            ' When countHitsInFile(parent, True) reaches 0 the file is marked
                            ' redactall and its node and checked entries removed; the loop then
                            ' stops, as later lookups of the removed "file:" node would find
                            ' nothing.
                            If SQL.countHitsInFile(parent, True) = 0 Then
                                ' if there are now no hits, the file has been completely redacted and Spider should cede it 
                                '  from the result tree.  To track the summary step, we WILL want to leave it in the SSDB.
                                SQL.SetFileDisposalState(parent, Module1.HitType.redactall)
                                resultsview.Nodes(0).Nodes.RemoveByKey("file:" & parent)
                                ViewPanelFill()
                                ' fire code to remove the parent file from the checked_nodes list (if it is a member)
                                If checked_nodes.Contains("file:" & parent) Then checked_nodes.Remove("file:" & parent)
                                evictFamilyfromChecked(bar_hit)
                                Exit For
                            End If
                            System.Diagnostics.Debug.Print("countHitsInFile(" & parent & "): " & SQL.countHitsInFile(parent, False))
                        End If
                    Next
                Catch ex As Exception
                    ' A failure here comes after the file routine has already run, so the row
                    ' reports a database or tree problem rather than a failed redaction.
                    sDebugPrint(ex.ToString)
                    redactErr.Add(New ListViewItem(New String() {parent, "there was an unspecified error in updating " & _
                                                                    "the database, but it's likely the file was successfully redacted."}))
                End Try

            Else
                ' A missing file prompts only when more than one file is being processed; with a
                ' single file it is simply listed as an error.
                If dims > 1 Then
                    Dim retmsg As String = parent & " no longer exists on this computer." & vbCrLf & _
                        "Would you like SKIP this file and continue with the others, "

                    Dim skipSkipDialog As New CustomDialog(retmsg & "or CANCEL the operation altogether?", _
                                                            "Destination file already exists", "Skip", "Cancel", True)
                    Dim skipChoice As DialogResult

                    ' Same carried-choice rule as above: any non-None retval2 is reused without
                    ' showing the dialog.
                    If retval2 Then
                        'a carried choice is reused without asking again
                        skipChoice = retval2
                    Else
                        skipSkipDialog.ShowDialog()
                        skipChoice = skipSkipDialog.DialogResult
                        If skipSkipDialog.showCarryChoice Then
                            'If they checked the box, set retval2 to whatever value was selected so that 
                            'the ELSE statement is skipped next time
                            If skipSkipDialog.carryChoice Then
                                retval2 = skipSkipDialog.DialogResult
                            End If
                        End If
                    End If

                    ' OK records a skip; Cancel leaves the file loop but, unlike the cancel above,
                    ' still reaches the counter update and the error list.
                    If skipChoice = Windows.Forms.DialogResult.OK Then
                        redactErr.Add(New ListViewItem(New String() {parent, "(skipped) file no longer " & _
                                                                    "exists on this computer."}))
                    ElseIf skipChoice = Windows.Forms.DialogResult.Cancel Then
                        Exit For
                    End If

                Else
                    redactErr.Add(New ListViewItem(New String() {parent, "file does not exist on this computer."}))
                End If
            End If
            ' Cleared after every file, redacted or skipped, so the next file starts with an empty
            ' list.
            hits_to_redact.Clear()
        Next bar

        updateCounterText()

        Me.Cursor = Cursors.Default

        ' A header row is put at index 0 before the rows are shown in CustomListDialog.
        If redactErr.Count > 0 Then
            redactErr.Insert(0, New ListViewItem(New String() {"path", "description"}))
            Dim redErrList As New CustomListDialog("Redaction Errors", "There were one or more errors " & _
                                                    "redacting the files.", redactErr)
            redErrList.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Toolbar hit lookup forwarding to the shared handler.
    ''' </summary>
    Private Sub toolstrip_hit_huh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstrip_hit_huh.Click
        huhmenuitem_Click(sender, e)
    End Sub

    Private Sub EraseHighlightedToolStripMenuItem_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseHighlightedToolStripMenuItem.EnabledChanged
        ' The toolbar erase button stays enabled while either erase menu item is; both
        ' EnabledChanged handlers run the same test so it follows whichever item changes.
        If (Not EraseHighlightedToolStripMenuItem.Enabled) And (Not EraseCheckedToolStripMenuItem.Enabled) Then
            toolstrip_file_serase.Enabled = False
        Else
            toolstrip_file_serase.Enabled = True
        End If
    End Sub

    Private Sub EraseCheckedToolStripMenuItem_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseCheckedToolStripMenuItem.EnabledChanged
        If (Not EraseHighlightedToolStripMenuItem.Enabled) And (Not EraseCheckedToolStripMenuItem.Enabled) Then
            toolstrip_file_serase.Enabled = False
        Else
            toolstrip_file_serase.Enabled = True
        End If
    End Sub

    Private Sub MoveHighlightedToolStripMenuItem_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveHighlightedToolStripMenuItem.EnabledChanged
        ' The toolbar move button follows the two move menu items in the same way: off only when
        ' both are disabled.
        If (Not MoveHighlightedToolStripMenuItem.Enabled) And (Not MoveCheckedToolStripMenuItem.Enabled) Then
            toolstrip_file_smove.Enabled = False
        Else
            toolstrip_file_smove.Enabled = True
        End If
    End Sub

    Private Sub MoveCheckedToolStripMenuItem_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveCheckedToolStripMenuItem.EnabledChanged
        If (Not MoveHighlightedToolStripMenuItem.Enabled) And (Not MoveCheckedToolStripMenuItem.Enabled) Then
            toolstrip_file_smove.Enabled = False
        Else
            toolstrip_file_smove.Enabled = True
        End If
    End Sub

End Class
