' Handles the user actions of the detail view form over its file lists and hit list. These include
' marking selected files as false positives or undoing that, secure erase or move, stepping
' through files one at a time, paging through hits, column sorting, and select all/none/inverse
' labels. Most actions end with loadFileResults followed by toggleButtonAbility, so the hit pane
' and button states follow the new selection. Actions that change stored data first set madeChange
' and call loadFileNames, then reselect an item near the old index. While holdFileResultChanges is
' set, enableFileButtons returns at once, and the bulk selection loops set it around their work.
Imports System.Data.SQLite
Imports System.Text.RegularExpressions

Partial Public Class DetailViewForm
    Inherits System.Windows.Forms.Form

    ' the column that will be/is currently being sorted

#Region " Page Effects "

    ''' <summary>
    ''' Going back to myFontNormal on release undoes the bold font a press gives, so the label looks
    ''' pressed only while the mouse button is held.
    ''' </summary>
    Private Sub label_SelectAll_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles label_SelectAll.MouseUp
        label_SelectAll.Font = myFontNormal
    End Sub
    Private Sub label_SelectNone_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles label_SelectNone.MouseDown
        label_SelectNone.Font = myFontBold
    End Sub
    Private Sub label_SelectNone_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles label_SelectNone.MouseUp
        label_SelectNone.Font = myFontNormal
    End Sub
    Private Sub label_SelectInverse_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles label_SelectInverse.MouseDown
        label_SelectInverse.Font = myFontBold
    End Sub
    Private Sub label_SelectInverse_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles label_SelectInverse.MouseUp
        label_SelectInverse.Font = myFontNormal
    End Sub

#End Region

