' Loads the settings file into Module1's shared fields in one pass, and a later reload replaces
' the same fields. ConfigOpt is initialized first, and every later step reads through it, so if
' that initialization fails the process exits. After that come the flag and number options, the
' options gated on the file's SpiderVersion, then paths, URLs and credentials. The date range, the
' extension, path and MIME tables, and the search patterns follow. The step ends by rebuilding the
' derived glob tables and the type cache from those tables.
Imports spider4.SpiderControlMessageTypes
Imports spider4.LogHandler

Imports System.IO
Imports Microsoft.Win32
Imports System.Math
Imports System.Management
Imports System.StringComparer
Imports System.Array
Imports System.Collections

Imports System.Text.RegularExpressions
Imports spider4.SpiderDatagrid

Partial Public Module Module1


    ''' <summary>
    ''' Loads every setting from the file at path into the module-level fields. The order
    ''' matters: the skip-path and content-type lists must be filled before they are converted
    ''' to globs at the end. If the date settings fail to parse, no date range is added, and
    ''' the list, pattern and validator steps below it still run.
    ''' </summary>
    Sub read_XML_config(ByVal path As String)
        ' str is reused for each text option in turn. idx is the loop counter for the table and
        ' pattern loops, and itr holds the search pattern count.
        Dim str As String
        Dim datematch As Long
        Dim search_exts() As String
        Dim idx, itr As Integer


        ' The numbered checkpoint prints mark how far loading got when it is traced in a debugger
        ' output window.
        Debug.Print("readXMLConfig_Checkpoint 1")
        Try
            ConfigOpt.Initialize(path)
            Debug.Print("readXMLConfig_Checkpoint 2")
        Catch ex As Exception
            Debug.WriteLine("Exception: " & ex.ToString)
            ' Exit code 1 ends the process before any GetOption call can run against an
            ' uninitialized ConfigOpt.
            Environment.Exit(1)
        End Try

        Debug.Print("readXMLConfig_Checkpoint 3")
        ' These numeric options are converted with Convert.ToInt32 and then cast to their enum or
        ' flag types. A non-numeric value throws FormatException, and because these lines are
        ' outside any Try, the exception leaves read_XML_config.
        SpiderLogAttributes = CType(Convert.ToInt32(ConfigOpt.GetOption("LogMask")), LogMask)
        Debug.Print("readXMLConfig_Checkpoint 3.1")
        SpiderDiskModeOptions = CType(Convert.ToInt32(ConfigOpt.GetOption("SpiderDiskModeOptions")), DiskModeOptions)
        Debug.Print("readXMLConfig_Checkpoint 3.2")
        SpiderDriveMatchType = CType(Convert.ToInt32(ConfigOpt.GetOption("SpiderDriveMatchType")), DriveType)
        Debug.Print("readXMLConfig_Checkpoint 3.3")
        SpiderWebModeOptions = CType(Convert.ToInt32(ConfigOpt.GetOption("SpiderWebModeOptions")), WebModeOptions)
        Debug.Print("readXMLConfig_Checkpoint 3.4")
        SpiderLogOptions = CType(Convert.ToInt32(ConfigOpt.GetOption("SpiderLogOptions")), LogOptions)
        Debug.Print("readXMLConfig_Checkpoint 3.5")

        Debug.Print("readXMLConfig_Checkpoint 3.6")
        SpiderRunOptions = CType(Convert.ToInt32(ConfigOpt.GetOption("SpiderRunOptions")), RunOptions)
        SpiderRunMode = CType(Convert.ToInt32(ConfigOpt.GetOption("SpiderRunMode")), RunMode)
        MenuOpts = CType(Convert.ToInt32(ConfigOpt.GetOption("MenuOpts")), MenuVisibility)
        MaxURLDepth = Convert.ToInt32(ConfigOpt.GetOption("MaxURLDepth"))
        MaxContentLength = Convert.ToInt32(ConfigOpt.GetOption("MaxContentLength"))
        DomainDepth = Convert.ToInt32(ConfigOpt.GetOption("DomainDepth"))
        SSNAreaLo = Convert.ToInt32(ConfigOpt.GetOption("SSNAreaLo"))
        SSNAreaHi = Convert.ToInt32(ConfigOpt.GetOption("SSNAreaHi"))
        Debug.Print("readXMLConfig_Checkpoint 4")

        'Try looking for settings that are not in the first versions of settings xml.
        'conversely, if it is not there, then keep the indicated default value.
        Try
            ' Only files whose SpiderVersion is 1.4 or higher have their newer keys read. For
            ' older files, every field in this block keeps the value it already had.
            Dim versionString As String = Convert.ToDouble(ConfigOpt.GetOption("SpiderVersion"))
            If versionString >= 1.4 Then
                ' GetOptionIfExists is passed the field's current value as its fallback, so a
                ' missing key leaves that field unchanged.
                SpiderUsePlugins = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("UsePlugins", SpiderUsePlugins))
                SpiderReportNotices = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("ReportNotices", SpiderReportNotices))
                SpiderReportHashes = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("ReportHashes", SpiderReportHashes))
                SpiderCompareByHash = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("CompareByHash", SpiderCompareByHash))
                ' For an Int32-backed enum, GetHashCode equals its numeric value.
                ' GetHashCode.ToString therefore supplies the current setting as text for the
                ' fallback, and Convert.ToInt32 turns it back into a number.
                EncryptScans = Convert.ToInt32(ConfigOpt.GetOptionIfExists("EncryptStateWith", EncryptScans.GetHashCode.ToString))
                DecryptScans = Convert.ToInt32(ConfigOpt.GetOptionIfExists("DecryptStateWith", DecryptScans.GetHashCode.ToString))
                defaultKeyFilePath = ConfigOpt.GetOption("DefaultKeyFilePath")
                EncryptFPdb = Convert.ToInt32(ConfigOpt.GetOptionIfExists("EncryptGlobalIgnoreWith", EncryptFPdb.GetHashCode.ToString))
                defaultFPdbKeyFilePath = ConfigOpt.GetOption("CustomGlobalIgnoreKeyFilePath")

                SpiderUseBloomFilter = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("UseBloomFilter", SpiderUseBloomFilter))
                'handle the special runoption mapped to SpiderRunSilently from 1.3 code.
                If SpiderRunSilently = True Then SpiderRunOptions = SpiderRunOptions Or RunOptions.Silent
                'next to SpiderScanAll and SpiderSkipAll -- which are mutually exclusive, need to check for that as well.. 
                Dim scanAll As Boolean
                Dim skipAll As Boolean
                scanAll = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("ScanAllFiles", SpiderScanAll))
                skipAll = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SkipAllFiles", SpiderSkipAll))
                ' For example, ScanAllFiles=True with SkipAllFiles=True shows the dialog and
                ' stores False in both fields. Any other combination is stored as read.
                If scanAll And skipAll Then
                    DiscreetBox("Current settings have both 'Scan All' and 'Skip All' turned on. These are mutually exclusive, and both will be turned off for this scan.", MsgBoxStyle.Critical, "Mutually Exclusive Settings")
                    scanAll = False
                    skipAll = False
                End If
                SpiderScanAll = scanAll
                SpiderSkipAll = skipAll

                SkipFileSizeMin = CLng(ConfigOpt.GetOptionIfExists("SkipFileSizeMin", SkipFileSizeMin))
                SkipFileSizeMax = CLng(ConfigOpt.GetOptionIfExists("SkipFileSizeMax", SkipFileSizeMax))
                GlobalIgnoreCompareBy = Convert.ToInt32(ConfigOpt.GetOptionIfExists("WhitelistCompare", GlobalIgnoreCompareBy.GetHashCode.ToString))
                SpiderRemoteLogHeartbeat = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SendRemoteHeartbeat", SpiderRemoteLogHeartbeat))
                SpiderRemoteLogHeartbeatInterval = CLng(ConfigOpt.GetOptionIfExists("RemoteHeartbeatInterval", SpiderRemoteLogHeartbeatInterval))
                SpiderReportFileDitches = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("ReportFileDitches", SpiderReportFileDitches))
                onSyslogSignalLoss = Convert.ToInt32(ConfigOpt.GetOptionIfExists("OnSyslogSignalLoss", onSyslogSignalLoss.GetHashCode.ToString))
                syslogSignalLossCheckInterval = CLng(ConfigOpt.GetOptionIfExists("OnSyslogLossReconnectInterval", syslogSignalLossCheckInterval))
                maxSyslogPings = CLng(ConfigOpt.GetOptionIfExists("OnSyslogLissMaxTries", maxSyslogPings))
                onSyslogSignalFail = Convert.ToInt32(ConfigOpt.GetOptionIfExists("OnSyslogSignalFail", onSyslogSignalFail.GetHashCode.ToString))
                SpiderShowOLEDBWarning = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("ShowOLEDbWarning", SpiderShowOLEDBWarning))
                SpiderReportPowerChanges = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("ReportPowerChanges", SpiderReportPowerChanges))
                SpiderSupressPrompt = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SuppressInitialPrompt", SpiderSupressPrompt))

            End If
        Catch ex As Exception
            ' An exception here stops the rest of this block, so later keys keep their prior
            ' values. Loading still goes on to the path and list steps below.
            Debug.Print("++++++read_xml_config exception: " & ex.ToString)
            DiscreetBox("Error reading settings file. Some values may be set to default values. Check Settings to confirm before starting any scan.", MsgBoxStyle.OkOnly, "Settings Read Error")
        End Try
        'to here...

        Debug.Print("readXMLConfig_Checkpoint 6")
        str = ConfigOpt.GetOption("SSNxmlPath")
        ' An empty SSNxmlPath keeps the existing SSN_XML_PATH. That path is what
        ' Validators.readXML loads near the end of this routine.
        If str <> String.Empty Then
            SSN_XML_PATH = str
        End If

        str = ConfigOpt.GetOption("StartDir")
        ' Directory settings pass through PathUtil.expand_path before they are stored, while the
        ' URL and text settings below are stored as read.
        StartDir = PathUtil.expand_path(str)
        Debug.WriteLine("Startdir: " & StartDir)

        str = ConfigOpt.GetOption("StateFileDir")
        StateFileDir = PathUtil.expand_path(str)
        Debug.WriteLine("StateFileDir: " & StateFileDir)
        str = ConfigOpt.GetOption("UpdateURL")
        UpdateURL = str
        Debug.WriteLine("UpdateURL: " & UpdateURL)

        str = ConfigOpt.GetOption("WebModeStartURL")
        WebModeStartURL = str

        str = ConfigOpt.GetOption("UserAgent")
        UserAgent = str

        str = ConfigOpt.GetOption("BasicAuthUser")
        BasicAuthUser = str

        str = ConfigOpt.GetOption("BasicAuthPassword")
        If str <> String.Empty Then
            ' A non-empty password is decrypted with Crypto.SpiderDecrypt, using key, salt and IV
            ' taken from the embedded resources. An empty setting stores an empty password and
            ' skips decryption.
            BasicAuthPassword = Crypto.SpiderDecrypt(str, My.Resources.UA_PASS, My.Resources.SALT, "SHA1", 8, My.Resources.IV, 128)
        Else
            BasicAuthPassword = ""
        End If

        str = ConfigOpt.GetOption("LogHost")
        Loghost = str

        str = ConfigOpt.GetOption("Facility")
        Facility = str


        Debug.WriteLine("about to load datematch")

        ' Any failure in DateMatch, DateLo or DateHi skips adding the date range. The
        ' extension lists, skip lists and search patterns below are still loaded, and the
        ' glob and type caches are still rebuilt.
        Try
            ' DateMatch, DateLo and DateHi must all convert before Match_Time.Add runs.
            ' Convert.ToDateTime parses with the current culture's date format.
            datematch = Convert.ToInt32(ConfigOpt.GetOption("DateMatch"))
            Dim m As DateMatch = CType(datematch, spider4.DateMatch)

            str = ConfigOpt.GetOption("DateLo")
            Debug.WriteLine("datelo: " & str)
            Dim datelo As Date = Convert.ToDateTime(str)

            str = ConfigOpt.GetOption("DateHi")
            Debug.WriteLine("datehi: " & str)
            Dim datehi As Date = Convert.ToDateTime(str)

            ' The parsed mode is passed to Match_Time.Add together with the low and high dates.
            Match_Time.Add(datelo, datehi, m)

        Catch ex As Exception
            Debug.WriteLine("Exception: " & ex.ToString)
        End Try

        'reset all file extension lists
        KeepExts.Clear()
        ' Clearing the source tables and their derived tables together keeps the tables
        ' consistent. SkipPaths2Globs and SkipContentRegex are refilled from SkipPaths and
        ' SkipContentTypes only at the end of this routine.
        SkipExts.Clear()
        SkipPaths.Clear()
        SkipPaths2Globs.Clear()
        SkipContentTypes.Clear()
        SkipContentRegex.Clear()

        ' TypesList is a space-separated list. For example, "doc xls" becomes the keys "doc" and
        ' "xls". An empty setting falls back to the ScanExtsInitial resource list.
        str = ConfigOpt.GetOption("TypesList")
        Debug.WriteLine("here")
        ' String.Split always returns at least one element, so an empty list is checked
        ' directly. Doubled spaces still produce empty entries.
        search_exts = str.Split(CType(" ", Char()))
        If search_exts.Length <= 0 OrElse str = String.Empty Then
            'We don't want that now, do we?  Default types list is better, no? as if weren't kludgey enough. :)
            search_exts = My.Resources.ScanExtsInitial.Split(CType(" ", Char()))
        End If
        For idx = 0 To search_exts.Length - 1
            ' Each extension is added only once. The stored value is always "1", so only the keys
            ' carry information.
            If Not KeepExts.Contains(search_exts(idx)) Then
                If Not KeepExts.ContainsKey(search_exts(idx)) Then
                    KeepExts.Add(search_exts(idx), "1")
                End If
            End If
        Next

        ' Unlike TypesList, an empty SkipList is not replaced with defaults. Splitting "" gives
        ' one empty token, which the empty check below skips, so SkipExts stays empty.
        str = ConfigOpt.GetOption("SkipList")
        search_exts = str.Split(CType(" ", Char()))
        If search_exts.Length <= 0 Then
            search_exts = My.Resources.SkipExtsInitial.Split(CType(" ", Char()))
        End If
        For idx = 0 To search_exts.Length - 1
            If search_exts(idx) <> String.Empty Then
                If Not SkipExts.ContainsKey(search_exts(idx)) Then
                    SkipExts.Add(search_exts(idx), "1")
                End If
            End If
        Next

        'New in 1.4

        'initialized the hash tables before this call, so must clear to avoid dups on redo.

        For idx = 0 To 255
            ' The keys SkipPath0 through SkipPath255 are read in order, and reading stops at the
            ' first empty one. For example, if SkipPath2 is empty, SkipPath3 is never read even
            ' when it is set.
            str = ConfigOpt.GetOption("SkipPath" & idx.ToString)

            If str <> String.Empty Then
                If Not SkipPaths.ContainsKey(str) Then
                    SkipPaths.Add(str, "1")
                End If
            Else
                ' Exit For ends the path scan at the first empty slot.
                Exit For
            End If
        Next

        For idx = 0 To 255
            ' Unlike the path scan, all 256 SkipMIME slots are checked and empty ones are passed
            ' over. Gaps between entries are therefore allowed.
            str = ConfigOpt.GetOption("SkipMIME" & idx.ToString)
            If str <> String.Empty Then
                If Not SkipContentTypes.ContainsKey(str) Then
                    SkipContentTypes.Add(str, "1")
                End If
            End If
        Next

        '----------------------------------------------------------------------------------------
        'Search Patterns
        '----------------------------------------------------------------------------------------
        searchPatternHolder.clearPatterns()
        ' Without SearchPatternCount the count is -1, so the loop runs from 0 To -2 and adds no
        ' patterns. A count of 3 reads indices 0, 1 and 2.
        itr = Convert.ToInt32(ConfigOpt.GetOptionIfExists("SearchPatternCount", -1))
        For idx = 0 To itr - 1

            Dim search_pattern_name As String = ConfigOpt.GetOptionIfExists("SearchPatternName_" & idx, String.Empty)

            ' A pattern without a name is skipped entirely. None of its other keys are read, and
            ' no entry is added for that index.
            If search_pattern_name = String.Empty Then
                sDebugPrint("read_XML_config -> SearchPatternName_" & idx & " is empty. Continuing to next Search Pattern.")
                notice_send(MessageType.system, String.Empty, "read_XML_config -> SearchPatternName_" & idx & " is empty. Continuing to next Search Pattern.")
                Continue For  'continue to next pattern, failsafe, so do not load rest of data
            End If
            Dim search_pattern_custom As Boolean = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternCustom_" & idx, False))

            Dim search_pattern_enabled As Boolean = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternEnabled_" & idx, False))

            ' A custom pattern cannot take the short code of a system pattern, because system
            ' patterns are looked up by that code below.
            If SystemPatternTools.isValidSystemPatternShortCode(search_pattern_name) And search_pattern_custom = True Then
                sDebugPrint("read_XML_config -> Custom pattern with System Pattern Short Name not allowed. Continuing to next Search Pattern -> " & search_pattern_name)
                notice_send(MessageType.system, String.Empty, "read_XML_config -> Custom pattern with System Pattern Short Name not allowed. Continuing to next Search Pattern. -> " & search_pattern_name)
                Continue For  'continue to next pattern, failsafe, so do not load rest of data
            End If


            ' A missing hit count or density sample size defaults to 0. A missing greedy flag or
            ' bloom option defaults to False.
            Dim search_pattern_min_hitcount As Integer = Convert.ToInt32(ConfigOpt.GetOptionIfExists("SearchPatternMinHitcount_" & idx, 0))
            Dim search_pattern_max_hitcount As Integer = Convert.ToInt32(ConfigOpt.GetOptionIfExists("SearchPatternMaxHitcount_" & idx, 0))
            ' Storing a Boolean in an Integer turns True into -1 and False into 0. The later "<>
            ' 0" test turns the value back into a Boolean, so -1 becomes True.
            Dim search_pattern_greedy_max As Integer = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternGreedyMax_" & idx, False))

            Dim search_pattern_density_samplesize As Integer = Convert.ToInt32(ConfigOpt.GetOptionIfExists("SearchPatternDensitySampleSize_" & idx, 0))
            Dim search_pattern_greedy_density As Integer = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternGreedyDensity_" & idx, False))

            Dim search_pattern_bloom_enabled As Boolean = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternUseBloomFilter_" & idx, False))
            Dim bloom_opt_strip_punc As Boolean = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternBloomOpt_StripPunc_" & idx.ToString, False))
            Dim bloom_opt_strip_white As Boolean = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternBloomOpt_StripWhite_" & idx.ToString, False))
            Dim bloom_opt_all_lower As Boolean = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternBloomOpt_AllLower_" & idx.ToString, False))
            ' The bloom options are built for both custom and system patterns. The bloom file name
            ' is derived from the pattern name.
            Dim bloomopt As New BloomFilterOpt With {.noPunctuation = bloom_opt_strip_punc, _
                                                     .noWhitespace = bloom_opt_strip_white, _
                                                     .allLowercase = bloom_opt_all_lower, _
                                                     .bloomFilterFileName = BloomFilters.generateBloomFileName(search_pattern_name)}

            ' When the key is missing, the word-break requirement defaults to True rather than
            ' False.
            Dim search_pattern_requires_word_break As Boolean = Convert.ToBoolean(ConfigOpt.GetOptionIfExists("SearchPatternReqWordBreaks_" & idx, True))
            sDebugPrint("read_XML_config -> Req Word Breaks: SearchPatternReqWordBreaks_" & idx & " = " & search_pattern_requires_word_break)

            If search_pattern_custom Then
                Dim search_pattern_description As String = ConfigOpt.GetOptionIfExists("SearchPatternDescription_" & idx, String.Empty)

                Dim search_pattern_regex As String = ConfigOpt.GetOptionIfExists("SearchPatternRegex_" & idx, String.Empty)

                ' A custom pattern with no regex is skipped, so no entry is added for that index.
                If search_pattern_regex = String.Empty Then
                    sDebugPrint("read_XML_config -> SearchPatternRegex_" & idx & " is empty. Continuing to next Search Pattern.")
                    notice_send(MessageType.system, String.Empty, "read_XML_config -> SearchPatternRegex_" & idx & " is empty. Continuing to next Search Pattern.")
                    Continue For  'continue to next pattern, failsafe, so do not load rest of data
                End If

                ' The validator and its extras are read with GetOption rather than
                ' GetOptionIfExists. Both are converted to integers and stored as the Validator
                ' and ValidatorExtras enums.
                Dim search_pattern_regex_validator As Module1.Validator = Convert.ToInt32(ConfigOpt.GetOption("SearchPatternRegexValidator_" & idx))
                Dim search_pattern_regex_validator_extras As Module1.ValidatorExtras = Convert.ToInt32(ConfigOpt.GetOption("SearchPatternRegexValidatorExtras_" & idx))

                Dim regexlist As New ArrayList
                ' Each custom pattern has exactly one RegexEntry, named after the pattern with
                ' "_Regex" appended. It uses RegexOptions.None, so matching is case-sensitive
                ' unless the expression sets inline options.
                regexlist.Add(New RegexEntry(Nothing, search_pattern_regex, search_pattern_name & "_Regex", search_pattern_regex_validator, search_pattern_regex_validator_extras, RegexOptions.None))
                ' The greedy flags are passed as Booleans through the "<> 0" test. The remaining
                ' arguments come straight from the values read above.
                searchPatternHolder.addPattern(New searchPatternDesc(search_pattern_name, search_pattern_description, regexlist, search_pattern_min_hitcount, _
                                                                     search_pattern_max_hitcount, (search_pattern_greedy_max <> 0), search_pattern_density_samplesize, (search_pattern_greedy_density <> 0), _
                                                                     search_pattern_bloom_enabled, bloomopt, search_pattern_requires_word_break, search_pattern_enabled))

            Else    '---- Not Custom must be a System Pattern
                ' A system pattern's definition comes from SystemPatternReferenceBlock, looked up
                ' by its short code. The settings file supplies only the hit counts, density,
                ' greedy, bloom, word-break and enabled values.
                If SystemPatternTools.isValidSystemPatternShortCode(search_pattern_name) Then

                    Dim key As String = search_pattern_name
                    Dim val = SystemPatternTools.SystemPatternReferenceBlock(key)
                    searchPatternHolder.addPattern(New searchPatternDesc(val, search_pattern_min_hitcount, search_pattern_max_hitcount, _
                                                                         (search_pattern_greedy_max <> 0), search_pattern_density_samplesize, (search_pattern_greedy_density <> 0), _
                                                                         search_pattern_bloom_enabled, bloomopt, search_pattern_requires_word_break, search_pattern_enabled))
                Else
                    ' A non-custom name that is not a known short code is reported and skipped. No
                    ' entry is added for that index.
                    sDebugPrint("read_XML_config -> SearchPatternName_" & idx & " is listed as a System Pattern but contains and Invalid ShortCode. Continuing to next Search Pattern.")
                    notice_send(MessageType.system, String.Empty, "read_XML_config -> SearchPatternName_" & idx & " has invalid ShortCode. Continuing to next Search Pattern.")
                    Continue For  'continue to next pattern, failsafe, so do not load rest of data
                End If

            End If

        Next

        '----------------------------------------------------------------------------------------


        Validators.readXML(SSN_XML_PATH, ValidatorExtras.US_SSN)

        Debug.Print("read_XML_config: Custom Regex -> readXML")

        ' paths2globs runs only after the SkipPath loop has filled SkipPaths, so SkipPaths2Globs
        ' reflects every path read above.
        PathUtil.paths2globs(SkipPaths, SkipPaths2Globs)
        Debug.Print("read_XML_config: Custom Regex -> path2globs -> paths")
        ' In the same way, SkipContentRegex is built from the completed SkipContentTypes table.
        PathUtil.paths2globs(SkipContentTypes, SkipContentRegex)
        Debug.Print("read_XML_config: Custom Regex -> path2globs -> types")

        ' Cache_Types runs last, after KeepExts, SkipExts and the content-type tables have all
        ' been refilled.
        Cache_Types()

        Debug.Print("read_XML_config: Custom Regex -> EXITING readXML")
    End Sub

End Module
