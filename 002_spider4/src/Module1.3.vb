' Loads and saves the program's settings in the Windows registry, and routes XML configuration
' reads and writes by command-line option. read_registry_config first calls get_registry_globals
' for machine-wide values. If the application key has no subkeys or cannot be opened, it seeds
' defaults through save_registry_config. Otherwise it fills the module-level globals, the
' extension, path and MIME skip tables, the date-match settings and the custom regexes from the
' HKCU or HKLM store that SpiderConfigLoc selects. Only after all tables are filled does it turn
' skip paths and MIME types into glob regexes and call Cache_Types, so that order must be kept;
' small helpers find the newest state file and escape text for RTF.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports System.Configuration
Imports System.Data
Imports System.Data.SQLite
Imports System.Diagnostics
Imports System.IO
Imports System.Web
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports SocialExplorer.FastDBF
Imports cs_spider.SpiderPluginInterfaces

Imports spider4.DomainValidators
Imports spider4.PathUtil
Imports spider4.LogHandler
Imports spider4.SQL
Imports spider4.Crypto
Imports spider4.config
Imports spider4.FPLog
Imports spider4.IO_Util


Partial Public Module Module1

    ' clamp SSN scans to this range


#Region "Registry Handling Code"

    ''' <summary>
    ''' Returns the full path of the most recently written .ss3 file in the state directory, or an
    ''' empty string when none exists; any exception from GetFiles, such as a missing directory,
    ''' reaches the caller.
    ''' </summary>
    Public Function getLastTempStateFileName() As String
        Dim temp1 As String = ""
        Dim returner As String = ""
        Dim dateone As DateTime = New DateTime(1900, 1, 1)
        For Each temp1 In IO.Directory.GetFiles(GenerateStatePathName(), "*.ss3")
            ' The comparison is strictly greater, so when two files share the newest write time
            ' the first one listed is kept.
            If IO.File.GetLastWriteTime(temp1) > dateone Then
                returner = temp1
                dateone = IO.File.GetLastWriteTime(temp1)
            End If
        Next
        Return returner

    End Function
    'sets the global values (PrefsReadOnly etc.) under HKLM\Software\AlmeNia\Spider4
    Public Function save_registry_globals() As Boolean
        ' Always writes under HKLM, whatever SpiderConfigLoc says; returns False on any exception
        ' and True only after the key is closed.
        Dim rKey As Microsoft.Win32.RegistryKey
        Try
            rKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")

            ' Enum-typed settings are stored as integers with CInt so that get_registry_globals
            ' can read them back as Integer.
            rKey.SetValue("PrefsReadOnly", CInt(MenuOpts))
            rKey.SetValue("WizardRegexOptions", CInt(WizardRegexOptions))
            rKey.SetValue("WizardFileTypes", CInt(WizardFileTypes))
            rKey.SetValue("WizardStartDir", WizardStartDir)
            rKey.SetValue("FPDBPath", FPDBPath)


            rKey.SetValue("UpdateURL", UpdateURL)
            ' Stores the parent of the current working directory, not the directory itself; for
            ' example, a current directory of C:\app\bin is saved as C:\app.
            rKey.SetValue("SpiderPath", Path.GetDirectoryName(Environment.CurrentDirectory))
            rKey.SetValue("Args", SchedARGS)
            rKey.SetValue("Runtime", Crontab)
            rKey.SetValue("CheckFrequency", CheckFrequency)
            rKey.SetValue("RunHour", RunHour)

        Catch x As Exception
            Return False
        End Try
        rKey.Close()
        Return (True)
    End Function


    'reads the prefs read only key

    Public Sub get_registry_globals()

        ' Opens the key read-only; if the key is absent, OpenSubKey returns Nothing, the first
        ' GetValue throws, and the catch leaves every global at its existing default.
        Dim rkey As Microsoft.Win32.RegistryKey
        Dim dataInt As Integer = 0
        Dim DataStr As String = ""

        Try
            rkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\AlmeNia\Spider4", False)
            ' PrefsReadOnly always overwrites MenuOpts, with 0 when missing, whereas the wizard
            ' values and paths below replace their defaults only when the stored value is nonzero
            ' or nonempty.
            dataInt = rkey.GetValue("PrefsReadOnly", 0)
            MenuOpts = dataInt
            dataInt = rkey.GetValue("WizardRegexOptions", 0)
            If dataInt <> 0 Then WizardRegexOptions = dataInt
            dataInt = rkey.GetValue("WizardFileTypes", 0)
            If dataInt <> 0 Then WizardFileTypes = dataInt
            DataStr = rkey.GetValue("WizardStartDir", "")
            If DataStr <> String.Empty Then WizardStartDir = DataStr
            DataStr = rkey.GetValue("FPDBPath", "")
            If DataStr <> String.Empty Then FPDBPath = DataStr
            DataStr = rkey.GetValue("UpdateURL", "")
            ' A missing value yields an empty string rather than Nothing, so later string joins on
            ' UpdateURL do not fail.
            UpdateURL = DataStr ' never set it to nothing!
            Debug.WriteLine("UpdateURL: " + UpdateURL)
            DataStr = rkey.GetValue("Args", "")
            SchedARGS = DataStr
            dataInt = rkey.GetValue("RunHour", 2)
            RunHour = dataInt
            DataStr = rkey.GetValue("Runtime", "")
            Crontab = DataStr
            ' The default is 24*60*60 = 86400, the number of seconds in a day.
            dataInt = rkey.GetValue("CheckFrequency", 24 * 60 * 60)
            CheckFrequency = dataInt

            rkey.Close()

        Catch ex As Exception
            Debug.WriteLine("unable to open registry: " + ex.ToString)
            'If no registry is found, quietly deploy defaults
        End Try
    End Sub
    ''' <summary>
    ''' Returns True either right after seeding defaults, in which case nothing is read back, or
    ''' after a full load. Returns False when the date, skip-path, MIME or regex-count step throws,
    ''' leaving globals partly loaded. Ends the process with exit code 1 if seeding fails.
    ''' </summary>
    Public Function read_registry_config() As Boolean
        ' read HKLM\Software\AlmeNia\Spider4 and its subkeys SkipPaths, SkipMIME and Regexes
        ' the more complicated datastructures are stored in multiple string values (which are denoted as REG_SZ)
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim x As Integer 'temp loop controller
        Dim DataInt As Integer
        Dim DataStr As String
        Dim NotThere As Boolean = False
        ' Runs before the store is read, so the MenuOpts value read later from the chosen store
        ' overwrites the PrefsReadOnly value set here.
        get_registry_globals()
        ' open the configuration subkey for the application in the registry
        If MyArgs(ArgOpts.debug) Then
            If SpiderConfigLoc = ConfigLoc.HKLM Then
                WLogDebug("reading the HKLM store")
            Else
                WLogDebug("reading the HKCU store")
            End If
        End If
        Try
            If SpiderConfigLoc = ConfigLoc.HKCU Then
                RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4")
            Else
                RegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")
            End If
            ' A key with no subkeys is treated as a first run: CreateSubKey has just made or found
            ' an empty key, so defaults are written and the function returns without reading any
            ' values.
            If RegKey.SubKeyCount <= 0 Then
                Debug.WriteLine("Saving initial configuration settings")
                RegKey.Close()
                NotThere = True
                If save_registry_config(NotThere) Then
                    Return True
                Else
                    MsgBox("Error saving Spider configuration.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                    Environment.Exit(1)
                End If
            End If
            RegKey.Close()
        Catch ex As Exception

            'if error, the keys are not there to be read; we need to write defaults
            Debug.WriteLine("registry keys for spider not found; saving default config: " + ex.ToString)
            NotThere = True
            If save_registry_config(NotThere) Then
                Debug.WriteLine("Saving intial config")

                Return True
            Else
                MsgBox("Error saving Spider configuration.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                Environment.Exit(1)
            End If
        End Try
        ' Reopened with CreateSubKey, which gives write access, for the block of plain value reads
        ' that follows.
        If SpiderConfigLoc = ConfigLoc.HKCU Then
            RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4")
        Else
            RegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")
        End If
        Debug.WriteLine("inside read_config:" + RegKey.ToString)
        ' read basic settings from Software\AlmeNia\Spider4
        DataInt = RegKey.GetValue("LogMask", 0)
        SpiderLogAttributes = DataInt
        DataInt = RegKey.GetValue("SpiderDiskModeOptions", 0)
        SpiderDiskModeOptions = DataInt
        DataInt = RegKey.GetValue("SpiderDriveMatchType", 0)
        SpiderDriveMatchType = DataInt

        DataInt = RegKey.GetValue("SpiderWebModeOptions", 0)
        SpiderWebModeOptions = DataInt
        DataInt = RegKey.GetValue("SpiderLogOptions", 0)
        SpiderLogOptions = DataInt
        DataInt = RegKey.GetValue("SpiderRegexOptions", 0)
        DataInt = RegKey.GetValue("SpiderRunOptions", 0)
        SpiderRunOptions = DataInt
        DataInt = RegKey.GetValue("SpiderRunMode", 0)
        SpiderRunMode = DataInt

        DataInt = RegKey.GetValue("MenuOpts", 0)
        MenuOpts = DataInt
        DataInt = RegKey.GetValue("SSNAreaLo", 0)
        SSNAreaLo = DataInt
        DataInt = RegKey.GetValue("SSNAreaHi", 0)
        SSNAreaHi = DataInt

        DataInt = RegKey.GetValue("MaxURLDepth", 0)
        MaxURLDepth = DataInt
        DataInt = RegKey.GetValue("MaxContentLength", 0)
        MaxContentLength = DataInt
        DataInt = RegKey.GetValue("DomainDepth", 0)
        DomainDepth = DataInt
        DataStr = RegKey.GetValue("SSNxmlPath", "")
        If DataStr <> String.Empty Then SSN_XML_PATH = DataStr
        DataStr = RegKey.GetValue("StartDir", "")
        ' StartDir and StateFileDir go through expand_path, while the URL, agent and log values
        ' are stored exactly as read.
        StartDir = expand_path(DataStr)
        Debug.WriteLine("Startdir: " & StartDir)
        DataStr = RegKey.GetValue("StateFileDir", "")
        StateFileDir = expand_path(DataStr)
        Debug.WriteLine("StateFileDir: " & StateFileDir)
        DataStr = RegKey.GetValue("WebModeStartURL", "")
        WebModeStartURL = DataStr
        DataStr = RegKey.GetValue("UserAgent", "")
        UserAgent = DataStr
        DataStr = RegKey.GetValue("BasicAuthUser", "")
        BasicAuthUser = DataStr
        DataStr = RegKey.GetValue("BasicAuthPassword", "")
        ' The password is stored encrypted and is decrypted with resource-held parameters; an
        ' empty stored value skips decryption and yields an empty password.
        If DataStr <> String.Empty Then
            BasicAuthPassword = Crypto.SpiderDecrypt(DataStr, My.Resources.UA_PASS, My.Resources.SALT, "SHA1", 8, My.Resources.IV, 128)
        Else
            BasicAuthPassword = ""
        End If
        DataStr = RegKey.GetValue("LogHost", "")
        Loghost = DataStr
        DataStr = RegKey.GetValue("Facility", "")
        Facility = DataStr
        Debug.WriteLine("still reading config")
        DataStr = RegKey.GetValue("UnallocSearchDrive", "")
        ' read time match options
        System.Diagnostics.Debug.WriteLine("about to load datematch")

        Try
            ' Missing DateLo or DateHi fall back to a minimal date string. Convert.ToDateTime
            ' parses with the current culture, and any failure closes the key and returns False,
            ' skipping all extension, path, MIME and regex loading.
            DataInt = RegKey.GetValue("DateMatch", 0)
            DataStr = RegKey.GetValue("DateLo", "01/01/0001")
            Dim DateLo As DateTime = Convert.ToDateTime(DataStr)
            DataStr = RegKey.GetValue("DateHi", "01/01/0001")
            Dim DateHi As DateTime = Convert.ToDateTime(DataStr)
            Match_Time.Add(DateLo, DateHi, DataInt)

        Catch x1 As Exception
            ' it's possible there aren't date match keys right now
            RegKey.Close()
            Return False
        End Try

        System.Diagnostics.Debug.WriteLine("about to load regexes")
        ' read the extensions to scan from the TypesList value
        ' clear whatever defaults have been assigned so far
        KeepExts.Clear()
        ' The tables are cleared only after the date step succeeds, so an earlier False return
        ' leaves the previous contents in place.
        SkipExts.Clear()
        SkipPaths.Clear()
        SkipPaths2Globs.Clear()
        SkipContentTypes.Clear()
        SkipContentRegex.Clear()


        DataStr = RegKey.GetValue("TypesList", "")
        Debug.WriteLine("TypesListhere:" & DataStr)
        Dim results() As String = DataStr.Split(" ")
        Debug.WriteLine("here1: " & results.Length.ToString)
        ' Two or fewer space-separated pieces count as unset. For example, "" splits into one
        ' empty piece and "doc pdf" into two, and both fall back to the resource list; at least
        ' three pieces are needed for the stored list to be used.
        If results.Length <= 2 Then
            Debug.WriteLine("Taking system KeepExts")
            results = My.Resources.ScanExtsInitial.Split(" ")
        End If
        For x = 0 To results.Length - 1
            Debug.WriteLine("part:(" & results(x) & ")")
            ' Empty pieces, such as those from doubled spaces, and duplicate extensions are
            ' skipped; the stored value is a dummy because only key membership is checked.
            If Not KeepExts.Contains(results(x)) And results(x) <> String.Empty Then
                Debug.WriteLine("Scanning: " & results(x))
                KeepExts.Add(results(x), "1") 'we don't care about the value right now
                ' it's just the key that matters
            End If
        Next

        DataStr = RegKey.GetValue("SkipList", "")

        results = DataStr.Split(" ")
        If results.Length <= 2 Then
            Debug.WriteLine("Taking system SkipExts")
            results = My.Resources.SkipExtsInitial.Split(" ")
        End If
        For x = 0 To results.Length - 1
            If results(x) <> String.Empty And SkipExts.ContainsKey(results(x)) = False Then SkipExts.Add(results(x), "1")
        Next
        RegKey.Close()
        Try

            If SpiderConfigLoc = ConfigLoc.HKCU Then
                RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\SkipPaths")
            Else
                RegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\SkipPaths")
            End If
            ' Values named "0", "1" and so on are read in order up to "255" and stop at the first
            ' missing or empty one; with values 0, 1 and 3, only 0 and 1 load.
            For x = 0 To 255
                DataStr = RegKey.GetValue(x.ToString, "")
                If DataStr = String.Empty Then
                    Debug.WriteLine("empty string")
                    Exit For
                End If
                If Not SkipPaths.Contains(DataStr) Then SkipPaths.Add(DataStr, "1")
            Next
            RegKey.Close()
        Catch x3 As Exception
            Debug.WriteLine("exception: " & x3.ToString)
            Return False
        End Try
        Try
            'read mime types to skip from Software\AlmeNia\Spider4\SkipMIME
            If SpiderConfigLoc = ConfigLoc.HKCU Then
                RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\SkipMIME")
            Else
                RegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\SkipMIME")
            End If

            ' Uses the same numbered-value scheme as SkipPaths, so a gap in numbering ends the
            ' list.
            For x = 0 To 255
                DataStr = RegKey.GetValue(x.ToString, "")
                If DataStr = String.Empty Then
                    Exit For
                End If
                If Not SkipContentTypes.Contains(DataStr) Then SkipContentTypes.Add(DataStr, "1")
            Next
            RegKey.Close()
        Catch x9 As Exception
            Return False
        End Try

        'read custom regexes from Software\AlmeNia\Spider4\Regexes
        ' the custom patterns are stored in string values: one containing the regex; one containing the name of the regex
        ' the subkey name contains the ordering of the regexes, as this is at least the adopted convention for storing this type of information
        Dim regexcount As Integer = 0 'used to the store the number of custom regex subkeys in the registry
        Try
            If SpiderConfigLoc = ConfigLoc.HKCU Then
                RegKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\Regexes")
            Else
                RegKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\Regexes")
            End If
            ' The subkey count sets how many subkeys named "0" to count-1 are read below; a subkey
            ' named otherwise still adds to the count.
            regexcount = RegKey.SubKeyCount
            RegKey.Close()
        Catch x8 As Exception
            Debug.WriteLine("exception: " & x8.ToString)
            Return False
        End Try

        Debug.WriteLine("clearing old regex list")
        RE_Custom_Start.Clear() 'clean up whatever we have set by default constructor
        For x = 0 To regexcount - 1 ' iterate over all regex subkeys, using the result of regexcount as a counter
            Dim regextemp As String
            Dim regexnametemp As String
            Dim regexvalidatortemp As Long
            Dim regexvalidatorextrastemp As Long
            Try
                DataStr = "Software\AlmeNia\Spider4\Regexes\" & x.ToString
                If SpiderConfigLoc = ConfigLoc.HKCU Then
                    ' OpenSubKey returns Nothing for a missing numbered subkey, so the call below
                    ' throws and the catch ends the loop.
                    RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(DataStr)
                Else
                    RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(DataStr)
                End If
                ' A numbered subkey with no values stops loading all later regexes, not just this
                ' one.
                If RegKey.GetValueNames.Length <= 0 Then
                    Debug.WriteLine("empty subkey; bailing")
                    RegKey.Close()
                    Exit For
                End If
                Debug.WriteLine("After subkey: " & x.ToString)
                regextemp = RegKey.GetValue("Regex", "")
                regexnametemp = RegKey.GetValue("RegexName", "")
                regexvalidatortemp = RegKey.GetValue("RegexValidator", 0)
                regexvalidatorextrastemp = RegKey.GetValue("RegexValidatorExtras", 0)

                Debug.WriteLine("ADDING CUSTOM REGEX: " + regextemp)
                ' A match result skips only this entry; later subkeys are still loaded.
                With RE_Custom_Start.CheckRAM(regextemp)
                    If .result = SearchResult.match Then
                        Continue For
                    End If
                End With


                ' Entries are appended in subkey-number order, so the registry numbering fixes the
                ' order of RE_Custom_Start; validator ids come from the registry as Long, and the
                ' remaining arguments are fixed.
                RE_Custom_Start.Add(Nothing, regextemp, regexnametemp, regexvalidatortemp, regexvalidatorextrastemp, Nothing, -1, -1, False, -1, -1, False)
            Catch x2 As Exception
                Debug.WriteLine("custom regex read exception: " & x2.ToString)
                ' Any failure here stops reading further regexes, yet the function still goes on
                ' to return True.
                Exit For
            End Try
        Next ' the subkey index counter
        'load up the SSN validator
        Validators.readXML(SSN_XML_PATH, ValidatorExtras.US_SSN)

        ' The glob tables are built only after SkipPaths and SkipContentTypes are complete;
        ' Cache_Types then runs last.
        paths2globs(SkipPaths, SkipPaths2Globs)
        paths2globs(SkipContentTypes, SkipContentRegex)
        NotThere = False
        Cache_Types()
        Return True

    End Function
#End Region
#Region "XML config handling"

    ''' <summary>
    ''' Writes XML only when the XMLconfig option is present; otherwise it ORs UserConfig into the
    ''' caller's failmode, which is passed ByRef, and returns False. True does not reflect whether
    ''' save_XML_config succeeded.
    ''' </summary>
    Public Function SaveConf(ByRef failmode As FailMode) As Boolean

        If MyArgs(ArgOpts.XMLconfig) Then
            save_XML_config(MyArgs.GetXMLConfigPath)
        Else
            ' it is still possible to specify configuration meta-options via the command line
            failmode = failmode Or FailMode.UserConfig
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Mirrors SaveConf for reading, but it sets no failure flag, so the caller only gets False
    ''' when no XML path was given.
    ''' </summary>
    Public Function ReadConf() As Boolean

        If MyArgs(ArgOpts.XMLconfig) Then
            read_XML_config(MyArgs.GetXMLConfigPath)

        Else
            Return False
        End If
        Return True
    End Function
#End Region
#Region "rtf-safe string"
    ' takes a string and makes it safe for the RTF reader

    Public Function rtfEscapeFormat(ByVal s As String) As String

        ' Backslashes must be escaped first; if this ran later, it would double the backslashes
        ' just added before braces and semicolons. For example, "a{b" becomes "a\{b", not "a\\{b".
        s = s.Replace("\", "\\")
        s = s.Replace("{", "\{")
        s = s.Replace(";", "\;")
        s = s.Replace("}", "\}")
        Return s
    End Function
#End Region
End Module
