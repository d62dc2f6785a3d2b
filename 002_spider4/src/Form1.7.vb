' Runs a scan on a BackgroundWorker thread and reports its progress to the form. runSpider creates
' a scan id, records the start time and picks disk mode or web mode. It then records the end time,
' builds the indexes, saves the scan state and can write a report and exit. processIncrementals
' runs only processFiles and the end-of-run steps. processFiles reads unscanned rows from the
' files table in batches of 300, scans each path and stores the result. All three share form-level
' state: the SQLite connection cnn, scanID, startScanTime, the hit counters and foundFirstID.
#Region "Imports"

Imports spider4.FileTypeScanners
Imports System.ComponentModel
Imports System.Data.SQLite

Imports System.IO
Imports System.Collections

Imports System.IO.File
Imports System.Threading
Imports Microsoft.Win32

Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Imports System.Net.NetworkInformation


Imports X4U


Imports System.Drawing.Drawing2D


#End Region


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Vars"

#End Region

#Region "Process Files"

    ''' <summary>
    ''' Walks every row of files with scanned=0, hands each path to Delegate_File_Ext and records
    ''' the result through SQL.SetFileScanState. After each file it sends log entries, tree nodes,
    ''' counters and progress to the UI. It returns early only when cnn is Nothing. A cancel request
    ''' jumps to endloop, which skips all remaining batches.
    ''' </summary>
    Public Sub processFiles(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        sDebugPrint("entering processFiles")

        Dim filepath As String
        Dim f_perc As Integer
        ' f_count counts files that reach the progress step and drives the percentages.
        ' selectTotalFiles counts every file handled, including ones that fail, and is what ends
        ' the outer loop.
        Dim f_count As Integer = 0
        Dim total_files As Integer = 0
        Dim total_to_scan As Integer
        Dim filesize As Long = 0

        Dim fileBuffer As New ArrayList
        Dim filetimeAccess As Date
        Dim filetimeWrite As Date
        Dim filetimeCreate As Date

        Dim startTime As Date = Now
        If MyArgs(ArgOpts.debug) Then
            WLogDebug("Processing files.  ")
        End If

        sDebugPrint("processFiles -> 1")
        Dim c As SQLiteCommand = cnn.CreateCommand

        Try
            If cnn Is Nothing Then
                sDebugPrint("processFiles -> sql connection error. no connection.")
                notice_send(MessageType.system, "", "sql connection error in processFiles. Aborting.", False, worker)
                Exit Sub
            End If

            sDebugPrint("processFiles -> 1.5")

            ' total_files is the count of all rows, scanned or not, so the progress percentages
            ' measure progress against the whole table rather than against this run's work.
            c.CommandText = "SELECT COUNT(*) from files"
            Dim r As SQLiteDataReader = c.ExecuteReader

            sDebugPrint("processFiles -> 2")

            If r.Read Then
                total_files = Convert.ToInt32(r(0).ToString)
            End If
            r.Close()

            sDebugPrint("processFiles -> TOTAL FILES in DB: " & total_files.ToString)


            ' total_to_scan sets how many files the outer While loop will process before it stops.
            c.CommandText = "SELECT COUNT(*) from files WHERE scanned=0"
            r = c.ExecuteReader

            If r.Read Then
                total_to_scan = Convert.ToInt32(r(0).ToString)
            End If

            sDebugPrint("processFiles -> TOTAL UNSCANNED in DB: " & total_to_scan.ToString)

            r.Close()
            c.Dispose()

        Catch ex As Exception
            sDebugPrint("processFiles -> A Exception: " & ex.ToString)
        End Try


        ' selectLastID starts at -1 so the first batch begins at the lowest rowid. After each row
        ' is read it holds that row's rowid, so the next batch continues past it.
        Dim selectLastID As Integer = -1
        Dim selectTotalFiles As Integer = 0

        Dim cmd As SQLiteCommand = cnn.CreateCommand

        Dim trans As SQLiteTransaction

        sDebugPrint("processFiles -> 5")

        ' Paging by rowid instead of OFFSET lets batches continue correctly even though scanning a
        ' file changes its scanned flag during the run.
        cmd.CommandText = "SELECT rowid, path from files where (scanned=0) AND (rowID > @lastID)"
        sDebugPrint("processFiles -> entering file processing loop...")
        While selectTotalFiles < total_to_scan

            sDebugPrint("processFiles -> f_count ? total_to_scan: " & selectTotalFiles & " ? " & total_to_scan)

            fileBuffer.Clear()

            sDebugPrint("processFiles -> about to enter buffer-list-creation loop...")
            cmd.Parameters.AddWithValue("lastID", selectLastID)
            Dim rr As SQLiteDataReader = cmd.ExecuteReader

            ' Reads at most 300 paths. The reader is closed before any file is scanned, so no
            ' query stays open while files are processed and committed.
            For i As Integer = 0 To 299 'batch select of files

                If Not rr.Read Then
                    Exit For
                End If

                sDebugPrint("Adding to targetlist")

                fileBuffer.Add(rr(1))
                selectLastID = rr(0)

            Next i

            sDebugPrint("processFiles -> closing and disposing buffer-list-creation connection.")
            rr.Close()

            ' With special_CommitPerDrive set, one transaction covers the whole batch. Otherwise
            ' each file gets its own transaction, opened just before the scan and committed just
            ' after the scan state is written.
            If special_CommitPerDrive Then
                trans = cnn.BeginTransaction
            End If

            ' Cleared for each batch, so first_rowID is taken again from the first file with hits
            ' in every batch of 300.
            foundFirstID = False

            sDebugPrint("processFiles -> entering buffered-list processing loop...")
            For Each filepath In fileBuffer
                searchPatternHolder.resetMaxFlags()

                startFileScanTime = Now
                Dim my_array_of_filehits As New ArrayList

                sDebugPrint("processFiles -> processing: " & filepath)
                ' Blocks this worker thread with no timeout until threadPause is signalled. This
                ' is how pause and resume work between files.
                threadPause.WaitOne(Timeout.Infinite)


                ' On cancel, the batch transaction is committed so the work already done in this
                ' batch is kept. The jump then leaves both loops.
                If worker.CancellationPending Then
                    e.Cancel = True
                    worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Scanning Suspended. You may resume at any time.")))
                    worker.ReportProgress(100)
                    sDebugPrint("processfiles -> CancellationPending")
                    If special_CommitPerDrive Then
                        trans.Commit()
                        trans.Dispose()
                    End If
                    GoTo endloop
                End If

                ' If any timestamp cannot be read, all three are set to Nothing, which is
                ' Date.MinValue. The atime reset further down checks for that value and is
                ' skipped.
                Try
                    filetimeAccess = System.IO.File.GetLastAccessTime(filepath)
                    filetimeWrite = System.IO.File.GetLastWriteTime(filepath)
                    filetimeCreate = System.IO.File.GetCreationTime(filepath)
                Catch ex As Exception
                    sDebugPrint("processFiles -> Exception getting current atime on " & filepath & ": " & ex.ToString)
                    filetimeAccess = Nothing
                    filetimeWrite = Nothing
                    filetimeCreate = Nothing
                End Try

                ' A size that cannot be read is shown as 0 in the status line, and the file is
                ' still scanned.
                Try
                    filesize = FileLen(filepath)
                Catch ex As Exception
                    sDebugPrint("processFiles -> Exception getting file size: " & ex.ToString)
                    notice_send(MessageType.notice, filepath, "non-fatal issue, (processFiles -> exception getting file size)", False, worker)
                    filesize = 0
                End Try

                worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF(filepath.ToString & " (" & GetSaneSize(filesize) & ")")))

                If Not special_CommitPerDrive Then
                    trans = cnn.BeginTransaction
                End If

                Try
                    my_array_of_filehits.Clear()
                    my_array_of_filehits = Delegate_File_Ext(filepath, worker, e, "", False, "")

                Catch ex As Exception
                    ' If the scan itself throws, the per-file transaction is committed and the
                    ' file is counted in selectTotalFiles so the loop still ends.
                    ' SetFileScanState, logging and the counters are skipped for this file.
                    sDebugPrint("processFiles -> Exception processFiles -> DFE :" & ex.ToString)
                    notice_send(MessageType.notice, filepath, "Exception in processFiles->DFE (1)", False, worker)
                    If Not special_CommitPerDrive Then
                        trans.Commit()
                        trans.Dispose()
                    End If
                    selectTotalFiles += 1
                    Continue For
                End Try


                Try
                    sDebugPrint("------------ REGEXLIST CONFIRMATION PRE MINCHECK [" & filepath & "]")

                    ' If any per-file minimum is not met, the hits are dropped. Everything after
                    ' this point then treats the file as having no hits.
                    If Not areAllFileMinsMet(filepath) Then
                        my_array_of_filehits.Clear()
                    End If
                Catch ex As Exception
                    sDebugPrint("processFiles -> FileMinsMet Exception: " & ex.ToString)
                    notice_send(MessageType.notice, filepath, "Error checking FileMins", False, worker)
                End Try


                Try
                    ' Saves the file's write, access and create times as strings, along with the
                    ' scan duration measured from startFileScanTime.
                    SQL.SetFileScanState(filepath, filetimeWrite.ToString, filetimeAccess.ToString, filetimeCreate.ToString, (Now - startFileScanTime).ToString)
                Catch ex As Exception
                    sDebugPrint("processFiles -> SetFileScanState Exception: " & ex.ToString)
                    notice_send(MessageType.notice, filepath, "Error settinf FileScanState", False, worker)
                End Try

                If Not special_CommitPerDrive Then
                    trans.Commit()
                    trans.Dispose()
                End If

                Try
                    ' Syslog receives only files with hits. The event log also receives files with
                    ' no hits when notices are reported and this file has at least one notice
                    ' stored.
                    If (SpiderLogOptions And LogOptions.LogSyslog) Then
                        If my_array_of_filehits.Count > 0 Then
                            syslog_send(MessageType.file, filepath, "", worker, False)
                        End If
                    End If

                    If (SpiderLogOptions And LogOptions.LogEvt) Then
                        If my_array_of_filehits.Count > 0 Then
                            send_Evt_log(filepath)
                        Else
                            If SpiderReportNotices Then
                                If SQL.CountScanNotices(filepath) > 0 Then
                                    send_Evt_log(filepath)
                                End If
                            End If
                        End If
                    End If

                Catch ex As Exception
                    sDebugPrint("processFiles -> SyslogSend Exception: " & ex.ToString)
                End Try

                Try
                    ' Hit counters and tree nodes are updated only when the run is not unattended.
                    If Not my_array_of_filehits Is Nothing And my_array_of_filehits.Count > 0 And Not MyArgs.RunUnattended Then
                        number_hitfiles += 1

                        number_hits += my_array_of_filehits.Count

                        If Not foundFirstID Then
                            sDebugPrint("processFiles -> in foundFirstID / " & my_array_of_filehits.Count)
                            ' Takes the text before the first ";" of the first hit. For a hit
                            ' "42;..." InStr returns 3 and Mid(s, 1, 2) gives "42".
                            first_rowID = Mid(my_array_of_filehits(0).ToString, 1, InStr(my_array_of_filehits(0).ToString, ";") - 1)
                            foundFirstID = True
                        End If

                        Dim node_params(0) As Object : node_params(0) = resultsview

                        Debug.Print("About to Report Progress to Treeview")
                        ' The progress value divides the files processed so far by the total rows
                        ' in the table. For example, 50 of 200 gives 25.
                        worker.ReportProgress(((f_count + 0) / total_files) * 100, fusConstructor(formObjectType.TREENODE, SSPF(filepath), SSPF("stubChild"), node_params))
                        Debug.Print("FINISHED to Report Progress to Treeview")


                    End If

                    nowTime = Now()

                Catch ex As Exception
                    sDebugPrint("processFiles -> resultsview exception: " & ex.ToString)
                End Try

                worker.ReportProgress(-11, fusConstructor(formObjectType.COUNTER, SSPF(number_hitfiles), SSPF(number_hits)))


                Try
                    ' When NoAtime is set, the access time read before the scan is written back,
                    ' so scanning the file leaves no trace in its atime.
                    If (SpiderDiskModeOptions And DiskModeOptions.NoAtime) = DiskModeOptions.NoAtime AndAlso filetimeAccess <> Date.MinValue Then

                        reset_atime(filepath, filetimeAccess)

                    End If

                    f_count += 1

                    ' The progress bar is updated every second file. For example, 3 of 8 gives
                    ' 37.5, which Integer assignment rounds to 38.
                    If f_count Mod 2 = 0 Then
                        f_perc = ((f_count + 0) / total_files) * 100
                        worker.ReportProgress(f_perc)
                    End If

                    If SpiderLogOptions And LogOptions.LogProgress Then
                        If f_count Mod 100 = 0 Then

                            ' Math.Floor rounds down for the event-log message, so 150 of 400
                            ' gives 37.5, reported as 37.
                            f_perc = Math.Floor(CType(f_count, Double) / CType(total_files, Double) * 100.0)
                            sDebugPrint("Finished: " & f_perc & " = target count: " & f_count & " /  total files: " & total_files)
                            send_Evt_log("Spider is " & f_perc & "% finished with " & f_count & " files out of " & total_files)
                        End If
                    End If



                Catch ex As Exception
                    sDebugPrint("processFiles -> progress update exception: " & ex.ToString)
                Finally
                    ' Counting in Finally means a file that throws at this stage still moves the
                    ' loop toward total_to_scan.
                    selectTotalFiles += 1
                End Try

            Next filepath
            sDebugPrint("processFiles -> exiting buffered-list processing loop.")

            ' In per-drive mode the batch is committed only after all of its files are done.
            If special_CommitPerDrive Then
                trans.Commit()
                trans.Dispose()
            End If

        End While

