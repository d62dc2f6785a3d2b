' Supplies the form-side plumbing for a scan: status text, the pause button, hit counters, the
' results tree, and the discovery of files to scan. The `_LAMBDA` helpers and `DoSearch` either
' set controls directly or, when a BackgroundWorker is given, send a one-element `SSPF` array
' wrapped by `fusConstructor` through `ReportProgress` so the form can apply it.
' `FindFilesandScan` builds the file list, either from the single passed file or from a recursive
' `DoSearch`, then stores the list in the `files` table inside one transaction. Both loops honour
' pause through `threadPause.WaitOne` and cancellation through `CancellationPending`, checked
' between items. `AddResults` hangs one node per file, keyed "file:" plus the path, under a single
' root, optionally nests hits under branches built by `getSubNode`, and keys each hit leaf by its
' hit id.
Option Strict Off
Option Explicit On
Option Compare Binary

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Math
Imports System.Data.SQLite
Imports System.Xml
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region


    ''' <summary>
    ''' The argument is late-bound and converted with `CBool`, so any value `CBool` accepts works,
    ''' such as True or the string "False".
    ''' </summary>
    Private Sub SetSpiderTreeViewEnable(ByVal enable)
        resultsview.Enabled = CBool(enable)
    End Sub

    ''' <summary>
    ''' While `lockStatusMessage` is True every call is ignored, including calls with lock False.
    ''' The call that sets the lock still shows its own message, which stays until the flag is
    ''' cleared outside this method.
    ''' </summary>
    Public Sub SetSpiderProgressField(ByVal msg As Object, Optional ByVal lock As Boolean = False)
        If lockStatusMessage = False Then
            Debug.Print("SETSPIDERPROGRESSFIELD = " & CStr(msg) & " // Lock = " & CStr(lock))
            ToolStripStatusLabel1.Text = msg
            lockStatusMessage = lock
        End If
    End Sub

    '   Begin 'fusion' functions that analyze the existence of background-worker in order to either queue the object or perform the task directly.
    Public Function setSpiderProgressField_LAMBDA(ByVal msg As String, Optional ByVal worker As System.ComponentModel.BackgroundWorker = Nothing) As Integer
        ' With no worker the label is set on the calling thread, so the caller must be the UI
        ' thread. With a worker the message travels as `ReportProgress` user state, tagged
        ' `STATUSMSG`, with the percent always 0.
        If worker Is Nothing Then
            SetSpiderProgressField(msg)
        Else
            worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF(msg)))
        End If
    End Function
    ''' <summary>
    ''' Works like the status variant, but tagged `PAUSETOGGLE`. The text must be one that
    ''' `SetPauseButtonToggle` recognises.
    ''' </summary>
    Public Function setPauseButtonToggle_LAMBDA(ByVal toggle As String, Optional ByVal worker As System.ComponentModel.BackgroundWorker = Nothing) As Integer
        If worker Is Nothing Then
            SetPauseButtonToggle(toggle)
        Else
            worker.ReportProgress(0, fusConstructor(formObjectType.PAUSETOGGLE, SSPF(toggle)))
        End If
    End Function
    Private Sub SetSpiderButtonText(ByVal msg)
        toolstrip_run.Text = msg
    End Sub

    Public Sub SetSpiderTitleText(ByVal msg)
        Me.Text = msg
    End Sub

    ''' <summary>
    ''' Has no body, so calls through it change nothing on screen.
    ''' </summary>
    Private Sub SetSpiderFileProgressText(ByVal msg)
        'No longer active
    End Sub
    ''' <summary>
    ''' Matching is case-insensitive through `ToLower`. "pause" means the scan is paused, so the
    ''' button offers Resume with the play icon, and "resume" does the reverse. "locked" disables
    ''' the button and keeps whatever image it had. Any other text leaves the button unchanged.
    ''' </summary>
    Private Sub SetPauseButtonToggle(ByVal toggle)
        Select Case CStr(toggle).ToLower
            Case "pause"
                btn_PauseResumeScan.Enabled = True
                btn_PauseResumeScan.Text = "Resume"
                btn_PauseResumeScan.Image = My.Resources.media_playback_start
            Case "locked"
                btn_PauseResumeScan.Enabled = False
                btn_PauseResumeScan.Text = "[Locked]"
            Case "resume"
                btn_PauseResumeScan.Enabled = True
                btn_PauseResumeScan.Text = "Pause"
                btn_PauseResumeScan.Image = My.Resources.media_playback_pause
        End Select
    End Sub

    ''' <summary>
    ''' `path`, `hit` and `tree` are late-bound arrays of which only element 0 is read. If `tree` is
    ''' Nothing, `resultsview` is used. `hit(0)` is either the literal "stubChild" or a string of
    ''' the form "hitId;matchText".
    ''' </summary>
    Public Sub AddResults(ByVal path, ByVal hit, ByVal tree)
        Dim daTree As TreeView
        Dim daNode As TreeNode 'node that is root or branch (not leaf)
        Dim daHitNode As TreeNode
        Dim daParentNode As TreeNode
        Dim daMatchTypeNode As TreeNode
        Debug.Print("in AddResults: " & hit(0).ToString)

        'EDITOR//
        If tree Is Nothing Then
            daTree = resultsview
        Else
            daTree = tree(0)
        End If

        ' The first call creates the root keyed "root", which `setCounterText` later renames. All
        ' file nodes are added under `Nodes(0)`, so the rest of this method relies on that root
        ' being first.
        If daTree.Nodes.Count = 0 Then
            daParentNode = daTree.Nodes.Add("root", "Scan Results")
        End If

        'EDITOR//
        If hit(0).ToString = "stubChild" Then 'this node is a placeholder while the scan is running, if we see it, choose not to process.
            ' Placeholder mode keeps a file node showing its totals but replaces its children with
            ' one notice leaf, so individual hits are not built while the scan runs.
            Debug.Print("in stubChild Add")
            ' An existing file node is found by its "file:" key and emptied, so repeated
            ' placeholder calls for one file leave exactly one notice.
            If daTree.Nodes(0).Nodes.ContainsKey("file:" & path(0).ToString) Then
                daMatchTypeNode = daTree.Nodes(0).Nodes("file:" & path(0).ToString)
                daMatchTypeNode.Nodes.Clear() 'delete all previous hits, if there are any.
            Else
                'Not an existing stubChild...
                Dim daCount As Long = SQL.countHitsInFile(path(0).ToString, False)
                ' The node text comes from SQL totals, for example "C:\a.txt (3 hits) [2
                ' matchtypes]". The hit count is also stored in `Tag`.
                Dim daMatchList As ArrayList = SQL.getMatchTypesInFile(path(0).ToString)
                daMatchTypeNode = daTree.Nodes(0).Nodes.Add("file:" & path(0).ToString, path(0).ToString & " (" & daCount & " hits) [" & daMatchList.Count & " matchtypes]") 'add node to tree
                daMatchTypeNode.Tag = daCount
                ' Image index 1 marks files that have scan notices recorded against them.
                If SQL.CountScanNotices(path(0).ToString) > 0 Then 'if there are RED warnings in this file, make display RED
                    daMatchTypeNode.ImageIndex = 1
                    daMatchTypeNode.SelectedImageIndex = 1
                End If
            End If
            ' The notice leaf is keyed "stubChild", one per file node, after any earlier hits were
            ' cleared above.
            daMatchTypeNode.Nodes.Add("stubChild", "Please wait until the scan is finished before viewing hits.")
            daTree.Nodes(0).Expand()
        Else
            Dim daToolTip As String = ""

            'Associate
            Dim targPath As String = path(0).ToString
            ' The string is split at its first semicolon, so "42;SSN" gives `targLoc` "42" and
            ' `daMatch` "SSN". The text must contain a semicolon and `targLoc` must parse as a
            ' Long for the later `CLng`.
            Dim targLoc As String = Mid(hit(0).ToString, 1, InStr(hit(0).ToString, ";") - 1)
            Dim daMatch As String = Mid(hit(0).ToString, InStr(hit(0).ToString, ";") + 1)

            'Decide on children (if any)
            Dim targLocDesc As String = ""
            Dim targParentLoc As String = ""
            ' `targLocDesc` starts empty. If it is non-empty after this call, the hit is nested
            ' under branches built from it by `getSubNode` instead of sitting directly under the
            ' file node.
            Dim targDaCategory As String = SQL.Huh(targPath, targLoc, targLocDesc, targParentLoc)

            'Organize / Create
            For Each daNode In daTree.Nodes(0).Nodes
                ' `Substring(5)` strips the five-character "file:" prefix so the raw paths are
                ' compared, case-sensitively. Once the hit leaf is added the method exits, so an
                ' existing file node is reused rather than duplicated.
                If daNode.Name.Substring(5) = path(0).ToString Then
                    If targLocDesc <> String.Empty Then daNode = getSubNode(daNode, targLocDesc)
                    ' The leaf key is the hit id, and its check state is restored from
                    ' `checked_nodes` so a rebuilt tree keeps the user's ticks.
                    daHitNode = daNode.Nodes.Add(targLoc, daMatch)
                    If checked_nodes.Contains(targLoc) Then
                        daHitNode.Checked = True
                    End If
                    ' The leaf just added is the last child of `daNode`. Its tooltip lists every
                    ' match stored for that hit id, joined with commas.
                    daNode.Nodes(daNode.Nodes.Count - 1).ToolTipText = arrayToStringList(SQL.getHitMatches(CLng(targLoc)), ","c)
                    Exit Sub
                End If
            Next

            ' No node exists for this file yet. Unlike placeholder nodes, this one's text is just
            ' the path, with no counts.
            daParentNode = daTree.Nodes(0).Nodes.Add("file:" & targPath, targPath)
            daNode = daParentNode
            If targLocDesc <> String.Empty Then daNode = getSubNode(daNode, targLocDesc)
            daHitNode = daNode.Nodes.Add(targLoc, daMatch)
            If checked_nodes.Contains(targLoc) Then
                daHitNode.Checked = True
            End If

            daNode.Nodes(daNode.Nodes.Count - 1).ToolTipText = arrayToStringList(SQL.getHitMatches(CLng(targLoc)), ","c)
            ' The file node tooltip is the file type on one line and then the creation and
            ' last-write times.
            daToolTip = GetFileType(targPath)
            daToolTip &= vbNewLine
            ' If the timestamps cannot be read, the whole tooltip, file type included, is replaced
            ' by the exception text.
            Try
                daToolTip &= "Created: " & File.GetCreationTime(targPath).ToString & vbNewLine & "Last Modified: " & File.GetLastWriteTime(targPath).ToString
            Catch ex As Exception
                Debug.WriteLine("Exception: " & ex.ToString)
                daToolTip = ex.ToString
            End Try
            daParentNode.ToolTipText = daToolTip
        End If
    End Sub

    ''' <summary>
    ''' Removes from `checked_nodes`, by `hit_id`, every entry whose `parent_path` equals the given
    ''' node's, so a file's hits are unchecked as one group.
    ''' </summary>
    Public Sub evictFamilyfromChecked(ByRef daNode As hit_node_info)
        'Remove family from "CHECKED_NODES"
        Dim targPath As String = daNode.parent_path
        For Each evictNode As hit_node_info In checked_nodes
            If evictNode.parent_path = targPath Then
                checked_nodes.Remove(evictNode.hit_id)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Wraps `locString` in `&lt;root&gt;` so a run of sibling elements, such as
    ''' "&lt;sheet&gt;Data&lt;/sheet&gt;&lt;row&gt;5&lt;/row&gt;", parses as one document. Only
    ''' elements flagged as sub-levels add a tree level, and their text becomes the branch text. An
    ''' existing child with the same text is reused through `findSibling`, so hits in one location
    ''' share a branch. The deepest node reached is returned, and `daNode` is also updated in place
    ''' because it is passed ByRef.
    ''' </summary>
    Public Function getSubNode(ByRef daNode As TreeNode, ByVal locString As String) As TreeNode
        Dim daIterator = 0
        Dim daNextNode As TreeNode
        Dim xmlFragment As New XmlTextReader(New StringReader("<root>" & locString & "</root>"))
        Dim daHeaderChar As String = Mid(locString, 1, 7)
        Dim foundsibling As Boolean

        ' The first `Read` lands on the `<root>` wrapper. Each loop pass then advances one node
        ' until EOF.
        xmlFragment.Read()
        Do While Not xmlFragment.EOF
            xmlFragment.Read()
            daIterator += 1
            If xmlFragment.IsStartElement() Then
                Dim tagname As String = xmlFragment.Name
                Dim xmldesc As String
                Dim xmlsublevel As Boolean = False
                Dim daIsSubLevel As String = ""
                xmldesc = tagname

                ' An element with attributes takes `desc` and `isSubLevel` from them, falling back
                ' to the tag name and False. An element with no attributes at all gets both values
                ' from `getStdLocDesc`.
                If xmlFragment.HasAttributes Then
                    xmldesc = xmlFragment.GetAttribute("desc")
                    If xmldesc Is Nothing Then
                        xmldesc = tagname
                    End If
                    daIsSubLevel = xmlFragment.GetAttribute("isSubLevel")
                    If daIsSubLevel Is Nothing Then
                        xmlsublevel = False
                    Else
                        ' The attribute text must be convertible by `CBool`, such as "true" or
                        ' "False".
                        xmlsublevel = CBool(daIsSubLevel)
                    End If
                Else 'If Has No Attributes, continue seeking Attribute from XML definition.
                    getStdLocDesc(tagname, xmldesc, xmlsublevel)
                End If

                ' `ReadStartElement` steps inside the element and `ReadContentAsString` consumes
                ' its text, so each element is expected to hold plain text only.
                xmlFragment.ReadStartElement()
                Dim daContent As String = xmlFragment.ReadContentAsString

                ' Elements that are not sub-levels are read but add no tree level, so they do not
                ' affect where the hit is placed.
                If xmlsublevel Then
                    If daNode.FirstNode Is Nothing Then
                        daNode = daNode.Nodes.Add("subNode", daContent)
                    Else
                        daNextNode = findSibling(daNode.FirstNode, daContent)
                        If daNextNode Is Nothing Then
                            daNode = daNode.Nodes.Add("subNode", daContent)
                        Else
                            daNode = daNextNode
                        End If
                    End If
                End If
            End If
        Loop

        Return daNode
    End Function

    ''' <summary>
    ''' Walks forward through `NextNode` from the given node and returns the first node whose `Text`
    ''' matches exactly and case-sensitively. It returns Nothing if nothing matches or if the start
    ''' node is Nothing.
    ''' </summary>
    Public Function findSibling(ByRef daNode As TreeNode, ByVal nodeName As String) As TreeNode
        Dim daNodeIterator As TreeNode = daNode
        Do While Not daNodeIterator Is Nothing
            If daNodeIterator.Text = nodeName Then
                Return daNodeIterator
            End If
            daNodeIterator = daNodeIterator.NextNode
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Has an empty body, so calling it has no effect.
    ''' </summary>
    Public Sub populateOtherTrees()

    End Sub

    ''' <summary>
    ''' Recounts from the `hits` table instead of incrementing, so the totals always agree with the
    ''' database, and only rows with `hittype` 0 count. Files are counted as distinct paths through
    ''' the `GROUP BY` subquery, so two rows for a.txt and one for b.txt give 2 files and 3 hits.
    ''' This touches controls, so it must run on the UI thread with `cnn` open.
    ''' </summary>
    Public Sub updateCounterText()
        Debug.Print("UPDATECOUNTERTEXT -> A -> hitfiles: " & CStr(number_hitfiles) & " // hits: " & CStr(number_hits))
        Dim daCmd As SQLiteCommand
        daCmd = cnn.CreateCommand
        daCmd.CommandText = "SELECT count(*) FROM (SELECT path FROM hits WHERE hittype=0 GROUP BY path)"
        number_hitfiles = CInt(daCmd.ExecuteScalar)
        daCmd.CommandText = "SELECT count(*) FROM hits WHERE hittype=0"
        number_hits = CInt(daCmd.ExecuteScalar)
        daCmd.Dispose()
        Debug.Print("UPDATECOUNTERTEXT -> A -> hitfiles: " & CStr(number_hitfiles) & " // hits: " & CStr(number_hits))

        If resultsview.Nodes.Count > 0 Then
            resultsview.Nodes(0).Expand()
        End If
        ' The numbers are wrapped by `SSPF` because `setCounterText` reads element 0 of each
        ' argument.
        setCounterText(SSPF(CStr(number_hitfiles)), SSPF(CStr(number_hits)))
    End Sub
    ''' <summary>
    ''' `files` and `hits` are one-element arrays. The root is renamed only when its key is "root",
    ''' which is the key `AddResults` gives it.
    ''' </summary>
    Public Sub setCounterText(ByVal files, ByVal hits)
        lbl_counter.Visible = True
        lbl_counter.Text = hits(0).ToString & " hits found in " & files(0).ToString & " files in"
        If resultsview.Nodes.Count > 0 Then
            If resultsview.Nodes(0).Name = "root" Then
                resultsview.Nodes(0).Text = "Search Results (" & hits(0).ToString & " hits found in " & files(0).ToString & " files)"
            End If
        End If
    End Sub

    Public Sub setWarningText(ByVal msg As String)
        lbl_Warning.Visible = True
        lbl_Warning.Text = msg
    End Sub

    ''' <summary>
    ''' Packs one string into a one-element Object array. This is the argument shape that the
    ''' late-bound setters and the `ReportProgress` payloads in this form expect, with receivers
    ''' reading element 0.
    ''' </summary>
    Public Function SSPF(ByVal msg As String) As Object()
        Dim x(0) As Object
        x(0) = msg
        Return x
    End Function

    ''' <summary>
    ''' Returns every path chosen for scanning and records each readable one in the `files` table
    ''' with its size and extension.
    ''' </summary>
    Private Function FindFilesandScan(ByVal path As String, ByVal recursive As Boolean, ByVal only_spiderable As Boolean, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As ArrayList
        Dim listFiles As New ArrayList
        sDebugPrint("## In FindFilesAndScan: " & path & " || recursive: " & recursive.ToString)

        Dim spidersinglefile As String = CStr(MyArgs.GetPassedSingleFilePath)

        ' Single-file mode takes the passed path as it is, without `DoSearch` and without the
        ' `IsAcceptableFile` check.
        If SpiderScanOneFile And Not String.IsNullOrEmpty(spidersinglefile) And spidersinglefile <> "" Then
            sDebugPrint("## FindFilesAndScan// SpiderScanOneFile = TRUE")
            listFiles.Add(spidersinglefile)
        Else
            ' An empty path or "\" returns an empty list before any transaction starts, so nothing
            ' is written.
            If path = "\" Or path = "" Or String.IsNullOrEmpty(path) Then Return listFiles

            sDebugPrint("## FindFilesAndScan// Enter DoSearch")
            DoSearch(path, listFiles, recursive, worker, e)
            sDebugPrint("## FindFilesAndScan// Exit DoSearch // listFiles.Count = " & CStr(listFiles.Count))
        End If

        Dim daSQLInsert As SQLiteCommand
        Dim SQLparam_path As SQLiteParameter
        Dim SQLparam_filesize As SQLiteParameter
        Dim SQLparam_extension As SQLiteParameter
        Dim daTrans As SQLiteTransaction

        ' All inserts share one transaction that is committed after the loop, so a cancelled run
        ' still commits the rows inserted so far. `OR IGNORE` makes SQLite skip rows that would
        ' break a uniqueness constraint instead of raising an error.
        daSQLInsert = cnn.CreateCommand
        daTrans = cnn.BeginTransaction
        daSQLInsert.CommandText = "INSERT OR IGNORE INTO files (path,fsize,ext) VALUES (?,?,?)"

        SQLparam_path = daSQLInsert.CreateParameter
        SQLparam_filesize = daSQLInsert.CreateParameter
        SQLparam_extension = daSQLInsert.CreateParameter
        daSQLInsert.Parameters.Add(SQLparam_path)
        daSQLInsert.Parameters.Add(SQLparam_filesize)
        daSQLInsert.Parameters.Add(SQLparam_extension)

        sDebugPrint("## FindFilesAndScan// Enter SQLInsertLoop")
        For Each daFile As String In listFiles
            ' Blocks here while `threadPause` is unsignalled, which is how a pause halts work
            ' between files.
            threadPause.WaitOne(Timeout.Infinite)
            If worker.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                SQLparam_path.Value = daFile
                Try
                    ' `FileLen` fails for a file that is gone or unreadable since listing. Such
                    ' files are not inserted but still remain in the returned list.
                    SQLparam_filesize.Value = FileLen(daFile)
                Catch ex1 As System.IO.FileNotFoundException
                    sDebugPrint("FNF exception in FindFilesAndScan->SQLInsertLoop: " & ex1.ToString)
                    Continue For '//=============
                Catch ex As Exception
                    sDebugPrint("Unspecified exception in FindFilesAndScan->SQLInsertLoop: " & ex.ToString)
                    Continue For '//=============
                End Try
                ' `GetExtension` includes the dot, for example ".txt", and returns an empty string
                ' for a name without one.
                Dim daext As String = System.IO.Path.GetExtension(daFile)
                If daext Is Nothing Or String.IsNullOrEmpty(daext) Then
                    daext = String.Empty
                End If
                SQLparam_extension.Value = daext
                daSQLInsert.ExecuteNonQuery()
            End If
        Next
        sDebugPrint("## FindFilesAndScan// Exit SQLInsertLoop // FileCount = " & CStr(SQL.countAllFiles))
        daSQLInsert.Dispose()
        daTrans.Commit()
        daTrans.Dispose()
        Return listFiles
    End Function
    'SCANNING SUBROUTINES ==========================================================================================
    Private Sub DoSearch( _
                        ByVal folderPath As String, _
                        ByRef listfiles As ArrayList, _
                        ByVal recursive As Boolean, _
                        ByVal worker As System.ComponentModel.BackgroundWorker, _
                        ByVal e As System.ComponentModel.DoWorkEventArgs)
        'Exceptions include pass-through scenarios by design

        Dim Subfolders() As String
        ' `DoSearch` appends acceptable files under `folderPath` to `listfiles`. Every failure
        ' becomes a notice followed by an early exit, so one bad folder skips only its own subtree
        ' and never stops the scan.
        Dim Subfolder As String
        Dim pFiles() As String
        Dim pFile As String
        sDebugPrint("Scan Settings-C1: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)

        ' Posts a status message for every folder entered, recursive calls included.
        worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Searching directory for files (this may take awhile)..." & folderPath)))

        sDebugPrint("Entering DoSearch: " & folderPath)
        ' A rejected path ends the call silently, with no notice.
        If Not IsAcceptablePath(folderPath) Then
            sDebugPrint("DoSearch -> Is NOT Acceptable PATH " & folderPath)
            '===Do Nothing.
            Exit Sub
        End If

        Try
            sDebugPrint("DoSearch -> If Not Directory.Exists: " & folderPath)
            ' A path that names a file is added directly, subject to `IsAcceptableFile`, and ends
            ' the call. A path that is neither a file nor a folder produces a notice.
            If Not System.IO.Directory.Exists(folderPath) Then
                If File.Exists(folderPath) Then
                    sDebugPrint("DoSearch -> folderpath is file, adding to list.")
                    threadPause.WaitOne(Timeout.Infinite)
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Exit Sub '//==========
                    Else
                        If IsAcceptableFile(folderPath, worker) = True Then
                            listfiles.Add(folderPath)
                        End If
                    End If
                Else
                    sDebugPrint("DoSearch -> path is not valid path, nor valid file")
                    notice_send(MessageType.notice, folderPath, "DoSearch error, folderPath does not exist", False, worker)
                    Exit Sub '//==========
                End If
                sDebugPrint("DoSearch -> directory does not exist: " & folderPath)
                Exit Sub '//==========
            End If
        Catch ex As System.UnauthorizedAccessException
            sDebugPrint("DoSearch -> DoSearch exception: " & ex.ToString)
            notice_send(MessageType.notice, folderPath, "Folder Skipped, Unauthorized Access. (dosearch-1.1)", False, worker)
            Exit Sub '==================================================================
        Catch ex As System.InvalidOperationException
            sDebugPrint("DoSearch -> DoSearch exception: " & ex.ToString)
            notice_send(MessageType.notice, folderPath, "Folder Skipped, Invalid Operation. (dosearch-1.2)", False, worker)
            Exit Sub '==================================================================
        Catch ex As Exception
            sDebugPrint("DoSearch -> DoSearch exception: " & ex.ToString)
            notice_send(MessageType.notice, folderPath, "Folder Skipped, Unable to determine elligibility. (dosearch-1.3)", False, worker)
            Exit Sub '==================================================================
        End Try

        'GetDirectories - prep
        Dim daCurrentDir As String
        Try
            sDebugPrint("DoSearch -> GetDirectories: " & folderPath)
            ' Listing subfolders before anything else means an unreadable folder is reported once
            ' and skipped before any of its files are touched.
            Subfolders = System.IO.Directory.GetDirectories(folderPath)
        Catch ex1 As System.UnauthorizedAccessException
            sDebugPrint("DoSearch -> DoSearch exception: " & ex1.ToString)
            notice_send(MessageType.notice, folderPath, "Folder Skipped, Unauthorized Access. (dosearch-2.1)", False, worker)
            Exit Sub '==================================================================
        Catch ex2 As System.InvalidOperationException
            sDebugPrint("DoSearch -> DoSearch exception: " & ex2.ToString)
            notice_send(MessageType.notice, folderPath, "Folder Skipped, Invalid Operation. (dosearch-2.2)", False, worker)
            Exit Sub '==================================================================
        Catch ex As Exception
            sDebugPrint("DoSearch -> DoSearch exception: " & ex.ToString)
            notice_send(MessageType.notice, folderPath, "Folder Skipped, Unable to determine elligibility. (dosearch-2.3)", False, worker)
            Exit Sub '==================================================================
        End Try

        'GetDirectories - process
        daCurrentDir = ""
        Try
            If recursive Then
                sDebugPrint("DoSearch -> Recursive -> For each folder in: " & folderPath)
                ' Subfolders are searched before this folder's own files, so files of deeper
                ' folders come first in the list. For example, C:\a\b\y.txt is listed before
                ' C:\a\x.txt. Cancelling here only leaves this loop, and the file loop below sets
                ' `e.Cancel`.
                For Each Subfolder In System.IO.Directory.GetDirectories(folderPath)
                    daCurrentDir = Subfolder
                    threadPause.WaitOne(Timeout.Infinite)

                    If worker.CancellationPending Then
                        Exit For '//=================================================
                    End If

                    If IsAcceptablePath(Subfolder) Then
                        DoSearch(Subfolder, listfiles, recursive, worker, e) 'RECURSIVE INSTANCE
                    Else
                        sDebugPrint("DoSearch -> Recursive -> Is Not Acceptable Path(" & Subfolder & ")")
                        '===Do Nothing.
                    End If
                Next
            Else
                'intent to not recurse, this is handled with only one copy of DOSEARCH()
            End If
        Catch ex1 As System.UnauthorizedAccessException
            sDebugPrint("DoSearch-> DoSearch exception: " & ex1.ToString)
            notice_send(MessageType.notice, daCurrentDir, "Folder Skipped, Unauthorized Access. (dosearch-3.1)", False, worker)
            Exit Sub '==================================================================
        Catch ex2 As System.InvalidOperationException
            sDebugPrint("DoSearch-> DoSearch exception: " & ex2.ToString)
            notice_send(MessageType.notice, daCurrentDir, "Folder Skipped, Invalid Operation. (dosearch-3.2)", False, worker)
            Exit Sub '==================================================================
        Catch ex As Exception
            sDebugPrint("DoSearch-> DoSearch exception: " & ex.ToString)
            notice_send(MessageType.notice, daCurrentDir, "Folder Skipped, Unable to determine elligibility. (dosearch-3.3)", False, worker)
            Exit Sub '==================================================================
        End Try

        'GetFiles - prep
        daCurrentDir = ""
        'GetFiles - process
        sDebugPrint("DoSearch -> Acceptance -> ENTERING For Each pFile in: " & folderPath)
        ' An exception stops only the remaining files of this folder. Files already added stay in
        ' the list.
        Try
            pFiles = System.IO.Directory.GetFiles(folderPath)
            For Each pFile In pFiles
                daCurrentDir = pFile
                threadPause.WaitOne(Timeout.Infinite)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit For '//=================================================
                End If
                sDebugPrint("Scan Settings-C2: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)
                ' Each file's eligibility is left to `IsAcceptableFile`, which is also handed the
                ' worker.
                If IsAcceptableFile(pFile, worker) = True Then
                    listfiles.Add(pFile) 'Add the found file to filelist for scanning.
                Else
                    'DO NOTHING.
                End If
            Next pFile
        Catch ex1 As System.UnauthorizedAccessException
            sDebugPrint("DoSearch-> DoSearch exception: " & ex1.ToString)
            notice_send(MessageType.notice, daCurrentDir, "File Skipped, Unauthorized Access. (dosearch-4.1)", False, worker)
        Catch ex2 As System.InvalidOperationException
            sDebugPrint("DoSearch-> DoSearch exception: " & ex2.ToString)
            notice_send(MessageType.notice, daCurrentDir, "File Skipped, Invalid Operation. (dosearch-4.2)", False, worker)
        Catch ex As Exception
            sDebugPrint("DoSearch-> DoSearch exception: " & ex.ToString)
            notice_send(MessageType.notice, daCurrentDir, "File Skipped, Unable to determine elligibility. (dosearch-4.3)", False, worker)
        End Try
    End Sub
    'END: SCANNING SUBROUTINES =======================================================================================
    Public Sub runIncrementals(ByVal targetlist As ArrayList, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        'all aspects of the scan-routine are handled in processIncrementals()
        processIncrementals(worker, e)
    End Sub


End Class
