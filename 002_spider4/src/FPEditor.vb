' Edits two lists of file paths, false positives and must-keep entries, stored as rows of an FP
' table in SQLite files. Each load path (loadFPFrom, Load, Consolidate) reads the table's rows
' into four parallel hashtables per list, all keyed by path, and LoadList rebuilds the tree view
' from the list that CurrentState selects. Add, Edit, Remove and the two import menus change the
' tree and the tables of the shown list together and set NoAction to False, which the Load, Load
' Default and Exit prompts test before offering to save. Each save first passes any existing
' destination file to Module2.wipe, then opens it through createFPhandle into cnnFP and writes
' every key of both lists. ActiveHandle is the connection used for reads and is closed again after
' each load.
Imports System.IO
Imports System.Data.SQLite

Public Class FPEditor

    ''' <summary>
    ''' Selects which list LoadList, DropPath and AddPath work on. The cleared value matches none of
    ''' their cases, so in that state they do nothing and the tree stays empty.
    ''' </summary>
    Private CurrentState As FPEditorState = FPEditorState.FalsePositives
    ''' <summary>
    ''' Starts as Nothing, so the first Close in each loader throws and is caught. Each loader
    ''' replaces it with a new handle for every file it reads.
    ''' </summary>
    Private ActiveHandle As SQLite.SQLiteConnection
    ''' <summary>
    ''' Paths are compared without regard to case, so rows for "C:\A.txt" and "c:\a.txt" count as
    ''' one path and only the first one read is kept. Every value stored here is "1"; only the keys
    ''' matter.
    ''' </summary>
    Private FPPaths As Hashtable = New Hashtable(New CaseInsensitiveHashCodeProvider, New CaseInsensitiveComparer)
    ''' <summary>
    ''' Uses default comparison, unlike FPPaths. Lookups still match because they always use keys
    ''' taken from FPPaths, which carry the same casing as when the entry was added.
    ''' </summary>
    Private FPSHA1 As Hashtable = New Hashtable
    Private FPObserved As Hashtable = New Hashtable
    ''' <summary>
    ''' Filled once per file name by the loaders, so two paths that end in the same name add a
    ''' single entry.
    ''' </summary>
    Private FPFiles As Hashtable = New Hashtable(New CaseInsensitiveHashCodeProvider, New CaseInsensitiveComparer) ' Key is filename.
    ''' <summary>
    ''' The MK tables mirror the FP ones for the must-keep list and follow the same keying and
    ''' comparison rules.
    ''' </summary>
    Private MKPaths As Hashtable = New Hashtable(New CaseInsensitiveHashCodeProvider, New CaseInsensitiveComparer)
    Private MKFiles As Hashtable = New Hashtable(New CaseInsensitiveHashCodeProvider, New CaseInsensitiveComparer) ' Key is filename.
    Private MKSHA1 As Hashtable = New Hashtable
    Private MKObserved As Hashtable = New Hashtable
    ''' <summary>
    ''' Holds the files behind the current view. Load and Load Default reset it; the form's Load
    ''' seeds it with the database in use.
    ''' </summary>
    Private FileList As ArrayList = New ArrayList
    Private StateChange As Boolean = False
    ''' <summary>
    ''' The default database is the resource file name placed in the state directory. loadFPFrom
    ''' maps localFPDesc to this path, and labelFPdb compares against it to add "(default)".
    ''' </summary>
    Private localFP As String = GenerateStatePathName() & Path.DirectorySeparatorChar & My.Resources.FP_DB_FILENAME
    ''' <summary>
    ''' The file whose contents are shown. Save As and Save Current write to it, and the reloads
    ''' that run after an error read from it.
    ''' </summary>
    Private loadedFP As String
    ''' <summary>
    ''' The database that was in use when the form opened. newCurrentFPdb compares currentFP against
    ''' it.
    ''' </summary>
    Private currentFPatLoad As String
    Private currentFP As String
    Private localFPDesc As String = "[Default FP/MK database]"
    Private AllFP_Desc As String = "(All Loaded FP/MK databases)"
    Private newCurrentFP As Boolean = False
    ''' <summary>
    ''' Holds the FileInUse result for the last file loaded. labelFPdb turns it into the
    ''' &lt;LOCKED&gt; tag and disables Set As Current.
    ''' </summary>
    Private loadedisLocked As Boolean = False

    ''' <summary>
    ''' True only after Set as Current was clicked and the chosen file differs from the one in use
    ''' at load, compared through ToLower. Example: at load "C:\S\fp.ssfp", then current set to
    ''' "c:\s\FP.ssfp", gives False; set to "C:\T\x.ssfp", gives True. The setter discards its
    ''' value.
    ''' </summary>
    Public Property newCurrentFPdb() As Boolean
        Get
            If newCurrentFP Then
                If currentFP.ToLower() <> currentFPatLoad.ToLower() Then
                    Return True
                Else : Return False
                End If
            Else : Return False
            End If
        End Get
        Set(ByVal value As Boolean)

        End Set

    End Property

    ''' <summary>
    ''' Returns currentFP, which starts as the database in use and changes only through Set as
    ''' Current. Assignments are discarded.
    ''' </summary>
    Public Property getCurrentFPdb() As String
        Get
            Return currentFP
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Enum FPEditorState
        cleared
        FalsePositives
        MustKeep
    End Enum

    ''' <summary>
    ''' Flips between the two lists and redraws them, updating the button caption and form title to
    ''' match. The radio handlers call it only when the other list is shown, so a single flip lands
    ''' on the chosen list.
    ''' </summary>
    Private Sub toggleFPMK()
        Select Case CurrentState
            Case FPEditorState.FalsePositives
                CurrentState = FPEditorState.MustKeep
                FPMKToggle.Text = "False Positives"
                Me.Text = "Displaying Must Keep List"
            Case FPEditorState.MustKeep
                CurrentState = FPEditorState.FalsePositives
                FPMKToggle.Text = "Must Keep"
                Me.Text = "Displaying False Positive List"
            ' Reached only in the cleared state. It shows a message, closes the read handle if it
            ' is open, and closes the form. LoadList still runs afterwards and finds nothing to
            ' draw.
            Case Else
                MsgBox("Boom!", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                Try
                    If ActiveHandle.State = ConnectionState.Open Then
                        ActiveHandle.Close()
                    End If
                Catch e As Exception
                    Debug.WriteLine("Exit exception: " & e.ToString)
                End Try
                Me.Close()
        End Select
        LoadList()
    End Sub

    ''' <summary>
    ''' Replaces both lists with the rows of one database file and shows the false-positive list.
    ''' Editing controls are switched off when the file is in use elsewhere. Used by the form's Load
    ''' and Load Default, and to restore the previous view after a failed load or a cancelled
    ''' consolidate.
    ''' </summary>
    Private Sub loadFPFrom(ByVal pfile As String)
        Debug.Print("in loadFPFrom: " & pfile)

        If pfile = localFPDesc Then
            pfile = localFP
        End If

        Dim islocked As Integer = 0
        Dim errorcode As Boolean = False
        ' All eight tables and the tree are emptied before reading, so the file's rows replace the
        ' current lists instead of merging into them.
        FPTreeView.Nodes.Clear()
        FPPaths.Clear()
        FPFiles.Clear()
        FPSHA1.Clear()
        FPObserved.Clear()
        MKPaths.Clear()
        MKFiles.Clear()
        MKSHA1.Clear()
        MKObserved.Clear()
        CurrentState = FPEditorState.FalsePositives
        FPMKToggle.Text = "Must Keep"
        Me.Text = "Displaying Global Ignore list"

        Debug.WriteLine("File: " & pfile)
        Debug.Print("about to check FileInUse")
        ' A file in use elsewhere stays readable, but the add, remove, save and password controls
        ' are disabled until a load finds the file free.
        If FileInUse(pfile) Then
            Debug.Print("FileInUse: Yes")
            islocked = islocked + 1
            loadedisLocked = True
            AddToolStripSplitButton1.Enabled = False
            RemoveToolStripButton.Enabled = False
            Add.Enabled = False
            Remove.Enabled = False
            ChangePasswordToolStripMenuItem.Enabled = False
            SaveToolStripMenuItem.Enabled = False
            SaveCurrentToolStripMenuItem.Enabled = False
        Else
            loadedisLocked = False
            AddToolStripSplitButton1.Enabled = True
            RemoveToolStripButton.Enabled = True
            Add.Enabled = True
            Remove.Enabled = True
            ChangePasswordToolStripMenuItem.Enabled = True
            SaveToolStripMenuItem.Enabled = True
            SaveCurrentToolStripMenuItem.Enabled = True

        End If

        Debug.Print("FileInUse: No")


        ' The Try absorbs the exception thrown when the handle is still Nothing on the form's
        ' first load.
        Try
            ActiveHandle.Close()
        Catch e As Exception
            Debug.WriteLine("Error closing active FP file handle: " & e.ToString)
        End Try

        ActiveHandle = createFPhandle(pfile)

        Try
            Dim mycommand As SQLiteCommand = ActiveHandle.CreateCommand
            ' Columns are read by position: 0 is the type, 1 the date, 2 the path and 4 the hash.
            ' The value at position 3 is read into rowid but never used, so this depends on the
            ' table's column order.
            mycommand.CommandText = "SELECT * from FP"
            Dim myreader As SQLiteDataReader = mycommand.ExecuteReader(CommandBehavior.SequentialAccess)

            Dim line, path, sha1, dateobserved, rowid As String
            Dim type As Integer
            Dim TreeNode As TreeNode

            While myreader.Read
                type = myreader(0)
                Debug.WriteLine("Type: " & type.ToString)
                dateobserved = myreader(1).ToString
                path = myreader(2).ToString
                rowid = myreader(3).ToString
                sha1 = myreader(4).ToString

                ' For an enum backed by Integer, GetHashCode returns the underlying value, which
                ' is what gets compared with the stored type code.
                If type = HitType.FP.GetHashCode Then

                    ' When a path appears again, the later row is skipped, so the first row read
                    ' supplies the date and hash.
                    If Not FPPaths.Contains(path) Then
                        FPPaths.Add(path, "1")
                        If Not FPFiles.Contains(System.IO.Path.GetFileName(path)) Then
                            FPFiles.Add(System.IO.Path.GetFileName(path), "1")
                        End If
                        FPSHA1.Add(path, sha1)
                        FPObserved.Add(path, dateobserved)
                        TreeNode = FPTreeView.Nodes.Add(path)
                        TreeNode.Nodes.Add("Date stored: " & dateobserved)
                        TreeNode.Nodes.Add("SHA1: " & sha1)
                    End If
                ElseIf type = HitType.mustkeep.GetHashCode Then
                    Debug.WriteLine("Adding mustkeep: " & path)
                    If Not MKPaths.Contains(path) Then
                        MKPaths.Add(path, "1")
                        If Not MKFiles.Contains(System.IO.Path.GetFileName(path)) Then
                            MKFiles.Add(System.IO.Path.GetFileName(path), "1")
                        End If
                        MKSHA1.Add(path, sha1)
                        MKObserved.Add(path, dateobserved)
                    End If
                Else

                End If

            End While
            myreader.Close()
            mycommand.Dispose()
        Catch e As Exception
            Debug.Print("loadFPFrom Exception: " & e.ToString)
            ' Mono's Insert throws past the end, so an empty list takes the note at 0.
            FPTreeView.Nodes.Insert(Math.Min(1, FPTreeView.Nodes.Count), "Unable to load data from FP database")
            errorcode = True
        End Try

        ' The handle is closed after every read, so no file stays open while the form is idle.
        ' createFPhandle gives Nothing for a file it cannot open, as when its keyfile is gone.
        If ActiveHandle IsNot Nothing Then ActiveHandle.Close()

        ' islocked only ever reaches 1 here, so the message appears once per load.
        If islocked > 0 Then
            MsgBox("File is open in another application and is locked to writing.", MsgBoxStyle.Information, My.Resources.OUR_NAME)
        End If

        ' Remove is offered only when there is something to remove and the file is not locked.
        If FPTreeView.Nodes.Count > 0 And Not loadedisLocked Then
            RemoveToolStripButton.Enabled = True
        Else
            RemoveToolStripButton.Enabled = False
        End If


    End Sub
    ''' <summary>
    ''' Loads a single chosen file in place of both lists. If any file fails to read, the database
    ''' loaded before is restored through loadFPFrom.
    ''' </summary>
    Private Sub LoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadToolStripMenuItem.Click
        ' NoAction is False after any unsaved edit. Answering Yes here goes through Save As, which
        ' shows its own dialog.
        If NoAction = False Then
            Dim result As MsgBoxResult = MsgBox("Do you want to save the changes you've made to " & System.IO.Path.GetFileName(loadedFP) & "?", MsgBoxStyle.YesNoCancel, "Save changes?")
            If result = MsgBoxResult.Yes Then
                SaveToolStripMenuItem_Click(sender, e)
            ElseIf result = MsgBoxResult.Cancel Then
                Return
            End If
        End If


        Dim opendialog As OpenFileDialog = New OpenFileDialog
        Dim snapshotroot As String = GenerateStatePathName()
        Dim result2 As DialogResult
        Dim loadedlocked As String = ""
        Dim lockedcount As Integer = 0

        With opendialog
            .AddExtension = False
            .CheckFileExists = True
            .CheckPathExists = True
            .InitialDirectory = snapshotroot
            .Multiselect = False
            .RestoreDirectory = True
            .Title = "Select Spider State Files"
        End With
        result2 = opendialog.ShowDialog

        ' Any result other than these three proceeds with the load.
        If result2 = Windows.Forms.DialogResult.Abort Or _
           result2 = Windows.Forms.DialogResult.Cancel Or _
           result2 = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        FileList.Clear()
        FileList.AddRange(opendialog.FileNames)
        ' The lists are cleared once before the loop, so rows from every file in FileList would
        ' merge with first-seen-wins. Multiselect is off, so there is one file.
        FPTreeView.Nodes.Clear()
        FPPaths.Clear()
        FPFiles.Clear()
        FPSHA1.Clear()
        FPObserved.Clear()
        MKPaths.Clear()
        MKFiles.Clear()
        MKSHA1.Clear()
        MKObserved.Clear()
        CurrentState = FPEditorState.FalsePositives
        FPMKToggle.Text = "Must Keep"
        Me.Text = "Displaying False Positive List"

        Dim line As String = ""
        Dim path As String
        Dim sha1 As String
        Dim time As String

        For Each line In FileList

            Debug.WriteLine("File: " & line)
            ' Lock state and control enabling are set per file, so after the loop they reflect the
            ' last file.
            If FileInUse(line) Then
                lockedcount = lockedcount + 1
                loadedisLocked = True
                AddToolStripSplitButton1.Enabled = False
                RemoveToolStripButton.Enabled = False
                Add.Enabled = False
                Remove.Enabled = False
                ChangePasswordToolStripMenuItem.Enabled = False
                SaveToolStripMenuItem.Enabled = False
                SaveCurrentToolStripMenuItem.Enabled = False
            Else
                loadedisLocked = False
                AddToolStripSplitButton1.Enabled = True
                RemoveToolStripButton.Enabled = True
                Add.Enabled = True
                Remove.Enabled = True
                ChangePasswordToolStripMenuItem.Enabled = True
                SaveToolStripMenuItem.Enabled = True
                SaveCurrentToolStripMenuItem.Enabled = True

            End If


            Try
                ActiveHandle.Close()
            Catch ex As Exception
                Debug.WriteLine("Error closing active FP file handle: " & ex.ToString)
            End Try
            ActiveHandle = createFPhandle(line)
            ' The read follows the same column positions and duplicate rules as loadFPFrom, except
            ' that the value at position 3 is not read.
            Try
                Dim mycommand As SQLiteCommand = ActiveHandle.CreateCommand
                mycommand.CommandText = "SELECT * from FP"
                Dim myreader As SQLiteDataReader = mycommand.ExecuteReader(CommandBehavior.SequentialAccess)


                Dim type As Integer
                Dim TreeNode As TreeNode

                While myreader.Read
                    type = myreader(0)
                    Debug.WriteLine("Type: " & type.ToString)
                    time = myreader(1).ToString
                    path = myreader(2).ToString
                    sha1 = myreader(4).ToString

                    If type = HitType.FP.GetHashCode Then

                        If Not FPPaths.Contains(path) Then
                            FPPaths.Add(path, "1")
                            If Not FPFiles.Contains(System.IO.Path.GetFileName(path)) Then
                                FPFiles.Add(System.IO.Path.GetFileName(path), "1")
                            End If
                            FPSHA1.Add(path, sha1)
                            FPObserved.Add(path, time)
                            TreeNode = FPTreeView.Nodes.Add(path)
                            TreeNode.Nodes.Add("Date stored: " & time)
                            TreeNode.Nodes.Add("SHA1: " & sha1)
                        End If
                    ElseIf type = HitType.mustkeep.GetHashCode Then
                        Debug.WriteLine("Adding mustkeep: " & path)
                        If Not MKPaths.Contains(path) Then
                            MKPaths.Add(path, "1")
                            If Not MKFiles.Contains(System.IO.Path.GetFileName(path)) Then
                                MKFiles.Add(System.IO.Path.GetFileName(path), "1")
                            End If
                            MKSHA1.Add(path, sha1)
                            MKObserved.Add(path, time)
                        End If
                    Else

                    End If

                End While
                myreader.Close()
                mycommand.Dispose()
            Catch ex As Exception
                ' A file that cannot be read as an FP database is reported, and the list loaded
                ' before is shown again.
                MsgBox("Unable to load data from FP database", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                loadFPFrom(loadedFP)
                Return
            End Try

        Next
        ' Reached only when every file was read. The failure path returns from inside the loop.
        ActiveHandle.Close()

        ' After the loop, line still holds the last file name, which becomes the loaded database
        ' and Save target.
        loadedFP = line
        labelFPdb()

        ' lockedcount counts files in use, so the message appears at most once per load.
        If lockedcount > 0 Then
            MsgBox("File is open in another application and is locked to writing.", MsgBoxStyle.Information, My.Resources.OUR_NAME)
        End If

        If FPTreeView.Nodes.Count > 0 And Not loadedisLocked Then
            RemoveToolStripButton.Enabled = True
        Else
            RemoveToolStripButton.Enabled = False
        End If


    End Sub


    ''' <summary>
    ''' Builds the group caption from three tests. Example: loadedFP equals both localFP and
    ''' currentFP and the file is not locked gives "...loaded from: (default) [CURRENT]" with Set As
    ''' Current disabled. These comparisons are case-sensitive, unlike newCurrentFPdb.
    ''' </summary>
    Private Sub labelFPdb()
        GroupBox1.Text = "Reading Global Ignore list loaded from:"
        lbl_GlobFPdb_filename.Text = loadedFP
        If loadedFP = localFP Then
            GroupBox1.Text = GroupBox1.Text & " (default)"
        End If
        If loadedFP = currentFP Then
            GroupBox1.Text = GroupBox1.Text & " [CURRENT]"
            Me.button_SetAsCurrent.Enabled = False
        Else
            Me.button_SetAsCurrent.Enabled = True
        End If
        If loadedisLocked Then
            GroupBox1.Text = GroupBox1.Text & " <LOCKED>"
            Me.button_SetAsCurrent.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Save As: writes both lists to a chosen file, which then becomes the loaded database. The
    ''' dialog starts on the loaded file.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim destfilename As String = ""
        Dim savedialog As SaveFileDialog = New SaveFileDialog
        Dim result As DialogResult

        With savedialog
            .CheckPathExists = True
            .CheckFileExists = False
            .CreatePrompt = True
            .DefaultExt = ".ssfp"
            ' An empty loadedFP leaves the initial directory unset, because GetDirectoryName
            ' cannot work from it.
            If loadedFP <> "" Then
                .InitialDirectory = Path.GetDirectoryName(loadedFP)
            End If
            .FileName = loadedFP
            .OverwritePrompt = True
            .RestoreDirectory = True
            .Title = "Select a destination file"


        End With
        result = savedialog.ShowDialog
        If result = Windows.Forms.DialogResult.Abort Or result = Windows.Forms.DialogResult.Cancel Or result = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        destfilename = savedialog.FileName
        Debug.WriteLine("Overwriting: " & destfilename)
        ' A .ss3 destination stops the save before the existing file is wiped.
        If Path.GetExtension(destfilename).ToLower = ".ss3" Then
            MsgBox("Cannot currently update the FP list in a session file.  Select an FP collect (.ssfp) instead.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            Exit Sub
        End If
        ' An existing destination goes through Module2.wipe before the new handle is created, and
        ' the wipe always runs before any row is written.
        If IO.File.Exists(destfilename) Then
            Module2.wipe(destfilename, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)
        End If

        ' cnnFP is assigned before the AddGlobalFP and AddMustKeep loops and closed once both have
        ' finished.
        cnnFP = createFPhandle(destfilename)
        Me.Cursor = Cursors.WaitCursor

        Debug.Print("About to grab keys")
        ' False-positive paths go to AddGlobalFP and must-keep paths to AddMustKeep. IsFP matches
        ' paths by the glob, and an empty glob would match every file.
        Dim lKeys As ICollection = FPPaths.Keys
        Debug.Print("About to enter key loop")
        For Each key As String In lKeys
            Debug.Print("key loop")
            Debug.Print("   iteration = " & key)
            AddGlobalFP(key, path2glob(key), FPSHA1(key), FPObserved(key))

        Next
        ' Must-keep entries are written with their hash and path but without their stored date.
        For Each key As String In MKPaths.Keys
            AddMustKeep(key, path2glob(key), MKSHA1(key))
        Next
        ' The saved file becomes the loaded database, so later Save Current calls and save prompts
        ' target it.
        loadedFP = destfilename
        labelFPdb()
        Me.Cursor = Cursors.Default
        cnnFP.Close()
        ' Clearing NoAction marks the lists as saved, so later prompts stay quiet until the next
        ' edit.
        StateChange = False
        NoAction = True
        MsgBox("FP/MK list updated.", MsgBoxStyle.Information, My.Resources.OUR_NAME)
    End Sub

    ''' <summary>
    ''' Merges the rows of several chosen files into one new database file, then shows the merged
    ''' lists. Files in use are skipped and counted, and a file that fails to read is skipped after
    ''' logging.
    ''' </summary>
    Private Sub ConsolidateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConsolidateToolStripMenuItem.Click
        Dim myFpList As String = vbNewLine _
                                 & "[Consolidate] is a tool to help you aggregate False Positives from multiple " & vbNewLine _
                                 & "Spider Statefiles and FPdb's into a single FPdb." & vbNewLine & vbNewLine _
                                 & "Do you wish to continue?"
        Dim mycustomdialog As New CustomDialog(myFpList, "Consolidate Tool")
        mycustomdialog.ShowDialog()
        If mycustomdialog.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Dim selectedFiles As ArrayList = New ArrayList
        Dim filelistChecked As ArrayList = New ArrayList
        Dim checkedID As ArrayList = New ArrayList
        Dim opendialog As OpenFileDialog = New OpenFileDialog
        Dim result As DialogResult
        Dim gfile As String = ""
        Dim lockedcnt As Integer = 0
        Dim dtstring As String = Date.Now.ToString

        With opendialog
            .AddExtension = False
            .CheckFileExists = True
            .CheckPathExists = True
            .InitialDirectory = GenerateStatePathName()
            .Multiselect = True
            .RestoreDirectory = True
            .Title = "Select Spider State Files"
        End With
        result = opendialog.ShowDialog

        If result = Windows.Forms.DialogResult.Abort Or result = Windows.Forms.DialogResult.Cancel Or result = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        selectedFiles.AddRange(opendialog.FileNames)
        ' Only the tables are cleared here. The tree keeps the old view until the merge is
        ' written, or until loadFPFrom restores it on cancel.
        FPPaths.Clear()
        FPFiles.Clear()
        FPSHA1.Clear()
        FPObserved.Clear()
        MKPaths.Clear()
        MKFiles.Clear()
        MKSHA1.Clear()
        MKObserved.Clear()


        For Each gfile In selectedFiles
            Debug.WriteLine("File: " & gfile)
            ' A locked file is skipped without being opened and is counted for the message after
            ' the loop.
            If FileInUse(gfile) Then
                lockedcnt = lockedcnt + 1
                Continue For
            End If

            Try
                ActiveHandle.Close()
            Catch ex As Exception
                Debug.WriteLine("Error closing active FP file handle: " & ex.ToString)
            End Try
            ActiveHandle = createFPhandle(gfile)
            Try
                Dim mycommand As SQLiteCommand = ActiveHandle.CreateCommand
                mycommand.CommandText = "SELECT * from FP"
                Dim myreader As SQLiteDataReader = mycommand.ExecuteReader(CommandBehavior.SequentialAccess)
                Dim line, path, sha1, dateobserved, rowid As String
                Dim type As Integer
                Dim TreeNode As TreeNode

                While myreader.Read
                    type = myreader(0)
                    dateobserved = myreader(1).ToString
                    path = myreader(2).ToString
                    rowid = myreader(3).ToString
                    sha1 = myreader(4).ToString

                    ' As in loadFPFrom, the first file in selection order that holds a path
                    ' supplies its date and hash. FPFiles and MKFiles are not filled during a
                    ' merge.
                    Select Case type
                        Case HitType.FP.GetHashCode
                            If Not FPPaths.Contains(path) Then
                                FPPaths.Add(path, "1")
                                FPSHA1.Add(path, sha1)
                                FPObserved.Add(path, dateobserved)
                            End If
                        Case HitType.mustkeep.GetHashCode
                            If Not MKPaths.Contains(path) Then
                                MKPaths.Add(path, "1")
                                MKSHA1.Add(path, sha1)
                                MKObserved.Add(path, dateobserved)
                            End If
                        Case Else
                    End Select
                End While
                mycommand.Dispose()
            Catch ex As Exception
                Debug.WriteLine("Exception: " & ex.ToString)
            End Try
        Next
        If lockedcnt > 0 Then
            MsgBox("Skipped " & lockedcnt.ToString & " locked files.", MsgBoxStyle.Information, My.Resources.OUR_NAME)
        End If

        Dim destfilename As String = ""
        Dim savedialog As SaveFileDialog = New SaveFileDialog

        With savedialog
            .CheckPathExists = True
            .CheckFileExists = False
            .CreatePrompt = True
            .DefaultExt = ".ssfp"
            .InitialDirectory = Path.GetDirectoryName(My.Resources.FP_DB_FILENAME)
            .FileName = Path.GetFileName(My.Resources.FP_DB_FILENAME)
            .OverwritePrompt = True
            .RestoreDirectory = True
            .Title = "Select a destination file"


        End With
        result = savedialog.ShowDialog
        If result = Windows.Forms.DialogResult.Abort Or result = Windows.Forms.DialogResult.Cancel Or result = Windows.Forms.DialogResult.No Then
            ' The merged tables are dropped, and the list loaded before is shown again.
            loadFPFrom(loadedFP)
            Exit Sub
        End If
        destfilename = savedialog.FileName
        Debug.WriteLine("Overwriting: " & destfilename)
        ' Refusing a .ss3 destination drops the merge and restores the previous view, the same as
        ' cancelling.
        If Path.GetExtension(destfilename).ToLower = ".ss3" Then
            MsgBox("Cannot currently update the FP list in a session file.  Select an FP collect (.ssfp) instead.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            loadFPFrom(loadedFP)
            Exit Sub
        End If
        If IO.File.Exists(destfilename) Then
            Module2.wipe(destfilename, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)
        End If

        cnnFP = createFPhandle(destfilename)
        ' The counter is reset and reused to count insert attempts for the final message. Rows
        ' skipped by OR IGNORE are counted too.
        lockedcnt = 0
        Me.Cursor = Cursors.WaitCursor
        ' Both lists are written in sorted key order.
        Dim sFPPaths As String() = SortKeys(FPPaths)
        Dim sMKPaths As String() = SortKeys(MKPaths)
        Dim sqlcommand As SQLiteCommand = cnnFP.CreateCommand
        ' OR IGNORE makes SQLite skip a row that violates a table constraint instead of failing
        ' the whole write. One command is reused, with its parameters cleared before each row.
        sqlcommand.CommandText = "INSERT or IGNORE into FP (type,dateadded,path,glob,SHA1) values (@TYPE,@DATE,@PATH,@GLOB,@HASH)"
        For Each fppath As String In sFPPaths
            lockedcnt = lockedcnt + 1
            sqlcommand.Parameters.Clear()
            sqlcommand.Parameters.AddWithValue("TYPE", HitType.FP.GetHashCode)
            sqlcommand.Parameters.AddWithValue("DATE", FPObserved(fppath))
            sqlcommand.Parameters.AddWithValue("PATH", fppath)
            sqlcommand.Parameters.AddWithValue("GLOB", path2glob(fppath))
            sqlcommand.Parameters.AddWithValue("HASH", FPSHA1(fppath))
            sqlcommand.ExecuteNonQuery()
        Next
        For Each mkpath As String In sMKPaths
            lockedcnt = lockedcnt + 1
            sqlcommand.Parameters.Clear()
            sqlcommand.Parameters.AddWithValue("TYPE", HitType.mustkeep.GetHashCode)
            sqlcommand.Parameters.AddWithValue("DATE", MKObserved(mkpath))
            sqlcommand.Parameters.AddWithValue("PATH", mkpath)
            sqlcommand.Parameters.AddWithValue("GLOB", path2glob(mkpath))
            sqlcommand.Parameters.AddWithValue("HASH", MKSHA1(mkpath))
            sqlcommand.ExecuteNonQuery()
        Next
        sqlcommand.Dispose()
        ' The merged tables are shown after the write, and loadedFP and the label name the new
        ' file.
        FPTreeView.Nodes.Clear()
        CurrentState = FPEditorState.FalsePositives
        FPMKToggle.Text = "Must Keep"
        ' The tables now hold the merged rows, so LoadList rebuilds the false-positive view from
        ' them.
        LoadList()
        loadedFP = destfilename
        labelFPdb()
        Me.Cursor = Cursors.Default
        cnnFP.Close()
        ' Example: 3 false positives and 2 must-keep paths report "5 paths added".
        MsgBox(lockedcnt.ToString & " paths added to new FP/MK list", MsgBoxStyle.Information, My.Resources.OUR_NAME)
    End Sub

    ''' <summary>
    ''' Shared by the Exit menu and FormClosing. With unsaved edits it offers Save Current, not Save
    ''' As, then closes the read handle.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        If NoAction = False Then
            Dim result As MsgBoxResult = MsgBox("Do you want to save the changes you've made to " & Path.GetFileName(loadedFP) & "?", MsgBoxStyle.YesNoCancel, "Save changes?")
            If result = MsgBoxResult.Yes Then
                SaveCurrentToolStripMenuItem_Click(sender, e)
            ElseIf result = MsgBoxResult.Cancel Then
                ' While the form is closing, Cancel keeps it open.
                If TypeOf e Is FormClosingEventArgs Then CType(e, FormClosingEventArgs).Cancel = True
                Return
            End If
            ' The question is answered, so the closing that follows does not ask it again.
            NoAction = True
        End If


        ' ActiveHandle may be Nothing or already closed; the check and the Try cover both cases.
        Try
            If ActiveHandle.State = ConnectionState.Open Then
                ActiveHandle.Close()
            End If
        Catch ex As Exception
            Debug.WriteLine("Exit exception: " & ex.ToString)
        End Try

        ' Only the menu path calls Close. That Close raises FormClosing, which runs this handler
        ' again; by then NoAction is True, so the question is not repeated.
        If Not TypeOf e Is FormClosingEventArgs Then Me.Close()

    End Sub

    ''' <summary>
    ''' Removes the selected node from the tree and its path from the tables of the shown list, then
    ''' marks the lists as changed.
    ''' </summary>
    Private Sub removemenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Remove.Click
        Dim selected As TreeNode = FPTreeView.SelectedNode
        If selected Is Nothing Then Exit Sub
        FPTreeView.Nodes.Remove(selected)
        DropPath(selected.Text)
        ' NoAction = False is what the save prompts test.
        NoAction = False
        If FPTreeView.Nodes.Count > 0 Then
            RemoveToolStripButton.Enabled = True
        Else
            RemoveToolStripButton.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Replaces the selected path with an edited one in the shown list. The date is set to now and
    ''' the hash is recomputed.
    ''' </summary>
    Private Sub edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Edit.Click
        Dim selected As TreeNode = FPTreeView.SelectedNode
        If selected Is Nothing Then Exit Sub
        Dim path As String = selected.Text
        Dim newpath As String = ""
        Dim hash As String
        Dim fpedit As FPEditPath = New FPEditPath
        Dim result As DialogResult
        Dim dt As String = Date.Now.ToString
        fpedit.FPPath.Text = path
        result = fpedit.ShowDialog

        If result = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        newpath = fpedit.FPPath.Text
        Dim TreeNode As TreeNode
        ' An existing file is hashed by content through LogHandler.FileSHA1. For a path with no
        ' file, the SHA1 of the path text is used instead.
        If IO.File.Exists(newpath) Then
            hash = LogHandler.FileSHA1(newpath)
        Else
            Dim SHA1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
            SHA1.ComputeHash(StringDohicky.StrToByteArray(newpath))

            Dim byteArray() As Byte = SHA1.Hash
            Dim sFile As System.Text.StringBuilder = New System.Text.StringBuilder()
            ' Each byte becomes two uppercase hex digits, so the 20-byte digest yields 40
            ' characters. Example: byte 10 gives "0A" and byte 255 gives "FF".
            For Each aByte As Byte In byteArray
                sFile.Append(String.Format("{0:X2}", aByte))
            Next aByte
            hash = sFile.ToString().Replace(" ", String.Empty)
            SHA1.Clear()
        End If
        ' The new node goes at the end of the tree. Sorted order returns on the next LoadList.
        FPTreeView.Nodes.Remove(selected)
        TreeNode = FPTreeView.Nodes.Add(newpath)
        TreeNode.Nodes.Add("Date stored: " & dt)
        TreeNode.Nodes.Add("SHA1: " & hash)
        ' The old path is dropped before the new one is added. AddPath also drops the new path
        ' first, so saving an unchanged path replaces its entry instead of hitting a duplicate
        ' key.
        DropPath(path)
        AddPath(newpath, dt, hash)
        StateChange = True
        NoAction = False
    End Sub

    ''' <summary>
    ''' Change_Pass_Form_Exists stops a second ChangePassword window from opening while one is
    ''' already shown.
    ''' </summary>
    Private Sub ChangePasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangePasswordToolStripMenuItem.Click
        Dim pickPassword As ChangePassword = New ChangePassword
        If Not Change_Pass_Form_Exists Then
            Change_Pass_Form_Exists = True
            pickPassword.Show()
        End If
    End Sub

    ''' <summary>
    ''' Same flip as toggleFPMK, bound to the toggle button.
    ''' </summary>
    Private Sub FPMKToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FPMKToggle.Click
        Select Case CurrentState
            Case FPEditorState.FalsePositives
                CurrentState = FPEditorState.MustKeep
                FPMKToggle.Text = "False Positives"
                Me.Text = "Displaying Must Keep List"
            Case FPEditorState.MustKeep
                CurrentState = FPEditorState.FalsePositives
                FPMKToggle.Text = "Must Keep"
                Me.Text = "Displaying False Positive List"
            Case Else
                MsgBox("Boom!", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                Try
                    If ActiveHandle.State = ConnectionState.Open Then
                        ActiveHandle.Close()
                    End If
                Catch ex As Exception
                    Debug.WriteLine("Exit exception: " & ex.ToString)
                End Try
                Me.Close()
        End Select
        LoadList()
    End Sub

    ''' <summary>
    ''' Removes a path from the four tables of the shown list. Hashtable.Remove does nothing for an
    ''' absent key, and in the cleared state nothing is removed.
    ''' </summary>
    Private Sub DropPath(ByVal path As String)
        Select Case CurrentState
            Case FPEditorState.FalsePositives
                Try
                    FPPaths.Remove(path)
                    FPFiles.Remove(path)
                    FPSHA1.Remove(path)
                    FPObserved.Remove(path)
                Catch ex As Exception

                End Try
            Case FPEditorState.MustKeep
                Try
                    MKPaths.Remove(path)
                    MKFiles.Remove(path)
                    MKSHA1.Remove(path)
                    MKObserved.Remove(path)
                Catch ex As Exception

                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Adds or replaces a path with its date and hash in the tables of the shown list. The Try
    ''' swallows any duplicate-key exception from Add.
    ''' </summary>
    Private Sub AddPath(ByVal path As String, ByVal observed As String, ByVal sha1 As String)
        ' Dropping first lets Add succeed when the path is already present, so the new date and
        ' hash win.
        DropPath(path)
        Select Case CurrentState
            Case FPEditorState.FalsePositives
                Try
                    FPPaths.Add(path, "1")
                    FPFiles.Add(path, System.IO.Path.GetFileName(path))
                    FPSHA1.Add(path, sha1)
                    FPObserved.Add(path, observed)
                Catch ex As Exception

                End Try
            Case FPEditorState.MustKeep
                Try
                    MKPaths.Add(path, "1")
                    MKFiles.Add(path, System.IO.Path.GetFileName(path))
                    MKSHA1.Add(path, sha1)
                    MKObserved.Add(path, observed)
                Catch ex As Exception

                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Redraws the tree from the shown list in sorted order, with a date node and a hash node under
    ''' each path.
    ''' </summary>
    Private Sub LoadList()
        FPTreeView.Nodes.Clear()
        Select Case CurrentState
            Case FPEditorState.FalsePositives
                Dim fppp As String() = SortKeys(FPPaths)
                For Each key As String In fppp
                    Dim TreeNode As TreeNode = FPTreeView.Nodes.Add(key)
                    ' This relies on every key of FPPaths also being in FPSHA1 and FPObserved,
                    ' which the loaders and AddPath keep by adding all of them together.
                    TreeNode.Nodes.Add("Date stored: " & FPObserved(key).ToString)
                    TreeNode.Nodes.Add("SHA1: " & FPSHA1(key).ToString)
                Next
            Case FPEditorState.MustKeep
                Dim mkpp As String() = SortKeys(MKPaths)
                For Each key As String In mkpp
                    Dim TreeNode As TreeNode = FPTreeView.Nodes.Add(key)
                    TreeNode.Nodes.Add("Date stored: " & MKObserved(key).ToString)
                    TreeNode.Nodes.Add("SHA1: " & MKSHA1(key).ToString)
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Copies a table's keys into a sorted array, so the caller can add to or remove from the table
    ''' while looping over the result.
    ''' </summary>
    Private Function SortKeys(ByVal hash As Hashtable) As String()
        Dim keys As ICollection = hash.Keys
        ' The array has hash.Count slots. Example: 3 keys give arr(2), three slots; 0 keys give
        ' arr(-1), an empty array, so the sort and the caller's loop do nothing.
        Dim arr(hash.Count - 1) As String

        keys.CopyTo(arr, 0)
        Array.Sort(arr)
        Return arr
    End Function

    Private Sub FPEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


    End Sub

    ''' <summary>
    ''' Opens on the database in use: it becomes the current file and the loaded one, and the
    ''' Current flag starts cleared.
    ''' </summary>
    Private Sub FPEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FileList.Clear()
        newCurrentFP = False
        currentFPatLoad = ""

        currentFPatLoad = GetGlobFPInUse()
        currentFP = currentFPatLoad
        loadedFP = currentFP
        Debug.Print("loadedFP NOT in use: " & loadedFP)

        FileList.Add(loadedFP)
        loadFPFrom(loadedFP)
        labelFPdb()
        ' Import from current scan is offered only when GetStateInUse names a scan.
        If GetStateInUse() = "" Then
            FromCurrentScanToolStripMenuItem.Enabled = False
        Else
            FromCurrentScanToolStripMenuItem.Enabled = True
        End If
        ' Loading is not an edit, so the form opens with nothing to save.
        NoAction = True
    End Sub

    Private Sub radio_FP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio_FP.CheckedChanged
        ' The toggle runs only when the other list is shown, as after a load that reset the view.
        If radio_FP.Checked And CurrentState <> FPEditorState.FalsePositives Then
            toggleFPMK()
        End If
    End Sub

    ''' <summary>
    ''' Like radio_FP, this toggles only when the must-keep list is not already shown.
    ''' </summary>
    Private Sub radio_MK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio_MK.CheckedChanged

        If radio_MK.Checked And CurrentState <> FPEditorState.MustKeep Then
            toggleFPMK()
        End If

    End Sub


    ''' <summary>
    ''' Forwards to Add_Click, like the toolbar and menu add commands.
    ''' </summary>
    Private Sub button_AddFP_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs)
        Add_Click(sender, e)
    End Sub


    ''' <summary>
    ''' Closing from the title bar or elsewhere also goes through the exit handler. It receives
    ''' these event args so that Cancel can keep the form open.
    ''' </summary>
    Private Sub FPEditor_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ExitToolStripMenuItem_Click(sender, e)
    End Sub



    ''' <summary>
    ''' Takes a path and a hash from the FPAddPath dialog and adds them to the shown list, stamped
    ''' with the current date and time.
    ''' </summary>
    Private Sub Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Add.Click
        Dim addform As FPAddPath = New FPAddPath("")
        Dim result As DialogResult
        Dim dt As String = Date.Now.ToString
        Dim path As String = ""
        Dim hash As String

        result = addform.ShowDialog

        If result = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        path = addform.FPPath.Text
        hash = addform.FPHash.Text
        ' As in edit_Click, the node goes at the end of the tree until the next LoadList sorts it.
        Dim TreeNode As TreeNode = FPTreeView.Nodes.Add(path)
        TreeNode.Nodes.Add("Date stored: " & dt)
        TreeNode.Nodes.Add("SHA1: " & hash)
        AddPath(path, dt, hash)
        StateChange = True
        NoAction = False
    End Sub

    ''' <summary>
    ''' Marks the loaded database as the current one. newCurrentFPdb and getCurrentFPdb report this
    ''' to callers, and the label gains [CURRENT].
    ''' </summary>
    Private Sub button_SetAsCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_SetAsCurrent.Click
        newCurrentFP = True
        currentFP = loadedFP
        Me.button_SetAsCurrent.Enabled = False
        labelFPdb()
    End Sub

    Private Sub AddManuallyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddManuallyToolStripMenuItem.Click

        Add_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Me.Close raises FormClosing, so the save prompt still runs.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Me.Close()
    End Sub

    Private Sub AddToolStripSplitButton1_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddToolStripSplitButton1.ButtonClick
        AddManuallyToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Lets the user pick rows from the FP table reachable through cnn and adds the checked ones to
    ''' the shown list.
    ''' </summary>
    Private Sub FromCurrentScanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromCurrentScanToolStripMenuItem.Click
        Dim scanindb As String = GetStateInUse()
        If scanindb <> "" Then
            Dim rowList As New ArrayList
            Dim command As SQLiteCommand = cnn.CreateCommand
            ' The query does not filter on type, so the dialog lists every row of the table. Each
            ' row keeps rowid, path, SHA1 and date in that order.
            command.CommandText = "SELECT rowid,path,SHA1,dateadded from FP "
            Dim dataReader As SQLiteDataReader = command.ExecuteReader(CommandBehavior.Default)
            Dim SelectedRows As String
            Debug.WriteLine("pulling in rows from FP ..." & dataReader.FieldCount.ToString())
            Debug.Print("sql.hasrows = " & dataReader.HasRows.ToString)


            Try
                Dim MyRowID, MyFilePath, MySHA1, MyDateAdded As String
                While dataReader.Read
                    MyRowID = ""
                    MyFilePath = ""
                    MySHA1 = ""
                    MyDateAdded = ""
                    MyRowID = dataReader(0)
                    MyFilePath = dataReader(1)
                    MySHA1 = dataReader(2)
                    MyDateAdded = dataReader(3)
                    Debug.Print("rowid = " & MyRowID)
                    Dim row As New ArrayList
                    row.Add(MyRowID)
                    row.Add(MyFilePath)
                    row.Add(MySHA1)
                    row.Add(MyDateAdded)
                    rowList.Add(row)
                End While

                dataReader.Close()
                command.Dispose()

                Debug.Print("pre rowList.count = " & rowList.Count.ToString)
                Dim mypopupviewcheckdialog As PopUpViewCheckDialog = New PopUpViewCheckDialog(rowList, "These are the files marked as False Positive in the current Spider Scan." & vbNewLine & vbNewLine & "Check which ones you want to import, then click OK.", "Import from current scan.")
                mypopupviewcheckdialog.ShowDialog()
                If mypopupviewcheckdialog.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim checkedID As ArrayList = mypopupviewcheckdialog.getCheckedIDs

                    ' For each checked ID, every collected row is scanned and matched by its rowid
                    ' text. Each matching row is added to the tree and to the tables of the shown
                    ' list.
                    For Each ID As String In checkedID
                        For Each filerow As ArrayList In rowList
                            If filerow(0).ToString = ID Then
                                myFilePath = filerow(1).ToString
                                mySHA1 = filerow(2).ToString
                                myDateAdded = filerow(3).ToString
                                Dim TreeNode As TreeNode = FPTreeView.Nodes.Add(myFilePath)
                                TreeNode.Nodes.Add("Date stored: " & myDateAdded)
                                TreeNode.Nodes.Add("SHA1: " & mySHA1)
                                AddPath(myFilePath, myDateAdded, mySHA1)
                                StateChange = True
                                NoAction = False
                            End If

                        Next
                    Next
                End If

            Catch ex As Exception
                MsgBox("Exception!")
                Debug.Print(ex.ToString)
            End Try
        End If



    End Sub

    Private Sub LoadDefaultFPdbToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadDefaultFPdbToolStripMenuItem.Click
        ' As in Load, unsaved changes are offered for saving first.
        If NoAction = False Then
            Dim result As MsgBoxResult = MsgBox("Do you want to save the changes you've made to " & System.IO.Path.GetFileName(loadedFP) & "?", MsgBoxStyle.YesNoCancel, "Save changes?")
            If result = MsgBoxResult.Yes Then
                SaveToolStripMenuItem_Click(sender, e)
            ElseIf result = MsgBoxResult.Cancel Then
                Return
            End If
        End If

        ' loadedFP is set after loadFPFrom returns, so labelFPdb then reports the default file.
        FileList.Clear()
        FileList.Add(localFP)
        loadFPFrom(localFP)
        loadedFP = localFP
        labelFPdb()

    End Sub

    ''' <summary>
    ''' Imports checked rows from the FP table of another scan or database file into the shown list.
    ''' The file is opened through its own temporary connection.
    ''' </summary>
    Private Sub OtherScanOrFPDBToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OtherScanOrFPDBToolStripMenuItem.Click
        Dim opendialog As OpenFileDialog = New OpenFileDialog
        Dim snapshotroot As String = GenerateStatePathName()
        Dim result As DialogResult
        Dim sourcefilename As String = ""
        Dim loadedlocked As String = ""
        Dim lockedcount As Integer = 0

        With opendialog
            .AddExtension = False
            .CheckFileExists = True
            .CheckPathExists = True
            .InitialDirectory = snapshotroot
            .Multiselect = False
            .RestoreDirectory = True
            .Title = "Select Spider State Files"
        End With
        result = opendialog.ShowDialog

        If result = Windows.Forms.DialogResult.Abort Or _
           result = Windows.Forms.DialogResult.Cancel Or _
           result = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        sourcefilename = opendialog.FileName

        If sourcefilename <> "" Then

            Dim TempConn As SQLiteConnection
            Dim dbfilename As String = entropy_file
            ' With no /E: keyfile, the key the program's scans use by default.
            If String.IsNullOrEmpty(dbfilename) Then dbfilename = getDefaultEntropy()

            Try
                ' A file with no key (a Global Ignore list or a /unencrypted scan) is opened as
                ' it is; any other with the password derived from entropy_file. A file
                ' protected with another password fails here and nothing is imported.
                TempConn = New SQLiteConnection("Data Source=" & sourcefilename)
                If Not SQL.IsPlainDatabase(sourcefilename) Then TempConn.SetPassword(GenerateDBPassword(dbfilename))
                TempConn.Open()
                ' The key is checked only when the file is first read, so a wrong key fails here.
                Call New SQLiteCommand("SELECT count(*) FROM sqlite_master", TempConn).ExecuteScalar()
            Catch ex As Exception
                MsgBox("Unable to open database.")
                Return
            End Try

            ' The rows are gathered exactly as in FromCurrentScan, through the temporary
            ' connection.
            Dim rowList As New ArrayList
            Dim command As SQLiteCommand = TempConn.CreateCommand
            command.CommandText = "SELECT rowid,path,SHA1,dateadded from FP "
            Dim dataReader As SQLiteDataReader = command.ExecuteReader(CommandBehavior.Default)
            Dim SelectedRows As String
            Debug.WriteLine("pulling in rows from FP ..." & dataReader.FieldCount.ToString())
            Debug.Print("sql.hasrows = " & dataReader.HasRows.ToString)


            Try
                Dim MyRowID, MyFilePath, MySHA1, MyDateAdded As String
                While dataReader.Read
                    MyRowID = ""
                    MyFilePath = ""
                    MySHA1 = ""
                    MyDateAdded = ""
                    MyRowID = dataReader(0)
                    MyFilePath = dataReader(1)
                    MySHA1 = dataReader(2)
                    MyDateAdded = dataReader(3)
                    Debug.Print("rowid = " & MyRowID)
                    Dim row As New ArrayList
                    row.Add(MyRowID)
                    row.Add(MyFilePath)
                    row.Add(MySHA1)
                    row.Add(MyDateAdded)
                    rowList.Add(row)
                End While

                dataReader.Close()
                command.Dispose()
                ' The temporary connection is closed before the selection dialog, so the source
                ' file is not held open while the user chooses.
                TempConn.Close()
                Debug.Print("pre rowList.count = " & rowList.Count.ToString)
                Dim mypopupviewcheckdialog As PopUpViewCheckDialog = New PopUpViewCheckDialog(rowList, "These are the files marked as False Positive in the current Spider Scan." & vbNewLine & vbNewLine & "Check which ones you want to import, then click OK.", "Import from current scan.")
                mypopupviewcheckdialog.ShowDialog()
                If mypopupviewcheckdialog.DialogResult = Windows.Forms.DialogResult.OK Then
                    Dim checkedID As ArrayList = mypopupviewcheckdialog.getCheckedIDs

                    For Each ID As String In checkedID
                        For Each filerow As ArrayList In rowList
                            If filerow(0).ToString = ID Then
                                myFilePath = filerow(1).ToString
                                mySHA1 = filerow(2).ToString
                                myDateAdded = filerow(3).ToString
                                Dim TreeNode As TreeNode = FPTreeView.Nodes.Add(myFilePath)
                                TreeNode.Nodes.Add("Date stored: " & myDateAdded)
                                TreeNode.Nodes.Add("SHA1: " & mySHA1)
                                ' Imported rows join the shown list, whichever it is, and mark the
                                ' lists as changed.
                                AddPath(myFilePath, myDateAdded, mySHA1)
                                StateChange = True
                                NoAction = False
                            End If

                        Next
                    Next
                End If

            Catch ex As Exception
                MsgBox("Exception!")
                Debug.Print(ex.ToString)
            End Try

        End If


    End Sub

    ''' <summary>
    ''' Writes both lists back to the loaded database after a Yes/No confirmation, without a file
    ''' dialog. loadedFP and the label stay unchanged.
    ''' </summary>
    Private Sub SaveCurrentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCurrentToolStripMenuItem.Click

        Dim destfilename As String = ""
        Dim checkmsg As String = "Save to " & loadedFP & "?"
        Dim result As MsgBoxResult = MsgBox(checkmsg, MsgBoxStyle.YesNo, "Confirm Save")
        If result = MsgBoxResult.No Then Exit Sub

        destfilename = loadedFP
        Debug.WriteLine("Overwriting: " & destfilename)
        ' As in Save As, a session file (.ss3) is refused before any wipe.
        If Path.GetExtension(destfilename).ToLower = ".ss3" Then
            MsgBox("Cannot currently update the FP list in a session file.  Select an FP collect (.ssfp) instead.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            Exit Sub
        End If
        ' As in Save As, the existing file is wiped before cnnFP is created for it.
        If IO.File.Exists(destfilename) Then
            Module2.wipe(destfilename, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)
        End If

        cnnFP = createFPhandle(destfilename)
        Me.Cursor = Cursors.WaitCursor

        Debug.Print("About to grab keys")
        Dim lKeys As ICollection = FPPaths.Keys
        Debug.Print("About to enter key loop")
        For Each key As String In lKeys
            Debug.Print("key loop")
            Debug.Print("   iteration = " & key)
            AddGlobalFP(key, path2glob(key), FPSHA1(key), FPObserved(key))

        Next
        For Each key As String In MKPaths.Keys
            AddMustKeep(key, path2glob(key), MKSHA1(key))
        Next
        Me.Cursor = Cursors.Default
        cnnFP.Close()
        ' A finished save clears the pending-change flags, so Exit no longer prompts.
        StateChange = False
        NoAction = True
        MsgBox("FP/MK list updated.", MsgBoxStyle.Information, My.Resources.OUR_NAME)

    End Sub

    ''' <summary>
    ''' Same removal as the context menu, bound to the toolbar button.
    ''' </summary>
    Private Sub RemoveToolStripButton_Click(ByVal sender As System.Object,
                                            ByVal e As System.EventArgs) _
                                            Handles RemoveToolStripButton.Click
        removemenu_Click(sender, e)


    End Sub
End Class
