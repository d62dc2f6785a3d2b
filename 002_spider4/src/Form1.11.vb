Imports System.IO

Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Event Handlers"


#Region "Drag and Drop Handlers"

    Private Sub ListBox_Truncate_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox_FP_View.DrawItem, ListBox_SMove_View.DrawItem, ListBox_4_View.DrawItem, ListBox_MK_View.DrawItem
        sDebugPrint("ViewPanel -> Draw Item -> e.Index = " & e.Index)
        ' Draw the background of the ListBox control for this item.
        e.DrawBackground()
        ' e.Index is -1 when there is no item to draw, as in an empty list. The background and
        ' focus rectangle are still drawn.
        If e.Index >= 0 Then

            ' reference listbox
            Dim itemListBox As ListBox = CType(sender, ListBox)

            ' ensure has been created.
            Dim highlightText As New SolidBrush(SystemColors.HighlightText)
            Dim highlight As New SolidBrush(SystemColors.Highlight)
            Dim normaltext As SolidBrush
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                normaltext = New SolidBrush(SystemColors.HighlightText)
            Else
                normaltext = New SolidBrush(e.ForeColor)
            End If

            Dim itemFont As Font = e.Font
            Dim itemString As String = itemListBox.Items.Item(e.Index).ToString()

            Dim fileName As String = System.IO.Path.GetFileName(itemString)
            Dim indexOfLastSlash As Integer = itemString.LastIndexOf("\")

            Dim stringSize As Single = 0.0
            Dim lilSize As Single = 0.0
            Dim listBoxSize As Single = 0.0
            Dim fileSize As Single = 0.0

            ' Widths are measured in the item font and compared with the row width. Trimming only
            ' starts when the full path does not fit.
            stringSize = e.Graphics.MeasureString(itemString, itemFont).Width
            lilSize = e.Graphics.MeasureString("...", itemFont).Width
            listBoxSize = e.Bounds.Width
            fileSize = e.Graphics.MeasureString(System.IO.Path.GetFileName(itemString), itemFont).Width

            sDebugPrint("ViewPanels -> DrawItem -> stringSize = " & stringSize & " | listBoxSize = " & listBoxSize)
            If (stringSize > listBoxSize) Then
                ' The "..." marker goes just before the last backslash, so the file name stays
                ' whole and only the folder part is shortened, working leftward from the marker.
                itemString = itemString.Insert(indexOfLastSlash, "...")

                While (stringSize > listBoxSize)
                    ' The shortest form is "...\fileName". A file name wider than the row is drawn
                    ' as is and clipped by e.Bounds.
                    If (itemString = ("...\" & fileName)) Then
                        Exit While
                    Else
                        indexOfLastSlash = (itemString.LastIndexOf("..."))
                        ' With fewer than five characters left before the marker, trimming stops
                        ' and only "...\fileName" is drawn, even if that is still wider than the
                        ' row.
                        If (indexOfLastSlash < 5) Then
                            itemString = ("...\" & fileName)
                            Exit While
                        Else
                            ' Drops the three characters just before the marker, so the marker
                            ' stays in front of "\fileName". Example: "C:\data\reports...\a.txt"
                            ' becomes "C:\data\repo...\a.txt", and the width is measured again.
                            itemString = itemString.Remove((indexOfLastSlash - 3), 3)
                            stringSize = e.Graphics.MeasureString(itemString, itemFont).Width
                        End If
                    End If
                End While
            End If

            ' Draw the string.
            e.Graphics.DrawString(itemString, itemFont, normaltext, e.Bounds, StringFormat.GenericDefault)
            normaltext.Dispose()
            highlight.Dispose()
            highlightText.Dispose()
        End If

        ' Draw a box around the control when it has the input focus.
        e.DrawFocusRectangle()

    End Sub

#End Region

#Region "About, Help, and Wizard Dialogs"

    ''' <summary>
    ''' Opens the about dialog and shows information on application.
    ''' </summary>
    ''' <param name="sender">Object (e.g. the toolstripmenuitem_Click)</param>
    ''' <param name="e">An EventArgsClass object</param>
    Private Sub AboutAlmeNiaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutAlmeNiaToolStripMenuItem.Click
        Dim about_dialog As New SplashScreen1(True)
        about_dialog.ShowDialog()
    End Sub

    ''' <summary>
    ''' Attempts to open the help website (url from the resource file)
    ''' </summary>
    ''' <param name="sender">Object (e.g. the toolstripmenuitem_Click)</param>
    ''' <param name="e">An EventArgsClass object</param>
    Private Sub OnlineHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OnlineHelpToolStripMenuItem.Click
        System.Diagnostics.Process.Start(My.Resources.SPIDER_HELP_URL)
    End Sub

#End Region


#Region "Viewpanel Event Handlers"

    Private Sub resultsview_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles resultsview.ItemDrag
        ' Only level-2 nodes can be dragged, so the drop targets only ever receive those nodes.
        If (GetNodeLevel(CType(e.Item, TreeNode)) = 2) Then
            DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub

    Private Sub ListBox_FP_View_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_FP_View.DragEnter
        ' This format name is the full type name of the TreeNode passed to DoDragDrop in
        ' resultsview_ItemDrag.
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False)) Then
            ListBox_FP_View.BackColor = Color.AliceBlue
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub ListBox_FP_View_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_FP_View.DragDrop
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False)) Then
            Dim MovedTreeNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
            ' Tree node names are "file:" followed by the full path. Substring(5) removes the
            ' prefix, as in DetailViewToolStripMenuItem_Click.
            Dim fullPath As String = MovedTreeNode.Name.Substring(5)

            ' The marking is done by the same handler as the menu item, which asks to confirm.
            FPmenuitem_Click(sender, e)
        End If
        ' The highlight from DragEnter is cleared here whatever the user answered, because
        ' DragLeave is not raised after a drop.
        ListBox_FP_View.BackColor = SystemColors.Window
    End Sub

    Private Sub ListBox_SMove_View_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_SMove_View.DragEnter
        ' Any drag data is accepted on enter. The drop handler acts only on a TreeNode.
        ListBox_SMove_View.BackColor = Color.AliceBlue
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ListBox_4_View_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_4_View.DragEnter
        ListBox_4_View.BackColor = Color.AliceBlue
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub ListBox_SMove_View_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_SMove_View.DragDrop
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False)) Then
            Dim MovedTreeNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Dim fullPath As String = MovedTreeNode.Name.Substring(5)
            ' The move is done by the same handler as the menu item, with the list box as sender.
            smovemenuitem_Click(sender, e)   'well, this seems a bit silly.
        End If
        ListBox_SMove_View.BackColor = SystemColors.Window

    End Sub

    Private Sub ListBox_4_View_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_4_View.DragDrop
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False)) Then
            Dim MovedTreeNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Dim fullPath As String = MovedTreeNode.Name.Substring(5)

            ' The erase is done by the same handler as the menu item, with the list box as sender.
            serasemenuitem_Click(sender, e)
        End If
        ListBox_4_View.BackColor = SystemColors.Window
    End Sub

    Private Sub ListBox_FP_View_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox_FP_View.DragLeave
        ListBox_FP_View.BackColor = SystemColors.Window
    End Sub

    Private Sub ListBox_SMove_View_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox_SMove_View.DragLeave
        ListBox_SMove_View.BackColor = SystemColors.Window
    End Sub

    Private Sub ListBox_4_View_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox_4_View.DragLeave
        ListBox_4_View.BackColor = SystemColors.Window
    End Sub

    Private Sub ListBox_MK_View_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_MK_View.DragEnter
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False)) Then
            e.Effect = DragDropEffects.Move

            Dim MovedTreeNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Dim fullPath As String = MovedTreeNode.Name.Substring(5)


            ' Non-redactable files get effect None, so DragDrop never fires for them. The warning
            ' text set here is undone in DragLeave.
            If Module2.RedactablePath(fullPath) = True Then
                ListBox_MK_View.BackColor = Color.AliceBlue
            Else
                e.Effect = DragDropEffects.None
                ListBox_MK_View.BackColor = Color.IndianRed
                button_MKView.Text = "NOT A REDACTABLE FILE TYPE"
            End If
        End If
    End Sub

    Private Sub ListBox_MK_View_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox_MK_View.DragLeave
        ListBox_MK_View.BackColor = SystemColors.Window
        ' Restores the caption that DragEnter replaces for non-redactable files.
        button_MKView.Text = "Redacted"
    End Sub

    Private Sub ListBox_MK_View_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListBox_MK_View.DragDrop
        If (e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False)) Then
            Dim MovedTreeNode As TreeNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Dim fullPath As String = MovedTreeNode.Name.Substring(5)

            If (MsgBox("Do you want to Redact ALL hits in this file?", MsgBoxStyle.YesNo, "Redact All?") = MsgBoxResult.Yes) Then
                ' Redaction runs only after this confirmation, through the same handler as the
                ' menu item.
                redactallmenuitem_Click(sender, e)
            End If

            ListBox_MK_View.BackColor = SystemColors.Window
        End If
    End Sub

