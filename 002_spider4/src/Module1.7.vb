Imports System.Data.SQLite
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Imports System.Text.RegularExpressions

Partial Public Module Module1

    '   KeepStateOnExit defined in the registry

    ''''''''''''''''''''''''''
    '     globally scoped to module

    '  If we have not "loaded" a state file then we may have to delete
    '   the loadedStateFile

    'this is true if we had to read in a partial state file either due to
    '   a broken statefile being fixed or a BGAgent state file that wasn't completed
    '   if true, the ss3 file needs to always be deleted when the scan is complete.  Otherwise its ok.

    ''' <summary>
    ''' Prints the fingerprint and then each value that went into it, one per line prefixed "+: ".
    ''' SkipExts, KeepExts and SkipPaths must be set, or enumerating them throws.
    ''' </summary>
    Public Sub DumpConfigState()
        sDebugPrint("+: GetConfigState = " & GetConfigState())
        sDebugPrint("+: " & StartDir)
        sDebugPrint("+: " & searchPatternHolder.listToString())
        sDebugPrint("+: " & SSNAreaLo.ToString())
        sDebugPrint("+: " & SSNAreaHi.ToString())
        sDebugPrint("+: " & StateFileDir)
        sDebugPrint("+: " & SpiderDiskModeOptions.GetHashCode.ToString)
        sDebugPrint("+: " & Match_Time.GetMatchType.ToString)
        sDebugPrint("+: " & Match_Time.GetDateLo.ToString)
        sDebugPrint("+: " & Match_Time.GetDateHi.ToString)
        sDebugPrint("+: " & SpiderLogOptions.ToString)
        sDebugPrint("+: " & Loghost)
        sDebugPrint("+: " & Facility)
        sDebugPrint("+: " & CStr(SpiderReportNotices))
        sDebugPrint("+: " & CStr(SpiderReportHashes))
        sDebugPrint("+: " & CStr(SpiderReportPowerChanges))
        sDebugPrint("+: " & CStr(SpiderSupressPrompt))
        sDebugPrint("+: " & GlobalIgnoreCompareBy.ToString)

        'This is Global and I need it here Nowprint out the KeepExts, SkipExts, SkipPaths
        ' We don't want to mess with the original list so:

        ' Let's load up the skipExts
        Dim ArList As New ArrayList
        Dim i As IDictionaryEnumerator = SkipExts.GetEnumerator
        While i.MoveNext
            ArList.Add("SkipExt:" & i.Key.ToString)
        End While
        ArList.Sort()
        For Each li As String In ArList
            sDebugPrint("+: " & li)
        Next
        ArList.Clear()

        ' Now do the same for KeepExts
        i = KeepExts.GetEnumerator
        While i.MoveNext
            ArList.Add("KeepExt:" & i.Key.ToString)
        End While
        ArList.Sort()
        For Each li As String In ArList
            sDebugPrint("+: " & li)
        Next
        ArList.Clear()

        ' Now do the same for SkipPaths
        i = SkipPaths.GetEnumerator
        While i.MoveNext
            ArList.Add("SkipPath:" & i.Key.ToString)
        End While
        ArList.Sort()
        For Each li As String In ArList
            sDebugPrint("+: " & li)
        Next

        sDebugPrint("+: " & EncryptScans.GetHashCode.ToString)
        sDebugPrint("+: " & DecryptScans.GetHashCode.ToString)
        sDebugPrint("+: " & EncryptFPdb.GetHashCode.ToString)
        sDebugPrint("+: " & defaultKeyFilePath)
        sDebugPrint("+: " & SpiderUseBloomFilter.GetHashCode.ToString)
        sDebugPrint("+: " & SpiderScanOneFile.GetHashCode.ToString)
        sDebugPrint("+: " & SpiderRunOptions.GetHashCode.ToString)

        sDebugPrint("+: " & SpiderScanAll.ToString)
        sDebugPrint("+: " & SpiderSkipAll.ToString)

        sDebugPrint("+: " & SkipFileSizeMax.ToString)
        sDebugPrint("+: " & SkipFileSizeMin.ToString)
        sDebugPrint("+: " & SpiderRemoteLogHeartbeat.ToString)
        sDebugPrint("+: " & SpiderRemoteLogHeartbeatInterval.ToString)
        sDebugPrint("+: " & SpiderReportFileDitches.ToString)

        sDebugPrint("+: " & onSyslogSignalLoss.GetHashCode.ToString)
        sDebugPrint("+: " & syslogSignalLossCheckInterval.ToString)
        sDebugPrint("+: " & maxSyslogPings.ToString)
        sDebugPrint("+: " & onSyslogSignalFail.GetHashCode.ToString)
        sDebugPrint("+: " & SpiderShowOLEDBWarning.ToString)
        sDebugPrint("+: " & SpiderUsePlugins.ToString)
        sDebugPrint("+: " & SpiderDriveMatchType.GetHashCode.ToString)
        sDebugPrint("+: " & defaultFPdbKeyFilePath)


    End Sub

    ''' <summary>
    ''' Returns an SHA-1 hex fingerprint of the scan settings. DumpConfigState prints the same
    ''' values in the same order, so the two lists should change together.
    ''' </summary>
    Public Function GetConfigState() As String
        Dim configstate As New StringBuilder
        Dim hasher As New SHA1CryptoServiceProvider

        configstate.Append(StartDir)
        configstate.Append(searchPatternHolder.listToString())
        configstate.Append(SSNAreaLo.ToString())
        configstate.Append(SSNAreaHi.ToString())
        configstate.Append(StateFileDir)
        configstate.Append(SpiderDiskModeOptions.GetHashCode.ToString)
        configstate.Append(Match_Time.GetMatchType.ToString)
        configstate.Append(Match_Time.GetDateLo.ToString)
        configstate.Append(Match_Time.GetDateHi.ToString)
        configstate.Append(SpiderLogOptions.ToString)
        configstate.Append(Loghost)
        configstate.Append(Facility)
        ' Append(Boolean) adds the text "True" or "False".
        configstate.Append(SpiderReportNotices)
        configstate.Append(SpiderReportHashes)
        configstate.Append(SpiderReportPowerChanges)
        configstate.Append(SpiderSupressPrompt)
        configstate.Append(GlobalIgnoreCompareBy.ToString)

        'This is Global and I need it here Nowprint out the KeepExts, SkipExts, SkipPaths
        ' We don't want to mess with the original list so:

        ' Let's load up the skipExts
        Dim ArList As New ArrayList
        Dim i As IDictionaryEnumerator = SkipExts.GetEnumerator
        While i.MoveNext
            ArList.Add("SkipExt:" & i.Key.ToString)
        End While
        ' Hashtable enumeration order is not defined, so the keys are sorted before appending;
        ' without this the same settings could hash differently. The prefix keeps an identical key
        ' in two tables apart.
        ArList.Sort()
        For Each li As String In ArList
            configstate.Append(li)
        Next
        ' Cleared so the KeepExts pass starts without the SkipExt entries.
        ArList.Clear()

        ' Now do the same for KeepExts
        i = KeepExts.GetEnumerator
        While i.MoveNext
            ArList.Add("KeepExt:" & i.Key.ToString)
        End While
        ArList.Sort()
        For Each li As String In ArList
            configstate.Append(li)
        Next
        ArList.Clear()

        ' Now do the same for SkipPaths
        i = SkipPaths.GetEnumerator
        While i.MoveNext
            ArList.Add("SkipPath:" & i.Key.ToString)
        End While
        ArList.Sort()
        For Each li As String In ArList
            configstate.Append(li)
        Next
        configstate.Append(EncryptScans.GetHashCode.ToString)
        configstate.Append(DecryptScans.GetHashCode.ToString)
        configstate.Append(EncryptFPdb.GetHashCode.ToString)
        configstate.Append(defaultKeyFilePath)
        ' Boolean.GetHashCode gives 1 for True and 0 for False, while ToString below gives "True"
        ' or "False". Switching a setting between the two forms changes the fingerprint.
        configstate.Append(SpiderUseBloomFilter.GetHashCode.ToString)
        configstate.Append(SpiderScanOneFile.GetHashCode.ToString)
        configstate.Append(SpiderRunOptions.GetHashCode.ToString)

        configstate.Append(SpiderScanAll.ToString)
        configstate.Append(SpiderSkipAll.ToString)

        configstate.Append(SkipFileSizeMax.ToString)
        configstate.Append(SkipFileSizeMin.ToString)
        configstate.Append(SpiderRemoteLogHeartbeat.ToString)
        configstate.Append(SpiderRemoteLogHeartbeatInterval.ToString)
        configstate.Append(SpiderReportFileDitches.ToString)

        configstate.Append(onSyslogSignalLoss.GetHashCode.ToString)
        configstate.Append(syslogSignalLossCheckInterval.ToString)
        configstate.Append(maxSyslogPings.ToString)
        configstate.Append(onSyslogSignalFail.GetHashCode.ToString)
        configstate.Append(SpiderShowOLEDBWarning.ToString)
        configstate.Append(SpiderUsePlugins.ToString)
        configstate.Append(SpiderDriveMatchType.GetHashCode.ToString)
        configstate.Append(defaultFPdbKeyFilePath)


        Dim hashBytes As Byte()
        ' Values are joined in the order appended above, so reordering, adding or dropping any
        ' line changes the fingerprint even when no setting changed.
        hashBytes = hasher.ComputeHash(StringDohicky.StrToByteArray(configstate.ToString))
        Dim sb As New System.Text.StringBuilder()
        For Each Item As Byte In hashBytes
            ' X1 sets a minimum of one hex digit, so bytes below 16 give one character. For
            ' example, 0x0A becomes "A" and 0xAB becomes "AB". The fingerprint is therefore 20 to
            ' 40 characters long, and changing the format changes every value it produces.
            sb.Append(String.Format("{0:X1}", Item))
        Next
        Return sb.ToString
    End Function

    Public Function evalBooleanString(ByVal expression As String) As Boolean
        ' This function will take a string such as (0and (0or 1))
        ' and return a boolean value.
        ' it's dumb, we do not support spaces, parens must match, 
        ' exressions must be balanced in an indesirable way - everything has to be dicotimized.

        expression = expression.ToLower
        ' Lowercasing first lets TRUE, True and true all become 1.
        expression = expression.Replace("false", "0")
        expression = expression.Replace("true", "1")
        expression = expression.Replace(" ", "")

        Debug.Print("   evalBooleanString() -> expression Orig: " & expression)
        Dim lastExpression As String
        ' Every replacement shortens the string, so the loop always ends. Example: "(0and(0or1))"
        ' becomes "(0and(1))", then "(0)", then "0", and a fourth pass changes nothing. Within one
        ' pass all "and" rules run before the "or" rules.
        Do
            lastExpression = expression
            expression = expression.Replace("(0)", "0")
            expression = expression.Replace("(1)", "1")
            expression = expression.Replace("0and0", "0")
            expression = expression.Replace("0and1", "0")
            expression = expression.Replace("1and0", "0")
            expression = expression.Replace("1and1", "1")
            expression = expression.Replace("0or0", "0")
            expression = expression.Replace("0or1", "1")
            expression = expression.Replace("1or0", "1")
            expression = expression.Replace("1or1", "1")
        Loop Until lastExpression = expression
        Debug.Print("   evalBooleanString() -> expression Result: " & expression)

        ' Returning 0 or 1 converts to False or True. Anything else left over raises
        ' ArgumentException, such as an empty string, unmatched parentheses or an unknown word
        ' like "not". A Nothing expression fails earlier at ToLower.
        If expression = "0" Then
            Return 0
        ElseIf expression = "1" Then
            Return 1
        Else
            Throw New ArgumentException("expression")
        End If
    End Function

    Public Function GetFileType(ByVal path As String) As String

        Dim type As String = ""
        ' Path.GetExtension returns "" for a path without an extension and Nothing for a Nothing
        ' path, so a Nothing path throws here. Lowercasing makes the matches below
        ' case-insensitive.
        Dim exts As String = System.IO.Path.GetExtension(path).ToLower
        Select Case exts
            Case ".doc", ".docx"
                type = "Microsoft Word document"
            Case ".xls", ".xlsx"
                type = "Microsoft Excel spreadsheet"
            Case ".mdb"
                type = "Microsoft Access database"
            Case ".fm5", ".fm6", ".fm7", ".fm8"
                type = "FileMaker Pro database"
            Case ".odt", ".ods", ".odp"
                type = "OpenOffice Document"
            Case ".mbx"
                type = "Mail folder, probably Eudora"
            Case ".pdf"
                type = "Adobe PDF"
            Case ".wks", ".wk1", ".wk2", ".wk3", ".wk4"
                type = "Lotus 1-2-3 spreadsheet"
            Case ".001", ".002", ".003"
                type = "Eudora backup mail folder copy"
            Case ".zip", ".gz", ".bz2"
                type = "Compressed archive folder"
            Case ".rtf", ".txt"
                type = "Text file"
            Case ".html", ".htm"
                type = "HTML, possibly cached Web page"
        End Select

        'The only remaining types left to discern are at least
        ' Netscape/Mozilla email folders, which we could infer from the
        ' presence of other .msf files, for example, a com tool that
        ' lists the contents of the directory via dir and compares it to
        ' a StrListX of string tokens, then Regexes each .msf file for
        ' proper Moz-ness, and dymantically classes the folder, based
        ' on presence or absence of these tokens and file existences --
        ' but its all guess work...
        If type = String.Empty Then
            Dim MozRx2 As New Regex(My.Resources.MOZ_MAIL, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
            Dim MozRx22 As New Regex(My.Resources.MOZ_MAIL2, RegexOptions.IgnoreCase Or RegexOptions.Compiled)

            ' Both patterns are matched against the whole path, and only when no extension matched
            ' above.
            If MozRx2.IsMatch(path) Or MozRx22.IsMatch(path) Then
                type = "Mozilla, Firefox, or Thunderbird mail folder"
            End If
        End If

        If type = String.Empty Then
            Try
                Dim exts_reg_key As RegistryKey
                Dim exts_reg_subkey As RegistryKey

                exts_reg_key = Registry.ClassesRoot
                ' If the extension has no key, OpenSubKey returns Nothing and the lookup below
                ' throws; the exception is swallowed and type stays "". A key with no default
                ' value gives "" and type also stays "".
                exts_reg_subkey = exts_reg_key.OpenSubKey(exts, False)

                Dim reg_value As String = ""

                ' The default value of the extension key is used as it is.
                reg_value = exts_reg_subkey.GetValue(Nothing, "").ToString
                exts_reg_subkey.Close()
                exts_reg_key.Close()

                If reg_value <> String.Empty Then
                    type = reg_value
                End If
            Catch ex As Exception
                'FORGIT
            End Try
        End If

        ' Returns "" when neither the extension, the mail patterns nor the registry identify the
        ' file.
        Return type
    End Function

    '  close any state file that is currently in use -- this will eventually move to a pre-shutdown function
    Public Sub closingState()
        SQL.GetStateInUse()

        ' Without a state file name no copy, close or removal happens.
        If Not String.IsNullOrEmpty(StateFileName) Then ' this should be a state file that was loaded on program open
            If SpiderCopyScanDB Then
                sDebugPrint("closingState -> About to CopySS3 to: " & SpiderCopyScanDBFolder)

                Dim ss3FileName As String = Path.GetFileName(StateFileName)
                Dim final_ss3_to_dir As String = SpiderCopyScanDBFolder
                If Not String.IsNullOrEmpty(final_ss3_to_dir) Then
                    Try
                        ' File.Copy without overwrite fails when the target exists; the exception
                        ' is printed and the closing steps below still run. The copy is taken
                        ' before any branch below closes the connection or calls
                        ' SQL.nuke_state_file.
                        File.Copy(StateFileName, final_ss3_to_dir & "\" & ss3FileName)
                    Catch ex As Exception
                        Debug.Print("Exception in closingState() -> SpiderCopyScanDB:" & ex.ToString)
                    End Try
                End If
            End If
            Try

                ' When unattended, only SpiderAlwaysWipeTempSS3 decides; loadedStateFile,
                ' recoveredStatefile and SpiderCLACreatedState are not consulted.
                If MyArgs.RunUnattended Then
                    If SpiderAlwaysWipeTempSS3 Then
                        SQL.nuke_state_file(False)
                    Else
                        ' Closing the connection leaves the file on disk.
                        cnn.Close()
                        cnn.Dispose()
                        cnn = Nothing
                    End If

                Else
                    ' we are not running unattended
                    If Not loadedStateFile Then
                        Debug.Print("loadedStateFile = " & loadedStateFile & " / recoveredStateFile = " & recoveredStatefile & "/ spiderRunUnattended = " & MyArgs.RunUnattended & "/copyScanDB = " & SpiderCopyScanDB & "/deleteTempSS3 = " & SpiderAlwaysWipeTempSS3)
                        If Not SpiderAlwaysWipeTempSS3 Then
                            SQL.nuke_state_file(True) ' keepstateonexit is TRUE because we shouldbe thinking about this save state before we started -- so re-use that state file here
                        Else
                            SQL.nuke_state_file(False)
                        End If

                    ElseIf recoveredStatefile Then
                        Debug.Print("loadedStateFile = " & loadedStateFile & " / recoveredStateFile = " & recoveredStatefile)
                        ' A recovered state file always gets True, whatever
                        ' SpiderAlwaysWipeTempSS3 says.
                        SQL.nuke_state_file(True)
                    ElseIf SpiderCLACreatedState Then 'on the command line we chose a directory to scan
                        Debug.Print("loadedStateFile = " & loadedStateFile & " / recoveredStateFile = " & recoveredStatefile & " / spiderCLACreatedState = " & SpiderCLACreatedState)
                        If Not SpiderAlwaysWipeTempSS3 Then
                            SQL.nuke_state_file(True)
                        Else
                            SQL.nuke_state_file(False)
                        End If
                    Else
                        ' Reached only for a loaded state file that was neither recovered nor
                        ' created from the command line. The connection is closed and
                        ' SQL.nuke_state_file is not called.
                        Debug.Print("loadedStateFile = " & loadedStateFile & " / recoveredStateFile = " & recoveredStatefile & "/ spiderRunUnattended = " & MyArgs.RunUnattended & "/copyScanDB = " & SpiderCopyScanDB & "/deleteTempSS3 = " & SpiderAlwaysWipeTempSS3)
                        cnn.Close()
                        cnn.Dispose()
                        cnn = Nothing
                    End If

                End If

                ' Reset only when the branch above ran without an exception; after a caught
                ' exception the provenance keeps its value.
                SpiderScanProvenance = ScanProvenance.Undefined
            Catch ex As Exception
                Debug.Print("Exception in closingState() -> General:" & ex.ToString)

            End Try

        Else
            Debug.Print("StatefileName is null or empty")
        End If

        ' The title is refreshed on every call, including when no state file was named.
        Form1.SetSpiderTitleText(Form1.generateWindowTitle())
    End Sub

    ''' <summary>
    ''' Matching is exact and case-sensitive; "highest", unlisted names and Nothing all fall through
    ''' to Normal.
    ''' </summary>
    Public Function toThreadPriority(ByVal str_prio As String) As ThreadPriorityLevel
        Select Case str_prio
            Case "Highest"
                Return ThreadPriorityLevel.Highest
            Case "AboveNormal"
                Return ThreadPriorityLevel.AboveNormal
            Case "Normal"
                Return ThreadPriorityLevel.Normal
            Case "BelowNormal"
                Return ThreadPriorityLevel.BelowNormal
            Case "Lowest"
                Return ThreadPriorityLevel.Lowest
        End Select

        Return ThreadPriorityLevel.Normal
    End Function

    Partial Public Class searchPatternDesc
        Public patternName As String
        Public patternDesc As String
        Public patternShortCode As String

        Public useBloomFilter As Boolean
        Public bloomFilterOpts As BloomFilterOpt

        '''''''''''''''''''''''''''''''''''''''''''''''
        '   The following minHitNum, maxHitNum, densitySample; greedyMax, greedyDensity are
        '       options that were globally set across the project with the SpiderHit struct
        '       and changes had to made in many places.
        Public minHitNum As Long
        Public maxHitNum As Long

        'the typical HitsPerPage limiting the total
        '   number of hits examined per pattern per file.  This implies that greedyMax
        '   or greedyDensity and densitySample > 0
        Public densitySample As Long

        'Determine whether or not when maxHitNum is set, whether spider should spend time to
        '   look for maxHitNum patterns or simply stops as soon as it finds one.
        Public greedyMax As Boolean

        'Determine whether or not, when densitySample is set, whether spider should determine
        '  the full number of hits in a file or simply stops after sampling densitySample times
        Public greedyDensity As Boolean

        'This variables determine whether or not to check for wordbreaks on a per-regex level
        ' this information should be stored or derived from a private page in the search pattern
        Public reqWordBreaks As Boolean

        Public wordBreakLocked As Boolean
        Public maxHitsFlag As Boolean
        Public densityChecked As Integer

        Public regexList As ArrayList
        Public customPattern As Boolean
        Public patternEnabled As Boolean

        Public DB_ROW_ID As Long = -3 'the row id of the database wher this searchpattern is stored

        ''' <summary>
        ''' Returns NO while yoWeDone is False, FILE when done and either greedy flag is set,
        ''' otherwise PATTERN.
        ''' </summary>
        Public Function doneWithPattern() As doneType
            Dim xx As Boolean = yoWeDone()
            If xx = False Then 'if no, I am not done at all
                Return doneType.NO
            Else
                If xx And (greedyMax Or greedyDensity) Then 'If I am done with this pattern but I am looking for MaxHits OR densityChecked then I am done with all patterns
                    Return doneType.FILE
                Else ' if you are done with this pattern but no requirement of GreedyMax or GreedyDensity then; skip to next pattern
                    Return doneType.PATTERN
                End If
            End If

        End Function

        ''' <summary>
        ''' The max-hit test comes first: done when maxHitNum &gt; 0 and maxHitsFlag is set.
        ''' Otherwise done only once densityChecked reaches densitySample, e.g. 5 of 5 but not 4 of
        ''' 5. A densitySample of 0 or less never finishes by density.
        ''' </summary>
        Public Function yoWeDone() As Boolean
            Dim xx As Boolean = False 'Assume we are NOT_DONE
            If maxHitNum > 0 And maxHitsFlag Then
                xx = True 'both yes...
            ElseIf densitySample > 0 Then
                If densityChecked >= densitySample Then
                    xx = True 'densitySampleChecked is a sign of processing from Bloom to pattern matching to SQL commits; Once this is true, then the processing is complete and we can move on.
                Else
                    xx = False 'densityChecked is less than Density SAMPLE size that is the NOT_DONE status
                End If
            Else
                xx = False 'no max, no densityChecked and we assume we have just started; the NOT_DONE status
            End If
            Return xx
        End Function

        Private Sub New(ByVal name_of_Pattern As String, Optional ByVal custom_Pattern As Boolean = False, Optional ByVal regex_List As ArrayList = Nothing, _
                       Optional ByVal min_Hits As Long = 0, Optional ByVal max_Hits As Long = 0, Optional ByVal greedy_Max As Boolean = False, Optional ByVal density_sample As Long = 0, _
                       Optional ByVal greedy_Density As Boolean = False, Optional ByVal use_Bloom As Boolean = False, Optional ByVal bloom_Options As BloomFilterOpt = Nothing, _
                       Optional ByVal req_WordBreaks As Boolean = False, Optional ByVal pattern_Enabled As Boolean = True)

            patternName = name_of_Pattern
            useBloomFilter = use_Bloom
            minHitNum = min_Hits
            maxHitNum = max_Hits
            densitySample = density_sample
            greedyMax = greedy_Max
            greedyDensity = greedy_Density
            customPattern = custom_Pattern
            patternEnabled = pattern_Enabled

            If (Not custom_Pattern) Then ' IF you are system pattern then I will add the code from class-omatic for you
                regexList = SystemPatternTools.getRegexForSystemPattern(name_of_Pattern, reqWordBreaks)
                patternDesc = SystemPatternTools.getSearchPatternDescription(name_of_Pattern)
            Else
                If regex_List Is Nothing Then
                    regexList = New ArrayList ' If regex_List = Nothing THEN create empty If not then assign to field
                Else
                    regexList = regex_List
                End If
            End If

            If bloom_Options Is Nothing Then 'just in case they didn't send bloomoptions create a blank one.
                bloomFilterOpts = BloomFilterOpt.getBlankBloomOpts
            Else
                bloomFilterOpts = bloom_Options
            End If

            ' BloomFilterOpt is a reference type, so this sets the file name on the caller's own
            ' object. One options object passed to several patterns ends up holding the last
            ' pattern's file name.
            bloomFilterOpts.bloomFilterFileName = BloomFilters.generateBloomFileName(name_of_Pattern)

        End Sub

        Public Sub New(ByVal name_of_Pattern As String, Optional ByVal pattern_Description As String = "", Optional ByVal regex_List As ArrayList = Nothing, _
               Optional ByVal min_Hits As Long = 0, Optional ByVal max_Hits As Long = 0, Optional ByVal greedy_Max As Boolean = False, Optional ByVal density_sample As Long = 0, _
               Optional ByVal greedy_Density As Boolean = False, Optional ByVal use_Bloom As Boolean = False, Optional ByVal bloom_Options As BloomFilterOpt = Nothing, _
               Optional ByVal req_WordBreaks As Boolean = True, Optional ByVal pattern_Enabled As Boolean = True)

            customPattern = True
            patternName = name_of_Pattern
            patternEnabled = pattern_Enabled
            patternDesc = pattern_Description
            patternShortCode = ""
            minHitNum = min_Hits
            maxHitNum = max_Hits
            densitySample = density_sample
            greedyMax = greedy_Max
            greedyDensity = greedy_Density

            ' Assigning the parameter only throws away the caller's value; the field reqWordBreaks
            ' is not set here and stays False.
            req_WordBreaks = False
            ' NOTE: For Custom patterns, the Code MUST include them within the regex. 
            If regex_List Is Nothing Then
                ' A missing list becomes an empty one, so regexList is never Nothing after this
                ' constructor.
                regexList = New ArrayList ' If regex_List = Nothing THEN create empty If not then assign to field
            Else
                regexList = regex_List
            End If
            useBloomFilter = use_Bloom
            If bloom_Options Is Nothing Then 'just in case they didn't send bloomoptions create a blank one.
                bloomFilterOpts = BloomFilterOpt.getBlankBloomOpts
            Else
                bloomFilterOpts = bloom_Options
            End If
            bloomFilterOpts.bloomFilterFileName = BloomFilters.generateBloomFileName(name_of_Pattern)
        End Sub
        'THIS IS THE FIRST Param is an ENUM not a STRING
        Public Sub New(ByVal sys_Pat As SystemPatternTools.SystemPatternDefinitions, Optional ByVal min_Hits As Long = 0, Optional ByVal max_Hits As Long = 0, _
                   Optional ByVal greedy_Max As Boolean = False, Optional ByVal density_sample As Long = 0, Optional ByVal greedy_Density As Boolean = False, _
                   Optional ByVal use_Bloom As Boolean = False, Optional ByVal bloom_Options As BloomFilterOpt = Nothing, _
                   Optional ByVal req_WordBreaks As Boolean = True, Optional ByVal pattern_Enabled As Boolean = True)

            ' patternDesc and patternShortCode are not set by this constructor and stay Nothing.
            customPattern = False
            patternName = sys_Pat.ShortCode
            patternEnabled = pattern_Enabled
            minHitNum = min_Hits
            maxHitNum = max_Hits
            densitySample = density_sample
            greedyMax = greedy_Max
            greedyDensity = greedy_Density
            ' Only this constructor copies req_WordBreaks into the field.
            reqWordBreaks = req_WordBreaks
            regexList = SystemPatternTools.getRegexForSystemPattern(sys_Pat.ShortCode, req_WordBreaks)
            useBloomFilter = use_Bloom
            If bloom_Options Is Nothing Then 'just in case they didn't send bloomoptions create a blank one.
                bloomFilterOpts = BloomFilterOpt.getBlankBloomOpts
            Else
                bloomFilterOpts = bloom_Options
            End If
            ' The bloom file name comes from LongName while patternName comes from ShortCode; the
            ' string constructors build both from the same name.
            bloomFilterOpts.bloomFilterFileName = BloomFilters.generateBloomFileName(sys_Pat.LongName)

        End Sub
    End Class

    ''''''''''''''''''''''''''''''''''''''''''''
End Module
