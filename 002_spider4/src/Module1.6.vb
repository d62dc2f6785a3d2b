Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports System.Xml
Imports HelperFunctions
Imports System.Net
Imports System.ComponentModel
Imports spider4.XMLHandlers
Imports spider4.Filetype_Handlers

Partial Public Module Module1

    'This holds the User Agent used

    'These can bloat if not garbage collected, so it's best to "empty" them when a spider is done.

    'We need to make sure the files are secure.
    Public Function entropy_shuffle() As Boolean
        Dim AppDataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\Spider"
        Dim AppPath As String = Application.StartupPath
        ' retval is set only by GenerateEntropyFile. It stays False when a key already exists,
        ' when an existing key is copied in, and when the user declines.
        Dim retval As Boolean = False
        If Directory.Exists(AppDataDir) Then
            If Not File.Exists(AppDataDir + "\entropy") Then
                'Check for states. If they exist, we have old states.
                If Directory.Exists(AppDataDir + "\State") AndAlso Directory.GetFiles(AppDataDir + "\State", "*.ss*").Length > 0 Then
                    'Okay, we have no entropy, but we have states.
                    If File.Exists(AppPath + "\entropy") Then
                        'Copy entropy to datadir and warn the user.
                        File.Copy(AppPath + "\entropy", AppDataDir + "\entropy", True)
                        If MsgBox("You currently have an key file that's shared by other users of this computer and could potentialy be unsafe.`nWould you like to generate a new, personal key to use?`nNOTE: A new key will be unable to open any old scan logs created with the previous key.", MsgBoxStyle.YesNo, "Insecure entropy file") = MsgBoxResult.Yes Then
                            If MsgBox("Are you sure?, NOTICE: Generating a new entropy key will mean you will not be able to open existing state/log files.`nAre you sure you want to generate a new entropy key?", MsgBoxStyle.YesNo, "Are you sure?") = MsgBoxResult.Yes Then
                                retval = SQL.GenerateEntropyFile(AppDataDir + "\entropy")
                            Else
                                'We don't want to proceed.
                                Return False
                            End If
                        Else
                            'We don't want to proceed.
                            Return False
                        End If
                    Else
                        'We may have an entropy file, but we need to fetch it.
                        If MsgBox("You have existing scans, but we cannot find the entropy (key) file to decrypt them. Do you know where it is?", MsgBoxStyle.YesNo, "No entropy file found.") = MsgBoxResult.Yes Then
                            'Open Dialog...
                            Dim openFileDialog1 As New System.Windows.Forms.OpenFileDialog()
                            Dim result As String
                            Dim EntropyPath As String
                            openFileDialog1.Title = "Select an entropy file"
                            openFileDialog1.CheckFileExists = True
                            openFileDialog1.AddExtension = True
                            openFileDialog1.DefaultExt = "*.*"
                            result = openFileDialog1.ShowDialog
                            EntropyPath = openFileDialog1.FileName
                            If result = Windows.Forms.DialogResult.Cancel Then
                                Return False
                            End If
                            If EntropyPath = String.Empty Then
                                Return False
                            End If
                            'Otherwise we HAVE an new entropy path and we can copy it and use it.
                            File.Copy(EntropyPath, AppDataDir + "\entropy", True)
                        Else
                            'we now have to call the explicit USER function to generate a new one.
                            If MsgBox("Would you like to generate a new default keyfile?" + vbCrLf + "It will NOT allow you to decrypt your old scans.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                retval = SQL.GenerateEntropyFile(AppDataDir + "\entropy")
                            Else
                                Return False
                            End If
                        End If
                    End If
                Else
                    'This is a user with no previous states or logs 
                    retval = SQL.GenerateEntropyFile(AppDataDir + "\entropy")
                End If
            End If
        Else
            ' With no per-user folder, a key is generated straight away without asking the user.
            retval = SQL.GenerateEntropyFile(AppDataDir + "\entropy")
        End If
        Return retval
    End Function

    'pick up where we left off last time...
    Public Sub last_config()
        factory_config()
        Dim AppDataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\Spider"
        ' Portable runs keep current.xml next to the executable instead of in the per-user folder.
        If SpiderRunPortable Then
            AppDataDir = Application.StartupPath
        End If
        Dim curFile As String = AppDataDir + "\current.xml"

        If File.Exists(curFile) Then
            MyArgs.SetArgOpt(ArgOpts.XMLconfig)
            MyArgs.SetXMLConfigPath(curFile)
            ' factory_config runs again right before reading, so the read always starts from the
            ' same base.
            factory_config()
            read_XML_config(curFile)
        Else
            ' With no saved config, default_config creates current.xml and loads it.
            default_config()
            Exit Sub
        End If

    End Sub

    Public Function DiscreetBox(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        sDebugPrint("DiscreetBox -> Msg: [" & Prompt & "] | Buttons: [" & Buttons.ToString & "] | Title: [" & Title & "]")
        ' In silent or unattended runs no dialog appears and Cancel comes back. Callers must treat
        ' Cancel as "no answer", not as a choice the user made.
        If areWeNinja() Then
            Return MsgBoxResult.Cancel
        Else
            Return MsgBox(Prompt, Buttons, Title)
        End If
    End Function

    Public Function areWeNinja() As Boolean
        ' And binds tighter than Or, so this reads as (Silent flag set) Or unattended.
        If SpiderRunOptions And RunOptions.Silent Or MyArgs.Item(ArgOpts.unattended) Then
            sDebugPrint("areWeNinja -> True -> Silent:" + CType(SpiderRunOptions And RunOptions.Silent, String) + " | Unattended: " & MyArgs.Item(ArgOpts.unattended))
            Return True
        Else
            sDebugPrint("areWeNinja -> False")
            Return False
        End If
    End Function

    Public Sub default_config()
        'get the defaults,write them out ....read them back in.
        factory_config()
        Dim AppDataDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\Spider"
        If SpiderRunPortable Then
            AppDataDir = Application.StartupPath
        End If
        Dim currentXML As String = AppDataDir + "\current.xml"
        Dim defaultXML As String = Application.StartupPath + "\default.xml"
        If File.Exists(defaultXML) Then
            ' A shipped default.xml overwrites any existing current.xml.
            File.Copy(defaultXML, currentXML, True)
            MyArgs.SetArgOpt(ArgOpts.XMLconfig)
            MyArgs.SetXMLConfigPath(currentXML)
            factory_config()
            read_XML_config(currentXML)
        Else
            'write a file . We'll just make a default one.
            factory_config()
            ' Without default.xml, the factory settings are written out and read back, so both
            ' branches end with current.xml loaded and set as the config path.
            save_XML_config(currentXML)
            MyArgs.SetArgOpt(ArgOpts.XMLconfig)
            MyArgs.SetXMLConfigPath(currentXML)
            read_XML_config(currentXML)
        End If

    End Sub

    '////////////////////////////////////////////////////////////////
    'We need to Properly prepare Content-types for the regexes
    '    e.g:   video/mpeg needs to be video\/mpeg
    '////////////////////////////////////////////////////////////////

    Public Function prep_contenttype(ByVal type As String) As String
        Dim i As Integer
        Dim retstring As String = ""
        ' Only /, . and + are escaped. For example, "image/svg+xml" becomes "image\/svg\+xml".
        ' Other regex metacharacters pass through unchanged, and an empty string gives "".
        For i = 0 To type.Length - 1
            Select Case type.Substring(i, 1)
                Case "/"
                    retstring = retstring + "\/"
                Case "."
                    retstring = retstring + "\."
                Case "+"
                    retstring = retstring + "\+"
                Case Else
                    retstring = retstring + type.Substring(i, 1)
            End Select
        Next
        Return retstring
    End Function

    'This determines the location of the appropriate robots.txt to check, and sets the
    'disallowed list for the domain of the URL
    Public Sub populate_robots(ByVal URL As String)
        Dim MyRequest As HttpWebRequest
        Dim MyResponse As HttpWebResponse = Nothing
        Dim disallows As New ArrayList
        Dim checkURL As String = ""
        ' A malformed URL throws here, before the Try, so the caller gets the exception and no
        ' RobotsDone entry is made.
        Dim Test_URL As Uri = New Uri(URL)
        Dim got_user_agent As Boolean = False

        'First, strip the domain portion off the www... This can be a little tricky.
        Try
            ' A URL that is neither http nor https leaves checkURL empty. The request then fails
            ' and falls into the catch, which stores an empty rule list.
            If URL.StartsWith("http:") Then
                checkURL = "http://" + Test_URL.Authority + "/robots.txt"
            End If
            If URL.StartsWith("https:") Then
                checkURL = "https://" + Test_URL.Authority + "/robots.txt"
            End If

            System.Diagnostics.Debug.WriteLine("URL for robots.txt: " + checkURL)

            MyRequest = CType(WebRequest.Create(checkURL), HttpWebRequest)
            ' A blank UserAgent leaves the request's default agent in place.
            If UserAgent <> String.Empty Then
                MyRequest.UserAgent = UserAgent
            End If
            MyResponse = CType(MyRequest.GetResponse(), HttpWebResponse)
            Dim receiveStream As New StreamReader(MyResponse.GetResponseStream())
            'We have the"receiveStream" contents. We need to parse them.
            Dim line As String
            Dim disallowentrysplit() As String
            Dim user_agent_applies As Boolean = False
            While receiveStream.Peek <> -1
                line = receiveStream.ReadLine
                line = line.TrimEnd(" "c)
                ' A line holding a # anywhere is dropped whole, not just from the # onward.
                If (line.IndexOf("#") >= 0) Then
                    line = ""
                End If
                If UserAgent <> String.Empty Then
                    If line.ToLower.IndexOf("user-agent") = 0 Then
                        got_user_agent = True
                        'User-agent is DETECTED. Does it apply to us? If the user_agent is set, or the 
                        'line is * user agent applies.
                        disallowentrysplit = line.Split(" ")
                        If disallowentrysplit(disallowentrysplit.Length - 1) = "*" Then
                            'Wildcard user-agent catchall found. Proceed to search and
                            'make the first line=prepare robots.
                            System.Diagnostics.Debug.WriteLine("wildcard User-agent")
                            ' A wildcard group applies only while no rules have been collected
                            ' yet, so it cannot add to rules taken from a group naming this agent.
                            If disallows.Count <= 0 Then
                                'we have not gotten our OWN string yet.
                                user_agent_applies = True
                            End If
                        ElseIf UserAgent.IndexOf(disallowentrysplit(disallowentrysplit.Length - 1)) >= 0 Then
                            'This user-agent is specific to US, therefore the information is 
                            'more authoritative than any other information we get.
                            System.Diagnostics.Debug.WriteLine("User-agent specific to us")
                            ' A group naming this agent replaces any wildcard rules gathered
                            ' before it.
                            disallows.Clear()
                            user_agent_applies = True
                        Else
                            user_agent_applies = False
                        End If
                    End If
                ElseIf line.ToLower.IndexOf("user-agent") = 0 Then
                    got_user_agent = True
                    'BROAD ROBOTS POLICY!
                    disallowentrysplit = line.Split(" ")
                    If disallowentrysplit(disallowentrysplit.Length - 1) = "*" Then
                        'Wildcard user-agent catchall found. Proceed to search and
                        'make the first line=prepare robots.
                        user_agent_applies = True
                    Else
                        user_agent_applies = False
                    End If
                End If
                'We need to check to see if we got a disallow line entry and if we did, does
                'it apply to us?
                System.Diagnostics.Debug.WriteLine("Line: (" + line + ") index: " + line.ToLower.IndexOf("disallow").ToString)
                If line.ToLower.IndexOf("disallow") = 0 Then
                    ' A Disallow that appears before any User-agent line is taken as applying to
                    ' everyone.
                    If Not got_user_agent Then
                        'In this case, we decide we'll add in the disallows
                        user_agent_applies = True
                        got_user_agent = True
                    End If
                    If user_agent_applies Then
                        'We must actually add this to the control set
                        System.Diagnostics.Debug.WriteLine("Disallow found: " + line)
                        disallowentrysplit = line.Split(" ")
                        If disallowentrysplit(disallowentrysplit.Length - 1) <> String.Empty Then
                            System.Diagnostics.Debug.WriteLine("adding robot rule: " + disallowentrysplit(disallowentrysplit.Length - 1))
                            disallows.Add(disallowentrysplit(disallowentrysplit.Length - 1))
                        End If
                    End If
                End If
            End While
            'We need to stuff disallows into the hash table!
            RobotsDone(Test_URL.Host.ToLower) = disallows
            MyResponse.Close()
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine("error pulling robots.txt: " + ex.ToString)
            If MyResponse IsNot Nothing Then
                MyResponse.Close()
            End If
            ' On any failure the host gets an empty list, so check_robots finds an entry and
            ' allows every path.
            disallows.Clear()
            RobotsDone(Test_URL.Host.ToLower) = disallows
        End Try
    End Sub

    'This checks the current URL against the robots.txt file's disallowed items
    Public Function check_robots(ByVal URL As String) As Boolean
        Dim rulesmatch As New ArrayList
        Dim i As Integer
        Dim Test_URL As Uri = New Uri(URL)
        ' populate_robots must already have run for this host. Otherwise the lookup gives Nothing
        ' and Count throws.
        rulesmatch = RobotsDone(Test_URL.Host.ToLower)
        For i = 0 To rulesmatch.Count - 1
            System.Diagnostics.Debug.WriteLine("Skip item " + i.ToString + ":" + rulesmatch(i))
            If rulesmatch(i) = "/" Then
                System.Diagnostics.Debug.WriteLine("robots denies access to all")
                Return True
            End If
            If Test_URL.PathAndQuery.StartsWith(CStr(rulesmatch(i))) Then
                System.Diagnostics.Debug.WriteLine("robots.txt says to avoid: " + URL)
                Return True
            End If
        Next
        Return False
    End Function

    '=====================================================================
    ' Here we test 4 different cases of the HREF for whether or not we
    ' follow the links. They are:
    ' 1. Blanks and anchor links to ignore: e.g. # blank href or empty string
    ' 2. foo starting with "http" implying fully qualified link
    ' 3. foo starting with www implying a fully qualified link
    ' 4. foo not beginning with http or www implying a partial link
    '    a. no more than 1 slash leading
    '    b. 2 or more leading slashes
    '=====================================================================
    Public Function getHrefs(ByVal pagefrag As String, ByVal currhost As String, ByVal currbase As String, ByVal currlist As ArrayList) As ArrayList
        Dim listHrefs As New ArrayList
        ' The capture stops at a double quote, > or whitespace. Unquoted and double-quoted values
        ' come out bare, while a single-quoted value keeps its quotes.
        Dim hrefpattern As String = "<a[^>]*href\s*=\s*""?(?<HRef>[^"">\s]*)""?[^>]*>"
        Dim matches As MatchCollection
        Dim i As Integer = 0
        Dim foo As String
        Dim href As String

        ' The result starts as a copy of currlist's items, and currlist itself is not changed.
        listHrefs.AddRange(currlist)

        matches = Regex.Matches(pagefrag, hrefpattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        For i = 0 To matches.Count - 1
            foo = matches(i).Groups("HRef").Value
            href = ""
            foo.Trim()
            If foo <> String.Empty Then
                ' Only links that do not start with # or ? go any further. Links starting with
                ' those characters add nothing to the result.
                If foo.Substring(0, 1) <> "#" And foo.Substring(0, 1) <> "?" Then
                    If foo.StartsWith("http:") Or foo.StartsWith("https:") Then
                        href = foo
                    ElseIf foo.StartsWith("/") Then
                        ' One leading slash is from the site's root, two from the scheme (4a, 4b).
                        Dim rooted As Uri = Nothing
                        If Uri.TryCreate(New Uri(currbase), foo, rooted) Then href = rooted.AbsoluteUri
                    ElseIf foo.StartsWith(currhost) Then
                        href = "http://" + foo
                    ElseIf foo.StartsWith("file://") Or foo.StartsWith("ftp://") Then
                        'We ignore these, particularly file:// links because they offer the potential for malicious files on the user's local system.
                        href = ""
                    Else
                        'We add this to the current base web.
                        If currbase.EndsWith("/") Then
                            href = currbase + foo
                        Else
                            href = currbase + "/" + foo
                        End If
                    End If

                    If href <> String.Empty Then
                        ' URLLoopDetect lasts across calls and is keyed on the unescaped link,
                        ' case-sensitively. A link seen on any earlier page is not returned again
                        ' until the table is emptied.
                        If Not URLLoopDetect.Contains(href) Then
                            listHrefs.Add(escape_hrefs(href))
                            URLLoopDetect.Add(href, "1")
                        Else
                        End If
                    End If
                End If
            End If
        Next
        Return listHrefs
    End Function

    'Escapes anchors that directly follow a slash in a URL.
    Public Function escape_hrefs(ByVal inRef As String) As String
        Dim foo As String = inRef.Replace("/#", "/%23")
        Return foo
    End Function

    'This function re-sets the Access time for a file
    Public Sub reset_atime(ByVal pPath As String, ByVal toDate As Date)
        ' Failures such as a missing or locked file, or no rights, are logged and swallowed, so
        ' the caller carries on.
        Try
            File.SetLastAccessTime(pPath, toDate)
            If Path.GetExtension(pPath) = ".mdb" Then
                File.SetLastWriteTime(pPath, toDate)
            End If
        Catch ex As Exception
            If MyArgs.Item(ArgOpts.debug) Then
                LogHandler.WLogDebug("Failed to reset atime on ppath: " + ex.ToString)
            End If
            Debug.Print("Failed to reset atime on ppath: " + ex.ToString)
        End Try
    End Sub

    Public Sub reportDitch(ByVal pPath As String, Optional ByVal curRe As RegexEntry = Nothing, Optional ByVal ditchMessage As String = "")
        'If we're supposed to report the hits, the we do things a bit differently.
        If SpiderReportFileDitches Then
            Dim foo As String = "file ditched"
            ' Given a RegexEntry, the text comes from its flags, with max hits taking precedence
            ' over density, and ditchMessage is ignored. Without one, ditchMessage is used as
            ' given, even if empty.
            If curRe IsNot Nothing Then
                If curRe.maxHitFlag Then
                    If curRe.greedyMax Then
                        foo = "file ditched because Greedy Max Hit reached in " & curRe.RegName & "."
                    Else
                        foo = "file ditched because all Max Hits have been reached."
                    End If
                ElseIf curRe.weCheckingDensity Then
                    If curRe.greedyDensity Then
                        foo = "file ditched because Greedy Density Sample Size reached in " & curRe.RegName & "."
                    Else
                        foo = "file ditched because all Density Sample Sizes reached."
                    End If
                End If
            Else
                foo = ditchMessage
            End If
            LogHandler.notice_send(MessageType.notice, pPath, "File Ditched, " + foo, False, Nothing)
        End If
    End Sub

    Public Sub reportDitchSystemPattern(ByVal pPath As String, ByVal sysPat As searchPatternDesc)
        If SpiderReportFileDitches Then
            Dim foo As String = "file ditched"
            ' Max hits take precedence over density, and density counts only when densitySample is
            ' above zero.
            If sysPat.maxHitsFlag Then
                If sysPat.greedyMax Then
                    foo = "file ditched because Greedy Max Hit reached in " + sysPat.patternName + "."
                Else
                    foo = "file ditched because all Max Hits have been reached."
                End If
            ElseIf sysPat.densitySample > 0 Then
                If sysPat.greedyDensity Then
                    foo = "file ditched because Greedy Density Sample Size reached in " + sysPat.patternName + "."
                Else
                    foo = "file ditched because all Density Sample Sizes reached."
                End If
            End If
            LogHandler.notice_send(MessageType.notice, pPath, "File Ditched, " + foo, False, Nothing)
        End If
    End Sub

    'This searches for PII based on the content of the file.
    Public Function is_match(ByVal to_match As String, ByVal path As String, ByRef hits As ArrayList, ByVal cue As String, _
                              Optional ByVal offset As String = Nothing, Optional ByVal worker As BackgroundWorker = Nothing) As Boolean

        'Does it match?
        Dim matched As Boolean = False
        Dim retval As Boolean = False
        Dim hitCounter As Integer = 0

        'Required for Override Selections
        Dim myASCIIencoding As New System.Text.ASCIIEncoding
        Dim sys_pat_hittype As HitType = HitType.cleared
        Dim sys_pat_matchtype As MatchType = MatchType.cleared
        Dim tHit As String = Nothing

        Dim theoffsetnow As String
        If offset <> Nothing Then
            theoffsetnow = offset
        End If

        ' hashbox lives only for this call, so duplicates are caught only within one piece of
        ' content.
        Dim hashbox As New Hashtable()

        Dim cf_cue As String = ""
        Dim cf_frag As String = ""

        'Cycle through our list of REGEXES.
        Try
            For Each curPattern As searchPatternDesc In searchPatternHolder.List
                If Not curPattern.patternEnabled Then
                    Continue For
                End If
                ' FILE ends the scan of this content at once, returning whatever matched so far.
                ' PATTERN skips only this pattern.
                Select Case curPattern.doneWithPattern()
                    Case doneType.FILE
                        reportDitchSystemPattern(path, curPattern)
                        Return matched
                    Case doneType.PATTERN 'if 1, we're done with this pattern
                        Continue For
                End Select
                Dim fooList As ArrayList = curPattern.regexList
                For Each pcre As RegexEntry In fooList
                    ' doneWithPattern is asked again before every regex and every match, because
                    ' recording a hit can set the flags it reads.
                    If curPattern.doneWithPattern() <> doneType.NO Then
                        Exit For
                    End If
                    Dim m As Match
                    sys_pat_matchtype = MatchType.cleared
                    If curPattern.customPattern Then
                        ' Custom patterns run their own RegString directly. Other patterns are
                        ' matched and typed through SystemPatternTools.
                        m = Regex.Match(to_match, pcre.RegString.ToString, RegexOptions.Compiled)
                        sys_pat_matchtype = MatchType.Other
                    Else
                        m = SystemPatternTools.getSystemRegexMatch(pcre, to_match)
                        sys_pat_matchtype = SystemPatternTools.getSystemRegexMatchType(pcre)
                    End If

                    Dim hitcount As Integer = 0
                    Dim regionstart As Integer = 1
                    Dim thecolumn As Integer = 1
                    Dim actualstart As Integer = -1

                    While m.Success
                        If curPattern.doneWithPattern() <> doneType.NO Then
                            Exit While
                        End If
                        sDebugPrint("  is_match() -> System Pattern -> Match on RegName: " & pcre.RegName & " -> " & m.ToString)
                        If curPattern.densitySample > 0 Then
                            curPattern.densityChecked += 1
                        End If
                        hitcount += 1
                        ' The validator and, when enabled, the bloom filter must both pass. A
                        ' match that fails is still counted in hitcount but is not recorded.
                        retval = Validators.check_validator(m.ToString, pcre.RegValidator, pcre.RegValidatorExtra)
                        If curPattern.useBloomFilter Then
                            retval = retval And Validators.check_bloomfilter(m, curPattern.bloomFilterOpts)
                        End If

                        Dim sublen As Integer
                        If retval Then
                            matched = True
                            'This match ROCKS! collect info, write to DB, and check for more matches.
                            Dim frag As String
                            If cue = String.Empty Then
                                Dim regionwidth As Integer

                                regionstart = m.Index
                                actualstart = m.Index
                                ' For a String, comparing with Nothing also matches "", so an
                                ' empty offset is treated like no offset.
                                If offset <> Nothing Then
                                    ' Example: offset "1000" and match index 40 give "960". An
                                    ' offset that is not numeric throws here and ends the scan
                                    ' through the general handler below.
                                    theoffsetnow = (Convert.ToInt64(offset) - regionstart).ToString
                                Else
                                    'The Offset can to zero, programmatically (but the match is valid) If the 
                                    'file is encoded with MIME/B64. If so we set theoffsetnow to 0.
                                    theoffsetnow = ""
                                End If

                                ' The column is 1-based, so index 0 is column 1.
                                thecolumn = regionstart + 1
                                StringDohicky.set_width(to_match.Length, regionstart, regionwidth, MAX_SIZE, Len(m.ToString))
                                frag = StringDohicky.create_frag(regionstart, regionwidth, StringDohicky.StrToByteArray(to_match))
                                If theoffsetnow <> "" Then
                                    cue = "<offst>" + theoffsetnow + "</offst>"
                                Else
                                    cue = ""
                                End If
                                cf_cue = cue
                                cf_frag = frag
                                ' cue is cleared after being copied, so every later match in this
                                ' call also takes this branch and gets its own offset.
                                cue = ""
                                frag = ""
                            Else
                                Dim regionwidth As Integer

                                regionstart = m.Index
                                actualstart = m.Index
                                thecolumn = regionstart + 1
                                StringDohicky.set_width(to_match.Length, regionstart, regionwidth, MAX_SIZE, 0)
                                frag = StringDohicky.create_frag(regionstart, regionwidth, StringDohicky.StrToByteArray(to_match))
                                cf_cue = cue
                                cf_frag = frag
                            End If

                            ' The key joins the match index, the match text and its length. For
                            ' example, index 12, text "123-45-6789" and length 11 give
                            ' "12123-45-678911". The same text at the same position, found by
                            ' another regex or another pattern during this call, is stored only
                            ' once.
                            Dim md5_hash_string As String = Crypto.getMD5Hash(actualstart & m.ToString & Len(m.ToString))
                            'Here, we look to see if we have the MD5 hash in the Hashbox. If we do, we skip, but account for it 
                            'in the match_types table. If we haven't set it, we set it, and record the hit.
                            If (hashbox.ContainsKey(md5_hash_string)) Then
                                Dim row_conn As String = CType(hashbox(md5_hash_string), String)
                                SQL.SetHitMatch(row_conn, sys_pat_matchtype, curPattern.patternName, SQL.getFileRowID(path), curPattern.DB_ROW_ID)
                            Else
                                SQL.SetFileHit(path, m.ToString, sys_pat_hittype, sys_pat_matchtype, cf_cue, tHit, cf_frag, CType(pcre.RegName, String))
                                ' Whatever tHit holds after SetFileHit becomes the row key. It is
                                ' kept in hashbox, so later duplicates link to the same row, and
                                ' it is returned in hits as "key;matchtext".
                                hashbox.Add(md5_hash_string, tHit)
                                SQL.SetHitMatch(tHit, sys_pat_matchtype, curPattern.patternName, SQL.getFileRowID(path), curPattern.DB_ROW_ID)
                                hits.Add(tHit + ";" + m.ToString)
                            End If
                            ' The count comes from the database for the whole file and pattern.
                            ' Hits stored by earlier calls for the same file therefore count
                            ' towards maxHitNum.
                            Dim listofhits As ArrayList = SQL.getListOfHitswMatchTypesInFile(path, curPattern.patternName)
                            Dim Numhits As Long = listofhits.Count
                            ' A maxHitNum of zero or less means the pattern has no hit limit.
                            If curPattern.maxHitNum > 0 And Numhits >= curPattern.maxHitNum Then
                                curPattern.maxHitsFlag = True
                            End If
                        Else
                        End If

                        If Not retval And MyArgs.Item(ArgOpts.debug) Then
                            sublen = 4
                            If m.ToString.Length < sublen Then
                                sublen = m.ToString.Length
                            End If
                            ' The last four characters are masked, so "123456789" logs as
                            ' "12345XXXX". Matches of four characters or fewer log only as "XXXX".
                            LogHandler.WLogDebug("Skipping invalid match: " + m.ToString.Substring(0, m.ToString.Length - sublen) + "XXXX")
                        End If
                        'If we haven't found any more matches, then the m.Success will 
                        'fail and exit.
                        m = m.NextMatch
                    End While
                Next
            Next
        Catch ex As Exception
            ' An exception stops all remaining patterns for this content. Hits already written
            ' stay, and matched still reports them.
            sDebugPrint("   new_match -> System Pattern Loop -> general exception: " + ex.ToString)
            LogHandler.notice_send(MessageType.notice, path, "is_match gen exception. file may not be scanned thoroughly or correctly.", False, worker)
        End Try
        Return matched
    End Function

    Public Function getXLSColumnName(ByVal row_num As Integer) As String
        Dim lettersDivisor As Integer = 26
        Dim letters() As String = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        Dim retstring As String = ""
        Dim rowToBeConverted As Integer = row_num
        Dim mod_row As Integer = 0
        Dim whole_row As Integer = 0
        While True
            ' This is bijective base 26 with a 1-based input: 1 gives A, 26 gives Z, 27 gives AA,
            ' 52 gives AZ and 703 gives AAA.
            whole_row = Math.Floor(rowToBeConverted / lettersDivisor)
            mod_row = rowToBeConverted Mod lettersDivisor
            ' A remainder of zero stands for Z, so one is borrowed from the higher digit. An input
            ' of 0 therefore gives "Z", and negative inputs give "".
            If mod_row = 0 Then
                mod_row = lettersDivisor
                whole_row -= 1
            End If
            If mod_row > 0 Then
                retstring = letters(mod_row - 1) + retstring
            End If
            If whole_row < 1 Then
                Exit While
            Else
                rowToBeConverted = whole_row
            End If
        End While
        Return retstring
    End Function

    'This function searches the main and custom RE Linked List for reasons to stop 
    'Processing a file. It also sends the Stop reason in a Regexentry
    'object back out.
    Public Function whyWeDitchin() As RegexEntry
        ' The built-in list is searched before the custom list. The first entry marked done is
        ' returned, or Nothing if none is. Both list heads must be set.
        Dim doneEntry As RegexEntry = RE_Start.Head
        'First we check what sort of REs we have in real time.
        While Not doneEntry Is Nothing
            If doneEntry.yoWeDone Then
                Return doneEntry
            Else
                doneEntry = doneEntry.NextItem
            End If
        End While

        doneEntry = RE_Custom_Start.Head
        While Not doneEntry Is Nothing
            If doneEntry.yoWeDone Then
                Return doneEntry
            Else
                doneEntry = doneEntry.NextItem
            End If
        End While
        Return Nothing
    End Function

    'This decides whether we'll chuck this file over the fence or not. With full pattern support, we will not be able to
    'Keep searching until this flag is true.
    Public Function areAllFileMinsMet(ByVal pPath As String) As Boolean
        'Do a simple case if there are no hit restrictions and we have no density case. If there are
        'hit restrictions and/or density cases, we then ditch on the first instance of failure
        Dim returnVal As Boolean = True
        Dim returnValFalse As Boolean = False
        sDebugPrint("areAllFileMinsMet -> CHECKPOINT 0 -> " + pPath)
        Dim retvalNew As Boolean = True
        ' The result is True only if every pattern with a minHitNum above zero has reached it.
        ' Patterns without a minimum always pass, and an empty pattern list gives True.
        For Each curItem As searchPatternDesc In searchPatternHolder.List
            Dim curPatternHits As Integer = CInt(curItem.minHitNum)
            Dim curPatternHitCount As Long = 0
            Dim curlist As ArrayList = curItem.regexList
            For Each curPattern As RegexEntry In curlist
                If curPatternHits > 0 Or curPattern.weCheckingDensity Then
                    Dim subHitArr As ArrayList = SQL.getListOfHitswMatchTypesInFile(pPath, curItem.patternName)
                    curPatternHitCount = subHitArr.Count
                End If
            Next
            If curPatternHits > 0 Then
                If curPatternHitCount >= curPatternHits Then
                    retvalNew = retvalNew And returnVal
                    Continue For
                End If
                retvalNew = retvalNew And returnValFalse
            Else
                retvalNew = retvalNew And returnVal
                Continue For
            End If
        Next
        sDebugPrint("areAllFileMinsMet -> retValue = " + retvalNew.ToString)
        Return retvalNew
    End Function

End Module
