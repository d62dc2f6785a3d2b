' Form1 event handlers for the results tree, the false-positive list, the split-panel layout,
' opening a result file in Notepad or the notices dialog, sorting, pausing a scan and the remote
' heartbeat. Most handlers read the selected tree node, whose Name carries a "file:" prefix before
' the path, and pass the path to database, viewer or dialog calls. Undoing a false positive
' depends on FalsePositiveUndoStack, whose top entry is the most recent designation. A nested
' in-memory zip data source and a border-less toolstrip renderer finish the file.
Imports System.IO
Imports ICSharpCode.SharpZipLib.Checksums
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'used for undoing false positives

    Private Sub stopHeartbeatTimer()
        ' Runs only when heartbeat logging is switched on: it stops the timer before disposing it,
        ' then sends one last heartbeat message so the remote side sees a clean end rather than
        ' silence.
        If SpiderRemoteLogHeartbeat = True Then
            heartbeatTimer.Stop()
            heartbeatTimer.Dispose()
            remote_send(MessageType.system, "", "HEART, heartbeat signal properly ended")
        End If
    End Sub

    ''' <summary>
    ''' Parameters declared without As are Object under late binding, so any value type passes
    ''' through these signatures.
    ''' </summary>
    Private Delegate Sub SetSpiderStatusText(ByVal msg)
    Public Delegate Sub SetupResults(ByVal path, ByVal hit, ByVal tree)
    Public Delegate Sub SetupTreeViewEnable(ByVal enable)
    Public Delegate Sub SetupWarningLabel(ByVal msg)
    Public Delegate Sub SetupCounterLabel(ByVal files, ByVal hits)

    Private Delegate Sub SetupViewer()

#Region " Designer Variables "

