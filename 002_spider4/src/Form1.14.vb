Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.IO
Imports System.Net
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Run / Stop"

    ''' <summary>
    ''' Stops the scan when the worker is busy. Otherwise a scan already open (loaded, or run
    ''' before in this session) goes through askReDoScan first, and a new one starts as a full
    ''' scan. sender and e are not used; the wizard paths pass Nothing for both.
    ''' </summary>
    Private Sub run_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolstrip_run.Click
        ' Both toolstrip_run clicks and the wizard paths come through here, so the log shows
        ' whether this call will stop a scan or start one.
        sDebugPrint("run_button_Click -> Begin. IsBusy = " & BackgroundWorker1.IsBusy)

        ' While a scan is running the Run button acts as Stop; stopSpiderScan only asks the worker
        ' to end, and RunWorkerCompleted later resets the button.
        If BackgroundWorker1.IsBusy Then
            stopSpiderScan()
            Return
        End If

        ' A database handle plus either a loaded state file or a scan state past First means
        ' results already exist, so the user must choose how to redo the scan instead of starting
        ' over silently.
        If Not cnn Is Nothing And (loadedStateFile Or SpiderScanState <> ScanState.First) Then
            sDebugPrint("run_button_Click -> existing scan, asking for rescan type.")
            ' A False answer keeps the open results untouched and starts nothing.
            If Not askReDoScan() Then
                ' View the results as they are.
                Return
            End If
        Else
            ' With no open scan there is nothing to compare against, so only a full scan makes
            ' sense.
            SpiderScanType = ScanType.FullScan
        End If

        ' The window is minimized only when startSpiderScan returns 1 and the Minimize run option
        ' is set; any other return value leaves the window as it is.
        If startSpiderScan() = 1 Then
            If SpiderRunOptions And RunOptions.Minimize Then
                WindowState = FormWindowState.Minimized
            End If
        End If
    End Sub

#End Region

#Region "Scan Worker"

    ''' <summary>
    ''' Runs on the worker thread, so it reaches the form only through ReportProgress; the scan type
    ''' chosen before the worker started picks incremental or full processing.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        If SpiderScanType = ScanType.Incremental Then
            sDebugPrint("DoWork -> runIncrementals")
            runIncrementals(Incrementals, worker, e)
        Else
            sDebugPrint("DoWork -> runSpider")
            runSpider(worker, e)
        End If

        ' Setting e.Cancel makes RunWorkerCompleted see Cancelled = True, which keeps the progress
        ' bar from being forced to 100.
        If worker.CancellationPending Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Unpacks the formUpdateStruct built by fusConstructor. A report without user state only moves
    ''' the progress bar; percentages outside 0-100 (COUNTER sends -11) leave it alone.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' A report with no user state carries only a percentage; values outside 0 to 100 are
        ' ignored because assigning them to the progress bar would throw.
        If e.UserState Is Nothing Then
            If e.ProgressPercentage >= 0 And e.ProgressPercentage <= 100 Then
                ToolStripProgressBar1.Value = e.ProgressPercentage
            End If
            Return
        End If

        Dim fus As formUpdateStruct = CType(e.UserState, formUpdateStruct)
        Try
            Select Case fus.updateType
                Case formObjectType.STATUSMSG
                    SetSpiderProgressField(fus.data_array(0))
                Case formObjectType.TREENODE
                    ' Once the tree holds more than MAX_NODES nodes, further results are not added
                    ' to it and a warning points the user to list view; the database still holds
                    ' them.
                    If resultsview.GetNodeCount(True) > MAX_NODES Then
                        setWarningText("too many nodes. click here to use list view.")
                    Else
                        AddResults(fus.data_array(0), fus.data_array(1), fus.data_array(2))
                    End If
                    ' A result node arrives with percentage 0 from webScanURL, and this check
                    ' leaves the bar alone for it.
                    If e.ProgressPercentage > 0 And e.ProgressPercentage <= 100 Then
                        ToolStripProgressBar1.Value = e.ProgressPercentage
                    End If
                Case formObjectType.COUNTER
                    setCounterText(fus.data_array(0), fus.data_array(1))
                Case formObjectType.PAUSETOGGLE
                    SetPauseButtonToggle(fus.data_array(0))
                Case formObjectType.KILLSCAN
                    GlobalStopScan()
            End Select
        Catch ex As Exception
            ' The catch is inside the UI handler so a bad update payload is logged rather than
            ' ending the scan.
            sDebugPrint("ProgressChanged -> Exception (" & fus.updateType.ToString & "): " & ex.ToString)
        End Try
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        sDebugPrint("RunWorkerCompleted -> Begin. Cancelled = " & e.Cancelled)

        ' Timer1 is stopped first, so it does not tick against a finished scan while the controls
        ' below are reset.
        Timer1.Stop()

        toolstrip_run.Text = "Run"
        toolstrip_run.ToolTipText = "Start Scan"
        toolstrip_run.Image = My.Resources.Spider
        ' The pause button is reset to its resume state and disabled, as there is no longer a
        ' worker to pause.
        SetPauseButtonToggle("resume")
        btn_PauseResumeScan.Enabled = False

        If Not e.Error Is Nothing Then
            sDebugPrint("RunWorkerCompleted -> Scan error: " & e.Error.ToString)
            SetSpiderProgressField("Scan ended with an error: " & e.Error.Message)
        End If

        If Not cnn Is Nothing Then
            Try
                ' runSpider creates the indexes and stores the state itself; the incremental path
                ' does neither.
                If SpiderScanType = ScanType.Incremental Then
                    ' Only the incremental path needs this, because runSpider builds the indexes
                    ' and stores the state itself.
                    SQL.CreateIndexes(Nothing, Nothing)
                    SQL.UpdateState(SpiderScanState)
                End If

                ViewPanelFill()
                updateCounterText()
                If resultsview.Nodes.Count > 0 Then startSortPanel()

                ' The "*" count covers every notice, so the Notices button and menu item are
                ' enabled only when at least one was stored.
                Dim iNotices As Integer = SQL.CountScanNotices("*")
                button_NoticesDialog.Text = "Notices (" & CStr(iNotices) & ")"
                button_NoticesDialog.Enabled = (iNotices > 0)
                NoticesToolStripMenuItem.Enabled = (iNotices > 0)

                ' As after Load Scan, List View needs results in the tree.
                button_DetailView.Enabled = (resultsview.Nodes.Count > 0)
                DetailViewToolStripMenuItem.Enabled = (resultsview.Nodes.Count > 0)
                btn_SaveScan.Enabled = True
                SaveScanToolStripMenuItem.Enabled = True
                button_CloseScan.Enabled = True
                CloseScanToolStripMenuItem.Enabled = True
                button_Stats.Enabled = True
                ScanStatisticsToolStripMenuItem.Enabled = True
            Catch ex As Exception
                sDebugPrint("RunWorkerCompleted -> Exception: " & ex.ToString)
            End Try
        End If

        ' The results tree is re-enabled whether or not the scan succeeded, so partial results can
        ' still be viewed.
        resultsview.Enabled = True
        If Not e.Cancelled And e.Error Is Nothing Then
            ' Only a clean finish fills the bar; after a cancel or an error it stays where the
            ' last report left it.
            ToolStripProgressBar1.Value = 100
        End If
        Me.Text = generateWindowTitle()

        If SpiderRunOptions And RunOptions.Restore Then
            WindowState = FormWindowState.Normal
        End If

        ' Signalled last, after the database and UI updates, so code waiting on _resetEvent sees
        ' the finished scan.
        _resetEvent.Set()
        sDebugPrint("RunWorkerCompleted -> Done.")
    End Sub

#End Region

#Region "Disk Mode"

    ''' <summary>
    ''' Lists the files of each target into the files table and scans them before listing the next
    ''' target. The targets are the local drives (AllLocalDrives), the lines of a target list file
    ''' when StartDir names a file, or StartDir itself.
    ''' </summary>
    Public Sub diskMode(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        ' Recursion is on when the disk mode option bit is set or the recurse command line switch
        ' was given.
        Dim recurse As Boolean = ((SpiderDiskModeOptions And DiskModeOptions.Recurse) = DiskModeOptions.Recurse) Or MyArgs(ArgOpts.recurse)
        Dim targets As New ArrayList

        time_TotalFileListing = TimeSpan.Zero
        time_TotalFileProcessing = TimeSpan.Zero

        ' Choosing all local drives takes precedence over StartDir; an empty drive list only sends
        ' a notice, and the loop below then does nothing.
        If (SpiderDiskModeOptions And DiskModeOptions.AllLocalDrives) = DiskModeOptions.AllLocalDrives Then
            targets = IncrementalSearcher.getDrivesToScan()
            If targets.Count = 0 Then
                notice_send(MessageType.system, "", "No local drives of the selected types were found to scan.", False, worker)
            End If
        ElseIf File.Exists(StartDir) Then
            targets = readTargetList(StartDir)
        Else
            targets.Add(StartDir)
        End If

        sDebugPrint("diskMode -> " & targets.Count & " target(s), recurse = " & recurse)

        For Each target As String In targets
            ' Before each target this blocks for as long as threadPause is unsignalled, so a pause
            ' takes effect between targets.
            threadPause.WaitOne(Timeout.Infinite)
            If worker.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

            worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Building file list ... " & target)))
            Dim listStart As Date = Now
            FindFilesandScan(target, recurse, True, worker, e)
            ' Only the listing step is timed here; the processing time is recorded separately.
            SQL.AddFileListingTotalTime(Now - listStart, worker, e)

            ' A cancel during listing skips processFiles, so a half-built list for this target is
            ' not scanned.
            If worker.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

            ' Each target is listed and then processed before the next one is listed.
            processFiles(worker, e)
        Next
    End Sub

#End Region

#Region "Web Mode"

    ''' <summary>
    ''' Crawls breadth first from WebModeStartURL. Links are followed from pages up to MaxURLDepth
    ''' hops away, only on hosts whose last DomainDepth labels match the start host, and not where
    ''' robots.txt disallows.
    ''' </summary>
    Public Sub webMode(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        Dim startUri As Uri
        Dim startTime As Date = Now
        Try
            ' A start URL that cannot be parsed ends the crawl before any state is cleared or any
            ' request is made.
            startUri = New Uri(WebModeStartURL)
        Catch ex As Exception
            sDebugPrint("webMode -> bad start URL: " & ex.ToString)
            notice_send(MessageType.system, "", "Web scan not started, invalid start URL: " & WebModeStartURL, False, worker)
            Return
        End Try

        Dim startDomain As String = webDomain(startUri.Host)
        Dim depth As Integer = 0
        Dim urls As New ArrayList

        ' Robots rules and loop detection are cleared per crawl, so one scan's hosts and visited
        ' URLs do not carry into the next.
        RobotsDone.Clear()
        URLLoopDetect.Clear()
        URLLoopDetect.Add(WebModeStartURL, "1")
        urls.Add(WebModeStartURL)

        ' Each pass handles one depth level: urls holds the current level and nextUrls gathers
        ' links for the next, so the crawl is breadth first.
        Do While urls.Count > 0
            Dim nextUrls As New ArrayList
            For Each url As String In urls
                threadPause.WaitOne(Timeout.Infinite)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Do
                End If

                Dim u As Uri
                Try
                    u = New Uri(url)
                Catch ex As Exception
                    sDebugPrint("webMode -> bad URL skipped: " & url)
                    Continue For
                End Try
                ' Only http and https URLs are fetched; other schemes found in links are dropped
                ' without a notice.
                If u.Scheme <> Uri.UriSchemeHttp And u.Scheme <> Uri.UriSchemeHttps Then Continue For
                If webDomain(u.Host) <> startDomain Then
                    sDebugPrint("webMode -> outside domain, skipped: " & url)
                    Continue For
                End If

                ' robots.txt is loaded once per lowercased host, the first time a URL on it is
                ' met.
                If Not RobotsDone.ContainsKey(u.Host.ToLower) Then populate_robots(url)
                If check_robots(url) Then
                    notice_send(MessageType.notice, url, "URL Skipped, disallowed by robots.txt", False, worker)
                    Continue For
                End If

                worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF(url)))
                Dim baseUrl As String = ""
                Dim page As String = webScanURL(url, baseUrl, worker, e)

                ' Links are gathered only while depth is below MaxURLDepth; with MaxURLDepth 1 the
                ' start page's links are fetched but theirs are not.
                If depth < MaxURLDepth And page <> String.Empty Then
                    ' getHrefs receives nextUrls and returns the grown list, so links from every
                    ' page at this level collect in one list.
                    nextUrls = getHrefs(page, u.Host, baseUrl, nextUrls)
                End If
            Next
            urls = nextUrls
            depth += 1
        Loop

        ' The whole crawl, fetching included, is recorded as a single processing time.
        SQL.AddFileProcessTotalTime(Now - startTime, worker, e)
    End Sub

    ''' <summary>
    ''' The last DomainDepth labels of host, e.g. depth 2 gives "example.com" for
    ''' "www.example.com". A depth of 0 or less keeps the whole host.
    ''' </summary>
    Private Function webDomain(ByVal host As String) As String
        Dim labels() As String = host.ToLower.Split("."c)
        If DomainDepth <= 0 Or labels.Length <= DomainDepth Then
            Return host.ToLower
        End If
        Return String.Join(".", labels, labels.Length - DomainDepth, DomainDepth)
    End Function

    ''' <summary>
    ''' Fetches one URL into a temporary file, scans it by its content type and stores the file row,
    ''' hits and notices under the URL. Returns the page text for text/html, otherwise "".
    ''' baseUrl is set to the folder of the URL the server answered from, for relative links.
    ''' </summary>
    Private Function webScanURL(ByVal url As String, ByRef baseUrl As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As String
        Dim page As String = ""
        Dim resp As HttpWebResponse
        Dim tmp As String
        Dim contentType As String
        Dim lastModified As Date

        Try
            Dim req As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            If UserAgent <> String.Empty Then
                req.UserAgent = UserAgent
            End If
            If BasicAuthUser <> String.Empty Then
                Dim creds As New CredentialCache
                creds.Add(New Uri(url), "Basic", New NetworkCredential(BasicAuthUser, BasicAuthPassword))
                req.Credentials = creds
                req.PreAuthenticate = True
            End If
            ' GetResponse throws for error statuses such as 404, so those pages become "request
            ' failed" notices and are never scanned.
            resp = CType(req.GetResponse(), HttpWebResponse)
        Catch ex As Exception
            sDebugPrint("webScanURL -> request failed: " & url & " -> " & ex.ToString)
            notice_send(MessageType.notice, url, "URL Skipped, request failed: " & ex.Message, False, worker)
            Return ""
        End Try

        Try
            Dim answered As String = resp.ResponseUri.GetLeftPart(UriPartial.Path)
            baseUrl = answered.Substring(0, answered.LastIndexOf("/") + 1)

            contentType = resp.ContentType
            ' Parameters after ";" are cut, e.g. "text/html; charset=utf-8" becomes "text/html"
            ' before the skip list lookup.
            If contentType.IndexOf(";") >= 0 Then contentType = contentType.Substring(0, contentType.IndexOf(";"))
            contentType = contentType.Trim.ToLower
            lastModified = resp.LastModified

            If SkipContentTypes.ContainsKey(contentType) Then
                notice_send(MessageType.notice, url, "URL Skipped, content type " & contentType, False, worker)
                resp.Close()
                Return ""
            End If

            ' MaxContentLength is in megabytes.
            If MaxContentLength > 0 And resp.ContentLength > CLng(MaxContentLength) * 1048576 Then
                ' With MaxContentLength 5 the limit is 5242880 bytes; a response that reports no
                ' length gives -1 and passes this check.
                notice_send(MessageType.notice, url, "URL Skipped, content length (" & resp.ContentLength & ") > MaxContentLength (" & MaxContentLength & " MB)", False, worker)
                resp.Close()
                Return ""
            End If

            tmp = dump_stream_tmp(resp.GetResponseStream, worker)
            resp.Close()
        Catch ex As Exception
            sDebugPrint("webScanURL -> read failed: " & url & " -> " & ex.ToString)
            notice_send(MessageType.notice, url, "URL Skipped, unable to read response", False, worker)
            Return ""
        End Try

        ' With no temporary file name there is nothing to scan, and the function returns before
        ' the counter report below.
        If tmp = String.Empty Then Return ""

        Dim hits As New ArrayList
        Dim scanStart As Date = Now
        Try
            searchPatternHolder.resetMaxFlags()
            ' Drop what an earlier scan stored under this URL, then list the temporary file so the
            ' scanners can count hits against its row.
            If SQL.isFileInScan(url) Then SQL.DeleteFileFromDB(url)
            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "INSERT OR IGNORE INTO files (path,fsize,ext) VALUES (@PATH,@FSIZE,@EXT)"
            ' The row is stored under the temporary path because the scanners look the file up by
            ' that path; webRekeyPath moves it to the URL afterwards.
            q.Parameters.AddWithValue("PATH", tmp)
            q.Parameters.AddWithValue("FSIZE", FileLen(tmp))
            ' The extension comes from the URL path, e.g. "/docs/a.pdf" gives ".pdf", since the
            ' temporary file name says nothing about the page.
            q.Parameters.AddWithValue("EXT", Path.GetExtension(New Uri(url).AbsolutePath))
            q.ExecuteNonQuery()
            q.Dispose()

            hits = Delegate_Content_Type(contentType, tmp, worker, e, False, 0)
            ' Hits count only when every per-file minimum is met; otherwise the file is kept but
            ' reported as having no hits.
            If Not areAllFileMinsMet(tmp) Then hits.Clear()

            ' This must run before webRekeyPath, while the row is still keyed by the temporary
            ' path.
            SQL.SetFileScanState(tmp, lastModified.ToString, Now.ToString, lastModified.ToString, (Now - scanStart).ToString)
            webRekeyPath(tmp, url)

            If contentType = "text/html" Or contentType = "application/xhtml+xml" Then
                ' The page text is read before the temporary file is wiped below.
                page = File.ReadAllText(tmp)
            End If
        Catch ex As Exception
            sDebugPrint("webScanURL -> scan failed: " & url & " -> " & ex.ToString)
            notice_send(MessageType.notice, url, "Unable to scan, (webMode -> scan exception)", False, worker)
        End Try

        Try
            ' The wipe sits in its own Try so a failure here still lets the counters be reported.
            Module2.wipe(tmp, Module2.WipeTarget.File, Module2.WipeMethod.Delete, Module2.WipeWhenDone.Delete, True)
        Catch ex As Exception
            sDebugPrint("webScanURL -> unable to remove temporary file: " & ex.ToString)
        End Try

        ' Unattended runs add no tree nodes and do not advance the hit counters.
        If hits.Count > 0 And Not MyArgs.RunUnattended Then
            number_hitfiles += 1
            number_hits += hits.Count
            Dim node_params(0) As Object : node_params(0) = resultsview
            worker.ReportProgress(0, fusConstructor(formObjectType.TREENODE, SSPF(url), SSPF("stubChild"), node_params))
        End If
        ' The -11 is not a percentage; the COUNTER case in ProgressChanged only updates the
        ' counter text.
        worker.ReportProgress(-11, fusConstructor(formObjectType.COUNTER, SSPF(number_hitfiles), SSPF(number_hits)))

        Return page
    End Function

    ''' <summary>
    ''' Moves the files row, hits and notices stored under the temporary file onto the URL.
    ''' hitMatches point at the files rowid, which does not change.
    ''' </summary>
    Private Sub webRekeyPath(ByVal tmp As String, ByVal url As String)
        Dim q As SQLiteCommand = cnn.CreateCommand
        q.Parameters.AddWithValue("URL", url)
        q.Parameters.AddWithValue("TMP", tmp)
        ' The same two parameters serve all three updates, so the files row, its hits and its
        ' notices all end up under the URL.
        q.CommandText = "UPDATE files SET path=@URL WHERE path=@TMP"
        q.ExecuteNonQuery()
        q.CommandText = "UPDATE hits SET path=@URL WHERE path=@TMP"
        q.ExecuteNonQuery()
        q.CommandText = "UPDATE notices SET filename=@URL WHERE filename=@TMP"
        q.ExecuteNonQuery()
        q.Dispose()
    End Sub

#End Region

End Class
