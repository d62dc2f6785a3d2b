' Builds CSV-style reports from saved scan states, each a SQLite database holding a hits table,
' and writes them to the single file at ReportOutputFile. The three Generate...Report routines
' walk ReportSourceFiles, open each state, and reuse the shared cnn connection when the path is
' the state the program already has open. The activity report writes a START/END block per scan
' with one summary line per file. The scan report writes one line per file and the hit report one
' line per hit, each under one header from LogHandler.gen_header. The scan and hit reports point
' the module-level cnn at the state being read, because helpers they call read through it, and put
' the saved connection back on each path out. GenerateLatestFiles separately narrows
' ReportSourceFiles to the newest non-empty state for each host and user pair.
Option Explicit On
Imports System.IO
Imports spider4.Module1
Imports System.Data.SQLite
Imports System.Text

Module Reporting

    ''' <summary>
    ''' Activity report generator.  Existing code didn't work and was a mess.
    ''' New version scraps old, and works completely off observations from the hits table.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GenerateActivityReport()
        'let's try to write an activity report
        Dim host As String = System.Net.Dns.GetHostName.ToString
        Dim latestFiles As New ArrayList
        Dim StateToRead As SQLiteConnection
        Dim filehits As New ArrayList
        Dim hitstring As String = ""
        ' These are per-file accumulators, reset at the top of each file pass: hitcount counts
        ' rows, hittype and scanHitType OR together each row's flags, and remediationDate keeps
        ' the value from the last row read.
        Dim hitcount As Integer = 0
        Dim hittype As HitType
        Dim remediation As String = ""
        Dim remediationDate As String = ""
        Dim csvout As New Text.StringBuilder
        Dim CSVProto As String = ""
        Dim keyUsed As String = ""
        Dim RecordIndex As Integer = 0
        Dim scanHitType As New MatchType

        ' The list is read straight from ReportSourceFiles; an empty list shows an error and
        ' returns before any report file is touched.
        latestFiles = ReportSourceFiles
        If latestFiles.Count <= 0 Then
            MsgBox("GenerateLatestFiles returned an empty list.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Exit Sub
        End If
        'get destination for file
        Dim reportfile As String = PathUtil.expand_path(ReportOutputFile)
        Dim sourcedb As String = entropy_file

        ' A report file locked by another process stops the run here, before anything is wiped.
        If Module2.FileInUse(reportfile) Then
            MsgBox(reportfile & " appears to be in use by another application.  Cannot create report.", MsgBoxStyle.Critical, My.Resources.Resources.OUR_NAME)
            Exit Sub
        End If

        'don't overwrite an existing file... wipe it.
        If File.Exists(reportfile) Then
            ' File.OpenWrite below neither truncates nor replaces an existing file, so removing
            ' the old report first keeps trailing bytes from a longer earlier report out of the
            ' new one.
            Dim r As Boolean = wipe(reportfile, WipeTarget.File, WipeMethod.DoD_3Pass, WipeWhenDone.Delete, True)
        End If

        'write out header
        Dim hdr As String = ""

        ' now, do that, for each latestFile>
        Dim sr As StreamWriter
        Dim isStateInUse As Boolean = False
        Dim scanNo As Integer = 0
        Try


            ' One writer serves every scan in the list, and each early exit below closes it so the
            ' partial report is released.
            sr = New StreamWriter(File.OpenWrite(reportfile))

            ' scanNo counts every entry, readable or not, so scanNo = latestFiles.Count marks the
            ' final entry of the list.
            For Each scanState As String In latestFiles
                Try
                    scanNo += 1
                    'do we have the state file open?
                    If scanState = GetStateInUse() Then
                        StateToRead = Module1.cnn
                        isStateInUse = True
                    Else
                        ' The same keyUsed variable goes to openstate for every scan in the list;
                        ' a Nothing result means the state could not be opened and is handled just
                        ' below.
                        StateToRead = openstate(scanState, entropy_file, keyUsed)
                        isStateInUse = False
                    End If
                    ' When the failing scan is the last entry there is nothing left to continue
                    ' with, so the export ends without asking. For earlier entries the user
                    ' chooses between skipping this scan and aborting, and aborting keeps whatever
                    ' blocks were already written.
                    If StateToRead Is Nothing Then
                        If scanNo = latestFiles.Count Then
                            If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. Aborting export.")
                            Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. Aborting export.")
                            DiscreetBox("Unable to open scan. Aborting export.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                            Try
                                sr.Close()
                            Catch ex As Exception

                            End Try
                            Exit Sub
                        Else
                            If MsgBox("Unable to open scan." & vbCrLf & "Click OK to continue exporting the rest of the scans." & vbCrLf & "Click CANCEL to abort the export.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "Unable to open scan") = MsgBoxResult.Cancel Then
                                If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. User opted to abort export.")
                                Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. User opted to abort export.")
                                DiscreetBox("Unable to open scan. Aborting export.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                                Try
                                    sr.Close()
                                Catch ex As Exception

                                End Try
                                Exit Sub
                            Else
                                If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. User opted to continue export.")
                                Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. User opted to continue export.")
                                ' Continue For leaves the Try and jumps past the END lines after
                                ' it, so a skipped scan leaves no block at all in the report.
                                Continue For
                            End If
                        End If
                    End If
                    ' Scan metadata is read before any line is written for this scan, so a failure
                    ' here reaches the Catch without a START line for this scan.
                    Dim scan As DateTime = GetLastScan(StateToRead)
                    Dim host_str As String = GetHostName(StateToRead)
                    Dim user_str As String = GetUserName(StateToRead)
                    Dim comments As String = GetComments(StateToRead)
                    sr.WriteLine("START")
                    sr.WriteLine("State File: " & scanState)
                    ' Host, user, date and comment lines appear only when the MachineList bit is
                    ' set in SpiderWorkAttributes. The Comments label is followed by a line break
                    ' so multi-line comments start on a line of their own.
                    If (SpiderWorkAttributes And MetricTypes.MachineList) <> 0 Then
                        sr.WriteLine("Hostname: " & host_str)
                        sr.WriteLine("Username: " & user_str)
                        sr.WriteLine("Last Scan Date: " & scan)
                        sr.WriteLine("Comments: " & vbCrLf & comments)
                    End If
                    ' The column header line is fixed, while the fields actually written per file
                    ' below depend on the FileMetrics, HitMetrics and RemediationMetrics bits.
                    sr.WriteLine("FILE,HIT TYPE,TOTAL HITS,ACTION,DATE")
                    ' GetFileList with cleared and none selects this scan's files, and each path
                    ' in the result gets exactly one summary line.
                    filehits = GetFileList(StateToRead, HitType.cleared, SQLMatchType.none)

                    For Each hitFile As String In filehits
                        Debug.WriteLine("Stats on: " & hitFile)
                        Dim reader As SQLiteDataReader
                        Dim hitcommand As SQLiteCommand
                        hitcommand = StateToRead.CreateCommand
                        ' Columns are taken by position from SELECT *: index 3 is read as the hit
                        ' type, 4 as the match type and 5 as the remediation date. A change in the
                        ' hits table's column order changes what lands in each field.
                        hitcommand.CommandText = "SELECT * from hits where path=@PATH"
                        hitcommand.Parameters.AddWithValue("PATH", hitFile)
                        reader = hitcommand.ExecuteReader
                        ' Every accumulator is reset here, including the StringBuilder through
                        ' Length = 0, so values from the previous file do not carry into this
                        ' line.
                        hitcount = 0
                        scanHitType = MatchType.cleared
                        hittype = HitType.cleared
                        hitstring = ""
                        remediation = ""
                        remediationDate = ""
                        CSVProto = ""
                        csvout.Length = 0

                        ' Each row is one hit in this file. Flags are OR-ed, so a file with one
                        ' SSN row and one CCN row ends with both match bits set and hitcount 2,
                        ' while remediationDate holds only the last row's value.
                        While reader.Read
                            hitcount += 1
                            scanHitType = scanHitType Or reader.Item(4)
                            hittype = hittype Or reader.Item(3)
                            remediationDate = reader.Item(5)
                        End While
                        reader.Close()

                        ' Each set match bit adds its label plus HitsDelimiter in this fixed
                        ' order. With SSN and CCN set, the string is the SSN label, delimiter, CCN
                        ' label, delimiter, and the Trim further down removes the trailing
                        ' delimiter.
                        If (scanHitType And MatchType.SSN) Then hitstring = hitstring & "Social Security Number" & My.Resources.HitsDelimiter
                        If (scanHitType And MatchType.CCN) Then hitstring = hitstring & "Credit Card Number" & My.Resources.HitsDelimiter
                        If (scanHitType And MatchType.IBAN) Then hitstring = hitstring & "Int'l Bank Acct Number" & My.Resources.HitsDelimiter
                        If (scanHitType And MatchType.NINO) Then hitstring = hitstring & "NINO" & My.Resources.HitsDelimiter
                        If (scanHitType And MatchType.RTN) Then hitstring = hitstring & "Bank Routing Transit Number" & My.Resources.HitsDelimiter
                        If (scanHitType And MatchType.SIN) Then hitstring = hitstring & "Social Insurance Number" & My.Resources.HitsDelimiter
                        ' These checks run in sequence and each one overwrites remediation, so the
                        ' last set flag in this order wins: a file flagged both deleted and
                        ' shredded reports File erased. With no flag set it falls through to No
                        ' action taken.
                        If (hittype And HitType.deleted) Then remediation = "Deleted"
                        If (hittype And HitType.FP) Then remediation = "Marked as false positive"
                        If (hittype And HitType.moved) Then remediation = "Moved"
                        If (hittype And HitType.mustkeep) Then remediation = "Mark for retention"
                        If (hittype And HitType.recycled) Then remediation = "Recycled"
                        If (hittype And HitType.redactall) Then remediation = "All matches redacted"
                        If (hittype And HitType.redacted) Then remediation = "Partially redacted"
                        If (hittype And HitType.shredded) Then remediation = "File erased"
                        If remediation = String.Empty Then remediation = "No action taken"

                        ' CChar keeps only the first character of HitsDelimiter, and Trim strips
                        ' that character from both ends of the joined labels.
                        hitstring = hitstring.Trim(CChar(My.Resources.HitsDelimiter))
                        ' Fields go in file, hits, remediation order, and only the path passes
                        ' through CSVClean. The remediation date is the last field and gets no
                        ' trailing delimiter, whereas with RemediationMetrics off the line ends in
                        ' a delimiter.
                        If SpiderWorkAttributes And MetricTypes.FileMetrics Then
                            csvout.Append(CSVClean(hitFile))
                            csvout.Append(My.Resources.CSVDelimiter)
                        End If
                        If SpiderWorkAttributes And MetricTypes.HitMetrics Then
                            csvout.Append(hitstring)
                            csvout.Append(My.Resources.CSVDelimiter)
                            csvout.Append(hitcount.ToString)
                            csvout.Append(My.Resources.CSVDelimiter)
                        End If
                        If SpiderWorkAttributes And MetricTypes.RemediationMetrics Then
                            csvout.Append(remediation)
                            csvout.Append(My.Resources.CSVDelimiter)
                            csvout.Append(remediationDate)
                        End If

                        ' One line is written per file even when no metric bit is set, in which
                        ' case the line is empty.
                        sr.WriteLine(csvout.ToString)
                        hitcommand.Dispose()
                    Next
                    ' Only connections opened by this routine are closed; Module1.cnn belongs to
                    ' the rest of the program and stays open.
                    If Not isStateInUse Then StateToRead.Close()
                Catch ex As Exception
                    If MyArgs(ArgOpts.debug) Then WLogDebug("Error writing activity report: " & ex.ToString)
                    Debug.WriteLine("Exception: " & ex.ToString)
                    DiscreetBox("Error generating report. Export incomplete.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                    sr.Close()
                    Exit Sub
                End Try
                ' Each scan block ends with END and two blank lines, and Flush pushes the finished
                ' block to disk before the next scan is opened.
                sr.WriteLine("END")
                sr.WriteLine("")
                sr.WriteLine("")
                sr.Flush()
            Next
            sr.Close()
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then WLogDebug("Error writing activity report: " & ex.ToString)
            Debug.WriteLine("Exception: " & ex.ToString)
            DiscreetBox("Error writing report. Export incomplete.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Exit Sub
        End Try
        'close up our file, and wrap up our report.
        DiscreetBox("Report generated!", MsgBoxStyle.Information, My.Resources.OUR_NAME)

    End Sub

    ''' <summary>
    ''' Writes one CSV line per file across all listed scans, each built by craft_csv_entry, and
    ''' then offers to open the report or its folder.
    ''' </summary>
    Public Sub GenerateScanReport()
        ' craft_csv_entry writes no per-hit values, so their columns stay out of the header.
        Dim hdr As String = LogHandler.gen_header(SpiderLogAttributes And Not (LogMask.hitString Or LogMask.hitLocation Or LogMask.hitContext Or LogMask.hitObserved))
        Dim host As String = System.Net.Dns.GetHostName.ToString
        Dim latestFiles As New ArrayList
        Dim hitfiles As New ArrayList

        Dim csvline As String = ""
        Dim isStateInUse As Boolean = False
        ' This is the same empty-list guard as in the activity report, but the message goes
        ' through DiscreetBox here.
        latestFiles = ReportSourceFiles
        If latestFiles.Count <= 0 Then
            DiscreetBox("GenerateLatestFiles returned an empty list.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Exit Sub
        End If
        'get destination for file
        Dim reportfile As String = PathUtil.expand_path(ReportOutputFile)
        Dim sourcedb As String = entropy_file

        Dim CSVProto As String = ""
        ' keyUsed is declared once per report and passed to openstate for each scan in turn.
        Dim keyUsed As String = ""
        Dim RecordIndex As Integer = 0
        Dim MatchString As String = ""
        Dim scanHitType As New MatchType
        Dim hittype As HitType
        Dim remediation As String = ""
        Dim remediationDate As String = ""
        Dim scanNo As Integer = 0
        Debug.WriteLine("LogOpts: " & SpiderLogAttributes.GetHashCode.ToString)
        If Module2.FileInUse(reportfile) Then
            DiscreetBox(reportfile & " appears to be in use by another application.  Cannot create report.", MsgBoxStyle.Critical, My.Resources.Resources.OUR_NAME)
            Exit Sub
        End If

        'don't overwrite an existing file... wipe it. Just a file.. no free space wipe- don't want to wait
        If File.Exists(reportfile) Then
            Dim r As Boolean = wipe(reportfile, WipeTarget.File, WipeMethod.DoD_3Pass, WipeWhenDone.Delete, True)
        End If

        Try
            ' File.OpenWrite does not truncate, so the wipe above is what keeps an older, longer
            ' report from leaving trailing bytes. The header goes in once for the whole file.
            Dim sw As New StreamWriter(File.OpenWrite(reportfile))
            sw.WriteLine(hdr)
            For Each scanState As String In latestFiles
                Debug.Print("GenerateScanReport(" & scanState & ")")
                ' Empty or missing paths are skipped silently and do not advance scanNo, so scanNo
                ' counts only entries that exist on disk.
                If (scanState = String.Empty) Or (Not File.Exists(scanState)) Then
                    'it's vacuous- just skip it.
                Else
                    'ok.. realfile does exist, so open it, and start, um, doing stuff.
                    hitfiles.Clear()
                    RecordIndex = 0
                    scanHitType = MatchType.cleared
                    MatchString = ""
                    scanNo += 1

                    ' openScan saves the program's current connection so cnn can be put back after
                    ' each use below, including in the Catch.
                    Dim openScan As SQLiteConnection = cnn
                    Try
                        Dim StateToRead As SQLiteConnection
                        Debug.Print("\\\\\\\\\\\\\\\\\\\\\\\ CARRYKEY='" & keyUsed & "'")
                        ' This reuses cnn when the path is the state already open, as the activity
                        ' report does.
                        If scanState = SQL.GetStateInUse Then
                            isStateInUse = True
                            StateToRead = cnn ' we've got something open already.. why mess?
                        Else
                            isStateInUse = False
                            StateToRead = openstate(scanState, entropy_file, keyUsed)
                        End If
                        ' Open failures are handled as in the activity report. cnn is reassigned
                        ' only after this block, so the Exit Sub and Continue For paths here leave
                        ' it untouched.
                        If StateToRead Is Nothing Then
                            'an error occurred, possibly password?
                            If scanNo = latestFiles.Count Then
                                If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. Aborting export.")
                                Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. Aborting export.")
                                DiscreetBox("Unable to open scan. Aborting export.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                                Try
                                    sw.Close()
                                Catch ex As Exception
                                End Try
                                Exit Sub
                            Else
                                If MsgBox("Unable to open scan." & vbCrLf & "Click OK to continue exporting the rest of the scans." & vbCrLf & "Click CANCEL to abort the export.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "Unable to open scan") = MsgBoxResult.Cancel Then
                                    If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. User opted to abort export.")
                                    Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. User opted to abort export.")
                                    DiscreetBox("Unable to open scan. Aborting export.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                                    Try
                                        sw.Close()
                                    Catch ex As Exception
                                    End Try
                                    Exit Sub
                                Else
                                    If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. User opted to continue export.")
                                    Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. User opted to continue export.")
                                    Continue For
                                End If
                            End If
                        End If
                        ' The hit counts and match types below are read through cnn.
                        cnn = StateToRead
                        ' These reads go through StateToRead directly and do not depend on where
                        ' cnn points.
                        Dim scan As DateTime = GetLastScan(StateToRead)
                        Dim host_str As String = GetHostName(StateToRead)
                        Dim user_str As String = GetUserName(StateToRead)
                        hitfiles = GetFileList(StateToRead, HitType.cleared, SQLMatchType.none)
                        For Each hitfile As String In hitfiles
                            Dim hitcommand As SQLiteCommand
                            ' Per-file values are reset at the top of each pass; MatchString stays
                            ' empty for a file whose hit count is zero.
                            MatchString = String.Empty : hittype = HitType.cleared : remediation = ""
                            hitcommand = StateToRead.CreateCommand
                            ' Only the hittype column, Item(1), is read from this query's rows.
                            hitcommand.CommandText = "SELECT [path], [hittype], [rowid] from hits where path=@PATH"
                            hitcommand.Parameters.AddWithValue("PATH", hitfile)
                            Dim reader = hitcommand.ExecuteReader
                            ' countHitsInFile and getMatchTypesInFile run while cnn points at this
                            ' scan. The match types are joined with commas and wrapped in double
                            ' quotes to stay one CSV field: two names A and B become "A,B", quotes
                            ' included.
                            RecordIndex = countHitsInFile(hitfile, False)
                            If RecordIndex > 0 Then MatchString = """" & arrayToStringList(getMatchTypesInFile(hitfile), ","c) & """"

                            ' Flags from every hit row of the file are OR-ed, so the file's
                            ' remediation reflects any action taken on any of its hits.
                            While reader.Read
                                hittype = hittype Or reader.Item(1)
                            End While
                            ' The operands are in the opposite order from the activity report, but
                            ' And is the same bitwise test. Later lines still win, so shredded
                            ' outranks every earlier flag.
                            If Module1.HitType.deleted And hittype Then remediation = "Deleted"
                            If Module1.HitType.FP And hittype Then remediation = "Marked as false positive"
                            If Module1.HitType.moved And hittype Then remediation = "Moved"
                            If Module1.HitType.mustkeep And hittype Then remediation = "Mark for retention"
                            If Module1.HitType.recycled And hittype Then remediation = "Recycled"
                            If Module1.HitType.redactall And hittype Then remediation = "All matches redacted"
                            If Module1.HitType.redacted And hittype Then remediation = "Partially redacted"
                            If Module1.HitType.shredded And hittype Then remediation = "File erased"
                            If remediation = String.Empty Then remediation = "No action taken"
                            remediation = remediation.Trim(CChar(My.Resources.HitsDelimiter))
                            'first, pack the record up,
                            'then handle problems. 
                            ' The entry names the scan open in the program as the current one.
                            cnn = openScan
                            ' StateToRead and scanState are passed explicitly because cnn now
                            ' points at the program's open scan; cnn goes back to this scan right
                            ' afterwards for the next file's counts.
                            csvline = craft_csv_entry(hitfile, MatchString, host_str, user_str, scan.ToString, RecordIndex, SpiderLogAttributes, StateToRead, scanState, remediation)
                            cnn = StateToRead
                            sw.WriteLine(csvline)
                            hitcommand.Dispose()
                        Next
                        ' at this point, StateToRead needs to be closed.
                        If Not isStateInUse Then StateToRead.Close()
                        ' Restoring cnn after the close keeps it from being left on the connection
                        ' just closed.
                        cnn = openScan
                    Catch ex As Exception
                        ' The Catch restores cnn before anything else, so even a failed export
                        ' returns the program to its own connection before ending.
                        cnn = openScan
                        If MyArgs(ArgOpts.debug) Then WLogDebug("Error writing file report: " & ex.ToString)
                        Debug.WriteLine("Exception: " & ex.ToString)
                        DiscreetBox("Error generating report. Export incomplete.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                        sw.Close()
                        Exit Sub
                    End Try

                End If
            Next
            sw.Close()
        Catch ex As Exception
            ' Outer failures, such as being unable to create the writer, end here without the
            ' completion dialog.
            If MyArgs(ArgOpts.debug) Then WLogDebug("Error writing file report: " & ex.ToString)
            Debug.WriteLine("Exception: " & ex.ToString)
            DiscreetBox("Error writing report. Export incomplete.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Exit Sub
        End Try
        Dim caption As String = "Report successfully generated!"
        Dim title As String = "Report Generated"
        Dim btn1t As String = "Open Report"
        Dim btn2t As String = "Open Folder"
        Dim btn3t As String = "OK"
        Dim btn4t As String = ""
        Dim btn5t As String = ""
        Dim startChecked As Boolean = False
        ' Unattended and silent runs have nobody to answer the prompt below.
        If areWeNinja() Then Exit Sub
        ' An OK result opens the report with the application associated with its file type, Cancel
        ' opens the containing folder, and any other result returns with nothing opened.
        Dim aName As System.Windows.Forms.DialogResult = CustomDialogHelper.CustomDialogBox(caption, title, btn1t, btn2t, btn3t, btn4t, btn5t, startChecked)
        Select Case aName
            Case Windows.Forms.DialogResult.OK
                ' open the damn file
                Try
                    Process.Start(reportfile)
                Catch ex As ComponentModel.Win32Exception
                    Debug.WriteLine("Exception: " & ex.ToString)
                    ' Only the no-associated-application case is reported to the user, found by
                    ' text in the exception; other Win32 failures go only to debug output.
                    If ex.ToString.Contains("No application is associated") Then
                        MsgBox("Spider is unable to find the application needed to open " & reportfile & vbCrLf & _
                               "Perhaps it is not installed on this machine.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                    End If
                Catch ex As Exception
                    ' Other failures stay silent unless debug logging is on.
                    If MyArgs(ArgOpts.debug) Then
                        WLogDebug("Unable to start: " & reportfile)
                        WLogDebug("Exception: " & ex.ToString)
                    End If
                End Try

            Case Windows.Forms.DialogResult.Cancel
                ' open file containing folder
                If IO.Directory.Exists(IO.Path.GetDirectoryName(reportfile)) Then
                    Try
                        Process.Start(IO.Path.GetDirectoryName(reportfile))
                    Catch ex As Exception
                        MsgBox("Unable to open folder.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                    End Try
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Writes one CSV line per hit rather than per file. The header comes from the unmasked
    ''' SpiderLogAttributes, so the hit string, location, context and observed columns left out of
    ''' the scan report can appear here.
    ''' </summary>
    Public Sub GenerateHitReport()
        'next up- we want to do things down at the per-hit level.
        Dim hdr As String = LogHandler.gen_header(SpiderLogAttributes)
        Dim host As String = System.Net.Dns.GetHostName.ToString
        Dim latestFiles As New ArrayList
        Dim hitfiles As New ArrayList
        Dim hitfile As String
        Dim csvline As String = ""
        Dim isStateInUse As Boolean = False
        latestFiles = ReportSourceFiles
        If latestFiles.Count <= 0 Then
            DiscreetBox("GenerateLatestFiles returned an empty list.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Exit Sub
        End If
        'get destination for file
        Dim reportfile As String = PathUtil.expand_path(ReportOutputFile)
        Dim sourcedb As String = entropy_file

        Dim CSVProto As String = ""
        Dim keyUsed As String = ""
        Dim RecordIndex As Integer = 0
        Dim hitstring As String = ""
        Dim scanHitType As New MatchType
        Dim hittype As HitType
        Dim remediation As String = ""
        Dim fileread As String = ""
        Dim cue As String = ""
        Dim context As String = ""
        Dim observed As String = ""
        Dim scanNo As Integer = 0

        Debug.WriteLine("LogOpts: " & SpiderLogAttributes.GetHashCode.ToString)
        If Module2.FileInUse(reportfile) Then
            DiscreetBox(reportfile & " appears to be in use by another application.  Cannot create report.", MsgBoxStyle.Critical, My.Resources.Resources.OUR_NAME)
            Exit Sub
        End If

        'don't overwrite an existing file... wipe it. Just a file.. no free space wipe- don't want to wait
        If File.Exists(reportfile) Then
            Dim r As Boolean = wipe(reportfile, WipeTarget.File, WipeMethod.DoD_3Pass, WipeWhenDone.Delete, True)
        End If

        Try
            ' As in the scan report, the wipe before File.OpenWrite keeps leftover bytes out of
            ' the new file, and the header is written once.
            Dim sw As New StreamWriter(File.OpenWrite(reportfile))
            sw.WriteLine(hdr)
            ' now, do that, for each latestFile>
            For Each scanState As String In latestFiles
                ' Missing or empty entries are skipped without counting toward scanNo.
                If (scanState = String.Empty) Or (Not File.Exists(scanState)) Then
                    'it's vacuous- just skip it.
                Else
                    'ok.. realfile does exist, so open it, and start, um, doing stuff.
                    hitfiles.Clear()
                    RecordIndex = 0
                    scanHitType = MatchType.cleared
                    hittype = HitType.cleared
                    hitstring = ""
                    scanNo += 1
                    'lots to do here, really.
                    Dim openScan As SQLiteConnection = cnn
                    Try
                        Dim StateToRead As SQLiteConnection
                        If scanState = SQL.GetStateInUse Then
                            isStateInUse = True
                            StateToRead = cnn ' we've got something open already.. why mess?
                        Else
                            isStateInUse = False
                            StateToRead = openstate(scanState, entropy_file, keyUsed)
                        End If
                        ' Open failures follow the same rule as the other reports: the last entry
                        ' aborts outright, and earlier ones ask whether to skip or abort.
                        If StateToRead Is Nothing Then
                            'an error occurred, possibly password?
                            If scanNo = latestFiles.Count Then
                                If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. Aborting export.")
                                Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. Aborting export.")
                                DiscreetBox("Unable to open scan. Aborting export.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                                Try
                                    sw.Close()
                                Catch ex As Exception
                                End Try
                                Exit Sub
                            Else
                                If MsgBox("Unable to open scan." & vbCrLf & _
                                    "Click OK to continue exporting the rest of the scans." & vbCrLf & _
                                    "Click CANCEL to abort the export.", _
                                    MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "Unable to open scan") = MsgBoxResult.Cancel Then
                                    If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. User opted to abort export.")
                                    Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. User opted to abort export.")
                                    DiscreetBox("Unable to open scan. Aborting export.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                                    Try
                                        sw.Close()
                                    Catch ex As Exception
                                    End Try
                                    Exit Sub
                                Else
                                    If MyArgs(ArgOpts.debug) Then WLogDebug("GenerateScanReport: Error opening scan, possibly password issue. User opted to continue export.")
                                    Debug.WriteLine("GenerateScanReport: Error opening scan, possibly password issue. User opted to continue export.")
                                    Continue For
                                End If
                            End If

                        End If

                        ' The hit matches below are read through cnn.
                        cnn = StateToRead
                        Dim scan As DateTime = GetLastScan(StateToRead)
                        Dim host_str As String = GetHostName(StateToRead)
                        Dim user_str As String = GetUserName(StateToRead)
                        Dim hitcommand As SQLiteCommand
                        Dim reader As SQLiteDataReader

                        ' One query reads every hit of the scan, not grouped by file. The
                        ' positions used below are 0 path, 1 hitstring, 2 hittype, 3 rowid, 4
                        ' observed, 5 cue and 6 context.
                        hitcommand = StateToRead.CreateCommand
                        hitcommand.CommandText = "SELECT [path], [hitstring], [hittype], [rowid], [observed], [cue], [context] " & _
                            " from hits "
                        ' With SpiderReportExcludeRedacted set, only rows whose hittype equals
                        ' HitType.cleared are kept, which drops hits carrying any flag, not only
                        ' redacted ones.
                        If SpiderReportExcludeRedacted Then
                            hitcommand.CommandText = hitcommand.CommandText & " WHERE [hittype] = " & HitType.cleared
                        End If
                        reader = hitcommand.ExecuteReader
                        ' RecordIndex numbers the hits within this scan starting at 1 and restarts
                        ' for each scan, so the third row read here gets 3.
                        RecordIndex = 0
                        While reader.Read
                            hittype = HitType.cleared
                            remediation = ""
                            hitstring = ""
                            fileread = ""
                            cue = ""
                            context = ""
                            observed = ""
                            RecordIndex += 1
                            Dim rowid As Long = reader.Item(3)
                            hittype = reader.Item(2)
                            ' The matches are looked up by this row's rowid, joined with commas
                            ' and quoted like the file-level match types, so they stay one CSV
                            ' field.
                            hitstring = """" & arrayToStringList(getHitMatches(rowid), ","c) & """"
                            ' This uses the same last-flag-wins order as the other reports, but a
                            ' redaction on a single hit is worded Match redacted.
                            If (hittype And HitType.deleted) Then remediation = "Deleted"
                            If (hittype And HitType.FP) Then remediation = "Marked as false positive"
                            If (hittype And HitType.moved) Then remediation = "Moved"
                            If (hittype And HitType.mustkeep) Then remediation = "Mark for retention"
                            If (hittype And HitType.recycled) Then remediation = "Recycled"
                            If (hittype And HitType.redactall) Then remediation = "All matches redacted"
                            If (hittype And HitType.redacted) Then remediation = "Match redacted"
                            If (hittype And HitType.shredded) Then remediation = "File erased"
                            If remediation = String.Empty Then remediation = "No action taken"
                            Debug.Print("^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^HIT/HITTYPE: " & reader.Item(1) & "/" & reader.Item(2))
                            fileread = reader.Item(1)
                            ' A stored hit string of exactly X on a hit flagged redacted or
                            ' redactall is shown as [redacted]; any other value, including X on an
                            ' unredacted hit, is written as read.
                            If (fileread = "X" And ((hittype And HitType.redacted) Or (hittype And HitType.redactall))) Then
                                fileread = "[redacted]"
                            End If
                            hitfile = reader.Item(0)
                            cue = reader.Item(5)
                            ' Every occurrence of the raw hit string in the stored context is
                            ' replaced by Redact applied to that string, while fileread keeps the
                            ' raw value apart from the X case above.
                            context = Replace(reader.Item(6), reader.Item(1), Redact(reader.Item(1)))
                            observed = reader.Item(4)
                            ' The entry names the scan open in the program as the current one.
                            cnn = openScan
                            ' The scan's host, user and date are passed again for every hit of the
                            ' same scan, together with this hit's own fields and RecordIndex.
                            csvline = craft_hit_csv_entry(hitfile, fileread, cue, context, observed, hitstring, host_str, user_str, scan.ToString, RecordIndex, SpiderLogAttributes, StateToRead, scanState, remediation)
                            cnn = StateToRead
                            sw.WriteLine(csvline)
                        End While
                        ' The reader and command are released before the connection is closed.
                        reader.Close()
                        hitcommand.Dispose()
                        ' at this point, StateToRead needs to be closed.
                        If Not isStateInUse Then StateToRead.Close()
                        cnn = openScan
                    Catch ex As Exception
                        ' As in the scan report, the Catch restores cnn first and then ends the
                        ' whole export.
                        cnn = openScan
                        If MyArgs(ArgOpts.debug) Then WLogDebug("Error writing file report: " & ex.ToString)
                        Debug.WriteLine("Exception: " & ex.ToString)
                        DiscreetBox("Error generating report. Export incomplete.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                        sw.Close()
                        Exit Sub
                    End Try
                End If
            Next
            sw.Close()
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then WLogDebug("Error writing file report: " & ex.ToString)
            Debug.WriteLine("Exception: " & ex.ToString)
            DiscreetBox("Error writing report. Export incomplete.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Exit Sub
        End Try

        Dim caption As String = "Report successfully generated!"
        Dim title As String = "Report Generated"
        Dim btn1t As String = "Open Report"
        Dim btn2t As String = "Open Folder"
        Dim btn3t As String = "OK"
        Dim btn4t As String = ""
        Dim btn5t As String = ""
        Dim startChecked As Boolean = False
        ' This is the same completion dialog as in the scan report: OK opens the report, Cancel
        ' opens its folder, and any other choice returns.
        If areWeNinja() Then Exit Sub
        Dim aName As System.Windows.Forms.DialogResult = CustomDialogHelper.CustomDialogBox(caption, title, btn1t, btn2t, btn3t, btn4t, btn5t, startChecked)
        Select Case aName
            Case Windows.Forms.DialogResult.OK
                ' open the damn file
                Try
                    Process.Start(reportfile)
                Catch ex As ComponentModel.Win32Exception
                    Debug.WriteLine("Exception: " & ex.ToString)
                    If ex.ToString.Contains("No application is associated") Then
                        MsgBox("Spider is unable to find the application needed to open " & reportfile & vbCrLf & _
                               "Perhaps it is not installed on this machine.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                    End If
                Catch ex As Exception
                    If MyArgs(ArgOpts.debug) Then
                        WLogDebug("Unable to start: " & reportfile)
                        WLogDebug("Exception: " & ex.ToString)
                    End If
                End Try

            Case Windows.Forms.DialogResult.Cancel
                ' open file containing folder
                If IO.Directory.Exists(IO.Path.GetDirectoryName(reportfile)) Then
                    Try
                        Process.Start(IO.Path.GetDirectoryName(reportfile))
                    Catch ex As Exception
                        MsgBox("Unable to open folder.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                    End Try
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Picks from ReportSourceFiles the newest non-empty state for each host and user pair and
    ''' returns their paths.
    ''' </summary>
    Public Function GenerateLatestFiles() As ArrayList
        'iterate through the directory, looking for state files
        ' once we find a newer (less than order 1) state file,
        ' add that one to the list.
        Dim returnFiles As New ArrayList
        Dim realfile As String = ""
        Dim StateToRead As SQLiteConnection
        Dim sourcedb As String = entropy_file
        Dim tmpHash As New Hashtable
        Dim isStateInUse As Boolean = False
        Dim scanNo As Integer = 0

        ' A single source file is returned as is, without opening it or checking for locks or
        ' emptiness, so the caller gets it even if it cannot be read.
        If ReportSourceFiles.Count = 1 Then
            If MyArgs(ArgOpts.debug) Then
                WLogDebug("Only one reporting source file.  We'll try that and hope for the best.")
                WLogDebug("File: " & ReportSourceFiles(0))
            End If
            returnFiles.Add(ReportSourceFiles(0))
            Return returnFiles
        End If

        'first find the most recent one against each given profile name.
        For Each realfile In ReportSourceFiles
            ' A locked file is skipped unless it is the state the program has open, matched
            ' case-insensitively, which is then read through cnn instead.
            If FileInUse(realfile) And (realfile.ToLower <> SQL.GetStateInUse.ToLower) Then
                If MyArgs(ArgOpts.debug) Then
                    WLogDebug("Statefile: " & realfile & " appears to be locked and will be skipped.")
                End If
            Else
                Dim scanThis As New ArrayList
                Try
                    If realfile.ToLower = GetStateInUse.ToLower Then
                        isStateInUse = True
                        StateToRead = cnn
                    Else
                        isStateInUse = False
                        ' Other states get a fresh connection. The password derived from
                        ' entropy_file is set only when that file exists; otherwise the database
                        ' is opened without one.
                        StateToRead = New SQLiteConnection("Data Source=" & realfile)
                        If File.Exists(sourcedb) Then
                            StateToRead.SetPassword(SQL.GenerateDBPassword(sourcedb))
                        End If
                        StateToRead.Open()
                    End If

                    ' A state with an empty file list is closed and skipped, so it never competes
                    ' for the newest slot.
                    If GetFileList(StateToRead, HitType.cleared, SQLMatchType.none).Count <= 0 Then
                        If Not isStateInUse Then StateToRead.Close()
                        If MyArgs(ArgOpts.debug) Then
                            WLogDebug("State file: " & realfile & " appears to be empty and will be skipped.")
                        End If
                        Continue For ' empty state is a bum state; we laugh in its face;
                    End If

                    Dim scan As DateTime = GetLastScan(StateToRead)
                    Dim host_str As String = GetHostName(StateToRead)
                    Dim user_str As String = GetUserName(StateToRead)
                    ' Host and user are concatenated and hashed into the grouping key, so one
                    ' entry is kept for each combination.
                    Dim hash As String = HashString(host_str & user_str)
                    ' Each entry is a four-item list: scan date as text, host, user, and the state
                    ' path at index 3, which is the only item returned.
                    If Not tmpHash.ContainsKey(hash) Then
                        ' key not found
                        scanThis.Add(scan.ToString)
                        scanThis.Add(host_str)
                        scanThis.Add(user_str)
                        scanThis.Add(realfile)
                        tmpHash.Add(hash, scanThis)
                    Else
                        scanThis = tmpHash(hash)
                        ' The stored date is parsed back from its text form and compared in whole
                        ' seconds. Only a strictly later scan replaces the entry, so on a tie the
                        ' file met first stays.
                        If DateDiff(DateInterval.Second, Convert.ToDateTime(scanThis(0)), scan) > 0 Then
                            tmpHash.Remove(hash)
                            scanThis.Clear()
                            scanThis.Add(scan.ToString)
                            scanThis.Add(host_str)
                            scanThis.Add(user_str)
                            scanThis.Add(realfile)
                            tmpHash.Add(hash, scanThis)
                        End If
                    End If

                    If Not isStateInUse Then StateToRead.Close()
                Catch ex As Exception
                    ' An error loading this state drops only this file, and the remaining files
                    ' are still examined.
                    Debug.WriteLine("Exception: " & ex.ToString)
                    If MyArgs(ArgOpts.debug) Then
                        WLogDebug("Exception loading state file: " & realfile)
                        WLogDebug("Exception: " & ex.ToString)
                    End If
                    'we've done what we can- moving on (if someone had this open, etc)
                End Try
            End If
            'read that state file.
        Next
        ' Hashtable enumeration order is not defined, so the returned paths need not follow the
        ' order of ReportSourceFiles.
        Dim d As IDictionaryEnumerator = tmpHash.GetEnumerator
        While d.MoveNext
            Dim tmpList As New ArrayList(4)

            tmpList = tmpHash(d.Key)
            If MyArgs(ArgOpts.debug) Then
                WLogDebug("Adding state file: " & tmpList.Item(3) & " to reporting list.")
            End If

            returnFiles.Add(tmpList.Item(3))
        End While

        ' With no source files, or none both readable and non-empty, the list comes back empty.
        Return returnFiles
    End Function

End Module