#Region " False Positive Functions "

    ''' <summary>
    ''' Asks for confirmation, then records each distinct selected path through SQL.AddFP with the
    ''' path, its glob from PathUtil.path2glob and a hash. The hash comes from the file itself when
    ''' it exists; otherwise the user picks one in a CustomDialog. Failures are gathered in alErrors
    ''' and shown together at the end. The file list is then reloaded and the item at the old first
    ''' selected index is selected again, clamped to the new last item.
    ''' </summary>
    Private Sub FalsePositiveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FalsePositiveToolStripMenuItem.Click

        ' display message only if a file is selected.
        Dim NItemsSelected As Integer = Me.listView_FileList.SelectedItems.Count
        ' Stays empty only on the zero-selection path, which leaves before the message box is
        ' shown.
        Dim displayMessage As String = ""


        ' only one file is selected.
        If NItemsSelected = 1 Then
            Dim fPath As String = Me.listView_FileList.SelectedItems(0).SubItems(0).Text
            displayMessage = "Are you sure you want to mark the following file:" + vbCrLf + vbCrLf + fPath + " as a FALSE POSITIVE?"
            ' multiple files selected.
        ElseIf NItemsSelected > 1 Then
            displayMessage = "Are you sure you want to mark these " + CStr(NItemsSelected) + " files as FALSE POSITIVES?"
            ' no files selected, so do nothing.
        ElseIf NItemsSelected < 1 Then
            ' nothing's been selected, so don't do anything.
            Exit Sub
        End If

        ' YesNo offers only two answers; only No leaves here, and Yes falls through to the marking
        ' loop.
        Dim MBResult As MsgBoxResult = MsgBox(displayMessage, MsgBoxStyle.YesNo, My.Resources.OUR_NAME)

        ' if the retval was NO, then return without doing anything.
        If MBResult = MsgBoxResult.No Then
            Exit Sub
        End If

        ' otherwise, they said yes, so we continue.

        ' First, we need to detect if a file exists or not (this is done trivially with the Exists() method of the IO.File class.)
        ' if the file doesn't exist, we pop up a dialog asking the user "Do you want to:
        '  A)   manually enter an SHA1 hash, or
        '  B)   enter a blank hash, or
        '  C)   Or cancel the whole operation?". If the user picks YES, we show a dialog with a blank text control which allows
        ' then we enter the SHA1 in lower-case, or, if they pick NO, we enter a blank hash, so all future files that FP will have to have a full path/glob match to be
        ' considered false positives, or, if they opt to Cancel, we just don't mark the file as FP.

        ' a list to hold all the file names to be marked as FPs
        Dim alFPs As ArrayList = New ArrayList
        ' A path that appears on several selected rows is collected once, so each file gets at
        ' most one AddFP call per click.
        For Each li As ListViewItem In Me.listView_FileList.SelectedItems
            Dim s As String = li.SubItems(0).Text
            If Not alFPs.Contains(s) Then
                alFPs.Add(s)
            End If
        Next
        ' DialogResult.None is zero, which keeps the test further down False until the user ticks
        ' "Do this for all". After that, the stored answer is reused for every later missing file
        ' without showing the dialog again.
        Dim diagAllChoice As DialogResult = Windows.Forms.DialogResult.None

        ' a list of errors
        Dim alErrors As ArrayList = New ArrayList

        Dim watchFPs As Regex = New Regex(My.Resources.MOZ_MAIL, RegexOptions.Compiled Or RegexOptions.IgnoreCase)
        Dim watchFPs2 As Regex = New Regex(My.Resources.MOZ_MAIL2, RegexOptions.Compiled Or RegexOptions.IgnoreCase)

        ' Taken before the list is reloaded so the selection can be put back near where it was;
        ' the count check above guarantees at least one selected item here.
        Dim index As Integer = Me.listView_FileList.SelectedItems(0).Index

        ' retval ends True only when an AddFP call succeeds. Skipped, cancelled and failed paths
        ' all leave it False, so they never set madeChange.
        For Each fPath As String In alFPs
            Dim retval As Boolean = False
            ' An exception at any step for this path adds an error row in the Catch and the loop
            ' goes on to the next path.
            Try
                ' see if file's still present on disk
                If System.IO.File.Exists(fPath) Then
                    ' mark as false positive with the file hash from the original file.
                    retval = SQL.AddFP(fPath, PathUtil.path2glob(fPath), SQL.grabFileHash(fPath))
                    ' if we can't insert a FP, this is a real, non-resolvable error
                    If Not retval Then
                        ' AddFP returning False with no exception is reported as a generic error
                        ' for this path.
                        alErrors.Add(New ListViewItem(New String() {fPath, "unspecified error when marking as False Positive."}))
                    End If
                Else
                    ' if file doesn't exist, we need to let the user manually enter an sha1, 
                    ' enter a blank sha1, cancel out or not.
                    Dim displayMessage2 As String = fPath + " does not exist on this computer, and so AlmeNia can't generate an SHA1 hash value from it to enter into the database."
                    ' The branches below treat OK as manual hash entry, Cancel as storing the "[no
                    ' hash provided]" marker, Abort as skip (or stop, for a single file) and Retry
                    ' as stopping the whole loop.
                    Dim CustomDiag As CustomDialog
                    ' With one selected file the dialog has three choices and no carry-over box,
                    ' so each answer there applies to that file only.
                    If Me.listView_FileList.SelectedItems.Count = 1 Then
                        ' only one file is selected.
                        displayMessage2 = displayMessage2 + vbCrLf + vbCrLf + "Would you like to MANUALLY enter the hash value, leave it BLANK, or CANCEL this operation?"
                        CustomDiag = New CustomDialog(displayMessage2, "No hash for the file", "Manual Entry", "Leave Blank", "Cancel")
                    Else
                        ' multiple files selected.
                        displayMessage2 = displayMessage2 + vbCrLf + vbCrLf + "Would you like to MANUALLY enter the hash value, leave it BLANK, SKIP this file, or ABORT the entire operation?"
                        ' The extra True and caption add the "Do this for all" check box; its
                        ' state is read back through showCarryChoice and carryChoice below.
                        CustomDiag = New CustomDialog(displayMessage2, "No hash for this file", "Manual Entry", "Leave Blank", "Skip", "Abort", True, "Do this for all...")
                    End If

                    Dim myHashDialogResult As DialogResult

                    ' A stored choice is any nonzero DialogResult, so it converts to True and
                    ' skips the dialog for this file.
                    If diagAllChoice Then
                        myHashDialogResult = diagAllChoice
                    Else
                        CustomDiag.ShowDialog()
                        myHashDialogResult = CustomDiag.DialogResult
                        ' A choice is carried over only when the dialog showed the box and the
                        ' user ticked it. Otherwise the next missing file asks again.
                        If CustomDiag.showCarryChoice Then
                            If CustomDiag.carryChoice Then
                                diagAllChoice = CustomDiag.DialogResult
                            End If
                        End If

                    End If

                    ' OK opens FPAddPath for this path. Cancelling that second dialog records an
                    ' error row and leaves the file unmarked.
                    If myHashDialogResult = Windows.Forms.DialogResult.OK Then
                        ' they said they wanted to enter a hash manually
                        Dim FPAddPath1 As New FPAddPath(fPath)
                        ' The hash is read from FPAddPath1.FPHash after the dialog closes, so the
                        ' form must still hold its text at that point.
                        Dim FPAdd1Result As DialogResult = FPAddPath1.ShowDialog()
                        If FPAdd1Result = Windows.Forms.DialogResult.Cancel Then
                            alErrors.Add(New ListViewItem(New String() {fPath, "manual hash entry aborted while marking as False Positive."}))
                            retval = False
                        Else
                            ' we entered a hash manually. Go ahead and enter the file as a false-positive - but enter the manual
                            ' hash entry into the table. 
                            Dim manHash As String = FPAddPath1.FPHash.Text
                            ' The typed text is passed to AddFP as given; no format check is made
                            ' on it here.
                            retval = SQL.AddFP(fPath, PathUtil.path2glob(fPath), manHash)
                            If Not retval Then
                                alErrors.Add(New ListViewItem(New String() {fPath, "unspecified error when marking as False Positive."}))
                            End If
                        End If
                    ElseIf myHashDialogResult = Windows.Forms.DialogResult.Cancel Then
                        ' mark file as false positive with a BLANK file hash in the table.
                        retval = SQL.AddFP(fPath, PathUtil.path2glob(fPath), "[no hash provided]")
                        ' if we can't insert a FP, this is a real, non-resolvable error
                        If Not retval Then
                            alErrors.Add(New ListViewItem(New String() {fPath, "unspecified error when marking as False Positive."}))
                        End If
                    ElseIf myHashDialogResult = Windows.Forms.DialogResult.Abort Then
                        ' Abort with several files selected adds a "(skipped)" row and moves on to
                        ' the next path. With a single file it simply leaves the loop, so no error
                        ' row is recorded.
                        If NItemsSelected > 1 Then
                            alErrors.Add(New ListViewItem(New String() {fPath, "(skipped) file no longer exists on computer; unable to compute hash."}))
                        Else
                            Exit For
                        End If
                    ElseIf myHashDialogResult = Windows.Forms.DialogResult.Retry Then
                        ' Retry ends the loop early. Files processed before this one stay marked,
                        ' and the error summary and reload below still run.
                        Exit For
                    End If

                End If
            Catch ex As Exception
                ' MyArgs(ArgOpts.debug) is converted with CBool, so the exception text reaches the
                ' debug log only when the debug option is set.
                If CBool(MyArgs(ArgOpts.debug)) Then
                    LogHandler.WLogDebug("Failed to wipe: " + fPath)
                    LogHandler.WLogDebug("Exception: " + ex.ToString)
                End If
                ' Because retval is still False here, the check just below logs the failure and
                ' madeChange is not set for this path.
                alErrors.Add(New ListViewItem(New String() {fPath, "unknown exception error when marking as False Positive."}))

            End Try
            ' Failed, skipped and aborted paths all log "Failed to set as FP", because only a
            ' successful AddFP sets retval.
            If Not retval Then
                Debug.WriteLine("FP-set failed.")
                If MyArgs(ArgOpts.debug) Then LogHandler.WLogDebug("Failed to set as FP: " + fPath)
            Else
                ' record that the list has changed
                madeChange = True
            End If
        Next

        ' The path/description row goes in at index 0, ahead of every error row, before the list
        ' is handed to CustomListDialog.
        If alErrors.Count > 0 Then
            alErrors.Insert(0, New ListViewItem(New String() {"path", "description"}))
            Dim x As New CustomListDialog("False Positive Errors", "There were errors when marking one or more files as False Positives.", alErrors)
            x.ShowDialog()
        End If

        ' Reloading drops the newly marked files from the list. The old index is then clamped: old
        ' index 5 with 4 items left gives 3, the new last item.
        Me.loadFileNames()
        If index > Me.listView_FileList.Items.Count - 1 Then index = Me.listView_FileList.Items.Count - 1

        Me.listView_FileList.Items(index).Selected = True

        ' Loads hits from row id 0 with a greater-than match for the restored selection, then
        ' refreshes the button states.
        Me.loadFileResults(0, SQLMatchType.GT) 'SPECIALFIX: don't remove
        Me.toggleButtonAbility()
    End Sub

    ''' <summary>
    ''' Secure Erase and Secure Move of the selected files, through the main window's own actions.
    ''' When any file went, the lists are reloaded and the selection restored near its old place.
    ''' </summary>
    Private Sub toolstrip_file_serase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstrip_file_serase.Click, toolstrip_file_smove.Click
        Dim files_list As New ArrayList
        For Each li As ListViewItem In Me.listView_FileList.SelectedItems
            files_list.Add(li.SubItems(0).Text)
        Next
        Dim index As Integer = Me.listView_FileList.SelectedItems(0).Index
        ' Both toolstrip items are wired to this handler, so the sender decides between move and
        ' erase. Each call returns one bit per file in a BitArray.
        Dim retcodes As BitArray = If(sender Is toolstrip_file_smove, Form1.MoveFilesSecurely(files_list), Form1.EraseFilesSecurely(files_list))
        ' The form is refreshed only if at least one bit is True. For example, {False, False}
        ' leaves everything as it is, while {False, True} sets madeChange and reloads.
        If Not retcodes.Cast(Of Boolean).Contains(True) Then Exit Sub
        Me.madeChange = True
        Me.loadFileNames()
        ' The selection is put back only when the reloaded list still has items, with the same
        ' clamp to the last item.
        If Me.listView_FileList.Items.Count > 0 Then
            If index > Me.listView_FileList.Items.Count - 1 Then index = Me.listView_FileList.Items.Count - 1
            Me.listView_FileList.Items(index).Selected = True
        End If
        Me.loadFileResults(0, SQLMatchType.GT)
        Me.toggleButtonAbility()
    End Sub

#End Region

#Region " File List Selection "

    ''' <summary>
    ''' A hit selection change only affects which buttons are enabled; the hit pane is not reloaded.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        Me.toggleButtonAbility()
    End Sub

    ''' <summary>
    ''' The Enabled check matters because Ctrl+Right in DetailViewForm_KeyDown calls this handler
    ''' directly, even when the button is disabled.
    ''' </summary>
    Private Sub button_NextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_NextFile.Click
        If Not button_NextFile.Enabled Then Exit Sub
#Region " Redaction Page "
        ' Tabs 0 to 4 each map to one list, and each moves a single selection down by one. With
        ' zero or several items selected, the method leaves without reloading. A tab index above 4
        ' falls through to the reload without moving anything.
        If Me.tabCtrl_FileView.SelectedIndex = 0 Then
            If Me.listView_FileList.SelectedItems.Count = 1 Then
                ' The selection moves only if it is not already on the last item. With 3 items and
                ' sel = 2, the test 2 < 2 fails and the selection stays put.
                Dim sel As Integer = Me.listView_FileList.SelectedItems(0).Index
                If sel < Me.listView_FileList.Items.Count - 1 Then
                    Me.listView_FileList.Items.Item(sel).Selected = False
                    Me.listView_FileList.Items.Item(sel + 1).Selected = True
                End If
                ' Focus goes back to the list so further keystrokes act on it and not on the
                ' button.
                Me.listView_FileList.Select()
            Else
                Exit Sub
            End If
        Else
            ' False Positive
            If Me.tabCtrl_FileView.SelectedIndex = 1 Then
                If Me.listView_FalsePositive_Files.SelectedItems.Count = 1 Then
                    Dim sel As Integer = Me.listView_FalsePositive_Files.SelectedItems(0).Index
                    If sel < Me.listView_FalsePositive_Files.Items.Count - 1 Then
                        Me.listView_FalsePositive_Files.Items.Item(sel).Selected = False
                        Me.listView_FalsePositive_Files.Items.Item(sel + 1).Selected = True
                    End If
                    Me.listView_FalsePositive_Files.Select()
                Else
                    Exit Sub
                End If
            Else
                ' Redacted
                If Me.tabCtrl_FileView.SelectedIndex = 2 Then
                    If Me.listView_Redacted.SelectedItems.Count = 1 Then
                        Dim sel As Integer = Me.listView_Redacted.SelectedItems(0).Index
                        If sel < Me.listView_Redacted.Items.Count - 1 Then
                            Me.listView_Redacted.Items.Item(sel).Selected = False
                            Me.listView_Redacted.Items.Item(sel + 1).Selected = True
                        End If
                        Me.listView_Redacted.Select()
                    Else
                        Exit Sub
                    End If
                Else
                    ' SE
                    If Me.tabCtrl_FileView.SelectedIndex = 3 Then
                        If Me.listView_SecurelyErased.SelectedItems.Count = 1 Then
                            Dim sel As Integer = Me.listView_SecurelyErased.SelectedItems(0).Index
                            If sel < Me.listView_SecurelyErased.Items.Count - 1 Then
                                Me.listView_SecurelyErased.Items.Item(sel).Selected = False
                                Me.listView_SecurelyErased.Items.Item(sel + 1).Selected = True
                            End If
                            Me.listView_SecurelyErased.Select()
                        Else
                            Exit Sub
                        End If
                    Else
                        ' Moved
                        If Me.tabCtrl_FileView.SelectedIndex = 4 Then
                            If Me.listView_SecurelyMoved.SelectedItems.Count = 1 Then
                                Dim sel As Integer = Me.listView_SecurelyMoved.SelectedItems(0).Index
                                If sel < Me.listView_SecurelyMoved.Items.Count - 1 Then
                                    Me.listView_SecurelyMoved.Items.Item(sel).Selected = False
                                    Me.listView_SecurelyMoved.Items.Item(sel + 1).Selected = True
                                End If
                                Me.listView_SecurelyMoved.Select()
                            Else
                                Exit Sub
                            End If
                        End If
                    End If
                End If

            End If
        End If


#End Region
        ' Reached after a move, or when the selection was already at the end. Either way, hits are
        ' reloaded for the current selection.
        Me.loadFileResults(0, SQLMatchType.GT)
        Me.toggleButtonAbility()
    End Sub

    ''' <summary>
    ''' Mirror of button_NextFile_Click. Ctrl+Left reaches it directly, and at index 0 the selection
    ''' does not move.
    ''' </summary>
    Private Sub button_PrevFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_PrevFile.Click
        If Not button_PrevFile.Enabled Then Exit Sub
#Region " Redaction Page "
        If Me.tabCtrl_FileView.SelectedIndex = 0 Then
            If Me.listView_FileList.SelectedItems.Count = 1 Then
                Dim sel As Integer = Me.listView_FileList.SelectedItems(0).Index
                If sel > 0 Then
                    Me.listView_FileList.Items.Item(sel).Selected = False
                    Me.listView_FileList.Items.Item(sel - 1).Selected = True
                End If
                Me.listView_FileList.Select()
            Else
                Exit Sub
            End If
        Else
            ' False Positive
            If Me.tabCtrl_FileView.SelectedIndex = 1 Then
                If Me.listView_FalsePositive_Files.SelectedItems.Count = 1 Then
                    Dim sel As Integer = Me.listView_FalsePositive_Files.SelectedItems(0).Index
                    If sel > 0 Then
                        Me.listView_FalsePositive_Files.Items.Item(sel).Selected = False
                        Me.listView_FalsePositive_Files.Items.Item(sel - 1).Selected = True
                    End If
                    Me.listView_FalsePositive_Files.Select()
                Else
                    Exit Sub
                End If
            Else
                ' Redaction
                If Me.tabCtrl_FileView.SelectedIndex = 2 Then
                    If Me.listView_Redacted.SelectedItems.Count = 1 Then
                        Dim sel As Integer = Me.listView_Redacted.SelectedItems(0).Index
                        If sel > 0 Then
                            Me.listView_Redacted.Items.Item(sel).Selected = False
                            Me.listView_Redacted.Items.Item(sel - 1).Selected = True
                        End If
                        Me.listView_Redacted.Select()
                    Else
                        Exit Sub
                    End If
                Else
                    ' SE
                    If Me.tabCtrl_FileView.SelectedIndex = 3 Then
                        If Me.listView_SecurelyErased.SelectedItems.Count = 1 Then
                            Dim sel As Integer = Me.listView_SecurelyErased.SelectedItems(0).Index
                            If sel > 0 Then
                                Me.listView_SecurelyErased.Items.Item(sel).Selected = False
                                Me.listView_SecurelyErased.Items.Item(sel - 1).Selected = True
                            End If
                            Me.listView_SecurelyErased.Select()
                        Else
                            Exit Sub
                        End If
                    Else
                        ' Moved
                        If Me.tabCtrl_FileView.SelectedIndex = 4 Then
                            If Me.listView_SecurelyMoved.SelectedItems.Count = 1 Then
                                Dim sel As Integer = Me.listView_SecurelyMoved.SelectedItems(0).Index
                                If sel > 0 Then
                                    Me.listView_SecurelyMoved.Items.Item(sel).Selected = False
                                    Me.listView_SecurelyMoved.Items.Item(sel - 1).Selected = True
                                End If
                                Me.listView_SecurelyMoved.Select()
                            Else
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If

#End Region

        Me.loadFileResults(0, SQLMatchType.GT)
        Me.toggleButtonAbility()
    End Sub

#End Region

#Region " UI Buttons "

    Private Sub button_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both redact menu items feed this shared test, so the toolstrip button stays enabled while
    ''' either one is enabled, whichever changes last.
    ''' </summary>
    Private Sub RedactCheckedToolStripMenuItem_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedactCheckedToolStripMenuItem.EnabledChanged
        If Me.RedactHighlightedToolStripMenuItem.Enabled Or Me.RedactCheckedToolStripMenuItem.Enabled Then
            Me.toolstrip_hit_redact.Enabled = True
        Else : Me.toolstrip_hit_redact.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same expression as the handler above, so the result does not depend on which menu item
    ''' changed.
    ''' </summary>
    Private Sub RedactHighlightedToolStripMenuItem_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedactHighlightedToolStripMenuItem.EnabledChanged
        If Me.RedactHighlightedToolStripMenuItem.Enabled Or Me.RedactCheckedToolStripMenuItem.Enabled Then
            Me.toolstrip_hit_redact.Enabled = True
        Else : Me.toolstrip_hit_redact.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+Right and Ctrl+Left step between files, and Alt+Left and Alt+Right page through hits.
    ''' Ctrl+D shows the name of the focused control in a message box. Setting e.Handled stops the
    ''' key from being processed further.
    ''' </summary>
    Private Sub DetailViewForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Modifiers = Keys.Control Then
            If e.KeyCode = Keys.Right Then
                button_NextFile_Click(sender, e)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Left Then
                button_PrevFile_Click(sender, e)
                e.Handled = True
            ElseIf e.KeyCode = Keys.D Then
                MsgBox(Me.ActiveControl.Name)
            End If
        ElseIf e.Modifiers = Keys.Alt Then
            If e.KeyCode = Keys.Left Then
                button_PrevPage_Click(sender, e)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Right Then
                button_NextPage_Click(sender, e)
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the first row id now shown with a less-than match, so the page before it is
    ''' requested. The Enabled check guards the Alt+Left path through KeyDown.
    ''' </summary>
    Private Sub button_PrevPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_PrevPage.Click
        If Not button_PrevPage.Enabled Then Exit Sub
        loadFileResults(Me.first_rowID, SQLMatchType.LT)
    End Sub
    ''' <summary>
    ''' Passes the last row id now shown with a greater-than match, so the following page is
    ''' requested; Alt+Right reaches it directly.
    ''' </summary>
    Private Sub button_NextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_NextPage.Click
        If Not button_NextPage.Enabled Then Exit Sub
        loadFileResults(Me.last_rowID, SQLMatchType.GT)
    End Sub

