Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports spider4
Imports spider4.Module1

' Reports, statistics and logging (J42-J48) on a scan database the test builds through SQL.vb.
<Collection("spider4")>
Public Class ReportsLoggingTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit disposes the test class after every test, so this turns syslog off, clears the
    ''' signal-loss rule and interval, and stops the ping timer, keeping those shared settings from
    ''' reaching the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SpiderLogOptions = LogOptions.cleared
        onSyslogSignalLoss = onSignalLoss.cleared
        syslogSignalLossCheckInterval = 0
        LogHandler.killSyslogPingTimer()
    End Sub

    ''' <summary>
    ''' A fresh GUID-named directory per call keeps every scan, report and log file of a test apart
    ''' from those of other tests.
    ''' </summary>
    Private Shared Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "spider4rl_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ' An unattended scan with an SSN hit in a.txt and a false-positive card number in b.txt.
    Private Shared Function MakeScan(dir As String) As String
        MyArgs.SetArgOpt(ArgOpts.unattended)
        factory_config()
        ' An eight-byte key file becomes the default keyfile for both encrypting and decrypting,
        ' so the reports can open the database this scan writes.
        Dim key As String = Path.Combine(dir, "key.bin")
        File.WriteAllBytes(key, New Byte() {1, 2, 3, 4, 5, 6, 7, 8})
        defaultKeyFilePath = key
        EncryptScans = EncryptScanBy.defaultKeyfile
        DecryptScans = EncryptScanBy.defaultKeyfile
        Dim db As String = Path.Combine(dir, "scan.ss3")
        ' createstate returns Nothing on failure; it leaves the shared connection cnn open, and
        ' one test later closes it to report with no scan open.
        Assert.NotNull(SQL.createstate(db, key))
        SQL.SetConfig(cnn)
        Dim a As String = Path.Combine(dir, "a.txt"), b As String = Path.Combine(dir, "b.txt")
        File.WriteAllText(a, "ssn 219-45-6789 here")
        File.WriteAllText(b, "card 4111111111111111")
        ' a is added before b, so a gets file row 1 and b row 2: the FILEID values the syslog
        ' tests expect and the rowids in the statistics export.
        SQL.AddIncrementals(New ArrayList From {a, b})
        For Each f As String In {a, b}
            ' Every file gets a one-second scan length, which reappears as scanlength 00:00:01 in
            ' syslog and in the statistics export.
            SQL.SetFileScanState(f, Now.ToString, Now.ToString, Now.ToString, "00:00:01")
        Next
        ' SetFileHit returns the hit's row, and SetHitMatch ties it to the file row and the system
        ' pattern's ID; the a hit stays cleared and the b hit is marked false positive, which the
        ' activity report prints as 'No action taken' and 'Marked as false positive'.
        Dim r1 As Long = SQL.SetFileHit(a, "219-45-6789", HitType.cleared, MatchType.SSN, "line 1", , "ssn 219-45-6789 here")
        SQL.SetHitMatch(r1, MatchType.SSN, "SYSPAT_SSN", SQL.getFileRowID(a), SQL.GetPatternIDByName("SYSPAT_SSN"))
        Dim r2 As Long = SQL.SetFileHit(b, "4111111111111111", HitType.FP, MatchType.CCN, "line 1", , "card 4111111111111111")
        SQL.SetHitMatch(r2, MatchType.CCN, "SYSPAT_CCN", SQL.getFileRowID(b), SQL.GetPatternIDByName("SYSPAT_CCN"))
        Return db
    End Function

    ''' <summary>
    ''' The buttons sit in the wizard's first FlowLayoutPanel; asking for 'Next &gt;' also accepts
    ''' 'Finish', so one helper steps through the last page, and asserting Enabled makes a step the
    ''' wizard refuses fail at this point.
    ''' </summary>
    Private Shared Sub ClickNext(wizard As Control, Optional caption As String = "Next >")
        Dim btn As Button = wizard.Controls.OfType(Of FlowLayoutPanel)().First().Controls.OfType(Of Button)().
            First(Function(b) b.Text = caption Or (caption = "Next >" And b.Text = "Finish"))
        Assert.True(btn.Enabled)
        btn.PerformClick()
    End Sub

    ' The syslog listener on 127.0.0.1; datagrams are read until none comes for a while.
    Private Shared Function Listen() As UdpClient
        Return New UdpClient(New IPEndPoint(IPAddress.Loopback, 514))
    End Function

    ''' <summary>
    ''' The first datagram may take up to firstWait ms; after each one the timeout drops to 300 ms,
    ''' and the SocketException raised on a timeout ends the loop, so the list holds every datagram
    ''' that arrived before a 300 ms silence, or none.
    ''' </summary>
    Private Shared Function Received(u As UdpClient, Optional firstWait As Integer = 2000) As List(Of String)
        Dim lines As New List(Of String)
        u.Client.ReceiveTimeout = firstWait
        Try
            Do
                Dim ep As IPEndPoint = Nothing
                lines.Add(Text.Encoding.ASCII.GetString(u.Receive(ep)))
                u.Client.ReceiveTimeout = 300
            Loop
        Catch ex As SocketException
        End Try
        Return lines
    End Function

    ''' <summary>
    ''' Facility local3 gives PRI 157 in the lines the tests expect: facility 19 times 8 plus
    ''' severity 5; the scan ID set here heads every message.
    ''' </summary>
    Private Shared Sub SyslogTo(host As String)
        SpiderLogOptions = LogOptions.LogSyslog
        Loghost = host
        Facility = "local3"
        LogHandler.scanID = "5CA1"
    End Sub

    <Theory>
    <InlineData(ReportType.Scan)>
    <InlineData(ReportType.HitReport)>
    <InlineData(ReportType.Activity)>
    Public Sub ExportWizardWritesTheReportWithTheChosenColumnsAndTheHits(kind As ReportType)
        Dim d As String = TempDir()
        Dim db As String = MakeScan(d)
        Dim outFile As String = Path.Combine(d, "report.csv")
        ' A stale source and an empty output name are planted first, so the check below shows the
        ' wizard replaces the source list with the chosen scan instead of adding to it.
        ReportSourceFiles.Clear()
        ReportSourceFiles.Add("stale.ss3")
        ReportOutputFile = ""

        Using wiz As New ExportReport
            wiz.Show()
            ClickNext(wiz.ReportWizard)
            If kind = ReportType.Scan Then wiz.report_type_scan.Checked = True
            If kind = ReportType.HitReport Then wiz.report_type_hit.Checked = True
            If kind = ReportType.Activity Then wiz.report_type_activity.Checked = True
            ClickNext(wiz.ReportWizard)
            ' Saved results, the scan typed as its path; then the output file typed too.
            wiz.RadioButton2.Checked = True
            wiz.source_file_select.Text = db
            ' The file dialog opened again and cancelled keeps the source chosen.
            Using t As New Timer With {.Interval = 200}
                ' The WinForms timer ticks inside the dialog's own message loop and closes every
                ' modal form, so PerformClick below returns as if the user had cancelled.
                AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList.ForEach(Sub(x) x.Close())
                t.Start()
                wiz.source_file_select_button.PerformClick()
            End Using
            Assert.Equal({db}, ReportSourceFiles.Cast(Of String).ToArray())
            ClickNext(wiz.ReportWizard)
            wiz.dest_file_select.Text = outFile
            ' Back from the output page and on again: both pages keep their values and Next.
            ClickNext(wiz.ReportWizard, "< Back")
            ClickNext(wiz.ReportWizard)
            ' Activity reports skip page 4 and land on page 5 with its metrics options; the other
            ' two types get the column page 4, and both routes then lead to the finish page at
            ' index 6.
            ClickNext(wiz.ReportWizard)
            If kind = ReportType.Activity Then
                Assert.Equal(5, wiz.ReportWizard.CurrentStepIndex)
                wiz.hostnames_reporting_check.Checked = True
                wiz.hit_metrics_report.Checked = True
                wiz.work_metrics_report.Checked = True
            Else
                Assert.Equal(4, wiz.ReportWizard.CurrentStepIndex)
                wiz.filemeta_check.Checked = True
                wiz.hitaction_check.Checked = True
                wiz.hit_loc_check.Checked = True
                wiz.hit_context_check.Checked = True
            End If
            ClickNext(wiz.ReportWizard)
            Assert.Equal(6, wiz.ReportWizard.CurrentStepIndex)
            ' Back from the finish page returns to the page this report type came from.
            ClickNext(wiz.ReportWizard, "< Back")
            Assert.Equal(If(kind = ReportType.Activity, 5, 4), wiz.ReportWizard.CurrentStepIndex)
            ClickNext(wiz.ReportWizard)
            ' The first Next returns to the finish page and the second presses Finish, which must
            ' close the wizard with OK.
            ClickNext(wiz.ReportWizard)
            Assert.Equal(DialogResult.OK, wiz.DialogResult)
        End Using

        ' What the Export Log menu does once the wizard says OK.
        Assert.Equal(kind, SpiderReportType)
        ' SpiderReportType holds the type chosen in the wizard, so this Select runs the matching
        ' generator.
        Select Case SpiderReportType
            Case ReportType.Activity : Reporting.GenerateActivityReport()
            Case ReportType.Scan : Reporting.GenerateScanReport()
            Case ReportType.HitReport : Reporting.GenerateHitReport()
        End Select

        Dim lines As String() = File.ReadAllLines(outFile)
        Dim a As String = Path.Combine(d, "a.txt")
        If kind = ReportType.Activity Then
            ' The activity report opens with three lines naming the run, the state file and this
            ' host, then one line per file with its match type, hit count and action.
            Assert.Equal({"START", "State File: " & db, "Hostname: " & Dns.GetHostName}, lines.Take(3).ToArray())
            Assert.Contains(a & ",Social Security Number,1,No action taken,", String.Join(vbLf, lines))
            Assert.Contains(Path.Combine(d, "b.txt") & ",Credit Card Number,1,Marked as false positive,", String.Join(vbLf, lines))
            Return
        End If
        Dim header As String() = LogHandler.ParseCSV(lines(0))
        Dim expected As New List(Of String) From {"SCANFILE", "HOST", "USER", "SCAN DATE", "PATH"}
        ' Hit reports add HIT LOCATION and CONTEXT right after PATH; the rest of the order is the
        ' same for both types, so the header must match exactly.
        If kind = ReportType.HitReport Then expected.AddRange({"HIT LOCATION", "CONTEXT"})
        expected.AddRange({"ACTION_TAKEN", "SHA1", "SIZE", "REGEX"})
        Assert.Equal(expected.ToArray(), header)
        ' One header and one row per file: a and b give 3 lines.
        Assert.Equal(3, lines.Length)
        Dim row As String() = LogHandler.ParseCSV(lines.First(Function(l) l.Contains(a)))
        Assert.Equal(header.Length, row.Length)
        ' ParseCSV keeps the quotes, so quoted fields are compared with them; the source is the
        ' scan open in cnn, so it is labelled [Current Scan] instead of by its path.
        Assert.Equal("""[Current Scan]""", row(0))
        Assert.Equal("No action taken", row(Array.IndexOf(header, "ACTION_TAKEN")))
        Assert.Equal(LogHandler.FileSHA1(a), row(Array.IndexOf(header, "SHA1")))
        Assert.Equal("""Social Security Number (US)""", row(Array.IndexOf(header, "REGEX")))
        ' The hit is masked character for character: the 11 characters of 219-45-6789 become 11
        ' X's in the context.
        If kind = ReportType.HitReport Then Assert.Equal("ssn XXXXXXXXXXX here", row(Array.IndexOf(header, "CONTEXT")))
    End Sub

    <Fact>
    Public Sub ScanReportOfASavedScanCountsItsOwnHitsWithNoScanOpen()
        Dim d As String = TempDir()
        Dim db As String = MakeScan(d)
        ' With cnn closed and set to Nothing no scan is open, so the report has to read the hits
        ' from the saved file named in ReportSourceFiles.
        cnn.Close()
        cnn = Nothing
        ReportSourceFiles.Clear()
        ReportSourceFiles.Add(db)
        ReportOutputFile = Path.Combine(d, "saved.csv")
        SpiderLogAttributes = LogMask.attrPath Or LogMask.attrRegex Or LogMask.attrTotalMatches
        SpiderReportType = ReportType.Scan
        Reporting.GenerateScanReport()
        Dim lines As String() = File.ReadAllLines(ReportOutputFile)
        Dim header As String() = LogHandler.ParseCSV(lines(0))
        Dim row As String() = LogHandler.ParseCSV(lines.First(Function(l) l.Contains(Path.Combine(d, "a.txt"))))
        Assert.Equal("1", row(Array.IndexOf(header, "TOTAL MATCHES")))
        Assert.Equal("""Social Security Number (US)""", row(Array.IndexOf(header, "REGEX")))
        ' The report leaves no connection behind in the shared cnn.
        Assert.Null(cnn)
    End Sub

    <Theory>
    <InlineData(ReportType.Scan)>
    <InlineData(ReportType.HitReport)>
    Public Sub ReportOverASavedAndTheOpenScanLabelsOnlyTheOpenOneCurrent(kind As ReportType)
        Dim saved As String = MakeScan(TempDir())
        Dim d As String = TempDir()
        ReportSourceFiles.Clear()
        ' The second MakeScan leaves its scan open in cnn, so of the two sources only it counts as
        ' current; rows follow the order of the source list, which is why the saved path comes
        ' first.
        ReportSourceFiles.AddRange({saved, MakeScan(d)})
        ReportOutputFile = Path.Combine(d, "two.csv")
        SpiderLogAttributes = LogMask.attrPath
        If kind = ReportType.Scan Then Reporting.GenerateScanReport() Else Reporting.GenerateHitReport()
        Assert.Equal({"""" & saved & """", """[Current Scan]"""},
                     File.ReadAllLines(ReportOutputFile).Skip(1).Select(Function(l) LogHandler.ParseCSV(l)(0)).Distinct().ToArray())
    End Sub

    <Fact>
    Public Sub StatisticsShowTheScanTimesAndPagesAndExportThemToCsv()
        Dim d As String = TempDir()
        MakeScan(d)
        ' A scan starts its running totals from zero.
        time_TotalFileListing = TimeSpan.Zero
        time_TotalFileProcessing = TimeSpan.Zero
        SQL.SetScanStartTime("01/02/2026 10:00:00", Nothing, Nothing)
        SQL.SetScanEndTime("01/02/2026 10:05:00", Nothing, Nothing)
        SQL.SetScanTotalTime("00:05:00", Nothing, Nothing)
        SQL.AddFileListingTotalTime(TimeSpan.FromSeconds(3), Nothing, Nothing)
        SQL.AddFileProcessTotalTime(TimeSpan.FromSeconds(40), Nothing, Nothing)
        ' Range(2, 58) gives f2 to f59; with a and b that is 60 files, so pages of 50 hold 50 and
        ' 10, and the tenth item of page 2 is file 60, f59.
        Dim more As New ArrayList(Enumerable.Range(2, 58).Select(Function(i) "f" & i).ToArray())
        SQL.AddIncrementals(more)
        Dim outFile As String = Path.Combine(d, "stats.csv")
        ' The output file already holds 5000 characters, so saving must ask to overwrite, and the
        ' exact line count at the end shows the old text is replaced.
        File.WriteAllText(outFile, New String("#"c, 5000))
        ' Message boxes are answered; the save dialog gets the file name and overwriting it
        ' is confirmed.
        Dim answered As New HashSet(Of Form)
        ' Every 200 ms the tick answers each new dialog once: the HashSet refuses a form it has
        ' seen, a Save dialog first gets outFile in its empty combo box, and BeginInvoke queues
        ' the click to run after the handler returns instead of nested inside it.
        Dim answer As New Timer With {.Interval = 200}
        AddHandler answer.Tick, Sub()
                                    For Each frm As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) Not TypeOf x Is StatsForm).ToArray()
                                        Dim btn As Button = frm.Controls.OfType(Of Button).FirstOrDefault(Function(b) {"Save", "Yes", "OK"}.Contains(b.Text))
                                        If btn Is Nothing OrElse Not answered.Add(frm) Then Continue For
                                        If btn.Text = "Save" Then frm.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "").Text = outFile
                                        frm.BeginInvoke(New Action(AddressOf btn.PerformClick))
                                    Next
                                End Sub
        answer.Start()
        Using f As New StatsForm
            f.Show()
            Assert.Equal("01/02/2026 10:00:00", f.txt_ScanStart.Text)
            Assert.Equal("00:05:00", f.txt_ScanTotal.Text)
            Assert.Equal("60", f.txt_Total.Text)
            ' 50 files a page: two pages.
            f.button_ListTimes.PerformClick()
            Assert.Equal("Of 2", f.lbl_PageOf.Text)
            Assert.Equal(50, f.ListView1.Items.Count)
            Assert.Equal(Path.Combine(d, "a.txt"), f.ListView1.Items(0).SubItems(1).Text)
            f.button_NextPage.PerformClick()
            Assert.Equal(10, f.ListView1.Items.Count)
            Assert.Equal("f59", f.ListView1.Items(9).SubItems(1).Text)
            Assert.False(f.button_NextPage.Enabled)
            f.button_PrevPage.PerformClick()
            Assert.Equal("1", f.txt_PageCurrent.Text)
            ' Enter on an empty box or 0 keeps 50 files a page, and goes to page 1.
            Dim enter = Sub(box As TextBox) GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyPressEventArgs(ChrW(13))})
            For Each typed As String In {"", "0"}
                f.txt_Limit.Text = typed
                enter(f.txt_Limit)
                Assert.Equal("Of 2", f.lbl_PageOf.Text)
                f.txt_PageCurrent.Text = typed
                enter(f.txt_PageCurrent)
                Assert.Equal("1", f.txt_PageCurrent.Text)
            Next
            ' Export opens the save dialog and the overwrite question, both answered by the timer.
            f.button_Export.PerformClick()
        End Using
        answer.Dispose()
        Dim lines As String() = File.ReadAllLines(outFile)
        Assert.Equal("rowid, path, scantime", lines(0))
        Assert.Contains("0, ScanStartTime, 01/02/2026 10:00:00", lines)
        Assert.Contains("0, FileProcessingTotal, 00:00:40", lines)
        Assert.Contains("2, " & Path.Combine(d, "b.txt") & ", 00:00:01", lines)
        ' 60 file lines plus 12 others, the header and the rowid-0 summary lines among them.
        Assert.Equal(12 + 60, lines.Length)
    End Sub

    <Fact>
    Public Sub SyslogSendsAFindingToTheLoghostWithItsHitsMasked()
        Dim d As String = TempDir()
        MakeScan(d)
        SyslogTo("127.0.0.1")
        ' With hashes on, the file's SHA1 goes out as its own line after the file name.
        SpiderReportHashes = True
        Dim a As String = Path.Combine(d, "a.txt")
        Using listener As UdpClient = Listen()
            ' syslog_send returns 0 when the send succeeds; each field of the finding goes out as
            ' a separate datagram with the same head.
            Assert.Equal(0, LogHandler.syslog_send(MessageType.file, a, "", Nothing, False))
            Dim lines As List(Of String) = Received(listener)
            ' PRI 157 is local3; the size is the one the file listing stores (none here).
            Dim head As String = "<157>," & Dns.GetHostName.ToLower & ",spider,5CA1,FILEID:1,"
            Assert.Equal({head & "filename,""" & a & """", head & "hash," & LogHandler.FileSHA1(a), head & "filesize,0", head & "scanlength,00:00:01",
                          head & "hit0,matchtype,Social Security Number (US)", head & "hit0,loc,""line 1""",
                          head & "hit0,context,""ssn <<?HITSTRID:1?>> here"""}, lines.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SyslogWithTheFactoryFacilityIsChosenInPreferencesAndSendsTheScanStart()
        MakeScan(TempDir())
        SpiderLogOptions = LogOptions.LogSyslog
        Loghost = "127.0.0.1"
        LogHandler.scanID = "5CA1"
        Using prefs As New Preferences
            prefs.Show()
            ' MakeScan loaded the factory settings and this test sets no facility, so Preferences
            ' shows local0, which gives PRI 133: 16 times 8 plus 5.
            Assert.Equal("local0", prefs.log_facility_box.SelectedItem)
        End Using
        Using listener As UdpClient = Listen()
            LogHandler.remote_send(MessageType.system, "", "system, AlmeNia Scan Started")
            Assert.Equal({"<133>," & Dns.GetHostName.ToLower & ",spider,5CA1,SYSTEM,system, AlmeNia Scan Started"}, Received(listener).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub NoticesGoToSyslogTheScanAndTheDebugLog()
        Dim d As String = TempDir()
        MakeScan(d)
        SyslogTo("127.0.0.1")
        SpiderReportNotices = True
        Dim debugLog As String = Path.Combine(d, "spider-debug.log")
        ' The debug writer appends to the test's own file; with the debug flag set, notice_send
        ' writes its line there as well.
        DebugWriter = New StreamWriter(debugLog, True)
        MyArgs.SetArgOpt(ArgOpts.debug)
        Dim b As String = Path.Combine(d, "b.txt")
        Try
            Using listener As UdpClient = Listen()
                LogHandler.notice_send(MessageType.notice, b, "unable to scan, (test)")
                ' b was the second file added, so the notice carries FILEID:2.
                Assert.Equal({"<157>," & Dns.GetHostName.ToLower & ",spider,5CA1,FILEID:2,notice,""" & b & """,unable to scan, (test)"},
                             Received(listener).ToArray())
            End Using
        Finally
            MyArgs.ClearArgOpt(ArgOpts.debug)
            ' Clearing the flag and closing the writer in Finally keeps later tests out of this
            ' log and flushes it before it is read below.
            DebugWriter.Close()
        End Try
        ' The notice is kept in the scan, where the Notices dialog lists it for the file.
        Using notices As New NoticesDialog(b)
            ' Opening the dialog for b selects it in the file list and shows the one notice stored
            ' for it.
            Assert.Equal(b, notices.cmb_FileList.SelectedItem)
            Assert.Equal("unable to scan, (test)", notices.lst_Notices.Items.Cast(Of ListViewItem).Single().SubItems(1).Text)
        End Using
        ' The last debug line carries a timestamp with four fractional digits, the method name,
        ' and the file followed by the message.
        Assert.Matches("^\[\d\d/\d\d/\d{4} \d\d:\d\d:\d\d\.\d{4}\]: notice_send: " & Text.RegularExpressions.Regex.Escape(b) & " -> unable to scan",
                       File.ReadAllLines(debugLog).Last())
    End Sub

    <Fact>
    Public Sub LostSyslogHostWithEndScanRuleAsksOnceToKillTheScan()
        Dim d As String = TempDir()
        MakeScan(d)
        ' A name under .invalid never resolves, so every send fails; both failing sends must
        ' return the same code, 11001.
        SyslogTo("no-such-host.invalid")
        onSyslogSignalLoss = onSignalLoss.endScan
        LogHandler.killSyslogPingTimer()
        Dim asked As New List(Of formObjectType)
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True}
        AddHandler worker.ProgressChanged, Sub(s, e) asked.Add(CType(e.UserState, formUpdateStruct).updateType)
        Assert.Equal(11001, LogHandler.syslog_send(MessageType.system, "", "one", worker))
        Assert.Equal(11001, LogHandler.syslog_send(MessageType.system, "", "two", worker))
        ' Two failed sends must give exactly one KILLSCAN report to the worker, so the user is
        ' asked once.
        Assert.Equal({formObjectType.KILLSCAN}, asked.ToArray())
        Assert.True(syslogSignalFailed)
    End Sub

    <Fact>
    Public Sub LostSyslogHostWithSuspendRulePausesPingsAndResendsWhenItAnswers()
        Dim d As String = TempDir()
        MakeScan(d)
        SyslogTo("no-such-host.invalid")
        onSyslogSignalLoss = onSignalLoss.suspendScan
        ' Pings come every 200 ms; the buffer is cleared so its count reflects only this test's
        ' send.
        syslogSignalLossCheckInterval = 200
        maxSyslogPings = 0
        LogHandler.killSyslogPingTimer()
        LogHandler.syslog_fail_buffer.Clear()
        Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True}
        Using listener As UdpClient = Listen()
            ' The failed send pauses the scan and keeps the message; through 700 ms of pings to
            ' the dead host the scan stays paused.
            Assert.Equal(11001, LogHandler.syslog_send(MessageType.system, "", "kept for later", worker))
            Assert.True(isScanPaused)
            Assert.Equal(1, LogHandler.syslog_fail_buffer.Count)
            Threading.Thread.Sleep(700)
            Assert.True(isScanPaused)
            ' Pointing Loghost at the listener lets the next ping succeed and the buffered message
            ' is resent, so up to 5000 ms is allowed for it to arrive.
            Loghost = "127.0.0.1"
            Dim lines As List(Of String) = Received(listener, 5000)
            Assert.Contains(lines, Function(l) l.EndsWith(",SYSTEM,kept for later"))
        End Using
        ' Recovery must undo all three parts of the suspend: the pause, the buffer and the ping
        ' timer.
        Assert.False(isScanPaused)
        Assert.Equal(0, LogHandler.syslog_fail_buffer.Count)
        Assert.False(syslogPingTimer.Enabled)
    End Sub

    <Fact>
    Public Sub EventLogGetsTheFindingsOfAFile()
        Dim d As String = TempDir()
        MakeScan(d)
        ' Setting MONO_EVENTLOG_TYPE to a local directory makes EventLog keep entries in files
        ' under the test's directory, so the single entry read back is this test's; Finally
        ' removes the variable again.
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & Path.Combine(d, "evt"))
        Try
            SpiderReportHashes = True
            Dim a As String = Path.Combine(d, "a.txt")
            LogHandler.send_Evt_log(a)
            Dim entry As EventLogEntry = New EventLog("SpiderLog", ".", "Spider").Entries.Cast(Of EventLogEntry).Single()
            Assert.Equal("Spider", entry.Source)
            ' The event text uses the file's MD5 where syslog sends SHA1, numbers hits from 0, and
            ' shows the same HITSTRID token in the context.
            Assert.Equal("Filename: " & a & vbCrLf & "Number of Hits: 1" & vbCrLf & "FILEHASH: " & LogHandler.FileMD5(a) & vbCrLf & vbCrLf &
                         "----------HIT #0" & vbCrLf & "CONTEXT: ""ssn <<?HITSTRID:1?>> here""" & vbCrLf & "LOCATION: line 1" & vbCrLf &
                         "MATCHTYPE: Social Security Number (US)" & vbCrLf, entry.Message)
        Finally
            Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub PowerModeChangeIsSentToSyslog()
        Dim d As String = TempDir()
        MakeScan(d)
        SyslogTo("127.0.0.1")
        SpiderReportPowerChanges = True
        Using main As New Form1, listener As UdpClient = Listen()
            ' SystemPowerChanged is private, so it is called through reflection with a Suspend
            ' event as the power-mode event would deliver it; the form is built but never shown.
            GetType(Form1).GetMethod("SystemPowerChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(main, {Nothing, New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.Suspend)})
            Assert.Equal({"<157>," & Dns.GetHostName.ToLower & ",spider,5CA1,SYSTEM,System Power Mode Changed: Suspend"}, Received(listener).ToArray())
        End Using
    End Sub
End Class
