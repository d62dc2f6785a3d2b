Imports System.Data.SQLite
Imports System.Reflection
Imports System.Windows.Forms
Imports spider4

' Scan databases and the Global Ignore list: encrypted scans saved, reopened, re-keyed and
' closed, comments, key files, and the Global Ignore list the next scan consults.
<Collection("spider4")>
Public Class ScanDatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance uses its own GUID-named temp folder. Two key files let tests switch keys and
    ''' see the other one fail.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "spider4scandb_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly keyA As String = Path.Combine(dir, "a.key")
    Private ReadOnly keyB As String = Path.Combine(dir, "b.key")

    ' Factory settings in silent mode: no prompts; the scan key comes from the key file given as
    ' with /E:.
    Public Sub New()
        ' Factory values come first; the settings after this line then give silent runs that
        ' encrypt and decrypt scans with a custom key file.
        Module1.factory_config()
        Directory.CreateDirectory(dir)
        Assert.True(SQL.GenerateEntropyFile(keyA))
        Assert.True(SQL.GenerateEntropyFile(keyB))
        Module1.MyArgs = New Module1.CommandLineOpts
        ' SetPasswordPath stands in for /E: with keyA.
        Module1.MyArgs.SetPasswordPath(keyA)
        Module1.SpiderRunOptions = Module1.RunOptions.Silent
        Module1.EncryptScans = Module1.EncryptScanBy.customKeyfile
        Module1.DecryptScans = Module1.EncryptScanBy.customKeyfile
        Module1.overrideNoPW = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose closes whatever connections tests left in Module1. It also resets the flags
        ' tests change (copy folder, loaded state, overrideNoPW) before restoring factory
        ' settings.
        For Each c As SQLiteConnection In {Module1.cnn, Module1.cnnFP}
            If c IsNot Nothing Then c.Close()
        Next
        Module1.cnn = Nothing
        Module1.cnnFP = Nothing
        Module1.MyArgs = New Module1.CommandLineOpts
        Module1.SpiderCopyScanDB = False
        Module1.loadedStateFile = False
        Module1.overrideNoPW = False
        Module1.factory_config()
        Try
            Directory.Delete(dir, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' createstate creates the scan at the path. Later helpers and tests use Module1.cnn as its
    ''' open connection, and SaveAs closes it.
    ''' </summary>
    Private Function NewScan(name As String) As String
        Dim p As String = Path.Combine(dir, name)
        Assert.NotNull(SQL.createstate(p, Nothing))
        Return p
    End Function

    Private Shared Function CountFiles(c As SQLiteConnection) As Long
        Return CLng(New SQLiteCommand("SELECT count(*) FROM files", c).ExecuteScalar())
    End Function

    ''' <summary>
    ''' This calls a private event handler by name with a null sender and empty arguments, as a
    ''' click on the control would.
    ''' </summary>
    Private Shared Sub Invoke(target As Object, method As String)
        target.GetType.GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {Nothing, EventArgs.Empty})
    End Sub

    ' Save As: copy, close, wipe the working file, reconnect with the key in use.
    Private Shared Function SaveAs(src As String, dest As String) As SQLiteConnection
        File.Copy(src, dest)
        Module1.cnn.Close()
        Module2.wipe(src, Module2.WipeTarget.File, Module2.WipeMethod.DoD_7Pass, Module2.WipeWhenDone.Delete, True)
        Return SQL.reconnectstate(dest)
    End Function

    ' Answers the dialogs the program opens modally: a file chooser gets file, a list of rows is
    ' checked, a message is recorded in seen and answered Yes or OK.
    Private Shared Function Answer(file As String, seen As List(Of String), Optional button As String = "Yes") As System.Windows.Forms.Timer
        ' The timer runs on the UI thread and answers modal dialogs while the caller blocks in
        ' ShowDialog. Callers wrap it in Using, so disposal stops it.
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   ' Only modal forms that are visible are answered.
                                   If Not f.Modal Or Not f.Visible Then Continue For
                                   Dim fields As IEnumerable(Of Object) = From fi In f.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance) Select fi.GetValue(f)
                                   Dim chooser As FileDialog = fields.OfType(Of FileDialog).FirstOrDefault
                                   If chooser IsNot Nothing Then
                                       ' The dialog's private fileNameComboBox is filled with the
                                       ' given file, then its Open or Save button is clicked.
                                       CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(chooser), ComboBox).Text = file
                                       AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open" Or b.Text.Replace("&", "") = "Save").PerformClick()
                                       Continue For
                                   End If
                                   ' The dialog's private String field values are recorded in
                                   ' seen, which tests search for message text.
                                   seen.Add(String.Join(" ", fields.OfType(Of String)))
                                   ' For a PopUpViewCheckDialog, every row is checked before the
                                   ' dialog is confirmed.
                                   Dim list As PopUpViewCheckDialog = TryCast(f, PopUpViewCheckDialog)
                                   If list IsNot Nothing Then
                                       For Each item As ListViewItem In list.listView_Rows.Items
                                           item.Checked = True
                                       Next
                                   End If
                                   Dim buttons As List(Of Button) = AllControls(f).OfType(Of Button).Where(Function(b) b.Visible).ToList
                                   ' The choice is the button named by the argument (ampersand
                                   ' stripped), an "OK" button, or OK_Button. There is no fallback
                                   ' to the first button, so a dialog without any of these is
                                   ' closed.
                                   Dim pick As Button = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = button Or b.Text = "OK" Or b.Name = "OK_Button")
                                   If pick Is Nothing Then f.Close() Else pick.PerformClick()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub ScanSavedAsWithAKeyFileIsEncryptedAndReopensOnlyWithThatKeyFile()
        Dim src As String = NewScan("work.ss3")
        Dim dest As String = Path.Combine(dir, "saved.ss3")
        Dim saved As SQLiteConnection = SaveAs(src, dest)
        Assert.NotNull(saved)
        Assert.Equal(0L, CountFiles(saved))
        saved.Close()
        Assert.False(File.Exists(src))
        ' A plain SQLite file begins with "SQLite format 3", so any other first 15 bytes show the
        ' saved scan is encrypted.
        Assert.NotEqual("SQLite format 3", Text.Encoding.ASCII.GetString(File.ReadAllBytes(dest), 0, 15))

        ' With keyA current the scan reopens. After switching to keyB, openstate returns Nothing.
        Dim reopened As SQLiteConnection = SQL.openstate(dest, Nothing)
        Assert.NotNull(reopened)
        reopened.Close()
        Module1.MyArgs.SetPasswordPath(keyB)
        Assert.Null(SQL.openstate(dest, Nothing))
    End Sub

    <Fact>
    Public Sub LoadScanFillsTheResultsAndAWrongKeyLoadsNothing()
        Dim p As String = NewScan("load.ss3")
        ' One hit is written into the new scan, then the connection closes so PrevScan opens the
        ' file afresh.
        SQL.SetConfig(Module1.cnn)
        Dim hitFile As String = Path.Combine(dir, "hit.txt")
        SQL.SetFileHit(hitFile, "219-45-6789", Module1.HitType.cleared, Module1.MatchType.SSN, "SSN")
        Module1.cnn.Close()

        Using main As New Form1
            main.PrevScan(p)
            Assert.NotNull(Module1.cnn)
            ' GetNodeCount(False) counts only top-level nodes, so exactly one top-level node is
            ' expected after loading.
            Assert.Equal(1, main.resultsview.GetNodeCount(False))
            Module1.cnn.Close()

            Module1.MyArgs.SetPasswordPath(keyB)
            main.PrevScan(p)
            ' With the wrong key the load leaves Module1.cnn empty.
            Assert.Null(Module1.cnn)
        End Using
    End Sub

    <Fact>
    Public Sub ChangedPasswordOpensTheScanAndTheOldKeyFileNoLonger()
        Dim src As String = NewScan("rekey.ss3")
        Using form As New ChangePassword
            ' The password radio is chosen and both password fields agree before OK is invoked.
            form.radio_Password.Checked = True
            form.txt_NewPassword.Text = "s3cret pass"
            form.txt_ConfirmPassword.Text = "s3cret pass"
            Invoke(form, "OK_Button_Click")
        End Using
        ' Save As after the change reconnects with the new key.
        Dim dest As String = Path.Combine(dir, "rekeyed.ss3")
        Dim saved As SQLiteConnection = SaveAs(src, dest)
        Assert.NotNull(saved)
        saved.Close()

        Dim withPassword As SQLiteConnection = SQL.openstate(dest, Nothing, "s3cret pass")
        Assert.NotNull(withPassword)
        withPassword.Close()
        ' The new password opens the saved scan; the configured keyA no longer does.
        Assert.Null(SQL.openstate(dest, Nothing))
    End Sub

    <Fact>
    Public Sub CommentIsStoredInTheScan()
        NewScan("comment.ss3")
        SQL.SetComment("checked by audit")
        ' The stored comment is returned after a prefix ending in ": ".
        Assert.Contains(": checked by audit", SQL.GetComments(Module1.cnn))
    End Sub

    <Fact>
    Public Sub ClosingCopiesTheScanToTheCopyFolderAndWipesTheWorkingFile()
        Dim src As String = NewScan("close.ss3")
        Dim copyDir As String = Path.Combine(dir, "copies")
        Directory.CreateDirectory(copyDir)
        ' The copy flag and folder are set, and the wipe-always flag is off, before closingState
        ' runs.
        Module1.SpiderCopyScanDB = True
        Module1.SpiderCopyScanDBFolder = copyDir
        Module1.loadedStateFile = False
        Module1.SpiderAlwaysWipeTempSS3 = False

        Module1.closingState()

        Assert.Null(Module1.cnn)
        Assert.False(File.Exists(src))
        ' The copy in copyDir opens with the same key as the working scan.
        Dim copy As SQLiteConnection = SQL.openstate(Path.Combine(copyDir, "close.ss3"), Nothing)
        Assert.NotNull(copy)
        copy.Close()
    End Sub

    <Fact>
    Public Sub GeneratedKeyFilesAreRandomAndGiveDifferentKeys()
        ' Key files are 2048 bytes long. GenerateDBPassword gives 40 uppercase hex characters that
        ' differ between key files; an empty path gives Nothing and a missing file gives an empty
        ' string.
        Assert.Equal(2048L, New FileInfo(keyA).Length)
        Dim a As String = SQL.GenerateDBPassword(keyA)
        Assert.Matches("^[0-9A-F]{40}$", a)
        Assert.NotEqual(a, SQL.GenerateDBPassword(keyB))
        Assert.Null(SQL.GenerateDBPassword(""))
        Assert.Equal("", SQL.GenerateDBPassword(Path.Combine(dir, "missing.key")))
    End Sub

    <Fact>
    Public Sub FileOnTheGlobalIgnoreListIsSkippedByTheNextScan()
        Dim ignored As String = Path.Combine(dir, "ignored.txt")
        Dim other As String = Path.Combine(dir, "other.txt")
        File.WriteAllText(ignored, "SSN 219-45-6789")
        File.WriteAllText(other, "SSN 219-45-6789")
        NewScan("fp.ss3")
        ' PathOnly compares by path alone, so other.txt, with identical content, is still
        ' accepted.
        Module1.GlobalIgnoreCompareBy = Module1.WhiteListCompare.PathOnly
        ' The Global Ignore database uses the custom keyfile chosen in Preferences.
        Module1.EncryptFPdb = Module1.EncryptScanBy.customKeyfile
        Module1.defaultFPdbKeyFilePath = keyB
        Dim fpdb As String = Path.Combine(dir, "ignore.ssfp")
        Module1.cnnFP = SQL.createFPhandle(fpdb)
        Assert.NotNull(Module1.cnnFP)

        ' Manual Add: a blank hash is taken from the file.
        Dim hash As String
        ' With FPHash left blank, OK fills it with the file's SHA1, as the next assertion checks.
        Using add As New FPAddPath("")
            add.FPPath.Text = ignored
            Invoke(add, "OK_Button_Click")
            hash = add.FPHash.Text
        End Using
        Assert.Equal(LogHandler.FileSHA1(ignored), hash)
        ' What the editor's Save writes for each listed path.
        Assert.True(SQL.AddGlobalFP(ignored, PathUtil.path2glob(ignored), hash))

        ' The listed path is refused and the unlisted one accepted.
        Assert.False(Module1.IsAcceptableFile(ignored, Nothing))
        Assert.True(Module1.IsAcceptableFile(other, Nothing))

        ' The editor reads the list back with the same keyfile.
        Using editor As New FPEditor
            editor.Show()
            ' The editor shows the path lowercased.
            Assert.Equal(ignored.ToLower, editor.FPTreeView.Nodes(0).Text)
            editor.Hide()
        End Using
        ' Another keyfile reads no list from it.
        Module1.defaultFPdbKeyFilePath = keyA
        ' A handle opened with keyA reads no entries from the list.
        Assert.Equal(0, SQL.GetFPCount(SQL.createFPhandle(fpdb)))
    End Sub

    ' A plain Global Ignore list given a keyfile in its editor, and a scan made with /unencrypted
    ' given a password: each file then opens with the new key only, also after a restart.
    <Fact>
    Public Sub ChangedKeyEncryptsAPlainGlobalIgnoreListAndAnUnencryptedScan()
        Dim ignored As String = Path.Combine(dir, "ignored.txt")
        File.WriteAllText(ignored, "SSN 219-45-6789")
        Dim cfg As String = Path.Combine(dir, "current.xml")
        ' With an XML config path set, settings written during the test land in cfg. Reading cfg
        ' back after factory_config stands in for a restart.
        Module1.MyArgs.SetArgOpt(Module1.ArgOpts.XMLconfig)
        Module1.MyArgs.SetXMLConfigPath(cfg)
        Module1.GlobalIgnoreCompareBy = Module1.WhiteListCompare.PathOnly
        ' The list is created and filled with EncryptFPdb set to BLAH before the editor changes
        ' its key.
        Module1.EncryptFPdb = Module1.EncryptScanBy.BLAH
        Dim fpdb As String = Path.Combine(dir, "ignore.ssfp")
        Module1.cnnFP = SQL.createFPhandle(fpdb)
        Assert.True(SQL.AddGlobalFP(ignored, PathUtil.path2glob(ignored), LogHandler.FileSHA1(ignored)))
        Using editor As New FPEditor
            editor.Show()
            Using form As New ChangePassword
                ' The keyfile is entered while the editor is shown, and the test then expects the
                ' Global Ignore list file to be encrypted.
                form.txt_Keyfile.Text = keyB
                Invoke(form, "OK_Button_Click")
            End Using
            editor.Hide()
        End Using
        Assert.NotEqual("SQLite format 3", Text.Encoding.ASCII.GetString(File.ReadAllBytes(fpdb), 0, 15))

        ' This simulates a restart: factory settings, then cfg. The list must open with keyB and
        ' still cause the listed file to be skipped.
        Module1.factory_config()
        Module1.read_XML_config(cfg)
        Module1.SpiderRunOptions = Module1.RunOptions.Silent
        Module1.cnnFP = SQL.createFPhandle(fpdb)
        Assert.Equal(1, SQL.GetFPCount(Module1.cnnFP))
        Assert.False(Module1.IsAcceptableFile(ignored, Nothing))
        ' Both keyA and BLAH read no entries from the list.
        Module1.defaultFPdbKeyFilePath = keyA
        Assert.Equal(0, SQL.GetFPCount(SQL.createFPhandle(fpdb)))
        Module1.EncryptFPdb = Module1.EncryptScanBy.BLAH
        Assert.Equal(0, SQL.GetFPCount(SQL.createFPhandle(fpdb)))

        ' While the plain scan is created, overrideNoPW is on and the run is not silent. The timer
        ' answers any dialog that appears with an empty file name.
        Module1.overrideNoPW = True
        Module1.SpiderRunOptions = Module1.RunOptions.cleared
        Dim scan As String
        Using t As System.Windows.Forms.Timer = Answer("", New List(Of String))
            scan = NewScan("plain.ss3")
        End Using
        Module1.SpiderRunOptions = Module1.RunOptions.Silent
        Using form As New ChangePassword
            form.txt_NewPassword.Text = "s3cret pass"
            form.txt_ConfirmPassword.Text = "s3cret pass"
            Invoke(form, "OK_Button_Click")
        End Using
        ' Save As in the same run reconnects with the new password.
        Dim dest As String = Path.Combine(dir, "keyed.ss3")
        Dim saved As SQLiteConnection = SaveAs(scan, dest)
        Assert.NotNull(saved)
        saved.Close()
        Assert.NotEqual("SQLite format 3", Text.Encoding.ASCII.GetString(File.ReadAllBytes(dest), 0, 15))
        Dim withPassword As SQLiteConnection = SQL.openstate(dest, Nothing, "s3cret pass")
        Assert.NotNull(withPassword)
        withPassword.Close()
        Assert.Null(SQL.openstate(dest, Nothing))
    End Sub

    ' Preferences give a plain Global Ignore list the default keyfile, then take the key off
    ' again, each time after Options > Export as XML: after each save and a restart it opens
    ' with the chosen key (or none) only.
    <Fact>
    Public Sub PreferencesEncryptAndDecryptTheGlobalIgnoreList()
        Dim cfg As String = Path.Combine(dir, "current.xml")
        Module1.MyArgs.SetArgOpt(Module1.ArgOpts.XMLconfig)
        Module1.MyArgs.SetXMLConfigPath(cfg)
        Module1.EncryptFPdb = Module1.EncryptScanBy.BLAH
        Dim fpdb As String = Path.Combine(dir, "ignore.ssfp")
        Module1.cnnFP = SQL.createFPhandle(fpdb)
        Assert.True(SQL.AddGlobalFP(Path.Combine(dir, "x.txt"), PathUtil.path2glob(Path.Combine(dir, "x.txt")), "AA"))
        ' Each pass saves preferences, then simulates a restart. The first pass encrypts the list
        ' with keyB and the second removes the key.
        For Each encrypt As Boolean In {True, False}
            Using prefs As New Preferences
                prefs.Show()
                prefs.txt_DefaultKeyFileLocation.Text = keyB
                prefs.radio_FPdb_DefaultKeyFile.Checked = encrypt
                prefs.radio_FPdb_Nothing.Checked = Not encrypt
                ' dump_xml_Click opens a save dialog, which the timer fills with "True.xml" or
                ' "False.xml" from the Boolean's text.
                Using t As System.Windows.Forms.Timer = Answer(Path.Combine(dir, encrypt & ".xml"), New List(Of String))
                    Invoke(prefs, "dump_xml_Click")
                    prefs.save_opts_button.PerformClick()
                End Using
            End Using
            ' The plain SQLite header is present exactly when encryption is off.
            Assert.Equal(Not encrypt, "SQLite format 3" = Text.Encoding.ASCII.GetString(File.ReadAllBytes(fpdb), 0, 15))
            Module1.factory_config()
            Module1.read_XML_config(cfg)
            Module1.cnnFP = SQL.createFPhandle(fpdb)
            Assert.Equal(1, SQL.GetFPCount(Module1.cnnFP))
        Next
    End Sub

    ' The editor imports the false positives of a scan keyed the default way (no /E:) and of a
    ' Global Ignore list with no key, refuses a scan keyed otherwise, and Save writes the
    ' Must-Keep entries back with the false positives.
    <Fact>
    Public Sub EditorImportsFromADefaultScanAndSaveKeepsMustKeepEntries()
        Dim more As String = Path.Combine(dir, "more.txt")
        Dim keep As String = Path.Combine(dir, "keep.txt")
        Dim marked As String = Path.Combine(dir, "marked.txt")
        Dim other As String = Path.Combine(dir, "other.ssfp")
        Dim extra As String = Path.Combine(dir, "extra.txt")
        Module1.EncryptFPdb = Module1.EncryptScanBy.BLAH
        ' other.ssfp is a list created with EncryptFPdb set to BLAH, holding one FP entry for
        ' extra.txt.
        Module1.cnnFP = SQL.createFPhandle(other)
        Assert.True(SQL.AddGlobalFP(extra, PathUtil.path2glob(extra), "DD"))
        Module1.cnnFP.Close()
        Dim fpdb As String = Path.Combine(dir, "ignore.ssfp")
        Module1.cnnFP = SQL.createFPhandle(fpdb)
        Assert.True(SQL.AddGlobalFP(more, PathUtil.path2glob(more), "AA"))
        SQL.AddMustKeep(keep, PathUtil.path2glob(keep), "BB")
        ' The scan is keyed through the default keyfile, keyA, instead of /E:.
        Module1.EncryptScans = Module1.EncryptScanBy.defaultKeyfile
        Module1.defaultKeyFilePath = keyA
        Dim scan As String = NewScan("default.ss3")
        Assert.True(SQL.AddFP(marked, PathUtil.path2glob(marked), "CC"))
        Module1.cnn.Close()

        Dim seen As New List(Of String)
        Using editor As New FPEditor
            editor.Show()
            Using t As System.Windows.Forms.Timer = Answer(scan, seen)
                ' With the default keyfile path on keyB the import fails with "Unable to open
                ' database."; restoring keyA lets the same import succeed.
                Module1.defaultKeyFilePath = keyB
                Invoke(editor, "OtherScanOrFPDBToolStripMenuItem_Click")
                Assert.Contains(seen, Function(m) m.Contains("Unable to open database."))
                Module1.defaultKeyFilePath = keyA
                Invoke(editor, "OtherScanOrFPDBToolStripMenuItem_Click")
            End Using
            ' The second import reads other.ssfp, and Save then writes everything into
            ' ignore.ssfp.
            Using t As System.Windows.Forms.Timer = Answer(other, seen)
                Invoke(editor, "OtherScanOrFPDBToolStripMenuItem_Click")
                Invoke(editor, "SaveCurrentToolStripMenuItem_Click")
            End Using
            editor.Hide()
        End Using

        Dim rows As New List(Of String)
        Using r As SQLiteDataReader = New SQLiteCommand("SELECT type, path FROM FP ORDER BY path", SQL.createFPhandle(fpdb)).ExecuteReader()
            While r.Read()
                rows.Add(r.GetInt32(0) & " " & r.GetString(1))
            End While
        End Using
        ' The rows are ordered by lowercase path: extra, keep, marked, more. Keep retains the
        ' mustkeep type and the others are FP.
        Assert.Equal({CInt(Module1.HitType.FP) & " " & extra.ToLower, CInt(Module1.HitType.mustkeep) & " " & keep.ToLower, CInt(Module1.HitType.FP) & " " & marked.ToLower, CInt(Module1.HitType.FP) & " " & more.ToLower}, rows)
    End Sub

    ' The editor reports a file it cannot read, asks before unsaved changes are lost (after an
    ' Edit, on Load Default, on closing, where Cancel keeps it open), shows the list its radio
    ' names after a load, and does not save over a session file.
    <Fact>
    Public Sub EditorAsksBeforeChangesAreLostAndSavesOnlyIntoAnFPList()
        Dim first As String = Path.Combine(dir, "first.txt")
        Dim keep As String = Path.Combine(dir, "keep.txt")
        Dim notes As String = Path.Combine(dir, "notes.txt")
        Dim session As String = Path.Combine(dir, "session.ss3")
        File.WriteAllText(notes, "not a database")
        Module1.EncryptFPdb = Module1.EncryptScanBy.BLAH
        ' session.ss3 is built with createFPhandle, holding one FP and one Must-Keep entry. The
        ' later load and save steps use it.
        Module1.cnnFP = SQL.createFPhandle(session)
        Assert.True(SQL.AddGlobalFP(first, PathUtil.path2glob(first), "AA"))
        SQL.AddMustKeep(keep, PathUtil.path2glob(keep), "BB")
        Module1.cnnFP.Close()
        Dim fpdb As String = Path.Combine(dir, "ignore.ssfp")
        Module1.cnnFP = SQL.createFPhandle(fpdb)
        Assert.True(SQL.AddGlobalFP(first, PathUtil.path2glob(first), "AA"))

        Dim seen As New List(Of String)
        Using editor As New FPEditor
            editor.Show()
            ' Edit is invoked with no node selected before the load.
            editor.FPTreeView.SelectedNode = Nothing
            Invoke(editor, "edit_Click")
            ' notes.txt is not a database. The load reports an error and the current list stays
            ' shown with its file name.
            Using t As System.Windows.Forms.Timer = Answer(notes, seen)
                Invoke(editor, "LoadToolStripMenuItem_Click")
            End Using
            Assert.Contains(seen, Function(m) m.Contains("Unable to load data from FP database"))
            Assert.Equal(first.ToLower, editor.FPTreeView.Nodes(0).Text)
            Assert.Equal(fpdb, editor.lbl_GlobFPdb_filename.Text)

            ' Edit on the selected node makes a change. Closing with Cancel must then leave the
            ' editor open.
            editor.FPTreeView.SelectedNode = editor.FPTreeView.Nodes(0)
            Using t As System.Windows.Forms.Timer = Answer("", seen)
                Invoke(editor, "edit_Click")
            End Using
            Using t As System.Windows.Forms.Timer = Answer("", seen, "Cancel")
                editor.Close()
            End Using
            Assert.True(editor.Visible)
            seen.Clear()
            Using t As System.Windows.Forms.Timer = Answer("", seen, "No")
                ' Load Default asks about saving the changes; No is answered.
                Invoke(editor, "LoadDefaultFPdbToolStripMenuItem_Click")
            End Using
            Assert.Contains(seen, Function(m) m.Contains("save the changes"))

            ' session.ss3 is loaded with the MK radio on. Switching to FP then shows its FP entry.
            Using t As System.Windows.Forms.Timer = Answer(session, seen, "No")
                editor.radio_MK.Checked = True
                Invoke(editor, "LoadToolStripMenuItem_Click")
            End Using
            editor.radio_FP.Checked = True
            Assert.Equal(first.ToLower, editor.FPTreeView.Nodes(0).Text)
            Using t As System.Windows.Forms.Timer = Answer("", seen)
                ' Saving with session.ss3 loaded is refused with a message instead of being
                ' written.
                Invoke(editor, "SaveCurrentToolStripMenuItem_Click")
            End Using
            Assert.Contains(seen, Function(m) m.Contains("Cannot currently update the FP list in a session file"))
            editor.Hide()
        End Using
    End Sub
End Class