#End Region

#Region " UI ListView "

    ''' <summary>
    ''' Clicking a new column starts it ascending, and clicking the same column again flips the
    ''' direction. sortcolumn remembers which column was clicked last.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        If e.Column <> sortcolumn Then
            sortcolumn = e.Column
            Me.ListView1.Sorting = SortOrder.Ascending
        Else
            If Me.ListView1.Sorting = SortOrder.Ascending Then
                Me.ListView1.Sorting = SortOrder.Descending
            Else
                Me.ListView1.Sorting = SortOrder.Ascending
            End If
        End If
        Me.ListView1.Sort()
        ' Assigning ListViewItemSorter makes the ListView sort again with the new comparer, so the
        ' final order follows e.Column and the Sorting value just set.
        Me.ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, Me.ListView1.Sorting, sortTypeIdentifier.text)
    End Sub

    ''' <summary>
    ''' Same toggle logic as the hit list, but it tracks its own column in fileSortColumn. The
    ''' Debug.Print output appears only in debug builds.
    ''' </summary>
    Private Sub listView_FileList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles listView_FileList.ColumnClick
        Debug.Print("FILELIST COLUMN CLICK: " & CStr(e.Column))

        If e.Column <> Me.fileSortColumn Then
            Debug.Print("e.column <> fileSortColumn")
            Me.fileSortColumn = e.Column
            Me.listView_FileList.Sorting = SortOrder.Ascending
        Else
            Debug.Print("e.column = fileSortColumn")
            If Me.listView_FileList.Sorting = SortOrder.Ascending Then
                Me.listView_FileList.Sorting = SortOrder.Descending
            Else
                Me.listView_FileList.Sorting = SortOrder.Ascending
            End If
        End If
        Me.listView_FileList.Sort()
        ' As with the hit list, assigning the comparer re-sorts the file list by the clicked
        ' column and the new direction.
        Me.listView_FileList.ListViewItemSorter = New ListViewItemComparer(e.Column, Me.listView_FileList.Sorting, sortTypeIdentifier.text)
    End Sub

    Private Sub listView_FileList_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles listView_FileList.ItemSelectionChanged
    End Sub

    Private Sub listView_FileList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listView_FileList.KeyDown
    End Sub

    ''' <summary>
    ''' Runs on key release, after arrow keys have moved the selection, so hits for the newly
    ''' selected file are shown.
    ''' </summary>
    Private Sub listView_FileList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles listView_FileList.KeyUp

        ' load the results to show for the most recently clicked file in the filelist
        Me.loadFileResults(0, SQLMatchType.GT)
        Me.toggleButtonAbility()
    End Sub

    ''' <summary>
    ''' Returns without changes while holdFileResultChanges is set. With no selection, it disables
    ''' every file action and both step buttons, then loads hits from row 0. Otherwise only the
    ''' first selected row decides whether the per-file actions apply.
    ''' </summary>
    Private Sub enableFileButtons()

        If holdFileResultChanges Then
            Exit Sub
        Else
            If Me.listView_FileList.SelectedItems.Count = 0 Then
                Me.toolstrip_file_open.Enabled = False
                Me.toolstrip_file_folder.Enabled = False
                Me.toolstrip_file_serase.Enabled = False
                Me.toolstrip_file_smove.Enabled = False
                Me.FalsePositiveToolStripMenuItem.Enabled = False
                Me.button_PrevFile.Enabled = False
                Me.button_NextFile.Enabled = False
                ' show all hits, since no file is selected
                Me.loadFileResults(0, SQLMatchType.GT)
                Exit Sub
            End If
            Dim sel As String = Me.listView_FileList.SelectedItems(0).SubItems(0).Text

            ' The str_allfiles row stands for all files, so specificFile is cleared and open,
            ' folder, erase, move and false-positive actions are turned off.
            If sel = Me.str_allfiles Then
                Me.specificFile = False
                Me.toolstrip_file_open.Enabled = False
                Me.toolstrip_file_folder.Enabled = False
                Me.toolstrip_file_serase.Enabled = False
                Me.toolstrip_file_smove.Enabled = False
                Me.FalsePositiveToolStripMenuItem.Enabled = False
            Else
                Me.specificFile = True
                Me.toolstrip_file_open.Enabled = True
                Me.toolstrip_file_folder.Enabled = True
                Me.toolstrip_file_serase.Enabled = True
                Me.toolstrip_file_smove.Enabled = True
                Me.FalsePositiveToolStripMenuItem.Enabled = True
            End If
            ' Stepping is allowed only with exactly one selection, enabled by position. With 5
            ' items, index 0 gives Prev off and Next on, index 4 gives Prev on and Next off, and
            ' index 2 gives both on.
            If Me.listView_FileList.SelectedItems.Count = 1 Then
                If Me.listView_FileList.SelectedIndices(0) = 0 Then
                    Me.button_PrevFile.Enabled = False
                    Me.button_NextFile.Enabled = True
                Else
                    If Me.listView_FileList.SelectedIndices(0) = Me.listView_FileList.Items.Count - 1 Then
                        Me.button_PrevFile.Enabled = True
                        Me.button_NextFile.Enabled = False
                    Else
                        Me.button_PrevFile.Enabled = True
                        Me.button_NextFile.Enabled = True
                    End If
                End If
            Else
                Me.button_PrevFile.Enabled = False
                Me.button_NextFile.Enabled = False
            End If
        End If
    End Sub