#End Region

    Private Sub btn_RunWizard_Click(sender As System.Object, e As System.EventArgs) Handles btn_RunWizard.Click
        Debug.Print("Pre-Wizard Settings: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)

        ' Cleared before the dialog opens, so only a Run click inside this wizard session starts a
        ' scan.
        RunWizard = False
        Dim WizardDialog As New Wizard
        WizardDialog.ShowDialog()
        ' wizard's cancel will reset all the values.  If run button was clicked within that code, we will run the wizard.

        If RunWizard = True Then
            Debug.Print("Post-Wizard Settings-1: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)

            ' set the closing state (basically same as Form1_closing event)
            Call Module1.closingState()

            ' Remove the nodes, wipe the panels, start the runworker AGAIN

            ViewPanelsEmpty()
            Me.NoticesToolStripMenuItem.Enabled = False
            Me.button_NoticesDialog.Enabled = False
            Me.button_NoticesDialog.Text = "Notices (0)"
            Me.button_DetailView.Enabled = False
            Me.DetailViewToolStripMenuItem.Enabled = False

            ' The tree is kept while unscanned files remain. "And" does not short-circuit, so the
            ' database is queried even when the tree is empty.
            If (resultsview.Nodes.Count > 0 And SQL.GetUnscannedFiles() = 0) Then
                resultsview.Nodes.Clear()
            End If
            ToolStripProgressBar1.Value = 0
            ' run_button_Click is called with Nothing for both arguments, so it must not use
            ' sender or e.
            SpiderScanState = ScanState.First


            ' ----------------------------------------------------
            '
            '   RUN SCAN  (THIS IS IMPORTANT)
            '
            ' ----------------------------------------------------
            Call run_button_Click(Nothing, Nothing)

            Debug.Print("Post-Wizard Settings-3: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)


        End If

        Return

    End Sub

    Private Sub button_NoticesDialog_Click(sender As Object, e As EventArgs) Handles button_NoticesDialog.Click
        NoticesToolStripMenuItem_Click(sender, e)

    End Sub

#Region "Save, Close, Load, Settings Scan Events"


    Private Sub SaveScanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveScanToolStripMenuItem.Click
        sDebugPrint("Save Scan As -> Start.")
        sDebugPrint("Save Scan As -> BackgroundWorker.IsBusy = " & BackgroundWorker1.IsBusy)
        sDebugPrint("Save Scan As -> CNN.STATE = " & cnn.State)
        sDebugPrint("Save Scan As -> Grabbing file paths:")
        Dim statefile As String = ""
        Dim statedir As String = ""
        Dim apppath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider"
        ' After Load Scan StateFileName still names the scan closed before it; cnn names the one open.
        SQL.GetStateInUse()
        statefile = Path.GetFileName(StateFileName)
        statedir = Path.GetDirectoryName(Path.GetFullPath(StateFileName))
        sDebugPrint("Save Scan As -> Grabbing file paths -> apppath = " & apppath)
        sDebugPrint("Save Scan As -> Grabbing file paths -> statefile = " & statefile)
        ' The state file's path is compared with the per-user application data folder. Contains is
        ' case-sensitive.
        If statedir.Contains(apppath) Then
            ' that's the folder within the user profile if you're on Vista or up; C:\Docs&Settings\username\Appdata\Local\Spider if being run on xp; a temp folder if on mono
            ' just go with the personal folder instead 
            statedir = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\My AlmeNia Scans"
            If Directory.Exists(statedir) = False Then
                statedir = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            End If
        End If
        sDebugPrint("Save Scan As -> Grabbing file paths -> statedir = " & statedir)

        ' User Dialog to save file
        Dim s3diag As DialogResult
        Dim ss3_SaveAsDialog As New SaveFileDialog
        With ss3_SaveAsDialog
            .AddExtension = True
            .CheckFileExists = False
            .DefaultExt = ".ss3"
            .Filter = "Spider State Files (*.ss3)|*.ss3"
            .InitialDirectory = statedir
            .RestoreDirectory = True
            .Title = "Save As"
            .FileName = statefile
        End With

        s3diag = ss3_SaveAsDialog.ShowDialog()
        ' Any other dialog result goes on to save.
        If s3diag = System.Windows.Forms.DialogResult.Abort Or s3diag = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' assign new file and location to destination.
        Dim destination As String = ss3_SaveAsDialog.FileName

        ' don't move a file onto itself: the scan is already saved there.
        If StateFileName = destination Then
            Exit Sub
        End If
        Dim newCnn As System.Data.SQLite.SQLiteConnection

        ' if destination exists, wipe.
        If File.Exists(destination) = True Then
            ' delete the existing destination file
            Try
                sDebugPrint("Save Scan As -> Overwrite existing destination file.")
                ' File.Copy below does not overwrite, so an existing destination is wiped and
                ' deleted first. If the wipe throws and the file still exists, the save stops
                ' here.
                Module2.wipe(Trim(destination), Module2.WipeTarget.File, Module2.WipeMethod.DoD_7Pass, Module2.WipeWhenDone.Delete, False)
                cnn.ConnectionString = ""
            Catch ex As Exception
                sDebugPrint("Save Scan As -> Overwrite existing destination file -> Exception: " & ex.ToString)
                If File.Exists(destination) Then
                    DiscreetBox("Unable to overwrite the existing file. The scan was not saved.", MsgBoxStyle.Critical, "Unable to Save Scan")
                    Exit Sub
                End If
                Exit Try
            End Try

        End If

        ' Copy file to destination
        sDebugPrint("Save Scan As -> Copy file to new location.")
        ' The copy is made while the old connection is still open. The connection is closed and
        ' the original wiped only after this.
        File.Copy(StateFileName, destination)

        ' Close SQL Connection
        sDebugPrint("Save Scan As -> Close SQLite Connection.")
        Try
            ' The original file must be released by SQLite before it can be wiped and deleted.
            cnn.Close()
            cnn.ConnectionString = String.Empty
        Catch ex As Exception
            sDebugPrint("Save Scan As -> Close SQLite Connection -> Exception: " & ex.ToString)
            ' do nothing.
        End Try
        sDebugPrint("Save Scan As -> CNN.STATE = " & cnn.State)

        ' Delete original state file.
        Try
            sDebugPrint("Save Scan As -> Wipe Original.")
            cnn.ConnectionString = ""
            ' After this the scan exists only at the destination.
            Call Module2.wipe(Trim(StateFileName), Module2.WipeTarget.File, Module2.WipeMethod.DoD_7Pass, Module2.WipeWhenDone.Delete, False)
        Catch ex As Exception
            sDebugPrint("Save Scan As -> Wipe Original -> Exception: " & ex.ToString)
            ' do nothing.
        End Try

        ' Bring up new state file.
        sDebugPrint("Save Scan As -> Re-establish connection to new database.")
        ' If this fails, the original is already gone and cnn is closed. The user is pointed to
        ' the saved file.
        newCnn = SQL.reconnectstate(destination)
        If newCnn Is Nothing Then
            sDebugPrint("Save Scan As -> Unable to re-establish connection. Aborting.")
            DiscreetBox("Unable to establish connection to saved scan file." & vbCrLf & vbCrLf & _
                        "Try closing AlmeNia and loading the scan file manually.", MsgBoxStyle.Critical, "Unable to Establish Connection")
            Exit Sub
        End If
        ' cnn is replaced only after the new connection succeeds.
        cnn = newCnn

        ' Set Visuals
        StateFileName = destination
        loadedStateFile = True
        loadedStateFileName = StateFileName
        ' From here on the saved file counts as a user-loaded scan.
        SpiderScanProvenance = Module1.ScanProvenance.UserLoaded
        Me.Text = generateWindowTitle()

        sDebugPrint("Save Scan As -> Successful Save.")
    End Sub

    Private Sub CloseScanToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseScanToolStripMenuItem.Click
        Dim response As MsgBoxResult = MsgBox("Would you like to close this scan and clear the screen?", MsgBoxStyle.YesNo, "Close Scan")
        If response = MsgBoxResult.Yes Then
            ToolStripStatusLabel1.Text = "Stopping any Spider worker processes.  Please wait ..."
            Me.Refresh()

            ' set boolean to True; tell that thread to cancel any access of the outlook Stores object
            ' move on when outlook is no longer being used.

            ' if there's an active thread within this process, cancel it:
            OutlookCancellationRequested = True
            ' PST / Outlook Function Call
            Do Until ScanningPST = False
                Threading.Thread.Sleep(200)
            Loop
            ' ----

            If BackgroundWorker1.IsBusy Then
                System.Diagnostics.Debug.WriteLine("Sending cancellation request: " & OutlookCancellationRequested.ToString)
                ' CancelAsync only requests a stop. The worker may still be running after the 200
                ' ms pause.
                BackgroundWorker1.CancelAsync()
                Threading.Thread.Sleep(200)
            End If

            ' Set mouse Cursor to Wait
            Me.Cursor = Cursors.WaitCursor

            ' clear view panels
            resultsview.Nodes.Clear()
            lbl_counter.Text = ""

            ' clear the counter variables but don't clear the database yet
            number_hitfiles = 0
            number_hits = 0

            'clear the application's State Variables
            Module1.closingState()
            SpiderScanState = Module1.ScanState.First

            NoticesToolStripMenuItem.Enabled = False
            Me.button_NoticesDialog.Enabled = False
            Me.button_NoticesDialog.Text = "Notices (0)"
            Me.button_DetailView.Enabled = False
            Me.DetailViewToolStripMenuItem.Enabled = False
            Me.button_CloseScan.Enabled = False
            Me.CloseScanToolStripMenuItem.Enabled = False
            Me.btn_SaveScan.Enabled = False
            Me.SaveScanToolStripMenuItem.Enabled = False

            SpiderScanState = Module1.ScanState.First
            SpiderScanProvenance = Module1.ScanProvenance.NewlyCreated
            SpiderScanType = ScanType.Undefined
            Me.SetSpiderProgressField("Spider Ready", False)
            Me.Cursor = Cursors.Default
        End If  'user said ok
    End Sub

    Private Sub button_Stats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_Stats.Click
        ScanStatisticsToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub btn_SaveScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SaveScan.Click
        SaveScanToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub button_LoadScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_LoadScan.Click
        OpenToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub btn_Settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Settings.Click
        SettingsToolStripMenuItem_Click(sender, e)
    End Sub

#End Region  '  "Save, Close, Load, Settings Scan Events"

#Region "Popup Box Event Handlers"

    Private Sub DetailViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetailViewToolStripMenuItem.Click
        ' With no open scan, the detail dialog is not shown.
        If cnn Is Nothing Then
            Debug.Print("CNN THE NAME IN NOTHING!!!!!")
            Return
            ' don't open the update box, just close and exit the scan.
        End If

        Dim nodefilename As String
        If resultsview.SelectedNode Is Nothing Then
            nodefilename = ""
        Else
            nodefilename = resultsview.SelectedNode.Name
            ' Only "file:" nodes pass a path. Any other selection opens the dialog with an empty
            ' string.
            If nodefilename.StartsWith("file:") = True Then
                nodefilename = nodefilename.Substring(5)
            Else
                nodefilename = ""
            End If
        End If

        Dim wasChanged As Boolean
        Dim detailsView As New DetailViewForm(nodefilename)
        detailsView.ShowDialog()

        wasChanged = detailsView.wasChangeMade
        ' The tree is rebuilt only when the dialog reports a change. The panels are disabled
        ' meanwhile so they take no clicks or drops during the rebuild.
        If wasChanged = True Then
            Me.Cursor = Cursors.WaitCursor
            SplitContainer1.Panel2.Enabled = False
            resultsview.Enabled = False
            RePopTree()
            ViewPanelFill()
            resultsview.Enabled = True
            SplitContainer1.Panel2.Enabled = True
            Me.Cursor = Cursors.Default
        End If

        Return

    End Sub

    Private Sub button_DetailView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_DetailView.Click
        DetailViewToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub NoticesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoticesToolStripMenuItem.Click

        Dim NoticesDialog As New NoticesDialog("")
        NoticesDialog.ShowDialog()
        Return

    End Sub

    Private Sub ScanStatisticsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanStatisticsToolStripMenuItem.Click
        Dim StatsDialog As New StatsForm
        StatsDialog.ShowDialog()
        Return
    End Sub


#End Region  '  Popup Box Event Handlers


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopped during the tick and restarted at the end, so the next tick comes one interval
        ' after this one finishes.
        Timer1.Stop()
        Dim myR As String

        ' if nowTime has not been set, show the last scan time stored in the scan database.
        ' Otherwise, show the time elapsed since the scan started.

        If nowTime = #12:00:00 AM# Then

            Dim allTimes As String = SQL.GetAllScanTimes()
            Dim timeTokens() As String = allTimes.Split(New [Char]() {";"c}, System.StringSplitOptions.RemoveEmptyEntries)
            Dim tempScanTimer As String = ""
            ' Only a result with exactly six tokens is used, and its third token is shown.
            ' Otherwise the label is blank.
            If timeTokens.Length = 6 Then
                tempScanTimer = timeTokens(2)
            End If

            ' pass value to myR
            myR = tempScanTimer
        Else
            ' update myR then set value in timer's text box
            nowTime = Now()
            Dim x As TimeSpan = nowTime - startScanTime
            ' pass value to myR
            myR = x.ToString
            sDebugPrint("timer_1 -> A -> " & x.ToString)
        End If

        ' Cuts the fractional seconds: "00:05:12.3456789" becomes "00:05:12". InStrRev is 1-based
        ' and returns 0 when there is no ".", so then nothing is cut.
        If InStrRev(myR, ".") - 1 >= 0 Then
            myR = Microsoft.VisualBasic.Strings.Left(myR, InStrRev(myR, ".") - 1)
        End If

        Me.lbl_Timer.Visible = True
        Me.lbl_Timer.Text = myR
        sDebugPrint("timer_1 -> B -> " & myR)

        Timer1.Enabled = True

    End Sub

    Private Sub SystemPowerChanged(sender As Object, e As Microsoft.Win32.PowerModeChangedEventArgs)

        ' Power changes are logged and sent only when SpiderReportPowerChanges is set.
        If SpiderReportPowerChanges = True Then
            sDebugPrint("SystemPowerChanged: " & e.Mode.ToString)
            LogHandler.remote_send(messageType.system, "", "System Power Mode Changed: " & e.Mode.ToString, Nothing)
        End If

    End Sub

#End Region

#Region "Timer PlugIns"


    Private Sub startHeartbeatTimer()

        ' if the heartbeat is supposed to start, start it
        If SpiderRemoteLogHeartbeat Then
            ' https://msdn.microsoft.com/en-us/library/system.timers.timer(v=vs.110).aspx
            heartbeatTimer = New System.Timers.Timer(SpiderRemoteLogHeartbeatInterval)
            ' http://stackoverflow.com/questions/9919381/c-sharp-timer-not-working
            AddHandler heartbeatTimer.Elapsed, New System.Timers.ElapsedEventHandler(AddressOf heartbeatTimerAction)
            heartbeatTimer.AutoReset = True ' this makes it work repeatedly.
            heartbeatTimer.Enabled = True
            LogHandler.remote_send(Module1.messageType.system, "", "HEART, heartbeat signal started (" & _
                                   Module1.GetSaneTime(SpiderRemoteLogHeartbeatInterval) & " interval)", Nothing)
        End If

    End Sub

#End Region

#Region "Functions - Startup and Initialization"

    ''' <summary>
    ''' Does nothing unless the worker is busy.
    ''' </summary>
    Public Sub stopSpiderScan()

        ' 20160212 - removed cleanup operation from here, do in background worker's complete event.

        If BackgroundWorker1.IsBusy Then
            ' set BW's cancelled property & post cancel messages

            sDebugPrint("stopSpiderScan -> Beginning Scan Stop...")
            ' reset the syslog ping timer in case it IS used.
            ' ( from up at top at stopscanbutton click in case this isn't called from there. )
            If Module1.syslogPingTimer.Enabled = True Then
                sDebugPrint("stopSpiderScan -> Kill Syslog Ping Timer...")
                LogHandler.killSyslogPingTimer(True, Nothing)
            End If

            ' if scanthread was paused, resume it so it can process the cancellation request.
            If Module1.isScanPaused = True Then
                sDebugPrint("stopSpiderScan -> Un-Pausing Scan...")
                Call Module1.scanThreadResume()
            End If

            ' output to user
            ToolStripStatusLabel1.Text = "Stopping ... please wait."

            'request cancel of outlook
            sDebugPrint("stopSpiderScan -> Outlook Cancellation Request...")
            ' Outlook cancellation is flagged, with a 200 ms pause, before the worker's own
            ' cancellation is requested.
            OutlookCancellationRequested = True
            System.Threading.Thread.Sleep(200)

            'cancel via Backgroundworker method
            sDebugPrint("stopSpiderScan -> Begin background process asynchronous cancellation...")
            BackgroundWorker1.CancelAsync()
            toolstrip_run.Text = "Run"
            toolstrip_run.ToolTipText = "Start Scan"
            toolstrip_run.Image = My.Resources.Spider
            ToolStripStatusLabel1.Text = "Stopped"
            Me.Refresh()

            ' update scanstate
            SpiderScanState = ScanState.Stopped
            sDebugPrint("stopSpiderScan -> Setting Scan State = " & SpiderScanState.ToString)
            ' The Stopped state is written to the scan database, not only kept in memory.
            SQL.UpdateState(SpiderScanState)
            sDebugPrint("stopSpiderScan -> Set Scan State to = " & SpiderScanState.ToString)
            ' make the panels available to the user
            resultsview.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Returns -1 if the user cancels or the scan database cannot be created, and 1 once the worker
    ''' has been started.
    ''' </summary>
    Public Function startSpiderScan() As Integer
        sDebugPrint("startSpiderScan -> Begin.")

        ' Check to see if a usable OLEDbProvider is available before the scan starts, so we can bypass user warning errors in mid-scan if OLEDbProviders need to be used.
        sDebugPrint("startSpiderScan -> Checking OLEDbProvider status.")
        ' The provider check runs before any database work, so cancelling here leaves no new scan
        ' file behind.
        Call FileTypeScanners.loadOLEDbProvider()
        Dim out As String = ""
        If String.IsNullOrEmpty(FileTypeScanners.foundOLEDbProvider) Then
            out = "No usable OLEDb Provider found on this computer. AlmeNia will not be able to properly scan certain filetypes that require an OLEDb Provider, including certain old XLS files and Microsoft Access Databases. They will be shunted to a default text-based parser to be imperfectly scanned."
        ElseIf FileTypeScanners.foundOLEDbProvider.Contains("Microsoft.Jet.OLEDB") Then
            out = "Microsoft JET is the only usable OLEDb Provider available on this computer. This will work for most filetypes that require an OLEDb Provider to be scanned, but will Not work on certain newer filetypes. " & vbCrLf & vbCrLf & _
                  "Specifically, ACCDB (Microsoft Access Databases) will not be scannable at all. They will be shunted to a default text-based parser to be imperfectly scanned."
        End If

        If Not String.IsNullOrEmpty(out) Then
            ' output & notice message
            sDebugPrint("WARNING: " & out)

            ' BFD-387:  Give users the option of canceling a scan if a totally inaccurate/incomplete scan is going to be performed.
            If areWeNinja() = False And SpiderShowOLEDBWarning = True Then
                Dim msg As String = out & vbCrLf & vbCrLf & "Would you Like to continue the scan, Or cancel it?"
                Dim chk As Boolean = False
                Dim rslt As DialogResult = CustomDialogHelper.CustomDialogBox(msg, "Invalid OLEDbProvider: Cancel scan?", "Continue Scan", "Cancel Scan", "", "", "Don't show this warning again during this session.", chk)
                sDebugPrint("startSpiderScan -> bad OLEDbProvider, Continue -> Response: " & rslt.ToString)
                ' Ticking the checkbox turns the warning off, and the choice is saved to the XML
                ' config.
                SpiderShowOLEDBWarning = Not chk
                change_XML_config("ShowOLEDbWarning", CStr(SpiderShowOLEDBWarning), True)

                If rslt = Windows.Forms.DialogResult.Cancel Then
                    Return -1
                End If
            End If
        End If

        ' Only operate if cnn is nothing; otherwise, user has a cnn and can save/close that or process incrementals.
        If cnn Is Nothing Then
            ' create new state
            ' wait cursor
            Me.Cursor = Cursors.WaitCursor
            SetSpiderProgressField("startSpiderScan -> Generating Scan Database ...", False)

            cnn = SQL.GenerateStateFile(Module1.StateResolution.minute)
            sDebugPrint("startSpiderScan -> Created Scan Database File")

            ' Nothing from GenerateStateFile is reported to the user as an encryption failure.
            If cnn Is Nothing Then
                ' BFD-449: Ask: Are the encryption options messed up?
                Me.Cursor = Cursors.Default
                sDebugPrint("startSpiderScan -> Unable to encrypt scan database. Check keys. Scan aborted.")

                DiscreetBox("Unable to encrypt database. Scan aborted.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                Me.Cursor = Cursors.Default
                Return -1
            End If

            ' set configuration settings
            SetSpiderProgressField("startSpiderScan -> Storing Scan Settings for Future Reference ...", False)
            SQL.SetConfig(cnn)
            sDebugPrint("startSpiderScan -> Done storing Scan Settings.")

            ' At first creation of the scan, define the current values for the state file in use.
            sDebugPrint("startSpiderScan -> Setting current State File and connection values.")
            SQL.GetStateInUse()

            Debug.Print("startSpiderScan -> ConfigState: " & GetConfigState())

            ' update UI
            SetSpiderProgressField("Spider Ready", False)
            ' wait cursor off.
            Me.Cursor = Cursors.Default
        End If

        ' this line needs to come after the declaration of the db connection function and not before
        prepResultsPanel()

        ' add any early notices to the database
        For Each notice As LogHandler.syslog_message_struct In pre_scan_notice_queue
            SQL.AddScanNotice(notice.filename, notice.message)
        Next

        ' Log OLEDBWarning if there is one.
        If Not String.IsNullOrEmpty(out) Then Call LogHandler.notice_send(Module1.messageType.system, "", "WARNING: " & out, False, Nothing)

        ' if scan was Paused, this is an incremental scan, so process the incremental files:
        ' bug# 27 -- incremental scan didn't index new files or flag changes -- fixed.
        If SpiderScanState = ScanState.Paused Then
            sDebugPrint("startSpiderScan -> Incremental Scan Prep.")
            ' IncrementalDispo is a bit set. Changed, NewFiles and RemoveDeleted are each tested
            ' and applied on their own.
            If (SpiderIncrementalDispo And IncrementalDispo.Changed) = IncrementalDispo.Changed Then
                sDebugPrint("startSpiderScan -> Incremental Scan Prep -> Adding Changed Files to DB")
                Call SQL.AddIncrementals(Incrementals)
            End If

            If (SpiderIncrementalDispo And IncrementalDispo.NewFiles) = IncrementalDispo.NewFiles Then
                sDebugPrint("startSpiderScan -> Incremental Scan Prep -> Adding New Files to DB...(CLASwitch = " & SpiderCLAForceIncremental_NewFiles)
                Call SQL.AddIncrementals(IncrNewFiles)
            End If

            ' delete the deleted files if indicated
            If (SpiderIncrementalDispo And IncrementalDispo.RemoveDeleted) = IncrementalDispo.RemoveDeleted Then
                sDebugPrint("startSpiderScan -> Incremental Scan Prep -> Removing Deleted Files from DB")
                For Each deletedFile As String In IncrDeletedFiles
                    Call SQL.DeleteFileFromDB(deletedFile)
                Next
            End If
        End If

        sDebugPrint("startSpiderScan -> Clear treenodes.")
        ' The tree is cleared only when no unscanned files remain. Both sides of "And" are
        ' evaluated.
        If resultsview.Nodes.Count > 0 And SQL.GetUnscannedFiles() = 0 Then
            resultsview.Nodes.Clear()
        End If


        ' just clearing this
        ToolStripProgressBar1.Value = 0


        resultsview.Enabled = False ' until the viewpanels are created, don't let the panels accept drops.

        ' Timer functionality
        sDebugPrint("startSpiderScan -> Start timer.")
        ' Setting nowTime makes Timer1 show elapsed time instead of the stored scan time.
        nowTime = Now()
        ' The timer label updates once a second.
        Me.Timer1.Interval = 1000
        Me.Timer1.Start()

        sDebugPrint("startSpiderScan -> loadingValidPlugins.")
        PluginAdmin.loadValidPlugins()

        ' NOW RUN THE BACKGROUNDWORKER ( or rather, ask it to)
        sDebugPrint("startSpiderScan -> Triggering backgroundworker.")
        ' RunWorkerAsync throws if the worker is still busy, so a previous scan must have
        ' finished.
        BackgroundWorker1.RunWorkerAsync()
        sDebugPrint("startSpiderScan -> Setting controls to active scan status.")
        btn_PauseResumeScan.Enabled = True
        toolstrip_run.Text = "Stop"
        toolstrip_run.ToolTipText = "Stop Scan"
        toolstrip_run.Image = My.Resources.stop_scan_process_stop_lmd
        Me.Refresh()

        sDebugPrint("startSpiderScan -> Done.")
        Return 1
    End Function

    ''' <summary>
    ''' This runs on a thread-pool thread, so it must not touch form controls.
    ''' </summary>
    Private Sub heartbeatTimerAction(source As Object, e As Timers.ElapsedEventArgs)
        sDebugPrint("heartbeat signal")
        LogHandler.remote_send(Module1.messageType.system, "", "HEART, heartbeat signal", Nothing)
    End Sub

#End Region  '  "Functions - Startup and Initialization"

End Class
