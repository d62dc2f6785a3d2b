Imports System.CodeDom.Compiler
Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO
Imports spider4

' Preferences saved and read back after a restart, a scheduled task that starts an unattended
' scan, a plug-in that scans the files of its extension, and the update manifest.
<Collection("spider4")>
Public Class SettingsSchedulerPluginTests
    Implements IDisposable

    ''' <summary>
    ''' Each test class instance gets its own folder under the system temp path, named with a GUID
    ''' in "N" format (32 hex digits, no dashes), so files from different tests or runs never
    ''' collide.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "spider4settings_" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this constructor runs before each one. It
    ''' resets the shared Module1 globals to factory settings, fresh command-line options and a
    ''' cleared edit state, because all the tests read and write the same program-wide state.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(dir)
        Module1.factory_config()
        Module1.MyArgs = New Module1.CommandLineOpts
        Module1.RE_EDIT = Module1.editState.cleared
    End Sub

    ''' <summary>
    ''' Runs after each test. It closes and drops any database connection a test opened through
    ''' Module1.cnn. It then restores the configuration, the options and the four scan flags that
    ''' the scheduler and plug-in tests change, so the next test in the collection starts from the
    ''' same defaults.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Module1.cnn IsNot Nothing Then Module1.cnn.Close()
        Module1.cnn = Nothing
        Module1.factory_config()
        Module1.MyArgs = New Module1.CommandLineOpts
        Module1.SpiderJustRun = False
        Module1.SpiderAlwaysWipeTempSS3 = False
        Module1.SpiderCLAForceIncremental = False
        Module1.SpiderCLAForceIncremental_NewFiles = True
    End Sub

    ' The handlers end with a message box; it is answered as a user would, with its default button.
    Private Shared Function AnswerMessageBoxes() As Timer
        ' A Windows Forms timer ticks on the UI thread, so it can still fire while a handler waits
        ' inside a modal dialog's message loop. Every 250 ms it closes each open form that is
        ' shown modally.
        Dim t As New Timer With {.Interval = 250}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied to a list first, because closing a form
                               ' removes it from Application.OpenForms, and changing a collection
                               ' while enumerating it throws.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.Modal Then f.Close()
                               Next
                           End Sub
        ' Callers wrap the returned timer in Using, so it is disposed and stops as soon as the
        ' click that raises the dialogs has returned.
        t.Start()
        Return t
    End Function

    Private Shared Function OpenForm(Of T As Form)() As T
        ' Single throws unless exactly one form of that type is open, so a test fails at once if a
        ' button did not open its dialog or left a second one open.
        Return Application.OpenForms.OfType(Of T).Single
    End Function

    <Fact>
    Public Sub PreferencesOkSavesEveryChangeAndARestartReadsThemBack()
        ' Pointing the XML-config option at a file in the test folder makes the preferences save
        ' write there, and the same file is read back below.
        Dim cfg As String = Path.Combine(dir, "current.xml")
        Dim skipDir As String = Path.Combine(dir, "private")
        Module1.MyArgs.SetArgOpt(Module1.ArgOpts.XMLconfig)
        Module1.MyArgs.SetXMLConfigPath(cfg)

        Using prefs As New Preferences
            prefs.Show()
            prefs.minimize_when_running.Checked = True
            prefs.startdir_box.Text = dir
            prefs.send_syslog_box.Checked = True
            prefs.syslog_host.Text = "127.0.0.1"
            prefs.conf_main_tab.SelectedTab = prefs.scan_opts_tab
            prefs.skip_path_button.PerformClick()
            ' PerformClick returns with the skip-paths dialog still open, so it is found among the
            ' open forms and filled in directly; its OK button applies the path.
            Dim paths As Form8 = OpenForm(Of Form8)()
            paths.txt_Paths.Text = skipDir
            paths.OK_Button.PerformClick()
            prefs.skip_exts_button.PerformClick()
            Dim exts As Form6 = OpenForm(Of Form6)()
            ' Appending with a leading space adds "bak" to the extensions already listed, and the
            ' later check looks for exactly the key "bak" in SkipExts.
            exts.txt_SkipExts.Text &= " bak"
            exts.OK_Button.PerformClick()

            ' Saving ends with a message box; the timer closes it so that PerformClick returns.
            Using answer As Timer = AnswerMessageBoxes()
                prefs.save_opts_button.PerformClick()
            End Using
        End Using
        ' A skip path takes effect at once, not only after a restart.
        Assert.True(Module1.do_glob(Path.Combine(skipDir, "a.txt"), CStr(Module1.SkipPaths2Globs(skipDir))))

        ' Resetting to factory defaults before reading proves that the values checked below come
        ' from the saved file, not from what is still in memory after the dialog.
        Module1.factory_config()
        Module1.read_XML_config(cfg)
        Assert.Equal(dir, Module1.StartDir)
        ' RunOptions and LogOptions are bit flags, so each setting is checked by masking its bit
        ' and comparing the result with zero.
        Assert.True((Module1.SpiderRunOptions And Module1.RunOptions.Minimize) <> 0)
        Assert.True((Module1.SpiderLogOptions And Module1.LogOptions.LogSyslog) <> 0)
        Assert.Equal("127.0.0.1", Module1.Loghost)
        Assert.True(Module1.SkipPaths.ContainsKey(skipDir))
        Assert.True(Module1.SkipExts.ContainsKey("bak"))
        ' Patterns left unchecked in the list stay off; the checked ones stay on.
        Assert.DoesNotContain(Module1.searchPatternHolder.List, Function(p) p.patternName = "SYSPAT_NINO" And p.patternEnabled)
        Assert.Contains(Module1.searchPatternHolder.List, Function(p) p.patternName = "SYSPAT_SSN" And p.patternEnabled)

        ' A date the settings cannot read leaves the range out; the rest is still read.
        File.WriteAllText(cfg, Text.RegularExpressions.Regex.Replace(File.ReadAllText(cfg), "<DateLo>[^<]*</DateLo>", "<DateLo>not a date</DateLo>"))
        ' The same reset-then-read sequence as above, now on the file with the unreadable date;
        ' the skip path stored after it must still be restored.
        Module1.factory_config()
        Module1.read_XML_config(cfg)
        Assert.True(Module1.SkipPaths.ContainsKey(skipDir))
    End Sub

    <Fact>
    Public Sub PatternsTabTestsABuiltInRegexAndANewPatternGetsItsNameAfterTheMessage()
        Using prefs As New Preferences
            prefs.Show()
            prefs.conf_main_tab.SelectedTab = prefs.regex_tab
            Dim list As ListView = prefs.listView_UnifiedPatternList
            list.SelectedItems.Clear()
            ' Pattern items carry their searchPatternDesc in Tag. The built-in SSN item is found
            ' by its internal name rather than its display text, and it becomes the only selected
            ' item because the selection was cleared first.
            list.Items.Cast(Of ListViewItem).First(Function(i) CType(i.Tag, Module1.searchPatternDesc).patternName = "SYSPAT_SSN").Selected = True
            prefs.txt_Unified_TestString.Text = "ssn 219-45-6789 here"
            ' The test string contains 219-45-6789, so the selected built-in regex must match it
            ' and the result label reads PASS.
            prefs.cmd_Unified_Test_Regex.PerformClick()
            Assert.Equal("PASS", prefs.lbl_Unified_TestResults_Regex.Text)
            ' A new pattern saved without a name: the message, then the name typed and saved.
            prefs.cmd_Unified_NewPattern.PerformClick()
            ' The regex is entered but the name box is left empty, so the first save ends in a
            ' message instead of adding the pattern.
            prefs.txt_Unified_Regex.Text = "B-\d{4}"
            Using answer As Timer = AnswerMessageBoxes()
                prefs.cmd_Unified_EditPattern.PerformClick()
            End Using
            ' After the message, the edit and delete buttons are both still enabled, so the name
            ' can be typed and the pattern saved again without starting over.
            Assert.True(prefs.cmd_Unified_EditPattern.Enabled And prefs.cmd_Unified_DeletePattern.Enabled)
            prefs.txt_Unified_PatternName.Text = "Badge"
            prefs.cmd_Unified_EditPattern.PerformClick()
            ' A saved custom pattern is listed with the "[Custom]: " prefix before its name.
            Assert.Contains(list.Items.Cast(Of ListViewItem), Function(i) i.Text = "[Custom]: Badge")
            ' A malformed regex gets the message and no result; the dialog stays open.
            prefs.txt_Unified_Regex.Text = "([0-9"
            ' Clearing the label first means an empty label afterwards shows the test wrote no
            ' result, rather than a leftover PASS.
            prefs.lbl_Unified_TestResults_Regex.Text = ""
            Using answer As Timer = AnswerMessageBoxes()
                prefs.cmd_Unified_Test_Regex.PerformClick()
            End Using
            Assert.Equal("", prefs.lbl_Unified_TestResults_Regex.Text)
            ' The form still being visible means the error did not close the preferences window.
            Assert.True(prefs.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ScheduledTaskRunsAnUnattendedIncrementalScanWithTheChosenSettings()
        ' The schtasks stand-in is built beside the program and records what it is given beside itself.
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        ' Putting the test's base directory first on PATH makes the process search it first for
        ' the schtasks program the scheduler starts.
        Environment.SetEnvironmentVariable("PATH", here & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim record As String = Path.Combine(here, "scheduled_tasks.txt")
        ' The record left by an earlier run is deleted, so the lines read below can only come from
        ' this scheduling.
        If File.Exists(record) Then File.Delete(record)
        Dim settings As String = Path.Combine(dir, "night settings.xml")
        Dim scanDb As String = Path.Combine(dir, "last scan.ss3")
        File.WriteAllText(settings, "<SpiderConfig />")
        File.WriteAllText(scanDb, "")

        Using sched As New Scheduler
            sched.Show()
            sched.txt_Description.Text = "Nightly scan"
            sched.rad_Settings_Custom.Checked = True
            sched.rad_Settings_Custom_Store_Link.Checked = True
            sched.txt_Settings_Custom.Text = settings
            sched.rad_ScanInfo_Incremental.Checked = True
            sched.txt_ScanInfo_IncrementalFile.Text = scanDb
            sched.CheckBox2.Checked = False
            Using answer As Timer = AnswerMessageBoxes()
                sched.cmd_ScheduleTask.PerformClick()
            End Using
        End Using

        ' The record holds one argument per line, so each switch's value is on the line after it.
        ' The task name follows "/tn" and the command to run follows "/TR".
        Dim args As List(Of String) = File.ReadAllLines(record).ToList
        Assert.Equal("Nightly scan", args(args.IndexOf("/tn") + 1))
        Dim task As New List(Of String)
        ' The /TR value is a single command line. Splitting it on spaces while keeping quoted
        ' fields together keeps paths with spaces, such as "night settings.xml" and "last
        ' scan.ss3", whole; empty fields from repeated spaces are dropped.
        Using parser As New TextFieldParser(New StringReader(args(args.IndexOf("/TR") + 1)))
            parser.SetDelimiters(" ")
            parser.HasFieldsEnclosedInQuotes = True
            task.AddRange(parser.ReadFields.Where(Function(a) a <> String.Empty))
        End Using
        ' The first field must be this program itself. The remaining fields are its arguments,
        ' which are fed back to the program's own parser.
        Assert.Equal(Application.ExecutablePath, task(0))

        ' Parsing the recorded arguments shows what the scheduled run will do. It runs unattended
        ' with the chosen settings file and scan database, rescanning changed files incrementally
        ' but not new files.
        Module1.ParseCommandLine(task.Skip(1).ToArray)
        Assert.True(Module1.SpiderJustRun And Module1.MyArgs.RunUnattended)
        Assert.Equal(settings, Module1.MyArgs.GetXMLConfigPath)
        Assert.Equal(scanDb, Module1.MyArgs.GetStatePath)
        Assert.True(Module1.SpiderCLAForceIncremental)
        Assert.True(Module1.SpiderCLAForceIncremental_Changed)
        Assert.False(Module1.SpiderCLAForceIncremental_NewFiles)
        ' The rescanned database is the results store: it is never wiped after the run.
        Assert.False(Module1.SpiderAlwaysWipeTempSS3)
    End Sub

    ''' <summary>
    ''' C# source compiled at test time against the program's assembly, which supplies SpiderPlugin
    ''' and sHost. process_file reverses each line before passing it to the host's check_match. It
    ''' numbers lines from 1 with ++n, so the second line is recorded under "Line" with the value 2.
    ''' </summary>
    Private Const PluginSource As String = "
