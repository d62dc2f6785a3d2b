' Builds CSV report rows for scanned files and their hits, writes a timestamped debug log, hashes
' files, and forwards scan results to a syslog host over UDP and to the Windows event log.
' gen_header produces the column row whose order the two craft_*_csv_entry functions reproduce,
' each adding a column only when its LogMask flag is set. notice_send and remote_send fan messages
' out to syslog, the event log and the scan-notice table. syslog_send and send_Evt_log read hit
' rows through the shared SQLite connection cnn and redact hit contexts before sending. When the
' syslog host cannot be resolved, syslog_send can pause the scan, queue the message in
' syslog_fail_buffer and start a ping timer whose handler replays the queue and resumes the scan
' once syslog_check succeeds.
Imports System.Management
Imports System.Text
Imports System.IO
Imports System.Data.SQLite
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports VB = Microsoft.VisualBasic

Module LogHandler

    ''' <summary>
    ''' Messages that failed with host-not-found while the scan was being suspended; syslog_send
    ''' enqueues them and syslogPingTimerAction replays them oldest first, removing each only after
    ''' a send returns 0.
    ''' </summary>
    Public syslog_fail_buffer As Queue = New Queue
    ''' <summary>
    ''' Incremented once per file-type message in syslog_send, across the whole run.
    ''' </summary>
    Public syslog_counter As Integer = 0
    ''' <summary>
    ''' Placed after the hostname and ",spider," in every syslog header built by syslog_check and
    ''' syslog_send, so each datagram carries whatever value it holds at send time.
    ''' </summary>
    Public scanID As String = ""
    ''' <summary>
    ''' Holds the delegate last attached to syslogPingTimer.Elapsed so startSyslogPingTimer can
    ''' detach it before attaching a new one; without this each restart would add another handler
    ''' and every tick would run several pings.
    ''' </summary>
    Private syslogPingHandler As System.Timers.ElapsedEventHandler

    ''' <summary>
    ''' Builds the CSV header row: four fixed columns, then one per set LogMask flag, in the order
    ''' craft_csv_entry and craft_hit_csv_entry append their values, so a column added or moved here
    ''' must be added or moved there too. With only attrPath and attrSize in Disk mode and a comma
    ''' delimiter the result is SCANFILE,HOST,USER,SCAN DATE,PATH,SIZE.
    ''' </summary>
    Public Function gen_header(ByVal lopts As LogMask) As String

        Dim header As String = ""

        header = header & "SCANFILE" & My.Resources.CSVDelimiter
        header = header & "HOST" & My.Resources.CSVDelimiter
        header = header & "USER" & My.Resources.CSVDelimiter
        header = header & "SCAN DATE" & My.Resources.CSVDelimiter

        If (lopts And LogMask.attrPath) Then
            ' Disk and Web are tested as independent bits; with both run modes set, both PATH and
            ' URL are added.
            If (SpiderRunMode And RunMode.Disk) Then header = header & "PATH" & My.Resources.CSVDelimiter
            If (SpiderRunMode And RunMode.Web) Then header = header & "URL" & My.Resources.CSVDelimiter
        End If

        'hit data - only add in these carriers if we're really reporting on a ssn scan
        If (lopts And LogMask.hitString) Then header = header & "HITSTRING" & My.Resources.CSVDelimiter
        ' The hit columns are filled only by craft_hit_csv_entry; craft_csv_entry writes
        ' ACTION_TAKEN alone from this group.
        If (lopts And LogMask.hitLocation) Then header = header & "HIT LOCATION" & My.Resources.CSVDelimiter
        If (lopts And LogMask.hitContext) Then header = header & "CONTEXT" & My.Resources.CSVDelimiter
        If (lopts And LogMask.hitObserved) Then header = header & "OBSERVED" & My.Resources.CSVDelimiter
        If (lopts And LogMask.hitActionTaken) Then header = header & "ACTION_TAKEN" & My.Resources.CSVDelimiter

        If (lopts And LogMask.attrHash) Then header = header & "SHA1" & My.Resources.CSVDelimiter
        If (lopts And LogMask.attrType) Then header = header & "TYPE" & My.Resources.CSVDelimiter
        If (lopts And LogMask.attrApp) Then header = header & "APPLICATION" & My.Resources.CSVDelimiter
        If (lopts And LogMask.attrSize) Then header = header & "SIZE" & My.Resources.CSVDelimiter
        If (lopts And LogMask.attrCtime) Then header = header & "CREATE TIME" & My.Resources.CSVDelimiter
        If (lopts And LogMask.attrMtime) Then header = header & "MODIFY TIME" & My.Resources.CSVDelimiter
        If (lopts And LogMask.attrAtime) Then header = header & "ACCESS TIME" & My.Resources.CSVDelimiter
        If (lopts And LogMask.attrRegex) Then header = header & "REGEX" & My.Resources.CSVDelimiter
        ' TOTAL MATCHES is left out of hit reports, matching craft_hit_csv_entry, which has no
        ' count field; craft_csv_entry writes it whenever the flag is set.
        If (lopts And LogMask.attrTotalMatches) And (SpiderReportType <> ReportType.HitReport) Then header = header & "TOTAL MATCHES" & My.Resources.CSVDelimiter
        If (lopts And LogMask.attrDriveType) Then header = header & "DRIVE TYPE" & My.Resources.CSVDelimiter

        ' Every column was added with a trailing delimiter; TrimEnd removes that last one, and any
        ' further delimiter characters at the end.
        header = header.TrimEnd(My.Resources.CSVDelimiter)
        Return header

    End Function

    ''' <summary>
    ''' Appends one line to the shared DebugWriter, prefixed with a timestamp to ten-thousandths of
    ''' a second, and flushes at once so the log is complete even if the process ends abruptly. Any
    ''' write error, including DebugWriter not having been opened yet, is swallowed and reported
    ''' only to the debugger output.
    ''' </summary>
    Public Sub WLogDebug(ByVal msg As String)

        Try
            DebugWriter.WriteLine("[" & Now.ToString("MM/dd/yyyy HH:mm:ss.ffff") & "]: " & msg)
            DebugWriter.Flush()
        Catch ex As Exception
            Debug.Print("Unable to write to debug file")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the file's SHA-1 as 40 uppercase hex characters, two per byte through X2. On any
    ''' failure, such as a missing or locked file, it logs the exception and returns the literal
    ''' "SHA1", the same placeholder craft_csv_entry writes for files on other hosts.
    ''' </summary>
    Public Function FileSHA1(ByVal pPath As String) As String
        Dim sha1tmp As String = ""

        Dim sha1Provider As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider

        Try
            ' The Using block closes the stream before the hash is read from the provider, even
            ' when ComputeHash throws.
            Using fs As New FileStream(pPath, FileMode.Open, System.IO.FileAccess.Read)
                sha1Provider.ComputeHash(fs)
            End Using
            Dim hash() As Byte = sha1Provider.Hash
            Dim strTemp As New StringBuilder
            Dim MyByte As Byte
            For Each MyByte In hash
                strTemp.Append(String.Format("{0:X2}", MyByte))
            Next

            sha1tmp = strTemp.ToString.Replace(" ", String.Empty)

        Catch ex As Exception
            Debug.WriteLine("SHA1 exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then WLogDebug("SHA1 Exception: " & ex.ToString)
            sha1tmp = "SHA1"
        End Try

        Return sha1tmp
    End Function

    ''' <summary>
    ''' Returns the file's MD5 as 32 uppercase hex characters. If the first read fails it retries up
    ''' to 20 times, sleeping 500 ms before each attempt, so a file held open elsewhere gets about
    ''' 10 seconds to become readable; if every retry fails it logs the first exception and returns
    ''' the literal "MD5".
    ''' </summary>
    Public Function FileMD5(ByVal pPath As String) As String
        Dim md5tmp As String = ""

        Dim md5Provider As MD5CryptoServiceProvider = New MD5CryptoServiceProvider

        Try
            Dim fs As New FileStream(pPath, FileMode.Open, System.IO.FileAccess.Read)
            md5Provider.ComputeHash(fs)
            fs.Close()
            Dim hash() As Byte = md5Provider.Hash
            Dim strTemp As New StringBuilder
            Dim MyByte As Byte
            For Each MyByte In hash
                strTemp.Append(String.Format("{0:X2}", MyByte))
            Next

            md5tmp = strTemp.ToString.Replace(" ", String.Empty)

        Catch ex As Exception
            ' tryComputeHash stays True while retries keep failing; i counts attempts from 1 to
            ' 20.
            Dim tryComputeHash As Boolean = True
            Dim i As Integer = 1

            While tryComputeHash And i <= 20
                System.Threading.Thread.Sleep(500)

                Try
                    Dim objfs As New FileStream(pPath, FileMode.Open, System.IO.FileAccess.Read)
                    md5Provider.ComputeHash(objfs)
                    objfs.Close()
                    Dim hash() As Byte = md5Provider.Hash
                    Dim strTemp As New StringBuilder
                    Dim MyByte As Byte
                    For Each MyByte In hash
                        strTemp.Append(String.Format("{0:X2}", MyByte))
                    Next

                    md5tmp = strTemp.ToString.Replace(" ", String.Empty)

                    ' A successful retry ends the loop; the debug line records which attempt
                    ' succeeded.
                    tryComputeHash = False
                    Debug.Print("MD5 STALL LOOP ITERATION: " & i)
                Catch ex2 As Exception
                    tryComputeHash = True
                    i += 1
                End Try

            End While

            ' Reached only when all 20 retries threw; the exception logged is the original one,
            ' not the last retry's.
            If tryComputeHash Then
                Debug.WriteLine("MD5 exception: " & ex.ToString)
                If MyArgs(ArgOpts.debug) Then WLogDebug("MD5 Exception: " & ex.ToString)
                md5tmp = "MD5"
            End If

        End Try

        Return md5tmp

    End Function

    ''' <summary>
    ''' Builds one CSV data row for a file: four fixed fields, then optional fields in the order
    ''' gen_header uses for the same LogMask flags. Values are collected in logvalues, with index
    ''' pointing at the next free slot, so the array's 65 slots bound how many columns one row can
    ''' hold. con is used only to look up stored timestamps.
    ''' </summary>
    Public Function craft_csv_entry(ByVal pPath As String, ByVal hit As String, ByVal host As String, _
                               ByVal user As String, ByVal scandate As String, _
                               ByVal count As Integer, ByVal opts As LogMask, ByRef con As SQLiteConnection, _
                               ByVal statefilename As String, ByVal actiontaken As String) As String
        Dim current_csv_record As String = ""

        Dim mySHA1 As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider

        Dim extension As String
        Dim _type_ As String

        Dim date_dt As DateTime
        Dim logvalues(64) As String
        Dim index As Integer = 0

        Dim fAttr As IO.FileAttributes
        Dim numentries As Integer = 0
        Dim myBuilder As New StringBuilder
        Dim resultarray As ArrayList = New ArrayList


        ' Local machine name, compared with host below to decide whether the file can be hashed
        ' here.
        Dim myhost As String = System.Net.Dns.GetHostName.ToString
        Dim stateFile = statefilename

        Debug.WriteLine("inside CSV log")

        ' The state file currently in use is shown as [Current Scan] rather than by name; the
        ' value is wrapped in double quotes in either case.
        If statefilename = SQL.GetStateInUse Then
            stateFile = "[Current Scan]"
        End If

        logvalues(index) = """" & stateFile & """" : index += 1
        logvalues(index) = host : index += 1
        logvalues(index) = user : index += 1
        logvalues(index) = scandate : index += 1

        current_csv_record = "" 'reset this sucka!

        If (opts And LogMask.attrPath) Then
            ' CSVClean prepares the path for a CSV field before it is stored.
            logvalues(index) = StringDohicky.CSVClean(pPath) : index += 1

            Try
                'This may not be the right place for this, but we shall see...
                Debug.WriteLine("Adding log entry: " & "(" & pPath & ")" & "  (" & hit & ")")

            Catch ex As Exception

            End Try

        End If

        '*******************************************************************************************

        If (opts And LogMask.hitActionTaken) Then
            logvalues(index) = actiontaken : index += 1
        End If

        If (opts And LogMask.attrHash) Then
            Dim shaval As String = ""
            ' Only files on this machine are hashed now; for any other host the placeholder "SHA1"
            ' is written.
            If host = myhost Then
                shaval = FileSHA1(pPath)
            Else 'just leave it SHA1 until later
                shaval = "SHA1"
            End If
            logvalues(index) = shaval : index += 1
        End If

        If (opts And LogMask.attrType) Then
            ' Builds a space-separated list of the set attribute names, so a hidden read-only
            ' archive file gives "Archive Hidden ReadOnly " with a trailing space; if the
            ' attributes cannot be read, "Unavailable " is written. current_csv_record serves as
            ' scratch space here, which is why it was reset to empty above.
            Try

                '********* 04-23-2011
                fAttr = IO.File.GetAttributes(pPath)
                Debug.WriteLine("fAttr: " & fAttr.ToString)
                If (fAttr And IO.FileAttributes.Archive) <> 0 Then
                    current_csv_record = current_csv_record + "Archive "
                End If
                If (fAttr And IO.FileAttributes.Compressed) <> 0 Then
                    current_csv_record = current_csv_record + "Compressed "
                End If
                If (fAttr And IO.FileAttributes.Device) <> 0 Then
                    current_csv_record = current_csv_record + "Device "
                End If
                If (fAttr And IO.FileAttributes.Directory) <> 0 Then
                    current_csv_record = current_csv_record + "Directory "
                End If
                If (fAttr And IO.FileAttributes.Encrypted) <> 0 Then
                    current_csv_record = current_csv_record + "Encrypted "
                End If
                If (fAttr And IO.FileAttributes.Hidden) <> 0 Then
                    current_csv_record = current_csv_record + "Hidden "
                End If
                If (fAttr And IO.FileAttributes.Normal) <> 0 Then
                    current_csv_record = current_csv_record + "Normal "
                End If
                If (fAttr And IO.FileAttributes.NotContentIndexed) <> 0 Then
                    current_csv_record = current_csv_record + "NotContentIndexed "
                End If
                If (fAttr And IO.FileAttributes.Offline) <> 0 Then
                    current_csv_record = current_csv_record + "Offline "
                End If
                If (fAttr And IO.FileAttributes.ReadOnly) <> 0 Then
                    current_csv_record = current_csv_record + "ReadOnly "
                End If
                If (fAttr And IO.FileAttributes.ReparsePoint) <> 0 Then
                    current_csv_record = current_csv_record + "ReparsePoint "
                End If
                If (fAttr And IO.FileAttributes.SparseFile) <> 0 Then
                    current_csv_record = current_csv_record + "Sparse "
                End If
                If (fAttr And IO.FileAttributes.System) <> 0 Then
                    current_csv_record = current_csv_record + "System "
                End If
                If (fAttr And IO.FileAttributes.Temporary) <> 0 Then
                    current_csv_record = current_csv_record + "Temporary "
                End If
                '********* End 04-23-2011
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Get file attribute exception on: " & pPath & " : " & ex.ToString)
                current_csv_record = current_csv_record + "Unavailable "
            End Try
            logvalues(index) = current_csv_record : index += 1
        End If

        If (opts And LogMask.attrApp) Then
            ' GetExtension returns the extension with its dot and TrimStart drops the dot, so
            ' "report.docx" gives "docx". A name without an extension makes the field
            ' "unavailable" in lowercase, while an empty result from Get_type becomes
            ' "Unavailable".
            extension = System.IO.Path.GetExtension(pPath).TrimStart("."c)
            If extension = String.Empty Then
                _type_ = "unavailable"
            Else
                _type_ = Get_type(extension)
            End If

            Debug.WriteLine("assoc: " & _type_)
            If _type_ = String.Empty Then
                logvalues(index) = "Unavailable" : index += 1
            Else
                logvalues(index) = _type_ : index += 1
            End If
        End If

        '********* 04-23-2011
        If (opts And LogMask.attrSize) Then
            Dim fileLength As Long = 0
            Try
                ' FileLen throws for a missing or unreadable file; fileLength then stays 0 and
                ' GetSaneSize formats zero.
                fileLength = FileLen(pPath)
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Exception getting file size on: " & pPath & " : " & ex.ToString)
            End Try
            logvalues(index) = GetSaneSize(fileLength) : index += 1
        End If

        ' A file still on disk is read directly, otherwise the timestamp comes from the database
        ' through con. If both fail, date_dt keeps its previous value: DateTime's default in year
        ' 1 for the first date column, or whatever an earlier date column loaded.
        If (opts And LogMask.attrCtime) Then
            Try
                If IO.File.Exists(pPath) Then
                    date_dt = IO.File.GetCreationTime(pPath)
                Else
                    date_dt = SQL.GetFileDateStamp(pPath, DateMatch.createtime, con)
                End If
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Exception getting file ctime: " & ex.ToString)
            End Try
            logvalues(index) = Format(date_dt, "yyyy-MM-dd HH:mm:ss") : index += 1
        End If
        If (opts And LogMask.attrMtime) Then
            Try
                If IO.File.Exists(pPath) Then
                    date_dt = IO.File.GetLastWriteTime(pPath)
                Else
                    date_dt = SQL.GetFileDateStamp(pPath, DateMatch.modifytime, con)
                End If
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Exception getting file mtime: " & ex.ToString)
            End Try
            logvalues(index) = Format(date_dt, "yyyy-MM-dd HH:mm:ss") : index += 1
        End If
        If (opts And LogMask.attrAtime) Then
            ' Access time always comes from the database, even when the file exists on disk.
            date_dt = SQL.GetFileDateStamp(pPath, DateMatch.accesstime, con)
            Debug.WriteLine("DATE: " & date_dt.ToString)
            logvalues(index) = Format(date_dt, "yyyy-MM-dd HH:mm:ss") : index += 1
        End If

        If (opts And LogMask.attrRegex) Then
            logvalues(index) = hit : index += 1
        End If


        If opts And LogMask.attrTotalMatches Then
            logvalues(index) = count.ToString : index += 1
        End If

        ' Added drive type attribute
        If (opts And LogMask.attrDriveType) Then
            Try
                ' Splitting on the volume separator keeps the text before the first colon, so
                ' "C:\data\a.txt" yields the key "C:" for the Win32_LogicalDisk WMI lookup.
                ' DriveType is written as its number; any failed lookup writes "unknown".
                Dim volname As String() = pPath.Split(System.IO.Path.VolumeSeparatorChar)
                Dim driveLetter As String = volname(0) & System.IO.Path.VolumeSeparatorChar
                Dim driveObject As New ManagementObject("win32_logicaldisk.deviceid=""" & driveLetter & """")
                driveObject.Get()

                Dim driveTypeValue As UInt32 = CUInt(driveObject("DriveType"))
                logvalues(index) = driveTypeValue.ToString
            Catch y As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Error getting drive type: " & y.ToString)
                logvalues(index) = "unknown"
            End Try
            ' index advances in both branches, so the column is always present and later fields
            ' stay aligned with the header.
            index += 1
        End If

        myBuilder.Length = 0
        ' The loop runs through index, one past the last filled slot, which is empty; the row
        ' therefore ends with two delimiters that ToString(0, Length - 2) removes. With values a
        ' and b and a comma delimiter the builder holds "a,b,," and the result is "a,b"; this
        ' relies on the delimiter being one character.
        For numentries = 0 To index
            myBuilder.Append(logvalues(numentries))
            myBuilder.Append(My.Resources.CSVDelimiter)
        Next

        current_csv_record = myBuilder.ToString(0, myBuilder.Length - 2)

        ' Embedded CR or LF characters, for example from a path, are deleted so each record stays
        ' on one line.
        If current_csv_record.Contains(Chr(&HA)) Or current_csv_record.Contains(Chr(&HD)) Then
            current_csv_record = current_csv_record.Replace(Chr(&HA), "")
            current_csv_record = current_csv_record.Replace(Chr(&HD), "")
        End If

        Return current_csv_record

    End Function

    ''' <summary>
    ''' Builds one CSV row for a single hit, with the same fixed fields and file attributes as
    ''' craft_csv_entry plus the hit string, location, context and observed values, in gen_header's
    ''' order. The REGEX field carries hitType rather than hit, and no total-matches field is
    ''' written, which is why gen_header drops that column for hit reports.
    ''' </summary>
    Public Function craft_hit_csv_entry(ByVal pPath As String, ByVal hit As String, ByVal hit_location As String, ByVal context As String, ByVal observed As String, ByVal hitType As String, ByVal host As String, _
                                   ByVal user As String, ByVal scandate As String, _
                                   ByVal count As Integer, ByVal opts As LogMask, ByRef con As SQLiteConnection, _
                                   ByVal statefilename As String, ByVal actiontaken As String) As String



        Dim current_csv_record As String = ""

        Dim mySHA1 As SHA1CryptoServiceProvider = New SHA1CryptoServiceProvider

        Dim extension As String
        Dim _type_ As String

        Dim date_dt As DateTime
        Dim logvalues(64) As String
        Dim index As Integer = 0

        Dim fAttr As IO.FileAttributes
        Dim numentries As Integer = 0
        Dim myBuilder As New StringBuilder
        Dim resultarray As ArrayList = New ArrayList


        Dim myhost As String = System.Net.Dns.GetHostName.ToString
        Dim stateFile = statefilename

        Debug.WriteLine("inside CSV log")

        If statefilename = SQL.GetStateInUse Then
            stateFile = "[Current Scan]"
        End If

        logvalues(index) = """" & stateFile & """" : index += 1
        logvalues(index) = host : index += 1
        logvalues(index) = user : index += 1
        logvalues(index) = scandate : index += 1

        current_csv_record = "" 'reset this sucka!

        If (opts And LogMask.attrPath) Then
            ' The index increment follows the debug output here, but the path still occupies
            ' exactly one slot.
            logvalues(index) = StringDohicky.CSVClean(pPath)

            Try
                'This may not be the right place for this, but we shall see...
                Debug.WriteLine("Adding log entry: " & "(" & pPath & ")" & "  (" & hitType & ")")

            Catch ex As Exception

            End Try
            index += 1
        End If

        '*******************************************************************************************

        If (opts And LogMask.hitString) Then
            logvalues(index) = hit : index += 1
        End If

        If (opts And LogMask.hitLocation) Then
            logvalues(index) = hit_location : index += 1
        End If

        If (opts And LogMask.hitContext) Then
            logvalues(index) = context : index += 1
        End If

        If (opts And LogMask.hitObserved) Then
            logvalues(index) = observed : index += 1
        End If

        If (opts And LogMask.hitActionTaken) Then
            logvalues(index) = actiontaken : index += 1
        End If


        If (opts And LogMask.attrHash) Then
            Dim shaval As String = ""
            ' Same local-host rule as craft_csv_entry: files on other hosts get the "SHA1"
            ' placeholder.
            If host = myhost Then
                shaval = FileSHA1(pPath)
            Else 'just leave it SHA1 until later
                shaval = "SHA1"
            End If
            logvalues(index) = shaval : index += 1
        End If

        ' Attribute names are collected the same way as in craft_csv_entry, into the reset
        ' current_csv_record.
        If (opts And LogMask.attrType) Then
            Try
                '********* 04-23-2011
                fAttr = IO.File.GetAttributes(pPath)
                Debug.WriteLine("fAttr: " & fAttr.ToString)
                If (fAttr And IO.FileAttributes.Archive) <> 0 Then
                    current_csv_record = current_csv_record + "Archive "
                End If
                If (fAttr And IO.FileAttributes.Compressed) <> 0 Then
                    current_csv_record = current_csv_record + "Compressed "
                End If
                If (fAttr And IO.FileAttributes.Device) <> 0 Then
                    current_csv_record = current_csv_record + "Device "
                End If
                If (fAttr And IO.FileAttributes.Directory) <> 0 Then
                    current_csv_record = current_csv_record + "Directory "
                End If
                If (fAttr And IO.FileAttributes.Encrypted) <> 0 Then
                    current_csv_record = current_csv_record + "Encrypted "
                End If
                If (fAttr And IO.FileAttributes.Hidden) <> 0 Then
                    current_csv_record = current_csv_record + "Hidden "
                End If
                If (fAttr And IO.FileAttributes.Normal) <> 0 Then
                    current_csv_record = current_csv_record + "Normal "
                End If
                If (fAttr And IO.FileAttributes.NotContentIndexed) <> 0 Then
                    current_csv_record = current_csv_record + "NotContentIndexed "
                End If
                If (fAttr And IO.FileAttributes.Offline) <> 0 Then
                    current_csv_record = current_csv_record + "Offline "
                End If
                If (fAttr And IO.FileAttributes.ReadOnly) <> 0 Then
                    current_csv_record = current_csv_record + "ReadOnly "
                End If
                If (fAttr And IO.FileAttributes.ReparsePoint) <> 0 Then
                    current_csv_record = current_csv_record + "ReparsePoint "
                End If
                If (fAttr And IO.FileAttributes.SparseFile) <> 0 Then
                    current_csv_record = current_csv_record + "Sparse "
                End If
                If (fAttr And IO.FileAttributes.System) <> 0 Then
                    current_csv_record = current_csv_record + "System "
                End If
                If (fAttr And IO.FileAttributes.Temporary) <> 0 Then
                    current_csv_record = current_csv_record + "Temporary "
                End If
                '********* End 04-23-2011
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Get file attribute exception on: " & pPath & " : " & ex.ToString)
                current_csv_record = current_csv_record + "Unavailable "
            End Try
            logvalues(index) = current_csv_record : index += 1
        End If

        If (opts And LogMask.attrApp) Then
            extension = System.IO.Path.GetExtension(pPath).TrimStart("."c)
            If extension = String.Empty Then
                _type_ = "unavailable"
            Else
                _type_ = Get_type(extension)
            End If

            Debug.WriteLine("assoc: " & _type_)
            If _type_ = String.Empty Then
                logvalues(index) = "Unavailable" : index += 1
            Else
                logvalues(index) = _type_ : index += 1
            End If
        End If

        '********* 04-23-2011
        If (opts And LogMask.attrSize) Then
            Dim fileLength As Long = 0
            Try
                fileLength = FileLen(pPath)
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Exception getting file size on: " & pPath & " : " & ex.ToString)
            End Try
            logvalues(index) = GetSaneSize(fileLength) : index += 1
        End If

        ' Timestamps fall back to the database when the file no longer exists; a failed lookup
        ' leaves date_dt at its earlier value.
        If (opts And LogMask.attrCtime) Then
            Try
                If IO.File.Exists(pPath) Then
                    date_dt = IO.File.GetCreationTime(pPath)
                Else
                    date_dt = SQL.GetFileDateStamp(pPath, DateMatch.createtime, con)
                End If
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Exception getting file ctime: " & ex.ToString)
            End Try
            logvalues(index) = Format(date_dt, "yyyy-MM-dd HH:mm:ss") : index += 1
        End If
        If (opts And LogMask.attrMtime) Then
            Try
                If IO.File.Exists(pPath) Then
                    date_dt = IO.File.GetLastWriteTime(pPath)
                Else
                    date_dt = SQL.GetFileDateStamp(pPath, DateMatch.modifytime, con)
                End If
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Exception getting file mtime: " & ex.ToString)
            End Try
            logvalues(index) = Format(date_dt, "yyyy-MM-dd HH:mm:ss") : index += 1
        End If
        If (opts And LogMask.attrAtime) Then
            date_dt = SQL.GetFileDateStamp(pPath, DateMatch.accesstime, con)
            Debug.WriteLine("DATE: " & date_dt.ToString)
            logvalues(index) = Format(date_dt, "yyyy-MM-dd HH:mm:ss") : index += 1
        End If

        If (opts And LogMask.attrRegex) Then
            ' hitType, not hit, fills the REGEX column for hit rows.
            logvalues(index) = hitType : index += 1
        End If


        ' Added drive type attribute
        If (opts And LogMask.attrDriveType) Then
            Try
                Dim volname As String() = pPath.Split(System.IO.Path.VolumeSeparatorChar)
                Dim driveLetter As String = volname(0) & System.IO.Path.VolumeSeparatorChar
                Dim driveObject As New ManagementObject("win32_logicaldisk.deviceid=""" & driveLetter & """")
                driveObject.Get()

                Dim driveTypeValue As UInt32 = CUInt(driveObject("DriveType"))
                logvalues(index) = driveTypeValue.ToString
            Catch y As Exception
                If MyArgs(ArgOpts.debug) Then WLogDebug("Error getting drive type: " & y.ToString)
                logvalues(index) = "unknown"
            End Try
            index += 1
        End If

        myBuilder.Length = 0
        ' Same trimming as in craft_csv_entry: the empty slot at index plus the final delimiter
        ' account for the two removed characters.
        For numentries = 0 To index
            myBuilder.Append(logvalues(numentries))
            myBuilder.Append(My.Resources.CSVDelimiter)
        Next

        current_csv_record = myBuilder.ToString(0, myBuilder.Length - 2)

        If current_csv_record.Contains(Chr(&HA)) Or current_csv_record.Contains(Chr(&HD)) Then
            current_csv_record = current_csv_record.Replace(Chr(&HA), "")
            current_csv_record = current_csv_record.Replace(Chr(&HD), "")
        End If

        Return current_csv_record

    End Function


#Region "syslog addendum"
    ''' <summary>
    ''' Records a notice: sends it to syslog when syslog logging is on and skipRemoteSend is False,
    ''' then always stores it through SQL.AddScanNotice. A system message with no filename is stored
    ''' under "[SCAN/SYSTEM/META NOTICE]"; the syslog send happens before that substitution and gets
    ''' the original filename.
    ''' </summary>
    Public Sub notice_send(ByVal msgType As MessageType, ByVal filename As String, Optional ByVal message As String = "", Optional ByVal skipRemoteSend As Boolean = False, Optional ByVal worker As System.ComponentModel.BackgroundWorker = Nothing)

        If SpiderLogOptions And LogOptions.LogSyslog And Not skipRemoteSend Then
            syslog_send(msgType, filename, message, worker)
        End If

        sDebugPrint("notice_send: " & filename & " -> " & message)

        If msgType = MessageType.system And (filename Is Nothing Or filename = String.Empty) Then
            filename = "[SCAN/SYSTEM/META NOTICE]"
        End If

        SQL.AddScanNotice(filename, message)

    End Sub

    ''' <summary>
    ''' Forwards an event to syslog and/or the Windows event log according to SpiderLogOptions,
    ''' without touching the notice table. The event log receives pFile when it is set, otherwise
    ''' ex_Message; send_Evt_log expands an existing file path into a full hit report.
    ''' </summary>
    Public Sub remote_send(ByVal messType As MessageType, ByVal pFile As String, ByVal ex_Message As String, Optional ByVal worker As System.ComponentModel.BackgroundWorker = Nothing)

        If SpiderLogOptions And LogOptions.LogSyslog Then
            syslog_send(messType, pFile, ex_Message, worker)
        End If

        If SpiderLogOptions And LogOptions.LogEvt Then
            If String.IsNullOrEmpty(pFile) Or pFile = "" Then
                send_Evt_log(ex_Message)
            Else
                send_Evt_log(pFile)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Probes the syslog host by sending one SYSTEM datagram to UDP port 514 on Loghost and returns
    ''' False on any exception, including a host name that cannot be resolved. UDP has no
    ''' acknowledgement, so True means only that the datagram was sent, not that a collector
    ''' received it.
    ''' </summary>
    Public Function syslog_check() As Boolean

        sDebugPrint("syslog_check -> Begin...")

        Dim pingResult As Boolean = True
        Dim pingSyslog As New UdpClient

        Dim goodping As Integer
        Dim sendbuf() As Byte

        'Error Severity Warning Severity Informational Severity Debug Severity
        'Level 3 Level 4 Level 5 Level 7
        Dim sev As Integer = 6 'Ok, at this time I am defaulting the warning level to 6 until I better understand the Severity vs. Facility vs. Priority...
        Dim fac As Integer = 5 'Octal 40 ORed with 5 = Local0 (16) * 8 (SHL 3) = 128 + sev = value we seek (RFC3164)
        Dim syslog_port As Integer = 514
        Dim syslog_header As String = ""
        ' Facility must be "local" followed by a number; Convert.ToInt32 throws on anything else,
        ' and since this runs before the Try the exception reaches the caller.
        Dim fac_int As Integer = Convert.ToInt32(Facility.Replace("local", ""))
        ' For facility localN the priority is (N + 16) * 8 + 5, so local0 gives 133 and local3
        ' gives 157; the header then reads "<133>,hostname,spider,scanID," with the hostname in
        ' lowercase.
        Dim pri As Integer = (fac_int + 16) * 8 + fac
        Dim hostname As String
        syslog_header = "<" + pri.ToString + ">"
        hostname = System.Net.Dns.GetHostName.ToLower
        syslog_header = syslog_header & "," & hostname.ToString & ",spider," & scanID & ","

        Try
            Dim message_data As String = ""
            message_data = syslog_header & "SYSTEM,checking syslog availability"

            ' Connect on a UdpClient only sets the default remote endpoint, resolving the host
            ' name; a name that cannot be resolved throws a SocketException here.
            pingSyslog.Connect(Loghost, syslog_port)
            sendbuf = StrToByteArray(message_data)
            goodping = pingSyslog.Send(sendbuf, sendbuf.Length)

            pingSyslog.Close()

        Catch ex As SocketException
            sDebugPrint("syslog_check -> SocketException -> ErrorCode: " & ex.ErrorCode)
            Return False
        Catch ex As Exception
            sDebugPrint("syslog_check -> SocketException -> General Exception: " & ex.ToString)
            Return False
        Finally
            ' Closing again in Finally covers the exception paths; a second Close after the
            ' success path has no further effect.
            pingSyslog.Close()
        End Try

        Return pingResult

    End Function

    ''' <summary>
    ''' A copy of one syslog_send call's arguments, queued in syslog_fail_buffer so the same message
    ''' can be sent again once the syslog host returns. The second constructor copies an existing
    ''' value; syslogPingTimerAction uses it on the object returned by Peek.
    ''' </summary>
    Public Structure syslog_message_struct
        Public msgType As MessageType
        Public filename As String
        Public message As String

        Sub New(ByVal msg_type As MessageType, ByVal f_name As String, Optional ByVal s_msg As String = "")
            msgType = msg_type
            filename = f_name
            message = s_msg
        End Sub

        Sub New(ByVal old_struct As syslog_message_struct)
            msgType = old_struct.msgType
            filename = old_struct.filename
            message = old_struct.message
        End Sub

    End Structure

    ''' <summary>
    ''' Sends one logical message as one or more comma-separated UDP datagrams, each prefixed with
    ''' the same header as syslog_check. Returns 0 on success, the socket error code on a
    ''' SocketException and -1 on any other exception; syslogPingTimerAction treats only 0 as sent.
    ''' skipErrReport turns off the host-not-found handling, so a replayed message that fails does
    ''' not pause the scan again.
    ''' </summary>
    Public Function syslog_send(ByVal msgType As MessageType, ByVal filename As String, Optional ByVal message As String = "", _
                                Optional ByVal worker As System.ComponentModel.BackgroundWorker = Nothing, _
                                Optional ByVal skipErrReport As Boolean = False) As Integer

        Dim sendB As New UdpClient
        Dim sendbuf() As Byte = New Byte() {}
        Dim goodmessage As Integer

        'Error Severity Warning Severity Informational Severity Debug Severity
        'Level 3 Level 4 Level 5 Level 7
        Dim sev As Integer = 6 'Ok, at this time I am defaulting the warning level to 6 until I better understand the Severity vs. Facility vs. Priority...
        Dim fac As Integer = 5 'Octal 40 ORed with 5 = Local0 (16) * 8 (SHL 3) = 128 + sev = value we seek (RFC3164)
        Dim syslog_port As Integer = 514
        Dim syslog_header As String = ""
        Dim fac_int As Integer = Convert.ToInt32(Facility.Replace("local", ""))
        Dim pri As Integer = (fac_int + 16) * 8 + fac
        Dim hostname As String
        syslog_header = "<" & pri.ToString & ">"
        hostname = System.Net.Dns.GetHostName.ToLower
        syslog_header = syslog_header & "," & hostname.ToString & ",spider," & scanID & ","

        Try

            ' A file message becomes several datagrams sharing the tag FILEID:<row id>: filename,
            ' optional hash, file size and scan length, then for each hit its match types,
            ' location and redacted context.
            If msgType = MessageType.file Then

                syslog_counter += 1

                Dim message_data As String = ""
                Dim syslog_file_rowID As String = getFileRowID(filename.ToString)

                message_data = syslog_header & "FILEID:" & syslog_file_rowID & ",filename,""" & filename.ToString & """"
                ' Connect is repeated before every send; for UDP it only resets the default
                ' endpoint to the same host and port.
                sendB.Connect(Loghost, syslog_port)
                sendbuf = StrToByteArray(message_data)
                goodmessage = sendB.Send(sendbuf, sendbuf.Length)


                If SpiderReportHashes Then
                    message_data = syslog_header & "FILEID:" & syslog_file_rowID & ",hash," & SQL.grabFileHash(filename.ToString)
                    sendB.Connect(Loghost, syslog_port)
                    sendbuf = StrToByteArray(message_data)
                    goodmessage = sendB.Send(sendbuf, sendbuf.Length)
                End If


                message_data = syslog_header & "FILEID:" & syslog_file_rowID & ",filesize," & getFileSize(filename.ToString)
                sendB.Connect(Loghost, syslog_port)
                sendbuf = StrToByteArray(message_data)
                goodmessage = sendB.Send(sendbuf, sendbuf.Length)

                message_data = syslog_header & "FILEID:" & syslog_file_rowID & ",scanlength," & getFileScanLength(filename.ToString)
                sendB.Connect(Loghost, syslog_port)
                sendbuf = StrToByteArray(message_data)
                goodmessage = sendB.Send(sendbuf, sendbuf.Length)

                Dim extractcmd = cnn.CreateCommand
                ' Reads every hit row stored for this path; the four lists built below stay in
                ' step, so position n in each refers to the same row.
                extractcmd.CommandText = "SELECT rowid, cue, hitstring, context from hits where path=@PATH "
                extractcmd.Parameters.AddWithValue("PATH", filename)
                Dim sqlr As SQLiteDataReader = extractcmd.ExecuteReader(CommandBehavior.Default)
                Dim tmp_cue As String = ""
                Dim tmp_hit As String = ""
                Dim tmp_context As String = ""
                Dim num_hits As Integer = 0
                Dim hitstring As New ArrayList
                Dim hitloc As New ArrayList
                Dim finalhitstring As New ArrayList
                Dim rowid As New ArrayList
                Dim rID As Long = 0
                Do While sqlr.Read
                    rID = CType(sqlr(0), Long)
                    tmp_hit = CType(sqlr(2), String)
                    hitstring.Add(tmp_hit)
                    rowid.Add(rID)
                    ' A missing or empty cue or context is sent as "-"; CRLF and tab become " | "
                    ' so each value stays on one line inside its quoted field.
                    If sqlr(1) Is Nothing Or sqlr(1) = "" Then 'This is for the fuzzy match "cue". Nice.
                        tmp_cue = "-"
                    Else
                        tmp_cue = CType(sqlr(1), String)
                    End If
                    tmp_cue = Replace(tmp_cue.ToString, vbCrLf, " | ")
                    tmp_cue = Replace(tmp_cue.ToString, vbTab, " | ")
                    hitloc.Add(tmp_cue)
                    If sqlr(3) Is Nothing Or sqlr(3) = "" Then
                        tmp_context = "-"
                    Else
                        tmp_context = CType(sqlr(3), String)
                    End If
                    tmp_context = Replace(tmp_context.ToString, vbCrLf, " | ")
                    tmp_context = Replace(tmp_context.ToString, vbTab, " | ")
                    finalhitstring.Add(tmp_context)


                Loop
                extractcmd.Dispose()
                sqlr.Close()

                Dim gethitid As SQLiteCommand = cnn.CreateCommand
                gethitid.CommandText = "SELECT Min(rowid) FROM hits WHERE hitstring=@HITSTRING"
                num_hits = 0

                ' Hits are numbered hit0, hit1 and so on in the order the query returned them.
                Do While num_hits <= hitstring.Count - 1

                    Dim matches_list As ArrayList = getHitMatches(rowid(num_hits))

                    For Each hitmatch As String In matches_list
                        message_data = syslog_header & "FILEID:" & syslog_file_rowID & ",hit" & num_hits & ",matchtype," & hitmatch
                        sendB.Connect(Loghost, syslog_port)
                        sendbuf = StrToByteArray(message_data)
                        goodmessage = sendB.Send(sendbuf, sendbuf.Length)
                    Next

                    Dim tmpcounter As Integer = 0
                    ' Rewrites the context of hit num_hits: each occurrence of its own hit string
                    ' becomes <<?HITSTRID:id?>>, where id is the smallest rowid of any hit with
                    ' that string, and every other hit string of the file is replaced by the
                    ' alternate redaction character repeated to its length. For "A1" at rows 7 and
                    ' 9 and "B2" at row 8, row 9's context "x A1 B2" becomes "x <<?HITSTRID:7?>> "
                    ' plus two redaction characters.
                    Do While tmpcounter <= hitstring.Count - 1
                        If hitstring(num_hits) = hitstring(tmpcounter) Then
                            gethitid.Parameters.AddWithValue("HITSTRING", hitstring(tmpcounter))
                            Dim getid As String = CType(gethitid.ExecuteScalar, String)
                            gethitid.Parameters.Clear()
                            finalhitstring(num_hits) = Replace(finalhitstring(num_hits).ToString, hitstring(tmpcounter).ToString, "<<?HITSTRID:" & getid & "?>>")
                        Else
                            finalhitstring(num_hits) = Replace(finalhitstring(num_hits).ToString, hitstring(tmpcounter).ToString, Redact(hitstring(tmpcounter).ToString, True))
                        End If
                        tmpcounter += 1
                    Loop

                    message_data = syslog_header & "FILEID:" & syslog_file_rowID & ",hit" & num_hits & ",loc,""" & hitloc(num_hits) & """"
                    sendB.Connect(Loghost, syslog_port)
                    sendbuf = StrToByteArray(message_data)
                    goodmessage = sendB.Send(sendbuf, sendbuf.Length)
                    message_data = syslog_header & "FILEID:" & syslog_file_rowID & ",hit" & num_hits & ",context,""" & finalhitstring(num_hits) & """"
                    sendB.Connect(Loghost, syslog_port)
                    sendbuf = StrToByteArray(message_data)
                    goodmessage = sendB.Send(sendbuf, sendbuf.Length)

                    num_hits += 1
                Loop
                gethitid.Dispose()
                sendB.Close()

            ElseIf msgType = MessageType.notice Then

                ' Notices are sent only when SpiderReportNotices is set; the socket is closed
                ' either way.
                If SpiderReportNotices Then

                    Dim myMessage As String = ""
                    Dim syslog_file_rowID As String = getFileRowID(filename.ToString)

                    myMessage = syslog_header & "FILEID:" & syslog_file_rowID & ",notice,""" & filename.ToString & """," & message.ToString
                    sendB.Connect(Loghost, syslog_port)
                    sendbuf = StrToByteArray(myMessage)
                    goodmessage = sendB.Send(sendbuf, sendbuf.Length)

                    sendB.Close()

                Else
                    sendB.Close()
                End If

            ElseIf msgType = MessageType.system Then

                Dim myMessage As String = ""
                myMessage = syslog_header & "SYSTEM," & message.ToString
                sendB.Connect(Loghost, syslog_port)
                sendbuf = StrToByteArray(myMessage)
                goodmessage = sendB.Send(sendbuf, sendbuf.Length)

                sendB.Close()

            Else

                ' Any other message type is sent as the bare header followed by message, with no
                ' type tag.
                syslog_header = syslog_header & message.ToString
                sendB.Connect(Loghost, syslog_port)
                sendbuf = StrToByteArray(syslog_header)
                goodmessage = sendB.Send(sendbuf, sendbuf.Length)
                sendB.Close()
            End If
        Catch ex As SocketException

            sDebugPrint("syslog_send -> SocketException -> ErrorCode: " & ex.ErrorCode)

            ' 11001 is the Winsock host-not-found code; only that error, and only when
            ' skipErrReport is False, triggers the pause or stop handling. Every other socket
            ' error just returns its code.
            If ((ex.ErrorCode = 11001) And (Not skipErrReport)) Then

                If (onSyslogSignalLoss = onSignalLoss.suspendScan) Then

                    ' Once a signal search has failed, further sends return immediately instead of
                    ' pausing the scan again.
                    If syslogSignalFailed Then
                        sDebugPrint("syslog_send -> SocketException -> Host Not Found -> Syslog Signal Search Already Failed, Exiting Failure Catch")
                        Return ex.ErrorCode
                    Else
                        Form1.setSpiderProgressField_LAMBDA("Spider Scan Paused - Syslog Host Not Found", worker)
                        sDebugPrint("syslog_send -> SocketException -> Host Not Found -> Suspending Scan")
                        scanThreadPause(worker)
                    End If

                    ' With a positive check interval the ping timer starts and the message is
                    ' queued for replay. With an interval of zero or less the scan stays paused,
                    ' nothing is queued, and the error code is returned below.
                    If (syslogSignalLossCheckInterval > 0) Then
                        Form1.setSpiderProgressField_LAMBDA("Spider Scan Paused - Syslog Host Not Found - Pinging Syslog Host...", worker)
                        startSyslogPingTimer(worker)

                        If (Not sendbuf Is Nothing) Then syslog_fail_buffer.Enqueue(New syslog_message_struct(msgType, filename, message))
                        Return ex.ErrorCode
                    End If

                ElseIf (onSyslogSignalLoss = onSignalLoss.endScan) Then

                    sDebugPrint("syslog_send -> SocketException -> Host Not Found -> End Scan on Syslog Signal Loss (mark as Fail)")

                    ' endScan marks the signal as failed and reports KILLSCAN through the worker
                    ' so the scan is stopped; later host-not-found errors then return at this
                    ' check.
                    If syslogSignalFailed Then
                        sDebugPrint("syslog_send -> SocketException -> Host Not Found -> Syslog Signal Search Already Failed, Exiting Failure Catch")
                        Return ex.ErrorCode
                    Else
                        syslogSignalFailed = True
                        worker.ReportProgress(0, fusConstructor(formObjectType.KILLSCAN, Form1.SSPF("")))
                    End If

                End If

            End If

            Return ex.ErrorCode

        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then WLogDebug("EXCEPTION IN SYSLOG_SEND / MSGTYPE = " & msgType.ToString & "/ filename: " & filename & "/ message (optional): " & message & "/ ex: " & ex.ToString)
            Debug.Print("EXCEPTION IN SYSLOG_SEND / MSGTYPE = " & msgType.ToString & "/ filename: " & filename & "/ message (optional): " & message & "/ ex: " & ex.ToString)

            ' The failure is recorded as a system notice; with syslog logging enabled, notice_send
            ' also tries to send it through syslog_send.
            notice_send(MessageType.system, filename, "EXCEPTION IN SYSLOG_SEND / MSGTYPE = " & msgType.ToString, False, worker)

            Return -1
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Arms the shared syslogPingTimer with the configured check interval and attaches a handler
    ''' that calls syslogPingTimerAction with this worker. The previous handler is removed first so
    ''' a restart replaces rather than adds handlers; the lambda's Integer result is discarded by
    ''' the relaxed conversion to ElapsedEventHandler.
    ''' </summary>
    Public Sub startSyslogPingTimer(Optional ByVal worker As System.ComponentModel.BackgroundWorker = Nothing)

        syslogPingTimer.Interval = syslogSignalLossCheckInterval
        If syslogPingHandler IsNot Nothing Then RemoveHandler syslogPingTimer.Elapsed, syslogPingHandler
        syslogPingHandler = Function(sender As Object, e As System.Timers.ElapsedEventArgs) syslogPingTimerAction(worker)
        AddHandler syslogPingTimer.Elapsed, syslogPingHandler
        syslogPingTimer.Start()

    End Sub

    ''' <summary>
    ''' Stops the ping timer, records whether the signal search counts as failed, and resets the
    ''' ping count so the next search starts again from one.
    ''' </summary>
    Public Sub killSyslogPingTimer(Optional ByVal signalFailed As Boolean = False, Optional ByVal worker As System.ComponentModel.BackgroundWorker = Nothing)

        syslogPingTimer.Stop()
        syslogSignalFailed = signalFailed
        timesCheckedOnSyslogPing = 0

    End Sub

    ''' <summary>
    ''' Runs on each timer tick: pings the host, counts the attempt and shows the count in the
    ''' progress field. On success it stops the timer, replays queued messages and resumes the scan;
    ''' on failure it re-enables the timer or, once maxSyslogPings attempts are reached, applies
    ''' onSyslogSignalFail. The ping count is reset only by killSyslogPingTimer.
    ''' </summary>
    Private Function syslogPingTimerAction(ByVal worker As System.ComponentModel.BackgroundWorker) As Integer

        Dim isPinging As Boolean = syslog_check()
        timesCheckedOnSyslogPing += 1
        sDebugPrint("syslogPingTimer -> Ping " & timesCheckedOnSyslogPing & "... " & isPinging)

        Dim maxPingString As String = ""
        If maxSyslogPings > 0 Then maxPingString = " of " & maxSyslogPings
        Form1.setSpiderProgressField_LAMBDA("Syslog Connect Failure - Scan Paused - Ping " & timesCheckedOnSyslogPing & maxPingString & "... " & isPinging, worker)

        If (isPinging) Then 'Syslog signal "found" - Resume Spider scan and go back to polling for the Spider states config file for manual settings changes

            syslogPingTimer.Stop()

            ' Replay is oldest first and uses Peek, so a message leaves the queue only after
            ' syslog_send returns 0; the first failure stops the replay and leaves the rest
            ' queued. The scan resumes below even if messages remain.
            While syslog_fail_buffer.Count > 0

                Dim tmp = New syslog_message_struct(syslog_fail_buffer.Peek)
                Dim sendResult As Integer = syslog_send(tmp.msgType, tmp.filename, tmp.message, worker, True)

                If sendResult = 0 Then
                    syslog_fail_buffer.Dequeue()
                Else
                    Exit While
                End If

            End While

            scanThreadResume()

        Else 'Not pingin, not win-nin

            ' With maxSyslogPings of 3, ticks 1 and 2 re-enable the timer and tick 3 stops it,
            ' since 3 < 3 is false. A value of 0 or less keeps pinging until the host answers.
            If maxSyslogPings > 0 Then 'Set to something if one wants the syslog loss search to expire; continue the cycle until the max ping is hit

                If (timesCheckedOnSyslogPing < maxSyslogPings) Then
                    syslogPingTimer.Enabled = True
                Else
                    sDebugPrint("syslogPingTimer -> Max Pings Hit... " & timesCheckedOnSyslogPing & " out of " & maxSyslogPings)
                    syslogPingTimer.Stop()

                    ' doNothing resumes the scan marked as failed; endScan marks it failed and
                    ' asks for the scan to be killed; suspendScan leaves the timer stopped and the
                    ' scan paused with no further action here.
                    If onSyslogSignalFail = onSignalLoss.doNothing Then
                        'End the ping, but keep the scan running; label that there is no syslogs coming from the search on the record, and let finish (label as Fail)
                        syslogSignalFailed = True
                        Form1.setSpiderProgressField_LAMBDA("Scan Paused - Max Pings Hit - No Connection - Resuming Scan", worker)
                        scanThreadResume()
                    ElseIf onSyslogSignalFail = onSignalLoss.endScan Then
                        syslogSignalFailed = True
                        worker.ReportProgress(0, fusConstructor(formObjectType.KILLSCAN, Nothing))
                        Form1.setSpiderProgressField_LAMBDA("Scan Paused - Max Pings Hit - Stopping Scan ", worker)
                    ElseIf onSyslogSignalFail = onSignalLoss.suspendScan Then 'Blow by the current state of being; the syslogSignalOnFail will be a "choice" on how to end the scan; that is separate from what to do when a syslog signal is lost

                    End If

                End If

            Else
                syslogPingTimer.Enabled = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Builds an ID from four pseudo-random values, each in 0 to 254 because Mod applies after the
    ''' multiplication, and writes each with Hex without zero padding. The result is 4 to 8 hex
    ''' characters: values 5, 200, 16 and 0 give "5C8100". Randomize reseeds from the system timer
    ''' before each value.
    ''' </summary>
    Public Function genHexID() As String
        Dim i As Integer
        Dim nextByte As Byte
        Dim sessid As String = ""

        For i = 0 To 3
            Randomize()
            nextByte = Math.Floor(256 * Rnd()) * (Diagnostics.Process.GetCurrentProcess.Id Mod Environment.TickCount) Mod 255
            Debug.Print(nextByte)
            sessid &= Hex(nextByte)
        Next

        Return sessid
    End Function

    ''' <summary>
    ''' Returns a string as long as inString made only of the redaction character, or of the
    ''' alternate one when alternate is True; the hit text itself is discarded, so "123456789"
    ''' becomes nine redaction characters and an empty input gives an empty string.
    ''' </summary>
    Public Function Redact(ByVal inString As String, Optional ByVal alternate As Boolean = False) As String

        Dim redactedString As New StringBuilder

        If alternate Then
            redactedString.Append(My.Resources.ALT_REDACT_CHAR, inString.Length)
            Return redactedString.ToString
        Else
            redactedString.Append(My.Resources.REDACT_CHAR, inString.Length)
            Return redactedString.ToString
        End If

    End Function
#End Region

    ''' <summary>
    ''' Hashes the UTF-8 bytes of plainHash with MD5 and returns 32 lowercase hex characters, unlike
    ''' FileSHA1 and FileMD5, which return uppercase.
    ''' </summary>
    Public Function stringMD5(ByVal plainHash As String) As String

        Dim md5Obj As New Security.Cryptography.MD5CryptoServiceProvider()
        Dim bytesToHash() As Byte = System.Text.Encoding.UTF8.GetBytes(plainHash)

        bytesToHash = md5Obj.ComputeHash(bytesToHash)
        md5Obj = Nothing

        Dim strbuilder As New System.Text.StringBuilder(bytesToHash.Length)
        For i As Integer = 0 To bytesToHash.Length - 1
            strbuilder.Append(bytesToHash(i).ToString("X2"))
        Next

        Dim final As String = strbuilder.ToString().ToLower
        Return final

    End Function

    ''' <summary>
    ''' Writes one Information entry to the SpiderLog event log under the source Spider. If message
    ''' names an existing file, it is replaced by a multi-line report built from that file's hits in
    ''' cnn and, when enabled, its scan notices; otherwise message is written as given.
    ''' </summary>
    Public Sub send_Evt_log(ByVal message As String)

        Debug.Print("!@$@$@!%@#$% IN send_Evt_log: " & message)

        'Message is either a path to the csv or a string...
        Try
            ' Registering the source throws when it already exists or the process may not create
            ' it; the exception is logged and the write below is still attempted.
            EventLog.CreateEventSource("Spider", "SpiderLog")
        Catch ex As Exception
            Debug.Print("Event logger exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then WLogDebug("Event logger exception: " & ex.ToString)
        End Try

        Dim spiderLog As New EventLog("SpiderLog", System.Environment.MachineName, "Spider")

        If IO.File.Exists(message) Then

            Dim thePath As String = message
            ' This MD5 value is what the FILEHASH line carries, added only when SpiderReportHashes
            ' is set.
            Dim sha1Val = FileMD5(thePath)

            Dim extractcmd = cnn.CreateCommand
            extractcmd.CommandText = "SELECT rowid, cue, hitstring, context from hits where path=@PATH "
            extractcmd.Parameters.AddWithValue("PATH", thePath)
            Dim sqlr As SQLiteDataReader = extractcmd.ExecuteReader(CommandBehavior.Default)
            Dim tmp_cue As String = ""
            Dim tmp_hit As String = ""
            Dim tmp_context As String = ""
            Dim num_hits As Integer = 0
            Dim hitstring As New ArrayList
            Dim hitloc As New ArrayList
            Dim finalhitstring As New ArrayList
            Dim rowid As New ArrayList
            Dim rID As Long = 0
            Do While sqlr.Read
                rID = CType(sqlr(0), Long)
                tmp_hit = CType(sqlr(2), String)
                hitstring.Add(tmp_hit)
                rowid.Add(rID)
                If sqlr(1) Is Nothing Or sqlr(1) = "" Then
                    tmp_cue = "-"
                Else
                    tmp_cue = CType(sqlr(1), String)
                End If
                tmp_cue = Replace(tmp_cue.ToString, vbCrLf, " | ")
                tmp_cue = Replace(tmp_cue.ToString, vbTab, " | ")
                hitloc.Add(tmp_cue)

                If sqlr(3) Is Nothing Or sqlr(3) = "" Then
                    tmp_context = "-"
                Else
                    tmp_context = CType(sqlr(3), String)
                End If
                tmp_context = Replace(tmp_context.ToString, vbCrLf, " | ")
                tmp_context = Replace(tmp_context.ToString, vbTab, " | ")
                finalhitstring.Add(tmp_context)

            Loop
            extractcmd.Dispose()
            sqlr.Close()

            Dim evttxt As String

            Dim displayhitcount As Integer = hitstring.Count

            ' The hit count is the number of stored hit rows for the path, repeated strings
            ' included.
            evttxt = "Filename: " & thePath & vbCrLf & "Number of Hits: " & displayhitcount & vbCrLf
            If SpiderReportHashes Then
                evttxt = evttxt & "FILEHASH: " & sha1Val & vbCrLf
            End If

            Dim gethitid As SQLiteCommand = cnn.CreateCommand
            gethitid.CommandText = "SELECT Min(rowid) FROM hits WHERE hitstring=@HITSTRING"
            num_hits = 0
            ' Each hit gets a block with its redacted context, location and match types; redaction
            ' follows the same rules as syslog_send, with this hit's own string tagged
            ' <<?HITSTRID:id?>> and other hit strings masked.
            Do While num_hits <= hitstring.Count - 1

                evttxt = evttxt & vbCrLf & "----------"

                Dim tmpcounter As Integer = 0
                Do While tmpcounter <= hitstring.Count - 1
                    If hitstring(num_hits) = hitstring(tmpcounter) Then
                        gethitid.Parameters.AddWithValue("HITSTRING", hitstring(tmpcounter))
                        Dim getid As String = CType(gethitid.ExecuteScalar, String)
                        gethitid.Parameters.Clear()
                        finalhitstring(num_hits) = Replace(finalhitstring(num_hits).ToString, hitstring(tmpcounter).ToString, "<<?HITSTRID:" & getid & "?>>")
                    Else
                        finalhitstring(num_hits) = Replace(finalhitstring(num_hits).ToString, hitstring(tmpcounter).ToString, Redact(hitstring(tmpcounter).ToString, True))
                    End If
                    tmpcounter += 1
                Loop

                evttxt = evttxt & "HIT #" & CStr(num_hits) & vbCrLf
                evttxt = evttxt & "CONTEXT: """ & finalhitstring(num_hits) & """" & vbCrLf
                evttxt = evttxt & "LOCATION: " & hitloc(num_hits) & vbCrLf

                Dim matches_list As ArrayList = getHitMatches(rowid(num_hits))

                For Each hitmatch As String In matches_list
                    evttxt = evttxt & "MATCHTYPE: " & hitmatch & vbCrLf
                Next

                num_hits += 1
            Loop
            gethitid.Dispose()

            ' Notices recorded for the path are appended as [time]: "text" lines after the hit
            ' blocks.
            If SpiderReportNotices Then
                Dim scan_notices As ArrayList = GetScanNotices(thePath)
                Debug.Print("in SpiderReportNotices: " & scan_notices.Count)

                If scan_notices.Count > 0 Then

                    evttxt = evttxt & vbCrLf & "----------NOTICES/WARNINGS" & vbCrLf

                    For Each noticeElement As scan_notice_info In scan_notices
                        Dim tmpString As String = "[" & noticeElement.dt_found & "]: """ & noticeElement.notice & """"
                        evttxt = evttxt & tmpString & vbCrLf
                    Next
                End If

            End If

            message = evttxt

        End If

        Try
            spiderLog.WriteEntry(message, EventLogEntryType.Information)

            spiderLog.Dispose()
        Catch ex As Exception
            Debug.Print("Event logger exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then WLogDebug("Event logger exception: " & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Certificate policy that accepts a server certificate only when certificateProblem is zero,
    ''' that is when no validation problem was reported, and rejects it otherwise.
    ''' </summary>
    Public Class TrustAllCertificatesPolicy
        Implements System.Net.ICertificatePolicy

        Public Function CheckValidationResult(ByVal srvPoint As System.Net.ServicePoint, _
                 ByVal certificate As System.Security.Cryptography.X509Certificates.X509Certificate, _
                 ByVal request As System.Net.WebRequest, ByVal certificateProblem As Integer) _
                 As Boolean _
                 Implements System.Net.ICertificatePolicy.CheckValidationResult
            Return certificateProblem = 0
        End Function

    End Class

    ''' <summary>
    ''' Splits on commas outside double-quoted fields: the lookahead accepts a comma only when an
    ''' even number of quotes follows it to the end of the input. For a,"b,c",d the result is a,
    ''' "b,c" and d, with the quotes kept. It splits on a comma whatever CSVDelimiter holds.
    ''' </summary>
    Public Function ParseCSV(ByVal inputstring As String) As String()

        Dim rgx As Regex = New Regex(",(?=(?:[^""]*""[^""]*"")*(?![^""]*""))")

        Return rgx.Split(inputstring)

    End Function

    ''' <summary>
    ''' Dumps the loaded configuration to the debug log: the flag settings as numbers through
    ''' GetHashCode, then scalar settings, then each configured skip and keep list. The extension,
    ''' path and content-type lists log their keys, while SkipContentRegex logs its values.
    ''' </summary>
    Public Sub debug_config_options()

        WLogDebug("SpiderLogAttributes = " & SpiderLogAttributes.GetHashCode.ToString)
        WLogDebug("SpiderDiskModeOptions = " & SpiderDiskModeOptions.GetHashCode.ToString)
        WLogDebug("SpiderDriveMatchType = " & SpiderDriveMatchType.GetHashCode.ToString)
        WLogDebug("SpiderWebModeOptions = " & SpiderWebModeOptions.GetHashCode.ToString)
        WLogDebug("SpiderLogOptions = " & SpiderLogOptions.GetHashCode.ToString)
        WLogDebug("SpiderRunOptions = " & SpiderRunOptions.GetHashCode.ToString)
        WLogDebug("SpiderRunMode = " & SpiderRunMode.GetHashCode.ToString)
        WLogDebug("MenuOpts = " & MenuOpts.GetHashCode.ToString)

        WLogDebug("MaxURLDepth = " & MaxURLDepth.ToString)
        WLogDebug("MaxContentLength = " & MaxContentLength.ToString)
        WLogDebug("DomainDepth = " & DomainDepth.ToString)
        WLogDebug("SSN_XML_PATH = " & SSN_XML_PATH)
        WLogDebug("StartDir = " & StartDir)
        WLogDebug("StateFileDir = " & StateFileDir)
        WLogDebug("UpdateURL = " & UpdateURL)
        WLogDebug("WebModeStartURL = " & WebModeStartURL)
        WLogDebug("UserAgent = " & UserAgent)
        WLogDebug("BasicAuthUser = " & BasicAuthUser)

        WLogDebug("Loghost = " & Loghost)
        WLogDebug("Facility = " & Facility)

        For Each SkipExt As DictionaryEntry In SkipExts
            WLogDebug("SkipExt: " + SkipExt.Key)
        Next
        For Each keepExt As DictionaryEntry In KeepExts
            WLogDebug("KeepExt: " + keepExt.Key)
        Next
        For Each SkipPath As DictionaryEntry In SkipPaths
            WLogDebug("SkipPath: " + SkipPath.Key)
        Next
        For Each SkipContentType As DictionaryEntry In SkipContentTypes
            WLogDebug("SkipContentType: " + SkipContentType.Key)
        Next

        For Each SkipContentR As DictionaryEntry In SkipContentRegex
            WLogDebug("SkipContentRegex: " + SkipContentR.Value)
        Next

    End Sub

End Module
