' Partial form that lists the scan hits stored through SQL, one file at a time, and lets the user
' act on a chosen hit. The constructor builds the columns of every list view and fills the file
' list. It then selects either the file path it was given or the first file, and loads results
' into ListView1. Selecting a single hit renders its context and location as RTF. The toolstrip
' handlers open the file or its folder, redact the hit through Form1's per-format routines,
' explain the match, or copy the hit text. Handlers read fixed subitem indexes of ListView1, so
' the column order added in the constructor must stay as it is.
Imports System.Windows.Forms
Imports System.Xml
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Text.RegularExpressions
Imports SocialExplorer.IO.FastDBF
Imports System.Data.SQLite
Imports Word = Microsoft.Office.Interop.Word

Partial Public Class DetailViewForm
    Inherits System.Windows.Forms.Form

    Dim last_rowID As Long = 0
    Dim first_rowID As Long = 0
    Dim prev_lastId As Long = 0
    Dim totalhitcount As Long = 0
    Dim shownhitcount_min As Integer = 0
    Dim shownhitcount_max As Integer = 0
    Dim max_listings As Integer = 50
    ''' <summary>
    ''' Text of the file list entry that stands for every file; redaction compares the selected file
    ''' entry against it to choose between reloading the file list and reloading the hits.
    ''' </summary>
    Dim str_allfiles As String = "(All Files)"
    ''' <summary>
    ''' True only when the constructor found the passed path in the file list; the open, folder and
    ''' explanation handlers then take the path from the selected file entry instead of the selected
    ''' hit row.
    ''' </summary>
    Dim specificFile As Boolean = False
    ''' <summary>
    ''' Set to True after each successful redaction.
    ''' </summary>
    Dim madeChange As Boolean = False
    ''' <summary>
    ''' Shortcut help text split into three columns; entries are joined with vbCrLf so each column
    ''' shows one shortcut per line.
    ''' </summary>
    Dim kbshortcutsCol1 As String = "Ctrl+Right - Next File" + vbCrLf + _
        "Ctrl+Left - Previous File" + vbCrLf + _
        "Ctrl+PgDn - Next Page" + vbCrLf + _
        "Ctrl+PgUp - Previous Page"
    Dim kbshortcutsCol2 As String = "Alt+O - Open" + vbCrLf + _
        "Alt+E - Secure Erase" + vbCrLf + _
        "Alt+M - Secure Move" + vbCrLf + _
        "Alt+F - False Positive"
    Dim kbshortcutsCol3 As String = "Alt+R - Redact" + vbCrLf + _
        "Alt+W - What is it?" + vbCrLf + _
        "Ctrl+C - Copy to clipboard"
    Dim sortcolumn As Integer = -1
    Dim fileSortColumn As Integer = -1
    Dim sortTypeIdentifier As New Label
    Dim sortListViewByNum As New ListViewNumberSorter
    Dim holdFileResultChanges As Boolean = False
    Dim shiftKeyDown As Boolean = False
    Dim hitsWHEREClause As String = ""
    Public Sub New(Optional ByVal strTextBox As String = "")

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ListView1.Columns.Add("rowid")
        ' The rowid column added just above is index 0, so hit, context, location, path and
        ' matchtypes become indexes 1 to 5; the handlers below read SubItems by these numbers.
        ListView1.Columns.Add("hit")
        ListView1.Columns.Add("context")
        ListView1.Columns.Add("location")
        ListView1.Columns.Add("path")
        ListView1.Columns.Add("matchtypes")

        ' Every file list keeps the path in column 0, which the handlers read as SubItems(0) of
        ' the selected file entry.
        listView_FileList.Columns.Add("path")
        listView_FileList.Columns.Add("hits")

        listView_FalsePositive_Files.Columns.Add("path")
        listView_FalsePositive_Files.Columns.Add("hits")
        listView_FalsePositive_Files.Columns.Add("hash")

        listView_Redacted.Columns.Add("path")
        listView_Redacted.Columns.Add("hits")

        listView_SecurelyErased.Columns.Add("path")
        listView_SecurelyErased.Columns.Add("hits")

        listView_SecurelyMoved.Columns.Add("path")
        listView_SecurelyMoved.Columns.Add("hits")

        ' Fills listView_FileList before any selection is attempted, since the lookup below
        ' searches its items.
        loadFileNames()

        ' if a file path is passed and found in the file list, that file is selected
        ' and specificFile is set to true; otherwise the first file is selected
        If strTextBox <> "" Then
            ' FindItemWithText matches the first item whose text starts with the given string,
            ' ignoring case, so a path that is a prefix of another listed path can select that
            ' longer entry.
            Dim itm As ListViewItem = listView_FileList.FindItemWithText(strTextBox)

            If Not itm Is Nothing Then
                Dim selIdx As Integer = itm.Index
                System.Diagnostics.Debug.Print("found passed filepath!")
                specificFile = True
                listView_FileList.Items(selIdx).Selected = True

                ' Scrolls the chosen file into view when it sits below the visible rows.
                listView_FileList.EnsureVisible(selIdx)

                loadFileResults(0, SQLMatchType.GT)
            Else
                System.Diagnostics.Debug.Print("did NOT FIND passed filepath!")
                specificFile = False
                ' With no active file nothing is selected and no hits are shown.
                If listView_FileList.Items.Count > 0 Then listView_FileList.Items(0).Selected = True
                loadFileResults(0, SQLMatchType.GT)
            End If
        Else
            System.Diagnostics.Debug.Print("no passed filepath!")
            System.Diagnostics.Debug.Print("items.count = " + listView_FileList.Items.Count.ToString)
            ' With no active file nothing is selected and no hits are shown.
            If listView_FileList.Items.Count > 0 Then listView_FileList.Items(0).Selected = True
            loadFileResults(0, SQLMatchType.GT)

            System.Diagnostics.Debug.Print("selecteditems.count = " + listView_FileList.SelectedItems.Count.ToString)
            specificFile = False
        End If


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox(Me.ActiveControl.Name)
    End Sub

    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck

    End Sub

    Private Sub ListView1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView1.ItemChecked
        toggleButtonAbility()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim hits As ListView.SelectedListViewItemCollection = ListView1.SelectedItems

        Dim item As ListViewItem
        Dim hit As String = ""
        Dim context As String = ""
        Dim path As String = ""

        ' Only a single selected hit is rendered; with zero or several selected the RTF panes are
        ' left as they were.
        If hits.Count <> 1 Then
            Return
        Else
            For Each item In hits
                hit = item.SubItems(1).Text
                context = item.SubItems(2).Text
                ' The variable named path reads the location column (index 3), not the file path
                ' column (index 4), so the lower pane shows where in the file the hit lies.
                path = item.SubItems(3).Text
            Next
        End If

        Try
            'NOTE: InStr is 1-based and Mid is 1-based
            Dim hitloc As Integer = InStr(context, hit)
            ' Turns the 1-based hit position into the length of the text before it: for context
            ' "name 123 x" and hit "123", InStr gives 6, so before is the 5 characters "name " and
            ' after starts at 6 + 3 = 9, giving " x".
            Dim startBeforeInd As Integer = (hitloc - 1)

            ' When the hit is not in the context, InStr returns 0 and the length would be -1, so
            ' it is clamped and before becomes empty.
            If startBeforeInd < 0 Then
                startBeforeInd = 0
            End If

            Dim before As String = rtfEscapeFormat(Mid(context, 1, startBeforeInd))
            Dim after As String = rtfEscapeFormat(Mid(context, hitloc + hit.Length))

            ' The leading space ends the preceding RTF control word, so text starting with a digit
            ' is not read as part of the font size; it is added only when there is text.
            If before.Length > 0 Then
                before = " " & before
            End If

            If after.Length > 0 Then
                after = " " & after
            End If

            'create rtf formatting string
            Dim rtfText As String = rtfFormatHeader & "\fs16" & before & "\fs24\b " & rtfEscapeFormat(hit) & "\b0 \fs16" & after & " " & rtfFormatFooter

            ' \fs is measured in half-points, so the context is drawn at size 8 (\fs16) and the
            ' hit in bold at size 12 (\fs24); all three parts pass through rtfEscapeFormat first.
            rtfContext.Rtf = rtfText

            'create rtf formatting string for location string
            Dim rtfLocation As String = rtfSmallFormatHeader & rtfEscapeFormat(path).Replace(">", "\b >\b0 ") & rtfFormatFooter

            ' Each > separator in the location is wrapped in \b and \b0, so the steps of the
            ' location stand out in bold.
            rtfHitLocation.Rtf = rtfLocation
        Catch ex As Exception
            ' Any formatting or RTF parse failure is only printed to debug output.
            Debug.Print("Ex: " + ex.ToString)
        End Try
    End Sub

    Private Sub toolstrip_file_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstrip_file_open.Click
        Dim hits As ListView.SelectedListViewItemCollection
        Dim item As ListViewItem
        Dim path As String = ""
        ' Reads the selected file entry before any check, so the handler expects a file to be
        ' selected in listView_FileList.
        Dim filepath_specifc As String = listView_FileList.SelectedItems(0).SubItems(0).Text

        ' With a specific file, the file entry's path is opened. Otherwise exactly one hit must be
        ' selected, and its path column (index 4) is used.
        If specificFile = True Then
            path = filepath_specifc
        Else
            If ListView1.SelectedItems.Count <> 1 Then
                Return
            Else
                'get first item from listview1 item collection
                item = ListView1.SelectedItems(0)
                path = item.SubItems(4).Text
            End If
        End If
        'if the file doesn't exist, tell user
        Try
            If File.Exists(path) Then
                ' Process.Start opens the file with its associated application; when none is
                ' associated it raises Win32Exception, handled below.
                System.Diagnostics.Process.Start(path)
            Else
                MsgBox("File does not exist!", MsgBoxStyle.Critical, "File not found")
            End If
        Catch e1 As System.ComponentModel.Win32Exception

            System.Diagnostics.Debug.WriteLine("Exception: " & e1.ToString)

            ' The no-association case is detected by message text, so only that case gets a
            ' dialog; other Win32Exception cases are only written to debug output.
            If e1.ToString.Contains("No application is associated") Then
                MsgBox("Spider is unable to find the application needed to open " + path + vbNewLine + "Perhaps it is not installed on this machine.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            End If
        Catch e2 As Exception
            ' Other failures are logged only when the debug argument is set, with no message to
            ' the user.
            If MyArgs(ArgOpts.debug) Then
                LogHandler.WLogDebug("Unable to start: " + path)
                LogHandler.WLogDebug("Exception: " + e2.ToString)
            End If
        End Try

    End Sub

    Private Sub toolstrip_file_folder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstrip_file_folder.Click
        Dim hits As ListView.SelectedListViewItemCollection
        Dim item As ListViewItem
        Dim targetPath As String = ""
        Dim filepath_specifc As String = listView_FileList.SelectedItems(0).SubItems(0).Text

        If specificFile = True Then
            targetPath = filepath_specifc
        Else
            If ListView1.SelectedItems.Count <> 1 Then
                Return
            Else
                'get first item from listview1 item collection
                item = ListView1.SelectedItems(0)
                targetPath = item.SubItems(4).Text
            End If
        End If
        'check if folder exists
        If Directory.Exists(Path.GetDirectoryName(targetPath)) = True Then
            Try
                ' Opens the directory part of the path, which is chosen the same way as in the
                ' open handler.
                System.Diagnostics.Process.Start(Path.GetDirectoryName(targetPath))
            Catch ex As Exception
                MsgBox("Unable to open folder.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            End Try
        Else
            'tell the user that the folder does not exist
            MsgBox("Folder does not exist!", MsgBoxStyle.Critical, "Folder not found")
        End If
    End Sub

    Private Sub RedactHighlightedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RedactHighlightedToolStripMenuItem.Click
        ' The selected file's index and text are kept so the same position can be reselected after
        ' the file list is reloaded.
        Dim filepath_idx As Integer = listView_FileList.SelectedItems(0).Index
        Dim filepath_specifc As String = listView_FileList.SelectedItems(0).SubItems(0).Text
        ' The variable named location holds the rowid column (index 0) of the selected hit, which
        ' goes into the hit_node_info passed to the redaction routines.
        Dim location As String = ListView1.SelectedItems(0).SubItems(0).Text
        ' Row index of the hit, used to remove it from ListView1 once redaction succeeds.
        Dim item As Integer = ListView1.SelectedItems(0).Index

        Dim targetPath As String = ""
        Dim cur_hit As String = ""

        targetPath = ListView1.SelectedItems(0).SubItems(4).Text
        cur_hit = ListView1.SelectedItems(0).SubItems(1).Text

        Dim dbgMsg As String = "Are you sure you want to redact ALL INSTANCES of """ + cur_hit + """ in this file?"
        Dim dbgTitle As String = "Redact All Instances?"
        Dim dbgBtnYesRetVal As String = "Yes, Redact"
        Dim dbgBtnNoRetVal As String = "No, cancel."
        Dim dbgCBOffRetVal As String = ""
        Dim dbgCBPromptText As String = ""
        Dim dbgCBOncePerSession As String = ""
        Dim dbgCBChecked As Boolean = False

        ' Cancel in the confirmation dialog ends the handler before anything is changed.
        If CustomDialogHelper.CustomDialogBox(dbgMsg, dbgTitle, dbgBtnYesRetVal, dbgBtnNoRetVal, dbgCBOffRetVal, dbgCBPromptText, dbgCBOncePerSession, dbgCBChecked) = DialogResult.Cancel Then
            Return
        End If

        ' Holds only the one selected hit; the routines below receive it as a list.
        Dim hit_list As New ArrayList()

        ' The two mail-path patterns come from resources and are used only for the mailbox warning
        ' below.
        Dim reMOZ As New Regex(My.Resources.MOZ_MAIL, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        Dim reMOZ2 As New Regex(My.Resources.MOZ_MAIL2, RegexOptions.IgnoreCase Or RegexOptions.Compiled)

        ' Redaction happens only in disk run mode and for paths RedactablePath accepts; otherwise
        ' the handler does nothing further after the confirmation.
        If SpiderRunMode = RunMode.Disk Then
            If RedactablePath(targetPath) Then
                'Check if the file is huge (over 100mB); if so, warn user it could be slow
                If FileLen(targetPath) > 104857600 Then
                    If MsgBox("This is a large file (" + GetSaneSize(FileLen(targetPath)) + "), which may require a few seconds or minutes to clean.  Proceed?", MsgBoxStyle.YesNo, My.Resources.OUR_NAME) = MsgBoxResult.No Then
                        Return
                    End If
                End If

                ' The mailbox warning appears only when the path has an extension, matches either
                ' mail pattern, and that extension is in neither redactable table.
                If Path.GetExtension(targetPath) <> Nothing And (reMOZ.IsMatch(targetPath) Or reMOZ2.IsMatch(targetPath)) And (Not RedactableTxt.ContainsKey(Path.GetExtension(targetPath)) And Not RedactableZipXML.ContainsKey(Path.GetExtension(targetPath))) Then
                    If MsgBox("IMPORTANT: Are you sure this file is a Thunderbird mailbox file? " & _
                        "If you redact information from this file and it is not a Thunderbird Inbox, it is very likely that you will corrupt the file and make it unuseable." & vbCrLf & _
                        "If you wish to continue redacting, click Yes." & vbCrLf & _
                        "Click No to cancel this redaction.", MsgBoxStyle.YesNo, "Confirm Redaction") = MsgBoxResult.No Then
                        Return
                    End If
                End If

                ' The rowid, hit text and file path are bundled for Form1's routines.
                hit_list.Add(New hit_node_info(location, cur_hit, targetPath))

                ' The wait cursor is set before the format-specific work and reset on each failure
                ' return and at the end.
                Me.Cursor = Cursors.WaitCursor
                ' Dispatches by lowercased extension: zip-packaged XML formats first, then .doc
                ' through Word automation, and everything else as text.
                If RedactableZipXML.Contains(Path.GetExtension(targetPath).ToLower) Then
                    If Not Form1.RedactInZipFile(targetPath, hit_list) Then
                        Me.Cursor = Cursors.Default
                        MsgBox("Failed to remove sensitive data from file " & targetPath, MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                        Return
                    End If
                ElseIf Path.GetExtension(targetPath).ToLower = ".doc" Then
                    Try
                        Debug.Print("past Else-If")
                        ' A new Word instance is started for each redaction and quit on both the
                        ' failure and success paths. A failure to create or drive it lands in the
                        ' Catch, which shows the installation message.
                        Dim word_doc As New Word.Application()

                        If Not Form1.RedactInWord2003File(targetPath, hit_list, word_doc) Then
                            Me.Cursor = Cursors.Default
                            MsgBox("Failed to remove sensitive data from file " & targetPath, MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                            word_doc.Quit()
                            Return
                        End If
                        word_doc.Quit()
                    Catch ex As Exception
                        Me.Cursor = Cursors.Default
                        MsgBox("Unable to redact from this file: " & targetPath & vbCrLf & vbCrLf _
                            & "Microsoft Office 2003 or higher must be installed on this machine.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                        Debug.Print(ex.ToString)
                        Return
                    End Try
                Else
                    If Not Form1.RedactInTextFile(targetPath, hit_list) Then
                        Me.Cursor = Cursors.Default
                        MsgBox("Failed to remove sensitive data from file " & targetPath, MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                        Return
                    End If
                End If
                ' Reached only after the format routine returned True.
                madeChange = True
                'add to file_redacted db set
                SQL.SetHitDisposalState(targetPath, cur_hit, HitType.redacted)
                'redaction finished!
                ListView1.Items.RemoveAt(item)
                'check if that file still has hits
                If SQL.countHitsInFile(targetPath, True) = 0 Then
                    'if it doesn't, update the state and reload the file list
                    SQL.SetFileDisposalState(targetPath, HitType.redactall)
                    ' When a single file is viewed, the file list is reloaded and the same index
                    ' reselected, clamped to the new last item. With 3 files and index 2, a
                    ' reloaded list of 2 items selects index 1. In the all-files view only the
                    ' hits are reloaded.
                    If filepath_specifc <> str_allfiles Then
                        loadFileNames()
                        If filepath_idx > listView_FileList.Items.Count - 1 Then
                            filepath_idx = listView_FileList.Items.Count - 1
                        End If
                        listView_FileList.Items(filepath_idx).Selected = True
                    Else
                        loadFileResults(0, SQLMatchType.GT)
                    End If
                End If
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redacts the checked hits one by one, each highlighted in turn and redacted as Redact
    ''' Highlighted does.
    ''' </summary>
    Private Sub RedactCheckedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RedactCheckedToolStripMenuItem.Click
        ' The checked items are copied into a list first because each redaction removes its row
        ' from ListView1, which would break enumeration of the live CheckedItems collection. Each
        ' call shows its own confirmation dialog.
        For Each item As ListViewItem In ListView1.CheckedItems.Cast(Of ListViewItem).ToList
            item.Selected = True
            RedactHighlightedToolStripMenuItem_Click(sender, e)
        Next
    End Sub

    Private Sub toolstrip_hit_huh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstrip_hit_huh.Click
        Dim hits As ListView.SelectedListViewItemCollection
        Dim item As ListViewItem
        ' The rowid column (index 0) of the selected hit, passed to SQL.Huh together with the file
        ' path.
        Dim location As String = ListView1.SelectedItems(0).SubItems(0).Text
        Dim idx As Integer = ListView1.SelectedItems(0).Index
        Dim filepath As String = ""
        Dim cur_hit As String = ""

        System.Diagnostics.Debug.Print("at specificFilecheck")
        ' With a specific file, the path comes from the selected file entry. Otherwise exactly one
        ' hit must be selected, and its path column is used.
        If specificFile = True Then
            'get filepath and hit for currently-selected file's selected hit
            filepath = listView_FileList.SelectedItems(0).SubItems(0).Text
            cur_hit = ListView1.SelectedItems(0).SubItems(1).Text

        Else
            'get filepath and hit from listview1 currently-selected item
            If ListView1.SelectedItems.Count <> 1 Then
                Return
            Else
                item = ListView1.SelectedItems(0)
                'get filepath from subitem 4
                filepath = item.SubItems(4).Text
                'get hit from subitem 1
                cur_hit = item.SubItems(1).Text

            End If
        End If
        System.Diagnostics.Debug.Print("after specificFilecheck")
        Dim foundType As MatchType
        Dim cue As String = ""
        Dim context As String = ""
        System.Diagnostics.Debug.Print("at Huh check")
        Dim huhText As String = SQL.Huh(filepath, location, cue, context)
        System.Diagnostics.Debug.Print("after Huh check")
        Dim matchstring As String = ""
        System.Diagnostics.Debug.WriteLine("Cue: " + cue)
        ' A fixed label is chosen by the value of foundType.
        Select Case foundType
            Case MatchType.CCN
                matchstring = "Credit Card Number"
            Case MatchType.IBAN
                matchstring = "Non-US Bank Account Number"
            Case MatchType.NINO
                matchstring = "National Insurance Number"
            Case MatchType.RTN
                matchstring = "US Routing Transit Number"
            Case MatchType.SIN
                matchstring = "Social Insurance Number"
            Case MatchType.SSN
                matchstring = "Social Security Number"
            Case Else
                matchstring = "Custom match defined by your network administrator"
        End Select
        ' Non-empty text from SQL.Huh takes precedence over the label chosen above.
        If huhText <> String.Empty Then matchstring = huhText

        ' Cue and context are appended only when non-empty, so the message has from one to three
        ' parts.
        If cue <> String.Empty Then
            matchstring += vbCrLf
            matchstring += "Found in: " + formatLocString(cue, 0)
        End If
        If context <> String.Empty Then
            matchstring += vbCrLf + vbCrLf + "Context: " + context
        End If
        MsgBox("Spider thinks that is a " + matchstring, MsgBoxStyle.Information, My.Resources.OUR_NAME)
        Try
            ' The cue is copied to the clipboard after the message closes; a clipboard failure
            ' only goes to debug output, unlike the copy handler, which tells the user.
            Clipboard.SetText(cue)
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("copy to clipboard failed!: " + ex.ToString)
        End Try
    End Sub

    Private Sub toolstrip_copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Dim hits As ListView.SelectedListViewItemCollection
        Dim item As ListViewItem
        Dim location As String = ListView1.SelectedItems(0).SubItems(0).Text
        Dim idx As Integer = ListView1.SelectedItems(0).Index
        Dim path As String = ""
        Dim cur_hit As String = ""

        path = ListView1.SelectedItems(0).SubItems(4).Text
        cur_hit = ListView1.SelectedItems(0).SubItems(1).Text

        Dim ClipTxt As String = cur_hit
        Try
            ' Only the hit text (column 1) is copied. Clipboard.SetText throws on an empty string
            ' or when the clipboard is unavailable, and either case shows a warning.
            Clipboard.SetText(ClipTxt)
        Catch ex As Exception
            MsgBox("Unable to copy that text to the clipboard", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
        End Try

    End Sub
End Class
