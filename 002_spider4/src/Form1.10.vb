' Event handlers for the main window's results tree, toolbar and side panels, most of them backed
' by the SQLite connection cnn and the hits table. Several groups of handlers share state. Tree
' check actions read checked_nodes. Paging handlers move first_rowID and last_rowID. The
' false-positive handlers push and rebuild FalsePositiveUndoStack. The view panels use their own
' Height as a shown/hidden flag, so each toggle sets a height and then calls ViewPanelResize to
' lay them out. Any action that changes a hit's disposition then calls ViewPanelFill and
' updateCounterText, so the side lists and counters show the new database state.
Imports System.Linq.Enumerable
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Imports Microsoft.Office.Interop.Outlook

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub RedactHighlightedToolStripMenuItem_EnabledChanged(sender As Object, e As EventArgs) Handles RedactHighlightedToolStripMenuItem.EnabledChanged
        ' The toolbar redact button is enabled when at least one of the two redact menu items is
        ' enabled. The same test runs in RedactCheckedToolStripMenuItem_EnabledChanged, so a
        ' change to either item updates the button.
        If RedactHighlightedToolStripMenuItem.Enabled = False And RedactCheckedToolStripMenuItem.Enabled = False Then
            toolstrip_hit_redact.Enabled = False
        Else
            toolstrip_hit_redact.Enabled = True
        End If
    End Sub

    Private Sub label_SelectAll_Click(sender As Object, e As EventArgs)
        ' manual_Select is True only while the loop below checks every top-level node, and it is
        ' reset straight after the loop.
        manual_Select = True

        For Each n As Windows.Forms.TreeNode In resultsview.Nodes
            n.Checked = True
        Next
        manual_Select = False

        ' Menu states are worked out from checked_nodes after the loop has run. An empty set
        ' disables all three checked-item actions.
        If checked_nodes.Count = 0 Then
            EraseCheckedToolStripMenuItem.Enabled = False
            MoveCheckedToolStripMenuItem.Enabled = False
            RedactCheckedToolStripMenuItem.Enabled = False
        Else
            Dim filesList As Collection
            ' Erase and Move need at least one file entry among the checked nodes. Redact is
            ' decided separately from the hit entries.
            filesList = getFilesFromCollection(checked_nodes)
            If filesList.Count < 1 Then
                EraseCheckedToolStripMenuItem.Enabled = False
                MoveCheckedToolStripMenuItem.Enabled = False
            Else
                EraseCheckedToolStripMenuItem.Enabled = True
                MoveCheckedToolStripMenuItem.Enabled = True
            End If
            Dim hitsList As Collection
            hitsList = getHitsFromCollection(checked_nodes)
            Dim AllCandidates As Boolean = True
            ' Redact stays enabled only if the top ancestor's text of every checked hit passes
            ' RedactablePath. If hitsList is empty, AllCandidates stays True and Redact is
            ' enabled.
            For Each tmpNode As TreeNode In hitsList
                If RedactablePath(getGrandestParent(tmpNode).Text) = False Then
                    AllCandidates = False
                End If
            Next

            If AllCandidates = True Then
                RedactCheckedToolStripMenuItem.Enabled = True
            Else
                RedactCheckedToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub

    Private Sub label_DeselectAll_Click(sender As Object, e As EventArgs)
        ' Unchecking every top-level node is bracketed by manual_Select, in the same way as
        ' select-all.
        manual_Select = True
        For Each n As Windows.Forms.TreeNode In resultsview.Nodes
            n.Checked = False
        Next
        manual_Select = False
        ' checked_nodes is cleared directly, so the menu states below do not depend on how the
        ' loop changed it.
        checked_nodes.Clear()
        EraseCheckedToolStripMenuItem.Enabled = False
        MoveCheckedToolStripMenuItem.Enabled = False
        RedactCheckedToolStripMenuItem.Enabled = False
    End Sub

    Private Sub label_SelectAll_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub label_SelectAll_MouseUp(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub label_DeselectAll_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub label_DeselectAll_MouseUp(sender As Object, e As MouseEventArgs)

    End Sub

    Private Sub RedactCheckedToolStripMenuItem_EnabledChanged(sender As Object, e As EventArgs) Handles RedactCheckedToolStripMenuItem.EnabledChanged
        If RedactHighlightedToolStripMenuItem.Enabled = False And RedactCheckedToolStripMenuItem.Enabled = False Then
            toolstrip_hit_redact.Enabled = False
        Else
            toolstrip_hit_redact.Enabled = True
        End If
    End Sub

    Private Sub StartScanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StartScanToolStripMenuItem.Click
        ' The menu entry and the run button start a scan through the same handler.
        run_button_Click(sender, e)
    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ' Loads the next page of plain hits (hittype 0) after last_rowID, in ascending rowid
        ' order.
        resultsview.Nodes.Clear()
        Dim m_stmt As SQLiteCommand = cnn.CreateCommand()
        m_stmt.CommandText = "SELECT path,hitstring,rowid from hits where hittype=0 and rowid > @LASTROWID ORDER BY rowid"
        m_stmt.Parameters.AddWithValue("LASTROWID", last_rowID)
        Dim m_reader As SQLiteDataReader
        m_reader = m_stmt.ExecuteReader(CommandBehavior.Default)
        Dim path As String = ""
        Dim hitstring As String = ""
        Dim rowid As String = ""
        Debug.WriteLine("pulling in old hits ..." + m_reader.FieldCount.ToString())
        foundFirstID = False
        While m_reader.Read()
            ' Reading stops once the tree holds more than two nodes, children included. A page is
            ' therefore cut by node count, not by row count.
            If resultsview.GetNodeCount(True) <= 2 Then
                path = m_reader(0)
                hitstring = m_reader(1)
                rowid = m_reader(2)
                Call AddResults(SSPF(path), SSPF(hitstring), resultsview)
                ' The first row loaded becomes first_rowID and every row loaded moves last_rowID.
                ' The two IDs mark the bounds of the page now shown for the next and previous
                ' queries.
                If foundFirstID = False Then
                    first_rowID = rowid
                    foundFirstID = True
                End If
                last_rowID = rowid
            Else
                Exit While
            End If
        End While
        ' Cleared again so the next page load starts with a fresh first-row test.
        foundFirstID = False
        m_stmt.Dispose()
        m_reader.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        resultsview.Nodes.Clear()
        Dim m_stmt As SQLiteCommand = cnn.CreateCommand()
        ' The inner query gathers hits before first_rowID. The outer query returns them in
        ' ascending rowid order, so they are added in the same order as in Button1_Click.
        m_stmt.CommandText = "SELECT * FROM (SELECT path,hitstring,rowid from hits where hittype=0 and rowid < @FIRSTROWID ORDER BY rowid DESC) ORDER BY rowid"
        m_stmt.Parameters.AddWithValue("FIRSTROWID", first_rowID)
        Dim m_reader As SQLiteDataReader
        m_reader = m_stmt.ExecuteReader(CommandBehavior.Default)
        Dim path As String = ""
        Dim hitstring As String = ""
        Dim rowid As String = ""
        Debug.WriteLine("pulling in old hits ..." + m_reader.FieldCount.ToString())
        foundFirstID = False
        While m_reader.Read()
            ' Uses the same node-count cutoff and rowid bookkeeping as the forward page load.
            If resultsview.GetNodeCount(True) <= 2 Then
                path = m_reader(0)
                hitstring = m_reader(1)
                rowid = m_reader(2)
                Call AddResults(SSPF(path), SSPF(hitstring), resultsview)
                If foundFirstID = False Then
                    first_rowID = rowid
                    foundFirstID = True
                End If
                last_rowID = rowid
            Else
                Exit While
            End If
        End While
        foundFirstID = False
        m_stmt.Dispose()
        m_reader.Close()
    End Sub

    Sub resultsview_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles resultsview.NodeMouseDoubleClick

    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        DumpConfigState()
    End Sub
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ' Reset clears threadPause and ToolStripButton4 sets it again. These two buttons act as
        ' pause and resume.
        threadPause.Reset()
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        threadPause.Set()
    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs)
    End Sub


    Private Sub ViewPanelsEmpty()
        ListBox_FP_View.Items.Clear()
        ListBox_MK_View.Items.Clear()
        ListBox_SMove_View.Items.Clear()
        ListBox_4_View.Items.Clear()
    End Sub
    Private Sub ViewPanelFill()
        ' One command object is reused for four queries, one for each disposition list. GROUP BY
        ' path lists each path once, however many hits it has.
        Dim SQLcmd As SQLiteCommand = cnn.CreateCommand
        SQLcmd.CommandText = "SELECT path from hits where hittype=@HITTYPE GROUP BY path"
        Dim SQLDr As SQLiteDataReader
        ListBox_FP_View.Items.Clear()
        ' GetHashCode of the HitType member supplies the number stored in the hittype column.
        SQLcmd.Parameters.AddWithValue("HITTYPE", HitType.FP.GetHashCode)
        SQLDr = SQLcmd.ExecuteReader
        Do While SQLDr.Read
            ListBox_FP_View.Items.Add(SQLDr(0))
        Loop
        ' Each reader is closed before the command runs again for the next list.
        SQLDr.Close()

        ListBox_MK_View.Items.Clear()
        SQLcmd.Parameters.AddWithValue("HITTYPE", HitType.redactall.GetHashCode)
        SQLDr = SQLcmd.ExecuteReader
        Do While SQLDr.Read
            ListBox_MK_View.Items.Add(SQLDr(0))
        Loop
        SQLDr.Close()

        ListBox_SMove_View.Items.Clear()
        SQLcmd.Parameters.AddWithValue("HITTYPE", HitType.moved.GetHashCode)
        SQLDr = SQLcmd.ExecuteReader
        Do While SQLDr.Read
            ListBox_SMove_View.Items.Add(SQLDr(0))
        Loop
        SQLDr.Close()


        ListBox_4_View.Items.Clear()
        SQLcmd.Parameters.AddWithValue("HITTYPE", HitType.shredded.GetHashCode)
        SQLDr = SQLcmd.ExecuteReader
        Do While SQLDr.Read
            ListBox_4_View.Items.Add(SQLDr(0))
        Loop
        SQLDr.Close()
        ' The command is disposed only after all four lists are filled.
        SQLcmd.Dispose()
    End Sub
    Private Sub ViewPanelResize()
        ' heightAdjustment is reserved four times, once for each panel, and controlOffset once.
        ' Whatever remains is shared among the panels that are shown.
        Dim heightAdjustment As Integer = 41
        Dim controlOffset As Integer = 21
        Dim min_size As Integer = 3
        Dim horiz_label_Y = 0

        Dim half As Integer
        Dim third As Integer
        Dim fourth As Integer
        Dim full As Integer
        ' At 185 pixels or less the share is not positive. Visible panels are then kept at
        ' min_size, so they still count as shown.
        half = ((FlowLayoutPanel1.Height - controlOffset) - (heightAdjustment * 4)) / 2
        ' VB's "/" divides as floating point and the assignment rounds to Integer. For example, at
        ' a height of 400 there are 215 pixels left, so half is 108, third is 72, fourth is 54 and
        ' full is 215.
        third = ((FlowLayoutPanel1.Height - controlOffset) - (heightAdjustment * 4)) / 3
        fourth = ((FlowLayoutPanel1.Height - controlOffset) - (heightAdjustment * 4)) / 4
        full = FlowLayoutPanel1.Height - (controlOffset) - (heightAdjustment * 4)
        Dim visiblePanels As Integer = 0

        ' A height above zero is what marks a panel as shown. The toggle buttons set 1 before
        ' calling this method so that the panel is counted here.
        If Panel_FP_View.Height > 0 Then
            visiblePanels = visiblePanels + 1
        End If
        If panel_MK_View.Height > 0 Then
            visiblePanels = visiblePanels + 1
        End If
        If panel_SMove_View.Height > 0 Then
            visiblePanels = visiblePanels + 1
        End If
        If panel_4_View.Height > 0 Then
            visiblePanels = visiblePanels + 1
        End If

        Debug.Print("TOTALS: " & visiblePanels)
        Debug.Print("HALF: " & half)
        Debug.Print("THIRD: " & third)
        Debug.Print("FULL: " & full)

        Dim mySize As Integer
        mySize = 0

        Select Case visiblePanels
            Case 4
                mySize = fourth
            Case 3
                mySize = third
            Case 2
                mySize = half
            Case 1
                mySize = full
            Case 0
                mySize = 0
            Case Else
                'handles getting lost
                mySize = 0
        End Select
        ' The floor keeps shown panels above zero height. Without it they would be counted as
        ' hidden on the next resize.
        If mySize < min_size Then
            mySize = min_size
        End If

        ' Only shown panels are resized. Hidden panels keep a height of 0.
        If Panel_FP_View.Height > 0 Then
            Panel_FP_View.Height = mySize
        End If

        If panel_MK_View.Height > 0 Then
            panel_MK_View.Height = mySize
        End If

        If panel_SMove_View.Height > 0 Then
            panel_SMove_View.Height = mySize
        End If
        If panel_4_View.Height > 0 Then
            panel_4_View.Height = mySize
        End If

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs)
        If Panel_FP.Height = 0 Then
            ' Toggles Panel_FP between hidden and a fixed 225-pixel height.
            Panel_FP.Height = 225
        Else
            Panel_FP.Height = 0
        End If
    End Sub

    Private Sub button_FPView_Click(sender As Object, e As EventArgs) Handles button_FPView.Click
        ' Hiding sets 0. Showing sets a placeholder height of 1, which ViewPanelResize replaces
        ' with the shared size.
        If Panel_FP_View.Height > 0 Then
            Panel_FP_View.Height = 0
        Else
            Panel_FP_View.Height = 1
        End If
        ViewPanelResize()
    End Sub

    Private Sub button_smoved_view_Click(sender As Object, e As EventArgs) Handles button_smoved_view.Click
        If panel_SMove_View.Height > 0 Then
            panel_SMove_View.Height = 0
        Else
            panel_SMove_View.Height = 1
        End If
        ViewPanelResize()
    End Sub

    Private Sub button_MKView_Click(sender As Object, e As EventArgs) Handles button_MKView.Click
        If panel_MK_View.Height > 0 Then
            panel_MK_View.Height = 0
        Else
            panel_MK_View.Height = 1
        End If
        ViewPanelResize()
    End Sub


    Private Sub Button1_Click_2(sender As Object, e As EventArgs)

    End Sub

    Private Sub FlowLayoutPanel1_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel1.Resize
        ' The four panels follow the flow panel's width less 6 pixels, so they fill its width.
        Panel_FP.Width = FlowLayoutPanel1.Width - 6
        Panel_MK.Width = FlowLayoutPanel1.Width - 6
        panel_SMove.Width = FlowLayoutPanel1.Width - 6
        panel_4.Width = FlowLayoutPanel1.Width - 6


    End Sub

    Private Sub SplitContainer1_DoubleClick(sender As Object, e As EventArgs) Handles SplitContainer1.DoubleClick

    End Sub

    Private Sub SplitContainer1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer1.Paint
        ' Draws a grip of three dots at the middle of the splitter, plus two triangle buttons
        ' whose positions match the rectangles tested in SplitContainer1_Click and
        ' SplitContainer1_MouseMove.
        Dim mySplitContainer As SplitContainer = TryCast(sender, SplitContainer)

        Dim arrow(2) As Point
        Dim center_Width As Integer = mySplitContainer.Width
        Dim center_Height As Integer = mySplitContainer.Height
        Dim split_dist As Integer = mySplitContainer.SplitterDistance
        Dim split_width As Integer = mySplitContainer.SplitterWidth


        ' With horizontal orientation the dots run across the splitter's centre line, 10 pixels
        ' apart. Otherwise they run down the vertical splitter.
        If mySplitContainer.Orientation = Orientation.Horizontal Then
            arrow(0) = New Point(CInt((center_Width / 2)), CInt((split_dist + split_width / 2)))
            arrow(1) = New Point(arrow(0).X - 10, arrow(0).Y)
            arrow(2) = New Point(arrow(0).X + 10, arrow(0).Y)

        Else
            arrow(0) = New Point(CInt((split_dist + split_width / 2)), CInt((center_Height / 2)))
            arrow(1) = New Point(arrow(0).X, arrow(0).Y - 10)
            arrow(2) = New Point(arrow(0).X, arrow(0).Y + 10)


        End If
        Dim element As Point
        ' Point is a structure, so Offset changes the loop copy and not the array. Each dot is a
        ' dark ellipse at (-3,-3), then a light ellipse shifted 2 pixels down and right, which
        ' gives a raised look.
        For Each element In arrow
            element.Offset(-3, -3)
            e.Graphics.FillEllipse(SystemBrushes.ControlDarkDark,
                                   New Rectangle(element, New Size(4, 3)))

            element.Offset(2, 2)
            e.Graphics.FillEllipse(SystemBrushes.Control,
                                   New Rectangle(element, New Size(4, 3)))
        Next element

        Dim left_arrow(3) As Point
        ' The lower triangle spans y from height-40 to height-20 with its tip at the right,
        ' matching right_button in the click handler.
        left_arrow(0) = New Point(CInt(split_dist + split_width * 0.25), CInt(center_Height - 40))
        left_arrow(1) = New Point(CInt(split_dist + split_width * 0.8), CInt(center_Height - 30))
        left_arrow(2) = New Point(left_arrow(0).X, left_arrow(0).Y + 20)
        left_arrow(3) = left_arrow(0)
        e.Graphics.FillPolygon(SystemBrushes.ControlDarkDark, left_arrow)


        ' The upper triangle spans y 10 to 30 with its tip at the left, matching left_button.
        left_arrow(0) = New Point(CInt(split_dist + split_width * 0.75), 10)
        left_arrow(1) = New Point(CInt(split_dist + split_width * 0.2), 20)
        left_arrow(2) = New Point(left_arrow(0).X, left_arrow(0).Y + 20)
        left_arrow(3) = left_arrow(0)
        e.Graphics.FillPolygon(SystemBrushes.ControlDarkDark, left_arrow)


    End Sub


    Private Sub SplitContainer1_Click(sender As Object, e As EventArgs) Handles SplitContainer1.Click
        Dim closeDistance As Integer = 0
        ' The splitter steps between 0, 25%, 50%, 75% of the width and the width less the
        ' splitter. For an 800-pixel container with a 4-pixel splitter, the stops are 0, 200, 400,
        ' 600 and 796.
        Dim deLuxeDistance As Integer = SplitContainer1.Width * 0.25
        Dim royaleDistance As Integer = SplitContainer1.Width * 0.5
        Dim grandeDistance As Integer = SplitContainer1.Width * 0.75
        Dim maxDistance As Integer = SplitContainer1.Width - SplitContainer1.SplitterWidth
        Debug.Print("max_panel1_width: " & maxDistance)
        Debug.Print("splitter_distance: " & SplitContainer1.SplitterDistance)

        Dim mySplitContainer As SplitContainer = TryCast(sender, SplitContainer)
        ' The click event carries no location, so the cursor's screen position is converted to
        ' client coordinates.
        Dim mousePt As Point = mySplitContainer.PointToClient(Cursor.Position)
        Dim arrow(3) As Point
        Dim center_Width As Integer = mySplitContainer.Width
        Dim center_Height As Integer = mySplitContainer.Height
        Dim split_dist As Integer = mySplitContainer.SplitterDistance
        Dim split_width As Integer = mySplitContainer.SplitterWidth
        ' These rectangles must match the triangles drawn in SplitContainer1_Paint and the hit
        ' tests in SplitContainer1_MouseMove.
        Dim left_button As New Rectangle(split_dist, (10), split_width, (20))
        Dim right_button As New Rectangle(split_dist, (center_Height - 40), split_width, (20))
        Dim splitter_range As New Rectangle(split_dist, (10), split_width, (center_Height - 40))

        If right_button.Contains(mousePt.X, mousePt.Y) Then
            Debug.Print("[Close] Cursor.Position(" & mousePt.X & "," & mousePt.Y & ")")
            Debug.Print("[Close] Close Rectangle: " & right_button.ToString())
            Dim mySplitterDist As Integer = SplitContainer1.SplitterDistance

            ' The lower button moves the splitter right to the next stop above its position. For
            ' example, 300 becomes 400 in the 800-pixel case. At or beyond the maximum nothing
            ' changes.
            If mySplitterDist < deLuxeDistance Then
                SplitContainer1.SplitterDistance = deLuxeDistance
            ElseIf mySplitterDist < royaleDistance Then
                SplitContainer1.SplitterDistance = royaleDistance
            ElseIf mySplitterDist < grandeDistance Then
                SplitContainer1.SplitterDistance = grandeDistance
            ElseIf mySplitterDist < maxDistance Then
                SplitContainer1.SplitterDistance = maxDistance
            End If
        ElseIf left_button.Contains(mousePt.X, mousePt.Y) Then

            Debug.Print("[Open] Cursor.Position(" & mousePt.X & "," & mousePt.Y & ")")
            Debug.Print("[Open] Close Rectangle: " & right_button.ToString())
            Dim mySplitterDist As Integer = SplitContainer1.SplitterDistance

            ' The upper button moves it left to the next stop below. For example, 300 becomes 200,
            ' and 150 becomes 0.
            If mySplitterDist > grandeDistance Then
                SplitContainer1.SplitterDistance = grandeDistance
            ElseIf mySplitterDist > royaleDistance Then
                SplitContainer1.SplitterDistance = royaleDistance
            ElseIf mySplitterDist > deLuxeDistance Then
                SplitContainer1.SplitterDistance = deLuxeDistance
            ElseIf mySplitterDist > closeDistance Then
                SplitContainer1.SplitterDistance = closeDistance
            End If
        ElseIf splitter_range.Contains(mousePt.X, mousePt.Y) Then
            Debug.Print("Cursor.Position(" & mousePt.X & "," & mousePt.Y & ")")
            Debug.Print("Close Rectangle: " & right_button.ToString())

        Else
            Debug.Print("[Else] Cursor.Position(" & mousePt.X & "," & mousePt.Y & ")")
            Debug.Print("[Else] Close Rectangle: " & right_button.ToString())

        End If

    End Sub

    Private Sub toolstrip_label_selectAll_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub OpenFileToolStripMenuItem_EnabledChanged(sender As Object, e As EventArgs) Handles OpenFileToolStripMenuItem.EnabledChanged
        ' The toolbar open button is enabled when any of the three open menu items is enabled.
        ' Each item's handler repeats the test, so a change to any one of them updates the button.
        If OpenFileToolStripMenuItem.Enabled = False And OpenFolderToolStripMenuItem.Enabled = False And OpenInNotepadToolStripMenuItem.Enabled = False Then
            toolstrip_file_open.Enabled = False
        Else
            toolstrip_file_open.Enabled = True
        End If
    End Sub

    Private Sub OpenFolderToolStripMenuItem_EnabledChanged(sender As Object, e As EventArgs) Handles OpenFolderToolStripMenuItem.EnabledChanged
        If OpenFileToolStripMenuItem.Enabled = False And OpenFolderToolStripMenuItem.Enabled = False And OpenInNotepadToolStripMenuItem.Enabled = False Then
            toolstrip_file_open.Enabled = False
        Else
            toolstrip_file_open.Enabled = True
        End If
    End Sub

    Private Sub OpenInNotepadToolStripMenuItem_EnabledChanged(sender As Object, e As EventArgs) Handles OpenInNotepadToolStripMenuItem.EnabledChanged
        If OpenFileToolStripMenuItem.Enabled = False And OpenFolderToolStripMenuItem.Enabled = False And OpenInNotepadToolStripMenuItem.Enabled = False Then
            toolstrip_file_open.Enabled = False
        Else
            toolstrip_file_open.Enabled = True
        End If
    End Sub

    Private Sub SplitContainer1_MouseMove(sender As Object, e As MouseEventArgs) Handles SplitContainer1.MouseMove
        Dim mySplitContainer As SplitContainer = TryCast(sender, SplitContainer)

        Dim arrow(3) As Point
        Dim center_Width As Integer = mySplitContainer.Width
        Dim center_Height As Integer = mySplitContainer.Height
        Dim split_dist As Integer = mySplitContainer.SplitterDistance
        Dim split_width As Integer = mySplitContainer.SplitterWidth

        Dim left_button As New Rectangle(split_dist, (10), split_width, (20))
        Dim right_button As New Rectangle(split_dist, (center_Height - 40), split_width, (20))
        Dim splitter_range As New Rectangle(split_dist, (10), split_width, (center_Height - 40))

        ' Over either triangle the splitter is fixed, so a click runs the step logic and does not
        ' start a drag, and the cursor becomes a hand.
        If left_button.Contains(e.Location.X, e.Location.Y) Then
            SplitContainer1.IsSplitterFixed = True
            Me.Cursor = Cursors.Hand
        ElseIf right_button.Contains(e.Location.X, e.Location.Y) Then
            SplitContainer1.IsSplitterFixed = True
            Me.Cursor = Cursors.Hand
        ElseIf splitter_range.Contains(e.Location.X, e.Location.Y) Then
            SplitContainer1.IsSplitterFixed = False
            Me.Cursor = Cursors.VSplit
        Else
            SplitContainer1.IsSplitterFixed = False
            Me.Cursor = Cursors.Default

        End If
    End Sub

    Private Sub SplitContainer1_MouseLeave(sender As Object, e As EventArgs) Handles SplitContainer1.MouseLeave
        ' Leaving the container undoes the fixed state and cursor that MouseMove may have set.
        SplitContainer1.IsSplitterFixed = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub button_4_view_Click(sender As Object, e As EventArgs) Handles button_4_view.Click
        ' Same hide/show toggle as the other view panels, followed by a re-layout.
        If panel_4_View.Height > 0 Then
            panel_4_View.Height = 0
        Else
            panel_4_View.Height = 1
        End If
        ViewPanelResize()
    End Sub


    Private Sub MarkCheckedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkCheckedToolStripMenuItem.Click

        Dim hitsList As Collection
        Dim tmp_node_entry As hit_node_info
        Dim FP_Table_ids As String = ""

        ' Only file entries are taken from the checked nodes. They are handled further only in
        ' Disk run mode.
        hitsList = getFilesFromCollection(checked_nodes)

        If Not SpiderRunMode = RunMode.Disk Then


        Else

            'For NODE File paths
            Dim filesListID As ArrayList = New System.Collections.ArrayList  'This is required to pass a list of arguments

            For Each tmp_node_entry In hitsList

                ' hit_id starts with the 5-character "file:" prefix that is added back below. For
                ' example, "file:42" gives the ID "42".
                Dim myFileID As String = tmp_node_entry.hit_id.Substring(5)
                filesListID.Add(myFileID)
            Next

            ' One result bit is expected for each ID, in the same order. If the counts differ,
            ' nothing is updated.
            Dim BitArray_FP_Retcodes As BitArray = MarkFilesFalsePositive(filesListID)
            If BitArray_FP_Retcodes.Count <> filesListID.Count Then
                Debug.Print("BitArray_FP_Retcodes.Count <> filesList.count")
                Exit Sub
            End If

            ' Loop through array
            For a As Integer = 0 To BitArray_FP_Retcodes.Count - 1
                ' Get item from array
                Dim bit As Boolean = BitArray_FP_Retcodes(a)
                Dim thisFileID As String = filesListID(a)
                ' For each ID that was marked, the ID is pushed for undo, its node family is
                ' removed from checked_nodes, and its node is removed from the first root's
                ' children by the same "file:" key.
                If bit Then
                    FalsePositiveUndoStack.Push(thisFileID)
                    UndoLastFalsePositiveToolStripMenuItem.Enabled = True

                    'For removal of checked nodes
                    tmp_node_entry = hitsList.Item("file:" + thisFileID)
                    evictFamilyfromChecked(tmp_node_entry)

                    resultsview.Nodes(0).Nodes.RemoveByKey("file:" + thisFileID)
                End If
            Next
            ' The side lists and counters are refreshed once, after every file has been handled.
            ViewPanelFill()
            updateCounterText()

        End If


    End Sub

    Private Sub button_FP_Undo_Click(sender As Object, e As EventArgs)
        ' The selected path is set back to the cleared state. It is then re-added to the tree with
        ' a "stubChild" placeholder child, and the lists are reloaded.
        SQL.SetFileDisposalState(ListBox_FP_View.SelectedItem, HitType.cleared)

        Call AddResults(SSPF(ListBox_FP_View.SelectedItem), SSPF("stubChild"), resultsview)
        ViewPanelFill()
    End Sub

    Private Sub MarkCheckedToolStripMenuItem_EnabledChanged(sender As Object, e As EventArgs) Handles MarkCheckedToolStripMenuItem.EnabledChanged
        ' The false-positive menu is enabled when either of its two items is enabled, so both
        ' items' handlers apply the same test.
        If MarkHighlightedToolStripMenuItem.Enabled = True Or MarkCheckedToolStripMenuItem.Enabled = True Then
            FalseToolStripMenuItem.Enabled = True
        Else
            FalseToolStripMenuItem.Enabled = False
        End If

    End Sub

    Private Sub MarkHighlightedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarkHighlightedToolStripMenuItem.Click
        FPmenuitem_Click(sender, e)
    End Sub

    Private Sub MarkHighlightedToolStripMenuItem_EnabledChanged(sender As Object, e As EventArgs) Handles MarkHighlightedToolStripMenuItem.EnabledChanged
        If MarkHighlightedToolStripMenuItem.Enabled = True Or MarkCheckedToolStripMenuItem.Enabled = True Then
            FalseToolStripMenuItem.Enabled = True
        Else
            FalseToolStripMenuItem.Enabled = False
        End If

    End Sub


    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Runs only on the first show. Yes opens the wizard and starts a scan if RunWizard is True
        ' afterwards. No opens the open dialog. loadInitialPrompt is then cleared.
        If loadInitialPrompt = True Then
            Dim x As DialogResult
            Dim form As New InitialPrompt
            x = form.ShowDialog()
            If x = DialogResult.Yes Then
                ' Cleared before the wizard opens, so a scan starts only if RunWizard is True when
                ' the wizard closes.
                RunWizard = False
                Dim form2 As New Wizard
                form2.ShowDialog()
                If RunWizard = True Then
                    run_button_Click(Nothing, Nothing)
                End If

            ElseIf x = DialogResult.No Then
                OpenToolStripMenuItem_Click(sender, e)
            End If
            loadInitialPrompt = False
        End If
    End Sub

    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Panel sizes depend on the flow panel's height, so they are recomputed whenever the
        ' window size changes.
        ViewPanelResize()
    End Sub

    Private Sub ToolStripButton_UndoFP_Click(sender As Object, e As EventArgs) Handles ToolStripButton_UndoFP.Click
        If ListBox_FP_View.SelectedItems.Count > 0 Then

            Dim filesList As ArrayList = New ArrayList  'This is required to pass a list of arguments
            For Each fileItemBit As String In ListBox_FP_View.SelectedItems
                filesList.Add(fileItemBit)
            Next

            ' UnMarkFalsePositive returns one bit per selected entry, in order. Each entry with a
            ' set bit is re-added to the results with a placeholder child.
            Dim BitArray_unFP_Retcodes As BitArray = UnMarkFalsePositive(filesList)

            ' Loop through array
            For a As Integer = 0 To BitArray_unFP_Retcodes.Count - 1
                ' Get item from array
                Dim bit As Boolean = BitArray_unFP_Retcodes(a)
                Dim thisFileID As String = filesList(a)
                If bit Then
                    'Mark as undoed
                    Call AddResults(SSPF(thisFileID), SSPF("stubChild"), Nothing)
                End If
            Next

            ' ToArray lists the stack from top to bottom. Reversing the array and pushing again
            ' rebuilds the stack in its original order. For example, a stack of C, B, A from the
            ' top gives [A, B, C] and then C on top again.
            Dim TempUndoArray() As Object = FalsePositiveUndoStack.ToArray

            System.Array.Reverse(TempUndoArray)
            Dim NewUndoStack As New Stack
            For Each tmpstackitem In TempUndoArray
                Dim fileIDString As String = tmpstackitem.ToString

                ' Entries that were unmarked successfully are dropped from the undo stack. Entries
                ' that failed, or were not selected, are kept.
                If filesList.Contains(fileIDString) Then
                    Dim tmpIndex As Integer = filesList.IndexOf(fileIDString)
                    If Not BitArray_unFP_Retcodes(tmpIndex) Then
                        NewUndoStack.Push(fileIDString)
                    End If
                Else
                    NewUndoStack.Push(fileIDString)
                End If

            Next

            FalsePositiveUndoStack = NewUndoStack
            ' The Undo menu item stays enabled only while the rebuilt stack still holds entries.
            If Not FalsePositiveUndoStack.Count > 0 Then
                UndoLastFalsePositiveToolStripMenuItem.Enabled = False

            End If

        End If

        ' Applies the same rule as SelectedIndexChanged: the list buttons are enabled only when
        ' exactly one item is selected.
        If ListBox_FP_View.SelectedItems.Count = 1 Then
            ToolStripButton_UndoFP.Enabled = True
            ToolStripButton_AddGlobalFP.Enabled = True
        Else
            ToolStripButton_UndoFP.Enabled = False
            ToolStripButton_AddGlobalFP.Enabled = False
        End If

        ViewPanelFill()
        updateCounterText()
    End Sub

    Private Sub ToolStripButton_AddGlobalFP_Click(sender As Object, e As EventArgs) Handles ToolStripButton_AddGlobalFP.Click
        If ListBox_FP_View.SelectedItems.Count > 0 Then

            Dim filesList As ArrayList = New ArrayList  'This is required to pass a list of arguments
            For Each fileItemBit As String In ListBox_FP_View.SelectedItems
                filesList.Add(fileItemBit)
            Next
            ' The selected paths are passed together to AddFilesToGlobalIgnore as a single list.
            Dim BitArray_unFP_Retcodes As BitArray = AddFilesToGlobalIgnore(filesList)
        End If

    End Sub

    Private Sub ListBox_FP_View_DrawItem(sender As Object, e As DrawItemEventArgs)

        e.DrawBackground()
        Debug.Print("in DrawItem/ sender = '" & sender.ToString & "'")

        Dim BGbrush As SolidBrush = New SolidBrush(SystemColors.HighlightText)
        Dim BGhibrush As SolidBrush = New SolidBrush(SystemColors.Highlight)
        Dim brush As SolidBrush
        ' The text brush follows the selected state. The background and focus rectangle come from
        ' the event arguments.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            brush = New SolidBrush(SystemColors.HighlightText)
        Else
            brush = New SolidBrush(e.ForeColor)
        End If
        Dim myFont As Font = e.Font

        Dim text As String = ListBox_FP_View.Items(e.Index).ToString
        Dim filename As String = Path.GetFileName(text)
        ' The position of the last backslash is where the ellipsis is inserted, so the file name
        ' is always kept whole.
        Dim index As Integer = text.LastIndexOf("\")

        Dim totallength As Single = 0
        Dim elipses_width As Single = 0
        Dim avail_width As Single = 0
        Dim filename_width As Single = 0

        totallength = e.Graphics.MeasureString(text, myFont).Width
        elipses_width = e.Graphics.MeasureString("...", myFont).Width
        avail_width = e.Bounds.Width
        filename_width = e.Graphics.MeasureString(Path.GetFileName(text), myFont).Width
        ' For text wider than the item, "..." goes before the last backslash and three characters
        ' before it are removed each pass until the text fits. For example,
        ' "C:\data\reports\q1.xlsx" becomes "C:\data\reports...\q1.xlsx", then
        ' "C:\data\repo...\q1.xlsx".
        If totallength > avail_width Then
            text = text.Insert(index, "...")

            While totallength > avail_width
                ' Stops when only "...\" and the file name remain, even if that still does not
                ' fit.
                If text = "...\" + filename Then
                    Exit While
                End If
                index = text.LastIndexOf("...")
                ' Once the ellipsis is within the first five characters, the rest of the folder is
                ' dropped and only "...\" and the file name are drawn.
                If index < 5 Then
                    text = "...\" + filename
                    Exit While
                End If
                text = text.Remove(index - 3, 3)
                totallength = e.Graphics.MeasureString(text, myFont).Width
            End While
        End If

        e.Graphics.DrawString(text, myFont, brush, e.Bounds, StringFormat.GenericDefault)
        e.DrawFocusRectangle()
    End Sub

    Private Sub ListBox_FP_View_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox_FP_View.SelectedIndexChanged
        ' Undo and global-ignore are enabled only for exactly one selected path. They are disabled
        ' for no selection and for several.
        If ListBox_FP_View.SelectedItems.Count = 1 Then
            ToolStripButton_UndoFP.Enabled = True
            ToolStripButton_AddGlobalFP.Enabled = True
        Else
            ToolStripButton_UndoFP.Enabled = False
            ToolStripButton_AddGlobalFP.Enabled = False
        End If

    End Sub
End Class
