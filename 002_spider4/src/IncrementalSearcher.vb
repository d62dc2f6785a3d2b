' Finds what has changed since the previous scan: files recorded as cleared that are now gone from
' disk, already-scanned files whose write time is later than the stored one, and acceptable files
' the database has never seen. RunIncrementalSearcher is the entry point. It fills the shared
' lists Incrementals, IncrNewFiles, IncrDeletedFiles and UnscannedFiles, using as roots either the
' drives from getDrivesToScan or StartDir. IncrementalSearch walks one directory or target-list
' file, returns changed files, and adds new files to IncrNewFiles as a side effect. When a worker
' is given, the per-file loops wait on threadPause and stop on cancellation, keeping what they
' have gathered so far.
Imports System.Management
Imports System.Threading
Imports System.Data.SQLite

Module IncrementalSearcher
    ''' <summary>
    ''' Counts changed files found by IncrementalSearch. It is private to this module and
    ''' RunIncrementalSearcher never resets it, so it keeps growing across runs.
    ''' </summary>
    Dim changedFiles As Integer = 0

    ''' <summary>
    ''' The lists are emptied first, then the deleted-file check runs before the tree walk. A
    ''' cancellation during that check leaves CancellationPending set, so the walk stops at its
    ''' first check.
    ''' </summary>
    Public Sub RunIncrementalSearcher(ByVal worker As ComponentModel.BackgroundWorker)
        Incrementals.Clear()
        IncrNewFiles.Clear()
        IncrDeletedFiles.Clear()

        ' Replaces the list cleared just above with a new one: the cleared database entries whose
        ' file no longer exists.
        IncrDeletedFiles = checkForDeleted(worker)
        UnscannedFiles = SQL.GetUnscannedFiles()

        If (SpiderDiskModeOptions And DiskModeOptions.AllLocalDrives) <> 0 Then
            Dim drives As ArrayList
            drives = getDrivesToScan()

            ' Results from all drives are appended into one list. The last-scan time is fetched
            ' again for each drive.
            For Each drive As String In drives
                Incrementals.AddRange(IncrementalSearch(drive, SQL.GetLastScan(cnn), worker))
            Next

        Else
            ' Without the all-drives option, only StartDir (a directory or a target-list file) is
            ' searched, and its result replaces Incrementals.
            Incrementals = IncrementalSearch(StartDir, SQL.GetLastScan(cnn), worker)
        End If

    End Sub

    ''' <summary>
    ''' Returns the paths recorded with HitType.cleared that File.Exists no longer finds. On
    ''' cancellation the loop stops, so only files checked up to that point can be reported.
    ''' </summary>
    Private Function checkForDeleted(worker As ComponentModel.BackgroundWorker) As ArrayList
        Dim out As New ArrayList
        Dim cleared As ArrayList = SQL.GetFileList(cnn, HitType.cleared, SQLMatchType.EQ)
        For Each file As String In cleared
            ' With no worker, as in a direct call, the pause and cancel checks are skipped
            ' entirely.
            If worker IsNot Nothing Then
                'Check to see if we're being paused.
                threadPause.WaitOne(Timeout.Infinite)

                'Check for cancel event.
                If worker.CancellationPending Then
                    Exit For
                End If
            End If

            If Not IO.File.Exists(file) Then
                out.Add(file)
            End If
        Next
        Return out
    End Function

    ''' <summary>
    ''' Returns root paths such as "C:\" for logical drives whose Win32_LogicalDisk DriveType is
    ''' selected by SpiderDriveMatchType. The list is empty unless the all-local-drives option is
    ''' set.
    ''' </summary>
    Friend Function getDrivesToScan() As ArrayList
        Dim output As New ArrayList
        Dim getDrives() As String
        Dim driveonly As ManagementObject
        Dim drivecode As UInteger
        Dim keeperslist As New Hashtable

        If (SpiderDiskModeOptions And DiskModeOptions.AllLocalDrives) <> 0 Then
            getDrives = IO.Directory.GetLogicalDrives()
            keeperslist.Clear()

            ' An empty selection defaults to local disks. The shared setting itself is changed, so
            ' later readers also see Localdisk.
            If SpiderDriveMatchType = DriveType.cleared Then
                SpiderDriveMatchType = DriveType.Localdisk
            End If

            ' Keys are WMI DriveType codes as strings: 5 compact disc, 3 local disk, 4 network, 1
            ' no root directory, 6 RAM disk, 2 removable. Only the key is looked up.
            If (SpiderDriveMatchType And DriveType.CD) <> 0 Then
                keeperslist.Add("5", "1")
            End If
            If (SpiderDriveMatchType And DriveType.Localdisk) <> 0 Then
                keeperslist.Add("3", "1")
            End If
            If (SpiderDriveMatchType And DriveType.Network) <> 0 Then
                keeperslist.Add("4", "1")
            End If
            If (SpiderDriveMatchType And DriveType.NoRoot) <> 0 Then
                keeperslist.Add("1", "1")
            End If
            If (SpiderDriveMatchType And DriveType.RAMDrive) <> 0 Then
                keeperslist.Add("6", "1")
            End If

            If (SpiderDriveMatchType And DriveType.Removable) <> 0 Then
                keeperslist.Add("2", "1")
            End If

            For Each drv As String In getDrives
                Try
                    ' GetLogicalDrives gives "D:\" but the WMI DeviceID is "D:". The backslash is
                    ' stripped here for the query and put back when the drive is kept.
                    drv = Replace(drv, "\", "")
                    driveonly = New Management.ManagementObject("win32_logicaldisk.deviceid=""" + drv + """")

                    driveonly.Get()
                    drivecode = CUInt(driveonly("DriveType"))

                    ' The UInteger code is turned into a string to match the keys. For example, 3
                    ' becomes "3" and is kept when local disks are selected.
                    If keeperslist.ContainsKey(drivecode.ToString) Then
                        If CBool(MyArgs.Item(ArgOpts.debug)) Then LogHandler.WLogDebug("Keeping drive: " + drv)
                        output.Add(drv + "\")
                    Else
                        If CBool(MyArgs.Item(ArgOpts.debug)) Then LogHandler.WLogDebug("Discarding drive: " + drv + " of type " + drivecode.ToString)
                    End If

                Catch ex As Exception
                    ' A drive whose WMI lookup throws is only written to debug output and left out
                    ' of the result.
                    Debug.WriteLine("GetDrivestoScan type exception: " + ex.ToString)
                End Try
            Next

        End If
        Return output
    End Function

    ''' <summary>
    ''' Returns files under startpath that were scanned before and now have a later write time than
    ''' the stored one. New files go to IncrNewFiles instead, and files with a scan-table row but no
    ''' scan are only logged. cutoff is passed down unchanged to recursive calls.
    ''' </summary>
    Private Function IncrementalSearch(ByVal startpath As String, ByVal cutoff As DateTime, _
                                       ByVal worker As ComponentModel.BackgroundWorker) As ArrayList
        Dim output As New ArrayList
        Dim ownfilter As Boolean
        Debug.Print("Starting IncrDialog->IncrementalSearch: " + StartDir)

        ' A path that is neither a directory nor a file yields an empty list.
        If (Not IO.Directory.Exists(startpath) And Not IO.File.Exists(startpath)) Then
            Return output
        End If
        Debug.WriteLine("SpiderScanState: " + SpiderScanState.ToString)

        Dim entries As New ArrayList

        Try
            ownfilter = False

            ' A file given as the start path is read as a list of targets. A directory contributes
            ' only its immediate entries; deeper levels come from the recursion below.
            If IO.File.Exists(startpath) Then
                entries.AddRange(readTargetList(startpath))

            ElseIf IO.Directory.Exists(startpath) Then
                entries.AddRange(IO.Directory.GetFileSystemEntries(startpath))
            End If

            For Each subEntry As String In entries
                If (worker IsNot Nothing) Then
                    'Check to see if we're being paused.
                    threadPause.WaitOne(Timeout.Infinite)

                    'Check for cancel event.
                    If worker.CancellationPending Then
                        Debug.Print("IncrementalSearcher Cancellation Pending - A - " + CStr(Now))
                        ' Exit For ends only this level. The caller's loop sees
                        ' CancellationPending at its next check and stops as well.
                        Exit For

                    End If
                End If


                ' Each entry has its own Try, so an error on one entry is logged and the loop
                ' moves on to the next.
                Try
                    If IO.Directory.Exists(subEntry) Then
                        If (worker Is Nothing) Then
                            Debug.Print("Searching directory " + subEntry)
                        Else
                            worker.ReportProgress(0, "Searching directory " + subEntry)

                            'Check to see if we're being paused.
                            threadPause.WaitOne(Timeout.Infinite)

                            'Check for cancel event.
                            If worker.CancellationPending Then
                                Debug.Print("IncrementalSearcher Cancellation Pending - B - " + CStr(Now))
                                Exit For
                            End If
                        End If

                        ' Subdirectories are descended only when the Recurse option or the recurse
                        ' argument is set. Otherwise a directory entry is only reported.
                        If CBool((SpiderDiskModeOptions And DiskModeOptions.Recurse) Or _
                            MyArgs.Item(ArgOpts.recurse)) Then
                            Debug.Print(")))))))))))))))))))))))) Recurse!")
                            'recursive search
                            output.AddRange(IncrementalSearch(subEntry, cutoff, worker))

                        End If

                    Else
                        'subentry is a file...
                        If IsAcceptableFile(subEntry, worker) Then
                            If SQL.wasFileScanned(subEntry) Then

                                Debug.Print("is AcceptableFile and IS in filescan: " + subEntry)
                                Dim tmpmtime As Date = IO.File.GetLastWriteTime(subEntry)
                                ' Both times are rebuilt from year through second, which drops
                                ' fractions. A write at 10:15:30.700 against a stored 10:15:30
                                ' compares equal and is not counted as changed, while 10:15:31
                                ' against 10:15:30 is.
                                Dim current_mTime As Date = New Date(tmpmtime.Year, tmpmtime.Month, tmpmtime.Day, tmpmtime.Hour, tmpmtime.Minute, tmpmtime.Second)
                                Dim tmp As Date = SQL.GetFileDateStamp(subEntry, DateMatch.modifytime, cnn)

                                Dim scanned_mtime As New Date(tmp.Year, tmp.Month, tmp.Day, tmp.Hour, tmp.Minute, tmp.Second)

                                If Date.Compare(current_mTime, scanned_mtime) > 0 Then
                                    Debug.Print("is AcceptableFile and IS in filescan AND younger than last change: " + subEntry + "/" + CStr(IO.File.GetLastWriteTime(subEntry)) + " vs. " + CStr(SQL.GetFileDateStamp(subEntry, DateMatch.modifytime, cnn)))
                                    output.Add(subEntry)
                                    changedFiles += 1
                                Else
                                    Debug.Print("is AcceptableFile and IS in filescan AND older than last change: " + subEntry + "/" + CStr(IO.File.GetLastWriteTime(subEntry)) + " vs. " + CStr(SQL.GetFileDateStamp(subEntry, DateMatch.modifytime, cnn)))
                                    Debug.Print("current_mtime vs scanned_mtime: " + CStr(current_mTime) + " vs. " + CStr(scanned_mtime))
                                End If
                            Else

                                ' For a file not marked as scanned, one that still has a row in
                                ' the scan table is left alone, and one with no row is added to
                                ' IncrNewFiles.
                                If SQL.isFileInScan(subEntry) Then
                                    Debug.Print("is AcceptableFile and infilescan, but likely not scanned: " + subEntry)
                                Else
                                    Debug.Print("is AcceptableFile and not in filescan: " + subEntry)
                                    IncrNewFiles.Add(subEntry)
                                End If
                            End If

                            ' Progress is reported for every acceptable file, whether it was
                            ' changed, new or unchanged.
                            If (worker Is Nothing) Then
                                Debug.Print("Found file " + subEntry)
                            Else
                                worker.ReportProgress(0, "Found file " + subEntry)

                                'Check to see if we're being paused.
                                threadPause.WaitOne(Timeout.Infinite)

                                'Check for cancel event.
                                If worker.CancellationPending Then
                                    Debug.Print("IncrementalSearcher Cancellation Pending - C - " + CStr(Now))
                                    Exit For
                                End If
                            End If
                        Else
                            Debug.Print("is NOT acceptable file: " + subEntry)
                        End If

                    End If
                Catch entryEx As Exception
                    Debug.Print("Incremental Search entry exception: " + subEntry + " " + entryEx.ToString)
                End Try

            Next

        Catch ex As Exception
            ' An exception outside a single entry ends this level with what it had collected so
            ' far. A caller keeps going with its remaining entries.
            Debug.Print("Incremental Search Exception: " + ex.ToString)
        End Try


        Return output
    End Function


End Module