#Region "Select All/None/Inverse"
    ''' <summary>
    ''' The hold flag is raised around the loop so no per-item work runs while each row is selected;
    ''' hits are loaded once after the loop.
    ''' </summary>
    Private Sub lbl_FileList_Select_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_FileList_Select_All.Click
        Me.holdFileResultChanges = True
        Dim i As Integer
        For i = 0 To Me.listView_FileList.Items.Count - 1
            Me.listView_FileList.Items.Item(i).Selected = True
        Next
        Me.holdFileResultChanges = False
        Me.loadFileResults(0, SQLMatchType.GT)
        Me.toggleButtonAbility()

    End Sub

    Private Sub lbl_FileList_Select_All_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl_FileList_Select_All.MouseDown
        Me.lbl_FileList_Select_All.Font = myFontBold
    End Sub

    ''' <summary>
    ''' The cursor belongs to the whole form, so MouseLeave must reset it to Default or the hand
    ''' cursor would stay after the pointer leaves.
    ''' </summary>
    Private Sub lbl_FileList_Select_All_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_FileList_Select_All.MouseEnter
        Me.Cursor = Cursors.Hand

    End Sub

    Private Sub lbl_FileList_Select_All_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_FileList_Select_All.MouseLeave
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub lbl_FileList_Select_All_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl_FileList_Select_All.MouseUp
        Me.lbl_FileList_Select_All.Font = myFontNormal
    End Sub

    ''' <summary>
    ''' Same hold pattern as Select All, clearing each row's selection instead.
    ''' </summary>
    Private Sub lbl_FileList_Select_None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_FileList_Select_None.Click
        Me.holdFileResultChanges = True
        Dim i As Integer
        For i = 0 To Me.listView_FileList.Items.Count - 1
            Me.listView_FileList.Items.Item(i).Selected = False
        Next
        Me.holdFileResultChanges = False
        Me.loadFileResults(0, SQLMatchType.GT)
        Me.toggleButtonAbility()

    End Sub

    Private Sub lbl_FileList_Select_None_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl_FileList_Select_None.MouseDown
        Me.lbl_FileList_Select_None.Font = myFontBold

    End Sub

    Private Sub lbl_FileList_Select_None_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_FileList_Select_None.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub lbl_FileList_Select_None_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_FileList_Select_None.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub lbl_FileList_Select_None_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbl_FileList_Select_None.MouseUp
        Me.lbl_FileList_Select_None.Font = myFontNormal
    End Sub

    ''' <summary>
    ''' Both false-positive labels share this handler. Each row is selected only when the sender is
    ''' the All label, so the None label clears the whole list.
    ''' </summary>
    Private Sub lbl_FP_Select_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_FP_Select_All.Click, lbl_FP_Select_None.Click
        For Each item As ListViewItem In Me.listView_FalsePositive_Files.Items
            item.Selected = sender Is Me.lbl_FP_Select_All
        Next
        Me.loadFileResults(0, SQLMatchType.GT)
        Me.toggleButtonAbility()
    End Sub

    ''' <summary>
    ''' The hit list highlights one row at a time, so its All / None / Inverse set the check boxes.
    ''' </summary>
    Private Sub label_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles label_SelectAll.Click, label_SelectNone.Click, label_SelectInverse.Click
        For Each item As ListViewItem In Me.ListView1.Items
            ' Inverse flips each box. Otherwise Checked becomes whether the sender is the All
            ' label, so All ticks every row and None clears every row.
            item.Checked = If(sender Is Me.label_SelectInverse, Not item.Checked, sender Is Me.label_SelectAll)
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Both file lists share this handler, so a click in either one reloads hits and button states.
    ''' </summary>
    Private Sub listView_FileList_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles listView_FileList.MouseClick, listView_FalsePositive_Files.MouseClick
        Me.loadFileResults(0, SQLMatchType.GT)
        Me.toggleButtonAbility()
    End Sub

    ''' <summary>
    ''' Mirrors the marking flow for the false-positive list: confirm, collect distinct paths, call
    ''' SQL.RemoveFP for each, show any errors, then reload and reselect near the old index.
    ''' </summary>
    Private Sub button_UndoFP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_UndoFP.Click

        ' display message only if a file is selected.
        Dim NItemsSelected As Integer = Me.listView_FalsePositive_Files.SelectedItems.Count
        Dim displayMessage As String = ""


        ' only one file is selected.
        If NItemsSelected = 1 Then
            Dim fPath As String = Me.listView_FalsePositive_Files.SelectedItems(0).SubItems(0).Text
            displayMessage = "Are you sure you want to UNDO marking the following file:" + vbCrLf + vbCrLf + fPath + " as a FALSE POSITIVE?"
            ' multiple files selected.
        ElseIf NItemsSelected > 1 Then
            displayMessage = "Are you sure you want to UNDO marking these " + CStr(NItemsSelected) + " files as FALSE POSITIVES?"
            ' no files selected, so do nothing.
        ElseIf NItemsSelected < 1 Then
            ' nothing's been selected, so don't do anything.
            Exit Sub
        End If

        ' Only No leaves; Yes continues to the removal loop.
        Dim MBResult As MsgBoxResult = MsgBox(displayMessage, MsgBoxStyle.YesNo, My.Resources.OUR_NAME)

        ' if the retval was NO, then return without doing anything.
        If MBResult = MsgBoxResult.No Then
            Exit Sub
        End If

        ' otherwise, they said yes, so we continue.
        ' a list to hold all the file names to be un-marked as FPs
        Dim alFPs As ArrayList = New ArrayList
        For Each li As ListViewItem In Me.listView_FalsePositive_Files.SelectedItems
            Dim s As String = li.SubItems(0).Text
            If Not alFPs.Contains(s) Then
                alFPs.Add(s)
            End If
        Next
        Dim diagAllChoice As DialogResult = Windows.Forms.DialogResult.None

        ' a list of errors
        Dim alErrors As ArrayList = New ArrayList

        Dim watchFPs As Regex = New Regex(My.Resources.MOZ_MAIL, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        Dim watchFPs2 As Regex = New Regex(My.Resources.MOZ_MAIL2, RegexOptions.IgnoreCase Or RegexOptions.Compiled)

        ' Captured before loadFileNames rebuilds the list, and it is safe because at least one
        ' item is selected at this point.
        Dim index As Integer = Me.listView_FalsePositive_Files.SelectedItems(0).Index

        For Each fPath As String In alFPs
            Dim retval As Boolean = False
            Try

                ' The hash comes from LogHandler.FileSHA1 on the current file, and an empty string
                ' is passed as the second argument. Any exception from hashing or removal goes to
                ' the Catch and becomes an error row.
                retval = SQL.RemoveFP(fPath, "", LogHandler.FileSHA1(fPath))
                If Not retval Then
                    alErrors.Add(New ListViewItem(New String() {fPath, "unknown error when un-marking the file as a False Positive."}))
                End If

            Catch ex As Exception
                If CBool(MyArgs(ArgOpts.debug)) Then
                    LogHandler.WLogDebug("Failed to wipe: " + fPath)
                    LogHandler.WLogDebug("Exception: " + ex.ToString)
                End If
                alErrors.Add(New ListViewItem(New String() {fPath, "there was an unexpected exception when un-marking the file as a False Positive."}))
            End Try
            ' Only a successful RemoveFP sets madeChange. Every other outcome logs the path when
            ' the debug option is set.
            If Not retval Then
                Debug.WriteLine("FP-undo failed.")
                If MyArgs(ArgOpts.debug) Then LogHandler.WLogDebug("Failed to undo FP: " + fPath)
            Else
                Me.madeChange = True
            End If
        Next
        ' As in the marking flow, the path/description row is put first before the errors are
        ' shown.
        If alErrors.Count > 0 Then
            alErrors.Insert(0, New ListViewItem(New String() {"path", "description"}))
            Dim x As New CustomListDialog("Undo False Positive Errors", "One or more files could not be un-marked as False Positives.", alErrors)
            x.ShowDialog()
        End If

        ' Un-marked files leave this list. The reselect is skipped when the list is now empty, and
        ' otherwise the old index is clamped, for example 4 with 3 items left becomes 2.
        Me.loadFileNames()
        If Me.listView_FalsePositive_Files.Items.Count > 0 Then
            Debug.WriteLine("undo false positive selection: " & index)
            If index > Me.listView_FalsePositive_Files.Items.Count - 1 Then index = Me.listView_FalsePositive_Files.Items.Count - 1
            Me.listView_FalsePositive_Files.Items(index).Selected = True
        End If
        Me.loadFileResults(0, SQLMatchType.GT) 'SPECIALFIX: don't remove

    End Sub

    ''' <summary>
    ''' Passes every selected false-positive path to Form1.AddFilesToGlobalIgnore. This handler
    ''' itself neither reloads the lists nor sets madeChange.
    ''' </summary>
    Private Sub button_AddToGlobalIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_AddToGlobalIgnore.Click
        Dim filesList As New ArrayList
        For Each li As ListViewItem In Me.listView_FalsePositive_Files.SelectedItems
            filesList.Add(li.SubItems(0).Text)
        Next
        Form1.AddFilesToGlobalIgnore(filesList)
    End Sub

#End Region

End Class
