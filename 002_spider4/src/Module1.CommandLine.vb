Partial Public Module Module1

    ' Command-line switches. Names ignore case. A value follows its switch as the next argument
    ' (quoted when it holds spaces, as Scheduler writes them) or joined to it: /C:"D:\my.xml".
    '   /run                  start a scan as soon as the main window is shown (a /DB: scan is
    '                         rescanned without asking how)
    '   /rununattended        as /run, with no prompts at all; writes the report (/L:) and exits
    '   /C: "<xml>"           settings file to use instead of current.xml (saved back to it)
    '   /I: "<xml>"           settings file imported over current.xml for this session
    '   /E: "<keyfile>"       key file that encrypts the scan database (and reopens it)
    '   /D: "<keyfile>"       key file that decrypts an existing scan database (also the key
    '                         of new ones when no /E: is given)
    '   /unencrypted          scan database without any key
    '   /S: "<folder>"        folder to scan
    '   /F: "<file>"          scan this one file
    '   /DB: "<ss3>"          scan database to use; loaded at start when it exists
    '   /G: "<db>"            Global Ignore database
    '   /L: "<csv>"           report written when a run ends by itself (unattended / exit when done)
    '   /copyScanDB "<dir>"   copy the scan database into this folder when it is closed
    '   /deleteTempSS3        wipe the working scan database when it is closed
    '   /incremental          rescan the scan database (/DB:) incrementally instead of fully
    '   /incChanged+ or -     ... rescan changed files (default +)
    '   /incNew+ or -         ... scan new files (default +)
    '   /incDeleted+ or -     ... drop deleted files (default +)
    '   /silent               run silently
    '   /portable             keep settings and scan databases beside the program
    '   /recurse              search folders recursively
    '   /debug                write a debug log (spider-debug.log in the settings folder)
    Public Sub ParseCommandLine(ByVal args() As String)
        Dim i As Integer = 0
        Dim arg As String
        Dim name As String
        Dim value As String
        Dim sep As Integer

        While i < args.Length
            arg = args(i)
            i += 1
            If Not arg.StartsWith("/") Then
                sDebugPrint("ParseCommandLine -> ignoring argument: " & arg)
                Continue While
            End If

            ' "/C:path" carries its value; "/C:" and "/copyScanDB" take the next argument.
            sep = arg.IndexOf(":")
            If sep > 0 Then
                name = arg.Substring(1, sep - 1).ToLower
                value = arg.Substring(sep + 1)
            Else
                name = arg.Substring(1).ToLower
                value = String.Empty
            End If
            If value = String.Empty And (sep > 0 Or name = "copyscandb") Then
                If i < args.Length Then
                    value = args(i).Trim(Chr(34))
                    i += 1
                End If
            Else
                value = value.Trim(Chr(34))
            End If

            Select Case name
                Case "run"
                    SpiderJustRun = True
                Case "rununattended"
                    SpiderJustRun = True
                    MyArgs.RunUnattended = True
                    MyArgs.SetArgOpt(ArgOpts.unattended)
                Case "c"
                    MyArgs.SetArgOpt(ArgOpts.XMLconfig)
                    MyArgs.SetXMLConfigPath(value)
                    MyArgs.SetIsPassedConfigFile(True)
                Case "i"
                    MyArgs.SetImportedXMLPath(value)
                Case "e"
                    MyArgs.SetPasswordPath(value)
                    entropy_file = value
                    SpiderCLAEntropy = True
                    MyArgs.SetArgOpt(ArgOpts.CLA)
                Case "d"
                    MyArgs.SetDecryptPath(value)
                    ' The key lookup reads the command-line key file from the password path.
                    If CStr(MyArgs.GetPassPass) = String.Empty Then MyArgs.SetPasswordPath(value)
                    MyArgs.SetArgOpt(ArgOpts.CLA)
                Case "unencrypted"
                    overrideNoPW = True
                    MyArgs.SetArgOpt(ArgOpts.CLA)
                Case "s"
                    MyArgs.SetStartPath(value)
                    SpiderCLACreatedState = True
                    MyArgs.SetArgOpt(ArgOpts.CLA)
                Case "f"
                    MyArgs.SetPassedSingleFilePath(value)
                    MyArgs.SetArgOpt(ArgOpts.CLA)
                Case "db"
                    MyArgs.SetStatePath(value)
                    MyArgs.SetPassedStateFile(True)
                Case "g"
                    MyArgs.SetFPPath(value)
                    MyArgs.SetPassedFPFile(True)
                    MyArgs.SetArgOpt(ArgOpts.CLA)
                Case "l"
                    MyArgs.SetLogPath(value)
                Case "copyscandb"
                    SpiderCopyScanDB = True
                    SpiderCopyScanDBFolder = value.TrimEnd("\"c)
                Case "deletetempss3"
                    SpiderAlwaysWipeTempSS3 = True
                Case "incremental"
                    SpiderCLAForceIncremental = True
                Case "incchanged+", "incchanged-"
                    SpiderCLAForceIncremental_Changed = name.EndsWith("+")
                Case "incnew+", "incnew-"
                    SpiderCLAForceIncremental_NewFiles = name.EndsWith("+")
                Case "incdeleted+", "incdeleted-"
                    SpiderCLAForceIncremenetal_RemoveDeleted = name.EndsWith("+")
                Case "silent"
                    SpiderRunSilently = True
                    MyArgs.SetArgOpt(ArgOpts.CLA)
                Case "portable"
                    SpiderRunPortable = True
                Case "recurse"
                    MyArgs.SetArgOpt(ArgOpts.recurse)
                    MyArgs.SetArgOpt(ArgOpts.CLA)
                Case "debug"
                    MyArgs.SetArgOpt(ArgOpts.debug)
                Case Else
                    sDebugPrint("ParseCommandLine -> unknown switch: " & arg)
            End Select
        End While
    End Sub

    ''' <summary>
    ''' Puts the command-line choices over the settings just read, since reading the settings
    ''' sets the same globals.
    ''' </summary>
    Public Sub applyCommandLineSettings()
        If SpiderCLACreatedState Then
            StartDir = MyArgs.GetStartDir
            SpiderRunMode = RunMode.Disk
            SpiderDiskModeOptions = SpiderDiskModeOptions And Not DiskModeOptions.AllLocalDrives
        End If
        If MyArgs.GetPassedSingleFilePath <> String.Empty Then
            SpiderScanOneFile = True
            SpiderRunMode = RunMode.Disk
        End If
        If SpiderCLAEntropy Then
            EncryptScans = EncryptScanBy.customKeyfile
            DecryptScans = EncryptScanBy.customKeyfile
        End If
        If Not String.IsNullOrEmpty(MyArgs.GetDecryptPath) Then
            DecryptScans = EncryptScanBy.customKeyfile
        End If
        If SpiderRunSilently Then
            SpiderRunOptions = SpiderRunOptions Or RunOptions.Silent
        End If
    End Sub

End Module
