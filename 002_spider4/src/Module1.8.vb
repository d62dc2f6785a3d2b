' Holds the data types that drive a pattern search and its user interface: pattern descriptors and
' the list that owns them, regex entries chained into a singly linked list, command-line and HTTP
' logging options, a file-time range filter, and several IComparer sorters for list views and tree
' nodes. A search keeps per-regex hit and density counters in RegexEntry. RegexList.resetMaxFlags
' zeroes those counters before each file, and shouldWeDitch or shouldWeGreedyDitch then read them
' through yoWeDone to decide when scanning can stop. SearchPatternList plays the same role for
' whole pattern descriptors, through its own resetMaxFlags and shouldWeDitchFile. With Option
' Strict Off, the untyped properties and fields below are Object and are converted late at run
' time.
Option Strict Off
Option Explicit On 
Imports System.Text.RegularExpressions
Imports System.Collections.Generic
Imports System.Xml
Imports System.IO
Imports Wizard
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Reflection
Imports System.ComponentModel

Partial Module Module1
    Partial Public Class searchPatternDesc

        ''' <summary>
        ''' Builds a multi-line dump of every descriptor setting, including the bloom filter
        ''' options, and then lists each regex. A custom pattern prints its raw RegString. A system
        ''' pattern prints whatever SystemPatternTools.getSystemRegexString returns for the entry.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim retStr As String = ""

            retStr = "Search Pattern Name: " & patternName & vbCrLf & _
                "Search Pattern Desc: " & patternDesc & vbCrLf & _
                "Search Pattern Enabled: " & patternEnabled & vbCrLf & _
                "Search Pattern Min Hits: " & minHitNum & vbCrLf & _
                "Search Pattern Max Hits: " & maxHitNum & vbCrLf & _
                "Search Pattern Greedy Max: " & greedyMax & vbCrLf & _
                "Search Pattern Density Sample: " & densitySample & vbCrLf & _
                "Search Pattern Greedy Density: " & greedyDensity & vbCrLf & _
                "Search Pattern Req Word Breaks: " & reqWordBreaks & vbCrLf & _
                "Search Pattern Word Breaks Locked: " & wordBreakLocked & vbCrLf & _
                "Search Pattern Use Bloom Filter: " & useBloomFilter.ToString & vbCrLf & _
                "Search Pattern BloomFilterOptions -> FileName: " & bloomFilterOpts.bloomFilterFileName & vbCrLf & _
                "Search Pattern BloomFilterOptions -> No Punctuation: " & bloomFilterOpts.noPunctuation & vbCrLf & _
                "Search Pattern BloomFilterOptions -> No Whitespace: " & bloomFilterOpts.noWhitespace & vbCrLf & _
                "Search Pattern BloomFilterOptions -> All Lowercase: " & bloomFilterOpts.allLowercase & vbCrLf & _
                "Search Pattern BloomFilterOptions -> Sub Group Expression: " & bloomFilterOpts.subGroupExp & vbCrLf & _
                "Search Pattern Custom: " & customPattern.ToString & vbCrLf

            Dim regexLines As String = String.Empty
            Dim regexNum As Integer = 0

            ' regexNum numbers the entries in list order from zero, so three regexes print as
            ' REGEX[0] to REGEX[2].
            For Each curRE As RegexEntry In regexList
                regexLines = regexLines & "Search Pattern REGEX[" & regexNum & "]: "
                If customPattern Then
                    regexLines = regexLines & curRE.RegString.ToString
                Else
                    regexLines = regexLines & SystemPatternTools.getSystemRegexString(curRE)
                End If
                regexLines = regexLines & vbCrLf
                regexNum += 1
            Next

            retStr = retStr & regexLines

            Dim customNum As Integer
            ' Custom patterns get a second block that repeats each regex with its validator and
            ' extra validator. Their regex text therefore shows twice in the output, once in the
            ' REGEX lines and once in the Regex_ lines.
            If customPattern Then
                customNum = 0
                For Each curRE As RegexEntry In regexList
                    retStr = retStr & "Search Regex_" & customNum & ": " & curRE.RegString & vbCrLf & _
                        "Search RegexValidator_" & customNum & ": " & curRE.RegValidator.ToString & vbCrLf & _
                        "Search RegexValidatorExtra_" & customNum & ": " & curRE.RegValidatorExtra.ToString & vbCrLf
                    customNum += 1
                Next
            End If

            Return retStr
        End Function
    End Class

    ''' <summary>
    ''' Owns the descriptors for one search, with names kept unique by addPattern. The lookups are
    ''' linear scans that stop at the first name that matches exactly, using a case-sensitive =
    ''' comparison.
    ''' </summary>
    Public Class SearchPatternList
        Private sysPatList As List(Of searchPatternDesc)
        Public ReadOnly Property List As List(Of searchPatternDesc)
            Get
                ' Returns the internal list itself, so callers that add to it directly skip the
                ' duplicate-name check in addPattern.
                Return sysPatList
            End Get
        End Property

        Public Function getPattern(ByVal pattern_Name As String) As searchPatternDesc
            For Each sysPat In sysPatList
                If sysPat.patternName = pattern_Name Then Return sysPat
            Next


            ' Returns Nothing when no descriptor has the name, so callers must test the result
            ' before using it.
            Return Nothing
        End Function

        Public Function hasPattern(ByVal pattern_Name As String) As Boolean
            Dim retBool As Boolean = False
            For Each sysPat In sysPatList
                If sysPat.patternName = pattern_Name Then Return True
            Next

            ' retBool is never changed, so the function reaches this line only when no name
            ' matched, and the result there is False.
            Return retBool
        End Function

        ''' <summary>
        ''' A descriptor whose name already exists is dropped. The drop is written to the debug
        ''' output and sent as a system notice, and the first descriptor added under that name stays
        ''' in place.
        ''' </summary>
        Public Sub addPattern(ByVal sysPat As searchPatternDesc)
            If hasPattern(sysPat.patternName) Then
                sDebugPrint("searchPatternHolder -> Add Pattern -> Pattern with duplicate name, not adding: " & sysPat.patternName)
                LogHandler.notice_send(MessageType.system, "", "searchPatternHolder -> Add Pattern -> Pattern with duplicate name, not adding: " & sysPat.patternName, False, Nothing)
                Return
            Else
                sysPatList.Add(sysPat)
            End If
        End Sub

        Public Sub clearPatterns()
            sysPatList.Clear()
        End Sub


        Public Sub New()
            sysPatList = New List(Of searchPatternDesc)()
        End Sub

        Public Function listToString() As String
            Dim retStr As String = ""

            For Each pat In sysPatList
                retStr = retStr & pat.ToString & vbCrLf & "---------" & vbCrLf
            Next

            Return retStr
        End Function
        ''' <summary>
        ''' Resets each descriptor's max-hit flag and density check count so the same descriptors
        ''' can be reused for the next file.
        ''' </summary>
        Public Sub resetMaxFlags()
            For Each pat In sysPatList
                pat.maxHitsFlag = False
                pat.densityChecked = 0
            Next
        End Sub

        'function to walk the list and return a list of system patterns to use in the search
        Public Function getSystemPatterns() As List(Of searchPatternDesc)
            Dim patList As New List(Of searchPatternDesc)

            For Each pat In sysPatList
                If pat.customPattern = False Then
                    patList.Add(pat)
                End If

            Next

            Return patList
        End Function

        ''' <summary>
        ''' Decides whether scanning the current file can stop. Once a finished pattern has
        ''' greedyMax or greedyDensity set, the result is True at once. Otherwise the result is True
        ''' only when every pattern reports finished. An empty list yields True.
        ''' </summary>
        Public Function shouldWeDitchFile() As Boolean
            Dim ditchFile As Boolean = True
            Dim patFinished As Boolean = False

            For Each pat In sysPatList
                patFinished = pat.yoWeDone
                If patFinished Then
                    If pat.greedyMax Or pat.greedyDensity Then Return True
                End If
                ' ditchFile only moves from True to False. Example: three patterns finished,
                ' unfinished, finished, none greedy: True And True gives True, then True And False
                ' gives False, which stays False.
                ditchFile = ditchFile And patFinished
            Next

            Return ditchFile
        End Function
    End Class

    Public Structure carryKey
        ''' <summary>
        ''' key starts empty and is filled in later. The constructor sets only whether the carry is
        ''' requested.
        ''' </summary>
        Public ask As Boolean 'order for a single letter to be carried with parameters, there can be only 1.
        Public key As String
        Public Sub New(ByVal n_ask As Boolean)
            ask = n_ask
            key = ""
        End Sub
    End Structure

    Public Structure str_and_num
        Public str As String
        Public num As Integer

        Public Sub New(ByVal s As String, ByVal n As Integer)
            str = s
            num = n
        End Sub
    End Structure

    ''' <summary>
    ''' Describes one hit: its id, the matched text and the path of its parent node.
    ''' </summary>
    Public Structure hit_node_info
        Public hit_string As String
        Public hit_id As String
        Public parent_path As String
        Public hit_status As HitType

        Public Sub New(ByVal id As String, ByVal h_str As String, ByVal p_path As String)
            hit_id = id
            hit_string = h_str
            parent_path = p_path
            ' Every new hit starts in the cleared state until its status is changed later.
            hit_status = HitType.cleared
        End Sub
    End Structure

    Public Structure file_hit_collection
        Public file_name As String
        ''' <summary>
        ''' Holds a reference to the caller's Collection object, so later changes to that collection
        ''' show through this field.
        ''' </summary>
        Public hits As Collection

        Public Sub New(ByVal filen As String, ByVal hit_col As Collection)
            file_name = filen
            hits = hit_col
        End Sub
    End Structure


    ''' <summary>
    ''' Sorts ListView rows in descending order by the numeric value of one column.
    ''' </summary>
    Public Class ListViewNumberSorter
        Implements IComparer
        ''' <summary>
        ''' Column index, 0 until setColumn is called.
        ''' </summary>
        Private col_ind As Integer

        Public Sub New()
        End Sub

        Public Sub setColumn(ByVal col As Integer)
            col_ind = col
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim first_item As ListViewItem
            Dim second_item As ListViewItem
            Dim first_elm As Long
            Dim second_elm As Long

            first_item = CType(x, ListViewItem)
            second_item = CType(y, ListViewItem)
            ' Both cells must convert to Long. Empty or non-numeric text throws here during the
            ' sort.
            first_elm = CLng(first_item.SubItems(col_ind).Text)
            second_elm = CType(second_item.SubItems(col_ind).Text, Long)

            ' The signs are reversed to sort in descending order. Example: 5 against 12 returns 1,
            ' so the row showing 12 comes first.
            Select Case first_elm
                Case Is < second_elm
                    Return 1
                Case Is > second_elm
                    Return -1
                Case Is = second_elm
                    Return 0
            End Select
        End Function
    End Class

    ''' <summary>
    ''' Sorts tree nodes in reverse order of their names, ignoring the first five characters of each
    ''' name.
    ''' </summary>
    Public Class NodeRevAlphaSorter
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Dim first_node As TreeNode
            Dim second_node As TreeNode
            Dim first_node_s As String
            Dim second_node_s As String

            first_node = CType(x, TreeNode)
            second_node = CType(y, TreeNode)

            ' Node names must have at least five characters, or Substring throws. Example:
            ' "node_apple" compares as "apple".
            first_node_s = first_node.Name.Substring(5)
            second_node_s = second_node.Name.Substring(5)

            ' Only the results -1, 0 and 1 are mapped. Reversing them turns String.Compare's
            ' ascending, culture-aware order into descending order.
            Select Case String.Compare(first_node_s, second_node_s)
                Case -1
                    Return 1
                Case 0
                    Return 0
                Case 1
                    Return -1
            End Select
        End Function
    End Class

    ''' <summary>
    ''' Sorts tree nodes in descending order by the Tag value read as a Long.
    ''' </summary>
    Public Class NodeTagSorter
        Implements IComparer
        Public Sub New()
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim first_node As TreeNode
            Dim second_node As TreeNode

            first_node = CType(x, TreeNode)
            second_node = CType(y, TreeNode)

            ' A node whose Tag is Nothing converts to 0, so untagged nodes sort as if tagged 0. A
            ' Tag that is not numeric throws.
            Dim first_elm As Long = CLng(first_node.Tag)
            Dim second_elm As Long = CLng(second_node.Tag)

            ' Example: tags 3 and 8 return 1 for the node tagged 3, so 8 comes before 3.
            Select Case first_elm
                Case Is < second_elm
                    Return 1
                Case Is > second_elm
                    Return -1
                Case Is = second_elm
                    Return 0
            End Select

        End Function
    End Class

    ''' <summary>
    ''' Same as NodeTagSorter but keeps the normal sign, giving ascending order by Tag, so 3 comes
    ''' before 8.
    ''' </summary>
    Public Class NodeTagRevSorter
        Implements IComparer

        Public Sub New()
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            Dim first_node As TreeNode
            Dim second_node As TreeNode

            first_node = CType(x, TreeNode)
            second_node = CType(y, TreeNode)

            Dim first_elm As Long = CLng(first_node.Tag)
            Dim second_elm As Long = CLng(second_node.Tag)

            Select Case first_elm
                Case Is < second_elm
                    Return -1
                Case Is > second_elm
                    Return 1
                Case Is = second_elm
                    Return 0
            End Select
        End Function
    End Class
    ''' <summary>
    ''' Stores the settings for sending a log over HTTP. The constructor takes all five values, and
    ''' Clear resets them to fixed defaults.
    ''' </summary>
    Public Class LogHTTPOpts
        ''' <summary>
        ''' Declared without a type, so under Option Strict Off this field is Object and holds
        ''' whatever the constructor passes.
        ''' </summary>
        Private Method
        Private User As String
        Private Password As String
        Private UserAgent As String
        Private MIMEType As String

        Public Sub New(ByVal imethod As String, ByVal iuser As String, ByVal ipassword As String, ByVal iua As String, ByVal imime As String)
            Method = imethod
            User = iuser
            Password = ipassword
            UserAgent = iua
            MIMEType = imime
        End Sub

        ''' <summary>
        ''' Restores the defaults: a PUT request, empty credentials, the program's user agent and an
        ''' XML MIME type.
        ''' </summary>
        Public Sub Clear()
            Method = "PUT"
            User = ""
            Password = ""
            UserAgent = "Spider 4.0"
            MIMEType = "text/xml"
        End Sub

        ''' <summary>
        ''' These untyped read-only properties return Object, so callers get late-bound values
        ''' rather than String.
        ''' </summary>
        Public ReadOnly Property GetMethod()
            Get
                Return Method
            End Get
        End Property

        Public ReadOnly Property GetUser()
            Get
                Return User
            End Get
        End Property

        Public ReadOnly Property GetPassword()
            Get
                Return Password
            End Get
        End Property

        Public ReadOnly Property GetUserAgent()
            Get
                Return UserAgent
            End Get
        End Property

        Public ReadOnly Property GetMIMEType()
            Get
                Return MIMEType
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Collects what was parsed from the command line: paths, on/off flags and an ArgOpts bit set.
    ''' Each Set method simply overwrites its own field.
    ''' </summary>
    Public Class CommandLineOpts
        Private PassedLogPath As String
        Private PassedStartDir As String
        Private PassedPasswordPath As String
        Private PassedXMLConfigPath As String
        Private PassedDecryptPath As String
        Private PassedStatePath As String
        ''' <summary>
        ''' Bit set of switches. SetArgOpt and ClearArgOpt change bits without touching the others,
        ''' and the default property tests them.
        ''' </summary>
        Private PassedArgOpts As ArgOpts
        Private PassedStateFile As Boolean
        Private PassedFPFile As Boolean
        Private PassedFPPath As String
        Private isPassedConfigFile As Boolean
        Private PassedImportedXMLPath As String
        ''' <summary>
        ''' Public field that callers write directly, unlike the other settings, which go through
        ''' setters.
        ''' </summary>
        Public RunUnattended As Boolean
        Private PassedSingleFilePath As String

        Public Sub SetPassedSingleFilePath(ByVal path As String)
            PassedSingleFilePath = path
        End Sub

        Public Sub SetImportedXMLPath(ByVal path As String)
            PassedImportedXMLPath = path
        End Sub

        Public Sub SetIsPassedConfigFile(ByVal [bool] As Boolean)
            isPassedConfigFile = [bool]
        End Sub

        Public Sub SetPassedStateFile(ByVal [bool] As Boolean)
            PassedStateFile = [bool]
        End Sub

        Public Sub SetPassedFPFile(ByVal [bool] As Boolean)
            PassedFPFile = [bool]
        End Sub

        Public Sub SetFPPath(ByVal path As String)
            PassedFPPath = path
        End Sub
        Public Sub SetStatePath(ByVal path As String)
            PassedStatePath = path
        End Sub
        Public Sub SetDecryptPath(ByVal path As String)
            PassedDecryptPath = path
        End Sub
        Public Sub SetStartPath(ByVal path As String)
            PassedStartDir = path
        End Sub
        Public Sub SetLogPath(ByVal path As String)
            PassedLogPath = path
        End Sub
        Public Sub SetPasswordPath(ByVal path As String)
            PassedPasswordPath = path
        End Sub
        Public Sub SetXMLConfigPath(ByVal path As String)
            PassedXMLConfigPath = path
        End Sub

        ''' <summary>
        ''' The start directory is copied from the module's StartDir when the object is built, so a
        ''' later change to StartDir does not reach this object. PassedDecryptPath and PassedFPPath
        ''' are not set here and stay Nothing until their setters run.
        ''' </summary>
        Public Sub New()
            PassedLogPath = ""
            PassedStartDir = StartDir
            PassedPasswordPath = String.Empty
            PassedXMLConfigPath = String.Empty
            PassedStatePath = String.Empty
            PassedArgOpts = ArgOpts.cleared
            PassedStateFile = False
            PassedFPFile = False
            isPassedConfigFile = False
            RunUnattended = False
            PassedImportedXMLPath = String.Empty
            PassedSingleFilePath = String.Empty
        End Sub

        ''' <summary>
        ''' Bitwise OR adds the bits of Opt and keeps any already set. Setting the same option twice
        ''' has no extra effect.
        ''' </summary>
        Public Sub SetArgOpt(ByVal Opt As ArgOpts)
            PassedArgOpts = PassedArgOpts Or Opt
        End Sub

        Public Sub ClearArgOpt(ByVal Opt As ArgOpts)
            ' And Not clears exactly the bits of Opt and leaves the rest.
            PassedArgOpts = PassedArgOpts And Not Opt
        End Sub

        ''' <summary>
        ''' True only if every bit of Opt is set. Example: with only flag A stored, asking for A Or
        ''' B gives (A) = (A Or B), which is False.
        ''' </summary>
        Default Public ReadOnly Property GetArgOpt(ByVal Opt As ArgOpts)
            Get
                If (PassedArgOpts And Opt) = Opt Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Typed Boolean alias of the default property, for callers that want a strongly typed
        ''' result.
        ''' </summary>
        Public ReadOnly Property Item(ByVal Opt As ArgOpts) As Boolean
            Get
                Return GetArgOpt(Opt)
            End Get
        End Property

        Public ReadOnly Property GetPassedStateFile()
            Get
                Return PassedStateFile
            End Get
        End Property

        Public ReadOnly Property GetIsPassedConfigFile()
            Get
                Return isPassedConfigFile
            End Get
        End Property

        Public ReadOnly Property GetPassedFPFile()
            Get
                Return PassedFPFile
            End Get
        End Property

        Public ReadOnly Property GetPassedFPPath()
            Get
                Return PassedFPPath
            End Get
        End Property

        Public ReadOnly Property GetImportedXMLPath()
            Get
                Return PassedImportedXMLPath
            End Get
        End Property

        Public ReadOnly Property GetPassedSingleFilePath()
            Get
                Return PassedSingleFilePath
            End Get
        End Property

        Public ReadOnly Property GetStatePath()
            Get
                Return PassedStatePath
            End Get
        End Property

        Public ReadOnly Property GetDecryptPath()
            Get
                Return PassedDecryptPath
            End Get
        End Property

        Public ReadOnly Property GetPassPass()
            Get
                Return PassedPasswordPath
            End Get
        End Property

        Public ReadOnly Property GetLogPath()
            Get
                Return PassedLogPath
            End Get
        End Property

        Public ReadOnly Property GetStartDir()
            Get
                Return PassedStartDir
            End Get
        End Property

        Public ReadOnly Property GetXMLConfigPath()
            Get
                Return PassedXMLConfigPath
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Keeps a low and high date for access, create and modify times. GetDateLo and GetDateHi
    ''' report the pair that matches matchtype.
    ''' </summary>
    Public Class FileTimeMatch
        Private ctimeLo As Date
        Private ctimeHi As Date
        Private mtimeLo As Date
        Private mtimeHi As Date
        Private atimeLo As Date
        Private atimeHi As Date
        ''' <summary>
        ''' Marker date returned by the getters when matchtype is DateMatch.cleared.
        ''' </summary>
        Private clearedTime As Date = Convert.ToDateTime("01/01/0001")
        Private matchtype As DateMatch
        ''' <summary>
        ''' Stores the range under the given kind of time but does not assign matchtype. Only Add
        ''' assigns it.
        ''' </summary>
        Public Sub New(ByVal dateLo As Date, ByVal dateHi As Date, ByVal datetype As DateMatch)
            If datetype = DateMatch.accesstime Then
                atimeLo = dateLo
                atimeHi = dateHi
            ElseIf datetype = DateMatch.createtime Then
                ctimeLo = dateLo
                ctimeHi = dateHi
            ElseIf datetype = DateMatch.modifytime Then
                mtimeLo = dateLo
                mtimeHi = dateHi
            End If
        End Sub
        ''' <summary>
        ''' Records the range under its kind and makes that kind current, so the getters follow the
        ''' most recent Add. Ranges stored earlier for other kinds are kept, and a later Add of the
        ''' same kind overwrites the pair. An unknown kind still becomes current but stores no
        ''' dates.
        ''' </summary>
        Public Sub Add(ByVal dateLo As Date, ByVal dateHi As Date, ByVal datetype As DateMatch)
            matchtype = datetype
            If datetype = DateMatch.accesstime Then
                atimeLo = dateLo
                atimeHi = dateHi
            ElseIf datetype = DateMatch.createtime Then
                ctimeLo = dateLo
                ctimeHi = dateHi
            ElseIf datetype = DateMatch.modifytime Then
                mtimeLo = dateLo
                mtimeHi = dateHi
            Else
            End If
        End Sub

        Public ReadOnly Property GetMatchType()
            Get
                Return matchtype
            End Get
        End Property

        ''' <summary>
        ''' Returns the low bound for the current match type, or the cleared marker date for
        ''' DateMatch.cleared.
        ''' </summary>
        Public ReadOnly Property GetDateLo()
            Get
                If matchtype = DateMatch.accesstime Then
                    Return atimeLo
                ElseIf matchtype = DateMatch.createtime Then
                    Return ctimeLo
                ElseIf matchtype = DateMatch.modifytime Then
                    Return mtimeLo
                ElseIf matchtype = DateMatch.cleared Then
                    Return clearedTime
                End If

            End Get
        End Property

        Public ReadOnly Property GetDateHi()
            Get
                If matchtype = DateMatch.accesstime Then
                    Return atimeHi
                ElseIf matchtype = DateMatch.createtime Then
                    Return ctimeHi
                ElseIf matchtype = DateMatch.modifytime Then
                    Return mtimeHi
                ElseIf matchtype = DateMatch.cleared Then
                    Return clearedTime
                End If
            End Get
        End Property

    End Class

    ''' <summary>
    ''' One compiled regex plus its search limits and run-time counters. The Next link chains
    ''' entries inside RegexList. The constructor's default of -1 for the limits turns off the
    ''' max-hit and density checks, because both need values above zero.
    ''' </summary>
    Public Class RegexEntry
        Private reEntry As Regex
        Private reText As String
        Private reName As String
        Private reValidator As Validator
        Private reValidatorExtra As ValidatorExtras
        Private reCompiled As RegexOptions
        Private RENext As RegexEntry
        Private minNumHits As Integer 'minimum number of hits for the regex to be considered "passing" a file
        Private maxNumHits As Integer 'maximum number that, when reached, triggers end of search
        Private maxNumHitFlag As Boolean 'set TRUE when maxNumHits reached
        Private isThisAGreedyMax As Boolean 'if TRUE, this max num hit will be returned even if global max has already passed
        Private densityFilter_SampleSize As Integer 'the size of the "window" checked for a density filter, in bytes or characters
        Private densityFilter_MinHits As Integer ' the minimum number of hits in the densityFilter_SampleSize window that will be returned
        Private densityFilter_CheckedNum As Integer 'set to 0 at time of search, incriments up from 0 and is when it reaches densityFilter_SampleSize allows documents to be returned
        Private densityFilter_FoundNum As Integer 'set to 0 at time of search, counts the hits found in the density window
        Private densityFilter_Greedy As Boolean 'if TRUE, will override the global MaxNumHits 
        Private usingBloomFilter As Boolean = False
        Private bloomOptions As BloomFilterOpt

        ''' <summary>
        ''' Reports whether this entry needs no more scanning. The max-hit route needs maxNumHits
        ''' above 0 and the flag set. The density route needs a full sample window. Example: sample
        ''' size 1000 with 999 checked gives False, and 1000 checked gives True. With neither limit
        ''' active the result is always False.
        ''' </summary>
        Public Function yoWeDone() As Boolean
            If (maxNumHits > 0 And maxNumHitFlag = True) Then
                Return True
            ElseIf weCheckingDensity() Then 'We checking doing a density search
                If densityFilter_CheckedNum < densityFilter_SampleSize Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Diagnostic dump. maxHitFlag and useBloomFilter are read through their properties, and
        ''' the bloom lines read fields of bloomOptions.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim retStr As String = ""

            retStr = "Reg Name: " & reName & vbCrLf
            retStr = retStr & "     Regex: " & reText & vbCrLf
            retStr = retStr & "     Validator: " & reValidator.ToString & vbCrLf
            retStr = retStr & "     ValidatorExtra: " & reValidatorExtra.ToString & vbCrLf
            retStr = retStr & "     Min Hits: " & minNumHits & vbCrLf
            retStr = retStr & "     Max Hits: " & maxNumHits & vbCrLf
            retStr = retStr & "     Max Hits Flag: " & maxHitFlag & vbCrLf
            retStr = retStr & "     Greedy Max: " & isThisAGreedyMax & vbCrLf
            retStr = retStr & "     Density Sample Size: " & densityFilter_SampleSize & vbCrLf
            retStr = retStr & "     Density Minimum Hits: " & densityFilter_MinHits & vbCrLf
            retStr = retStr & "     Density Current Check Num: " & densityFilter_CheckedNum & vbCrLf
            retStr = retStr & "     Use Bloom Filter: " & useBloomFilter.ToString & vbCrLf
            retStr = retStr & "     Use Bloom Filter -> Strip Punctuation: " & bloomOptions.noPunctuation & vbCrLf
            retStr = retStr & "     Use Bloom Filter -> Strip Whitespace: " & bloomOptions.noWhitespace & vbCrLf
            retStr = retStr & "     Use Bloom Filter -> All Lowercase: " & bloomOptions.allLowercase & vbCrLf
            retStr = retStr & "     Use Bloom Filter -> SubGroup Expression: " & bloomOptions.subGroupExp & vbCrLf
            retStr = retStr & "     Use Bloom Filter -> BloomFileName: " & bloomOptions.bloomFilterFileName & vbCrLf

            Return retStr
        End Function

        Public Sub New(ByVal RE As Regex, ByVal RES As String, ByVal REN As String, ByVal REV As Validator, ByVal REX As ValidatorExtras, ByVal REO As RegexOptions, _
                       Optional ByVal min_Hits As Integer = -1, Optional ByVal max_Hits As Integer = -1, Optional ByVal greedy_Max As Boolean = False, _
                       Optional ByVal density_Sample As Integer = -1, Optional ByVal density_minHit As Integer = -1, Optional ByVal density_Greedy As Boolean = False, _
                       Optional ByVal use_Bloom As Boolean = False, Optional ByVal bloom_options As BloomFilterOpt = Nothing)
            reEntry = RE
            reText = RES
            reValidator = REV
            reName = REN
            reValidatorExtra = REX
            reCompiled = REO
            minNumHits = min_Hits
            maxNumHits = max_Hits
            maxNumHitFlag = False
            isThisAGreedyMax = greedy_Max
            densityFilter_SampleSize = density_Sample
            densityFilter_MinHits = density_minHit
            ' The density counters start at zero and are reset between files by
            ' RegexList.resetMaxFlags.
            densityFilter_CheckedNum = 0
            densityFilter_FoundNum = 0
            densityFilter_Greedy = density_Greedy
            usingBloomFilter = use_Bloom
            bloomOptions = bloom_options


            ' A new entry is unlinked. RegexList.Add sets NextItem when it appends another entry
            ' after it.
            RENext = Nothing
        End Sub

        Public Property bloomFilterOpts() As BloomFilterOpt
            Get
                Return Me.bloomOptions
            End Get
            Set(ByVal value As BloomFilterOpt)
                bloomOptions = value
            End Set
        End Property

        Public Property useBloomFilter() As Boolean
            Get
                Return Me.usingBloomFilter
            End Get
            Set(ByVal value As Boolean)
                usingBloomFilter = value
            End Set
        End Property

        Public Property greedyMax() As Boolean
            Get
                Return Me.isThisAGreedyMax
            End Get
            Set(ByVal value As Boolean)
                isThisAGreedyMax = value
            End Set
        End Property

        Public Property greedyDensity() As Boolean
            Get
                Return densityFilter_Greedy
            End Get
            Set(ByVal value As Boolean)
                densityFilter_Greedy = value
            End Set
        End Property

        Public Property maxHits() As Integer
            Get
                Return maxNumHits
            End Get

            Set(ByVal value As Integer)
                maxNumHits = value
            End Set
        End Property

        ''' <summary>
        ''' A value below 1 shows a "MINHIT ZEROED" message box but is still stored.
        ''' </summary>
        Public Property minHits() As Integer
            Get
                Return minNumHits
            End Get

            Set(ByVal value As Integer)
                If value < 1 Then
                    MsgBox("MINHIT ZEROED")
                End If
                minNumHits = value
            End Set
        End Property

        Public Property maxHitFlag() As Boolean
            Get
                Return maxNumHitFlag
            End Get

            Set(ByVal value As Boolean)
                maxNumHitFlag = value
            End Set
        End Property

        Public Property densitySampleSize() As Integer
            Get
                Return densityFilter_SampleSize
            End Get

            Set(ByVal value As Integer)
                densityFilter_SampleSize = value
            End Set
        End Property

        Public Property densityMinHits() As Integer
            Get
                Return densityFilter_MinHits
            End Get

            Set(ByVal value As Integer)
                densityFilter_MinHits = value
            End Set
        End Property

        Public Property densityCurrentChecked() As Integer
            Get
                Return densityFilter_CheckedNum
            End Get

            Set(ByVal value As Integer)
                densityFilter_CheckedNum = value
            End Set
        End Property

        ''' <summary>
        ''' Density filtering applies only when both the window size and the minimum hit count are
        ''' positive. The -1 defaults turn it off.
        ''' </summary>
        Public Function weCheckingDensity() As Boolean
            If densityFilter_SampleSize > 0 And densityFilter_MinHits > 0 Then
                Return True
            End If
            Return False
        End Function

        Public Property densityCurrentFound() As Integer
            Get
                Return densityFilter_FoundNum
            End Get

            Set(ByVal value As Integer)
                densityFilter_FoundNum = value
            End Set
        End Property

        ''' <summary>
        ''' True only when density checking is active, the window is full and enough hits were found
        ''' in it. Example: sample 500 and minimum 3 with 600 checked gives False for 2 found and
        ''' True for 3.
        ''' </summary>
        Public Function isThisOurDensity() As Boolean
            If weCheckingDensity() Then 'We are doing a density search with this RE
                If densityFilter_CheckedNum >= densityFilter_SampleSize Then 'We have sampled at or past our size, return something
                    If densityFilter_FoundNum >= densityFilter_MinHits Then
                        Return True
                    End If
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Link to the next entry in the RegexList chain. Nothing marks the tail.
        ''' </summary>
        Public Property NextItem() As RegexEntry
            Get
                Return RENext
            End Get
            Set(ByVal Value As RegexEntry)
                RENext = Value
            End Set
        End Property

        ''' <summary>
        ''' The untyped Reg* properties get and set Object values, so assignments are converted at
        ''' run time under Option Strict Off.
        ''' </summary>
        Public Property RegValue
            Get
                Return reEntry
            End Get
            Set(ByVal Value)
                reEntry = Value
            End Set
        End Property

        Public Property RegString
            Get
                Return reText
            End Get
            Set(ByVal Value)
                reText = Value
            End Set
        End Property


        Public Property RegName
            Get
                Return reName
            End Get
            Set(ByVal Value)
                reName = Value
            End Set
        End Property


        Public Property RegValidator
            Get
                Return reValidator
            End Get
            Set(ByVal Value)
                reValidator = Value
            End Set
        End Property

        Public Property RegValidatorExtra
            Get
                Return reValidatorExtra
            End Get
            Set(ByVal Value)
                reValidatorExtra = Value
            End Set
        End Property

        Public Property RegOptions
            Get
                Return reCompiled
            End Get
            Set(ByVal Value)
                reCompiled = Value
            End Set
        End Property
    End Class

    Partial Public Class RegexList
        Private REHead As RegexEntry
        Private RETail As RegexEntry
        'Add a regex to the list
        Public Sub Add(ByVal item As RegexEntry)
            If item Is Nothing Then
                Debug.Print("ITEM IS NOTHING")
            End If
            ' Head is set only when the list is empty. The tail check below then decides whether
            ' to link the item or just record it.
            If REHead Is Nothing Then
                Debug.WriteLine("REHead nothing")
                REHead = item
            End If
            If RETail Is Nothing Then
                Debug.WriteLine("RETail nothing")
                RETail = item
            Else
                Debug.WriteLine("REAdd normal")
                RETail.NextItem = item
                RETail = item
            End If
        End Sub

        ''' <summary>
        ''' Builds a RegexEntry from the arguments with the bloom filter off and no bloom options,
        ''' then appends it the same way as the other Add.
        ''' </summary>
        Public Sub Add(ByVal rent As Regex, _
                       ByVal rtext As String, _
                       ByVal rname As String, _
                       ByVal rval As Validator, _
                       ByVal rex As ValidatorExtras, _
                       ByVal reo As RegexOptions, _
                       Optional ByVal HitMin As Integer = -1, _
                       Optional ByVal HitMax As Integer = -1, _
                       Optional ByVal GreedyMax As Boolean = False, _
                       Optional ByVal densitySampleSize As Integer = -1, _
                       Optional ByVal densityMinHits As Integer = -1, _
                       Optional ByVal densityGreedy As Boolean = False)


            Dim item As RegexEntry = New RegexEntry(rent, rtext, rname, rval, rex, reo, HitMin, HitMax, GreedyMax, densitySampleSize, densityMinHits, densityGreedy, False, Nothing)
            If item Is Nothing Then
                Debug.Print("ITEM IS NOTHING")
            End If
            If REHead Is Nothing Then
                Debug.WriteLine("REHead nothing")
                REHead = item
            End If
            If RETail Is Nothing Then
                Debug.WriteLine("RETail nothing")
                RETail = item
            Else
                Debug.WriteLine("REAdd normal")
                RETail.NextItem = item
                RETail = item
            End If
        End Sub
        ''' <summary>
        ''' Drops the head reference only, so walks that start from the head see an empty list.
        ''' </summary>
        Public Sub Clear()
            If Not REHead Is Nothing Then
                REHead = Nothing
            End If
        End Sub
        'Finds a regexEntry in the objects list given the regex name
        Public Function getEntry(ByVal rtext As String) As RegexEntry
            Dim RE2 As RegexEntry
            Dim CurRE As RegexEntry = REHead

            Do While Not CurRE Is Nothing
                Debug.Print("getEntry loop: " & CurRE.RegName)
                If CurRE.RegName = rtext Then
                    Return CurRE
                End If

                RE2 = CurRE
                CurRE = RE2.NextItem
            Loop
            Debug.Print("getEntry Returning Nothing")
            Return Nothing
        End Function

        ''' <summary>
        ''' Unlinks the first entry whose RegName matches and leaves any later duplicates. pre
        ''' trails CurRE so the predecessor's link can be rewritten. A name that is not found
        ''' changes nothing.
        ''' </summary>
        Public Sub Remove(ByVal rtext As String)
            Dim pre As RegexEntry = Nothing
            Dim RE2 As RegexEntry
            Dim CurRE As RegexEntry = REHead

            Do While Not CurRE Is Nothing
                If CurRE.RegName = rtext Then
                    Debug.WriteLine("dropping node: " & rtext)
                    ' Four cases: the only node, where both ends are cleared; the head, where its
                    ' successor becomes head; the tail, where the predecessor becomes tail and is
                    ' cut off; and a middle node, which is bypassed. Example: removing C from
                    ' A→B→C makes B the tail with no next link.
                    If REHead Is CurRE And RETail Is CurRE Then
                        Debug.Print("Heads AND Tails!")
                        REHead = Nothing
                        RETail = Nothing
                    ElseIf REHead Is CurRE Then
                        Debug.Print("Heads!")
                        REHead = CurRE.NextItem
                    ElseIf RETail Is CurRE Then
                        Debug.Print("Tails!")
                        RETail = pre
                        pre.NextItem = Nothing
                    Else
                        Debug.Print("Middle!")
                        pre.NextItem = CurRE.NextItem
                    End If
                    ' Stops after the first removal. pre has already been updated to point at the
                    ' removed node's predecessor.
                    Exit Do
                End If

                pre = CurRE
                RE2 = CurRE
                CurRE = RE2.NextItem
            Loop

        End Sub

        ''' <summary>
        ''' Run before scanning a new file. It clears each entry's max-hit flag and both density
        ''' counters so the done checks start fresh.
        ''' </summary>
        Public Sub resetMaxFlags()
            Dim RE2 As RegexEntry
            Dim CurRE As RegexEntry = REHead

            Do While Not CurRE Is Nothing
                CurRE.maxHitFlag = False
                CurRE.densityCurrentChecked = 0
                CurRE.densityCurrentFound = 0

                RE2 = CurRE
                CurRE = RE2.NextItem
            Loop

        End Sub
        ''' <summary>
        ''' True when every entry reports done. One unfinished entry makes it False, though the loop
        ''' still walks the whole list. An empty list gives True.
        ''' </summary>
        Public Function shouldWeDitch() As Boolean
            Dim retBool As Boolean = True
            Dim RE2 As RegexEntry
            Dim CurRE As RegexEntry = REHead

            Do While Not CurRE Is Nothing
                If CurRE.yoWeDone = False Then
                    retBool = False
                End If

                RE2 = CurRE
                CurRE = RE2.NextItem
            Loop

            Return retBool
        End Function

        ''' <summary>
        ''' Returns True as soon as any finished entry is a greedy max or greedy density entry,
        ''' which ends the scan early without waiting for the other entries. An empty list or a list
        ''' with no finished greedy entry gives False.
        ''' </summary>
        Public Function shouldWeGreedyDitch() As Boolean
            Dim retBool As Boolean = False
            Dim RE2 As RegexEntry
            Dim CurRE As RegexEntry = REHead

            Do While Not CurRE Is Nothing
                If CurRE.yoWeDone = True Then
                    If CurRE.greedyMax = True Then Return True
                    If CurRE.greedyDensity = True Then Return True
                End If

                RE2 = CurRE
                CurRE = RE2.NextItem
            Loop

            Return retBool
        End Function

    End Class

End Module
