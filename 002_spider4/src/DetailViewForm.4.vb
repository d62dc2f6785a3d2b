' Drives which file, hit and paging controls are enabled on the detail form, and fills its list
' views from the SQLite scan database opened on cnn. The five file tabs are each filled by a query
' on the files table that differs only in the ftype value, and loadFileNames refreshes all of them
' in one pass. Selecting files leads to loadFileResults, which reads one rowid-keyed page of hits
' and updates the shared fields totalhitcount, shownhitcount_min, shownhitcount_max, first_rowID,
' last_rowID and specificFile. It then calls toggleButtonAbility, so the paging buttons reflect
' those final values. countHits and checkButtonEnabling read the same shared state and index the
' first selected active file, so a file must be selected before either is called.
Imports System.Data.SQLite
Imports System.IO
Imports DBXParserDLL

Partial Public Class DetailViewForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets each control's Enabled state from the current selections. The file section depends on
    ''' which file tab is active, while the hit section and the page buttons are evaluated whatever
    ''' tab is shown. Previous/next file buttons need exactly one selected row and are switched off
    ''' at the ends of the list. For example, with 5 items and index 4 selected, Prev is on and Next
    ''' is off.
    ''' </summary>
    Private Sub toggleButtonAbility()
        ' t holds the selection count of the list on the active tab and is reused in every case
        ' below.
        Dim t As Long

        'file tab
        Select Case tabCtrl_FileView.SelectedIndex
            ' Open and folder actions need exactly one file, while erase, move and false-positive
            ' marking accept any non-empty selection.
            Case 0 'active files
                t = listView_FileList.SelectedItems.Count

                'file buttons/menu items/toolstrip buttons
                If t = 1 Then
                    toolstrip_file_open.Enabled = True
                    toolstrip_file_folder.Enabled = True
                    Me.OpenInNotepadToolStripMenuItem.Enabled = True
                    Me.ToolStripOpenButton.Enabled = True
                Else
                    toolstrip_file_open.Enabled = False
                    toolstrip_file_folder.Enabled = False
                    Me.OpenInNotepadToolStripMenuItem.Enabled = False
                    Me.ToolStripOpenButton.Enabled = False
                End If

                If t > 0 Then
                    toolstrip_file_serase.Enabled = True
                    toolstrip_file_smove.Enabled = True
                    FalsePositiveToolStripMenuItem.Enabled = True
                Else
                    toolstrip_file_serase.Enabled = False
                    toolstrip_file_smove.Enabled = False
                    FalsePositiveToolStripMenuItem.Enabled = False
                End If

                'ugh...handle buttons underneath the secure erase toolstrip as well

                'next file button
                If t = 1 Then
                    ' Index is the row position in the list view, so row 0 has no predecessor and
                    ' row Count - 1 has no successor. A one-item list disables both buttons.
                    If listView_FileList.SelectedItems(0).Index = 0 Then
                        button_PrevFile.Enabled = False
                    Else
                        button_PrevFile.Enabled = True
                    End If

                    If listView_FileList.SelectedItems(0).Index = listView_FileList.Items.Count - 1 Then
                        button_NextFile.Enabled = False
                    Else
                        button_NextFile.Enabled = True
                    End If
                Else
                    button_PrevFile.Enabled = False
                    button_NextFile.Enabled = False
                End If
            ' The false-positive tab enables undo and global-ignore for any selection, and uses
            ' the same single-selection rule for file navigation.
            Case 1 'FPs
                t = listView_FalsePositive_Files.SelectedItems.Count

                'False positives
                If t > 0 Then
                    button_UndoFP.Enabled = True
                    button_AddToGlobalIgnore.Enabled = True
                Else
                    button_UndoFP.Enabled = False
                    button_AddToGlobalIgnore.Enabled = False
                End If

                If t = 1 Then
                    If listView_FalsePositive_Files.SelectedItems(0).Index = 0 Then
                        button_PrevFile.Enabled = False
                    Else
                        button_PrevFile.Enabled = True
                    End If

                    If listView_FalsePositive_Files.SelectedItems(0).Index = listView_FalsePositive_Files.Items.Count - 1 Then
                        button_NextFile.Enabled = False
                    Else
                        button_NextFile.Enabled = True
                    End If
                Else
                    button_PrevFile.Enabled = False
                    button_NextFile.Enabled = False
                End If
            ' The redacted, erased and moved tabs only offer file navigation. A tab index outside
            ' 0 to 4 leaves every file button as it was.
            Case 2 'redacted
                t = listView_Redacted.SelectedItems.Count

                If t = 1 Then
                    If listView_Redacted.SelectedItems(0).Index = 0 Then
                        button_PrevFile.Enabled = False
                    Else
                        button_PrevFile.Enabled = True
                    End If

                    If listView_Redacted.SelectedItems(0).Index = listView_Redacted.Items.Count - 1 Then
                        button_NextFile.Enabled = False
                    Else
                        button_NextFile.Enabled = True
                    End If
                Else
                    button_PrevFile.Enabled = False
                    button_NextFile.Enabled = False
                End If
            Case 3 'secure erased
                t = listView_SecurelyErased.SelectedItems.Count

                If t = 1 Then
                    If listView_SecurelyErased.SelectedItems(0).Index = 0 Then
                        button_PrevFile.Enabled = False
                    Else
                        button_PrevFile.Enabled = True
                    End If

                    If listView_SecurelyErased.SelectedItems(0).Index = listView_SecurelyErased.Items.Count - 1 Then
                        button_NextFile.Enabled = False
                    Else
                        button_NextFile.Enabled = True
                    End If
                Else
                    button_PrevFile.Enabled = False
                    button_NextFile.Enabled = False
                End If
            Case 4 'Securely moved
                t = listView_SecurelyMoved.SelectedItems.Count

                If t = 1 Then
                    If listView_SecurelyMoved.SelectedItems(0).Index = 0 Then
                        button_PrevFile.Enabled = False
                    Else
                        button_PrevFile.Enabled = True
                    End If

                    If listView_SecurelyMoved.SelectedItems(0).Index = listView_SecurelyMoved.Items.Count - 1 Then
                        button_NextFile.Enabled = False
                    Else
                        button_NextFile.Enabled = True
                    End If
                Else
                    button_PrevFile.Enabled = False
                    button_NextFile.Enabled = False
                End If
        End Select

        'hits tab
        Select Case ListView1.SelectedItems.Count
            Case 1 'only one item is selected...determine if it's redactable
                ' Subitem 4 is the file path column written by loadFileResults, whose order is
                ' rowid, hit string, context, cue, path, then matches.
                Dim f_name As String = ListView1.SelectedItems(0).SubItems(4).Text
                ' Redacting the highlighted hit is offered only when RedactablePath accepts that
                ' hit's file path.
                If RedactablePath(f_name) = True Then
                    RedactHighlightedToolStripMenuItem.Enabled = True
                Else
                    RedactHighlightedToolStripMenuItem.Enabled = False
                End If
            Case Else
                RedactHighlightedToolStripMenuItem.Enabled = False
        End Select

        ' With checked hits, the checked-redact item starts disabled and is switched on once any
        ' checked hit's path passes RedactablePath. It stays off when none pass.
        Select Case ListView1.CheckedItems.Count
            Case Is > 0
                RedactCheckedToolStripMenuItem.Enabled = False
                For Each item As ListViewItem In ListView1.CheckedItems
                    Dim f_name As String = item.SubItems(4).Text
                    If RedactablePath(f_name) = True Then
                        RedactCheckedToolStripMenuItem.Enabled = True
                        Continue For
                    End If
                Next
            Case Else
                RedactCheckedToolStripMenuItem.Enabled = False
        End Select

        ' The toolbar redact button is on when either a highlighted or a checked redaction is
        ' possible.
        toolstrip_hit_redact.Enabled = RedactHighlightedToolStripMenuItem.Enabled Or RedactCheckedToolStripMenuItem.Enabled

        If ListView1.SelectedItems.Count = 1 Then
            ' toolstrip_hit_huh needs exactly one highlighted hit, the same rule as the
            ' highlighted-redact item.
            toolstrip_hit_huh.Enabled = True
        Else
            toolstrip_hit_huh.Enabled = False
        End If

        'hit navigation
        If shownhitcount_max < totalhitcount Then
            ' Next page is offered while the last shown position is below the total. For example,
            ' showing 1 to 100 of 250 enables it, and showing 201 to 250 of 250 does not.
            button_NextPage.Enabled = True
        Else
            button_NextPage.Enabled = False
        End If

        ' Previous page is disabled only when the page starts at position 1, which loadFileResults
        ' sets when it pages forward from rowid 0.
        If shownhitcount_min = 1 Then
            button_PrevPage.Enabled = False
        Else
            button_PrevPage.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' A simpler enabling pass that looks only at the hit list selection and the specificFile flag
    ''' set by countHits or loadFileResults. When a specific file is shown, open, folder, erase and
    ''' move stay enabled whatever is selected. Unlike toggleButtonAbility, it enables the redact
    ''' menu items from selection counts alone, without calling RedactablePath.
    ''' </summary>
    Private Sub enableButtons()
        If specificFile Then
            enableFileOpenButtons(True)
            enableMoveEraseButtons(True)
        Else
            If ListView1.SelectedItems.Count = 1 Then
                enableFileOpenButtons(True)
                enableMoveEraseButtons(True)
            ElseIf ListView1.CheckedItems.Count > 0 Then
                enableMoveEraseButtons(True)
            Else
                enableFileOpenButtons(False)
                enableMoveEraseButtons(False)
            End If
        End If

        If ListView1.SelectedItems.Count = 1 Then
            toolstrip_hit_huh.Enabled = True
            RedactHighlightedToolStripMenuItem.Enabled = True
        Else
            toolstrip_hit_huh.Enabled = False
            RedactHighlightedToolStripMenuItem.Enabled = False
        End If

        If ListView1.CheckedItems.Count > 0 Then
            RedactCheckedToolStripMenuItem.Enabled = True
        Else
            RedactCheckedToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub enableFileOpenButtons(ByVal val As Boolean)
        toolstrip_file_open.Enabled = val
        toolstrip_file_folder.Enabled = val
    End Sub

    Private Sub enableMoveEraseButtons(ByVal val As Boolean)
        toolstrip_file_serase.Enabled = val
        toolstrip_file_smove.Enabled = val
    End Sub

    'count the total # of hits - the earlier approach counted results in a for loop
    'reducing performance when a large amount of results was loaded
    Private Sub countHits()
        ' Only the first selected active file is read. The all-files entry (str_allfiles) counts
        ' hittype 0 hits on every path and clears specificFile, while any other entry limits the
        ' count to that path and sets specificFile for enableButtons.
        Dim fn As String = listView_FileList.SelectedItems(0).SubItems(0).Text
        Dim sel_command As SQLiteCommand
        sel_command = cnn.CreateCommand()

        If fn = str_allfiles Then
            ' count(rowid) returns one row even when nothing matches, so totalhitcount becomes 0
            ' rather than keeping its old value.
            sel_command.CommandText = "SELECT count(rowid) from hits where hittype=0 "
            specificFile = False
        Else
            sel_command.CommandText = "SELECT count(rowid) from hits where hittype=0 and path = @PATH"
            ' The path is bound as a parameter, so quotes inside file names need no escaping here.
            sel_command.Parameters.AddWithValue("PATH", fn)
            specificFile = True
        End If

        Dim sel_reader As SQLiteDataReader
        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        Try
            ' The count query yields a single row, so the loop assigns totalhitcount once. The
            ' caption reuses the shown range left by the last page load.
            While sel_reader.Read()
                totalhitcount = sel_reader(0)
            End While

            Label1.Visible = True
            Label1.Text = "Showing " & shownhitcount_min & " to " & shownhitcount_max & " out of " & totalhitcount & " hits"
        Catch ex As Exception
            sDebugPrint("countHits -> SQL Reader Exception: " + ex.ToString())
        End Try

        Try
            ' Cleanup has its own Try, so it still runs after a read error has been caught above.
            sel_command.Dispose()
            sel_reader.Close()
        Catch ex As Exception
            sDebugPrint("countHits -> Dispose/Close Exception: " + ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Builds a quoted SQL list literal from the first column (the path) of each selected item for
    ''' use inside IN (...). Single quotes are doubled, so a path a'b becomes 'a''b', and two items
    ''' x and y give 'x','y'. The Trim drops the trailing comma, and an empty collection returns an
    ''' empty string.
    ''' </summary>
    Private Function listifyItems(ByVal listCollection As ListView.SelectedListViewItemCollection) As String
        Dim retList As String = ""
        For Each item As ListViewItem In listCollection
            retList = retList & "'" & item.SubItems(0).Text.Replace("'", "''") & "',"
        Next
        retList = retList.Trim(",")
        Return retList
    End Function

    'rewriting because the performance is bleh!
    Private Sub loadFileResults(Optional ByVal pivotRowID As Long = 0, Optional ByVal pivotDirection As SQLMatchType = SQLMatchType.GT)
        ' Loads one page of at most max_listings hits keyed on rowid. GT reads the rowids just
        ' above pivotRowID and LT the rowids just below it, both shown in ascending order. EQ and
        ' cleared load nothing.
        Dim pivotString As String = ""
        Select Case pivotDirection
            Case SQLMatchType.GT
                pivotString = ">"
            Case SQLMatchType.LT
                ' Paging back from pivot 0 means no earlier page exists, so the current hit list
                ' is left untouched.
                If pivotRowID = 0 Then
                    Exit Sub
                End If
                pivotString = "<"
            Case SQLMatchType.EQ
                Exit Sub
            Case SQLMatchType.cleared
                Exit Sub
        End Select

        ' ht picks which hit rows match: HitType.cleared for the active tab and HitType.FP for the
        ' false-positive tab. file_count lets the query drop the path filter when every file in
        ' the list is selected.
        Dim ht As HitType = HitType.cleared
        Dim selected_items As ListView.SelectedListViewItemCollection
        Dim file_count As Long
        If tabCtrl_FileView.SelectedIndex = 0 Then
            selected_items = listView_FileList.SelectedItems
            'file type
            ht = HitType.cleared
            file_count = listView_FileList.Items.Count
        ElseIf tabCtrl_FileView.SelectedIndex = 1 Then
            selected_items = listView_FalsePositive_Files.SelectedItems
            'file type
            ht = HitType.FP
            file_count = listView_FalsePositive_Files.Items.Count
        Else
            ' The redacted, erased and moved tabs have no hit rows to page through. The method
            ' only clears the hit list, adding a notice row when a file is selected, and returns
            ' before any query runs.
            If tabCtrl_FileView.SelectedIndex = 2 Then
                selected_items = listView_Redacted.SelectedItems
            ElseIf tabCtrl_FileView.SelectedIndex = 3 Then
                selected_items = listView_SecurelyErased.SelectedItems
            ElseIf tabCtrl_FileView.SelectedIndex = 4 Then
                selected_items = listView_SecurelyMoved.SelectedItems
            End If

            If selected_items.Count < 1 Then
                'purge results tab  - this is a hack and should be handled better in the SQL
                'maybe another table with obsoleted hitrecords
                ListView1.Items.Clear()
                Label1.Visible = False
                'purge results tab
            Else
                'purge results tab
                Label1.Visible = False
                ListView1.Items.Clear()
                ListView1.Items.Add("All hits from this file have been purged from the scan database.")
                ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
                'purge results tab
            End If

            Exit Sub
        End If

        Dim str_first_file As String
        ' With nothing selected on the active or false-positive tab, the hit list and the caption
        ' are cleared and no query runs.
        If selected_items.Count < 1 Then
            ListView1.Items.Clear()
            Label1.Visible = False
            Exit Sub
        End If
        str_first_file = selected_items(0).SubItems(0).Text

        ListView1.Items.Clear()

        Dim sel_command As SQLiteCommand
        Dim sel_command_Count As SQLiteCommand
        sel_command = cnn.CreateCommand()
        sel_command_Count = cnn.CreateCommand()

        Dim path_listing As String = ""

        If str_first_file = str_allfiles Then
            specificFile = False

        ElseIf selected_items.Count = file_count Then
            'we can be lazy here, since there's nothing to check against the file listing, e.g. all files are represented...so just
            'do the query with no restriction on file name
            sel_command.CommandText = "SELECT * FROM (SELECT rowid AS hid,hitstring,cue,context,path from hits where hittype=@HITTYPE AND rowid" & pivotString & "@LASTID ORDER BY rowid" & If(pivotDirection = SQLMatchType.LT, " DESC", "") & " LIMIT @MAXLIMIT) ORDER BY hid"
            ' The inner query takes max_listings rowids past the pivot, in descending order for LT
            ' so that it keeps the rows nearest the pivot. The outer ORDER BY hid then puts the
            ' page back in ascending order. For example, pivot 500 with LT and a limit of 100
            ' keeps the 100 matching rowids just below 500 and shows them lowest first.
            sel_command.Parameters.AddWithValue("LASTID", pivotRowID)
            sel_command.Parameters.AddWithValue("HITTYPE", ht)
            sel_command.Parameters.AddWithValue("MAXLIMIT", max_listings)
            sel_command_Count.CommandText = "SELECT count(rowid) from hits where hittype=@HITTYPE"
            sel_command_Count.Parameters.AddWithValue("HITTYPE", ht)
            specificFile = False

        Else
            'bypass the horrid LINQ crap MS is giving us
            path_listing = listifyItems(selected_items)

            ' The selected paths are spliced in as the literal list from listifyItems, because one
            ' parameter cannot expand into several IN values. The count query uses the same list,
            ' so the total matches the page filter.
            sel_command.CommandText = "SELECT * FROM (SELECT rowid AS hid,hitstring,cue,context,path from hits where hittype=@HITTYPE AND rowid" & pivotString & "@LASTID AND path IN (" & path_listing & ") ORDER BY rowid" & If(pivotDirection = SQLMatchType.LT, " DESC", "") & " LIMIT @MAXLIMIT) ORDER BY hid"
            sel_command.Parameters.AddWithValue("LASTID", pivotRowID)
            sel_command.Parameters.AddWithValue("HITTYPE", ht)
            sel_command.Parameters.AddWithValue("MAXLIMIT", max_listings)

            sel_command_Count.CommandText = "SELECT count(rowid) from hits where hittype=@HITTYPE and path IN (" & path_listing & ")"
            sel_command_Count.Parameters.AddWithValue("HITTYPE", ht)
            specificFile = True
        End If

        ' The total covers every page with the same hit type and paths and does not depend on the
        ' pivot.
        totalhitcount = sel_command_Count.ExecuteScalar

        Dim sel_reader As SQLiteDataReader
        Dim pivot_first As Boolean 'we use this var to "pivot" off of instead of comparing with a global
        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        pivot_first = False
        Dim hitcount As Integer
        hitcount = 0
        ' last_rowID restarts at -1 so that any returned row raises it. first_rowID is seeded from
        ' the first row read, using pivot_first.
        last_rowID = -1

        ' Position counters are set before reading. A forward load from rowid 0 starts at 1, a
        ' later forward load starts just after the previous page's max, and a backward load ends
        ' just before the previous page's min. For example, after showing 101 to 200, an LT load
        ' sets max to 100, and if 100 rows come back, min becomes 1.
        If pivotDirection = SQLMatchType.GT Then
            shownhitcount_min = If(pivotRowID = 0, 1, shownhitcount_max + 1)
        ElseIf pivotDirection = SQLMatchType.LT Then
            shownhitcount_max = shownhitcount_min - 1
        End If


        Try
            While sel_reader.Read()
                Dim file_path, match_string, match_cue, match_context As String
                Dim hit_rowID As Long = -1
                file_path = ""
                match_string = ""
                match_cue = ""
                match_context = ""
                Dim listitem As ListViewItem
                Dim SQLmatchstr As String
                Dim matches As ArrayList
                SQLmatchstr = ""
                listitem = New ListViewItem

                ' Reader columns follow the inner select: hid, hitstring, cue, context, path. The
                ' list view later stores context before cue.
                hit_rowID = sel_reader(0)
                match_string = sel_reader(1)

                'get the cue and context
                match_cue = sel_reader(2)
                match_context = sel_reader(3)

                file_path = sel_reader(4)

                ' Each entry returned by SQL.getHitMatches for this rowid is joined with commas
                ' into the last, hidden column. For example, entries a and b give "a,b".
                matches = SQL.getHitMatches(hit_rowID)

                For Each s As String In matches
                    SQLmatchstr = SQLmatchstr & "," & s
                Next

                ' Trim removes the leading comma that the loop puts before the first entry.
                SQLmatchstr = SQLmatchstr.Trim(",")

                ' Line breaks in the formatted cue become " > " and tabs become spaces. The
                ' Replace with start 1 and count 1 then deletes only the first " > ", so a
                ' formatted cue of CRLF A CRLF B ends up as "A > B".
                match_cue = Replace(formatLocString(match_cue, 0), vbCrLf, " > ")
                match_cue = Replace(match_cue, vbTab, " ")
                match_cue = Replace(match_cue, " > ", "", 1, 1)

                'add info to listview, if we are doin it
                'Rowid - string - context - cue - file - hidden SQLmatches
                listitem.Name = hit_rowID.ToString()
                ' Name and Text both carry the rowid, so items can be looked up by key in Items.
                ' Subitem order must match the indices read elsewhere, such as the path at index 4
                ' in toggleButtonAbility.
                listitem.Text = hit_rowID.ToString()
                listitem.SubItems.Add(match_string)
                listitem.SubItems.Add(match_context)
                listitem.SubItems.Add(match_cue)
                listitem.SubItems.Add(file_path)
                listitem.SubItems.Add(SQLmatchstr)
                ListView1.Items.Add(listitem)

                ' Rows arrive in ascending hid order, but the min and max are still tracked so
                ' that first_rowID and last_rowID bound this page. checkButtonEnabling probes for
                ' more rows beyond these bounds.
                If hit_rowID > last_rowID Then
                    last_rowID = hit_rowID
                End If
                If pivot_first = False Then
                    first_rowID = hit_rowID
                    pivot_first = True
                End If
                If hit_rowID < first_rowID Then
                    first_rowID = hit_rowID
                End If

                hitcount = hitcount + 1
            End While

            If pivotDirection = SQLMatchType.GT Then
                ' The other end of the range follows from the number of rows actually returned.
                ' For example, paging forward from min 201 with 50 rows gives max 250, and paging
                ' back from max 100 with 100 rows gives min 1.
                shownhitcount_max = shownhitcount_min + hitcount - 1
            ElseIf pivotDirection = SQLMatchType.LT Then
                shownhitcount_min = shownhitcount_max - hitcount + 1
            End If

            sel_command.Dispose()
            sel_command_Count.Dispose()
            sel_reader.Close()

            Label1.Visible = True
            Label1.Text = "Showing " & shownhitcount_min & " to " & shownhitcount_max & " out of " & totalhitcount & " hits"
            ' Buttons are refreshed only after the counters are final, because toggleButtonAbility
            ' compares shownhitcount_max with totalhitcount and checks shownhitcount_min for 1.
            toggleButtonAbility()
            ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        Catch ex As Exception
            ' On a read error the hit list keeps the rows added so far, while the caption, buttons
            ' and column widths are not refreshed.
            MsgBox("There was an unexpected exception when loading the file results.", MsgBoxStyle.Critical, "File Results Load Error")
            System.Diagnostics.Debug.Print(ex.ToString)
            sel_reader.Close()
            sel_command.Dispose()
            sel_command_Count.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text before the first "|" with surrounding whitespace removed. "a.txt | 3" gives
    ''' "a.txt", and a string with no "|" is only trimmed.
    ''' </summary>
    Private Function extractPath(ByVal s As String) As String
        Dim temp() As String = s.Split("|")
        Dim path As String = temp(0).Trim
        Return path
    End Function

    ''' <summary>
    ''' Fills the false-positive tab with scanned files that have hits and ftype 32768 and whose
    ''' path matches an FP row regardless of letter case. Because of the inner join, a file appears
    ''' once for each FP row that matches it. The third column shows FP.SHA1, read into the variable
    ''' lastscan.
    ''' </summary>
    Private Sub loadFPFileNames()
        System.Diagnostics.Debug.Print("LOAD FP FILE NAMES!")
        listView_FalsePositive_Files.Items.Clear()
        Dim sel_command As SQLiteCommand
        sel_command = cnn.CreateCommand()

        'dude, I pray that at no time in the future that this gets slow
        sel_command.CommandText = "SELECT files.rowid, files.path, files.hitcount, FP.SHA1 FROM files INNER JOIN FP ON Lower(FP.path) = Lower(files.path) WHERE (files.scanned=1) AND (files.hitcount > 0) AND (files.ftype=32768)"

        Dim sel_reader As SQLiteDataReader
        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        System.Diagnostics.Debug.Print("FP FILE NAMES: SQLREADER: " & sel_reader.RecordsAffected)
        Dim pivot_first As Boolean 'we use this var to "pivot" off of instead of comparing with a global
        pivot_first = False
        Try
            While sel_reader.Read()
                Dim rowID As String = ""
                Dim file_path As String = ""
                Dim hitcount As Long
                Dim lastscan As String = ""
                rowID = sel_reader(0)
                file_path = sel_reader(1)
                hitcount = sel_reader(2)
                lastscan = sel_reader(3)
                Dim listitem As ListViewItem

                listitem = New ListViewItem
                ' Tag and Name hold the files rowid as a string, while Text holds the path that
                ' listifyItems reads as SubItems(0) to build the hit queries.
                listitem.Tag = rowID
                listitem.Name = rowID
                listitem.Text = file_path
                listitem.SubItems.Add(hitcount)
                listitem.SubItems.Add(lastscan)
                listView_FalsePositive_Files.Items.Add(listitem)
            End While

            sel_command.Dispose()
            sel_reader.Close()

        Catch ex As Exception
            MsgBox("There was an unexpected exception when loading the false positive file names.", MsgBoxStyle.Critical, "False Positive File Names Load Error")
            System.Diagnostics.Debug.Print(ex.ToString)
            sel_reader.Close()
            sel_command.Dispose()
        End Try

        ' After a read error above, the caption reports only the rows that were
        ' added before the error.
        listView_FalsePositive_Files.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        tab_FalsePositives.Text = "False Positives (" & listView_FalsePositive_Files.Items.Count & " files)"
    End Sub

    ''' <summary>
    ''' Reloads every file tab in a fixed order. Each loader clears its own list first, so repeated
    ''' calls do not duplicate rows.
    ''' </summary>
    Private Sub loadFileNames()
        loadActiveFileNames()
        loadFPFileNames()
        loadRedactedFileNames()
        loadSecurelyErasedFileNames()
        loadSecurelyMovedFileNames()
    End Sub

    ''' <summary>
    ''' Lists scanned files with at least one hit and ftype 0 in the active tab. The tab caption
    ''' shows how many rows were added.
    ''' </summary>
    Private Sub loadActiveFileNames()
        listView_FileList.Items.Clear()
        Dim sel_command As SQLiteCommand
        sel_command = cnn.CreateCommand()
        sel_command.CommandText = "SELECT rowid, path, hitcount FROM files WHERE (scanned=1) AND (hitcount > 0) AND (ftype=0)"
        Dim sel_reader As SQLiteDataReader
        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        Dim pivot_first As Boolean 'we use this var to "pivot" off of instead of comparing with a global
        pivot_first = False

        Try
            While sel_reader.Read()
                Dim rowID As String = ""
                Dim file_path As String = ""
                Dim hitcount As Long
                rowID = sel_reader(0)
                file_path = sel_reader(1)
                hitcount = sel_reader(2)
                Dim listitem As ListViewItem

                listitem = New ListViewItem
                ' The same Tag, Name and Text layout as the false-positive list, so listifyItems
                ' and countHits read the path from column 0.
                listitem.Tag = rowID
                listitem.Name = rowID
                listitem.Text = file_path
                listitem.SubItems.Add(hitcount)
                listView_FileList.Items.Add(listitem)

            End While

            sel_command.Dispose()
            sel_reader.Close()
        Catch ex As Exception
            ' After a read error the caption and column widths are still updated, counting only
            ' the rows added before the failure.
            MsgBox("There was an unexpected exception when loading the active file names.", MsgBoxStyle.Critical, "Active File Names Load Error")
            System.Diagnostics.Debug.Print(ex.ToString)
        End Try

        tab_FileView.Text = "Active files (" & listView_FileList.Items.Count & " files)"

        listView_FileList.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    ''' <summary>
    ''' Same pattern as loadActiveFileNames, using ftype 64 for the redacted tab.
    ''' </summary>
    Private Sub loadRedactedFileNames()
        listView_Redacted.Items.Clear()
        Dim sel_command As SQLiteCommand
        sel_command = cnn.CreateCommand()
        sel_command.CommandText = "SELECT rowid, path, hitcount FROM files WHERE (scanned=1) AND (hitcount > 0) AND (ftype=64)"
        Dim sel_reader As SQLiteDataReader
        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        Dim pivot_first As Boolean 'we use this var to "pivot" off of instead of comparing with a global
        pivot_first = False

        Try
            While sel_reader.Read()
                Dim rowID As String = ""
                Dim file_path As String = ""
                Dim hitcount As Long
                rowID = sel_reader(0)
                file_path = sel_reader(1)
                hitcount = sel_reader(2)
                Dim listitem As ListViewItem

                listitem = New ListViewItem
                listitem.Tag = rowID
                listitem.Name = rowID
                listitem.Text = file_path
                listitem.SubItems.Add(hitcount)
                listView_Redacted.Items.Add(listitem)

            End While

            sel_command.Dispose()
            sel_reader.Close()
        Catch ex As Exception
            MsgBox("There was an unexpected exception when loading the redacted file names.", MsgBoxStyle.Critical, "Redacted File Names Load Error")
            System.Diagnostics.Debug.Print(ex.ToString)
        End Try

        tab_Redacted.Text = "Redacted files (" & listView_Redacted.Items.Count & " files)"

        listView_Redacted.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub


    ''' <summary>
    ''' Same pattern as loadActiveFileNames, using ftype 16 for the securely erased tab.
    ''' </summary>
    Private Sub loadSecurelyErasedFileNames()
        listView_SecurelyErased.Items.Clear()
        Dim sel_command As SQLiteCommand
        sel_command = cnn.CreateCommand()
        sel_command.CommandText = "SELECT rowid, path, hitcount FROM files WHERE (scanned=1) AND (hitcount > 0) AND (ftype=16)"
        Dim sel_reader As SQLiteDataReader
        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        Dim pivot_first As Boolean 'we use this var to "pivot" off of instead of comparing with a global
        pivot_first = False

        Try
            While sel_reader.Read()
                Dim rowID As String = ""
                Dim file_path As String = ""
                Dim hitcount As Long
                rowID = sel_reader(0)
                file_path = sel_reader(1)
                hitcount = sel_reader(2)
                Dim listitem As ListViewItem

                listitem = New ListViewItem
                listitem.Tag = rowID
                listitem.Name = rowID
                listitem.Text = file_path
                listitem.SubItems.Add(hitcount)
                listView_SecurelyErased.Items.Add(listitem)

            End While

            sel_command.Dispose()
            sel_reader.Close()
        Catch ex As Exception
            MsgBox("There was an unexpected exception when loading the securely erased file names.", MsgBoxStyle.Critical, "Secure Erase File Names Load Error")
            System.Diagnostics.Debug.Print(ex.ToString)
        End Try

        tab_SecurelyErased.Text = "Securely Erased files (" & listView_SecurelyErased.Items.Count & " files)"

        listView_SecurelyErased.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub

    ''' <summary>
    ''' Same pattern as loadActiveFileNames, using ftype 8 for the securely moved tab.
    ''' </summary>
    Private Sub loadSecurelyMovedFileNames()
        listView_SecurelyMoved.Items.Clear()
        Dim sel_command As SQLiteCommand
        sel_command = cnn.CreateCommand()
        sel_command.CommandText = "SELECT rowid, path, hitcount FROM files WHERE (scanned=1) AND (hitcount > 0) AND (ftype=8)"
        Dim sel_reader As SQLiteDataReader
        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        Dim pivot_first As Boolean 'we use this var to "pivot" off of instead of comparing with a global
        pivot_first = False

        Try
            While sel_reader.Read()
                Dim rowID As String = ""
                Dim file_path As String = ""
                Dim hitcount As Long
                rowID = sel_reader(0)
                file_path = sel_reader(1)
                hitcount = sel_reader(2)
                Dim listitem As ListViewItem

                listitem = New ListViewItem
                listitem.Tag = rowID
                listitem.Name = rowID
                listitem.Text = file_path
                listitem.SubItems.Add(hitcount)
                listView_SecurelyMoved.Items.Add(listitem)

            End While

            sel_command.Dispose()
            sel_reader.Close()

        Catch ex As Exception
            MsgBox("There was an unexpected exception when loading the securely moved file names.", MsgBoxStyle.Critical, "Secure Move File Names Load Error")
            System.Diagnostics.Debug.Print(ex.ToString)
        End Try

        tab_SecurelyMoved.Text = "Securely Moved files (" & listView_SecurelyMoved.Items.Count & " files)"

        listView_SecurelyMoved.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub
    ''' <summary>
    ''' Sets the next and previous page buttons by checking whether any hittype 0 row lies beyond
    ''' the current page's rowid bounds, either on all paths or on the selected active file's path.
    ''' HasRows is true once a single row exists, so the LIMIT only caps the result. It depends on
    ''' first_rowID and last_rowID from the last page load; with last_rowID still at -1, every row
    ''' counts as later.
    ''' </summary>
    Private Sub checkButtonEnabling()
        Dim fn As String = listView_FileList.SelectedItems(0).SubItems(0).Text
        Dim sel_command As SQLiteCommand
        Dim sel_reader As SQLiteDataReader

        'next results check
        sel_command = cnn.CreateCommand()

        If fn = str_allfiles Then
            ' The rowid bound and max_listings are numbers appended straight into the text, while
            ' the path is bound as @PATH.
            sel_command.CommandText = "SELECT rowid,path,hitstring,cue,context from hits where hittype=0 and rowid > " & last_rowID & " ORDER BY rowid LIMIT " & max_listings
        Else
            sel_command.CommandText = "SELECT rowid,path,hitstring,cue,context from hits where hittype=0 and path=@PATH and rowid > " & last_rowID & " ORDER BY rowid LIMIT " & max_listings
            sel_command.Parameters.AddWithValue("PATH", fn)
        End If


        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        System.Diagnostics.Debug.WriteLine("pulling in old hits ..." & sel_reader.FieldCount.ToString())
        Try
            ' Any exception in this probe is swallowed by the empty Catch, leaving the next-page
            ' button in its previous state.
            If sel_reader.HasRows() Then
                button_NextPage.Enabled = True
            Else
                button_NextPage.Enabled = False
            End If
            sel_command.Dispose()
            sel_reader.Close()
        Catch
        End Try

        'previous results check
        sel_command = cnn.CreateCommand()

        If fn = str_allfiles Then
            ' The previous-page check mirrors the next-page check, looking for rowids below
            ' first_rowID.
            sel_command.CommandText = "SELECT rowid,path,hitstring,cue,context from hits where hittype=0 and rowid < " & first_rowID & " ORDER BY rowid LIMIT " & max_listings
        Else
            sel_command.CommandText = "SELECT rowid,path,hitstring,cue,context from hits where hittype=0 and path=@PATH and rowid < " & first_rowID & " ORDER BY rowid LIMIT " & max_listings
            sel_command.Parameters.AddWithValue("PATH", fn)
        End If


        sel_reader = sel_command.ExecuteReader(CommandBehavior.Default)
        System.Diagnostics.Debug.WriteLine("pulling in old hits ..." & sel_reader.FieldCount.ToString())
        Try
            If sel_reader.HasRows() Then
                button_PrevPage.Enabled = True
            Else
                button_PrevPage.Enabled = False
            End If
            sel_command.Dispose()
            sel_reader.Close()
        Catch
        End Try

        sel_command.Dispose()
        sel_reader.Close()

    End Sub

End Class
