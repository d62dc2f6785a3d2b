Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.SQLite
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports spider4

' The results window on a scan the test runs through the program's own worker: the tree, the
' actions of the menus and toolbar on highlighted and checked files and hits, and the list view.
' Every confirmation is answered as a user agreeing would; a folder chooser gets the target folder.
<Collection("spider4")>
Public Class ResultsActionsTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own temp root with a GUID suffix, so test classes never share files.
    ''' The data folder holds the files the scan reads, and the target folder receives the copies
    ''' made by secure moves.
    ''' </summary>
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "spider4results_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly data As String = Path.Combine(root, "data")
    Private ReadOnly target As String = Path.Combine(root, "target")
    ''' <summary>
    ''' This is captured before the constructor overrides XDG_DATA_HOME, so Dispose can put back
    ''' whatever value, or absence of value, the process had.
    ''' </summary>
    Private ReadOnly oldXdg As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
    ''' <summary>
    ''' This is captured before the constructor installs a WindowsFormsSynchronizationContext, and
    ''' Dispose restores it.
    ''' </summary>
    Private ReadOnly oldContext As SynchronizationContext = SynchronizationContext.Current
    ''' <summary>
    ''' This is the results window. The constructor creates it and runs the whole scan through it,
    ''' and every test then acts on its tree and menus.
    ''' </summary>
    Private ReadOnly main As Form1
    ' Title and text of each dialog answered, in order.
    Private ReadOnly dialogs As New List(Of String)
    ''' <summary>
    ''' A WinForms timer ticks on the UI thread's message loop. It keeps firing while a menu click
    ''' blocks inside a modal dialog's own loop, so it can answer that dialog. It polls every 100
    ''' ms.
    ''' </summary>
    Private ReadOnly answer As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New()
        ' Both folders must exist before the files are written and before any secure move chooses
        ' target as its destination.
        Directory.CreateDirectory(data)
        Directory.CreateDirectory(target)
        ' The program's per-user data under XDG_DATA_HOME is redirected into root, so it is
        ' deleted with the rest of the test tree.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(root, "home"))
        ' Hit counts per file matter to later tests. a.txt has two hits, b.txt one, c.txt three,
        ' and the .docx and .doc files one each; the sort test checks exactly these counts.
        File.WriteAllText(P("a.txt"), "Name: J. Doe" & vbLf & "SSN 457-55-5462" & vbLf & "Card 4532 0151 1283 0366" & vbLf)
        File.WriteAllText(P("b.txt"), "Payroll SSN 412-77-3301 on file." & vbLf)
        File.WriteAllText(P("c.txt"), "SSN 478-36-1209, 321-54-9876 and 536-90-4399." & vbLf)
        ' This builds a minimal .docx: a zip whose only entry is word/document.xml. ReadZipPart
        ' reads that entry back to compare text before and after redaction.
        Using z As New ZipOutputStream(File.Create(P("report.docx")))
            z.PutNextEntry(New ZipEntry("word/document.xml"))
            Using w As New StreamWriter(z)
                w.Write("<?xml version=""1.0"" encoding=""UTF-8""?><w:document xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""><w:body><w:p><w:r><w:t>Bob SSN 401-64-7722.</w:t></w:r></w:p></w:body></w:document>")
            End Using
        End Using
        ' A Word 97-2003 file: the compound-file signature, then the text.
        Dim doc As Byte() = New Byte(767) {}
        ' The rest of the 768-byte buffer stays zero, with the ASCII text at offset 512. The
        ' redact test compares the whole file as ASCII, so only the hit's bytes may differ
        ' afterwards.
        Array.Copy(New Byte() {&HD0, &HCF, &H11, &HE0, &HA1, &HB1, &H1A, &HE1}, doc, 8)
        Dim memo As Byte() = Text.Encoding.ASCII.GetBytes("Memo about SSN 287-65-4321 for review.")
        Array.Copy(memo, 0, doc, 512, memo.Length)
        File.WriteAllBytes(P("memo.doc"), doc)

        ' Module1 holds process-wide settings. They are reset to factory values first and then
        ' overridden one by one; Dispose calls factory_config again so the next class starts from
        ' the same state.
        Module1.factory_config()
        Module1.MyArgs = New Module1.CommandLineOpts
        Module1.SpiderShowOLEDBWarning = False
        Module1.StartDir = data
        Module1.SpiderRunMode = Module1.RunMode.Disk
        ' A fresh key file is generated and passed with /E:, together with /DB:, so the scan
        ' database is keyed by it and written inside root.
        Dim key As String = Path.Combine(root, "scan.key")
        Assert.True(SQL.GenerateEntropyFile(key))
        Module1.ParseCommandLine({"/E:", key, "/DB:", Path.Combine(root, "scan.ss3")})
        Module1.applyCommandLineSettings()
        ' The Global Ignore handle is opened on a file under root before the scan starts. Dispose
        ' closes it.
        Module1.cnnFP = SQL.createFPhandle(Path.Combine(root, "ignore.ssfp"))

        ' The worker reports to the window through the window's own message loop.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        ' The window is created only after the synchronization context is installed, so the
        ' worker's reports are posted to this thread.
        main = New Form1
        ' The answering timer starts before the scan, so any dialog the scan itself opens is also
        ' answered.
        AddHandler answer.Tick, AddressOf AnswerDialogs
        answer.Start()
        ' The test requires startSpiderScan to return 1 before it waits for the worker.
        Assert.Equal(1, main.startSpiderScan())
        ' The wait lasts up to 60 seconds. The worker's progress and completion callbacks are
        ' posted to this thread, so IsBusy only clears once DoEvents pumps them. The 10 ms sleep
        ' keeps the loop from spinning.
        Dim until As Date = Now.AddSeconds(60)
        Do While main.BackgroundWorker1.IsBusy And Now < until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        ' One more pump runs anything still queued from completion, so the tree is final before
        ' any test looks at it.
        Application.DoEvents()
        ' If the deadline passed with the worker still busy, the test fails here with a message
        ' instead of running tests on a partial scan.
        Assert.False(main.BackgroundWorker1.IsBusy, "the scan did not end")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is disposed first so no tick fires against a disposed window. The window
        ' follows, then the scan (cnn) and Global Ignore (cnnFP) connections are closed and
        ' cleared, so the next class opens its own.
        answer.Dispose()
        main.Dispose()
        For Each c As SQLiteConnection In {Module1.cnn, Module1.cnnFP}
            If c IsNot Nothing Then c.Close()
        Next
        Module1.cnn = Nothing
        Module1.cnnFP = Nothing
        ' The command-line options and key path set by the constructor are cleared before factory
        ' settings are restored.
        Module1.MyArgs = New Module1.CommandLineOpts
        Module1.entropy_file = ""
        Module1.factory_config()
        SynchronizationContext.SetSynchronizationContext(oldContext)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", oldXdg)
        ' An IOException while deleting root, for example from a file still held open, is ignored.
        ' Each run uses a new GUID folder, so leftovers cannot collide.
        Try
            Directory.Delete(root, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' This maps a bare name to its full path under data. Tree node names, database rows and
    ''' assertions all use this full path.
    ''' </summary>
    Private Function P(name As String) As String
        Return Path.Combine(data, name)
    End Function

    ' Yes, OK or the first button on each dialog; the target folder in the folder chooser.
    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' ToList takes a snapshot, because clicking a button closes forms and changes OpenForms
        ' during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            ' The main window, hidden forms and the list-view form are skipped, so only dialogs
            ' are answered.
            If f Is main Or Not f.Visible Or TypeOf f Is DetailViewForm Then Continue For
            ' Private instance fields of the dialog's class and of its base class are both read.
            ' Message text and a FolderBrowserDialog may live in fields rather than in controls.
            Dim fields As IEnumerable(Of FieldInfo) = f.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Concat(
                f.GetType.BaseType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance))
            ' This collects every String field's value. CStr of a field holding Nothing gives an
            ' empty string, which only adds a space to the record.
            Dim texts As IEnumerable(Of String) = From fi In fields Where fi.FieldType Is GetType(String) Select CStr(fi.GetValue(f))
            ' The record is the title, a colon, then the field strings and label texts joined by
            ' spaces. Tests search these records for words such as "Errors" or "Credit Card
            ' Number".
            dialogs.Add(f.Text & ": " & String.Join(" ", texts.Concat(From c In AllControls(f) Where TypeOf c Is Label Select c.Text)))
            ' A dialog holding a FolderBrowserDialog is treated as a folder chooser. Its
            ' SelectedPath is set to target and the dialog closes with OK, which is how secure
            ' moves end up in target.
            Dim chooser As FolderBrowserDialog = (From fi In fields Select TryCast(fi.GetValue(f), FolderBrowserDialog)).FirstOrDefault(Function(d) d IsNot Nothing)
            If chooser IsNot Nothing Then
                chooser.SelectedPath = target
                f.DialogResult = DialogResult.OK
                Continue For
            End If
            ' AllControls searches the whole control tree, and hidden buttons are ignored.
            Dim buttons As List(Of Button) = (From c In AllControls(f) Where TypeOf c Is Button AndAlso c.Visible Select CType(c, Button)).ToList
            ' The choice is a button whose text reads Yes once the access-key ampersand is
            ' stripped (so "&Yes" matches), or one named OK_Button. Otherwise the first visible
            ' button is used, and a dialog without buttons is simply closed.
            Dim pick As Button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes" Or b.Name = "OK_Button")
            If pick Is Nothing Then pick = buttons.FirstOrDefault()
            If pick Is Nothing Then f.Close() Else pick.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' This returns one zip entry as text. It is used to compare word/document.xml before and after
    ''' redaction, since the zip bytes themselves change when the file is rewritten.
    ''' </summary>
    Private Shared Function ReadZipPart(zip As String, part As String) As String
        Using z As New ZipFile(zip), r As New StreamReader(z.GetInputStream(z.GetEntry(part)))
            Return r.ReadToEnd()
        End Using
    End Function

    ''' <summary>
    ''' File nodes are direct children of the first root node, named "file:" plus the full path. The
    ''' result is Nothing once the file has left the tree, which tests use to assert that it was
    ''' removed.
    ''' </summary>
    Private Function FileNode(name As String) As TreeNode
        Return main.resultsview.Nodes(0).Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Name = "file:" & P(name))
    End Function

    ''' <summary>
    ''' Hit nodes are loaded only on expand; before that, a file holds a single placeholder child.
    ''' The match trims the padding around the node text, and First throws if the hit is absent.
    ''' </summary>
    Private Function HitNode(name As String, hit As String) As TreeNode
        Dim file As TreeNode = FileNode(name)
        file.Expand()
        Return file.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.Trim = hit)
    End Function

    ''' <summary>
    ''' The selection is made in code, then the message loop is pumped once, so the window finishes
    ''' reacting to the new selection before a menu item is clicked.
    ''' </summary>
    Private Sub Highlight(node As TreeNode)
        main.resultsview.SelectedNode = node
        Application.DoEvents()
    End Sub

    ' The hit types of the file's hits in the scan database, and the file's own type, as "h,h|f".
    Private Function StateOf(name As String) As String
        Dim q As New SQLiteCommand("SELECT group_concat(hittype) FROM (SELECT hittype FROM hits WHERE path=@P ORDER BY rowid)", Module1.cnn)
        q.Parameters.AddWithValue("P", P(name))
        Dim f As New SQLiteCommand("SELECT ftype FROM files WHERE path=@P", Module1.cnn)
        f.Parameters.AddWithValue("P", P(name))
        Return CStr(q.ExecuteScalar()) & "|" & CStr(f.ExecuteScalar())
    End Function

    ''' <summary>
    ''' The path is lowercased before binding, matching the lowercased paths the FP tables are
    ''' checked against here and in the editor tests.
    ''' </summary>
    Private Shared Function Count(con As SQLiteConnection, sql As String, path As String) As Long
        Dim q As New SQLiteCommand(sql, con)
        q.Parameters.AddWithValue("P", path.ToLower)
        Return CLng(q.ExecuteScalar())
    End Function

    ' Drops the file's node on a bucket, as a drag from the tree does.
    Private Sub DropOn(bucket As ListBox, name As String)
        Dim args As New DragEventArgs(New DataObject(FileNode(name)), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(bucket, {args})
    End Sub

    <Fact>
    Public Sub ExpandingAFileShowsItsHitsAndCheckingItFillsCheckedNodes()
        Dim file As TreeNode = FileNode("a.txt")
        ' Before expansion, a file node holds exactly one child, named stubChild.
        Assert.Equal({"stubChild"}, file.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name))
        file.Expand()
        ' Both sides are sorted, so the order of hit nodes does not matter.
        Assert.Equal({"4532 0151 1283 0366", "457-55-5462"}, file.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text.Trim).OrderBy(Function(s) s))

        ' Checking a file cascades to its hits. checked_nodes then holds the file's id ("file:"
        ' plus path) and each hit node's name, all with a.txt as parent_path.
        file.Checked = True
        Dim ids As IEnumerable(Of String) = main.checked_nodes.Cast(Of hit_node_info).Select(Function(h) h.hit_id)
        Assert.Equal({"file:" & P("a.txt")}.Concat(file.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name)).OrderBy(Function(s) s), ids.OrderBy(Function(s) s))
        Assert.All(main.checked_nodes.Cast(Of hit_node_info), Sub(h) Assert.Equal(P("a.txt"), h.parent_path))
        Assert.True(main.EraseCheckedToolStripMenuItem.Enabled)
        Assert.True(main.RedactCheckedToolStripMenuItem.Enabled)

        ' One hit unchecked unchecks its file; the other hit stays checked.
        file.Nodes(0).Checked = False
        Assert.False(file.Checked)
        Assert.Equal({file.Nodes(1).Name}, main.checked_nodes.Cast(Of hit_node_info).Select(Function(h) h.hit_id))
        ' Erase Checked goes off as soon as only hits are checked. Redact Checked goes off only
        ' when nothing at all is checked.
        Assert.False(main.EraseCheckedToolStripMenuItem.Enabled)
        file.Nodes(1).Checked = False
        Assert.Equal(0, main.checked_nodes.Count)
        Assert.False(main.RedactCheckedToolStripMenuItem.Enabled)
    End Sub

    ' Secure erase overwrites and deletes; secure move copies to the chosen folder first.
    <Theory>
    <InlineData("erase", "highlighted")>
    <InlineData("erase", "checked")>
    <InlineData("move", "highlighted")>
    <InlineData("move", "checked")>
    Public Sub SecureEraseAndMoveTakeTheFileAwayAndRecordIt(action As String, how As String)
        ' The content is kept so the moved copy in target can be compared byte for byte.
        Dim content As String = File.ReadAllText(P("b.txt"))
        Dim item As ToolStripMenuItem
        If how = "highlighted" Then
            Highlight(FileNode("b.txt"))
            item = If(action = "erase", main.EraseHighlightedToolStripMenuItem, main.MoveHighlightedToolStripMenuItem)
        Else
            FileNode("b.txt").Checked = True
            item = If(action = "erase", main.EraseCheckedToolStripMenuItem, main.MoveCheckedToolStripMenuItem)
        End If
        ' PerformClick runs the handler synchronously. The timer answers the confirmation and the
        ' folder chooser from inside the modal loops.
        item.PerformClick()

        Assert.False(File.Exists(P("b.txt")))
        Assert.Equal(action = "move", File.Exists(Path.Combine(target, "b.txt")))
        If action = "move" Then Assert.Equal(content, File.ReadAllText(Path.Combine(target, "b.txt")))
        Dim state As Module1.HitType = If(action = "erase", Module1.HitType.shredded, Module1.HitType.moved)
        ' Every hit of the file and the file row itself take the same state. b.txt has one hit, so
        ' the value reads "state|state".
        Assert.Equal(CInt(state) & "|" & CInt(state), StateOf("b.txt"))
        Assert.Null(FileNode("b.txt"))
        Assert.Equal(0, main.checked_nodes.Count)
        ' No answered dialog mentioned "Errors" in its title or text.
        Assert.DoesNotContain(dialogs, Function(d) d.Contains("Errors"))
    End Sub

    ' One hit redacted in a text file; all hits of a .docx and of a Word 97-2003 file.
    <Theory>
    <InlineData("a.txt", "457-55-5462")>
    <InlineData("report.docx", "401-64-7722")>
    <InlineData("memo.doc", "287-65-4321")>
    Public Sub RedactMasksTheHitInTheFileAndRecordsIt(name As String, hit As String)
        ' A .docx is compared through its XML part, because redaction rewrites the zip. Other
        ' files are compared as ASCII over all their bytes.
        Dim read As Func(Of String) = Function() If(name.EndsWith(".docx"),
            ReadZipPart(P(name), "word/document.xml"),
            Text.Encoding.ASCII.GetString(File.ReadAllBytes(P(name))))
        Dim before As String = read()
        If name = "a.txt" Then
            Highlight(HitNode(name, hit))
            main.RedactHighlightedToolStripMenuItem.PerformClick()
        Else
            Highlight(FileNode(name))
            main.redactall.PerformClick()
        End If

        Dim after As String = read()
        ' Redaction replaces each character of the hit with X, keeping the length, and nothing
        ' else in the file changes.
        Assert.Equal(before.Replace(hit, New String("X"c, hit.Length)), after)
        If name = "a.txt" Then
            ' The other hit stays, in the file and in the tree.
            Assert.Equal(CInt(Module1.HitType.redacted) & ",0|0", StateOf(name))
            Assert.Equal({"4532 0151 1283 0366"}, FileNode(name).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text.Trim))
        Else
            ' Redact all marks both the hit and the file redactall, and the file leaves the tree.
            Assert.Equal(CInt(Module1.HitType.redactall) & "|" & CInt(Module1.HitType.redactall), StateOf(name))
            Assert.Null(FileNode(name))
        End If
    End Sub

    <Fact>
    Public Sub FalsePositiveLeavesTheResultsAndUndoBringsItBack()
        ' The counter label is saved, so the test can check that undo restores it exactly.
        Dim counter As String = main.lbl_counter.Text
        Highlight(FileNode("b.txt"))
        main.MarkHighlightedToolStripMenuItem.PerformClick()
        Assert.Null(FileNode("b.txt"))
        Assert.Contains(P("b.txt"), main.ListBox_FP_View.Items.Cast(Of String))
        Assert.Equal(CInt(Module1.HitType.FP) & "|" & CInt(Module1.HitType.FP), StateOf("b.txt"))
        ' Marking records one row for the path in the scan database's FP table.
        Assert.Equal(1L, Count(Module1.cnn, "SELECT count(*) FROM FP WHERE path=@P", P("b.txt")))
        Assert.True(main.UndoLastFalsePositiveToolStripMenuItem.Enabled)

        main.UndoLastFalsePositiveToolStripMenuItem.PerformClick()
        Assert.NotNull(FileNode("b.txt"))
        Assert.DoesNotContain(P("b.txt"), main.ListBox_FP_View.Items.Cast(Of String))
        Assert.Equal("0|0", StateOf("b.txt"))
        Assert.Equal(0L, Count(Module1.cnn, "SELECT count(*) FROM FP WHERE path=@P", P("b.txt")))
        ' After the single mark has been undone, nothing is left to undo, so the item is disabled.
        Assert.False(main.UndoLastFalsePositiveToolStripMenuItem.Enabled)
        Assert.Equal(counter, main.lbl_counter.Text)
    End Sub

    ' A file dropped on the False Positives or Redacted bucket is acted on, not the highlighted one.
    <Fact>
    Public Sub DroppingAFileOnABucketMarksOrRedactsThatFile()
        ' a.txt is highlighted but the drops target b.txt and c.txt. a.txt's content is checked
        ' afterwards to prove the highlighted file was left alone.
        Dim a As String = File.ReadAllText(P("a.txt"))
        Highlight(FileNode("a.txt"))
        DropOn(main.ListBox_FP_View, "b.txt")
        Assert.Null(FileNode("b.txt"))
        ' SHA1<>'' requires that a hash of the dropped file was recorded with its FP row.
        Assert.Equal(1L, Count(Module1.cnn, "SELECT count(*) FROM FP WHERE path=@P AND SHA1<>''", P("b.txt")))
        DropOn(main.ListBox_MK_View, "c.txt")
        ' All three SSNs of c.txt are masked while the surrounding punctuation is kept.
        Assert.Equal("SSN XXXXXXXXXXX, XXXXXXXXXXX and XXXXXXXXXXX." & vbLf, File.ReadAllText(P("c.txt")))
        Assert.Equal(a, File.ReadAllText(P("a.txt")))
        Assert.Equal(CInt(Module1.HitType.redactall), CInt(StateOf("c.txt").Split("|"c)(1)))
    End Sub

    ' Redacting every hit of a file, through Redact Checked or the list view, makes it redacted all.
    <Theory>
    <InlineData("checked")>
    <InlineData("list view")>
    Public Sub RedactingTheLastHitOfAFileMovesItToTheRedactedBucket(how As String)
        If how = "checked" Then
            FileNode("c.txt").Expand()
            FileNode("c.txt").Checked = True
            main.RedactCheckedToolStripMenuItem.PerformClick()
        Else
            ' The list view is opened directly on c.txt. Row 0 is selected and redacted three
            ' times; because the file ends fully masked, each pass must act on a different
            ' remaining hit.
            Using view As New DetailViewForm(P("c.txt"))
                view.Show()
                For i As Integer = 1 To 3
                    view.ListView1.Items(0).Selected = True
                    view.RedactHighlightedToolStripMenuItem.PerformClick()
                Next
                view.Close()
            End Using
        End If
        Assert.Equal("SSN XXXXXXXXXXX, XXXXXXXXXXX and XXXXXXXXXXX." & vbLf, File.ReadAllText(P("c.txt")))
        Assert.Equal(CInt(Module1.HitType.redactall), CInt(StateOf("c.txt").Split("|"c)(1)))
        ' Only the tree path is checked for the Redacted bucket.
        If how = "checked" Then Assert.Contains(P("c.txt"), main.ListBox_MK_View.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub OpenInNotepadFollowsOpenFile()
        Highlight(FileNode("a.txt"))
        ' Open in Notepad is enabled for a file node and disabled for a hit node.
        Assert.True(main.OpenInNotepadToolStripMenuItem.Enabled)
        Highlight(HitNode("a.txt", "457-55-5462"))
        Assert.False(main.OpenInNotepadToolStripMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub MustKeepMarksTheFileFalsePositiveAndAddsItToTheGlobalIgnoreList()
        Highlight(FileNode("b.txt"))
        main.mustkeepitem.PerformClick()
        Assert.Null(FileNode("b.txt"))
        Assert.Equal(1L, Count(Module1.cnn, "SELECT count(*) FROM FP WHERE path=@P", P("b.txt")))
        Assert.Equal(1L, Count(Module1.cnnFP, "SELECT count(*) FROM FP WHERE path=@P AND SHA1<>''", P("b.txt")))
        ' Must Keep is expected to raise exactly two dialogs, both answered by the timer.
        Assert.Equal(2, dialogs.Count)
    End Sub

    <Fact>
    Public Sub CopyPutsTheHighlightedHitOrTheFilePathOnTheClipboard()
        Highlight(HitNode("a.txt", "457-55-5462"))
        main.toolstrip_copy.PerformClick()
        ' The copied hit is trimmed, since hit text can carry padding. The file path is compared
        ' untrimmed.
        Assert.Equal("457-55-5462", Clipboard.GetText().Trim)
        Highlight(FileNode("b.txt"))
        main.toolstrip_copy.PerformClick()
        Assert.Equal(P("b.txt"), Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub WhatIsThisNamesTheMatchOfTheHighlightedHit()
        Highlight(HitNode("a.txt", "4532 0151 1283 0366"))
        main.toolstrip_hit_huh.PerformClick()
        Assert.Single(dialogs)
        ' The dialog names the match type and shows the line the hit came from.
        Assert.Contains("Credit Card Number", dialogs(0))
        Assert.Contains("SSN 457-55-5462", dialogs(0))
    End Sub

    <Fact>
    Public Sub SortByHitsOrdersTheFilesByTheirHitCountEachWay()
        ' Each file node's Tag holds its hit count, so the order reads like "b.txt=1,...,c.txt=3".
        Dim order As Func(Of String) = Function() String.Join(",", main.resultsview.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) Path.GetFileName(n.Name) & "=" & CStr(n.Tag)))
        Assert.True(main.lbl_SortBy_Filepath.Enabled And main.lbl_SortBy_Totalhits.Enabled)
        ' The first click sorts ascending and the second descending. Ties among the one-hit files
        ' come out b, memo, report ascending and in the reverse order descending.
        main.lbl_SortBy_Totalhits.PerformClick()
        Assert.Equal("b.txt=1,memo.doc=1,report.docx=1,a.txt=2,c.txt=3", order())
        main.lbl_SortBy_Totalhits.PerformClick()
        Assert.Equal("c.txt=3,a.txt=2,report.docx=1,memo.doc=1,b.txt=1", order())
    End Sub

    <Fact>
    Public Sub ListViewOfAFileLoadsItsHits()
        Using view As New DetailViewForm(P("c.txt"))
            view.Show()
            Dim rows As IEnumerable(Of ListViewItem) = view.ListView1.Items.Cast(Of ListViewItem)
            ' SubItems(1) holds the hit text and SubItems(4) the file path.
            Assert.Equal({"321-54-9876", "478-36-1209", "536-90-4399"}, rows.Select(Function(r) r.SubItems(1).Text.Trim).OrderBy(Function(s) s))
            Assert.All(rows, Sub(r) Assert.Equal(P("c.txt"), r.SubItems(4).Text))
            view.Close()
        End Using
    End Sub

    ' A click on the row of the given path, as the user makes it: that row alone selected.
    Private Shared Sub ClickRow(list As ListView, path As String)
        For Each row As ListViewItem In list.Items
            row.Selected = row.Text = path
        Next
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
    End Sub

    Private Shared Function Hits(view As DetailViewForm) As IEnumerable(Of String)
        ' This returns the view's hit texts, trimmed and sorted, as a list, so comparisons are
        ' independent of row order.
        Return view.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text.Trim).OrderBy(Function(s) s).ToList
    End Function

    <Fact>
    Public Sub ListViewShowsAHitInItsWholeContextAndAnotherFileFromItsFirstHit()
        Using view As New DetailViewForm(P("c.txt"))
            view.Show()
            view.ListView1.Items(0).Selected = True
            ' Selecting a row shows that row's whole context column, SubItems(2), in the context
            ' box.
            Assert.Equal(view.ListView1.Items(0).SubItems(2).Text.Trim, view.rtfContext.Text.Trim)
            ClickRow(view.listView_FileList, P("a.txt"))
            ' a.txt's two hits fit on one page, so the view reports both and Previous stays
            ' disabled.
            Assert.Equal("Showing 1 to 2 out of 2 hits", view.Label1.Text)
            Assert.False(view.button_PrevPage.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ListViewChecksHitsAndRedactsTheCheckedOnes()
        Using view As New DetailViewForm(P("c.txt"))
            view.Show()
            view.label_SelectAll.PerformClick()
            Assert.Equal(3, view.ListView1.CheckedItems.Count)
            view.label_SelectNone.PerformClick()
            Assert.Equal(0, view.ListView1.CheckedItems.Count)
            Dim kept As ListViewItem = view.ListView1.Items(0)
            kept.Checked = True
            ' Inverse flips each row. With one of three checked, the other two become checked and
            ' the kept row is unchecked.
            view.label_SelectInverse.PerformClick()
            Assert.Equal(2, view.ListView1.CheckedItems.Count)
            Assert.False(kept.Checked)
            Dim redacted As List(Of String) = view.ListView1.CheckedItems.Cast(Of ListViewItem).Select(Function(r) r.SubItems(1).Text.Trim).ToList
            Dim expected As String = File.ReadAllText(P("c.txt"))
            ' The expected text is built by masking each checked hit with Xs of the same length.
            For Each hit As String In redacted
                expected = expected.Replace(hit, New String("X"c, hit.Length))
            Next

            view.RedactCheckedToolStripMenuItem.PerformClick()
            Assert.Equal(expected, File.ReadAllText(P("c.txt")))
            ' Only the unchecked hit is left in the list after the redaction.
            Assert.Equal({kept.SubItems(1).Text.Trim}, Hits(view))
            ' Exactly two of c.txt's hits carry the redacted type in the scan database.
            Assert.Equal(2, StateOf("c.txt").Split("|"c)(0).Split(","c).Count(Function(t) t = CStr(CInt(Module1.HitType.redacted))))
            Assert.True(view.wasChangeMade)
        End Using
    End Sub

    <Theory>
    <InlineData("erase")>
    <InlineData("move")>
    Public Sub ListViewSecureEraseAndMoveTakeTheSelectedFileAway(action As String)
        Using view As New DetailViewForm(P("b.txt"))
            view.Show()
            ' The toolbar buttons act on the file the view is showing, here b.txt.
            Dim button As ToolStripButton = If(action = "erase", view.toolstrip_file_serase, view.toolstrip_file_smove)
            button.PerformClick()
            Assert.False(File.Exists(P("b.txt")))
            Assert.Equal(action = "move", File.Exists(Path.Combine(target, "b.txt")))
            Dim state As Module1.HitType = If(action = "erase", Module1.HitType.shredded, Module1.HitType.moved)
            Assert.Equal(CInt(state) & "|" & CInt(state), StateOf("b.txt"))
            Assert.DoesNotContain(P("b.txt"), view.listView_FileList.Items.Cast(Of ListViewItem).Select(Function(r) r.Text))
            ' The file moves from the active list to Securely Erased or Securely Moved, depending
            ' on the action.
            Assert.Contains(P("b.txt"), If(action = "erase", view.listView_SecurelyErased, view.listView_SecurelyMoved).Items.Cast(Of ListViewItem).Select(Function(r) r.Text))
            Assert.True(view.wasChangeMade)
        End Using
    End Sub

    ' Every file marked false positive: the list view opens with no active file and no hits, and
    ' its False Positives tab works as usual.
    <Fact>
    Public Sub ListViewFalsePositivesTabShowsTheHitsAndAddsToTheGlobalIgnoreList()
        ' ToList takes a snapshot, because each mark removes a node from the collection.
        For Each node As TreeNode In main.resultsview.Nodes(0).Nodes.Cast(Of TreeNode).ToList
            Highlight(node)
            main.MarkHighlightedToolStripMenuItem.PerformClick()
        Next
        Using view As New DetailViewForm(P("c.txt"))
            view.Show()
            Assert.Equal(0, view.listView_FileList.Items.Count)
            Assert.Empty(Hits(view))
            ' Tab index 1 is the False Positives tab.
            view.tabCtrl_FileView.SelectedIndex = 1
            ClickRow(view.listView_FalsePositive_Files, P("b.txt"))
            Assert.Equal({"412-77-3301"}, Hits(view))
            view.lbl_FP_Select_None.PerformClick()
            Assert.Equal(0, view.listView_FalsePositive_Files.SelectedItems.Count)
            Assert.Empty(Hits(view))
            view.lbl_FP_Select_All.PerformClick()
            ' Select All selects all five files that were marked.
            Assert.Equal(5, view.listView_FalsePositive_Files.SelectedItems.Count)
            view.button_AddToGlobalIgnore.PerformClick()
            Assert.Equal(1L, Count(Module1.cnnFP, "SELECT count(*) FROM FP WHERE path=@P AND SHA1<>''", P("b.txt")))
        End Using
    End Sub
End Class