' Reached either after all unscanned rows are done or by the jump on cancel. Both paths dispose
' the command and record the elapsed time.
endloop:

        sDebugPrint("processFiles -> exiting file processing loop")
        foundFirstID = False

        sDebugPrint("processFiles -> processing completed -> " & selectTotalFiles & " files processed.")
        remote_send(MessageType.system, "", "processFiles - " & selectTotalFiles & " files processed.", worker)

        cmd.Dispose()

        Dim endTime As DateTime = Now
        Dim TimeTaken As TimeSpan = endTime - startTime
        ' The time recorded covers the whole method, including the two counting queries.
        SQL.AddFileProcessTotalTime(TimeTaken, worker, e)

    End Sub

#End Region


    ''' <summary>
    ''' Processes files still marked unscanned without building a new file list. Unlike runSpider,
    ''' it always marks the scan Completed.
    ''' </summary>
    Public Sub processIncrementals(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)
        Try
            ' Parses the name stored in glob_ThreadPriority into a ThreadPriority. If that fails,
            ' the exception is ignored and the current priority is kept.
            Thread.CurrentThread.Priority = CType([Enum].Parse(GetType(ThreadPriority), glob_ThreadPriority.ToString), ThreadPriority)
        Catch

        End Try
        Debug.WriteLine("PRIO: " & Thread.CurrentThread.Priority.ToString)
        Dim lastScan As DateTime = SQL.GetLastScan(cnn)
        Debug.WriteLine("Last scan: " & lastScan.ToString)
        If (SpiderLogOptions And LogOptions.LogEvt) = LogOptions.LogEvt Then
            send_Evt_log("Spider start " & DateTime.Now.ToShortDateString)
        End If

        worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Preparing log file ...")))
        processFiles(worker, e)
        SQL.SetSpiderEnd(DateTime.Now)

        Debug.WriteLine("SetSpiderEnd Done")
        If (SpiderLogOptions And LogOptions.LogEvt) = LogOptions.LogEvt Then
            send_Evt_log("Spider end " & DateTime.Now.ToShortDateString)
        End If
        If MyArgs(ArgOpts.debug) Then
            WLogDebug("Spider finished: " & DateTime.Now.ToString)
        End If
        worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Spider Ready")))

        SpiderScanState = ScanState.Completed

        ' And binds tighter than Or, so this exits when ExitWhenDone is set or the unattended
        ' argument is present. It exits without saving the state or writing a report.
        If SpiderRunOptions And RunOptions.ExitWhenDone Or MyArgs(ArgOpts.unattended) Then
            If MyArgs(ArgOpts.debug) Then
                WLogDebug("ExitWhenDone set; closing Spider")
            End If
            Environment.Exit(0)

        End If
    End Sub

