Imports System.IO
Imports System.Globalization
Imports System.Text.RegularExpressions

Partial Public Module Module1

    ''' <summary>
    ''' True when path matches glob, a regex from the skip-path tables or the ignore list,
    ''' ignoring case. A missing or invalid glob matches nothing.
    ''' </summary>
    Public Function do_glob(ByVal path As String, ByVal glob As String) As Boolean
        ' Or does not short-circuit, so both checks always run; neither throws, and a Nothing or
        ' empty path or glob returns False before Regex is reached.
        If String.IsNullOrEmpty(path) Or String.IsNullOrEmpty(glob) Then Return False
        Try
            ' The glob is parsed as a .NET regular expression, not a wildcard pattern, and it may
            ' match anywhere in the path unless anchored. For example, "\.tmp$" matches
            ' "C:\a\B.TMP" because case is ignored, while "*.tmp" throws.
            Return Regex.IsMatch(path, glob, RegexOptions.IgnoreCase)
        Catch ex As ArgumentException
            ' Regex.IsMatch raises ArgumentException for a pattern that does not parse. The
            ' pattern is written to Debug output and the path counts as not matching, so callers
            ' get a plain False instead of an exception.
            Debug.WriteLine("do_glob -> bad glob [" & glob & "]: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes every setting that read_XML_config reads, from the same fields, to a new file at
    ''' path. Numbers and enums are written as integers, flags as True/False, dates in the current
    ''' culture, and the HTTP password encrypted as in the registry store.
    ''' </summary>
    Public Sub save_XML_config(ByVal path As String)
        ' read_XML_config reads the newer keys only from files of version 1.4 or later.
        Dim asmVersion As Version = Reflection.Assembly.GetExecutingAssembly.GetName.Version
        ' Builds "Major.Minor" and parses it with the invariant culture, so a comma decimal
        ' separator on the machine cannot break the parse. For example, an assembly version
        ' 1.4.x.x gives 1.4.
        Dim version As Double = Double.Parse(asmVersion.Major & "." & asmVersion.Minor, CultureInfo.InvariantCulture)

        ' Clearing first makes the stored file hold exactly the keys set below. Nothing is left
        ' over from an earlier read or from change_XML_config.
        ConfigOpt.Clear()

        ConfigOpt.SetOption("SpiderVersion", version.ToString)
        ' Enums and flag sets are cast to Integer, so the file holds their numeric value. For
        ' example, flags 1 and 4 set together are stored as "5".
        ConfigOpt.SetOption("LogMask", CInt(SpiderLogAttributes).ToString)
        ConfigOpt.SetOption("SpiderDiskModeOptions", CInt(SpiderDiskModeOptions).ToString)
        ConfigOpt.SetOption("SpiderDriveMatchType", CInt(SpiderDriveMatchType).ToString)
        ConfigOpt.SetOption("SpiderWebModeOptions", CInt(SpiderWebModeOptions).ToString)
        ConfigOpt.SetOption("SpiderLogOptions", CInt(SpiderLogOptions).ToString)
        ConfigOpt.SetOption("SpiderRunOptions", CInt(SpiderRunOptions).ToString)
        ConfigOpt.SetOption("SpiderRunMode", CInt(SpiderRunMode).ToString)
        ConfigOpt.SetOption("MenuOpts", CInt(MenuOpts).ToString)
        ConfigOpt.SetOption("MaxURLDepth", MaxURLDepth.ToString)
        ConfigOpt.SetOption("MaxContentLength", MaxContentLength.ToString)
        ConfigOpt.SetOption("DomainDepth", DomainDepth.ToString)
        ConfigOpt.SetOption("SSNAreaLo", SSNAreaLo.ToString)
        ConfigOpt.SetOption("SSNAreaHi", SSNAreaHi.ToString)

        ' Boolean.ToString writes "True" or "False", the form these flag keys are stored in.
        ConfigOpt.SetOption("UsePlugins", SpiderUsePlugins.ToString)
        ConfigOpt.SetOption("ReportNotices", SpiderReportNotices.ToString)
        ConfigOpt.SetOption("ReportHashes", SpiderReportHashes.ToString)
        ConfigOpt.SetOption("CompareByHash", SpiderCompareByHash.ToString)
        ' The encrypt and decrypt choices are stored as separate keys, since
        ' applyCommandLineSettings can set them independently.
        ConfigOpt.SetOption("EncryptStateWith", CInt(EncryptScans).ToString)
        ConfigOpt.SetOption("DecryptStateWith", CInt(DecryptScans).ToString)
        ConfigOpt.SetOption("DefaultKeyFilePath", defaultKeyFilePath)
        ConfigOpt.SetOption("EncryptGlobalIgnoreWith", CInt(EncryptFPdb).ToString)
        ConfigOpt.SetOption("CustomGlobalIgnoreKeyFilePath", defaultFPdbKeyFilePath)
        ConfigOpt.SetOption("UseBloomFilter", SpiderUseBloomFilter.ToString)
        ConfigOpt.SetOption("ScanAllFiles", SpiderScanAll.ToString)
        ConfigOpt.SetOption("SkipAllFiles", SpiderSkipAll.ToString)
        ConfigOpt.SetOption("SkipFileSizeMin", SkipFileSizeMin.ToString)
        ConfigOpt.SetOption("SkipFileSizeMax", SkipFileSizeMax.ToString)
        ConfigOpt.SetOption("WhitelistCompare", CInt(GlobalIgnoreCompareBy).ToString)
        ConfigOpt.SetOption("SendRemoteHeartbeat", SpiderRemoteLogHeartbeat.ToString)
        ConfigOpt.SetOption("RemoteHeartbeatInterval", SpiderRemoteLogHeartbeatInterval.ToString)
        ConfigOpt.SetOption("ReportFileDitches", SpiderReportFileDitches.ToString)
        ConfigOpt.SetOption("OnSyslogSignalLoss", CInt(onSyslogSignalLoss).ToString)
        ConfigOpt.SetOption("OnSyslogLossReconnectInterval", syslogSignalLossCheckInterval.ToString)
        ConfigOpt.SetOption("OnSyslogLissMaxTries", maxSyslogPings.ToString)
        ConfigOpt.SetOption("OnSyslogSignalFail", CInt(onSyslogSignalFail).ToString)
        ConfigOpt.SetOption("ShowOLEDbWarning", SpiderShowOLEDBWarning.ToString)
        ConfigOpt.SetOption("ReportPowerChanges", SpiderReportPowerChanges.ToString)
        ConfigOpt.SetOption("SuppressInitialPrompt", SpiderSupressPrompt.ToString)

        ConfigOpt.SetOption("SSNxmlPath", SSN_XML_PATH)
        ConfigOpt.SetOption("StartDir", StartDir)
        ConfigOpt.SetOption("StateFileDir", StateFileDir)
        ConfigOpt.SetOption("UpdateURL", UpdateURL)
        ConfigOpt.SetOption("WebModeStartURL", WebModeStartURL)
        ConfigOpt.SetOption("UserAgent", UserAgent)
        ConfigOpt.SetOption("BasicAuthUser", BasicAuthUser)
        ' An empty password is stored empty, which read_XML_config takes as no password.
        If String.IsNullOrEmpty(BasicAuthPassword) Then
            ConfigOpt.SetOption("BasicAuthPassword", String.Empty)
        Else
            ConfigOpt.SetOption("BasicAuthPassword", Crypto.SpiderEncrypt(BasicAuthPassword, My.Resources.UA_PASS, My.Resources.SALT, "SHA1", 8, My.Resources.IV, 128))
        End If
        ConfigOpt.SetOption("LogHost", Loghost)
        ConfigOpt.SetOption("Facility", Facility)

        ConfigOpt.SetOption("DateMatch", CInt(Match_Time.GetMatchType).ToString)
        ConfigOpt.SetOption("DateLo", CDate(Match_Time.GetDateLo).ToString)
        ConfigOpt.SetOption("DateHi", CDate(Match_Time.GetDateHi).ToString)

        ' Extensions are joined by single spaces in case-insensitive order, the same form Form6
        ' shows. For example, keys "txt", "Doc" and "csv" are stored as "csv Doc txt".
        ConfigOpt.SetOption("TypesList", String.Join(" ", sortedKeys(KeepExts)))
        ConfigOpt.SetOption("SkipList", String.Join(" ", sortedKeys(SkipExts)))

        ' read_XML_config stops at the first missing SkipPath number and reads at most 256.
        Dim idx As Integer = 0
        ' Paths are numbered from 0 in sorted order with no gaps, so the numbers run on without a
        ' break. The idx > 255 check stops at SkipPath255, and any further paths are not written.
        For Each skipPath As String In sortedKeys(SkipPaths)
            If idx > 255 Then Exit For
            ConfigOpt.SetOption("SkipPath" & idx.ToString, skipPath)
            idx += 1
        Next
        ' idx is reset so content types are numbered from SkipMIME0, with the same limit of 256.
        idx = 0
        For Each skipMIME As String In sortedKeys(SkipContentTypes)
            If idx > 255 Then Exit For
            ConfigOpt.SetOption("SkipMIME" & idx.ToString, skipMIME)
            idx += 1
        Next

        ' System patterns are stored by short code only; custom ones also carry their first regex.
        Dim patterns As List(Of searchPatternDesc) = searchPatternHolder.List
        ' The count tells how many indexed groups follow. Each group's keys end in "_" plus the
        ' pattern's position in the list, so the third pattern's name goes under
        ' SearchPatternName_2.
        ConfigOpt.SetOption("SearchPatternCount", patterns.Count.ToString)
        For idx = 0 To patterns.Count - 1
            Dim p As searchPatternDesc = patterns(idx)
            Dim n As String = "_" & idx.ToString
            ConfigOpt.SetOption("SearchPatternName" & n, p.patternName)
            ConfigOpt.SetOption("SearchPatternCustom" & n, p.customPattern.ToString)
            ConfigOpt.SetOption("SearchPatternEnabled" & n, p.patternEnabled.ToString)
            ConfigOpt.SetOption("SearchPatternMinHitcount" & n, p.minHitNum.ToString)
            ConfigOpt.SetOption("SearchPatternMaxHitcount" & n, p.maxHitNum.ToString)
            ConfigOpt.SetOption("SearchPatternGreedyMax" & n, p.greedyMax.ToString)
            ConfigOpt.SetOption("SearchPatternDensitySampleSize" & n, p.densitySample.ToString)
            ConfigOpt.SetOption("SearchPatternGreedyDensity" & n, p.greedyDensity.ToString)
            ConfigOpt.SetOption("SearchPatternUseBloomFilter" & n, p.useBloomFilter.ToString)
            ConfigOpt.SetOption("SearchPatternBloomOpt_StripPunc" & n, p.bloomFilterOpts.noPunctuation.ToString)
            ConfigOpt.SetOption("SearchPatternBloomOpt_StripWhite" & n, p.bloomFilterOpts.noWhitespace.ToString)
            ConfigOpt.SetOption("SearchPatternBloomOpt_AllLower" & n, p.bloomFilterOpts.allLowercase.ToString)
            ConfigOpt.SetOption("SearchPatternReqWordBreaks" & n, p.reqWordBreaks.ToString)
            If p.customPattern Then
                ConfigOpt.SetOption("SearchPatternDescription" & n, p.patternDesc)
                ' AndAlso keeps Count from being read when regexList is Nothing. A custom pattern
                ' without regexes gets only its description.
                If p.regexList IsNot Nothing AndAlso p.regexList.Count > 0 Then
                    Dim re As RegexEntry = CType(p.regexList(0), RegexEntry)
                    ConfigOpt.SetOption("SearchPatternRegex" & n, CStr(re.RegString))
                    ConfigOpt.SetOption("SearchPatternRegexValidator" & n, CInt(re.RegValidator).ToString)
                    ConfigOpt.SetOption("SearchPatternRegexValidatorExtras" & n, CInt(re.RegValidatorExtra).ToString)
                End If
            End If
        Next

        ' GetDirectoryName gives an empty string for a bare name such as "current.xml", and then
        ' nothing is created. For "C:\cfg\new\a.xml", CreateDirectory makes every missing level
        ' before Store writes the file.
        Dim dir As String = IO.Path.GetDirectoryName(path)
        If Not String.IsNullOrEmpty(dir) AndAlso Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
        ConfigOpt.Store(path)
    End Sub

    ''' <summary>
    ''' Each key is turned into a string with CStr and the list is sorted with OrdinalIgnoreCase,
    ''' giving the same order for display in Form6 and Form8 and for saving. An empty table gives an
    ''' empty array, which String.Join turns into an empty string.
    ''' </summary>
    Friend Function sortedKeys(ByVal table As Hashtable) As String()
        Dim keys As New List(Of String)
        For Each key As Object In table.Keys
            keys.Add(CStr(key))
        Next
        keys.Sort(StringComparer.OrdinalIgnoreCase)
        Return keys.ToArray
    End Function

    ''' <summary>
    ''' Sets one key in the XML config held in memory and, if save, writes it back to the XML
    ''' config file in use.
    ''' </summary>
    Public Sub change_XML_config(ByVal key As String, ByVal value As String, ByVal save As Boolean)
        ' The in-memory value always changes. The file is written only when save is True, the
        ' XMLconfig option is set (as /C: does) and the path is not empty.
        ConfigOpt.SetOption(key, value)
        Dim path As String = CStr(MyArgs.GetXMLConfigPath)
        If save And CBool(MyArgs(ArgOpts.XMLconfig)) And Not String.IsNullOrEmpty(path) Then
            ' Store writes the whole in-memory set, so keys changed earlier with save False are
            ' written here too.
            ConfigOpt.Store(path)
        End If
    End Sub

    ''' <summary>
    ''' Puts every setting that the XML config holds back to its factory value (the field
    ''' initializers, the extension lists from the resources, SSN and credit card patterns).
    ''' Nothing is written: default_config saves these values to current.xml when no file exists,
    ''' and last_config calls this before reading current.xml so the read starts from here.
    ''' </summary>
    Public Sub factory_config()
        SpiderLogAttributes = CType(1273, LogMask)
        ' Each flag set starts at its cleared member, so no option is on until the settings file
        ' or applyCommandLineSettings turns it on.
        SpiderDiskModeOptions = DiskModeOptions.cleared
        SpiderDriveMatchType = DriveType.cleared
        SpiderWebModeOptions = WebModeOptions.cleared
        SpiderLogOptions = LogOptions.cleared
        SpiderRunOptions = RunOptions.cleared
        SpiderRunMode = RunMode.Disk
        MenuOpts = MenuVisibility.cleared
        MaxURLDepth = 10
        MaxContentLength = 10
        DomainDepth = 3
        SSNAreaLo = 0
        SSNAreaHi = 0

        SpiderUsePlugins = False
        SpiderReportNotices = True
        SpiderReportHashes = True
        SpiderCompareByHash = False
        EncryptScans = EncryptScanBy.askEachTime
        DecryptScans = EncryptScanBy.askEachTime
        EncryptFPdb = EncryptScanBy.BLAH
        ' The default key file sits in a Spider folder under the user's local application data
        ' folder. The Global Ignore key file starts at the same path.
        defaultKeyFilePath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider\" & My.Resources.Entropy_File
        defaultFPdbKeyFilePath = defaultKeyFilePath
        SpiderUseBloomFilter = False
        SpiderScanAll = False
        SpiderSkipAll = False
        SkipFileSizeMin = -1
        SkipFileSizeMax = -1
        GlobalIgnoreCompareBy = WhiteListCompare.NoCompare
        SpiderRemoteLogHeartbeat = False
        SpiderRemoteLogHeartbeatInterval = -1
        SpiderReportFileDitches = False
        onSyslogSignalLoss = onSignalLoss.cleared
        syslogSignalLossCheckInterval = 0
        maxSyslogPings = 0
        onSyslogSignalFail = onSignalLoss.cleared
        SpiderShowOLEDBWarning = True
        SpiderReportPowerChanges = True
        SpiderSupressPrompt = False

        SSN_XML_PATH = "SSN.xml"
        StartDir = My.Resources.STARTDIR
        StateFileDir = ""
        UpdateURL = ""
        WebModeStartURL = ""
        UserAgent = ""
        BasicAuthUser = ""
        BasicAuthPassword = ""
        Loghost = ""
        Facility = "local0"

        ' Match_Time is replaced with a new object rather than reset in place: both bounds are
        ' Date.MinValue and matching is cleared.
        Match_Time = New FileTimeMatch(Date.MinValue, Date.MinValue, DateMatch.cleared)

        KeepExts.Clear()
        ' The resource lists are split on single spaces. The empty-string check drops the empty
        ' pieces that double or trailing spaces leave, and ContainsKey skips repeats so Add cannot
        ' throw on a duplicate key.
        For Each ext As String In My.Resources.ScanExtsInitial.Split(" "c)
            If ext <> String.Empty And Not KeepExts.ContainsKey(ext) Then KeepExts.Add(ext, "1")
        Next
        SkipExts.Clear()
        For Each ext As String In My.Resources.SkipExtsInitial.Split(" "c)
            If ext <> String.Empty And Not SkipExts.ContainsKey(ext) Then SkipExts.Add(ext, "1")
        Next
        ' The glob and regex tables are cleared together with the path and content-type lists, so
        ' none of them keeps entries from the previous settings.
        SkipPaths.Clear()
        SkipPaths2Globs.Clear()
        SkipContentTypes.Clear()
        SkipContentRegex.Clear()

        ' Clearing first and then adding both short codes in this order leaves exactly the SSN
        ' pattern followed by the credit card pattern. save_XML_config would then number them _0
        ' and _1.
        searchPatternHolder.clearPatterns()
        For Each shortCode As String In New String() {"SYSPAT_SSN", "SYSPAT_CCN"}
            searchPatternHolder.addPattern(New searchPatternDesc(SystemPatternTools.SystemPatternReferenceBlock(shortCode), _
                                                                 0, 0, False, 0, False, False, Nothing, True, True))
        Next
    End Sub

End Module
