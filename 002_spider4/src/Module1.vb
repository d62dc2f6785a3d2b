' Holds the scanner's global state in one module and adds small helper routines that work on that
' state. The state covers the SQLite connections, run and report switches, option enums, extension
' and path lookup tables, syslog ping counters and incremental-scan lists, all readable from any
' form or thread. Validator display names map to Validator/ValidatorExtras pairs and back again.
' The pattern-ditch check reads searchPatternHolder, and the pause and resume routines change
' threadPause and isScanPaused together. Other helpers group checked tree-view hits by file, keep
' parent check boxes in step with their children, find which process holds a file, and do string
' and array formatting.
Imports Wizard
Imports System.Collections
Imports SpiderPluginInterfaces
Imports System.Data.SQLite
Imports System.Threading
Imports System.Threading.Thread
Imports System.DirectoryServices
Imports System.Runtime.InteropServices
Imports System.Text.Encoding
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Management
Imports System.ComponentModel

Partial Public Module Module1

    Public time_TotalFileListing As TimeSpan
    Public time_TotalFileProcessing As TimeSpan

    Public cnn As SQLiteConnection
    Public cnnFP As SQLiteConnection

    Public loadedStateFileName As String
    Public StartDir As String
    Public WebModeStartURL As String
    Public UpdateURL As String
    Public LastScanDate As Date
    Public Loghost As String
    Public Facility As String

    Public entropy_file As String
    Public FPdb_file As String

    Public DebugWriter As StreamWriter

    Public SpiderJustRun As Boolean = False
    Public SpiderSupressPrompt As Boolean = False
    Public SpiderCLAEntropy As Boolean = False
    Public SpiderRunSilently As Boolean = False
    Public SpiderRunPortable As Boolean = False
    Public SpiderAlwaysWipeTempSS3 As Boolean = False
    Public SpiderCLACreatedState As Boolean = False
    Public SpiderScanOneFile As Boolean = False
    Public SpiderUsePlugins As Boolean = False
    Public SpiderUseBloomFilter As Boolean = False
    Public SpiderReportNotices As Boolean = True
    Public SpiderReportHashes As Boolean = True
    Public SpiderCompareByHash As Boolean = False

    ''' <summary>
    ''' RTF prefix strings that a fragment of text goes between, followed by rtfFormatFooter; the
    ''' small variant adds \fs16, which sets 8-point text because RTF font sizes are given in
    ''' half-points.
    ''' </summary>
    Public rtfFormatHeader As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Calibri;}} \viewkind4\uc1\pard\sa200\sl276\slmult1\qc\lang9\f0"
    Public rtfSmallFormatHeader As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Calibri;}} \viewkind4\uc1\pard\sa200\sl276\slmult1\qc\lang9\f0\fs16"
    Public rtfFormatFooter As String = "\par"

    ''' <summary>
    ''' Built once when the module is first used: the per-user local application data folder, a
    ''' "Spider" subfolder, then a file name taken from the resources.
    ''' </summary>
    Public defaultKeyFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider\" & My.Resources.Entropy_File

    Public defaultFPdbKeyFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider\" & My.Resources.Entropy_File


    Public FirstTimeUser As Boolean = False
    ''' <summary>
    ''' Sits in the same per-user "Spider" folder as the default key file.
    ''' </summary>
    Public FirstTimeUserFlagFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider\spider.firsttime"


    Public SpiderScanAll As Boolean = False
    Public SpiderSkipAll As Boolean = False

    Public SpiderCopyScanDB As Boolean = False
    Public SpiderCopyScanDBFolder As String = ""


    Public SpiderCLAForceIncremental As Boolean = False 'if this is true, always do an incremental scan
    Public SpiderCLAForceIncremental_Changed As Boolean = True 'default to incremental bcuz files changed
    Public SpiderCLAForceIncremenetal_RemoveDeleted As Boolean = True
    Public SpiderCLAForceIncremental_NewFiles As Boolean = True

    Public SortByNodeTags As NodeTagSorter = New NodeTagSorter
    Public SortByRevAlpha As NodeRevAlphaSorter = New NodeRevAlphaSorter
    Public SortByNodeRevTags As NodeTagRevSorter = New NodeTagRevSorter

    Public SkipFileSizeMax As Long = -1
    Public SkipFileSizeMin As Long = -1

    Public GlobalIgnoreCompareBy As WhiteListCompare = WhiteListCompare.NoCompare

    Public SpiderReportFileDitches As Boolean = False
    Public SpiderRemoteLogHeartbeat As Boolean = False
    Public SpiderRemoteLogHeartbeatInterval As Long = -1

    ''' <summary>
    ''' Created signaled, so the scan starts unpaused; scanThreadPause resets it and
    ''' scanThreadResume sets it, and threads that wait on it block only while it is reset.
    ''' </summary>
    Public threadPause As New ManualResetEvent(True)
    Public isScanPaused As Boolean = False
    Public lockStatusMessage As Boolean = False

    Public SpiderShowOLEDBWarning As Boolean = True


    Public SpiderReportPowerChanges As Boolean = True

    Public pre_scan_notice_queue As Queue = New Queue

    Public special_statsFormVisible As Boolean = False

    Public special_PageSize As Integer = 8192 'default SQLITE page size
    Public special_createIndexes As Boolean = True
    Public special_PragmaSycOff As Boolean = False
    Public special_CommitPerDrive As Boolean = False

    Public overrideNoPW As Boolean = False

    Public bloomTable As New Hashtable
    ''' <summary>
    ''' Loaded during module initialization from a DLL in the application's startup folder, so that
    ''' load runs the first time any member of this module is touched.
    ''' </summary>
    Friend OLEDbx86_Helper As PluginAdmin.SpiderPluginInfo = PluginAdmin.loadSingleFTSPlugin(Application.StartupPath & "\AlmeNia_OLDBx86_Plugin.dll")
    Public searchPatternHolder As New SearchPatternList

    Public onSyslogSignalLoss As onSignalLoss = onSignalLoss.cleared
    Public onSyslogSignalFail As onSignalLoss = onSignalLoss.cleared
    Public syslogSignalLossCheckInterval As Long = 0
    Public maxSyslogPings As Integer = 0
    Public timesCheckedOnSyslogPing As Integer = 0
    Public syslogPingTimer As New System.Timers.Timer
    Public syslogSignalFailed As Boolean = False
    Public syslogKillScanFlag As Boolean = False

    Public EncryptScans As EncryptScanBy = EncryptScanBy.askEachTime
    Public DecryptScans As EncryptScanBy = EncryptScanBy.askEachTime
    Public EncryptFPdb As EncryptScanBy = EncryptScanBy.BLAH

    Public SpiderLogAttributes As LogMask = CType(1273, LogMask)
    Public SpiderWorkAttributes As MetricTypes = MetricTypes.cleared
    Public SpiderDiskModeOptions As DiskModeOptions = DiskModeOptions.cleared
    Public SpiderWebModeOptions As WebModeOptions = WebModeOptions.cleared
    Public SpiderLogOptions As LogOptions = LogOptions.cleared
    Public WizardRegexOptions As LRegexOptions = LRegexOptions.cleared
    Public SpiderRunOptions As RunOptions = RunOptions.cleared
    Public SpiderReportType As ReportType = ReportType.cleared
    Public SpiderReportExcludeRedacted As Boolean = False
    Public SpiderRunMode As RunMode = RunMode.Disk
    Public SpiderScanProvenance As ScanProvenance = ScanProvenance.Undefined
    Public SpiderScanType As ScanType = ScanType.Undefined
    Public SpiderScanState As ScanState = ScanState.First
    Public SpiderDriveMatchType As DriveType = DriveType.cleared
    Public SpiderIncrementalDispo As IncrementalDispo = IncrementalDispo.cleared
    Public LVLogType As LogType = LogType.cleared
    Public WizardFileTypes As FileTypes = FileTypes.cleared
    Public WizardStartDir As String = ""
    Public SpiderConfigLoc As ConfigLoc = ConfigLoc.HKCU
    Public Form8_State As Form8_Dispo = Form8_Dispo.SkipPaths

    Public RE_Start As New RegexList
    Public RE_Custom_Start As New RegexList
    ''' <summary>
    ''' Both bounds start at the earliest date the converter accepts, and the match mode starts
    ''' cleared.
    ''' </summary>
    Public Match_Time As New FileTimeMatch(System.Convert.ToDateTime("01/01/0001"), System.Convert.ToDateTime("01/01/0001"), DateMatch.cleared)
    Public MyArgs As New CommandLineOpts
    Public MyHTTPOpts As New LogHTTPOpts("PUT", "", "", "", "")

    Public loadedStateFile As Boolean = False
    Public recoveredStatefile As Boolean = False
    Public Prefs_Form_Exists As Boolean = False
    Public Types_Form_Exists As Boolean = False
    Public Paths_Form_Exists As Boolean = False
    Public Change_Pass_Form_Exists As Boolean = False
    Public RunWizard As Boolean = False
    Public TreeViewReady As Boolean = True
    Public PrevScanHourly As Boolean = False
    Public AdminPrefsExempt As Boolean = True
    Public MenuOpts As MenuVisibility = MenuVisibility.cleared

    Public SSN_XML_PATH As String = "SSN.xml"
    Public StateFileDir As String = ""
    Public LogPath2 As String = "C:\spider.log"
    Public MaxURLDepth As Integer = 10
    Public MaxContentLength As Integer = 10
    Public DomainDepth As Integer = 3
    Public BasicAuthUser As String = ""
    Public BasicAuthPassword As String = ""
    Public UserAgent As String = ""
    Public RE_EDIT As editState = editState.cleared

    ''' <summary>
    ''' These four tables use a case-insensitive hash provider and comparer, so ".PDF" and ".pdf"
    ''' are the same key.
    ''' </summary>
    Public KeepExts As New Hashtable(New CaseInsensitiveHashCodeProvider(), New CaseInsensitiveComparer())
    Public SkipExts As New Hashtable(New CaseInsensitiveHashCodeProvider(), New CaseInsensitiveComparer())
    Public SafeExts As New Hashtable(New CaseInsensitiveHashCodeProvider(), New CaseInsensitiveComparer())
    Public RedactableTxt As New Hashtable(New CaseInsensitiveHashCodeProvider(), New CaseInsensitiveComparer())
    Public RedactableZipXML As New Hashtable(New CaseInsensitiveHashCodeProvider(), New CaseInsensitiveComparer())
    Public SkipPaths As New Hashtable
    Public SkipPaths2Globs As New Hashtable
    Public Area2Group As New Hashtable
    Public RobotsDone As New Hashtable
    Public SkipContentRegex As New Hashtable
    Public SkipContentTypes As New Hashtable
    Public DelegateContentTypes As New Hashtable
    Public URLLoopDetect As New Hashtable
    Public Ext2ContentType As New Hashtable

    Public SSNAreaLo As Integer = 0
    Public SSNAreaHi As Integer = 0
    Public UnscannedFiles As Long = 0

    Public Incrementals As New ArrayList
    Public IncrDeletedFiles As New ArrayList
    Public IncrNewFiles As New ArrayList
    Public ReportSourceFiles As New ArrayList
    Public ReportOutputFile As String = ""
    Public StateFileName As String = ""
    Public FPDBPath As String = ""

    Public ResultsViewInMotion As Boolean = False
    Public ConfigChange As Boolean = False
    Public Recycled As Boolean = False
    Public NoAction As Boolean = True
    Public OutlookCancellationRequested As Boolean = False
    Public ScanningPST As Boolean = False
    Public CheckFrequency As Integer = 86400
    Public SchedARGS As String = ""
    Public Crontab As String = ""
    Public RunHour As Integer = 0
    Public MAX_SIZE As Integer = 128

    Public Sub garbageDump2()
    End Sub

    ''' <summary>
    ''' Packs an update kind and any number of arguments into one formUpdateStruct by setting fields
    ''' on the implicit return value; data_array receives the ParamArray itself, so a caller that
    ''' passes an array shares it with the struct.
    ''' </summary>
    Public Function fusConstructor(ByVal updateType As formObjectType, ByVal ParamArray obj_array() As Object) As formUpdateStruct
        fusConstructor.updateType = updateType
        fusConstructor.data_array = obj_array
    End Function

    ''' <summary>
    ''' Turns a validator display name into its Validator and ValidatorExtras values; any name it
    ''' does not know gives Validator.None with cleared extras.
    ''' </summary>
    Public Sub getValidatorObjectsFromName(ByVal selected As String, ByRef revalid As Validator, ByRef re_extras As ValidatorExtras)
        If selected = "SSN area/group" Then
            System.Diagnostics.Debug.WriteLine("SSN")
            revalid = Validator.SSN
            re_extras = ValidatorExtras.US_SSN
        ElseIf selected = "New SSN Randomization Rules" Then
            System.Diagnostics.Debug.WriteLine("NewSSN")
            revalid = Validator.NSSN
            re_extras = ValidatorExtras.US_SSN
        ElseIf selected = "SIN (Luhn plus reserved digits)" Then
            System.Diagnostics.Debug.WriteLine("SIN")
            revalid = Validator.CCN
            re_extras = ValidatorExtras.CanadianSIN
        ElseIf selected = "Luhn algorithm (CCNs)" Then
            revalid = Validator.CCN
            re_extras = ValidatorExtras.cleared
        ElseIf selected = "US Routing Transit Number (bank accounts)" Then
            revalid = Validator.RTN
            re_extras = ValidatorExtras.cleared
        ElseIf selected = "ISO-7064_97 (International bank accounts)" Then
            revalid = Validator.IBAN
            re_extras = ValidatorExtras.cleared
        ElseIf selected = "TFN (Australia)" Then
            revalid = Validator.TFN
            re_extras = ValidatorExtras.cleared
        ElseIf selected = "Bloom Filter" Then
            revalid = Validator.BLOOM
        ElseIf selected = "New SSN + Bloom Filter" Then
            revalid = Validator.DAISYSSN
        ElseIf selected = "Rosenbloom" Then
            revalid = Validator.JOEL
        Else
            revalid = Validator.None
            re_extras = ValidatorExtras.cleared
        End If
    End Sub

    ''' <summary>
    ''' Inverse of getValidatorObjectsFromName, returning the same display strings so a saved choice
    ''' can be shown again; values it does not know give "-None-".
    ''' </summary>
    Public Function getValidatorNameFromObject(ByVal valid As Validator, ByVal rex As ValidatorExtras) As String
        Select Case valid
            Case Validator.SSN
                getValidatorNameFromObject = "SSN area/group"
            Case Validator.NSSN
                getValidatorNameFromObject = "New SSN Randomization Rules"
            Case Validator.CCN And rex = ValidatorExtras.CanadianSIN
                getValidatorNameFromObject = "SIN (Luhn plus reserved digits)"
            Case Validator.CCN And rex <> ValidatorExtras.CanadianSIN
                getValidatorNameFromObject = "Luhn algorithm (CCNs)"
            Case Validator.RTN
                getValidatorNameFromObject = "US Routing Transit Number (bank accounts)"
            Case Validator.IBAN
                getValidatorNameFromObject = "ISO-7064_97 (International bank accounts)"
            Case Validator.TFN
                getValidatorNameFromObject = "TFN (Australia)"
            Case Validator.BLOOM
                getValidatorNameFromObject = "Bloom Filter"
            Case Validator.DAISYSSN
                getValidatorNameFromObject = "New SSN + Bloom Filter"
            Case Validator.JOEL
                getValidatorNameFromObject = "Rosenbloom"
            Case Else
                getValidatorNameFromObject = "-None-"
        End Select
    End Function

    ''' <summary>
    ''' Decides whether a file can be dropped from further pattern checking, based on each entry in
    ''' searchPatternHolder.List. In regular mode the result starts True and any pattern whose
    ''' yoWeDone is False turns it False, so it stays True only when every pattern is done, or when
    ''' the list is empty. In greedy mode the result starts False and turns True at the first
    ''' pattern that is done and also has greedyMax or greedyDensity set.
    ''' </summary>
    Public Function shouldWeDitchFile_SystemPatterns_DEP(Optional ByVal greedyCheck As Boolean = False) As Boolean
        shouldWeDitchFile_SystemPatterns_DEP = Not greedyCheck
        For Each pattern As searchPatternDesc In searchPatternHolder.List
            Dim res As Boolean = pattern.yoWeDone
            If greedyCheck Then
                If (res And (pattern.greedyMax Or pattern.greedyDensity)) Then
                    shouldWeDitchFile_SystemPatterns_DEP = True
                    Exit For
                End If
            Else 'regular guy
                If res = False Then 'dont want to ditch it yet
                    shouldWeDitchFile_SystemPatterns_DEP = False
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the index of the first item whose Text matches exactly, comparing case-sensitively,
    ''' or -1 when none matches.
    ''' </summary>
    Function getIndexOfListViewItemByText(ByVal list_of_items As ListView.ListViewItemCollection, ByVal searchFor As String) As Integer
        For Each item As ListViewItem In list_of_items
            If item.Text = searchFor Then
                Return item.Index
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Formats a pattern's settings as labeled lines ending in CRLF, followed by a dashed separator
    ''' line, so several of these strings can be joined one after another.
    ''' </summary>
    Public Function searchPatternDescToString(ByVal sysPat As searchPatternDesc) As String
        Dim x As String = ""

        With sysPat
            x += "Pattern Name:" & .patternName & vbCrLf
            x += "Min Hits: " & CStr(.minHitNum) & vbCrLf
            x += "Max Hits: " & CStr(.maxHitNum) & vbCrLf
            x += "Greedy Max: " & .greedyMax.ToString & vbCrLf
            x += "Density Sample: " & .densitySample & vbCrLf
            x += "Greedy Density: " & .greedyDensity.ToString & vbCrLf
            x += "Bloom Filter: " & .useBloomFilter.ToString & vbCrLf
            x += "Bloom Filter -> Strip Punctuation: " & CStr(.bloomFilterOpts.noPunctuation) & vbCrLf
            x += "Bloom Filter -> Strip Whitespace: " & CStr(.bloomFilterOpts.noWhitespace) & vbCrLf
            x += "Bloom Filter -> All Lowercase: " & CStr(.bloomFilterOpts.allLowercase) & vbCrLf
            x += "-------" & vbCrLf
        End With

        Return x
    End Function

    ''' <summary>
    ''' Always writes to debug output, and also to the debug log when the debug command-line option
    ''' is set. An exception inside the Try, from the option lookup or from WLogDebug, is written to
    ''' debug output and not thrown to the caller.
    ''' </summary>
    Public Sub sDebugPrint(ByVal s As String)
        Debug.Print(s)
        Try
            If MyArgs.getArgOpt(ArgOpts.debug) = True Then
                WLogDebug(s)
            End If
        Catch ex As Exception
            Debug.Print("*** sDebugPrint -> Exception on MyArgs.getArgOpt: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Resetting threadPause stops scan threads at their next wait on it; isScanPaused records the
    ''' same state for code that checks a flag, and the pause button is switched to match.
    ''' </summary>
    Public Sub scanThreadPause(Optional ByVal worker As BackgroundWorker = Nothing)
        threadPause.Reset()
        isScanPaused = True
        Form1.setPauseButtonToggle_LAMBDA("pause", worker)
    End Sub

    ''' <summary>
    ''' The prompt appears only while the syslog ping timer is still running and no failure has yet
    ''' been recorded. A Yes answer stops that timer; the scan resumes whatever the answer is.
    ''' </summary>
    Public Sub scanThreadResume()
        If syslogPingTimer.Enabled = True And syslogSignalFailed = False Then
            If MsgBox("AlmeNia is not done trying to reconnect to the syslog server." + vbCrLf + vbCrLf + "Do you want to continue scanning, even without a confirmed connection to the syslog server?" + vbCrLf + vbCrLf + "NOTE: It is likely your results will not get sent to the syslog server.", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "Resume w/no Syslog Connection?") = MsgBoxResult.Yes Then
                LogHandler.killSyslogPingTimer(False, Nothing)
            End If
        End If
        threadPause.Set()
        isScanPaused = False
    End Sub

    ''' <summary>
    ''' Appends the uppercase hex digits of each byte in order.
    ''' </summary>
    Public Function byteArrayToHexString(ByVal byte_array() As Byte) As String
        Dim x As String = ""
        For Each el As Byte In byte_array
            x &= Hex(el)

        Next
        Return x
    End Function

    ''' <summary>
    ''' Groups hits into one sub-collection per parent_path, keyed by that path, with each hit keyed
    ''' by its hit_id inside its group. Adding a second hit with the same hit_id to the same group
    ''' throws, because Collection keys must be unique.
    ''' </summary>
    Public Function organizeHitsByFiles(ByRef just_hits As Collection) As Collection
        Dim retval As New Collection

        For Each hit As hit_node_info In just_hits
            If retval.Contains(hit.parent_path) = False Then
                'get parent_path
                retval.Add(New Collection, hit.parent_path)
            End If
            retval(hit.parent_path).Add(hit, hit.hit_id)
        Next

        Return retval
    End Function

    ''' <summary>
    ''' Keeps only real hits, leaving out entries whose hit_id starts with "file:" or equals
    ''' "subNode"; a repeated hit_id is skipped rather than added twice.
    ''' </summary>
    Public Function getHitsFromCollection(ByRef checked_nodes As Collection) As Collection
        Dim tmp As hit_node_info
        Dim retCol As New Collection

        For Each node_as_parent As hit_node_info In checked_nodes
            tmp = node_as_parent
            If Left(tmp.hit_id, 5) <> "file:" And tmp.hit_id <> "subNode" Then 'if its a hit
                If tmp.hit_id = "stubChild" Then
                    'stub children are still hits, but we will still use them for non-autofick internal checks
                End If
                If retCol.Contains(tmp.hit_id) = False Then
                    retCol.Add(tmp, tmp.hit_id)
                End If
            End If

        Next
        Return retCol
    End Function

    ''' <summary>
    ''' Keeps only entries whose hit_id starts with "file:"; there is no duplicate check here, so a
    ''' repeated hit_id makes Collection.Add throw.
    ''' </summary>
    Public Function getFilesFromCollection(ByRef checked_nodes As Collection) As Collection
        Dim tmp As hit_node_info
        Dim retCol As New Collection

        For Each node_as_parent As hit_node_info In checked_nodes
            tmp = node_as_parent
            If Left(tmp.hit_id, 5) = "file:" Then 'if its a file
                retCol.Add(tmp, tmp.hit_id)
            End If

        Next
        Return retCol
    End Function

    ''' <summary>
    ''' Sets the check state of the node's direct children only, not of deeper descendants.
    ''' </summary>
    Public Sub recursiveChildCheck(ByRef node As TreeNode, ByVal val As Boolean, ByRef checked_Nodes As Collection)
        Debug.Print("checking children of: " + node.Text)
        Dim tmp_node As TreeNode
        For Each tmp_node In node.Nodes
            Debug.Print(vbTab & "turning child " & tmp_node.Text & " = " & val)
            If tmp_node.Name = "stubChild" Then
            End If
            tmp_node.Checked = val
        Next

    End Sub

    ''' <summary>
    ''' Walks from node up to the root and, at each level, checks the node when all of its children
    ''' are checked and unchecks it otherwise. Each node on the walk must have at least one child,
    ''' because its FirstNode goes straight to areSiblingsAllChecked, which reads .Checked.
    ''' </summary>
    Public Sub recusiveParentCheck(ByRef node As TreeNode, ByRef checked_nodes As Collection)
        Dim tmp_node As TreeNode
        tmp_node = node
        While Not tmp_node Is Nothing
            If areSiblingsAllChecked(tmp_node.FirstNode) Then
                'if all siblings are checked too, then make the parent checked too
                tmp_node.Checked = True
                tmp_node = tmp_node.Parent
            Else 'if the first node isnt checked, no need to check any others
                tmp_node.Checked = False
                tmp_node = tmp_node.Parent
            End If
        End While

        'check to see if node is checked, then check verify all children are checked, if so check all parents?
    End Sub
    ''' <summary>
    ''' Runs an external command-line tool on the quoted file name and returns the name of the
    ''' process that holds the file. The result is "error in whoLockDat" if anything throws, for
    ''' example when the tool cannot be started, and "processName not found" if no PID appears in
    ''' the output.
    ''' </summary>
    Public Function whoLockDat(ByVal fName As String) As String
        whoLockDat = "error in whoLockDat" 'assume the best
        Try
            Using p As New System.Diagnostics.Process()
            p.StartInfo.FileName = "handle.exe"
            p.StartInfo.Arguments = """" & fName & """"
            p.StartInfo.UseShellExecute = False
            p.StartInfo.RedirectStandardOutput = True
            p.Start()

            ' The output is read to the end before WaitForExit, so the child cannot block on a
            ' full output pipe while this thread waits for it to exit.
            Dim strOutput As String = p.StandardOutput.ReadToEnd()

            p.WaitForExit()
            ' Matches a run of digits that follows "pid:" and whitespace and is followed by
            ' whitespace; with several matches, the last one decides the returned name.
            Dim Pattern As String = "(?<=\s+pid:\s+)\b(\d+)\b(?=\s+)"
            whoLockDat = "processName not found"
            For Each m As Match In Regex.Matches(strOutput, Pattern)
                whoLockDat = System.Diagnostics.Process.GetProcessById(Integer.Parse(m.Value)).ProcessName
            Next
            End Using
        Catch ex As Exception
        End Try
    End Function

    Public Function xmlEscapeChars(ByVal s As String) As String
        ' The ampersand must be replaced first, or the entities added below would be escaped
        ' again; "a<b" becomes "a&lt;b", not "a&amp;lt;b".
        s = s.Replace("&", "&amp;")
        s = s.Replace("""", "&quot;")
        s = s.Replace("'", "&apos;")
        s = s.Replace("<", "&lt;")
        s = s.Replace(">", "&gt;")
        Return s
    End Function

    ''' <summary>
    ''' Puts the delimiter and a space before every element and then removes the first two
    ''' characters, so ["a","b"] becomes ", a, b" and then "a, b"; an empty list gives "". The
    ''' elements must be strings.
    ''' </summary>
    Public Function arrayToStringList(ByVal a_array As ArrayList, Optional ByVal delim As Char = ","c) As String
        arrayToStringList = ""
        For Each el As String In a_array
            arrayToStringList += delim & " " & el
        Next
        If arrayToStringList.Length > 1 Then
            arrayToStringList = arrayToStringList.Substring(2)
        End If
    End Function

    ''' <summary>
    ''' Returns the zero-based positions where a single character equals the given string, so
    ''' "a,b,c" searched for "," gives [1, 3]; a string of more than one character never matches.
    ''' </summary>
    Public Function getCharInString(ByVal string_to_search_in As String, ByVal character As String) As ArrayList
        getCharInString = New ArrayList
        Dim position_counter As Integer = 0
        For Each c As Char In string_to_search_in
            If CStr(c) = character Then
                getCharInString.Add(position_counter)
            End If
            position_counter += 1
        Next
    End Function

    ''' <summary>
    ''' Collects each run of numeric characters as a string, so "ab12c3" gives ["12", "3"].
    ''' Char.IsNumber also accepts non-ASCII numeric characters.
    ''' </summary>
    Public Function getAllNumsInString(ByVal string_to_search_in As String) As ArrayList
        getAllNumsInString = New ArrayList
        Dim chars() As Char = string_to_search_in.ToCharArray
        For i As Integer = 0 To chars.Count - 1
            If Char.IsNumber(chars(i)) Then
                Dim num_str As String = ""
                num_str += chars(i)
                Dim j As Integer = 0
                For j = i + 1 To chars.Count - 1
                    If Char.IsNumber(chars(j)) Then
                        num_str += chars(j)
                    Else
                        Exit For
                    End If
                Next
                ' Moves i to the character that ended the run; the loop's Next then steps past it,
                ' which is safe because that character is known not to be numeric, or lies past
                ' the end. For "ab12c3": i=2, j stops at 4 ('c'), and the scan carries on at 5.
                i = j
                getAllNumsInString.Add(num_str)
            End If
        Next
    End Function

    ''' <summary>
    ''' True only when node is checked, has a parent, and every child of that parent is checked; a
    ''' top-level node always gives False because it has no parent.
    ''' </summary>
    Public Function areSiblingsAllChecked(ByRef node As TreeNode) As Boolean
        Dim tmp_node As TreeNode
        Dim verdict As Boolean
        If node.Checked = False Then
            Return False
        End If
        tmp_node = node
        If tmp_node.Parent Is Nothing = False Then
            tmp_node = tmp_node.Parent.FirstNode

            verdict = True

            While Not tmp_node Is Nothing
                If tmp_node.Checked = False Then
                    verdict = False
                End If
                tmp_node = tmp_node.NextNode
            End While
            Return verdict
        Else
            Return False
        End If
    End Function

End Module
