' Helpers for a file scanner: deciding whether a file or path should be scanned, turning an XML
' location string into indented text, formatting sizes and durations, caching registry content
' types, and finding a key file. IsAcceptableFile is the main filter. It runs a fixed chain of
' size, false-positive, attribute, extension, path, MIME-type and timestamp tests, and it calls
' DateCheck and IsValidFileDate for the timestamp rules. The filters read shared module-level
' settings such as Match_Time, KeepExts, SkipExts, SkipPaths and SkipContentRegex. The MIME-type
' filter uses the Ext2ContentType table, so Cache_Types must fill it before that filter can match
' anything.
#Const DEBUG = 1
#Const TRACE = 1
Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Imports System.Xml
Imports System.Text.RegularExpressions
Imports spider4.LogHandler
Imports spider4.PerfMon
Imports spider4.PathUtil
Imports System.Reflection
Imports Microsoft.Win32.Registry
Imports System.Security.Cryptography
Imports System.ComponentModel
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.Reflection.Assembly
Imports spider4.My.Resources.Resources
Imports System.Security.AccessControl
Imports System.Text.Encoding
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports sec = spider4.SecurityServices
Imports System.Threading.Thread
Imports spider4.SQL
Imports sles = spider4.SearchLimits
Imports spider4.DBAccess
Imports spider4.LogEvent
Imports System.Diagnostics.Debug
Imports spider4.RepositoryUser
Imports DBXParserDLL.DBXParser
Imports spider4.AzureTools

