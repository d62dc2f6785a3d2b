Imports System.Data
Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports spider4

' The program's start: the main window's start-up, the command line, an unattended run, Exit and
' About. The per-user folder is a temporary one (Mono takes LocalApplicationData from
' XDG_DATA_HOME), so the start-up writes nothing into the test user's own settings.
<Collection("spider4")>
Public Class StartupTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID per instance keeps each test's files apart from those of every other run, and
    ''' Dispose deletes the whole tree.
    ''' </summary>
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "spider4startup_" & Guid.NewGuid.ToString("N"))
    ' The program joins its folders with "\"; the per-user folder sits one level down so that
    ' whatever Mono makes of those names stays inside root.
    Private ReadOnly home As String = Path.Combine(root, "home")
    ''' <summary>
    ''' spiderDir is built with a backslash, as the program builds it, so checks such as
    ''' File.Exists(spiderDir &amp; "\current.xml") look at the same names the program writes.
    ''' </summary>
    Private ReadOnly spiderDir As String = home & "\Spider"
    ''' <summary>
    ''' These values are process-wide, so they are saved here and Dispose puts them back after each
    ''' test.
    ''' </summary>
    Private ReadOnly oldXdg As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
    Private ReadOnly oldFlagFile As String = Module1.FirstTimeUserFlagFile

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. It points the
    ''' per-user data folder and the first-time flag file into root, then puts Module1's shared
    ''' globals back to their start values, because an earlier test may have changed them.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(home)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", home)
        Module1.FirstTimeUserFlagFile = spiderDir & "\spider.firsttime"
        ResetGlobals()
    End Sub

    ''' <summary>
    ''' Runs after each test. The SQLite connections and the debug writer are closed first, because
    ''' their open handles could keep files in root from being deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each c As System.Data.SQLite.SQLiteConnection In {Module1.cnn, Module1.cnnFP}
            If c IsNot Nothing Then c.Close()
        Next
        Module1.cnn = Nothing
        Module1.cnnFP = Nothing
        If Module1.DebugWriter IsNot Nothing Then Module1.DebugWriter.Close()
        Module1.DebugWriter = Nothing
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", oldXdg)
        Module1.FirstTimeUserFlagFile = oldFlagFile
        ' Resetting again means the next test in the collection starts from factory settings and
        ' empty switches.
        ResetGlobals()
        ' A delete that fails with IOException is ignored, and the folder then stays in the temp
        ' directory.
        Try
            Directory.Delete(root, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' Module1 holds the settings and the parsed switches in shared fields, so every test starts
    ''' here: factory settings, an empty CommandLineOpts, the switch flags False, and the three
    ''' incremental sub-flags True.
    ''' </summary>
    Private Shared Sub ResetGlobals()
        Module1.factory_config()
        Module1.MyArgs = New Module1.CommandLineOpts
        Module1.SpiderJustRun = False
        Module1.SpiderCLAEntropy = False
        Module1.SpiderRunSilently = False
        Module1.SpiderRunPortable = False
        Module1.SpiderAlwaysWipeTempSS3 = False
        Module1.SpiderCLACreatedState = False
        Module1.SpiderScanOneFile = False
        Module1.SpiderCopyScanDB = False
        Module1.SpiderCopyScanDBFolder = ""
        Module1.SpiderCLAForceIncremental = False
        Module1.SpiderCLAForceIncremental_Changed = True
        Module1.SpiderCLAForceIncremental_NewFiles = True
        Module1.SpiderCLAForceIncremenetal_RemoveDeleted = True
        Module1.overrideNoPW = False
        Module1.loadedStateFile = False
        Module1.entropy_file = ""
    End Sub

    ' Settings as the Preferences save them, with a start folder to tell them apart.
    Private Shared Sub WriteSettings(file As String, startDir As String, suppressPrompt As Boolean)
        ' The first factory_config sets every other setting to its default, so the saved file
        ' differs from the defaults only in the two values set here. The second puts the globals
        ' back, so a test sees the file's values only once the program loads the file.
        Module1.factory_config()
        Module1.StartDir = startDir
        Module1.SpiderSupressPrompt = suppressPrompt
        Module1.save_XML_config(file)
        Module1.factory_config()
    End Sub

    Private Shared Sub RaiseLoad(main As Form1)
        ' Form.OnLoad is protected, so it is invoked through reflection. The call dispatches
        ' virtually and runs Form1's load handling without showing the window.
        GetType(Form).GetMethod("OnLoad", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {EventArgs.Empty})
    End Sub

    <Theory>
    <InlineData("first start")>
    <InlineData("next start")>
    <InlineData("settings and Global Ignore from the command line")>
    Public Sub StartUpLoadsTheSettingsGlobalIgnoreAndTitle(start As String)
        Dim current As String = spiderDir & "\current.xml"
        Dim otherConfig As String = Path.Combine(root, "other.xml")
        ' Unless /G: names another database, start-up is expected to create the Global Ignore
        ' database in the program's state folder.
        Dim ignoreDb As String = Path.Combine(SQL.GenerateStatePathName(), Global.spider4.My.Resources.Resources.FP_DB_FILENAME)
        Dim expectedStart As String = Global.spider4.My.Resources.Resources.STARTDIR
        Select Case start
            Case "next start"
                Directory.CreateDirectory(spiderDir)
                ' A flag file that already exists marks this run as a later start, so saved
                ' settings with the prompt suppressed give no initial prompt.
                File.WriteAllText(Module1.FirstTimeUserFlagFile, "earlier")
                WriteSettings(current, "/data/saved", True)
                expectedStart = "/data/saved"
            ' /C: loads other.xml in place of current.xml, so current.xml is expected to be
            ' absent. /G: moves the Global Ignore database into root, and /debug makes the program
            ' write spider-debug.log.
            Case "settings and Global Ignore from the command line"
                WriteSettings(otherConfig, "/data/other", True)
                ignoreDb = Path.Combine(root, "ignore.ssfp")
                Module1.ParseCommandLine({"/C:", otherConfig, "/G:", ignoreDb, "/debug"})
                expectedStart = "/data/other"
        End Select
        ' No message box may block the test.
        Module1.MyArgs.SetArgOpt(Module1.ArgOpts.unattended)

        Using main As New Form1
            RaiseLoad(main)
            Assert.Equal(expectedStart, Module1.StartDir)
            ' current.xml is written on the first start and on a later start, but not when /C:
            ' names another settings file.
            Assert.Equal(start <> "settings and Global Ignore from the command line", File.Exists(current))
            Assert.True(File.Exists(spiderDir & "\" & Global.spider4.My.Resources.Resources.Entropy_File))
            Assert.NotNull(Module1.cnnFP)
            Assert.Equal(ConnectionState.Open, Module1.cnnFP.State)
            Assert.True(File.Exists(ignoreDb))
            Assert.True(File.Exists(Module1.FirstTimeUserFlagFile))
            ' A first start prompts even when the settings say not to.
            Assert.Equal(start <> "next start", main.loadInitialPrompt)
            ' Only the case that passes /debug should produce the debug log.
            Assert.Equal(start = "settings and Global Ignore from the command line", File.Exists(spiderDir & "\spider-debug.log"))
            Assert.Equal(main.generateWindowTitle(), main.Text)
            Assert.StartsWith(Global.spider4.My.Resources.Resources.OUR_NAME & " v", main.Text)
        End Using
    End Sub

    ' What the scan reads, as "name=value", once the switches are parsed and put over the settings.
    Private Shared Function ScanReads() As Dictionary(Of String, String)
        ' Every value is text, so the before and after snapshots compare directly. A key that
        ' joins several values with spaces changes when any one of them changes. For example, with
        ' /D: alone, KeyFile becomes "/keys/d.dat " because GetPassPass takes the decrypt path
        ' while entropy_file stays empty; only /E: fills it.
        Dim a As Module1.CommandLineOpts = Module1.MyArgs
        Return New Dictionary(Of String, String) From {
            {"StartDir", Module1.StartDir},
            {"AllDrives", CStr((Module1.SpiderDiskModeOptions And Module1.DiskModeOptions.AllLocalDrives) <> 0)},
            {"RunMode", Module1.SpiderRunMode.ToString},
            {"OneFile", Module1.SpiderScanOneFile & " " & a.GetPassedSingleFilePath},
            {"Encrypt", Module1.EncryptScans.ToString},
            {"Decrypt", Module1.DecryptScans.ToString},
            {"KeyFile", CStr(a.GetPassPass) & " " & Module1.entropy_file},
            {"DecryptFile", CStr(a.GetDecryptPath)},
            {"Unencrypted", CStr(Module1.overrideNoPW)},
            {"StateFile", a.GetPassedStateFile & " " & a.GetStatePath},
            {"GlobalIgnore", a.GetPassedFPFile & " " & a.GetPassedFPPath},
            {"Report", CStr(a.GetLogPath)},
            {"Config", a(Module1.ArgOpts.XMLconfig) & " " & a.GetXMLConfigPath},
            {"Import", CStr(a.GetImportedXMLPath)},
            {"CopyTo", Module1.SpiderCopyScanDB & " " & Module1.SpiderCopyScanDBFolder},
            {"WipeTemp", CStr(Module1.SpiderAlwaysWipeTempSS3)},
            {"Incremental", String.Join(" ", Module1.SpiderCLAForceIncremental, Module1.SpiderCLAForceIncremental_Changed,
                                        Module1.SpiderCLAForceIncremental_NewFiles, Module1.SpiderCLAForceIncremenetal_RemoveDeleted)},
            {"Run", String.Join(" ", Module1.SpiderJustRun, a.RunUnattended, a(Module1.ArgOpts.unattended))},
            {"Silent", CStr((Module1.SpiderRunOptions And Module1.RunOptions.Silent) <> 0)},
            {"Portable", CStr(Module1.SpiderRunPortable)},
            {"Recurse", CStr(a(Module1.ArgOpts.recurse))},
            {"Debug", CStr(a(Module1.ArgOpts.debug))}
        }
    End Function

    ' args are split on "|"; expected lists every read the switches change, by name.
    <Theory>
    <InlineData("/S:|/data/scan me", "AllDrives=False; RunMode=Disk; StartDir=/data/scan me")>
    <InlineData("/F:|/data/one.txt", "OneFile=True /data/one.txt; RunMode=Disk")>
    <InlineData("/E:|/keys/k.dat", "Decrypt=customKeyfile; Encrypt=customKeyfile; KeyFile=/keys/k.dat /keys/k.dat")>
    <InlineData("/D:|/keys/d.dat", "Decrypt=customKeyfile; DecryptFile=/keys/d.dat; KeyFile=/keys/d.dat ")>
    <InlineData("/E:|/keys/k.dat|/D:|/keys/d.dat", "Decrypt=customKeyfile; DecryptFile=/keys/d.dat; Encrypt=customKeyfile; KeyFile=/keys/k.dat /keys/k.dat")>
    <InlineData("/unencrypted", "Unencrypted=True")>
    <InlineData("/DB:|/scans/a.ss3", "StateFile=True /scans/a.ss3")>
    <InlineData("/G:|/db/gi.ssfp", "GlobalIgnore=True /db/gi.ssfp")>
    <InlineData("/l:""/out/report 1.csv""", "Report=/out/report 1.csv")>
    <InlineData("/C:|/cfg/s.xml", "Config=True /cfg/s.xml")>
    <InlineData("/I:|/cfg/i.xml", "Import=/cfg/i.xml")>
    <InlineData("/copyScanDB|C:\copies\", "CopyTo=True C:\copies")>
    <InlineData("/deleteTempSS3", "WipeTemp=True")>
    <InlineData("/incremental|/incNew-|/incDeleted-", "Incremental=True True False False")>
    <InlineData("/silent", "Silent=True")>
    <InlineData("/run", "Run=True False False")>
    <InlineData("/RunUnattended", "Run=True True True")>
    <InlineData("/recurse|/debug|/portable", "Debug=True; Portable=True; Recurse=True")>
    <InlineData("stray|/nosuch", "")>
    Public Sub EachSwitchSetsWhatTheScanReads(args As String, expected As String)
        ' Settings that the switches must override.
        Module1.StartDir = "/elsewhere"
        ' Web mode and all local drives differ from what /S: and /F: set, so their switch to Disk
        ' mode, and AllDrives turning False, show up in the diff.
        Module1.SpiderRunMode = Module1.RunMode.Web
        Module1.SpiderDiskModeOptions = Module1.DiskModeOptions.AllLocalDrives
        Dim before As Dictionary(Of String, String) = ScanReads()

        ' ParseCommandLine fills MyArgs, and applyCommandLineSettings then puts the switches over
        ' the settings. The snapshot after both calls shows their combined effect. A switch's
        ' value is its own array element, as the shell would pass it, except /l:, whose quoted
        ' path shares the element.
        Module1.ParseCommandLine(args.Split("|"c))
        Module1.applyCommandLineSettings()

        Dim after As Dictionary(Of String, String) = ScanReads()
        ' Only keys whose text changed are kept, sorted by name, as "name=value". "stray|/nosuch"
        ' changes nothing, so the joined string is empty. For
        ' "/incremental|/incNew-|/incDeleted-", Force goes from False to True, NewFiles and
        ' RemoveDeleted go from True to False, and Changed stays True, giving "Incremental=True
        ' True False False".
        Dim changed As IEnumerable(Of String) = From k In after.Keys Where after(k) <> before(k) Order By k Select k & "=" & after(k)
        Assert.Equal(expected, String.Join("; ", changed))
    End Sub

    ''' <summary>
    ''' The program runs as a separate process, so its exit and its globals stay out of the test
    ''' process. XDG_DATA_HOME keeps its per-user folder under root.
    ''' </summary>
    <Fact>
    Public Sub UnattendedRunScansTheFolderAndWritesItsReport()
        Dim data As String = Path.Combine(root, "data")
        Directory.CreateDirectory(data)
        Dim secret As String = Path.Combine(data, "payroll.txt")
        ' The report must list payroll.txt with a Social Security Number finding and must not
        ' mention notes.txt. That shows the files under /S: were read and judged.
        File.WriteAllText(secret, "Employee: J. Doe" & vbLf & "SSN 219-45-6789" & vbLf & "Card 4111 1111 1111 1111" & vbLf)
        File.WriteAllText(Path.Combine(data, "notes.txt"), "nothing to see here" & vbLf)
        ' The settings file points elsewhere; /S: decides what is scanned.
        Dim cfg As String = Path.Combine(root, "scheduled.xml")
        WriteSettings(cfg, Path.Combine(root, "elsewhere"), True)
        Dim key As String = Path.Combine(root, "scan.key")
        ' /E: needs an existing key file, so one is generated first, and the test stops if
        ' generation reports failure.
        Assert.True(SQL.GenerateEntropyFile(key))
        Dim report As String = Path.Combine(root, "report.csv")

        ' The program beside the tests, not a shadow copy of it without its config.
        Dim psi As New ProcessStartInfo("mono")
        ' Every path is quoted because the temp folder may contain spaces. /rununattended makes
        ' the run end by itself, with no window left waiting.
        psi.Arguments = String.Format("""{0}"" /rununattended /C: ""{1}"" /E: ""{2}"" /L: ""{3}"" /S: ""{4}""",
                                      Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "spider4.exe"), cfg, key, report, data)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("XDG_DATA_HOME") = Path.Combine(root, "runhome")
        ' MONO_IOMAP=all has Mono map the program's backslash paths and letter case onto the Unix
        ' file system.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' Both pipes are drained asynchronously before the wait, so a child that fills one
            ' pipe cannot stall while the test waits for it to exit.
            Dim output As Task(Of String) = p.StandardOutput.ReadToEndAsync()
            Dim errors As Task(Of String) = p.StandardError.ReadToEndAsync()
            ' The limit is two minutes; a run still going then is killed and the test fails.
            If Not p.WaitForExit(120000) Then
                p.Kill()
                Assert.Fail("the unattended run did not end")
            End If
            ' Mono may crash in finalizers after Environment.Exit, so the exit code says little.
            Assert.True(File.Exists(report), "no report; the run wrote: " & errors.Result)
        End Using
        ' The first line must name a PATH column. Each finding line holds the full file path and
        ' the kind of data found, so both are checked within the same line.
        Dim lines() As String = File.ReadAllLines(report)
        Assert.Contains("PATH", lines(0))
        Assert.Contains(lines, Function(l) l.Contains(secret) And l.Contains("Social Security Number"))
        Assert.DoesNotContain(lines, Function(l) l.Contains("notes.txt"))
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindowCopiesTheScanAndWipesIt()
        ' The flag file and saved settings make this a later start. /E:, /copyScanDB and
        ' /deleteTempSS3 decide what Exit does with scan files.
        Directory.CreateDirectory(spiderDir)
        File.WriteAllText(Module1.FirstTimeUserFlagFile, "earlier")
        WriteSettings(spiderDir & "\current.xml", "/data", True)
        Dim key As String = Path.Combine(root, "scan.key")
        Assert.True(SQL.GenerateEntropyFile(key))
        Dim copies As String = Path.Combine(root, "copies")
        Directory.CreateDirectory(copies)
        Module1.ParseCommandLine({"/E:", key, "/copyScanDB", copies, "/deleteTempSS3"})
        ' No message box may block the test.
        Module1.MyArgs.SetArgOpt(Module1.ArgOpts.unattended)

        ' There is no Using block here, because Exit itself must dispose the window; the
        ' IsDisposed check below proves it did.
        Dim main As New Form1
        main.Show()
        ' DoEvents lets the messages from Show, including the load, be handled before the scan
        ' file is created.
        Application.DoEvents()
        ' The scan state file is made in the program's state folder. Exit should copy it by name
        ' into the copies folder and then delete it.
        Dim scan As String = Path.Combine(SQL.GenerateStatePathName(), "exit-test.ss3")
        Assert.NotNull(SQL.createstate(scan, Nothing))

        main.toolstrip_exit.PerformClick()
        Application.DoEvents()

        ' After Exit, the window is disposed, the main connection is cleared, the scan is gone
        ' from the state folder, and a copy of it is in the /copyScanDB folder.
        Assert.True(main.IsDisposed)
        Assert.Null(Module1.cnn)
        Assert.False(File.Exists(scan))
        Assert.True(File.Exists(copies & "\exit-test.ss3"))
    End Sub

    <Fact>
    Public Sub AboutShowsTheProgramAndClosesWithOk()
        Dim seen As String = ""
        Dim ticks As Integer = 0
        ' Clicking About shows the box modally, so the code after PerformClick cannot reach it
        ' while it is open. A WinForms timer ticks on the UI thread during the modal loop, reads
        ' the box and clicks OK from inside.
        Using main As New Form1, t As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler t.Tick, Sub()
                                   ticks += 1
                                   For Each about As SplashScreen1 In Application.OpenForms.OfType(Of SplashScreen1).ToList
                                       ' After ten ticks, about two seconds at 200 ms, a box that
                                       ' OK did not close is disposed so the test cannot hang.
                                       ' ticks then exceeds 10, and the last assertion fails.
                                       If ticks > 10 Then about.Dispose() : Continue For
                                       seen = about.Text & "|" & about.ProductLabel.Text & "|" & about.Version.Text & "|" & about.OK_Button.Visible
                                       about.OK_Button.PerformClick()
                                   Next
                               End Sub
            t.Start()
            main.AboutAlmeNiaToolStripMenuItem.PerformClick()
            ' Stop runs only once the modal box has closed and PerformClick has returned.
            t.Stop()
        End Using
        Dim v As Version = GetType(Form1).Assembly.GetName.Version
        Dim name As String = Global.spider4.My.Resources.Resources.OUR_NAME
        Assert.Equal("About " & name & "|" & name & "|Version " & v.Major & "." & v.Minor.ToString("00") & " (build " & v.Build & "." & v.Revision & ")|True", seen)
        Assert.True(ticks <= 10, "the About box did not close with OK")
    End Sub

End Class
