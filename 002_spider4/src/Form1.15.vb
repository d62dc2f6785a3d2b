Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports Word = Microsoft.Office.Interop.Word

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Results Tree"

    ''' <summary>
    ''' A file node carries one "stubChild" placeholder until it is opened; opening it replaces the
    ''' placeholder with the file's open hits from the scan database. While the scan is still
    ''' writing, the placeholder (which asks the user to wait) stays.
    ''' </summary>
    Private Sub resultsview_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles resultsview.BeforeExpand
        Dim fileNode As TreeNode = e.Node
        If Not fileNode.Name.StartsWith("file:") Or Not fileNode.Nodes.ContainsKey("stubChild") Then Exit Sub
        If BackgroundWorker1.IsBusy Or cnn Is Nothing Then Exit Sub

        Dim path As String = fileNode.Name.Substring(5)
        Dim pV() As Object = {resultsview}

        resultsview.BeginUpdate()
        Try
            fileNode.Nodes.RemoveByKey("stubChild")
            ' AddResults files each "rowid;hit" under the file node (and its location branches).
            For Each hit As hit_node_info In SQL.GetHitsFromFile(cnn, path, True)
                AddResults(SSPF(path), SSPF(hit.hit_id & ";" & hit.hit_string), pV)
            Next
            ' A file checked before it was opened passes the check on to its hits.
            If fileNode.Checked Then recursiveChildCheck(fileNode, True, checked_nodes)
        Catch ex As Exception
            sDebugPrint("resultsview_BeforeExpand -> " & path & " -> " & ex.ToString)
        Finally
            resultsview.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps checked_nodes in step with the check boxes: file nodes under the key "file:" &amp; path,
    ''' hits under their rowid, each with the path of their file. A check passes down to the node's
    ''' children and up to parents whose children are then all checked.
    ''' </summary>
    Private Sub resultsview_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles resultsview.AfterCheck
        Dim node As TreeNode = e.Node
        Dim outermost As Boolean = Not checking_children And Not checking_parents

        If node.Level > 0 And node.Name <> "stubChild" And node.Name <> "subNode" Then
            Dim key As String = node.Name
            If node.Checked Then
                If Not checked_nodes.Contains(key) Then
                    checked_nodes.Add(New hit_node_info(key, node.Text, getGrandestParent(node).Name.Substring(5)), key)
                End If
            ElseIf checked_nodes.Contains(key) Then
                checked_nodes.Remove(key)
            End If
        End If

        ' The parents walk only sets the parents; the children walk goes all the way down.
        If Not checking_parents Then
            Dim wasChecking As Boolean = checking_children
            checking_children = True
            recursiveChildCheck(node, node.Checked, checked_nodes)
            checking_children = wasChecking
        End If

        If outermost Then
            If node.Parent IsNot Nothing Then
                checking_parents = True
                recusiveParentCheck(node.Parent, checked_nodes)
                checking_parents = False
            End If

            Dim files As Collection = getFilesFromCollection(checked_nodes)
            Dim hits As Collection = getHitsFromCollection(checked_nodes)
            EraseCheckedToolStripMenuItem.Enabled = files.Count > 0
            MoveCheckedToolStripMenuItem.Enabled = files.Count > 0
            MarkCheckedToolStripMenuItem.Enabled = files.Count > 0

            ' Redaction is decided by file type, so every checked hit's file must be redactable.
            Dim allRedactable As Boolean = hits.Count > 0
            Dim tested As New Hashtable
            For Each hit As hit_node_info In hits
                If Not tested.ContainsKey(hit.parent_path) Then tested(hit.parent_path) = RedactablePath(hit.parent_path)
                If Not CBool(tested(hit.parent_path)) Then allRedactable = False
            Next
            RedactCheckedToolStripMenuItem.Enabled = allRedactable
        End If
    End Sub

    ''' <summary>
    ''' The file node a node belongs to: the ancestor just below the root (a file node returns
    ''' itself).
    ''' </summary>
    Public Function getGrandestParent(ByVal node As TreeNode) As TreeNode
        Dim granny As TreeNode = node
        Do While granny.Parent IsNot Nothing AndAlso granny.Parent.Parent IsNot Nothing
            granny = granny.Parent
        Loop
        Return granny
    End Function

    ''' <summary>
    ''' Depth counted from 1: the root is 1, file nodes 2, their hits and branches 3 and more.
    ''' </summary>
    Public Function GetNodeLevel(ByVal node As TreeNode) As Integer
        Return node.Level + 1
    End Function

    ''' <summary>
    ''' Enables the sort labels once the tree holds results.
    ''' </summary>
    Public Sub startSortPanel()
        lbl_SortBy_Filepath.Enabled = True
        lbl_SortBy_Totalhits.Enabled = True
        lbl_SortBy_Filepath.Font = sortFontNormal
        lbl_SortBy_Totalhits.Font = sortFontNormal
    End Sub

    ''' <summary>
    ''' Orders the file nodes by path ("Filepath") or by hit count ("Totalhits", the count kept in
    ''' each file node's Tag). The next click on the same label sorts the other way; the label in
    ''' use shows bold.
    ''' </summary>
    Public Sub sortTreeView(ByVal column As String, ByVal ascending As Boolean)
        If resultsview.Nodes.Count = 0 Then Exit Sub
        Dim root As TreeNode = resultsview.Nodes(0)
        Dim files(root.Nodes.Count - 1) As TreeNode
        root.Nodes.CopyTo(files, 0)

        Dim byHits As Boolean = (column = "Totalhits")
        Array.Sort(files, Function(a As TreeNode, b As TreeNode)
                              Dim result As Integer = 0
                              If byHits Then result = CLng(a.Tag).CompareTo(CLng(b.Tag))
                              If result = 0 Then result = String.Compare(a.Name, b.Name, StringComparison.OrdinalIgnoreCase)
                              If Not ascending Then result = -result
                              Return result
                          End Function)

        Dim selected As TreeNode = resultsview.SelectedNode
        resultsview.BeginUpdate()
        root.Nodes.Clear()
        root.Nodes.AddRange(files)
        resultsview.EndUpdate()
        If selected IsNot Nothing AndAlso selected.TreeView Is resultsview Then resultsview.SelectedNode = selected

        If byHits Then
            treeviewSortAscending_Hits = Not ascending
            lbl_SortBy_Totalhits.Font = sortFontBold
            lbl_SortBy_Filepath.Font = sortFontNormal
        Else
            treeviewSortAscending_Path = Not ascending
            lbl_SortBy_Filepath.Font = sortFontBold
            lbl_SortBy_Totalhits.Font = sortFontNormal
        End If
    End Sub

    ''' <summary>
    ''' Fits the results menu to the node: file actions for file nodes, hit actions for hits, and
    ''' the notices entry for files marked with the warning image (index 1).
    ''' </summary>
    Public Sub ChangeContextMenu(ByVal node As TreeNode, ByVal imageIndex As Integer)
        Dim isFile As Boolean = False
        Dim isHit As Boolean = False
        Dim redactable As Boolean = False
        If node IsNot Nothing Then
            isFile = node.Name.StartsWith("file:")
            isHit = node.Level > 1 And node.Name <> "subNode" And node.Name <> "stubChild"
            If isFile Or isHit Then redactable = RedactablePath(getGrandestParent(node).Name.Substring(5))
        End If

        opennativeappitem.Enabled = isFile
        OpenInNotepadToolStripMenuItem1.Enabled = isFile
        gotofoldermenuitem.Enabled = isFile
        recyclemenuitem.Enabled = isFile
        smovemenuitem.Enabled = isFile
        serasemenuitem.Enabled = isFile
        FPmenuitem.Enabled = isFile
        mustkeepitem.Enabled = isFile
        huhmenuitem.Enabled = isHit
        redactmenuitem.Enabled = isHit And redactable
        copyclipmenuitem.Enabled = isFile Or isHit
        redactall.Enabled = isFile And redactable
        SeeInDetailViewToolStripMenuItem.Visible = isFile
        SeeInDetailViewToolStripMenuItem.Enabled = isFile
        SeeNoticesForFileToolStripMenuItem.Visible = isFile And imageIndex = 1
        SeeNoticesForFileToolStripMenuItem.Enabled = isFile And imageIndex = 1
    End Sub

    ''' <summary>
    ''' A right click selects the node under the mouse, so the menu acts on it.
    ''' </summary>
    Private Sub resultsview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles resultsview.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim node As TreeNode = resultsview.GetNodeAt(e.Location)
            If node IsNot Nothing Then resultsview.SelectedNode = node
        End If
    End Sub

    Private Sub resultscontextmenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles resultscontextmenu.Opening
        Dim node As TreeNode = resultsview.SelectedNode
        If node Is Nothing Then
            ChangeContextMenu(Nothing, -1)
        Else
            ChangeContextMenu(node, node.ImageIndex)
        End If
    End Sub

#End Region

#Region "Results Actions"

    ''' <summary>
    ''' The node an action works on: the node dropped on a sidebar bucket, else the highlighted one.
    ''' </summary>
    Private Function getActionNode(ByVal e As EventArgs) As TreeNode
        If TypeOf e Is DragEventArgs Then
            Dim de As DragEventArgs = CType(e, DragEventArgs)
            If de.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then
                Return CType(de.Data.GetData(GetType(TreeNode)), TreeNode)
            End If
        End If
        Return resultsview.SelectedNode
    End Function

    ''' <summary>
    ''' Takes a file that has left the results off the tree and out of checked_nodes.
    ''' </summary>
    Private Sub dropFileFromTree(ByVal path As String)
        Dim family As New hit_node_info("file:" & path, "", path)
        evictFamilyfromChecked(family)
        If resultsview.Nodes.Count > 0 Then resultsview.Nodes(0).Nodes.RemoveByKey("file:" & path)
        ViewPanelFill()
        updateCounterText()
    End Sub

    Private Sub openfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opennativeappitem.Click
        Dim node As TreeNode = resultsview.SelectedNode
        If node Is Nothing OrElse node.Level = 0 Then Exit Sub
        Dim path As String = getGrandestParent(node).Name.Substring(5)

        Try
            If File.Exists(path) Then
                ' Opens the file with whatever application the shell associates with its type.
                System.Diagnostics.Process.Start(path)
            Else
                MsgBox("File does not exist!", MsgBoxStyle.Critical, "File not found")
            End If
        Catch e1 As System.ComponentModel.Win32Exception
            System.Diagnostics.Debug.WriteLine("Exception: " & e1.ToString)
            If e1.ToString.Contains("No application is associated") Then
                MsgBox("Spider is unable to find the application needed to open " + path + vbNewLine + "Perhaps it is not installed on this machine.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            End If
        Catch e2 As Exception
            If MyArgs(ArgOpts.debug) Then
                LogHandler.WLogDebug("Unable to start: " + path)
                LogHandler.WLogDebug("Exception: " + e2.ToString)
            End If
        End Try
    End Sub

    Private Sub gotofoldermenuitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gotofoldermenuitem.Click
        Dim node As TreeNode = resultsview.SelectedNode
        If node Is Nothing OrElse node.Level = 0 Then Exit Sub
        Dim folder As String = Path.GetDirectoryName(getGrandestParent(node).Name.Substring(5))

        If Directory.Exists(folder) Then
            Try
                System.Diagnostics.Process.Start(folder)
            Catch ex As Exception
                MsgBox("Unable to open folder.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            End Try
        Else
            MsgBox("Folder does not exist!", MsgBoxStyle.Critical, "Folder not found")
        End If
    End Sub

    ''' <summary>
    ''' Copies the highlighted hit, or the path of the highlighted file.
    ''' </summary>
    Private Sub copyclipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copyclipmenuitem.Click
        Dim node As TreeNode = resultsview.SelectedNode
        If node Is Nothing OrElse node.Level = 0 OrElse node.Name = "subNode" OrElse node.Name = "stubChild" Then Exit Sub

        Dim ClipTxt As String = node.Text
        If node.Name.StartsWith("file:") Then ClipTxt = node.Name.Substring(5)
        Try
            Clipboard.SetText(ClipTxt)
        Catch ex As Exception
            MsgBox("Unable to copy that text to the clipboard", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
        End Try
    End Sub

    Private Sub huhmenuitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles huhmenuitem.Click
        Dim node As TreeNode = resultsview.SelectedNode
        If node Is Nothing OrElse node.Level < 2 OrElse node.Name = "subNode" OrElse node.Name = "stubChild" Then Exit Sub

        Dim cue As String = ""
        Dim context As String = ""
        Dim matchstring As String = SQL.Huh(getGrandestParent(node).Name.Substring(5), node.Name, cue, context)
        If matchstring = String.Empty Then matchstring = "Custom match defined by your network administrator"

        If cue <> String.Empty Then
            matchstring += vbCrLf
            matchstring += "Found in: " + formatLocString(cue, 0)
        End If
        If context <> String.Empty Then
            matchstring += vbCrLf + vbCrLf + "Context: " + context
        End If
        MsgBox("Spider thinks that is a " + matchstring, MsgBoxStyle.Information, My.Resources.OUR_NAME)
    End Sub

    ''' <summary>
    ''' Securely erases (DoD 7-pass) the highlighted file, or the file dropped on the erased bucket.
    ''' </summary>
    Private Sub serasemenuitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles serasemenuitem.Click
        Dim node As TreeNode = getActionNode(e)
        If node Is Nothing OrElse Not node.Name.StartsWith("file:") Then Exit Sub
        Dim files_list As New ArrayList
        files_list.Add(node.Name.Substring(5))

        Dim BitArray_SEC_Retcodes As BitArray = EraseFilesSecurely(files_list)
        If BitArray_SEC_Retcodes.Count = 1 AndAlso BitArray_SEC_Retcodes(0) Then
            dropFileFromTree(CStr(files_list(0)))
        End If
    End Sub

    ''' <summary>
    ''' Copies the highlighted (or dropped) file to a chosen folder and wipes the original.
    ''' </summary>
    Private Sub smovemenuitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles smovemenuitem.Click
        Dim node As TreeNode = getActionNode(e)
        If node Is Nothing OrElse Not node.Name.StartsWith("file:") Then Exit Sub
        Dim files_list As New ArrayList
        files_list.Add(node.Name.Substring(5))

        Dim BitArray_SMC_Retcodes As BitArray = MoveFilesSecurely(files_list)
        If BitArray_SMC_Retcodes.Count = 1 AndAlso BitArray_SMC_Retcodes(0) Then
            dropFileFromTree(CStr(files_list(0)))
        End If
    End Sub

    Private Sub FPmenuitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FPmenuitem.Click
        markActionFileFalsePositive(e)
    End Sub

    ''' <summary>
    ''' "Ignore as False Positive + Add to Global Ignore": marks the file as a false positive in
    ''' this scan, then adds it (with the hash just stored) to the Global Ignore list.
    ''' </summary>
    Private Sub mustkeepitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mustkeepitem.Click
        Dim filesList As ArrayList = markActionFileFalsePositive(e)
        If filesList IsNot Nothing Then AddFilesToGlobalIgnore(filesList)
    End Sub

    ''' <summary>
    ''' Marks the highlighted (or dropped) file as a false positive (disk mode only) and takes it off
    ''' the tree. Returns the list holding its path when it was marked, else Nothing.
    ''' </summary>
    Private Function markActionFileFalsePositive(ByVal e As EventArgs) As ArrayList
        Dim node As TreeNode = getActionNode(e)
        If node Is Nothing OrElse Not node.Name.StartsWith("file:") Then Return Nothing
        If Not SpiderRunMode = RunMode.Disk Then Return Nothing
        Dim filesList As New ArrayList
        filesList.Add(node.Name.Substring(5))

        Dim BitArray_FP_Retcodes As BitArray = MarkFilesFalsePositive(filesList)
        If BitArray_FP_Retcodes.Count = 1 AndAlso BitArray_FP_Retcodes(0) Then
            FalsePositiveUndoStack.Push(CStr(filesList(0)))
            UndoLastFalsePositiveToolStripMenuItem.Enabled = True
            dropFileFromTree(CStr(filesList(0)))
            Return filesList
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends the highlighted file to the Recycle Bin and records it as recycled; on exit the user
    ''' is reminded that recycled files can still be restored.
    ''' </summary>
    Private Sub recyclemenuitem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles recyclemenuitem.Click
        Dim node As TreeNode = getActionNode(e)
        If node Is Nothing OrElse Not node.Name.StartsWith("file:") Then Exit Sub
        Dim path As String = node.Name.Substring(5)

        If Not File.Exists(path) Then
            MsgBox("File does not exist!", MsgBoxStyle.Critical, "File not found")
            Exit Sub
        End If
        Try
            Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(path, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
        Catch ex As Exception
            sDebugPrint("recyclemenuitem_Click -> " & path & " -> " & ex.ToString)
            MsgBox("Unable to move " & path & " to the Recycle Bin." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            Exit Sub
        End Try

        SQL.SetFileDisposalState(path, HitType.recycled)
        Recycled = True
        dropFileFromTree(path)
    End Sub

    ''' <summary>
    ''' Marks each path as a false positive in the scan, with the file's hash; for a file that is
    ''' gone the user may type a hash, leave it blank, skip or abort. Bit i is True when filesList(i)
    ''' was marked.
    ''' </summary>
    Private Function MarkFilesFalsePositive(ByVal filesList As System.Collections.ArrayList) As BitArray
        Dim CBArray As BitArray = New BitArray(filesList.Count, False)
        Dim fileCount As Integer = filesList.Count
        Dim msg As String = ""

        If fileCount = 1 Then
            msg = "Are you sure you want to mark the following file:" + vbNewLine + vbNewLine + CStr(filesList(0)) + " as a FALSE POSITIVE?"
        ElseIf fileCount > 1 Then
            msg = "Are you sure you want to mark these " + CStr(fileCount) + " files as FALSE POSITIVES?"
        Else
            Return CBArray
        End If

        If MsgBox(msg, MsgBoxStyle.YesNo, My.Resources.OUR_NAME) = MsgBoxResult.No Then
            Return CBArray
        End If

        Dim ErrList As New ArrayList
        Dim diagAllChoice As DialogResult = Windows.Forms.DialogResult.None

        For i As Integer = 0 To fileCount - 1
            Dim fPath As String = CStr(filesList(i))
            Dim retval As Boolean = False
            Try
                If File.Exists(fPath) Then
                    retval = SQL.AddFP(fPath, PathUtil.path2glob(fPath), SQL.grabFileHash(fPath))
                    If Not retval Then
                        ErrList.Add(New ListViewItem(New String() {fPath, "unspecified error when marking as False Positive."}))
                    End If
                Else
                    msg = fPath + " does not exist on this computer, and so AlmeNia can't generate an SHA1 hash value from it to enter into the database."
                    Dim CustomDiag As CustomDialog
                    If fileCount = 1 Then
                        msg = msg + vbCrLf + vbCrLf + "Would you like to MANUALLY enter the hash value, leave it BLANK, or CANCEL this operation?"
                        CustomDiag = New CustomDialog(msg, "No hash for the file", "Manual Entry", "Leave Blank", "Cancel")
                    Else
                        msg = msg + vbCrLf + vbCrLf + "Would you like to MANUALLY enter the hash value, leave it BLANK, SKIP this file, or ABORT the entire operation?"
                        CustomDiag = New CustomDialog(msg, "No hash for this file", "Manual Entry", "Leave Blank", "Skip", "Abort", True, "Do this for all...")
                    End If

                    Dim myHashDialogResult As DialogResult
                    If diagAllChoice <> Windows.Forms.DialogResult.None Then
                        myHashDialogResult = diagAllChoice
                    Else
                        CustomDiag.ShowDialog()
                        myHashDialogResult = CustomDiag.DialogResult
                        If CustomDiag.showCarryChoice AndAlso CustomDiag.carryChoice Then
                            diagAllChoice = CustomDiag.DialogResult
                        End If
                    End If

                    If myHashDialogResult = Windows.Forms.DialogResult.OK Then
                        Dim FPAddPath1 As New FPAddPath(fPath)
                        If FPAddPath1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                            ErrList.Add(New ListViewItem(New String() {fPath, "manual hash entry aborted while marking as False Positive."}))
                        Else
                            retval = SQL.AddFP(fPath, PathUtil.path2glob(fPath), FPAddPath1.FPHash.Text)
                            If Not retval Then
                                ErrList.Add(New ListViewItem(New String() {fPath, "unspecified error when marking as False Positive."}))
                            End If
                        End If
                    ElseIf myHashDialogResult = Windows.Forms.DialogResult.Cancel Then
                        retval = SQL.AddFP(fPath, PathUtil.path2glob(fPath), "[no hash provided]")
                        If Not retval Then
                            ErrList.Add(New ListViewItem(New String() {fPath, "unspecified error when marking as False Positive."}))
                        End If
                    ElseIf myHashDialogResult = Windows.Forms.DialogResult.Abort Then
                        If fileCount > 1 Then
                            ErrList.Add(New ListViewItem(New String() {fPath, "(skipped) file no longer exists on computer; unable to compute hash."}))
                        Else
                            Exit For
                        End If
                    ElseIf myHashDialogResult = Windows.Forms.DialogResult.Retry Then
                        Exit For
                    End If
                End If
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then
                    LogHandler.WLogDebug("Failed to set as FP: " + fPath)
                    LogHandler.WLogDebug("Exception: " + ex.ToString)
                End If
                ErrList.Add(New ListViewItem(New String() {fPath, "unknown exception error when marking as False Positive."}))
            End Try

            If retval Then
                CBArray(i) = True
            Else
                Debug.WriteLine("FP-set failed.")
                If MyArgs(ArgOpts.debug) Then LogHandler.WLogDebug("Failed to set as FP: " + fPath)
            End If
        Next

        If ErrList.Count > 0 Then
            ErrList.Insert(0, New ListViewItem(New String() {"path", "description"}))
            Dim CID As New CustomListDialog("False Positive Errors", "There were errors when marking one or more files as False Positives.", ErrList)
            CID.ShowDialog()
        End If

        Return CBArray
    End Function

#End Region

#Region "Redaction"

    ''' <summary>
    ''' Overwrites, in place, every instance of each hit in a plain-text file with the redaction
    ''' character (same length), in the 8-bit and UTF-16 forms the text may be stored in. Hits
    ''' replaced get the status redacted. False when nothing could be redacted or the file could
    ''' not be rewritten.
    ''' </summary>
    Public Function RedactInTextFile(ByVal path As String, ByVal hits As ArrayList) As Boolean
        Try
            Dim data As Byte() = File.ReadAllBytes(path)
            Dim encodings() As Encoding = {Encoding.UTF8, Encoding.GetEncoding(1252), Encoding.Unicode, Encoding.BigEndianUnicode}
            Dim done As New BitArray(hits.Count, False)
            Dim seen As New Hashtable

            For i As Integer = 0 To hits.Count - 1
                Dim hit As String = CType(hits(i), hit_node_info).hit_string
                If String.IsNullOrEmpty(hit) Then Continue For
                Dim mask As String = LogHandler.Redact(hit)
                If hit = mask Or seen.ContainsKey(hit) Then
                    ' already masked, here or in an earlier pass
                    done(i) = (hit = mask) OrElse CBool(seen(hit))
                    Continue For
                End If
                Dim found As Boolean = False
                For Each enc As Encoding In encodings
                    Dim pattern As Byte() = enc.GetBytes(hit)
                    Dim replacement As Byte() = enc.GetBytes(mask)
                    If pattern.Length <> replacement.Length Then Continue For
                    Dim at As Integer = indexOfBytes(data, pattern, 0)
                    While at >= 0
                        found = True
                        Buffer.BlockCopy(replacement, 0, data, at, replacement.Length)
                        at = indexOfBytes(data, pattern, at + pattern.Length)
                    End While
                Next
                seen(hit) = found
                done(i) = found
            Next

            If Not anyTrue(done) Then Return False
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Write, FileShare.None)
                fs.Write(data, 0, data.Length)
            End Using
            markRedacted(hits, done)
            Return True
        Catch ex As Exception
            sDebugPrint("RedactInTextFile -> " & path & " -> " & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Redacts the hits inside a zipped-XML document (.docx, .xlsx, .odt ...): the text between
    ''' the tags of each XML part is searched (plain and XML-escaped) and each hit replaced with the
    ''' redaction character; the changed parts are written back into the archive.
    ''' </summary>
    Public Function RedactInZipFile(ByVal path As String, ByVal hits As ArrayList) As Boolean
        Try
            Dim done As New BitArray(hits.Count, False)
            Dim changedParts As New Dictionary(Of String, Byte())
            Dim textNode As New Regex(">([^<]+)<")

            Using zf As New ZipFile(path)
                For Each entry As ZipEntry In zf
                    If Not entry.IsFile Or Not entry.Name.ToLower.EndsWith(".xml") Then Continue For
                    Dim data As Byte()
                    Using s As Stream = zf.GetInputStream(entry), ms As New MemoryStream
                        StreamUtils.Copy(s, ms, New Byte(4095) {})
                        data = ms.ToArray
                    End Using

                    Dim xml As String = Encoding.UTF8.GetString(data)
                    Dim newXml As String = textNode.Replace(xml, Function(m As Match)
                                                                     Dim t As String = m.Groups(1).Value
                                                                     For i As Integer = 0 To hits.Count - 1
                                                                         Dim hit As String = CType(hits(i), hit_node_info).hit_string
                                                                         If String.IsNullOrEmpty(hit) Then Continue For
                                                                         For Each form As String In New String() {hit, xmlEscapeChars(hit)}
                                                                             If t.Contains(form) Then
                                                                                 t = t.Replace(form, LogHandler.Redact(hit))
                                                                                 done(i) = True
                                                                             End If
                                                                         Next
                                                                     Next
                                                                     Return ">" & t & "<"
                                                                 End Function)
                    If newXml <> xml Then changedParts(entry.Name) = Encoding.UTF8.GetBytes(newXml)
                Next
            End Using

            ' hits already masked count as done
            For i As Integer = 0 To hits.Count - 1
                Dim hit As String = CType(hits(i), hit_node_info).hit_string
                If Not String.IsNullOrEmpty(hit) AndAlso hit = LogHandler.Redact(hit) Then done(i) = True
            Next
            If Not anyTrue(done) Then Return False

            If changedParts.Count > 0 Then
                Using zf As New ZipFile(path)
                    zf.BeginUpdate()
                    For Each part As KeyValuePair(Of String, Byte()) In changedParts
                        zf.Add(New MemoryDataSource(part.Value), part.Key)
                    Next
                    zf.CommitUpdate()
                End Using
            End If
            markRedacted(hits, done)
            Return True
        Catch ex As Exception
            sDebugPrint("RedactInZipFile -> " & path & " -> " & ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Redacts the hits in a Word 97-2003 document through Word: each hit is found and replaced
    ''' with the redaction character throughout the document, which is then saved.
    ''' </summary>
    Public Function RedactInWord2003File(ByVal path As String, ByVal hits As ArrayList, ByVal app As Word.Application) As Boolean
        Dim doc As Word.Document = Nothing
        Try
            doc = app.Documents.Open(FileName:=path)
            Dim done As New BitArray(hits.Count, False)
            Dim seen As New Hashtable
            Dim changed As Boolean = False

            For i As Integer = 0 To hits.Count - 1
                Dim hit As String = CType(hits(i), hit_node_info).hit_string
                If String.IsNullOrEmpty(hit) Then Continue For
                Dim mask As String = LogHandler.Redact(hit)
                If hit = mask Or seen.ContainsKey(hit) Then
                    done(i) = (hit = mask) OrElse CBool(seen(hit))
                    Continue For
                End If
                Dim found As Boolean = doc.Content.Find.Execute(FindText:=hit, ReplaceWith:=mask, Replace:=Word.WdReplace.wdReplaceAll)
                seen(hit) = found
                done(i) = found
                If found Then changed = True
            Next

            If Not anyTrue(done) Then Return False
            If changed Then doc.Save()
            markRedacted(hits, done)
            Return True
        Catch ex As Exception
            sDebugPrint("RedactInWord2003File -> " & path & " -> " & ex.ToString)
            Return False
        Finally
            If doc IsNot Nothing Then doc.Close()
        End Try
    End Function

    Private Sub markRedacted(ByVal hits As ArrayList, ByVal done As BitArray)
        For i As Integer = 0 To hits.Count - 1
            If done(i) Then
                Dim hit As hit_node_info = CType(hits(i), hit_node_info)
                hit.hit_status = HitType.redacted
                hits(i) = hit
            End If
        Next
    End Sub

    Private Function anyTrue(ByVal bits As BitArray) As Boolean
        For Each b As Boolean In bits
            If b Then Return True
        Next
        Return False
    End Function

    Private Function indexOfBytes(ByVal data As Byte(), ByVal pattern As Byte(), ByVal start As Integer) As Integer
        If pattern.Length = 0 Then Return -1
        Dim i As Integer = Array.IndexOf(data, pattern(0), start)
        While i >= 0 And i <= data.Length - pattern.Length
            Dim j As Integer = 1
            While j < pattern.Length AndAlso data(i + j) = pattern(j)
                j += 1
            End While
            If j = pattern.Length Then Return i
            i = Array.IndexOf(data, pattern(0), i + 1)
        End While
        Return -1
    End Function

#End Region

End Class