#Region "runSpider"
    ''' <summary>
    ''' Runs a full scan. It records the start, runs disk or web mode, then records the end, builds
    ''' the indexes and saves the scan state. It may then write a report and end the process.
    ''' </summary>
    Public Sub runSpider(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        Debug.Print("Scan Settings-A1: " & GetConfigState() & " // SpiderScanAll = " & SpiderScanAll)

        Dim my_array_of_filehits As New ArrayList
        Dim my_array_of_GH_rowids As New ArrayList

        Dim hKey_AppData As RegistryKey = Nothing
        Dim flag_UseAppDataLogDir As Boolean = False


        'generate scan-id
        'check incoming... this will be normal scan that runs on the box, not plugin (most likely) so: we gen it 

        If scanID = "" Then
            ' A scanID that is already set is kept. A new one is generated only when it is empty,
            ' and it is cleared again when the scan ends or is cancelled.
            scanID = genHexID()

        End If
        startScanTime = Now()


        'set the db's last scan time

        startHeartbeatTimer()

        ' The start time is written before the mode runs, so a scan that is interrupted still has
        ' a start record.
        SQL.SetScanStartTime(startScanTime, worker, e)


        Try
            Thread.CurrentThread.Priority = CType([Enum].Parse(GetType(ThreadPriority), glob_ThreadPriority.ToString), ThreadPriority)
        Catch ex As Exception
            sDebugPrint("runSpider -> Exception in setting thread priority: " & ex.ToString)
        End Try

        sDebugPrint("PRIO: " & Thread.CurrentThread.Priority.ToString)
        Dim lastScan As DateTime = SQL.GetLastScan(cnn)
        sDebugPrint("Last scan: " & lastScan.ToString)

        If (SpiderLogOptions And LogOptions.LogEvt) = LogOptions.LogEvt Then
            send_Evt_log("Spider start " & DateTime.Now.ToShortDateString)
        End If

        Debug.Print("Scan Settings-A2: " & GetConfigState())

        remote_send(MessageType.system, "", "system, AlmeNia Scan Started", worker)

        ' IntPtr.Size is 8 in a 64-bit process and 4 in a 32-bit one, so the log notes which
        ' process bitness ran the scan.
        If IntPtr.Size = 8 Then
            remote_send(MessageType.system, "", "system, Process: 64-bit", worker)
        ElseIf IntPtr.Size = 4 Then
            remote_send(MessageType.system, "", "system, Process: 32-bit", worker)
        End If

        worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Preparing log file ...")))

        ' Disk mode is tested first, so if both mode flags are set, disk mode runs and web mode
        ' does not.
        If SpiderRunMode And RunMode.Disk Then
            If MyArgs(ArgOpts.debug) Then
                WLogDebug("Entering Disk Mode")
            End If

            worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Building file list ...")))
            Debug.Print("Scan Settings-A2: " & GetConfigState() & " // SpiderScanAll = " & SpiderScanAll)

            diskMode(worker, e)


        ElseIf SpiderRunMode And RunMode.Web Then
            If MyArgs(ArgOpts.debug) Then
                WLogDebug("Entering Web Mode")
            End If

            worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Scanning Web location ...")))
            webMode(worker, e)

        Else
            ' With no known mode, the worker is cancelled and the heartbeat and scanID are reset.
            ' None of the end-of-scan records are written.
            worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Unknown scan mode")))
            e.Cancel = True
            stopHeartbeatTimer()
            scanID = ""
            Exit Sub
        End If


        ' Indexes are built after the mode finishes, so rows are inserted while there are no
        ' indexes to update.
        SQL.SetSpiderEnd(Now)
        worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Creating indexes ...")))
        SQL.CreateIndexes(worker, e)


        ' The total time is the end time minus the global startScanTime set at the top of this
        ' method.
        nowTime = Now()
        SQL.SetScanEndTime(nowTime, worker, e)

        'note: startScanTime is global
        SQL.SetScanTotalTime((nowTime - startScanTime).ToString, worker, e)

        sDebugPrint("SetSpiderEnd Done")
        sDebugPrint("SetSpiderEnd - " & SQL.GetScannedFiles & " files scanned.")

        remote_send(MessageType.system, "", "SetSpiderEnd - " & SQL.GetScannedFiles & " files scanned.", worker)
        stopHeartbeatTimer()

        remote_send(MessageType.system, "", "system, AlmeNia Scan Ended", worker)

        If (SpiderLogOptions And LogOptions.LogEvt) = LogOptions.LogEvt Then
            send_Evt_log("Spider end " & DateTime.Now.ToShortDateString)
        End If
        If MyArgs(ArgOpts.debug) Then
            WLogDebug("Spider finished: " & DateTime.Now.ToString)
        End If

        scanID = ""

        worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Spider Ready")))

        'now set the scanstate to completed, if we did a complete scan (reached end of file listing, not killed or put in background signalled by the user)
        If SQL.GetUnscannedFiles = 0 Then
            SpiderScanState = ScanState.Completed
        End If

        ' SpiderScanState becomes Completed only when no unscanned files remain. Otherwise the
        ' existing state is saved unchanged.
        SQL.UpdateState(SpiderScanState)


        If SpiderRunOptions And RunOptions.ExitWhenDone Or MyArgs(ArgOpts.unattended) Then
            If MyArgs(ArgOpts.debug) Then
                WLogDebug("ExitWhenDone set; closing Spider")
            End If

            ' A report is written only when a log path was given. It uses the state currently in
            ' use as its source and the log path as its output file.
            If MyArgs.GetLogPath <> String.Empty Then
                If MyArgs(ArgOpts.debug) Then
                    WLogDebug("Log file selected; writing to: " + MyArgs.GetLogPath)
                End If

                worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Generating Scan Report ...")))

                ReportSourceFiles.Add(SQL.GetStateInUse)

                ReportOutputFile = MyArgs.GetLogPath

                sDebugPrint("runSpider outputting report to: " & ReportOutputFile)
                GenerateScanReport()

            End If
            worker.ReportProgress(0, fusConstructor(formObjectType.STATUSMSG, SSPF("Spider Ready ... Bye ...")))
            closingState()
            ' closingState runs before the process ends, because Environment.Exit does not return
            ' to the caller.
            Environment.Exit(0)
        End If

    End Sub


#End Region

End Class