using System; using System.Collections; using System.ComponentModel; using System.IO; using SpiderPluginInterfaces;
namespace reversed_lines {
  public class Spider_Plugin : SpiderPlugin {
    sHost host;
    public string Name { get { return ""Reversed lines""; } }
    public string description { get { return ""Reads .rlines files, whose lines are written backwards""; } }
    public ArrayList extensions { get { return new ArrayList { ""rlines"" }; } }
    public void Initialize(sHost h) { host = h; }
    public ArrayList process_file(string pPath, string tologpath, BackgroundWorker worker, DoWorkEventArgs e, string loc, bool attachment) {
      ArrayList names = new ArrayList(); int n = 0;
      foreach (string line in File.ReadAllLines(pPath)) {
        char[] text = line.ToCharArray(); Array.Reverse(text);
        host.check_match(new string(text), tologpath, ref names, host.add_loc_node(loc, ""Line"", (++n).ToString(), false, """"));
      }
      return names;
    }
  }
}"

    <Fact>
    Public Sub PluginForAnExtensionScansItsFilesAndTheHitsAreRecorded()
        ' The plug-ins folder is beside the running program, here the test host.
        Dim pluginDir As String = Path.Combine(Application.StartupPath, "plugins")
        ' The folder is removed at the end only if this test created it, so a plugins folder that
        ' already existed is left in place.
        Dim madeDir As Boolean = Not Directory.Exists(pluginDir)
        Directory.CreateDirectory(pluginDir)
        Dim plugin As String = Path.Combine(pluginDir, "reversed_lines.splugin")
        ' The output is written straight into the plugins folder with the .splugin extension.
        ' Referencing the program's assembly lets the source compile against its plug-in
        ' interface.
        Dim options As New CompilerParameters({"System.dll", GetType(Module1).Assembly.Location}, plugin)
        Dim built As CompilerResults = New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(options, PluginSource)
        ' The test stops here if the C# failed to build, before anything looks for the plug-in.
        Assert.False(built.Errors.HasErrors)
        Try
            Dim key As String = Path.Combine(dir, "scan.key")
            ' A generated key file becomes the password path and scans are encrypted with it.
            ' createstate therefore opens an encrypted scan database, and Module1.cnn then serves
            ' the hit query below.
            Assert.True(SQL.GenerateEntropyFile(key))
            Module1.MyArgs.SetPasswordPath(key)
            Module1.SpiderRunOptions = Module1.RunOptions.Silent
            Module1.EncryptScans = Module1.EncryptScanBy.customKeyfile
            Assert.NotNull(SQL.createstate(Path.Combine(dir, "scan.ss3"), Nothing))
            SQL.SetConfig(Module1.cnn)

            Module1.SpiderUsePlugins = True
            PluginAdmin.loadValidPlugins()
            Dim found As New PluginAdmin.SpiderPluginInfo
            ' The lookup uses the extension in upper case while the plug-in declares "rlines", so
            ' the match must ignore case.
            Assert.True(PluginAdmin.getPluginByExt("RLINES", found))
            Assert.Equal("Reversed lines", found.Name)

            ' Only the plug-in reads the number the right way round.
            Dim scanned As String = Path.Combine(dir, "notes.rlines")
            ' Reversed, the second line reads "ssn 219-45-6789", while the first has no number,
            ' hence exactly one hit. Delegate_File_Ext, called with no worker, routes the file to
            ' the plug-in by its extension.
            File.WriteAllLines(scanned, {"ereh gnihton", "9876-54-912 nss"})
            Dim hits As ArrayList = FileTypeScanners.Delegate_File_Ext(scanned, Nothing, Nothing)
            Assert.Single(hits)
            Dim q As New SQLiteCommand("SELECT hitstring, cue FROM hits WHERE path = @p", Module1.cnn)
            q.Parameters.AddWithValue("@p", scanned)
            Using r As SQLiteDataReader = q.ExecuteReader
                Assert.True(r.Read)
                Assert.Equal("219-45-6789", r.GetString(0))
                Assert.Contains("<line desc=""Line"" isSubLevel=""False"">2</line>", r.GetString(1))
            End Using
        Finally
            ' The compiled plug-in is deleted even after a failed assertion, so later tests do not
            ' load it.
            File.Delete(plugin)
            If madeDir Then Directory.Delete(pluginDir)
        End Try
    End Sub

    <Fact>
    Public Sub CreateUpdatesWritesAManifestOnlyTheKeyOpensAndCopiesTheFiles()
        Dim key As String = Path.Combine(dir, "update.key")
        Dim source As String = Path.Combine(dir, "release")
        Dim dest As String = Path.Combine(dir, "publish")
        Directory.CreateDirectory(source)
        Directory.CreateDirectory(dest)
        ' The same key file serves twice: the wizard encrypts the manifest with it, and the test
        ' derives the database password from it through GenerateDBPassword.
        Assert.True(SQL.GenerateEntropyFile(key))
        File.WriteAllText(Path.Combine(source, "spider4.exe"), "new program")
        ' A file named entropy is placed among the release files to check that it goes into the
        ' manifest database rather than being copied.
        File.WriteAllBytes(Path.Combine(source, "entropy"), {1, 2, 3, 250})

        Using wizard As New CreateUpdates
            ' What the three browse buttons' dialogs set.
            For Each chosen As KeyValuePair(Of String, String) In {New KeyValuePair(Of String, String)("KeyFile", key),
                                                                    New KeyValuePair(Of String, String)("SourceDir", source),
                                                                    New KeyValuePair(Of String, String)("DestDir", dest)}
                ' The browse dialogs are bypassed by writing their results into the wizard's
                ' private fields of these names through reflection.
                GetType(CreateUpdates).GetField(chosen.Key, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(wizard, chosen.Value)
            Next
            wizard.Show()
            Using answer As Timer = AnswerMessageBoxes()
                ' The private finish handler is invoked directly with a null sender; it ends in
                ' message boxes that the timer closes.
                GetType(CreateUpdates).GetMethod("WizardControl1_FinishButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(wizard, {Nothing, EventArgs.Empty})
            End Using
        End Using

        Assert.Equal("new program", File.ReadAllText(Path.Combine(dest, "spider4.exe")))
        ' The entropy file must not be published; its bytes appear only inside the manifest, which
        ' is checked at the end.
        Assert.False(File.Exists(Path.Combine(dest, "entropy")))
        Dim manifest As String = Path.Combine(dest, "manifest.ss3")
        Using withoutKey As New SQLiteConnection("Data Source=" & manifest)
            withoutKey.Open()
            ' Opening without a password succeeds, but the first query must fail because the file
            ' is encrypted. ThrowsAny accepts any SQLiteException subtype.
            Assert.ThrowsAny(Of SQLiteException)(Function() New SQLiteCommand("SELECT count(*) FROM manifest", withoutKey).ExecuteScalar())
        End Using
        Using m As New SQLiteConnection("Data Source=" & manifest)
            ' The password is set before Open so that the connection can read the encrypted file.
            m.SetPassword(SQL.GenerateDBPassword(key))
            m.Open()
            Using r As SQLiteDataReader = New SQLiteCommand("SELECT file, SHA1 FROM manifest", m).ExecuteReader
                Assert.True(r.Read)
                Assert.Equal("spider4.exe", r.GetString(0))
                ' The manifest has exactly one row, for spider4.exe, and its SHA1 column equals
                ' the program's own hash of the source file; the entropy file gets no row.
                Assert.Equal(LogHandler.FileSHA1(Path.Combine(source, "spider4.exe")), r.GetString(1))
                Assert.False(r.Read)
            End Using
            ' The entropy table stores the file's bytes as Base64 text.
            Assert.Equal(Convert.ToBase64String({1, 2, 3, 250}), CStr(New SQLiteCommand("SELECT blob FROM entropy", m).ExecuteScalar()))
        End Using
    End Sub
End Class