Imports System.Runtime.InteropServices.Marshal
Imports System.IO.File
Imports System.IO.Path
Imports System.IO.Directory
Partial Module Module1

    ''' <summary>
    ''' Builds one line per element, each as CRLF, then j tabs, then a label, ": " and the element's
    ''' text. The fragment is wrapped in a root element so that several sibling elements still parse
    ''' as one document.
    ''' </summary>
    Public Function formatLocString(ByVal locString As String, ByVal tabLevel As Integer) As String
        Dim j As Integer = 0
        Dim retval As String = ""
        Dim xm As New XmlTextReader(New System.IO.StringReader("<root>" & locString & "</root>"))
        ' Moves onto the wrapper root so the loop starts at the first real element.
        xm.Read()
        Do While Not xm.EOF
            xm.Read()
            If xm.IsStartElement() Then
                Dim level As String = xm.Name
                Dim desc As String
                Dim ret As String = "" 'checks for desc attribue
                Dim isSubLvel As Boolean = False 'checks for isSubLevel attribute
                Dim isSubLevelS As String = ""
                If xm.HasAttributes Then
                    ret = xm.GetAttribute("desc")
                    If ret Is Nothing Then
                        ret = level
                    End If
                    isSubLevelS = xm.GetAttribute("isSubLevel")
                    If isSubLevelS Is Nothing Then
                        isSubLvel = False
                    Else
                        isSubLvel = CBool(isSubLevelS)
                    End If
                Else
                    ' The standard table is used only when the element has no attributes at all.
                    ' An element with attributes but no desc is labelled with its own name
                    ' instead.
                    Call getStdLocDesc(level, ret, isSubLvel)
                End If
                ' Steps past the start tag so the content read returns the element's text, up to
                ' the next tag.
                xm.ReadStartElement()
                desc = xm.ReadContentAsString()
                retval &= vbCrLf & StrDup(j, vbTab) & ret & ": " & desc
            End If
            ' j counts every pass of the loop, not just elements. End tags and other nodes also
            ' deepen the indent: "<email>Hi</email>" yields CRLF & "Subject: Hi", and j has grown
            ' to 3 by EOF.
            j += 1
        Loop
        Return retval
    End Function
    ''' <summary>
    ''' Maps the short location node codes to display labels. Returns True for a known code. An
    ''' unknown code becomes its own label with isSubLevel False, and the function returns False.
    ''' </summary>
    Public Function getStdLocDesc(ByVal node_name As String, ByRef desc As String, ByRef isSubLevel As Boolean) As Boolean
        Select Case node_name
            Case "zfile"
                desc = "Compressed File"
                isSubLevel = True
                Return True
            Case "attch"
                desc = "Attachment"
                isSubLevel = True
                Return True
            Case "table"
                desc = "Table"
                isSubLevel = True
                Return True
            Case "offst"
                desc = "Offset"
                isSubLevel = False
                Return True
            Case "email"
                ' An email node is labelled by its subject, so the element's text is expected to
                ' be the subject line.
                desc = "Subject"
                isSubLevel = True
                Return True
            Case "foldr"
                desc = "Folder"
                isSubLevel = True
                Return True
            Case "scell"
                desc = "Cell"
                isSubLevel = False
                Return True
            Case "colmn"
                desc = "Column"
                isSubLevel = False
                Return True
            Case "irows"
                desc = "Row"
                isSubLevel = False
                Return True
            Case Else
                desc = node_name
                isSubLevel = False
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Gets the 1-based position of the last numeric char of the string
    ''' </summary>
    Public Function getLastNumeral(ByVal s As String) As Integer
        Dim i As Integer
        Dim c As String
        ' Scans from the end, so the rightmost digit wins. For "ab12c" index 3 ('2') matches and 4
        ' is returned. An empty string skips the loop and returns 0, and a Nothing string throws
        ' on .Length.
        For i = s.Length - 1 To 0 Step -1
            c = s.Substring(i, 1)
            If IsNumeric(c) Then
                Return i + 1
            End If
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Retrieves string representing path to Default Keyfile.
    ''' If default Keyfile path is valid, returns default path.
    ''' Otherwise, tries path to default  Factory-installed Keyfile
    ''' If that fails, tries path to legacy default Keyfile
    ''' </summary>
    ''' <returns> string representing path</returns>
    Public Function getDefaultEntropy() As String
        ' Tries three locations in order: the configured defaultKeyFilePath, then
        ' LocalApplicationData\Spider\Entropy_File, then the current directory plus Entropy_File.
        ' It returns the first path that exists, or "" when none does.
        Debug.WriteLine("checking for Default KeyFile. Trying Default Path (" & defaultKeyFilePath & ")")
        Dim kpath As String = defaultKeyFilePath
        If String.IsNullOrEmpty(kpath) Or Not IO.File.Exists(kpath) Then
            Debug.WriteLine("Default KeyFilePath is empty or does not exist. Trying Factory Default path (" & Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider\" & Entropy_File & ")")
            kpath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider\" & Entropy_File
            If String.IsNullOrEmpty(kpath) Or Not IO.File.Exists(kpath) Then
                Debug.WriteLine("Factory Default KeyFilePath is empty or does not exist. Trying Legacy Default path (" & Environment.CurrentDirectory & "\" & Entropy_File & ")")
                kpath = Environment.CurrentDirectory & "\" & Entropy_File
                If String.IsNullOrEmpty(kpath) Or Not IO.File.Exists(kpath) Then
                    Debug.WriteLine("Legacy Default KeyFilePath is empty or does not exist. Giving up.")
                    Return ""
                End If
            End If
        End If
        Return kpath

    End Function

    ''' <summary>
    ''' True only when the chosen timestamp (access, creation or write time, per Match_Time) lies
    ''' strictly between the low and high bounds, counted in whole seconds. With a low bound of
    ''' 10:00:00, a file stamped 10:00:00 gives a difference of 0 and is rejected.
    ''' </summary>
    Public Function IsValidFileDate(ByVal pFile As String, ByVal worker As BackgroundWorker) As Boolean
        Dim mydate As Date
        ' An empty path with active criteria falls through to False. Cleared criteria accept any
        ' file, including an empty path.
        If Match_Time.GetMatchType <> DateMatch.cleared And pFile <> String.Empty Then
            If Match_Time.GetMatchType = DateMatch.accesstime Then
                mydate = IO.File.GetLastAccessTime(pFile)
            ElseIf Match_Time.GetMatchType = DateMatch.createtime Then
                mydate = IO.File.GetCreationTime(pFile)
            ElseIf Match_Time.GetMatchType = DateMatch.modifytime Then
                mydate = IO.File.GetLastWriteTime(pFile)
            End If
            Dim datelodiff As Long = DateDiff(DateInterval.Second, CDate(Match_Time.GetDateLo), mydate)
            Dim datehidiff As Long = DateDiff(DateInterval.Second, mydate, CDate(Match_Time.GetDateHi))
            Debug.Print("####DateDiffLo: " & datelodiff & " // ####DateDiffHi: " & datehidiff)
            If datelodiff > 0 And datehidiff > 0 Then
                Debug.Print("--####Return: True")
                Return True
            End If
        Else 'timestamp match -- time/type criteria cleared
            If Match_Time.GetMatchType = DateMatch.cleared Then
                Return True
            End If
        End If
        Debug.Print("--####Return: False")
        Return False
    End Function
    ''' <summary>
    ''' Starts from True and can only turn it off. Full scans apply the Match_Time window only when
    ''' one is set, incremental scans apply the cutoff, and any other scan type passes.
    ''' </summary>
    Public Function DateCheck(ByVal pFile As String, ByVal worker As BackgroundWorker, ByVal cutoff As Date) As Boolean
        DateCheck = True
        Select Case SpiderScanType
            Case ScanType.FullScan
                If Match_Time.GetMatchType <> DateMatch.cleared Then
                    Debug.WriteLine("checking timestamps ...")
                    DateCheck = IsValidFileDate(pFile, worker)
                End If
            Case ScanType.Incremental
                Debug.WriteLine("Checking incrementals ...")
                Try
                    Dim fDate As Date = IO.File.GetLastWriteTime(pFile)
                    ' Incremental scans keep only files written strictly after the cutoff. A file
                    ' whose mtime equals the last scan time gives 0 and is skipped. A file whose
                    ' mtime cannot be read is also skipped.
                    Dim datediff As Long = DateAndTime.DateDiff(DateInterval.Second, cutoff, fDate)
                    If datediff <= 0 Then
                        Debug.WriteLine("file mtime older than last scan")
                        DateCheck = False
                    End If
                Catch ex As Exception
                    Debug.WriteLine("unable to get mtime: " & ex.ToString)
                    DateCheck = False
                End Try
        End Select
    End Function
    ''' <summary>
    ''' Each failing test sets retbool False and jumps to verboten, so the first rule that fails
    ''' decides the result. Two early-accept branches (KeepExts and the Mozilla pattern) also jump
    ''' there with True and bypass the path, extension and MIME filters. Only a file that survives
    ''' every test reaches the final timestamp test.
    ''' </summary>
    Public Function IsAcceptableFile(ByVal pFile As String, ByVal worker As BackgroundWorker) As Boolean
        sDebugPrint("Scan Settings-D1: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)
        Dim attribs As Long = 0 'important
        Dim path As String = ""
        Dim lastScan As Date = System.Convert.ToDateTime("01/01/0001")
        Dim lastonscreen As Date = lastScan
        Dim retbool As Boolean
        ' Both Mozilla mail patterns are built from resource strings on every call.
        Dim moz_mail As New Regex(My.Resources.MOZ_MAIL, RegexOptions.IgnoreCase Or RegexOptions.Compiled)
        Dim moz_mail2 As New Regex(My.Resources.MOZ_MAIL2, RegexOptions.IgnoreCase Or RegexOptions.Compiled)

        ' The last scan time is read up front because it is the incremental cutoff handed to
        ' DateCheck.
        lastScan = GetLastScan(cnn)
        Dim fpcount As Integer = GetFPCount(cnnFP)
        Dim fp_whitelist As Boolean = False
        If CBool(MyArgs(ArgOpts.debug)) Then
            WLogDebug("IN IsAcceptableFile :" & pFile)
        End If
        Debug.Print("Checking if isAcceptableFile(" & pFile & ")")
        'check for zero-length files
        Try
            ' If the length cannot be read, the catch rejects the file.
            If FileLen(pFile) = 0 Then
                Debug.WriteLine("skipping zero-length file")
                If CBool(MyArgs(ArgOpts.debug)) Then
                    WLogDebug("Skipping zero-length file: " & pFile)
                End If
                Debug.Print("Is NOT Acceptable File (" & pFile & "): zero-length file")
                retbool = False
                GoTo verboten
            End If
        Catch ex As Exception
            If CBool(MyArgs(ArgOpts.debug)) Then
                WLogDebug("Error getting file length.")
            End If
            Debug.Print("Is NOT Acceptable File (" & pFile & "): exception in 0-length file check")
            retbool = False
            GoTo verboten
        End Try

        'check for min-size
        If SkipFileSizeMin > 0 Then
            ' A file smaller than the minimum is rejected, and one exactly at the minimum passes.
            If FileLen(pFile) < SkipFileSizeMin Then
                sDebugPrint("IsAcceptableFile -> FALSE -> FileSize(" & FileLen(pFile) & ") < FileSizeMin (" & SkipFileSizeMin & ")")
                retbool = False
                GoTo verboten
            End If
        End If

        'check for max-size
        If SkipFileSizeMax > 0 Then
            ' The maximum is exclusive: with a maximum of 1000, a 1000-byte file is rejected and a
            ' notice is sent through the worker.
            If Not (FileLen(pFile) < SkipFileSizeMax) Then
                sDebugPrint("IsAcceptableFile -> FALSE -> FileSize(" & FileLen(pFile) & ") >= FileSizeMax (" & SkipFileSizeMax & ")")
                notice_send(MessageType.notice, pFile, "File Skipped, filesize(" & FileLen(pFile) & ") >= FileSizeMax (" & SkipFileSizeMax & ")", False, worker)
                retbool = False
                GoTo verboten
            End If
        End If

        sDebugPrint("Scan Settings-D2: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)
        Debug.Print("IsAcceptableFile.FPCount = " & fpcount)
        'check for whitelisted files
        If SpiderCompareByHash Then
            If fpcount > 0 Then
                If CBool(MyArgs(ArgOpts.debug)) Then
                    WLogDebug("IsAcceptableFile -> isFPHash :" & pFile)
                End If
                If SQL.IsFPHash(FileSHA1(pFile), cnnFP) Then
                    Debug.Print("Is NOT Acceptable File (" & pFile & "): isFPHash = true")
                    retbool = False
                    GoTo verboten
                End If
            End If
        Else
            If fpcount > 0 And SQL.IsFP(pFile, cnnFP) Then
                retbool = False
                GoTo verboten
            End If
        End If
        Try
            If CBool(MyArgs(ArgOpts.debug)) Then
                WLogDebug("IsAcceptableFile -> IndexOfAny.InvalidPathChars :" & pFile)
            End If
            ' Invalid characters are rejected before GetAttributes, which may not accept such a
            ' path.
            If pFile.IndexOfAny(GetInvalidPathChars) <> -1 Then
                Debug.WriteLine("Invalid path characters in filename: " & pFile)
                If CBool(MyArgs(ArgOpts.debug)) Then
                    WLogDebug("Invalid path characters: " & pFile)
                End If
                Debug.Print("Is NOT Acceptable File (" & pFile & "): invalid characters in file name")
                retbool = False
                GoTo verboten
            End If
            attribs = CLng(GetAttributes(pFile))
            'check for system_attrib
            If (attribs And 4) <> 0 Then
                retbool = False
                Debug.Print("Is NOT Acceptable File (" & pFile & "): File Attributes: System")
                GoTo verboten
            End If
            'check for sparse file
            If (attribs And 512) <> 0 Then
                Debug.Print("Is NOT Acceptable File (" & pFile & "): File Attributes: Sparse File")
                retbool = False
                GoTo verboten
            End If
            'check for offline file
            If (attribs And 4096) <> 0 Then
                Debug.Print("Is NOT Acceptable File (" & pFile & "): File Attributes: Offline")
                retbool = False
                GoTo verboten
            End If
            'check for encrypted file
            If (attribs And 16384) <> 0 Then
                'we should not skip these if diskmode.forensics
                If Not ((SpiderDiskModeOptions And DiskModeOptions.ScanEFS) = DiskModeOptions.ScanEFS) Then
                    Debug.Print("Is NOT Acceptable File (" & pFile & "): File Attributes: Encrypted")
                    retbool = False
                    GoTo verboten
                End If
            End If
            'check for device file
            If (attribs And 64) <> 0 Then
                Debug.Print("Is NOT Acceptable File (" & pFile & "): File Attributes: Device")
                retbool = False
                GoTo verboten
            End If
            'check for directory
            If (attribs And 16) <> 0 Then
                Debug.Print("Is NOT Acceptable File (" & pFile & "): File Attributes: Directory")
                retbool = False
                GoTo verboten
            End If
            'check for hidden
            If (attribs And 2) <> 0 Then
                Debug.Print("Is NOT Acceptable File (" & pFile & "): File Attributes: Hidden")
                retbool = False
                GoTo verboten
            End If
            ' path is set only once every attribute test passes. Later filters test path <> "",
            ' and the final decision depends on it being set.
            path = pFile
        Catch ex As Exception
            Debug.WriteLine(ex.ToString)
            If CBool(MyArgs(ArgOpts.debug)) Then
                WLogDebug("DoSearch exception: " & ex.ToString)
            End If
            Debug.Print("Is NOT Acceptable File (" & pFile & "): Exception A")
            retbool = False
            GoTo verboten
        End Try
        sDebugPrint("Scan Settings-D3: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)
        ' When not scanning all extensions, the file's extension (without the dot) must be in
        ' KeepExts. A file with no extension, or one not listed, is rejected here.
        If Not SpiderScanAll Then
            If KeepExts.Count > 0 Then
                If KeepExts.Contains(GetExtension(pFile).TrimStart(".")) And GetExtension(pFile).TrimStart(".") <> String.Empty Then
                    If CBool(MyArgs(ArgOpts.debug)) Then
                        sDebugPrint("Keeping by extension (" & GetExtension(pFile).TrimStart(".") & "): " & pFile)
                    End If
                    ' A matched extension is accepted at once if DateCheck passes, unless the path
                    ' contains content.ie5 or cookies. Those files, and files failing DateCheck,
                    ' fall through to the remaining filters.
                    If Not (pFile.ToLower.Contains("content.ie5") Or pFile.ToLower.Contains("cookies")) Then
                        retbool = True
                        retbool = retbool And DateCheck(pFile, worker, lastScan)
                        If retbool Then
                            GoTo verboten
                        End If
                    End If
                Else
                    sDebugPrint("Is NOT Acceptable File (" & pFile & "): ext doesn't match KeepExt list")
                    retbool = False
                    GoTo verboten
                End If
            End If
        End If
        sDebugPrint("Scan Settings-D4: " & GetConfigState() & " // SpiderScanAll: " & SpiderScanAll)
        'mozilla crap
        If (moz_mail.IsMatch(pFile) Or moz_mail2.IsMatch(pFile)) And GetExtension(pFile).ToLower <> ".msf" Then
            If CBool(MyArgs(ArgOpts.debug)) Then
                WLogDebug("Mozilla-ish folder looking thing: " & pFile)
            End If
            Debug.WriteLine("Mozilla-ish folder looking thing: " & pFile)
            retbool = True
            retbool = retbool And DateCheck(pFile, worker, lastScan)
            If retbool Then
                Debug.WriteLine("Keeping something mozilla-ish")
                GoTo verboten
            End If
        End If
        If SkipPaths.Count > 0 And path <> String.Empty Then
            Dim myEnum As IDictionaryEnumerator = SkipPaths.GetEnumerator()
            While myEnum.MoveNext
                ' Each SkipPaths key selects its glob from SkipPaths2Globs, and the first glob
                ' that matches the path rejects the file.
                If do_glob(path, SkipPaths2Globs.Item(myEnum.Key)) Then
                    If CBool(MyArgs(ArgOpts.debug)) Then
                        WLogDebug("Skipping by path regex: " & path)
                        Debug.Print("Skipping by path regex: " & path)
                    End If
                    path = ""
                    Debug.Print("Is NOT Acceptable File (" & pFile & "): skipping by path regex")
                    retbool = False
                    GoTo verboten
                End If
            End While
        End If
        ' SpiderSkipAll turns the skip-extension filter off entirely.
        If Not SpiderSkipAll Then
            If SkipExts.Count > 0 And path <> String.Empty Then
                If SkipExts.Contains(GetExtension(path).TrimStart(".")) And GetExtension(path).TrimStart(".") <> String.Empty Then
                    If CBool(MyArgs(ArgOpts.debug)) Then
                        WLogDebug("Skipping by extension (" & GetExtension(path).TrimStart(".") & "): " & path)
                        Debug.Print("Skipping by extension (" & GetExtension(path).TrimStart(".") & "): " & path)
                    End If
                    path = ""
                    Debug.Print("Is NOT Acceptable File (" & pFile & "): skipping by file extension")
                    retbool = False
                    GoTo verboten
                End If
            End If
        End If
        If SkipContentRegex.Count > 0 And path <> String.Empty Then
            ' The MIME filter applies only to extensions found in Ext2ContentType. The file's
            ' content type is then globbed against each SkipContentRegex entry.
            If Ext2ContentType.ContainsKey(GetExtension(path).TrimStart(".")) Then
                Dim myEnum As IDictionaryEnumerator = SkipContentRegex.GetEnumerator()
                While myEnum.MoveNext
                    If do_glob(Ext2ContentType(GetExtension(path).TrimStart(".")), SkipContentRegex(myEnum.Key)) Then
                        If CBool(MyArgs(ArgOpts.debug)) Then
                            WLogDebug("Skipping by MIME type: " & path)
                            Debug.Print("Skipping by MIME type: " & path)
                        End If
                        path = ""
                        Debug.Print("Is NOT Acceptable File (" & pFile & "): skipping by MIME-type")
                        retbool = False
                        GoTo verboten
                    End If
                End While
            End If
        End If

        If CBool(MyArgs(ArgOpts.debug)) Then
            WLogDebug("IsAcceptableFile -> isValidfileDate :" & pFile)
        End If
        ' The final verdict rests on the Match_Time window. When the criteria are cleared this
        ' passes, and the non-empty path check then accepts the file.
        If Not IsValidFileDate(path, worker) Then
            Debug.Print("Is NOT Acceptable File (" & pFile & "): IsValidFileDate")
            retbool = False
        Else
            If path <> String.Empty Then
                retbool = True
            Else
                Debug.Print("Is NOT Acceptable File (" & pFile & "): final-case False")
                retbool = False
            End If
        End If

verboten:
        Return retbool
    End Function

    ''' <summary>
    ''' Returns False for Nothing or for any invalid path character. An empty string contains no bad
    ''' character and returns True.
    ''' </summary>
    Public Function IsValidFileNameOrPath(ByVal name As String) As Boolean
        'Determines if the filename is Null or contains invalid characters.
        If name Is Nothing Then
            Return False
        End If

        'Check for invalid filename characters 
        For Each badChar As Char In IO.Path.GetInvalidPathChars
            If InStr(name, badChar) > 0 Then
                Return False
            End If
        Next

        Return True

    End Function
    ''' <summary>
    ''' Applies the same SkipPaths globs as IsAcceptableFile to a single path. Returns True when
    ''' SkipPaths is empty, when the path is empty, or when no glob matches.
    ''' </summary>
    Public Function IsAcceptablePath(ByVal possible As String) As Boolean
        IsAcceptablePath = True
        If SkipPaths.Count > 0 And possible <> String.Empty Then
            Dim myEnum As IDictionaryEnumerator = SkipPaths.GetEnumerator()
            While myEnum.MoveNext
                If do_glob(possible, SkipPaths2Globs.Item(myEnum.Key)) Then 'new glob method
                    If CBool(MyArgs(ArgOpts.debug)) Then
                        WLogDebug("Skipping by path regex: " & possible)
                        Debug.Print("Skipping by path regex: " & possible)
                    End If
                    possible = ""
                    Debug.Print("Is NOT Acceptable Path (" & possible & "): skipping by path regex")
                    Return False
                End If
            End While
        End If
    End Function
    ''' <summary>
    ''' Treats interval as milliseconds. The unit switches at 1000 and at 60000. Division is
    ''' floating point, so 1500 gives "1.5 seconds" and 90000 gives "1.5 minutes". Negative values
    ''' stay in milliseconds.
    ''' </summary>
    Public Function GetSaneTime(ByVal interval As Long) As String
        Dim t As String = ""
        Dim tu As String = "" 'timeunit
        If interval < 1000 Then
            t = interval.ToString
            tu = "milliseconds"
        ElseIf interval >= 1000 And interval < 60000 Then
            t = (interval / 1000).ToString
            tu = "seconds"
        ElseIf interval >= 60000 Then
            t = (interval / 60000).ToString
            tu = "minutes"
        End If
        Return t & " " & tu
    End Function

    ''' <summary>
    ''' Picks the largest unit not exceeding the size and truncates the quotient with Int, so 1536
    ''' bytes shows as "1 KB". Sizes of 1 TB and above are always shown in TB, and negative sizes in
    ''' bytes.
    ''' </summary>
    Public Function GetSaneSize(ByVal flen As Long) As String

        Dim kb As Long = 1024
        Dim mb As Long = kb * 1024
        Dim gb As Long = mb * 1024
        Dim tb As Long = gb * 1024
        Dim r As Long = 0
        If flen < kb Then
            GetSaneSize = flen.ToString & " bytes"
        ElseIf flen < mb Then
            r = Int(flen / kb)
            GetSaneSize = r.ToString & " KB"
        ElseIf flen < gb Then
            r = Int(flen / mb)
            GetSaneSize = r.ToString & " MB"
        ElseIf flen < tb Then
            r = Int(flen / gb)
            GetSaneSize = r.ToString & " GB"
        Else
            r = Int(flen / tb)
            GetSaneSize = r.ToString & " TB"
        End If
    End Function
    ''' <summary>
    ''' Rebuilds Ext2ContentType from the registry's file-extension keys. Keys are stored uppercased
    ''' without the dot, for example "TXT", and the first value seen for an extension is kept.
    ''' </summary>
    Public Sub Cache_Types()
        Ext2ContentType.Clear()
        Dim myKey As Microsoft.Win32.RegistryKey

        Try
            myKey = ClassesRoot.CreateSubKey("\")
            Dim contenttype As String
            Dim registryContentType As String
            ' GetSubKeyNames is evaluated once before looping, so closing and reusing myKey inside
            ' the loop does not disturb the iteration.
            For Each s As String In myKey.GetSubKeyNames
                If s.StartsWith(".") Then
                    ' myKey holds only one open key at a time: the previous key, starting with the
                    ' root, is closed before the next extension key is opened.
                    If Not (myKey Is Nothing) Then
                        myKey.Close()
                    End If
                    myKey = ClassesRoot.OpenSubKey("\" & s)

                    If Not (myKey Is Nothing) Then
                        registryContentType = CType(myKey.GetValue("Content Type", "unavailable"), String)
                    Else
                        sDebugPrint("CacheTypes -> SubKey Not Found -> " & s)
                        Continue For
                    End If
                    contenttype = registryContentType
                    If contenttype = String.Empty Then
                        contenttype = "unavailable"
                    End If

                    ' Extensions with no content type, or an empty one, are left out of the table,
                    ' so the MIME filter never matches them.
                    If Not Ext2ContentType.ContainsKey(s.TrimStart(".").ToUpper) And contenttype <> "unavailable" Then
                        Ext2ContentType.Add(s.TrimStart(".").ToUpper, contenttype)
                    End If
                End If
            Next
        Catch ex As Exception
            ' On failure the table keeps whatever entries were added before the exception.
            Debug.Print("Exception in Cache_Types: " & ex.ToString)
            If Not (myKey Is Nothing) Then
                myKey.Close()
            End If
            If CBool(MyArgs(ArgOpts.debug)) Then
                WLogDebug("Error caching content-types: " & ex.ToString)
            End If
            Return
        End Try
        ' Closes the last extension key opened, or the root key if no extension key was opened.
        myKey.Close()
    End Sub
    ''' <summary>
    ''' Public function to retrieve file association given a file extension.
    ''' Defaults to unavailable
    ''' </summary>
    ''' <param name="Extension">string containing file extension</param>
    ''' <returns>returns string containing Windows Registry Content-type, else unavailable</returns>
    Public Function Get_type(ByVal Extension As String) As String
        Debug.WriteLine("checking app ownership of:  " & Extension)

        Try
            Dim MyKey As Microsoft.Win32.RegistryKey
            MyKey = ClassesRoot.OpenSubKey("\." & Extension.ToLower)
            ' A missing key leaves MyKey as Nothing. GetValue then throws, and the catch returns
            ' "unavailable".
            Get_type = CType(MyKey.GetValue("Content Type", ""), String)
            MyKey.Close()
        Catch ex As Exception
            If CBool(MyArgs(ArgOpts.debug)) Then
                WLogDebug("Error getting application for extension: " & Extension)
                WLogDebug(ex.ToString)
            End If
            Return "unavailable"
        End Try
        ' A key without a Content Type value returns "" from GetValue, which is reported as
        ' "unavailable" as well.
        If Get_type = String.Empty Then
            Get_type = "unavailable"
        Else
            Get_type = Get_type
        End If
    End Function
End Module