#End Region

    Private Sub ToolStripTextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyDown
        Debug.Print(e.KeyCode)

    End Sub

    Private Sub resultsview_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles resultsview.KeyDown

        ' The Apps (context menu) key gets the same node-specific menu set-up as a mouse click,
        ' keyed on the node's ImageIndex; without a selected node there is nothing to adapt, so
        ' the key is ignored.
        If e.KeyCode = Keys.Apps AndAlso resultsview.SelectedNode IsNot Nothing Then

            ChangeContextMenu(resultsview.SelectedNode, resultsview.SelectedNode.ImageIndex)
        End If

    End Sub

    Private Sub ExpandOneHalfToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandOneHalfToolStripMenuItem.Click
        Dim toolPanelWidth As Integer = SplitContainer1.Width - SplitContainer1.SplitterWidth
        ' The doubles are converted to Integer on assignment, so for a 1000 px container 0.75
        ' gives 750 and 0.5 gives 500.
        Dim rightCollapseWidth As Integer = SplitContainer1.Width * 0.75
        Dim leftCollapseWidth As Integer = SplitContainer1.Width * 0.5

        ' SplitterDistance is the width of the first panel, so 500 of 1000 px splits the view
        ' evenly.
        SplitContainer1.SplitterDistance = leftCollapseWidth

    End Sub

    Private Sub ExpandOneThirdToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandOneThirdToolStripMenuItem1.Click
        Dim toolPanelWidth As Integer = SplitContainer1.Width - SplitContainer1.SplitterWidth
        Dim rightCollapseWidth As Integer = SplitContainer1.Width * 0.75
        Dim leftCollapseWidth As Integer = SplitContainer1.Width * 0.5

        ' Gives the first panel three quarters of the width, e.g. 750 of 1000 px, leaving a
        ' quarter for the second panel.
        SplitContainer1.SplitterDistance = rightCollapseWidth
    End Sub

    Private Sub CollapseOneThirdToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim toolPanelWidth As Integer = SplitContainer1.Width - SplitContainer1.SplitterWidth
        Dim rightCollapseWidth As Integer = SplitContainer1.Width * 0.75
        Dim leftCollapseWidth As Integer = SplitContainer1.Width * 0.5

        SplitContainer1.SplitterDistance = rightCollapseWidth
    End Sub

    Private Sub CollapseFullyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim toolPanelWidth As Integer = SplitContainer1.Width - SplitContainer1.SplitterWidth
        Dim rightCollapseWidth As Integer = SplitContainer1.Width * 0.75
        Dim leftCollapseWidth As Integer = SplitContainer1.Width * 0.5

        ' Width minus SplitterWidth, e.g. 1000 - 4 = 996, pushes the splitter to the far right
        ' edge.
        SplitContainer1.SplitterDistance = toolPanelWidth

    End Sub

    Private Sub ExpandTwoThirdsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandTwoThirdsToolStripMenuItem.Click
        ' With a 1000 px container the first panel shrinks to 250 px and the second panel takes
        ' the remaining three quarters.
        SplitContainer1.SplitterDistance = SplitContainer1.Width * 0.25
    End Sub

    Private Sub ExpandFullyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandFullyToolStripMenuItem.Click
        ' Zero collapses the first panel so the second panel fills the container.
        SplitContainer1.SplitterDistance = 0
    End Sub

    Private Sub CollapseFullyToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseFullyToolStripMenuItem.Click
        ' Putting the splitter at the far right, e.g. 996 of 1000 px with a 4 px splitter, gives
        ' the first panel the whole width.
        SplitContainer1.SplitterDistance = SplitContainer1.Width - SplitContainer1.SplitterWidth
    End Sub


    Private Sub GoToFalsePositivesBucketToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoToFalsePositivesBucketToolStripMenuItem.Click
        Me.ListBox_FP_View.Focus()

        ' Selects the first entry only when the list has one, because setting SelectedIndex to 0
        ' on an empty list would throw.
        If ListBox_FP_View.Items.Count > 0 Then
            ListBox_FP_View.SelectedIndex = 0
        End If

    End Sub

    Private Sub UndoLastFalsePositiveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoLastFalsePositiveToolStripMenuItem.Click

        ' An empty stack means nothing is left to undo, so the handler returns without prompting.
        If FalsePositiveUndoStack.Count <= 0 Then
            Exit Sub
        Else
            ' Peek, not Pop, so that answering No leaves the entry on the stack and it can still
            ' be undone later.
            Dim lastNode As String = FalsePositiveUndoStack.Peek()

            Dim result As MsgBoxResult = MsgBox("Do you want to remove the False Positive designation from """ + lastNode + """ ?", MsgBoxStyle.YesNo, "Undo False Positive?")

            If result = MsgBoxResult.Yes Then

                ' get the last node (which is at the top of the stack)
                ' and then pop it. if it's zero, disable the menu option.
                SQL.RemoveFP(lastNode, "", FileSHA1(lastNode))

                ' Popped only after the database row is removed, so the stack and the database
                ' agree on which designations remain.
                FalsePositiveUndoStack.Pop()
                If FalsePositiveUndoStack.Count <= 0 Then
                    UndoLastFalsePositiveToolStripMenuItem.Enabled = False
                End If

                ' Puts the file back into the results tree with a stub child, then refreshes the
                ' viewer and the counters so the restored hit shows at once.
                AddResults(SSPF(lastNode), SSPF("stubChild"), Nothing)
                ViewPanelFill()
                updateCounterText()

                ' The undo and global-FP toolbar buttons act on one list item, so they stay
                ' enabled only when exactly one false positive is selected.
                If ListBox_FP_View.SelectedItems.Count = 1 Then
                    ToolStripButton_UndoFP.Enabled = True
                    ToolStripButton_AddGlobalFP.Enabled = True
                Else
                    ToolStripButton_UndoFP.Enabled = False
                    ToolStripButton_AddGlobalFP.Enabled = False
                End If
            End If
        End If

    End Sub


    Private Sub OpenInNotepadToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenInNotepadToolStripMenuItem1.Click
        Dim selectedNode As TreeNode = resultsview.SelectedNode
        If selectedNode Is Nothing Then
            Exit Sub
        End If
        Dim parentNode As TreeNode = selectedNode.Parent

        Dim name As String = selectedNode.Name
        ' Returns early when cnn is Nothing, so no file is opened before a database connection is
        ' set up.
        If cnn Is Nothing Then
            Debug.Print("CNN THE NAME IN NOTHING!!!!!")
            Exit Sub
        End If

        name = IIf(name Is vbNullString, "", name) 'converts nulls to a blank string

        ' Only nodes whose Name starts with "file:" carry a path; for "file:C:\a.txt" Substring(5)
        ' yields "C:\a.txt", and any other node gives an empty name so Notepad opens with no file.
        If (name.StartsWith("file:")) Then
            name = name.Substring(5)
        Else
            name = ""
        End If

        ' This string is used only in the debug log; the actual start call passes the executable
        ' and the path as separate arguments.
        Dim NotepadCommand As String = "C:\Windows\notepad.exe " + name
        Try
            sDebugPrint("Open In Notepad -> " + NotepadCommand)

            System.Diagnostics.Process.Start("C:\windows\notepad.exe", name)

        Catch ex As System.ComponentModel.Win32Exception
            Debug.WriteLine("Exception: " + ex.ToString)

            ' Only a failure whose message mentions a missing application association is shown to
            ' the user; other Win32 errors are written to the debug output only.
            If ex.ToString.Contains("No application is associated") Then
                MsgBox("Spider is unable to find the application needed to open " + name + vbCrLf + _
                        "Perhaps it is not installed on this machine.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            End If

        Catch ex As Exception
            ' Any other failure is silent unless the program was started with the debug argument,
            ' in which case the name and the exception go to the debug log.
            If MyArgs(ArgOpts.debug) Then
                WLogDebug("Unable to start: " + name)
                WLogDebug("Exception: " + ex.ToString)
            End If
        End Try
    End Sub

    Private Sub OpenInNotepadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenInNotepadToolStripMenuItem.Click
        OpenInNotepadToolStripMenuItem1_Click(sender, e)
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SchedulerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchedulerToolStripMenuItem.Click
        Dim schedDia As New Scheduler
        schedDia.ShowDialog()
    End Sub

    Private Sub lbl_SortBy_Filepath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_SortBy_Filepath.Click
        ' Each label passes its column key together with that column's current direction flag, so
        ' the sort routine can order the tree by path or by hit count.
        sortTreeView("Filepath", treeviewSortAscending_Path)
    End Sub

    Private Sub lbl_SortBy_Totalhits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_SortBy_Totalhits.Click
        sortTreeView("Totalhits", treeviewSortAscending_Hits)
    End Sub

    ''' <summary>
    ''' The hand cursor on hover marks the sort labels as clickable; MouseLeave restores the default
    ''' cursor.
    ''' </summary>
    Private Sub lbl_SortBy_Totalhits_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_SortBy_Totalhits.MouseEnter
        Cursor = System.Windows.Forms.Cursors.Hand

    End Sub

    Private Sub lbl_SortBy_Totalhits_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_SortBy_Totalhits.MouseLeave
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub lbl_SortBy_Filepath_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_SortBy_Filepath.MouseEnter
        Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub lbl_SortBy_Filepath_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_SortBy_Filepath.MouseLeave
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub SeeInDetailViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeeInDetailViewToolStripMenuItem.Click
        DetailViewToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub timer_Heartbeat_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer_Heartbeat.Tick
        ' Stopping the timer while the message is sent and enabling it afterwards restarts the
        ' interval, so the next tick comes a full interval after the send finishes.
        timer_Heartbeat.Stop()
        sDebugPrint("heartbeat signal")
        remote_send(MessageType.system, "", "HEART, heartbeat signal (OLD)")
        timer_Heartbeat.Enabled = True
    End Sub

    Private Sub btn_PauseResumeScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_PauseResumeScan.Click

        ' The button caption is the only pause state read here: "Pause" pauses the scan thread and
        ' flips the caption, "Resume" does the reverse, and any other caption does nothing.
        If btn_PauseResumeScan.Text = "Pause" Then
            scanThreadPause()
            SetPauseButtonToggle("pause")
            SetSpiderProgressField("Spider Scan Paused")

        ElseIf btn_PauseResumeScan.Text = "Resume" Then
            scanThreadResume()
            SetPauseButtonToggle("resume")
            SetSpiderProgressField("Spider Scan Resumed")

        End If

    End Sub

    Private Sub resultsview_ControlRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles resultsview.ControlRemoved

        sDebugPrint("resultsview -> ControlRemoved")

    End Sub

    Private Sub SeeNoticesForFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SeeNoticesForFileToolStripMenuItem.Click

        Dim name As String

        If cnn Is Nothing Then
            Debug.Print("CNN THE NAME IN NOTHING!!!!!")
            Exit Sub
        End If

        ' With no selection, or with a node that is not a file node, the dialog gets an empty name
        ' instead of a path.
        If (resultsview.SelectedNode Is Nothing) Then
            name = ""
        Else
            name = resultsview.SelectedNode.Name

            If (name.StartsWith("file:")) Then
                name = name.Substring(5)
            Else
                name = ""
            End If
        End If

        Dim ND As New NoticesDialog(name)
        ND.ShowDialog()


    End Sub


    Private Sub button_CloseScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_CloseScan.Click

        CloseScanToolStripMenuItem_Click(sender, e)

    End Sub

    ''' <summary>
    ''' Feeds a byte array to SharpZipLib through IStaticDataSource, so zip entries can be written
    ''' from memory without a temporary file.
    ''' </summary>
    Public Class MemoryDataSource
        Implements IStaticDataSource

        Public StreamData As Byte()

        Public Function GetSource() As Stream Implements IStaticDataSource.GetSource
            ' A new MemoryStream is returned on each call, so every read starts at position zero;
            ' the stream wraps the array itself, and later changes to StreamData show up in later
            ' streams.
            Return New MemoryStream(StreamData)
        End Function

        Public Sub New(ByVal Strdata As Byte())
            StreamData = Strdata
        End Sub
    End Class

End Class

''' <summary>
''' Keeps the system toolstrip look but changes how the toolstrip border and overflow button are
''' drawn.
''' </summary>
Public Class LousToolStripRenderer
    Inherits ToolStripSystemRenderer


    ''' <summary>
    ''' Empty constructor; all behaviour comes from the base system renderer and the overrides
    ''' below.
    ''' </summary>
    Public Sub New()
    End Sub

    'removes the toolstrip border
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
    End Sub

    'we take a okita approach, the enemy does not see (render) the overflow button
    'doesn't work, they can spot us cloaked like this!
    Protected Overrides Sub OnRenderOverflowButtonBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        ' Defers to the base class, so the overflow button background is drawn as usual.
        MyBase.OnRenderOverflowButtonBackground(e)
    End Sub

End Class
