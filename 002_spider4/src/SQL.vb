' Keeps each scan's results in an SQLite database that may be keyed, plus a separate Global Ignore
' database held in cnnFP, and shares both connections module-wide with the rest of the program. A
' new run gets its path from GenerateStateFilename and is then opened by openstate if the file
' exists or built by createstate if not. SetConfig then writes the current settings into it, and
' GetConfig reads them back into the program's globals when a saved scan is loaded. During a scan,
' files, hits, hit-to-pattern links, notices and timings are written through cnn, while
' false-positive and must-keep entries go to the FP tables of the state and Global Ignore
' databases. Closing passes through nuke_state_file, which wipes the file, first letting the user
' copy it elsewhere when asked.
Imports System.Text
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Security.Cryptography


''' <summary>
''' Most routines act on the one module connection cnn, so switching to another state means
''' replacing cnn, as GetConfig and NewState do. The routines that take a con argument let the same
''' query run against another database.
''' </summary>
Module [SQL]

    ''' <summary>
    ''' Key text last chosen for the state file. openstate, reconnectstate and createstate set it
    ''' and pass it to SetPassword, and createstate stores Nothing here when the user confirms an
    ''' unencrypted database.
    ''' </summary>
    Friend entropy As String = String.Empty

    ''' <summary>
    ''' Closes the open state connection and then disposes of its file. When askUser is set and
    ''' areWeNinja is false, the user may keep a copy at a chosen path first; in every other case
    ''' the file is wiped with the DoD_7Pass method and deleted. StateFileName is refreshed from cnn
    ''' by GetStateInUse first, so the routine does nothing when no state is open.
    ''' </summary>
    Public Sub nuke_state_file(Optional ByVal askUser As Boolean = False)
        Debug.Print("In nukeStatefile")
        If MyArgs(ArgOpts.debug) Then wLogDebug("In nukeStatefile")

        ' Let's find out the correct state it it is open ...
        GetStateInUse()

        ' GetStateInUse leaves StateFileName empty when cnn is Nothing or when its first
        ' connection string item does not hold exactly one = sign. Either case ends here with
        ' nothing closed or wiped.
        If String.IsNullOrEmpty(StateFileName) Then
            Debug.Print("nukeStatefile -> statefilename null or empty")
            If MyArgs(ArgOpts.debug) Then wLogDebug("nukeStatefile -> statefilename null or empty")
            ' OK, no statefile is open ... 
            Return
        End If

        Try
            Debug.Print("nukeStatefile -> about to close cnn")
            If MyArgs(ArgOpts.debug) Then wLogDebug("nukeStatefile -> about to close cnn")
            ' The file must be released before the wipe can rewrite it. For that reason, Close and
            ' Dispose are followed by a forced collection, a wait for pending finalizers and a
            ' short pause before anything touches the file.
            cnn.Close()
            cnn.Dispose()
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            Thread.Sleep(200)
            ' cnn is left Nothing, so a later GetStateInUse reports no open state until a new
            ' connection is assigned to cnn.
            cnn = Nothing
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to close existing SQLite handle: " & ex.ToString)
            Debug.Print("nuke_state_file Exception -> Unable to close connection: " & ex.ToString)
        End Try

        ' Without askUser, or when areWeNinja is true, no dialog is shown and control goes
        ' straight to the wipe in the final Else branch.
        If askUser And Not areWeNinja() Then
            ' Give the user the opportunity to store the state file ...
            If (MsgBox("Would you like to save the existing scan results database?", MsgBoxStyle.YesNo, "Save Scan Database?") = MsgBoxResult.Yes) Then

                ' user wants to store but, let's double check. Its a highly informative roadmap into your
                ' network they are about to put at risk.

                If (MsgBox("WARNING: Saved scan results, though encrypted, are detailed logs and histories that act as a roadmap to your sensitive data in the wrong hands." & vbNewLine & vbNewLine & "Are you sure you want to save these results?", MsgBoxStyle.YesNo, "Are you sure?") = MsgBoxResult.Yes) Then

                    ' If we're a command-line load of a a file, don't save it again as they already have it:
                    If (MyArgs.GetPassedStateFile Or SpiderScanProvenance = ScanProvenance.UserLoaded) And Not SpiderCLACreatedState Then
                        ' Returning here also skips every wipe below. A file that was passed on
                        ' the command line or loaded by the user therefore stays on disk
                        ' unchanged, unless SpiderCLACreatedState says this run created it.
                        Return
                    End If

                    Dim f2save As New SaveFileDialog
                    Dim saveScanName As String = ""
                    Dim SaveScanLoc As String = ""
                    ' Default data folder under local application data. The state file's full path
                    ' is tested against it to choose where the save dialog starts.
                    Dim ourDataDirForSpider As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\" & "Spider"

                    saveScanName = Path.GetFileName(StateFileName)
                    SaveScanLoc = Path.GetFullPath(StateFileName)

                    ' if the current loc is in local appdata or contains "spider"
                    If SaveScanLoc.Contains(ourDataDirForSpider) Then
                        ' When the file sits under the program's own data folder, the dialog
                        ' starts in a scans subfolder of Documents, or in Documents itself when
                        ' that subfolder is absent. Otherwise the dialog opens in the folder the
                        ' file is already in.
                        SaveScanLoc = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\" & "My AlmeNia Scans"
                        If Not System.IO.Directory.Exists(SaveScanLoc) Then
                            SaveScanLoc = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
                        End If
                    End If

                    ' AddExtension with DefaultExt adds .ss3 to a name typed without an extension.
                    ' CheckFileExists is off so that a new file name is accepted, and the name
                    ' proposed first is the current state file's own name.
                    f2save.AddExtension = True
                    f2save.CheckFileExists = False
                    f2save.DefaultExt = ".ss3"
                    f2save.Filter = "Spider State Files (*.ss3)|*.ss3"
                    f2save.InitialDirectory = SaveScanLoc
                    f2save.RestoreDirectory = True
                    f2save.Title = "Save As"
                    f2save.FileName = saveScanName
                    Dim saveDialogResult = f2save.ShowDialog

                    ' Cancelling the save dialog counts as declining to keep the file: it is wiped
                    ' and deleted, and the routine ends.
                    If saveDialogResult = DialogResult.Abort Or saveDialogResult = DialogResult.Cancel Then
                        ' Let's wipe the current state file and just be done with it ..
                        Try
                            wipe(Trim(StateFileName), WipeTarget.File, WipeMethod.DoD_7Pass, WipeWhenDone.Delete, False)
                        Catch ex As Exception
                            Debug.Print("nuke_state_file -> CopyWipe Exception A: " & ex.ToString)
                        End Try
                        Return
                    End If

                    saveScanName = f2save.FileName

                    ' Picking the current path would copy the file onto itself and then wipe the
                    ' only copy. Returning here leaves the file where it is, unwiped.
                    If StateFileName = saveScanName Then
                        Return
                    End If

                    Try
                        ' An existing file at the chosen path is wiped first because File.Copy
                        ' without the overwrite flag throws when the target exists. A failure in
                        ' that wipe is ignored, and any problem it leaves then surfaces from the
                        ' copy.
                        If File.Exists(saveScanName) Then
                            Try
                                wipe(Trim(saveScanName), WipeTarget.File, WipeMethod.DoD_7Pass, WipeWhenDone.Delete, False)
                            Catch ex As Exception
                            End Try
                        End If
                        ' The copy is made before the original is wiped. If the copy throws, the
                        ' outer Catch logs it and the original stays on disk, because its wipe is
                        ' never reached.
                        File.Copy(StateFileName, saveScanName)

                        Try
                            wipe(Trim(StateFileName), WipeTarget.File, WipeMethod.DoD_7Pass, WipeWhenDone.Delete, False)
                        Catch ex As Exception
                            Debug.Print("nukeStateFile -> CopyWipe Exception B: " & ex.ToString)
                        End Try
                    Catch ex As Exception
                        Debug.WriteLine("Error moving old state file: " & ex.ToString)
                    End Try
                Else
                    ' The user answered No at the second confirmation, so the file is wiped as
                    ' though no save had been asked for.
                    Try
                        wipe(Trim(StateFileName), WipeTarget.File, WipeMethod.DoD_7Pass, WipeWhenDone.Delete, False)
                    Catch ex As Exception
                        Debug.Print("nukeStateFile -> ElseWipe Exception A: " & ex.ToString)
                    End Try
                End If
            Else
                Try
                    wipe(Trim(StateFileName), WipeTarget.File, WipeMethod.DoD_7Pass, WipeWhenDone.Delete, False)
                Catch ex As Exception
                    Debug.Print("nukeStateFile -> ElseWipe Exception B: " & ex.ToString)
                End Try
            End If
        Else
            ' Non-interactive branch. It runs when askUser is False, as in the NoAction paths of
            ' CloseState and NewState, and whenever areWeNinja is true.
            Try
                Debug.Print("nukeStatefile -> about to trigger wipe")
                wipe(Trim(StateFileName), WipeTarget.File, WipeMethod.DoD_7Pass, WipeWhenDone.Delete, False)
            Catch ex As Exception
                Debug.Print("nukeStatefile -> unable to wipe Exception: " & ex.ToString)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Opens a connection to the state file at pPath and returns it open, or returns Nothing when a
    ''' key is refused or cancelled, or when any non-SQLite error occurs. The first pass reuses the
    ''' key already held in entropy. A prompt appears only after that key fails and the user asks to
    ''' try another, so a file just written under a new name can be reopened without asking again.
    ''' </summary>
    Public Function reconnectstate(ByVal pPath As String) As SQLiteConnection
        Dim tryAgain As Boolean = False
        Dim tmpcnn As SQLiteConnection = Nothing
        ' Starts from the configured decryption choice. After a key failure it becomes
        ' askEachTime, so the next askUserEncryptionKey call prompts instead of reusing the source
        ' that just failed.
        Dim eByChoice As EncryptScanBy = DecryptScans

        Do
            ' Skipped on the first pass, so the existing entropy is tried before any prompt.
            If tryAgain Then
                entropy = askUserEncryptionKey(eByChoice, CryptoAction.Decrypt, pPath)
                If String.IsNullOrEmpty(entropy) Or entropy = "" Then
                    ' With overrideNoPW an empty key is accepted and the file is opened with no
                    ' key. Without it, an empty answer ends the attempt with a message.
                    If Not overrideNoPW Then
                        sDebugPrint("Save Scan As -> Re-establish connection to new database -> no valid entropy key chosen or found")
                        DiscreetBox("Unable to re-establish connection to scan statefile. Closing any open scans.", MsgBoxStyle.Critical, "Unable to open scan")
                        Return Nothing
                    End If
                End If
            End If

            Try

                tmpcnn = New SQLiteConnection("Data Source=" & pPath)
                sDebugPrint("Save Scan As -> Re-establish connection to new database -> SQLiteConnection established")
                ' The password must be set before Open for SQLite to use it as the key for this
                ' file. With overrideNoPW no key is set, unless the scan has been given one since.
                If Not overrideNoPW OrElse Not String.IsNullOrEmpty(entropy) Then tmpcnn.SetPassword(entropy)
                sDebugPrint("Save Scan As -> Re-establish connection to new database -> about to cnn.Open")
                tmpcnn.Open()
                ' The key is checked only when the file is first read, so a wrong key fails here.
                Call New SQLiteCommand("SELECT count(*) FROM sqlite_master", tmpcnn).ExecuteScalar()
                ' Reached only after the schema query succeeds, so the returned connection has
                ' already proven that its key works.
                Return tmpcnn

            Catch excSQLite As SQLiteException
                sDebugPrint("Save Scan As -> Re-establish connection to new database -> Caught SQLite exception: " & excSQLite.ToString)
                ' areWeNinja suppresses every dialog, so a key failure ends the attempt at once
                ' instead of offering another key.
                If areWeNinja() Then
                    sDebugPrint("Save Scan As -> Re-establish connection to new database -> Unable to open scan database. Key may be invalid. Aborting.")
                    Return Nothing
                Else
                    sDebugPrint("Save Scan As -> Re-establish connection to new database -> Unable to open scan database. Key may be invalid. -> Use Another Key?")
                    If MsgBox("Unable to open scan database. Decryption key may be invalid. Would you like to try another key?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Invalid key") = MsgBoxResult.Yes Then
                        sDebugPrint("Save Scan As -> Re-establish connection to new database -> Unable to open scan database. Key may be invalid. -> Use Another Key? -> Yes, looping.")
                        ' The next pass prompts for a key, because trying the same key source
                        ' again would fail in the same way.
                        eByChoice = EncryptScanBy.askEachTime
                        tryAgain = True
                    Else
                        Return Nothing
                    End If
                End If

            Catch ex As Exception
                ' Errors other than SQLiteException are never retried. They are logged, and the
                ' caller gets Nothing.
                sDebugPrint("Save Scan As -> Re-establish connection to new database -> Caught general exception: " & ex.ToString)
                sDebugPrint("Save Scan As -> Re-establish connection to new database -> Caught general exception -> Aborting.")
                Return Nothing
            End Try
            sDebugPrint("Save Scan As -> Re-establish connection to new database -> Loop TryAgain ")

        Loop While tryAgain

        Return tmpcnn

    End Function
    ''' <summary>
    ''' Opens an existing state file, asking askUserEncryptionKey for its key on every pass, and
    ''' returns the connection once a schema read has proven the key. After a wrong key the user may
    ''' try again with askEachTime. It returns Nothing in ninja mode, on refusal, on an empty key or
    ''' on any other error. carryKey goes ByRef to askUserEncryptionKey, and passpath appears only
    ''' in the debug log lines.
    ''' </summary>
    Public Function openstate(ByVal path As String, ByVal passpath As String, Optional ByRef carryKey As String = Nothing) As SQLiteConnection
        Dim eByChoice As EncryptScanBy = DecryptScans
        Dim tryAgain As Boolean = False
        Dim tmpcnn As SQLiteConnection = Nothing
        Dim passedKey As Boolean = False
        ' Remembers whether carryKey arrived as Nothing. That way a retry after a wrong key resets
        ' it to the same kind of value: an empty string for a passed key, Nothing otherwise.
        If carryKey Is Nothing Then
            passedKey = False
        Else
            passedKey = True
        End If

        Do
            ' Cleared at the start of each pass, so only a Yes in the key-failure branch below
            ' repeats the loop.
            tryAgain = False
            entropy = askUserEncryptionKey(eByChoice, CryptoAction.Decrypt, path, carryKey)

            ' Unlike reconnectstate, overrideNoPW does not allow an empty key here. Without a key
            ' the file is not opened at all.
            If String.IsNullOrEmpty(entropy) Or entropy = "" Then
                Debug.WriteLine("openstate: no valid entropy key chosen or found")
                If MyArgs(ArgOpts.debug) Then
                    wLogDebug("Failed to open DB: " & path)
                    wLogDebug("openstate: no valid entropy key chosen or found")
                End If
                Return Nothing
            End If

            Debug.WriteLine("ready to open SQLite DB")
            Debug.WriteLine("Entropy: " & If(String.IsNullOrEmpty(entropy), "(none)", "(set)"))
            Debug.WriteLine("Path: " & path)
            Try
                tmpcnn = New SQLiteConnection("Data Source=" & path)
                Debug.WriteLine("SQLiteConnection established")
                ' The key must be applied before Open. Here it is always a non-empty value,
                ' because an empty key was ruled out above.
                tmpcnn.SetPassword(entropy)
                Debug.WriteLine("about cnn.Open")
                tmpcnn.Open()
                ' The key is checked only when the file is first read, so a wrong key fails here.
                Call New SQLiteCommand("SELECT count(*) FROM sqlite_master", tmpcnn).ExecuteScalar()
                Debug.WriteLine("HERE openstate: " & tmpcnn.ToString)
                Return tmpcnn

            Catch excSQLite As SQLiteException
                Debug.WriteLine("Caught SQLite exception: " & excSQLite.ToString)
                If MyArgs(ArgOpts.debug) Then
                    wLogDebug("Failed to open new state file, asking user for new key: " & path)
                    wLogDebug("Entropy path: " & passpath)
                    wLogDebug("Exception: " & excSQLite.ToString)
                End If
                If areWeNinja() Then
                    tmpcnn.Close()
                    Return Nothing
                Else
                    If MsgBox("Unable to open scan database. Decryption key may be invalid. Would you like to try another key?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Invalid key") = MsgBoxResult.Yes Then
                        eByChoice = EncryptScanBy.askEachTime
                        tryAgain = True
                        ' The caller's key has just failed, so it is blanked to an empty string
                        ' for the next pass. A caller that passed none keeps Nothing.
                        If passedKey Then
                            carryKey = ""
                        Else
                            carryKey = Nothing
                        End If
                    Else
                        tmpcnn.Close()
                        Return Nothing
                    End If
                End If

            Catch ex As Exception
                Debug.WriteLine("Caught exception: " & ex.ToString)
                If MyArgs(ArgOpts.debug) Then
                    wLogDebug("Failed to open new state file: " & path)
                    wLogDebug("Entropy path: " & passpath)
                    wLogDebug("Exception: " & ex.ToString)
                End If
                tmpcnn.Close()
                Return Nothing
            End Try
        Loop While tryAgain

        tmpcnn.Close()
        Return Nothing

    End Function
    ''' <summary>
    ''' Returns the folder for new state files. That is a State subfolder of the program's local
    ''' application data folder, or the executable's own folder when running portable. It only
    ''' builds the path; GenerateStateFile creates the non-portable folders.
    ''' </summary>
    Public Function GenerateStatePathName() As String
        Dim our_data_dir As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\" & "Spider"
        Dim our_state_dir As String = our_data_dir & "\" & "State"
        If SpiderRunPortable Then our_state_dir = Application.StartupPath
        Return our_state_dir
    End Function
    ''' <summary>
    ''' Opens the Global Ignore database at path into the module's cnnFP, creates its FP table when
    ''' the file did not exist yet, and returns cnnFP or Nothing. The key follows EncryptFPdb: a
    ''' custom or default keyfile is hashed by GenerateDBPassword, while BLAH or any other choice
    ''' passes no keyfile and so a Nothing password. passpath is accepted but the keyfile choice
    ''' comes from EncryptFPdb alone.
    ''' </summary>
    Public Function createFPhandle(ByVal path As String, Optional ByVal passpath As String = "") As SQLiteConnection
        sDebugPrint("createFPHandle -> " & path)
        Dim entropy_path As String = entropy_file
        Dim bNewDB As Boolean = False
        If Not System.IO.Path.IsPathRooted(path) Then
            ' A relative name is placed in the state folder. For example, fp.db in a non-portable
            ' run becomes the State folder path followed by a separator and fp.db.
            path = GenerateStatePathName() & System.IO.Path.DirectorySeparatorChar & path
            sDebugPrint("createFPHandle -> Path Not Rooted -> Fixed -> " & path)
        End If

        ' Existence is tested before Open because opening creates an empty file, and the table
        ' would then never be created on later checks.
        If Not System.IO.File.Exists(path) Then
            bNewDB = True
        End If

        If EncryptFPdb = EncryptScanBy.BLAH Then
            entropy_path = Nothing
        ElseIf EncryptFPdb = EncryptScanBy.customKeyfile Then
            ' Preferences and the configuration keep the custom Global Ignore keyfile in
            ' defaultFPdbKeyFilePath; the default keyfile is defaultKeyFilePath.
            If Not System.IO.File.Exists(defaultFPdbKeyFilePath) Then
                DiscreetBox("Unable to find custom keyfile to open Global Ignore database. Global Ignore database will not be utilized for this operation.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Default Keyfile not found.")
                Return Nothing
            Else
                entropy_path = defaultFPdbKeyFilePath
            End If

        ElseIf EncryptFPdb = EncryptScanBy.defaultKeyfile Then
            ' A missing keyfile makes this return Nothing rather than fall back to no key. The
            ' operation then runs without the Global Ignore database, as the message tells the
            ' user.
            If Not System.IO.File.Exists(defaultKeyFilePath) Then
                DiscreetBox("Unable to find default keyfile to open Global Ignore database. Global Ignore database will not be utilized for this operation.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Default Keyfile not found.")
                Return Nothing
            Else
                entropy_path = defaultKeyFilePath
            End If
        Else
            entropy_path = Nothing
        End If

        Try

            cnnFP = New SQLiteConnection("Data Source=" & path)
            ' The password is the uppercase hex SHA-1 of the keyfile contents. With no keyfile
            ' GenerateDBPassword returns Nothing, and with an unreadable keyfile it returns an
            ' empty string.
            cnnFP.SetPassword(GenerateDBPassword(entropy_path))
            cnnFP.Open()
            ' This FP table has the same layout createstate gives each state file, so IsFPHash,
            ' GetFPHash and GetFPDateAdded run unchanged against either connection.
            If bNewDB Then
                Dim q As System.Data.SQLite.SQLiteCommand = cnnFP.CreateCommand
                q.CommandText = "CREATE TABLE FP ([type] uint32, [dateadded] TEXT, [path] TEXT UNIQUE, [glob] TEXT, [SHA1] TEXT)"
                q.ExecuteNonQuery()
            End If
            Debug.Print("everything okie in createFPhandle...")

            Return cnnFP
        Catch ex As Exception
            Debug.WriteLine("FP DB create SQL: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to create FP DB: " & path)
                wLogDebug("Exception: " & ex.ToString)
            End If
            cnnFP.Close()
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Creates a new state file at path with all its tables on the module connection cnn, then
    ''' returns cnn. It returns Nothing when no key is chosen, when the unencrypted override is
    ''' refused, or when any step throws. The key comes from askUserEncryptionKey with EncryptScans
    ''' unless overrideNoPW is set; in that case the user must confirm, and entropy becomes Nothing.
    ''' The tables start empty, and SetConfig fills config, hostinfo, the skip lists, pattern and
    ''' state afterwards.
    ''' </summary>
    Public Function createstate(ByVal path As String, ByVal passpath As String) As SQLiteConnection


        If Not overrideNoPW Then
            entropy = askUserEncryptionKey(EncryptScans, CryptoAction.Encrypt, "")
            If String.IsNullOrEmpty(entropy) Or entropy = "" Then
                sDebugPrint("createstate: no valid entropy key chosen or found")
                Return Nothing
            End If
        Else
            If (DiscreetBox("WARNING: Command-Line Override set to UNENCRYPTED DATABASE!\n This is NOT SAFE to do as a default action.\n Confirm?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "CONFIRM UNENCRYPTED DB") = MsgBoxResult.Yes) Then
                entropy = Nothing
            Else
                sDebugPrint("createstate: user rejected UNENCRYPTED DB CLA override")
                Return Nothing
            End If
        End If
        Debug.WriteLine("ready to create SQLite DB")
        Debug.WriteLine("Entropy: " & If(String.IsNullOrEmpty(entropy), "(none)", "(set)"))
        Debug.Print("path = " & path & " || passpath = " & passpath)
        ' Page size only takes effect when a database is first created, so it is set on this new
        ' file's connection string. SQLCipher keeps an encrypted file in its own cipher page size,
        ' and one created with another page size cannot be read once closed, so only an
        ' unencrypted file gets it.
        Dim connectString As String = "Data Source=" & path & ";"
        If String.IsNullOrEmpty(entropy) Then connectString = connectString & " Page Size=" & special_PageSize & ";"
        ' Synchronous=Off is added only when special_PragmaSycOff is set. SQLite then stops
        ' waiting for writes to reach the disk, which speeds up inserts at the cost of durability
        ' if power is lost.
        If special_PragmaSycOff Then connectString = connectString & " Synchronous=Off;"


        Try

            cnn = New SQLiteConnection(connectString)
            ' SetPassword must come before Open. With entropy Nothing the file is created unkeyed,
            ' which matches the page size choice above.
            cnn.SetPassword(entropy)
            cnn.Open()
            Debug.WriteLine("HERE create state: " & cnn.ToString)
            ' One command object is reused for every CREATE TABLE. Each ExecuteNonQuery runs the
            ' CommandText assigned just before it, so every assignment must stay paired with its
            ' own execute.
            Dim q As System.Data.SQLite.SQLiteCommand = cnn.CreateCommand
            sDebugPrint("createstate -> creating table CONFIG")

            ' GetConfig reads these columns by position in its own SELECT list, and SetConfig
            ' names them in its INSERT. A new column must therefore be added to both of those
            ' lists as well as here.
            q.CommandText = "CREATE TABLE config ([LogAttributes] uint32, [DiskModeOptions] uint32, [DriveMatchType] uint32, [LogOptions] uint32, [RegexOptions] uint32, [RunOptions] uint32, [ssnxmlpath] TEXT, [StartDir] TEXT, [LogHost] TEXT, [Facility] TEXT, [SSNLO] uint32, [SSNHI] uint32, [confighash] TEXT, [DATELO] TEXT, [DATEHI] TEXT, [DATEMATCH] uint32, [FILELO] int32, [FILEHI] int32, [WListComp] uint32, [SyslogOnLoss] uint32, [SyslogInterval] int32, [SyslogMaxTries] int32, [SyslogOnFail] uint32, [UReportNotices] uint32 NOT NULL DEFAULT 0, [UReportHash] uint32 NOT NULL DEFAULT 0, [UReportHeartInt] int32 NOT NULL DEFAULT 0) "
            q.ExecuteNonQuery()
            sDebugPrint("createstate -> creating table HOSTINFO")

            q.CommandText = "CREATE TABLE hostinfo ([hostname] TEXT, [commandline] TEXT, [username] TEXT)"

            q.ExecuteNonQuery()
            sDebugPrint("createstate -> creating table SKIPPATHS")

            q.CommandText = "CREATE TABLE skippaths ([path] TEXT, [glob] TEXT)"
            q.ExecuteNonQuery()
            sDebugPrint("createstate -> creating table SKIPEXTS")

            ' The UNIQUE ext column is what lets SetConfig use INSERT OR IGNORE to drop duplicate
            ' extensions; keepexts below works the same way.
            q.CommandText = "CREATE TABLE skipexts ([ext] TEXT UNIQUE)"
            q.ExecuteNonQuery()

            sDebugPrint("createstate -> creating table KEEPEXTS")

            q.CommandText = "CREATE TABLE keepexts ([ext] TEXT UNIQUE)"
            q.ExecuteNonQuery()

            sDebugPrint("createstate -> creating table PATTERN")

            ' patternName is the primary key, so two patterns with the same name cannot both be
            ' stored. GetPatternIDByName and getPatternNameFromID map between a name and the
            ' table's separate rowid, which hitMatches.pattern_row_id holds.
            q.CommandText = "CREATE TABLE pattern ([patternName] TEXT PRIMARY KEY, [custom] uint32 NOT NULL DEFAULT 0, [description] TEXT NOT NULL DEFAULT '' , [regex] TEXT, [validator] uint32, [validatorextra] uint32, [ReqWordBreaks] uint32 NOT NULL DEFAULT 0, [hitcountmin] int, [hitcountmax] int, [hitcountmaxgreedy] uint32, [densitysamplesize] int, [densityhitmin] int, [densitygreedy] uint32, [useBloom] uint32 NOT NULL DEFAULT 0, [BloomOptions_FileName] TEXT, [BloomOptions_NoPunc] uint32 NOT NULL DEFAULT 0, [BloomOptions_noWS] uint32 Not NULL DEFAULT 0, [BloomOptions_allLC] uint32 Not NULL DEFAULT 0, [BloomOptions_SubGrpExp] TEXT, [patternEnabled] uint32 NOT NULL DEFAULT 0)"

            q.ExecuteNonQuery()

            sDebugPrint("createstate -> creating table STATE")

            q.CommandText = "CREATE TABLE state ([lastscan] TEXT, [scanstate] uint32 Not NULL DEFAULT 0, [endscan] TEXT, [scanStarted] TEXT Not NULL DEFAULT '', [scanFinished] TEXT NOT NULL DEFAULT '', [scanTotal] TEXT NOT NULL DEFAULT '', [scanProcess] TEXT NOT NULL DEFAULT '', [indStarted] TEXT NOT NULL DEFAULT '', [indEnded] TEXT NOT NULL DEFAULT '')"
            q.ExecuteNonQuery()
            sDebugPrint("createstate -> creating table FILES")

            ' path is UNIQUE, and AddIncrementals relies on that. Its INSERT OR REPLACE by path
            ' deletes the old row and adds a new one with a new rowid and column defaults: scanned
            ' 0, hitcount 0, ftype 0 and an empty SHA1.
            q.CommandText = "CREATE TABLE files ([path] TEXT UNIQUE, [ext] TEXT, [scanned] uint32 NOT NULL DEFAULT 0, [hit] uint32 NOT NULL DEFAULT 0, [hitcount] uint32 NOT NULL DEFAULT 0, [mtime] TEXT, [atime] TEXT, [ctime] TEXT, [scanlength] TEXT, [ftype] uint32 NOT NULL DEFAULT 0, [SHA1] TEXT NOT NULL DEFAULT '',[fsize] int64 NOT NULL DEFAULT 0)"
            q.ExecuteNonQuery()
            sDebugPrint("createstate -> creating table HITS")

            ' hits has no key besides its rowid. hitMatches.hit_row_id, SetFileHit's return value
            ' and the ids passed to Huh and getHitMatches all refer to that rowid.
            q.CommandText = "CREATE TABLE hits ([path] TEXT, [type] TEXT, [hitstring] TEXT, [hittype] uint32, [matchtype] uint32, [observed] TEXT, [cue] TEXT, [tooltip] TEXT, [hithash] TEXT, [context] TEXT, [custommatch] TEXT NOT NULL DEFAULT '')"

            q.ExecuteNonQuery()
            sDebugPrint("createstate -> creating table FP")

            ' Scan-local FP table, with the same layout as the Global Ignore table built in
            ' createFPhandle. Because path is UNIQUE, a path holds only one entry, whether false
            ' positive or must-keep.
            q.CommandText = "CREATE TABLE FP ([type] uint32, [dateadded] TEXT, [path] TEXT UNIQUE, [glob] TEXT, [SHA1] TEXT)"
            q.ExecuteNonQuery()
            sDebugPrint("createstate -> creating table COMMENTS")

            ' date is the primary key. SetComment's INSERT OR IGNORE therefore drops a second
            ' comment whose DateTime.Now.ToString text is the same as an earlier one.
            q.CommandText = "CREATE TABLE comments ([comment] TEXT, [date] TEXT PRIMARY KEY)"
            q.ExecuteNonQuery()

            sDebugPrint("createstate -> creating table NOTICES")

            q.CommandText = "CREATE TABLE notices ([filename] TEXT, [tdstamp] TEXT, [notice] TEXT)"
            q.ExecuteNonQuery()

            sDebugPrint("createstate -> creating table HITMATCHES")

            ' hit_row_id, fileID and pattern_row_id hold rowids of hits, files and pattern. A
            ' column that was never given a value keeps its default of -1 or 0.
            q.CommandText = "CREATE TABLE hitMatches ([hit_row_id] int64 NOT NULL DEFAULT -1, [matchtype] uint32 NOT NULL DEFAULT 0, [regexName] TEXT NOT NULL DEFAULT '', [fileID] uint32 NOT NULL DEFAULT 0, [pattern_row_id] int64 NOT NULL DEFAULT -1)"
            q.ExecuteNonQuery()

            sDebugPrint("createstate -> creating table FOO")

            ' Timing strings for the run. SetScanStartTime inserts the row, and the other timing
            ' setters update every foo row because they use no WHERE clause.
            q.CommandText = "CREATE TABLE foo ([scanStarted] TEXT NOT NULL DEFAULT '', [scanFinished] TEXT NOT NULL DEFAULT '', [scanTotal] TEXT NOT NULL DEFAULT '', [scanProcess] TEXT NOT NULL DEFAULT '', [fileListingTotal] TEXT NOT NULL DEFAULT '', [fileProcessTotal] TEXT NOT NULL DEFAULT '', [indTotal] TEXT NOT NULL DEFAULT '', [indStarted] TEXT NOT NULL DEFAULT '', [indEnded] TEXT NOT NULL DEFAULT '')"
            q.ExecuteNonQuery()

            q.Dispose()

            Return cnn


        Catch ex As Exception
            ' On any failure the partly built connection is closed and Nothing is returned.
            ' NewState ends the program when it receives Nothing from this path.
            sDebugPrint("createstate -> Faled to create new DB -> Exception: " & ex.ToString)
            Try
                cnn.Close()
            Catch ex2 As Exception
                sDebugPrint("createstate -> Failed to create new DB -> Failed to close and dispose connection.")
            End Try
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Removes the entry for path with the given type from both the Global Ignore database (cnnFP)
    ''' and the open state (cnn). Each delete has its own Try, so a missing or closed connection on
    ''' one side does not stop the other. The type is stored as its integer value through
    ''' GetHashCode, which for an enum gives the underlying value.
    ''' </summary>
    Public Sub DeleteFPEntry(ByVal path As String, ByVal type As HitType)
        ' Generic entry to delete either must-keep flags (type set to True) or 
        ' false positives (type set false)

        Try
            Dim q As SQLiteCommand = cnnFP.CreateCommand
            q.CommandText = "DELETE from FP where path=@PATH and type=@TYPE"
            ' AddMustKeep and AddFP store the lowercased path, and this comparison is exact. Only
            ' a path passed in the stored case removes their rows.
            q.Parameters.AddWithValue("PATH", path)
            q.Parameters.AddWithValue("TYPE", type.GetHashCode)
            q.ExecuteNonQuery()
            q.Dispose()
        Catch ex As Exception
            Debug.WriteLine("Error removing false positive: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Error removing FP/MK entry of type: " & type.GetHashCode.ToString)
                wLogDebug("Exception: " & ex.ToString)
            End If
        End Try

        Try
            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "DELETE from FP where path=@PATH and type=@TYPE"
            q.Parameters.AddWithValue("PATH", path)
            q.Parameters.AddWithValue("TYPE", type.GetHashCode)
            q.ExecuteNonQuery()
            q.Dispose()
        Catch ex As Exception
            Debug.WriteLine("Error removing false positive: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Error removing FP/MK entry of type: " & type.GetHashCode.ToString)
                wLogDebug("Exception: " & ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Records path as a must-keep entry, lowercased, in the Global Ignore database only, with the
    ''' current time and the given hash. Because FP.path is UNIQUE, INSERT OR IGNORE leaves an
    ''' existing row for the same path as it was, even one of the false-positive type. Errors are
    ''' logged and swallowed.
    ''' </summary>
    Public Sub AddMustKeep(ByVal path As String, ByVal glob As String, ByVal md5hex As String)
        Try
            Debug.Print("in ADDMUSTKEEP")

            Dim q As SQLiteCommand = cnnFP.CreateCommand
            q.CommandText = "INSERT or IGNORE into FP (type,dateadded,path,glob,SHA1) values (@TYPE,@DATE,@PATH,@GLOB,@HASH)"
            q.Parameters.AddWithValue("TYPE", HitType.mustkeep.GetHashCode)
            q.Parameters.AddWithValue("DATE", Now)
            q.Parameters.AddWithValue("PATH", path.ToLower)
            q.Parameters.AddWithValue("GLOB", glob)
            q.Parameters.AddWithValue("HASH", md5hex)
            Debug.Print("in ADDMUSTKEEP -> before ExecuteNonQuery")
            q.ExecuteNonQuery()
            Debug.Print("in ADDMUSTKEEP -> after ExecuteNonQuery")
            Debug.Print("in ADDMUSTKEEP -> before Dispose")
            q.Dispose()
            Debug.Print("in ADDMUSTKEEP -> after Dispose")
        Catch ex As Exception
            Debug.WriteLine("AddMustKeep exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to record must-keep: " & path)
                wLogDebug("Exception: " & ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds path, lowercased, to the Global Ignore database as a false positive. It returns False
    ''' only if the insert throws. A non-empty d_Date is stored as given, while an empty one stamps
    ''' the current time as text. A path that already has a row of either type is left unchanged,
    ''' and the call still returns True.
    ''' </summary>
    Public Function AddGlobalFP(ByVal path As String, ByVal glob As String, ByVal md5hex As String, Optional ByVal d_Date As String = "") As Boolean
        Debug.WriteLine("Adding false positive: " & path)
        Dim OP As Boolean = True
        Dim d_date_str As String
        If d_Date = "" Then
            d_date_str = DateTime.Now.ToString
        Else
            d_date_str = d_Date
        End If

        Try


            Dim q As SQLiteCommand = cnnFP.CreateCommand
            q.CommandText = "INSERT or IGNORE into FP (type,dateadded,path,glob,SHA1) values (@TYPE,@DATE,@PATH,@GLOB,@HASH)"
            q.Parameters.AddWithValue("TYPE", HitType.FP.GetHashCode)
            q.Parameters.AddWithValue("DATE", d_date_str)
            q.Parameters.AddWithValue("PATH", path.ToLower)
            q.Parameters.AddWithValue("GLOB", glob)
            q.Parameters.AddWithValue("HASH", md5hex)
            q.ExecuteNonQuery()
            q.Dispose()


        Catch ex As Exception
            Debug.WriteLine("AddGlobalFP exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to record false positive: " & path)
                wLogDebug("Exception: " & ex.ToString)
            End If
            OP = False
        End Try
        Return OP
    End Function
    ''' <summary>
    ''' Marks path as a false positive in the open state. First, SetFileDisposalState sets every hit
    ''' of the file and its files row to the FP type; then an FP row is added to the state's own
    ''' table. The result is True only when both steps succeed, and a path already in FP still
    ''' counts as success because of INSERT OR IGNORE.
    ''' </summary>
    Public Function AddFP(ByVal path As String, ByVal glob As String, ByVal md5hex As String) As Boolean
        Debug.WriteLine("Adding false positive: " & path)
        Dim OP As Boolean = False
        Dim d As String = DateTime.Now.ToString
        Dim changedOK As Boolean = SetFileDisposalState(path, HitType.FP)

        Dim addedOK As Boolean = False

        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "INSERT or IGNORE into FP (type,dateadded,path,glob,SHA1) values (@TYPE,@DATE,@PATH,@GLOB,@HASH)"
            q.Parameters.AddWithValue("TYPE", HitType.FP.GetHashCode)
            q.Parameters.AddWithValue("DATE", d)
            q.Parameters.AddWithValue("PATH", path.ToLower)
            q.Parameters.AddWithValue("GLOB", glob)
            q.Parameters.AddWithValue("HASH", md5hex)
            q.ExecuteNonQuery()
            q.Dispose()
            addedOK = True

        Catch ex As Exception
            Debug.WriteLine("AddFP exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to record false positive: " & path)
                wLogDebug("Exception: " & ex.ToString)
            End If
            addedOK = False
        End Try

        ' Debug output only. It checks the path against the Global Ignore database, and its result
        ' does not affect the return value.
        Debug.WriteLine("Testing false positive: " & IsFP(path, cnnFP).ToString)
        OP = changedOK And addedOK
        Return OP
    End Function
    ''' <summary>
    ''' Replaces the stored hash for path in the state's FP table. It returns True whenever the
    ''' UPDATE runs, even if no row matched. The comparison is exact against the lowercased paths
    ''' that AddFP stores.
    ''' </summary>
    Public Function UpdateFPHash(ByVal path As String, ByVal newhash As String) As Boolean
        Dim OP As Boolean = False
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE FP SET SHA1=@NEWHASH WHERE path=@PATH"
            q.Parameters.AddWithValue("NEWHASH", newhash)
            q.Parameters.AddWithValue("PATH", path)
            q.ExecuteNonQuery()
            q.Dispose()
            OP = True

        Catch ex As Exception
            Debug.WriteLine("UpdateFP exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to update false positive: " & path)
                wLogDebug("Exception: " & ex.ToString)
            End If
            OP = False
        End Try
        Return OP
    End Function
    ''' <summary>
    ''' Reverses AddFP for the open state: the hits and files row go back to the cleared type, and
    ''' the FP row for the path is deleted whatever its type. The result is True only when both
    ''' steps succeed.
    ''' </summary>
    Public Function RemoveFP(ByVal path As String, ByVal glob As String, ByVal md5hex As String) As Boolean
        Debug.WriteLine("Removing false positive: " & path)
        Dim OP As Boolean = False
        Dim d As String = DateTime.Now.ToString
        Dim changedOK As Boolean = SetFileDisposalState(path, HitType.cleared)

        Dim removedOK As Boolean = False

        Try
            Dim q As SQLiteCommand = cnn.CreateCommand
            ' lower(path) on the stored side and ToLower on the argument make this match ignore
            ' case, so rows stored with any capitalisation are removed.
            q.CommandText = "DELETE FROM FP WHERE lower(path) = @PATH"
            q.Parameters.AddWithValue("PATH", path.ToLower)
            q.ExecuteNonQuery()
            q.Dispose()
            removedOK = True


        Catch ex As Exception
            Debug.WriteLine("RemoveFP exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to remove false positive: " & path)
                wLogDebug("Exception: " & ex.ToString)
            End If
            removedOK = False
        End Try
        OP = changedOK And removedOK
        Return OP
    End Function

    Public Function GetScannedFiles() As Long
        Dim rv As Long = 0

        ' Let's verify we've got the correct statefile open:
        Debug.Print("GETSCANNEDFILES() / GetStateInUse: " & GetStateInUse.ToString)

        ' Called for its side effect of refreshing StateFileName from cnn before counting. The
        ' count covers files rows with scanned=1, and any failure leaves the result at 0.
        Try
            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT COUNT(path) from files where scanned=1"
            rv = CType(q.ExecuteScalar, Long)
            sDebugPrint("SCANNED FILES: " & rv.ToString)
            q.Dispose()
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get count of unscanned files: " & ex.ToString)
            Debug.Print("GETSCANNEDFILES(): Failed to get count of scanned files: " & ex.ToString)
        End Try

        Return rv
    End Function
    ''' <summary>
    ''' Counterpart of GetScannedFiles for rows still at scanned=0, the default a files row gets
    ''' when AddIncrementals writes it.
    ''' </summary>
    Public Function GetUnscannedFiles() As Long
        Dim rv As Long = 0

        ' Let's verify we've got the correct statefile open:
        Debug.Print("GETUNSCANNEDFILES() / GetStateInUse: " & GetStateInUse.ToString)


        Try
            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT COUNT(path) from files where scanned=0"
            rv = CType(q.ExecuteScalar, Long)
            Debug.WriteLine("UNSCANNED FILES: " & rv.ToString)
            q.Dispose()
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get count of unscanned files: " & ex.ToString)
            Debug.Print("GETUNSCANNEDFILES(): Failed to get count of unscanned files: " & ex.ToString)
        End Try
        Return rv
    End Function
    ''' <summary>
    ''' Loads a saved scan. It closes any open cnn, opens SQLitePath through openstate, and reloads
    ''' the program's globals from it: the unscanned count, last scan date, config flags and limits,
    ''' skip paths and extensions, keep extensions and search patterns. Each pattern's DB_ROW_ID is
    ''' then set from this file's pattern table. It returns the open connection, or Nothing if
    ''' openstate failed, and it ends the program if the connection it got is not Open.
    ''' </summary>
    Public Function GetConfig(ByVal SQLitePath As String, ByVal passpath As String, Optional ByRef samehost As Boolean = False) As SQLiteConnection
        Debug.Print("GETCONFIG POINT 1")

        Try
            ' cnn.State converts to Boolean, so any nonzero ConnectionState such as Open counts as
            ' True. Errors, including cnn being Nothing, are ignored.
            If cnn.State Then
                Debug.WriteLine("Closing existing SQLiteconnection")
                cnn.Close()
            End If
        Catch ex As Exception
        End Try

        Debug.Print("GETCONFIG POINT 2")

        ' openstate does the key prompting and proves the key before returning; passpath only
        ' reaches its log lines.
        cnn = openstate(SQLitePath, passpath)

        If cnn Is Nothing Then
            Return Nothing
        End If

        Debug.Print("GETCONFIG POINT 3")

        Debug.WriteLine("Here: " & cnn.State.ToString)

        Debug.Print("GETCONFIG POINT 4")

        If cnn.State <> ConnectionState.Open Then
            MsgBox("Unable to open state database.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Environment.Exit(1)
        End If
        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT COUNT(*) from files where scanned=0"
        ' The unscanned count is read from the new connection before the config, so a resumed scan
        ' knows how many files remain.
        UnscannedFiles = q.ExecuteScalar
        Debug.WriteLine("Unscanned: " & UnscannedFiles.ToString)

        LastScanDate = GetLastScan(cnn)
        Debug.WriteLine("Last scan2: " & LastScanDate.ToString)

        ' Flags are reset first. A file with no config row then leaves them cleared instead of
        ' carrying over values from the previous scan.
        SpiderLogAttributes = LogMask.cleared
        SpiderDiskModeOptions = DiskModeOptions.cleared  ' Default Options
        SpiderDriveMatchType = DriveType.cleared ' Default Options - same as above.
        SpiderLogOptions = LogOptions.cleared    ' Default
        SpiderRunOptions = RunOptions.cleared ' This SHOULD match an option yes/no ...


        q.CommandText = "SELECT LogAttributes,DiskModeOptions,DriveMatchType,LogOptions,RegexOptions,RunOptions,ssnxmlpath,StartDir,LogHost,Facility, SSNLO, SSNHI, confighash,DATELO, DATEHI, DATEMATCH, FILELO, FILEHI, WListComp,SyslogOnLoss, SyslogInterval, SyslogMaxTries, SyslogOnFail,UReportNotices, UReportHash, UReportHeartInt  FROM config "
        ' SingleRow stops the reader after the first config row, even if a file holds more than
        ' one.
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SingleRow)
        While sqlr.Read
            Debug.WriteLine("Reloading Old Config")
            ' Indexes follow the SELECT list above, from 0 for LogAttributes to 25 for
            ' UReportHeartInt. Positions 4 (RegexOptions) and 12 (confighash) are not copied into
            ' globals here.
            SpiderLogAttributes = sqlr(0)
            SpiderDiskModeOptions = sqlr(1)
            SpiderDriveMatchType = sqlr(2)
            SpiderLogOptions = sqlr(3)
            SpiderRunOptions = sqlr(5)
            SSN_XML_PATH = sqlr(6)
            StartDir = sqlr(7)
            Loghost = sqlr(8)
            Facility = sqlr(9)
            SSNAreaLo = sqlr(10)
            SSNAreaHi = sqlr(11)
            ' DATELO and DATEHI were written by SetConfig from Match_Time.GetDateLo and GetDateHi.
            ' Match_Time.Add receives them back together with the match kind stored in DATEMATCH.
            Dim dlo As DateTime = CType(sqlr(13), DateTime)
            Dim dhi As DateTime = CType(sqlr(14), DateTime)
            Dim dt_match As DateMatch = CType(sqlr(15), Integer)
            Match_Time.Add(dlo, dhi, dt_match)

            SkipFileSizeMin = CType(sqlr(16), Long)
            SkipFileSizeMax = CType(sqlr(17), Long)


            GlobalIgnoreCompareBy = CType(sqlr(18), WhiteListCompare)


            onSyslogSignalLoss = CType(CType(sqlr(19), Integer), onSignalLoss)
            syslogSignalLossCheckInterval = CType(sqlr(20), Long)
            maxSyslogPings = CType(sqlr(21), Integer)
            onSyslogSignalFail = CType(CType(sqlr(22), Integer), onSignalLoss)

            ' SetConfig stores these from Booleans. CType turns any nonzero value back into True.
            SpiderReportNotices = CType(sqlr(23), Boolean)
            SpiderReportHashes = CType(sqlr(24), Boolean)
            SpiderRemoteLogHeartbeatInterval = CType(sqlr(25), Long)
            sDebugPrint("GetConfig -> REMOTE LOG HEARTBEAT INTERVAL = " & SpiderRemoteLogHeartbeatInterval)
            ' The heartbeat is on only for a positive interval. For example, 300 turns it on,
            ' while 0 or a negative value turns it off.
            SpiderRemoteLogHeartbeat = SpiderRemoteLogHeartbeatInterval > 0
        End While

        sqlr.Close()

        Debug.Print("GETCONFIG POINT 5")

        ' The in-memory lists are emptied only after the config row is read, and then refilled
        ' from this file's tables. RE_Custom_Start is emptied as well.
        SkipPaths.Clear()
        SkipPaths2Globs.Clear()
        SkipExts.Clear()
        KeepExts.Clear()
        RE_Custom_Start.Clear()

        Debug.Print("GETCONFIG POINT 6")

        q.CommandText = "SELECT path,glob from skippaths"
        sqlr = q.ExecuteReader

        Debug.Print("GETCONFIG POINT 7")

        While sqlr.Read
            ' skippaths has no UNIQUE column, so a repeated path is kept once. SkipPaths marks
            ' presence with "1", and SkipPaths2Globs maps the same key to its glob.
            If Not SkipPaths.ContainsKey(sqlr(0)) Then
                Debug.WriteLine("foo: " & sqlr(0).ToString)
                SkipPaths.Add(sqlr(0), "1")
                SkipPaths2Globs.Add(sqlr(0), sqlr(1))
            End If

        End While

        Debug.Print("GETCONFIG POINT 8")

        sqlr.Close()
        q.CommandText = "SELECT ext from skipexts"
        sqlr = q.ExecuteReader

        Debug.Print("GETCONFIG POINT 9")

        While sqlr.Read
            If Not SkipExts.ContainsKey(sqlr(0)) Then
                SkipExts.Add(sqlr(0), "1")
            End If
        End While

        Debug.Print("GETCONFIG POINT 10")

        sqlr.Close()
        q.CommandText = "SELECT ext from keepexts"
        sqlr = q.ExecuteReader

        Debug.Print("GETCONFIG POINT 11")

        While sqlr.Read
            If Not KeepExts.ContainsKey(sqlr(0)) Then
                KeepExts.Add(sqlr(0), "1")
            End If
        End While

        sqlr.Close()


        ' The reads below index this list. For example, 0 is patternName, 1 is custom, 3 is regex
        ' and 19 is patternEnabled.
        q.CommandText = "SELECT patternName, custom, description, regex, validator, validatorextra, ReqWordBreaks, hitcountmin, hitcountmax, hitcountmaxgreedy, densitysamplesize, densityhitmin, densitygreedy, useBloom, BloomOptions_FileName, BloomOptions_NoPunc, BloomOptions_noWS, BloomOptions_allLC, BloomOptions_SubGrpExp, patternEnabled FROM pattern "

        Debug.Print("GETCONFIG POINT 12")
        sqlr = q.ExecuteReader

        While sqlr.Read
            Dim patternName As String = sqlr(0)
            Dim bCustom As Boolean = sqlr(1)
            Dim pDescription As String = sqlr(2)
            Dim bEnabled As Boolean = sqlr(19)
            Dim r_String As String = sqlr(3)
            Dim r_Validator As Integer = CType(sqlr(4), Integer)
            Dim r_ValidatorExtra As Integer = CType(sqlr(5), Integer)
            Dim b_reqWordBreaks As Boolean = CType(sqlr(6), Boolean)
            Dim pHitCountMin As Integer = CType(sqlr(7), Integer)
            Dim pHitCountMax As Integer = CType(sqlr(8), Integer)
            Dim pHitCountGreedy As Boolean = CType(sqlr(9), Boolean)
            Dim pDensitySample As Integer = CType(sqlr(10), Integer)
            Dim pDensityGreedy As Integer = CType(sqlr(12), Integer)
            Dim pUseBloom As Boolean = CType(sqlr(13), Boolean)
            Dim pBloomFilterFileName As String = CType(sqlr(14), String)
            Dim bNoPunctuation As Boolean = CType(sqlr(15), Boolean)
            Dim bNoWhiteSpace As Boolean = CType(sqlr(16), Boolean)
            Dim bAllLowercase As Boolean = CType(sqlr(17), Boolean)
            Dim pSubGroupExp As String = CType(sqlr(18), String)
            Dim bf As New BloomFilterOpt
            bf.bloomFilterFileName = pBloomFilterFileName
            bf.noPunctuation = bNoPunctuation
            bf.noWhitespace = bNoWhiteSpace
            bf.allLowercase = bAllLowercase
            bf.subGroupExp = pSubGroupExp

            Dim regexAL As New ArrayList

            ' A custom pattern is rebuilt as a single RegexEntry from the stored regex and
            ' validator values, with RegexOptions.None and a literal -1 argument. It is then
            ' wrapped in a searchPatternDesc along with the hit count, density and bloom settings.
            If bCustom = True Then
                Dim validator As Validator = CType(r_Validator, Validator)
                Dim validatorExtra As ValidatorExtras = CType(r_ValidatorExtra, ValidatorExtras)
                Dim rnew As RegexEntry = New RegexEntry(Nothing, r_String, patternName, validator, validatorExtra, System.Text.RegularExpressions.RegexOptions.None, pHitCountMin, pHitCountMax, pHitCountGreedy, pDensitySample, -1, pDensityGreedy, pUseBloom, bf)
                regexAL.Add(rnew)
                searchPatternHolder.addPattern(New searchPatternDesc(patternName, bCustom, regexAL, pHitCountMin, pHitCountMax, pHitCountGreedy, pDensitySample, pDensityGreedy, pUseBloom, bf, b_reqWordBreaks, bEnabled))


            Else
                ' A system pattern stores only its short code, and its full definition comes from
                ' SystemPatternTools. A code it does not recognise is logged and sent as a notice,
                ' and that row is skipped without failing the load.
                If SystemPatternTools.isValidSystemPatternShortCode(patternName) Then
                    Dim sysPattern As SystemPatternTools.SystemPatternDefinitions = SystemPatternTools.SystemPatternReferenceBlock(patternName)
                    searchPatternHolder.addPattern(New searchPatternDesc(sysPattern, pHitCountMin, pHitCountMax, pHitCountGreedy, pDensitySample, pDensityGreedy, pUseBloom, bf, b_reqWordBreaks, bEnabled))
                Else
                    sDebugPrint("GetConfig -> PatternName: " & patternName & " is listed as a System Pattern but contains and Invalid ShortCode. Continuing to next Search Pattern.")
                    notice_send(MessageType.system, "", "GetConfig -> PatternName: " & patternName & " is listed as a System Pattern but contains and Invalid ShortCode. Continuing to next Search Pattern.", False, Nothing)
                End If

            End If

        End While

        Debug.Print("GETCONFIG POINT 13")

        sqlr.Close()
        ' Each pattern in searchPatternHolder gets its rowid from this file, which
        ' hitMatches.pattern_row_id refers to. A name with no row gets 0 from the null scalar, and
        ' a failed lookup gets -2.
        For Each p As searchPatternDesc In searchPatternHolder.List
            p.DB_ROW_ID = GetPatternIDByName(p.patternName)
        Next
        q.Dispose()

        Debug.WriteLine("Good to go.")
        Return cnn

    End Function
    ''' <summary>
    ''' Writes the current run's settings into a newly created state: one config row, one hostinfo
    ''' row, the skip paths, the skip and keep extensions, every pattern in searchPatternHolder, and
    ''' a state row stamped with the current time. It then sets SpiderScanState to First. Each
    ''' pattern's DB_ROW_ID becomes the rowid it received. Nothing is caught, so a failed insert
    ''' propagates with the earlier rows already written.
    ''' </summary>
    Public Function SetConfig(ByRef cnn As SQLiteConnection) As Boolean
        Dim q As SQLiteCommand = cnn.CreateCommand
        ' The ? placeholders are filled in the order the parameters are added, so the AddWithValue
        ' calls below must stay in the column order of this list.
        q.CommandText = "INSERT INTO config (LogAttributes,DiskModeOptions,DriveMatchType,LogOptions,RegexOptions,RunOptions,ssnxmlpath,StartDir,LogHost,Facility, SSNLO, SSNHI, confighash,DATELO, DATEHI, DATEMATCH, FILELO, FILEHI, WListComp,SyslogOnLoss, SyslogInterval, SyslogMaxTries, SyslogOnFail,UReportNotices, UReportHash, UReportHeartInt) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
        q.CommandType = CommandType.Text


        ' Enum settings are stored as their integer values through GetHashCode, and GetConfig
        ' assigns the integers back to the same globals.
        q.Parameters.AddWithValue("LogAttributes", SpiderLogAttributes.GetHashCode)
        q.Parameters.AddWithValue("DiskModeOptions", SpiderDiskModeOptions.GetHashCode)
        q.Parameters.AddWithValue("DriveMatchType", SpiderDriveMatchType.GetHashCode)
        q.Parameters.AddWithValue("LogOptions", SpiderLogOptions.GetHashCode)
        ' RegexOptions is always written as 0, and GetConfig does not read it back into any
        ' global.
        q.Parameters.AddWithValue("RegexOptions", 0)
        q.Parameters.AddWithValue("RunOptions", SpiderRunOptions.GetHashCode)
        q.Parameters.AddWithValue("ssnxmlpath", SSN_XML_PATH)
        q.Parameters.AddWithValue("StartDir", StartDir)
        q.Parameters.AddWithValue("LogHost", Loghost)
        q.Parameters.AddWithValue("Facility", Facility)

        q.Parameters.AddWithValue("SSNLO", SSNAreaLo)
        q.Parameters.AddWithValue("SSNHI", SSNAreaHi)
        ' The value from GetConfigState is what GetConfigHash later reads back from this column.
        q.Parameters.AddWithValue("confighash", GetConfigState)
        q.Parameters.AddWithValue("DATELO", Match_Time.GetDateLo)
        q.Parameters.AddWithValue("DATEHI", Match_Time.GetDateHi)
        q.Parameters.AddWithValue("DATEMATCH", Match_Time.GetMatchType)
        q.Parameters.AddWithValue("FILELO", SkipFileSizeMin)
        q.Parameters.AddWithValue("FILEHI", SkipFileSizeMax)
        q.Parameters.AddWithValue("WListComp", GlobalIgnoreCompareBy)
        q.Parameters.AddWithValue("SyslogOnLoss", onSyslogSignalLoss)
        q.Parameters.AddWithValue("SyslogInterval", syslogSignalLossCheckInterval)
        q.Parameters.AddWithValue("SyslogMaxTries", maxSyslogPings)
        q.Parameters.AddWithValue("SyslogOnFail", onSyslogSignalFail)
        q.Parameters.AddWithValue("UReportNotices", SpiderReportNotices)
        q.Parameters.AddWithValue("UReportHash", SpiderReportHashes)
        q.Parameters.AddWithValue("UReportHeartInt", SpiderRemoteLogHeartbeatInterval)

        q.ExecuteNonQuery()
        q.Parameters.Clear()

        q.CommandText = "INSERT INTO hostinfo (hostname, commandline, username) VALUES (?,?,?)"

        ' Records the host, the full command line and the user of this run. GetHostName and
        ' GetUserName return the values of the last hostinfo row they read.
        q.Parameters.AddWithValue("hostname", Dns.GetHostName.ToString)
        q.Parameters.AddWithValue("commandline", Environment.CommandLine)
        q.Parameters.AddWithValue("username", Environment.UserName)
        q.ExecuteNonQuery()

        q.Parameters.Clear()
        q.CommandText = "INSERT INTO skippaths (path,glob) VALUES (?,?)"
        Dim ae As System.Collections.IDictionaryEnumerator
        ' Each glob is looked up by its SkipPaths key, so both dictionaries need the same keys.
        ' GetConfig fills them together for that reason.
        If SkipPaths.Count > 0 Then
            ae = SkipPaths.GetEnumerator
            While ae.MoveNext
                q.Parameters.Clear()
                q.Parameters.AddWithValue("path", ae.Key.ToString)
                q.Parameters.AddWithValue("glob", SkipPaths2Globs(ae.Key))

                q.ExecuteNonQuery()
            End While
        End If

        Dim sae As System.Collections.IDictionaryEnumerator = SkipExts.GetEnumerator
        While sae.MoveNext
            sDebugPrint("Adding skipext to DB: " & sae.Key.ToString)
            q.Parameters.Clear()
            ' INSERT OR IGNORE together with the UNIQUE ext column skips any extension the table
            ' already holds.
            q.CommandText = "INSERT Or IGNORE INTO skipexts (ext) VALUES (@EXT)"
            q.Parameters.AddWithValue("EXT", sae.Key)
            q.ExecuteNonQuery()
        End While

        Dim kae As System.Collections.IDictionaryEnumerator = KeepExts.GetEnumerator
        While kae.MoveNext
            sDebugPrint("Adding keepext to DB: " & kae.Key.ToString)
            q.Parameters.Clear()
            q.CommandText = "INSERT OR IGNORE INTO keepexts (ext) VALUES (@EXT)"
            q.Parameters.AddWithValue("EXT", kae.Key)
            q.ExecuteNonQuery()
        End While

        Debug.Print("SetConfig -> About to add to searchPatterns to DB")

        For Each p As searchPatternDesc In searchPatternHolder.List
            ' From here on, named @ parameters are used. Each pattern's rowid is fetched with a
            ' new command right after its insert.
            q.CommandText = "INSERT INTO pattern (patternName, custom, description, regex, validator, validatorextra, ReqWordBreaks, hitcountmin, hitcountmax, hitcountmaxgreedy, densitysamplesize, densitygreedy, useBloom, BloomOptions_FileName, BloomOptions_NoPunc, BloomOptions_noWS, BloomOptions_allLC, BloomOptions_SubGrpExp, patternEnabled) VALUES (@NAME, @CUSTOM, @DESC, @REGEX, @VAL, @VALEX, @REQWB, @HITMIN, @HITMAX, @HITGREEDY, @DENSSAMP, @DENSGREEDY, @USEBLOOM, @BLOOM_FN, @BLOOM_PUNC, @BLOOM_WS, @BLOOM_LC, @BLOOM_SGX, @ENABLED)"
            q.Parameters.AddWithValue("NAME", p.patternName)
            q.Parameters.AddWithValue("CUSTOM", p.customPattern)

            ' A missing description is stored as an empty string because the column is NOT NULL.
            Dim descString As String
            If String.IsNullOrEmpty(p.patternDesc) Then
                descString = ""
            Else
                descString = p.patternDesc
            End If

            q.Parameters.AddWithValue("DESC", descString)
            Dim getID As Long

            ' Only custom patterns store their regex and validators, taken from the first
            ' RegexEntry in regexList. System patterns store the text SYSTEM and zeros, and
            ' GetConfig rebuilds them from their short code.
            If p.customPattern Then
                Dim re_first As RegexEntry = CType(p.regexList(0), RegexEntry)
                Dim validator As Validator = re_first.RegValidator
                Dim validatorExtra As ValidatorExtras = re_first.RegValidatorExtra

                q.Parameters.AddWithValue("REGEX", re_first.RegString)
                ' Validators are written as the text of their integer values, which GetConfig
                ' converts back with CType to Integer.
                q.Parameters.AddWithValue("VAL", validator.GetHashCode.ToString)
                q.Parameters.AddWithValue("VALEX", validatorExtra.GetHashCode.ToString)
            Else
                q.Parameters.AddWithValue("REGEX", "SYSTEM")
                q.Parameters.AddWithValue("VAL", "0")
                q.Parameters.AddWithValue("VALEX", "0")
            End If

            q.Parameters.AddWithValue("REQWB", p.reqWordBreaks)
            q.Parameters.AddWithValue("HITMIN", p.minHitNum)
            q.Parameters.AddWithValue("HITMAX", p.maxHitNum)
            q.Parameters.AddWithValue("HITGREEDY", p.greedyMax)
            q.Parameters.AddWithValue("DENSSAMP", p.densitySample)
            q.Parameters.AddWithValue("DENSGREEDY", p.greedyDensity)
            q.Parameters.AddWithValue("USEBLOOM", p.useBloomFilter)
            q.Parameters.AddWithValue("BLOOM_FN", p.bloomFilterOpts.bloomFilterFileName)
            q.Parameters.AddWithValue("BLOOM_PUNC", p.bloomFilterOpts.noPunctuation)
            q.Parameters.AddWithValue("BLOOM_WS", p.bloomFilterOpts.noWhitespace)
            q.Parameters.AddWithValue("BLOOM_LC", p.bloomFilterOpts.allLowercase)
            q.Parameters.AddWithValue("BLOOM_SGX", p.bloomFilterOpts.subGroupExp)
            q.Parameters.AddWithValue("ENABLED", p.patternEnabled)
            q.ExecuteNonQuery()
            q.Dispose()

            ' last_insert_rowid must be read on the same connection right after the insert, before
            ' any other insert, to give this pattern's rowid.
            q = cnn.CreateCommand
            q.CommandText = "SELECT last_insert_rowid()"
            getID = -2
            getID = CType(q.ExecuteScalar, Long)

            p.DB_ROW_ID = getID


        Next

        Debug.Print("BLAH BLA")

        q.Parameters.Clear()
        ' The state row carries the run's start time as text. GetLastScan parses it back, and
        ' SetSpiderEnd finds the row by matching that text.
        q.CommandText = "INSERT INTO state (lastscan) VALUES (@LASTSCAN)"
        q.Parameters.AddWithValue("LASTSCAN", DateTime.Now.ToString)
        q.ExecuteNonQuery()

        Debug.Print("BLOH BOH")

        ' Marks this run as a first scan of the new state.
        SpiderScanState = ScanState.First
        Debug.WriteLine("Scan state set")


        q.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Returns the raw 20-byte SHA-1 of the file at path, or Nothing if it cannot be read.
    ''' GenerateDBPassword hashes a file the same way but returns hex text.
    ''' </summary>
    Public Function getpass(ByVal path As String) As Byte()
        Dim SHA1 As New SHA1CryptoServiceProvider
        Dim fStream As FileStream
        Try
            fStream = New FileStream(path, FileMode.Open, FileAccess.Read)
            SHA1.ComputeHash(fStream)
            fStream.Close()
            Return SHA1.Hash
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get SHA1 of password file: " & ex.ToString)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds the full path of a new state file from the host name and the current local time at
    ''' the chosen resolution. If a state path was passed on the command line, that path is returned
    ''' as given. For example, minute resolution on host PC1 in month 3, day 7 at 09:05 gives the
    ''' state folder, then spider-PC1-, the year, 0307-0905 and .ss3.
    ''' </summary>
    Public Function GenerateStateFilename(ByVal res As StateResolution) As String

        If MyArgs.GetPassedStateFile And Not String.IsNullOrEmpty(MyArgs.GetStatePath) Then
            If MyArgs(ArgOpts.debug) Then wLogDebug("Parameter Passed State file name: " & MyArgs.GetStatePath)
            Debug.Print("Parameter Passed State file name: " & MyArgs.GetStatePath)
            Return MyArgs.GetStatePath
        End If


        Dim sb As New StringBuilder
        Dim time As String = ""
        Dim statefilename As String = ""
        Dim stateDir As String = GenerateStatePathName()
        Dim n As DateTime = DateTime.Now

        ' Every resolution starts with the year. Each case below repeats the fields of the coarser
        ' ones before adding its own.
        sb.Append(n.Year.ToString)
        Select Case res


            Case StateResolution.month
                ' Values under 10 get a leading zero, so month 3 becomes 03. Each field is then
                ' two digits wide, and names of the same resolution sort in time order.
                If n.Month < 10 Then
                    time = "0" & n.Month.ToString
                Else
                    time = n.Month.ToString
                End If
                sb.Append(time)
            Case StateResolution.day
                If n.Month < 10 Then
                    time = "0" & n.Month.ToString
                Else
                    time = n.Month.ToString
                End If
                sb.Append(time)
                If n.Day < 10 Then
                    time = "0" & n.Day.ToString
                Else
                    time = n.Day.ToString
                End If
                sb.Append(time)
            Case StateResolution.hour
                If n.Month < 10 Then
                    time = "0" & n.Month.ToString
                Else
                    time = n.Month.ToString
                End If
                sb.Append(time)
                If n.Day < 10 Then
                    time = "0" & n.Day.ToString
                Else
                    time = n.Day.ToString
                End If
                ' From hour resolution down, a hyphen separates the date part from the time part.
                ' For example, day 7 at 9 o'clock gives 07-09 after the year and month.
                sb.Append(time & "-")
                If n.Hour < 10 Then
                    time = "0" & n.Hour.ToString
                Else
                    time = n.Hour.ToString
                End If
                sb.Append(time)
            Case StateResolution.minute
                If n.Month < 10 Then
                    time = "0" & n.Month.ToString
                Else
                    time = n.Month.ToString
                End If
                sb.Append(time)
                If n.Day < 10 Then
                    time = "0" & n.Day.ToString
                Else
                    time = n.Day.ToString
                End If
                sb.Append(time & "-")
                If n.Hour < 10 Then
                    time = "0" & n.Hour.ToString
                Else
                    time = n.Hour.ToString
                End If
                sb.Append(time)
                If n.Minute < 10 Then
                    time = "0" & n.Minute.ToString
                Else
                    time = n.Minute.ToString
                End If
                sb.Append(time)
            Case StateResolution.second
                If n.Month < 10 Then
                    time = "0" & n.Month.ToString
                Else
                    time = n.Month.ToString
                End If
                sb.Append(time)
                If n.Day < 10 Then
                    time = "0" & n.Day.ToString
                Else
                    time = n.Day.ToString
                End If
                sb.Append(time & "-")
                If n.Hour < 10 Then
                    time = "0" & n.Hour.ToString
                Else
                    time = n.Hour.ToString
                End If
                sb.Append(time)
                If n.Minute < 10 Then
                    time = "0" & n.Minute.ToString
                Else
                    time = n.Minute.ToString
                End If
                sb.Append(time)

                If n.Second < 10 Then
                    time = "0" & n.Second.ToString
                Else
                    time = n.Second.ToString
                End If
                sb.Append(time)
            Case Else
                ' Any other StateResolution value returns Nothing before the path is built.
                Return Nothing
        End Select

        sb.Append(".ss3")

        ' The host name from Dns.GetHostName sits between the spider- prefix and the time stamp,
        ' so files from different machines get different names in the same folder.
        statefilename = stateDir & "\" & "spider-" & Dns.GetHostName.ToString & "-" & sb.ToString
        If MyArgs(ArgOpts.debug) Then wLogDebug("State file name: " & statefilename)
        Return statefilename
    End Function
    ''' <summary>
    ''' Writes 2048 bytes from the cryptographic random generator to pPath and returns True, or
    ''' False on any error. File.OpenWrite does not truncate, so an existing longer file keeps its
    ''' bytes beyond the first 2048.
    ''' </summary>
    Public Function GenerateEntropyFile(ByVal pPath As String) As Boolean
        Try
            Dim statefile As System.IO.FileStream = File.OpenWrite(pPath)
            Dim nextByte As Byte
            Dim rng As New RNGCryptoServiceProvider
            Dim oneByte(0) As Byte
            For currentbyte As Int32 = 1 To 2048
                rng.GetBytes(oneByte)
                nextByte = oneByte(0)
                statefile.WriteByte(nextByte)
            Next
            statefile.Close()
            Return True
        Catch ex As Exception
            Debug.Print("GenerateEntropyFile Exception: " & ex.ToString)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Chooses the state file for a new run. It makes sure the default data and State folders exist
    ''' unless a state path was passed, sets StateFileName, and then opens the file with openstate
    ''' if it exists or builds it with createstate if not. SpiderScanProvenance records which of the
    ''' two happened, and only the creation branch clears the loaded-file markers.
    ''' </summary>
    Public Function GenerateStateFile(ByVal res As StateResolution) As SQLiteConnection
        If Not MyArgs.GetPassedStateFile Then

            Dim DataDirForSpider As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & "\" & "Spider"
            Dim StateDir As String = DataDirForSpider & "\" & "State"

            If Not System.IO.Directory.Exists(DataDirForSpider) Then
                Try
                    System.IO.Directory.CreateDirectory(DataDirForSpider)
                Catch ex As Exception
                    sDebugPrint("GenerateStateFile -> Exception A: " & ex.ToString)
                    Return Nothing
                End Try
            End If

            If Not System.IO.Directory.Exists(StateDir) Then
                Try
                    System.IO.Directory.CreateDirectory(StateDir)
                Catch ex As Exception
                    sDebugPrint("GenerateStateFile -> Exception B: " & ex.ToString)
                    Return Nothing
                End Try
            End If

        End If

        Dim temppath As String = GenerateStateFilename(res)
        StateFileName = temppath
        ' A file with the generated name already exists when a passed path names an existing file,
        ' or when an earlier file with the same time stamp is still there. It is reopened and
        ' treated as user-loaded rather than overwritten.
        If System.IO.File.Exists(temppath) Then
            SpiderScanProvenance = ScanProvenance.UserLoaded
            Return openstate(temppath, Nothing)
        Else
            SpiderScanProvenance = ScanProvenance.NewlyCreated
            loadedStateFile = False
            loadedStateFileName = ""
            Return createstate(temppath, Nothing)
        End If

    End Function
    ''' <summary>
    ''' Counts the rows on con whose type is the false-positive value, leaving out must-keep rows.
    ''' Errors give 0.
    ''' </summary>
    Public Function GetFPCount(ByRef con As SQLiteConnection) As Integer
        Dim rv As Integer = 0
        Try

            Dim q As SQLiteCommand = con.CreateCommand
            q.CommandText = "SELECT count(*) from FP where type=@TYPE"
            q.Parameters.AddWithValue("TYPE", HitType.FP.GetHashCode)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
            While sqlr.Read
                rv = CInt(sqlr(0))
            End While
            sqlr.Close()
            q.Dispose()
        Catch ex As Exception
            Debug.WriteLine("Ex: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get FP count: " & ex.ToString)
        End Try
        Return rv
    End Function
    ''' <summary>
    ''' Returns the SHA-1 stored for pPath in the files table. Only when none is stored does it
    ''' compute the hash with FileSHA1 and write it back.
    ''' </summary>
    Public Function grabFileHash(ByRef pPath As String) As String
        Dim rv As String = ""
        rv = GetFileHash(pPath)
        ' An empty result means no hash yet. That is also the NOT NULL default the SHA1 column
        ' gives every new files row.
        If String.IsNullOrEmpty(rv) Or rv = "" Then
            rv = FileSHA1(pPath)
            UpdateFileHash(pPath, rv)
        End If
        Return rv
    End Function
    ''' <summary>
    ''' Stores hash on the files row whose path matches exactly. No row is added when none matches,
    ''' and errors are only logged.
    ''' </summary>
    Public Sub UpdateFileHash(ByVal pPath As String, ByVal hash As String)
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE files SET SHA1=@NEWHASH WHERE path=@PATH"
            q.Parameters.AddWithValue("NEWHASH", hash)
            q.Parameters.AddWithValue("PATH", pPath)
            q.ExecuteNonQuery()
            q.Dispose()


        Catch ex As Exception
            Debug.WriteLine("UpdateFileHash exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to update file hash: " & pPath)
                wLogDebug("Exception: " & ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Reads confighash from config and returns the value from the last row read. It returns an
    ''' empty string when there is no row or the query fails.
    ''' </summary>
    Public Function GetConfigHash() As String
        Dim tmp As String = ""
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT confighash from config"
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
            Debug.Print("GetConfigHash() -> HasRows = " & sqlr.HasRows)
            While sqlr.Read
                Debug.Print("In SQLReader.Read")
                tmp = CType(sqlr(0), String)
            End While
            sqlr.Close()
            q.Dispose()

        Catch ex As Exception
            sDebugPrint("Failed to get config hash: " & ex.ToString)
        End Try
        Return tmp
    End Function
    ''' <summary>
    ''' Looks up files.SHA1 by the lowercased path and returns the last matching value. It returns
    ''' an empty string when nothing matches or the query fails, which grabFileHash treats as no
    ''' hash yet.
    ''' </summary>
    Public Function GetFileHash(ByRef pPath As String) As String
        Dim tmp As String = ""
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT SHA1 from files where path=@PATH"
            q.Parameters.AddWithValue("PATH", pPath.ToLower)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
            Debug.Print("SQLreader.HasRows() = " & sqlr.HasRows)
            While sqlr.Read
                Debug.Print("In SQLReader.Read")
                tmp = sqlr(0)
            End While
            sqlr.Close()
            q.Dispose()

        Catch ex As Exception
            Debug.WriteLine("Ex: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get file hash: " & ex.ToString)
        End Try
        Return tmp
    End Function
    ''' <summary>
    ''' Same lookup against the FP table of con, also by lowercased path. Because FP.path is UNIQUE,
    ''' there is at most one row to read.
    ''' </summary>
    Public Function GetFPHash(ByRef con As SQLiteConnection, ByVal path As String) As String
        Dim tmp As String = ""
        Try

            Dim q As SQLiteCommand = con.CreateCommand
            q.CommandText = "SELECT SHA1 from FP where path=@PATH"
            q.Parameters.AddWithValue("PATH", path.ToLower)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
            Debug.Print("SQLreader.HasRows() = " & sqlr.HasRows)
            Do While sqlr.Read
                Debug.Print("In SQLReader.Read")
                tmp = sqlr(0)
            Loop
            sqlr.Close()
            q.Dispose()

        Catch ex As Exception
            Debug.WriteLine("Ex: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get FP hash: " & ex.ToString)
        End Try
        Return tmp
    End Function
    ''' <summary>
    ''' True when the Global Ignore database holds a must-keep row for the lowercased path. The
    ''' query runs on cnnFP, and errors give False.
    ''' </summary>
    Public Function IsMK(ByVal pPath As String, ByRef con As SQLiteConnection) As Boolean
        Dim Hit As Boolean = False
        Try

            Dim q As SQLiteCommand = cnnFP.CreateCommand
            Dim cnt As Integer = 0
            q.CommandText = "SELECT count(*) from FP where path=@PATH and type=@TYPE"
            q.Parameters.AddWithValue("PATH", pPath.ToLower)
            q.Parameters.AddWithValue("TYPE", HitType.mustkeep.GetHashCode)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
            While sqlr.Read
                cnt = CInt(sqlr(0))
            End While
            If cnt > 0 Then
                Hit = True
                sqlr.Close()
                q.Dispose()
                Return Hit
            End If
            sqlr.Close()
            q.Dispose()
        Catch ex As Exception
            Debug.WriteLine("MK check: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to check MK: " & pPath)
                wLogDebug("Exception: " & ex.ToString)
            End If
        End Try
        Return Hit
    End Function
    ''' <summary>
    ''' Decides from GlobalIgnoreCompareBy whether the Global Ignore database covers pPath. HashOnly
    ''' compares the file's SHA-1 with every FP row's hash. PathOnly is True when any row's glob
    ''' matches the lowercased path through REGEXP, and PathAndHash also needs that row's stored
    ''' hash to equal the file's. Neither query filters on type, so must-keep rows take part too.
    ''' Any other setting, no match, or an error gives False.
    ''' </summary>
    Public Function IsFP(ByVal pPath As String, ByRef con As SQLiteConnection) As Boolean
        Dim Hit As Boolean = False
        Dim entryCount As Long = 0
        entryCount = GetFPCount(cnnFP)
        Try

            If GlobalIgnoreCompareBy = WhiteListCompare.HashOnly Then
                Return IsFPHash(grabFileHash(pPath), cnnFP)


            ElseIf GlobalIgnoreCompareBy = WhiteListCompare.PathOnly Or GlobalIgnoreCompareBy = WhiteListCompare.PathAndHash Then
                ' Let's see if it's a path-pattern:
                Try
                    Dim q As SQLiteCommand = cnnFP.CreateCommand
                    ' SQLite turns X REGEXP Y into a call regexp(Y, X), so MyRegEx.Invoke gets the
                    ' glob as args(0) and the lowercased path as args(1), and matches them
                    ' ignoring case.
                    q.CommandText = "SELECT rowID, path, SHA1 FROM FP WHERE @CHKPATH REGEXP glob "
                    q.Parameters.AddWithValue("CHKPATH", pPath.ToLower)
                    Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
                    While sqlr.Read
                        If GlobalIgnoreCompareBy = WhiteListCompare.PathOnly Then
                            sqlr.Close()
                            q.Dispose()
                            Return True
                        ElseIf GlobalIgnoreCompareBy = WhiteListCompare.PathAndHash Then
                            ' Under PathAndHash, the first matching glob whose stored hash equals
                            ' the file's ends the search. The file's hash comes from grabFileHash,
                            ' which may compute it and store it in files.
                            Dim fin_hash As String = CType(sqlr(2), String)
                            Dim file_hash As String = grabFileHash(pPath)
                            If fin_hash = file_hash Then
                                sqlr.Close()
                                q.Dispose()
                                Return True
                            End If ' checks that computational hash equals in_state_hash
                        End If ' checks if we're comparing just the path, hash or both before ignoring in a Fx state
                    End While
                    sqlr.Close()
                    q.Dispose()
                Catch ex As Exception
                    Debug.WriteLine("Exception thrown when checking against SSFP pathpatterns: " & ex.ToString)
                    If MyArgs(ArgOpts.debug) Then
                        wLogDebug("Exception thrown when checking against SSFP pathpatterns:" & pPath)
                        wLogDebug("Exception: " & ex.ToString)
                    End If
                End Try
            End If ' checks that globalIgnorecomparby setting is tanked to identify wheter we check just hash, just path or both

        Catch ex2 As Exception
            Debug.WriteLine("Exception throwin when checking against SSFP: " & ex2.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Exception throwin when checking against SSFP:" & pPath)
                wLogDebug("Exception: " & ex2.ToString)
            End If
        End Try
        Return False
    End Function
    ''' <summary>
    ''' True when any row in con's FP table stores this hash, whatever its type or path. Errors give
    ''' False.
    ''' </summary>
    Public Function IsFPHash(ByVal hash As String, ByRef con As SQLiteConnection) As Boolean
        Dim Hit As Boolean = False
        Try
            Dim q As SQLiteCommand = con.CreateCommand
            Dim cnt As Integer = 0
            q.CommandText = "SELECT count(*) from FP where SHA1=@HASH"
            q.Parameters.AddWithValue("HASH", hash)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)


            Do While sqlr.Read
                cnt = CInt(sqlr(0))
            Loop
            If cnt > 0 Then
                sqlr.Close()
                q.Dispose()
                Hit = True
                Return Hit
            End If
            sqlr.Close()
            q.Dispose()
        Catch ex As Exception
            Debug.WriteLine("FP hash check: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to check FP: " & hash)
                wLogDebug("Exception: " & ex.ToString)
            End If
        End Try
        Return Hit
    End Function
    ''' <summary>
    ''' Returns the latest lastscan among con's state rows, parsed from text. An empty value counts
    ''' as the earliest DateTime, and with no rows or an error the result stays at that earliest
    ''' value. DateTime.Parse uses the current culture, which reads back the text that
    ''' DateTime.Now.ToString wrote under the same culture.
    ''' </summary>
    Public Function GetLastScan(ByRef con As SQLiteConnection) As DateTime
        Dim rv As DateTime = Convert.ToDateTime("01/01/0001")

        Try
            Dim tmpdate As DateTime
            Dim q As SQLiteCommand = con.CreateCommand
            q.CommandText = "SELECT lastscan from state"
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
            Dim sdate As String = ""
            While sqlr.Read
                sdate = CType(sqlr(0), String)
                If sdate = "" Or sdate = String.Empty Then
                    tmpdate = Convert.ToDateTime("01/01/0001")
                Else
                    tmpdate = DateTime.Parse(sdate)
                End If


                ' Keeping the maximum means that when there are several state rows, the newest
                ' time wins.
                If DateTime.Compare(tmpdate, rv) > 0 Then
                    rv = tmpdate
                End If
            End While
            sqlr.Close()
            q.Dispose()
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get last scan date: " & ex.ToString)
        End Try

        Return rv
    End Function
    ''' <summary>
    ''' Same approach as GetLastScan for the FP row of the lowercased pFile on con. The result is
    ''' its parsed dateadded, or the earliest DateTime when the row is absent, the value is empty,
    ''' or parsing throws.
    ''' </summary>
    Public Function GetFPDateAdded(ByRef con As SQLiteConnection, ByVal pFile As String) As DateTime
        Dim rv As DateTime = Convert.ToDateTime("01/01/0001")

        Try
            Dim tmpdate As DateTime
            Dim q As SQLiteCommand = con.CreateCommand
            q.CommandText = "SELECT dateadded from FP WHERE path=@PATH"
            q.Parameters.AddWithValue("PATH", pFile.ToLower)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
            Dim sdate As String = ""
            While sqlr.Read
                sdate = CType(sqlr(0), String)
                If sdate = "" Or sdate = String.Empty Then
                    tmpdate = Convert.ToDateTime("01/01/0001")
                Else
                    tmpdate = DateTime.Parse(sdate)
                End If
                Debug.Print("getFPDateAdded().TMPdate = [" & tmpdate & "]")

                If DateTime.Compare(tmpdate, rv) > 0 Then
                    rv = tmpdate
                End If
            End While
            sqlr.Close()
            q.Dispose()
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get last scan date: " & ex.ToString)
        End Try

        Return rv
    End Function
    ''' <summary>
    ''' Returns one hit_node_info per hits row whose path equals p_path exactly, carrying its rowid
    ''' and hit string. Errors are not caught.
    ''' </summary>
    Public Function GetHitsFromFile(ByRef con As SQLiteConnection, ByVal p_path As String, Optional ByVal FilterRedacted As Boolean = False) As ArrayList
        Dim HitList As New ArrayList
        Dim tmpRowID As String
        Dim tmpHit As String

        Dim q As SQLiteCommand = con.CreateCommand
        q.CommandText = "SELECT rowid, hitstring FROM hits WHERE (path = @PATH) "
        ' FilterRedacted keeps only rows whose hittype is 0, the same filter countHitsInFile
        ' applies.
        If FilterRedacted Then
            q.CommandText = q.CommandText & " AND (hittype = 0) "
        End If

        q.Parameters.AddWithValue("PATH", p_path)
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.Default)

        While sqlr.Read
            tmpRowID = CStr(sqlr(0))
            tmpHit = CStr(sqlr(1))
            HitList.Add(New hit_node_info(tmpRowID, tmpHit, p_path))

        End While
        sqlr.Close()
        q.Dispose()

        Return HitList

    End Function
    ''' <summary>
    ''' Counts hits of the given type on con, with -1 meaning the query failed.
    ''' </summary>
    Public Function GetHitCount(ByRef con As SQLiteConnection, ByVal MT As HitType) As Integer
        Dim cnt As Integer = -1
        Try

            Dim q As SQLiteCommand = con.CreateCommand
            q.CommandText = "SELECT count(*) FROM hits where hittype = @HITTYPE"
            q.Parameters.AddWithValue("HITTYPE", MT.GetHashCode)
            cnt = q.ExecuteScalar
            q.Dispose()
        Catch ex As Exception
            Debug.Print("Exception in GetHitcount: " & ex.ToString)
        End Try
        Return cnt
    End Function
    Public Function GetFileList(ByRef con As SQLiteConnection, ByVal MT As HitType, ByVal ST As SQLMatchType) As ArrayList
        Dim al As New ArrayList
        Dim q As SQLiteCommand = con.CreateCommand
        Dim tmps As String = ""
        Debug.WriteLine("here: " & CInt(MT.GetHashCode).ToString)

        If (ST And SQLMatchType.GT) Then
            tmps = ">"
        ElseIf (ST And SQLMatchType.LT) Then
            tmps = "<"
        End If
        If (ST And SQLMatchType.EQ) Then
            tmps = tmps & "="
        End If
        ' Only the operator is placed into the SQL text; the compared value stays a bound
        ' parameter.
        q.CommandText = "SELECT distinct path from hits where hittype" & tmps & "@HITTYPE"
        q.Parameters.AddWithValue("HITTYPE", MT.GetHashCode)
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
        While sqlr.Read
            al.Add((sqlr.Item(0)).ToString)
        End While
        sqlr.Close()
        q.Dispose()
        Return al
    End Function
    ''' <summary>
    ''' Returns the hostname from the last hostinfo row read on con, or an empty string when there
    ''' is none. Errors propagate.
    ''' </summary>
    Public Function GetHostName(ByRef con As SQLiteConnection) As String
        Dim q As SQLiteCommand = con.CreateCommand
        Dim rv As String = ""
        q.CommandText = "SELECT hostname from hostinfo"
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
        Dim tmpdate As String = ""
        While sqlr.Read
            rv = CType(sqlr(0), String)
        End While
        sqlr.Close()
        q.Dispose()
        Return rv
    End Function
    ''' <summary>
    ''' Formats every comment as a "date: comment" line ending in CRLF. It relies on SELECT *
    ''' returning comment first and date second, as createstate defines them.
    ''' </summary>
    Public Function GetComments(ByRef con As SQLiteConnection) As String
        Dim sb As New System.Text.StringBuilder
        Dim q As SQLiteCommand = con.CreateCommand
        q.CommandText = "SELECT * from comments"
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
        Dim tmpc As String
        Dim tmpd As String
        While sqlr.Read
            tmpc = (sqlr(0)).ToString
            tmpd = (sqlr(1)).ToString
            sb.Append(tmpd)
            sb.Append(": ")
            sb.Append(tmpc)
            sb.Append(vbCrLf)
        End While
        sqlr.Close()
        q.Dispose()
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Same as GetHostName for the username column.
    ''' </summary>
    Public Function GetUserName(ByRef con As SQLiteConnection) As String
        Dim q As SQLiteCommand = con.CreateCommand
        Dim rv As String = ""
        q.CommandText = "SELECT username from hostinfo"
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
        Dim tmpdate As String = ""
        While sqlr.Read
            rv = CType(sqlr(0), String)
        End While
        sqlr.Close()
        q.Dispose()
        Return rv
    End Function
    ''' <summary>
    ''' Stores spider_end on the state row whose lastscan text equals GetLastScan's result converted
    ''' back to text. That matches only when DateTime.ToString reproduces the stored text exactly,
    ''' as it does for values written by DateTime.Now.ToString in the same culture.
    ''' </summary>
    Public Sub SetSpiderEnd(ByVal spider_end As System.DateTime)
        Try
            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE state set endscan=@ENDSCAN where lastscan=@LASTSCAN"
            q.Parameters.AddWithValue("ENDSCAN", spider_end.ToString)
            q.Parameters.AddWithValue("LASTSCAN", GetLastScan(cnn).ToString)
            q.ExecuteNonQuery()
            q.Dispose()
        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to set spider end date: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the hitcount of the files row with this exact path. SetFileHit instead adds one
    ''' for each hit it inserts.
    ''' </summary>
    Public Sub SetFileHitCount(ByVal pPath As String, ByVal hitcount As Long)

        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE files SET hitcount=@HITCOUNT WHERE path=@PPATH"
            q.Parameters.AddWithValue("HITCOUNT", hitcount)
            q.Parameters.AddWithValue("PPATH", pPath)

            q.ExecuteNonQuery()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("Failed to set fileHitCount: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to set fileHitCount: " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the hit_row_id values in hitMatches whose regexName equals m_type and whose fileID
    ''' is the files rowid of p_path. A path with no files row looks up fileID 0, which no row
    ''' written with a real file id holds, since SQLite rowids start at 1.
    ''' </summary>
    Public Function getListOfHitswMatchTypesInFile(ByVal p_path As String, ByVal m_type As String) As ArrayList

        Dim rv As New ArrayList
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT hit_row_id FROM hitMatches WHERE (regexName=@MTYPE) AND (fileID=@FILEID)"
            q.Parameters.AddWithValue("MTYPE", m_type)
            q.Parameters.AddWithValue("FILEID", getFileRowID(p_path))
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)

            While (sqlr.Read)
                rv.Add(sqlr(0))
            End While

            sqlr.Close()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("Exception when retrieving list of file-hit matchtypes(" & m_type & ")(" & p_path & "): " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Exception when retrieving list of file-hit matchtypes(" & m_type & ")(" & p_path & "): " & ex.ToString)

        End Try

        Return rv
    End Function
    ''' <summary>
    ''' Lists the display names of the distinct patterns matched by any hit of p_path. It groups
    ''' hitMatches by pattern_row_id over the file's hit rowids and turns each id into a name with
    ''' getPatternNameFromID.
    ''' </summary>
    Public Function getMatchTypesInFile(ByVal p_path As String) As ArrayList
        Dim rv As New ArrayList

        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT pattern_row_id FROM hitMatches WHERE hit_row_id IN (SELECT rowid FROM hits WHERE path=@PATH) GROUP BY pattern_row_id"
            q.Parameters.AddWithValue("PATH", p_path)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)

            While (sqlr.Read)
                rv.Add(getPatternNameFromID(CType(sqlr(0), Long)))

            End While

            sqlr.Close()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("Exception when retrieving file-hit matchtypes: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Exception when retrieving file-hit matchtypes: " & ex.ToString)

        End Try

        Return rv
    End Function
    ''' <summary>
    ''' Maps a pattern rowid to its display name. A custom pattern shows its own name, a system
    ''' pattern shows the long name from SystemPatternTools, and an unknown id gives an empty
    ''' string.
    ''' </summary>
    Public Function getPatternNameFromID(ByVal rowid As Long) As String

        Dim rv As String = String.Empty

        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT patternName, custom FROM pattern WHERE rowid = @ROWID"
            q.Parameters.AddWithValue("ROWID", rowid)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)

            While (sqlr.Read)
                Dim ptName As String = CType(sqlr(0), String)
                Dim customPattern As Boolean = CType(sqlr(1), Boolean)
                If Not customPattern Then
                    rv = SystemPatternTools.getSystemPatternLongName(ptName)
                Else
                    rv = ptName
                End If

            End While

            sqlr.Close()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("Exception when retrieving file-hit matchtypes: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Exception when retrieving file-hit matchtypes: " & ex.ToString)

        End Try

        Return rv

    End Function
    ''' <summary>
    ''' Returns the display name of every pattern linked to one hit in hitMatches, one entry per
    ''' link row. Huh uses the count to choose its wording.
    ''' </summary>
    Public Function getHitMatches(ByVal hit_rowid As Long) As ArrayList

        Dim rv As New ArrayList

        Try
            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT rowid, hit_row_id, matchtype, regexName, pattern_row_ID FROM hitMatches WHERE hit_row_id=@HITID"
            q.Parameters.AddWithValue("HITID", hit_rowid)
            Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)

            While (sqlr.Read)

                Dim patName As String = getPatternNameFromID(CType(sqlr(4), Long))
                rv.Add(patName)
            End While

            sqlr.Close()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("Exception when retrieving hit matchtypes: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Exception when retrieving hit matchtypes: " & ex.ToString)

        End Try

        Return rv
    End Function
    ''' <summary>
    ''' Resets each listed path for rescanning. Its files row is replaced with a fresh one marked as
    ''' a hit and still unscanned, and its hits rows are deleted by path, which the replace does not
    ''' change. Errors stop the loop and are only logged.
    ''' </summary>
    Public Sub AddIncrementals(ByVal list As ArrayList)

        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            Dim x As SQLiteCommand = cnn.CreateCommand
            Dim m As SQLiteCommand = cnn.CreateCommand

            q.CommandText = "INSERT OR REPLACE INTO files (path, hit) VALUES (?,1)"

            x.CommandText = "DELETE FROM hits WHERE path = @PATH"
            ' The file's old hitMatches rows, found by its rowid before the replace changes it.
            m.CommandText = "DELETE FROM hitMatches WHERE fileID=@FILEID"

            ' A single parameter object is added once, and only its Value changes for each path.
            ' It fills the one ? in the INSERT.
            Dim fileparm As SQLiteParameter = q.CreateParameter
            q.Parameters.Add(fileparm)
            For Each pstr As String In list
                m.Parameters.Clear()
                m.Parameters.AddWithValue("FILEID", getFileRowID(pstr))
                m.ExecuteNonQuery()
                fileparm.Value = pstr
                q.ExecuteNonQuery()
                x.Parameters.Clear()
                x.Parameters.AddWithValue("PATH", pstr)
                x.ExecuteNonQuery()
            Next
            Debug.Print("AddIncrementals POINT 4")
            q.Dispose()
            Debug.Print("AddIncrementals POINT 5")
            x.Dispose()
            m.Dispose()

        Catch ex As Exception
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to set incrementals: " & ex.ToString)
            Debug.Print("Failed to set incrementals: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Adds a comment stamped with the current time as text. Because date is the primary key, only
    ''' the first of two comments with the same stamp is kept. Errors reach only the debug output.
    ''' </summary>
    Public Sub SetComment(ByVal comment As String)
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "INSERT or IGNORE into comments (comment, date) values (@COMMENT, @DATE)"
            q.Parameters.AddWithValue("COMMENT", comment)
            q.Parameters.AddWithValue("DATE", DateTime.Now.ToString)
            q.ExecuteNonQuery()
            q.Dispose()

        Catch ex As Exception
            Debug.WriteLine("Error saving comment")
        End Try
    End Sub
    ''' <summary>
    ''' Stores a notice for path in notices. When no state connection exists yet, the notice goes
    ''' into pre_scan_notice_queue instead, so notices raised before a state is open are kept.
    ''' </summary>
    Public Sub AddScanNotice(ByVal path As String, ByVal notice As String)
        If cnn Is Nothing Then
            pre_scan_notice_queue.Enqueue(New LogHandler.syslog_message_struct(MessageType.system, path, notice))
            Return
        End If
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "INSERT into notices (filename, notice, tdstamp) values (@FN,@NOTICE,@FOUND)"
            q.Parameters.AddWithValue("FN", path)
            q.Parameters.AddWithValue("NOTICE", notice)
            q.Parameters.AddWithValue("FOUND", Now.ToString)
            q.ExecuteNonQuery()
            q.Dispose()


        Catch ex As Exception
            Debug.WriteLine("AddScanNotice exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to Scan Notice : " & path)
                wLogDebug("Exception: " & ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns one str_and_num per filename in notices with its notice count. inscan keeps only
    ''' files that have hits, orphans only files that have none, and cleared keeps every file.
    ''' </summary>
    Public Function GetFilesInScanNotices(Optional ByVal searchmode As SearchNotices = SearchNotices.cleared) As ArrayList
        Dim rollingList As New ArrayList

        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT filename, count(notice) FROM notices "
        If searchmode = SearchNotices.inscan Then
            q.CommandText = q.CommandText + " WHERE filename IN (SELECT path FROM hits GROUP BY path)"
        ElseIf searchmode = SearchNotices.orphans Then
            q.CommandText = q.CommandText + " WHERE filename NOT IN (SELECT path FROM hits GROUP BY path)"
        End If

        q.CommandText = q.CommandText + " GROUP BY filename"
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.Default)
        Dim qPathName As String
        Dim qPathCnt As Integer
        While sqlr.Read
            qPathName = CType(sqlr(0), String)
            ' Notices stored with an empty filename, such as scan-wide ones, are listed under the
            ' SCAN/META NOTICE label.
            If qPathName Is Nothing Or qPathName = String.Empty Then
                qPathName = "SCAN/META NOTICE"
            End If
            Dim cntr As String = sqlr(1)
            qPathCnt = CInt(cntr)
            rollingList.Add(New str_and_num(qPathName, qPathCnt))
        End While
        sqlr.Close()
        q.Dispose()

        Return rollingList
    End Function

    ''' <summary>
    ''' Gets a list of notices based on path.
    ''' </summary>
    ''' <param name="path">Pathname to look up notices, *, [[INSCAN]] or [[ORPHANS]]</param>
    ''' <returns>Arraylist of scan_notice_info instances representing notices found matching criteria</returns>
    ''' <remarks></remarks>
    Public Function GetScanNotices(ByVal path As String) As ArrayList
        Dim rollingList As New ArrayList

        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT rowid, filename, notice, tdstamp FROM notices "
        ' The two bracketed markers select files with or without hits, as in
        ' GetFilesInScanNotices. "*" selects every notice, and any other value is matched exactly
        ' against filename as a parameter.
        If path = "[[INSCAN]]" Then
            q.CommandText = q.CommandText + " WHERE filename IN (SELECT path FROM hits GROUP BY path)"
        ElseIf path = "[[ORPHANS]]" Then
            q.CommandText = q.CommandText + " WHERE filename NOT IN (SELECT path FROM hits GROUP BY path)"
        ElseIf path <> "*" Then
            q.CommandText = q.CommandText + " WHERE filename = @PATH"
            q.Parameters.AddWithValue("PATH", path)
        End If

        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.Default)
        Dim qRowID As String
        Dim qPathName As String
        Dim qNoticeName As String
        Dim qTDStamp As String
        While sqlr.Read
            qRowID = CType(sqlr(0), String)
            qPathName = CType(sqlr(1), String)
            qNoticeName = CType(sqlr(2), String)
            qTDStamp = CType(sqlr(3), String)
            Dim sni As New scan_notice_info
            sni.rowid = qRowID
            sni.filename = qPathName
            sni.notice = qNoticeName
            sni.dt_found = qTDStamp
            rollingList.Add(sni)
        End While
        sqlr.Close()
        q.Dispose()
        Return rollingList
    End Function
    ''' <summary>
    ''' Counts notices with the same path rules as GetScanNotices, giving the number of items that
    ''' call would list for the same argument. Errors propagate.
    ''' </summary>
    Public Function CountScanNotices(Optional ByVal path As String = "*") As Integer
        Debug.Print("CountScanNotices(" & path & ")")
        Dim rv As Integer = 0
        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT count(rowid) FROM notices "
        If path = "[[INSCAN]]" Then
            q.CommandText = q.CommandText & " WHERE filename IN (SELECT path FROM hits GROUP BY path)"
        ElseIf path = "[[ORPHANS]]" Then
            q.CommandText = q.CommandText & " WHERE filename NOT IN (SELECT path FROM hits GROUP BY path)"
        ElseIf path <> "*" Then
            q.CommandText = q.CommandText & " WHERE filename = @PATH"
            q.Parameters.AddWithValue("PATH", path)
        End If

        rv = CInt(q.ExecuteScalar)
        q.Dispose()

        Return rv


    End Function
    ''' <summary>
    ''' Inserts one hit for path and returns its new rowid, which is also passed back as text
    ''' through newRowID; it returns -1 when the insert fails. Either way it then adds one to the
    ''' files row's hitcount. hithash is the lowercase hex MD5 of a seed that includes the observed
    ''' time text, so identical hits recorded at different seconds get different hashes.
    ''' </summary>
    Public Function SetFileHit(ByVal path As String, ByVal hit As String, ByVal hittype As HitType, ByVal matchtype As MatchType, ByVal cue As String, Optional ByRef newRowID As String = Nothing, Optional ByVal context As String = Nothing, Optional ByVal customMatchName As String = "") As Long
        Dim rv As Long = -1
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "INSERT INTO hits (path,hitstring,hittype,matchtype,observed,cue,hithash,context,custommatch) values (@PATH,@HITSTRING,@HITTYPE,@MATCHTYPE,@OBSERVED,@CUE,@HITHASH,@CONTEXT, @CUSTOMMATCH)"

            Dim tmpdate As String = DateTime.Now.ToString
            ' For example, path C:\a.txt, hit 123, hittype value 0 and matchtype value 2 start the
            ' seed as C:\a.txt12302. The time text, cue and context follow.
            Dim seedstr As String = path & hit & hittype.GetHashCode & matchtype.GetHashCode & tmpdate & cue & context
            Dim hitmd5 As New MD5CryptoServiceProvider
            Dim bhit As Byte() = System.Text.Encoding.UTF8.GetBytes(seedstr)
            Dim hasbyte As Byte() = hitmd5.ComputeHash(bhit)
            hitmd5 = Nothing
            Dim sb As New System.Text.StringBuilder(hasbyte.Length)
            ' X2 gives two uppercase hex digits per byte, which are then lowercased, so the 16 MD5
            ' bytes become 32 characters.
            For cntr As Integer = 0 To hasbyte.Length - 1
                sb.Append(hasbyte(cntr).ToString("X2"))
            Next
            Dim hash As String = sb.ToString.ToLower

            q.Parameters.AddWithValue("PATH", path)
            q.Parameters.AddWithValue("HITSTRING", hit)
            q.Parameters.AddWithValue("HITTYPE", hittype.GetHashCode)
            q.Parameters.AddWithValue("MATCHTYPE", matchtype.GetHashCode)
            q.Parameters.AddWithValue("OBSERVED", tmpdate)
            q.Parameters.AddWithValue("CUE", cue)
            q.Parameters.AddWithValue("HITHASH", hash)
            q.Parameters.AddWithValue("CONTEXT", context)
            q.Parameters.AddWithValue("CUSTOMMATCH", customMatchName)
            q.ExecuteNonQuery()
            q.Dispose()

            q = cnn.CreateCommand

            ' Read on the same connection right after the insert, so it gives this hit's rowid,
            ' the value hitMatches.hit_row_id refers to.
            q.CommandText = "SELECT last_insert_rowid()"

            rv = CType(q.ExecuteScalar, Long)

            newRowID = rv.ToString

            q.Dispose()

        Catch ex As Exception
            Debug.Print("exception: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to set file hit data: " & path)
                wLogDebug("Exception: " & ex.ToString)
                Debug.Print(ex.ToString)
            End If
        End Try

        ' Update count of hits per file that were inserted ...
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE files SET hitcount=hitcount + 1 WHERE path=@PPATH"
            q.Parameters.AddWithValue("PPATH", path)

            q.ExecuteNonQuery()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("Failed to set fileHitCount: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to set fileHitCount: " & ex.ToString)

        End Try

        Return rv
    End Function
    ''' <summary>
    ''' Builds a short text naming the patterns matched by the hit whose rowid is hit. One pattern
    ''' gives its name followed by " match.", several give "match against several patterns: " and
    ''' the comma list, and none gives an empty string. The query also fills the ByRef cue and
    ''' context for the caller.
    ''' </summary>
    Public Function Huh(ByVal path As String, ByVal hit As String, ByRef cue As String, ByRef context As String) As String
        Dim q As SQLiteCommand = cnn.CreateCommand
        Dim rv As MatchType = MatchType.cleared
        Dim T_cue As String
        q.CommandText = "SELECT matchtype,cue,context from hits where rowid=@rowid"
        q.Parameters.AddWithValue("rowid", hit)
        Dim sqlr As SQLiteDataReader = q.ExecuteReader
        While sqlr.Read
            ' A hit rowid that matches no row leaves cue and context as they were passed in.
            rv = CType(sqlr(0), Integer)
            cue = CType(sqlr(1), String)
            context = CType(sqlr(2), String)
        End While
        sqlr.Close()
        q.Dispose()
        Dim joint_hits As String = ""
        Dim joint As ArrayList = getHitMatches(CType(hit, Long))
        If joint.Count = 1 Then
            joint_hits = arrayToStringList(joint, CChar(",")) + " match."
        ElseIf joint.Count > 1 Then
            joint_hits = "match against several patterns: " + arrayToStringList(joint, CChar(",")) + "."
        End If

        Return joint_hits
    End Function
    ''' <summary>
    ''' Ends use of the open state. With NoAction the file is wiped without asking. Otherwise cnn is
    ''' closed and nuke_state_file(True) lets the user keep a copy; a closed connection still
    ''' reports its file name to GetStateInUse. In both branches nuke_state_file sets cnn to Nothing
    ''' once it finds a state file.
    ''' </summary>
    Public Sub CloseState()
        'Let's use the shared method to find out which state file is currently open
        'and is should the NOACTION feature be enabled, nuke the file before closing:
        Debug.Print("about to GetStateInUse")
        Dim stateIn As String = GetStateInUse()
        Debug.Print("GOT stateinuse")
        If NoAction Then
            Debug.Print("about to noaction nuke")
            nuke_state_file()
            Debug.Print("noaction nuked")
        Else
            Try
                cnn.Close()
            Catch ex As Exception
                Debug.WriteLine("Error closing DB state: " & ex.ToString)
            End Try
            Debug.Print("about to else nuke(true)")
            nuke_state_file(True)
            Debug.Print("else nuked(true)")
        End If
    End Sub
    ''' <summary>
    ''' This removes all scan results and the scan-local FP list, along with the state rows, and
    ''' writes the new run's state row with its start time, as SetConfig does for a new scan.
    ''' config, hostinfo, skip lists, patterns and comments are kept. Nothing here is wrapped in a Try.
    ''' </summary>
    Public Sub ClearState()
        Dim q As SQLiteCommand
        q = cnn.CreateCommand
        ' Each table is emptied with its own command. The first failure throws out of ClearState,
        ' leaving the tables before it already emptied.
        q.CommandText = "DELETE FROM hits;"
        q.ExecuteNonQuery()
        q.Dispose()
        q = cnn.CreateCommand

        q.CommandText = "DELETE FROM files;"
        q.ExecuteNonQuery()
        q.Dispose()

        q = cnn.CreateCommand
        ' Reusing the same command, the state rows are removed and a single new row stamped now is
        ' inserted, so GetLastScan afterwards returns this run's start.
        q.CommandText = "DELETE FROM state;"
        q.ExecuteNonQuery()
        q.CommandText = "INSERT INTO state (lastscan) VALUES (@LASTSCAN)"
        q.Parameters.AddWithValue("LASTSCAN", DateTime.Now.ToString)
        q.ExecuteNonQuery()
        q.Dispose()

        q = cnn.CreateCommand
        q.CommandText = "DELETE FROM foo;"
        q.ExecuteNonQuery()
        q.Dispose()

        q = cnn.CreateCommand
        q.CommandText = "DELETE FROM notices;"
        q.ExecuteNonQuery()
        q.Dispose()

        q = cnn.CreateCommand
        q.CommandText = "DELETE FROM hitMatches;"
        q.ExecuteNonQuery()
        q.Dispose()

        q = cnn.CreateCommand
        q.CommandText = "DELETE FROM FP;"
        q.ExecuteNonQuery()
        q.Dispose()

    End Sub
    ''' <summary>
    ''' Replaces the open state with a new one for a fresh scan. The old file is disposed of as in
    ''' CloseState, a new file named at minute resolution is opened or created, SetConfig writes the
    ''' current settings into it, and the loaded-file markers are cleared. The program ends if no
    ''' connection can be made.
    ''' </summary>
    Public Sub NewState()
        'Let's use the shared method to find out which state file is currently open
        'and is should the NOACTION feature be enabled, nuke the file before closing:
        Debug.Print("about to GetStateInUse")
        Dim stateIn As String = GetStateInUse()
        Debug.Print("GOT stateinuse")
        If NoAction Then
            Debug.Print("about to noaction nuke")
            nuke_state_file()
            Debug.Print("noaction nuked")
        Else
            Try
                cnn.Close()
            Catch ex As Exception
                Debug.WriteLine("Error closing DB state: " & ex.ToString)
            End Try
            Debug.Print("about to else nuke(true)")
            nuke_state_file(True)
            Debug.Print("else nuked(true)")
        End If
        ' Set before GenerateStateFile, which changes SpiderScanProvenance to UserLoaded if the
        ' generated name already exists.
        SpiderScanState = ScanState.First
        SpiderScanProvenance = ScanProvenance.NewlyCreated
        Debug.Print("about to genstatefile")
        cnn = GenerateStateFile(StateResolution.minute)
        Debug.Print("gennedstatefile")
        If cnn Is Nothing Then
            Debug.WriteLine("No SQLite connection!")
            MsgBox("Unable to store scan state!", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            Environment.Exit(1)
        End If
        Debug.Print("about to setconfig")
        SetConfig(cnn)
        Debug.Print("setconfiged")
        loadedStateFile = False
        loadedStateFileName = ""
    End Sub
    ''' <summary>
    ''' Writes state into scanstate on every state row, since the UPDATE has no WHERE clause. Errors
    ''' propagate.
    ''' </summary>
    Public Sub UpdateState(ByVal state As ScanState)
        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "UPDATE state set scanstate=@STATE"
        q.Parameters.AddWithValue("STATE", state.GetHashCode)
        q.ExecuteNonQuery()
        q.Dispose()
    End Sub
    ''' <summary>
    ''' Inserts a foo row carrying the start time. The other timing setters then update every foo
    ''' row, including this one. Errors reach only the debug output.
    ''' </summary>
    Public Sub SetScanStartTime(ByVal startTime As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Debug.Print("#### Setting ScanStartTime: " & startTime)
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "INSERT INTO foo (scanStarted) VALUES (@STARTED)"
            q.Parameters.AddWithValue("STARTED", startTime)

            q.ExecuteNonQuery()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("SetScanStartTime exception: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Sets scanFinished on every foo row.
    ''' </summary>
    Public Sub SetScanEndTime(ByVal endTime As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Debug.Print("#### Setting ScanEndTime: " & endTime)
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE foo SET scanFinished=@FINI"
            q.Parameters.AddWithValue("FINI", endTime)
            q.ExecuteNonQuery()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("SetScanEndTime exception: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Sets scanTotal on every foo row.
    ''' </summary>
    Public Sub SetScanTotalTime(ByVal totalTime As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Debug.Print("#### Setting ScanTotalTime: " & totalTime)
        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE foo SET scanTotal=@TOTAL"
            q.Parameters.AddWithValue("TOTAL", totalTime)
            q.ExecuteNonQuery()
            q.Dispose()


        Catch ex As Exception
            Debug.Print("SetScanTotalTime exception: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Adds addTime to the module total time_TotalFileListing and stores the new running total as
    ''' TimeSpan text in foo, so the stored value adds up across calls. For example, calls with
    ''' 00:00:02 and then 00:00:03 leave 00:00:05.
    ''' </summary>
    Public Sub AddFileListingTotalTime(ByVal addTime As System.TimeSpan, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        time_TotalFileListing = time_TotalFileListing + addTime
        Dim listTotal As String = time_TotalFileListing.ToString
        Debug.Print("#### Setting fileListingTotalTime: " & listTotal.ToString)

        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE foo SET fileListingTotal=@TOTAL"
            q.Parameters.AddWithValue("TOTAL", listTotal)
            q.ExecuteNonQuery()
            q.Dispose()


        Catch ex As Exception
            Debug.Print("fileListingTotalTime exception: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Reads fileListingTotal from the first foo row. An empty, null or failed read gives the text
    ''' of TimeSpan.MinValue instead.
    ''' </summary>
    Public Function getFileListingTotalTime(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As String
        Dim gottenString As String = String.Empty
        Debug.Print("#### Setting fileListingTotalTime: " & gottenString.ToString)

        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT fileListingTotal FROM foo "
            gottenString = CType(q.ExecuteScalar, String)
            q.Dispose()


        Catch ex As Exception
            Debug.Print("getFileListingTotalTime exception: " & ex.ToString)
        End Try

        ' Covers both a missing row, which gives Nothing, and the empty default of the column.
        If gottenString Is Nothing Or gottenString = String.Empty Then

            Dim tempTimeSpaN As New TimeSpan
            gottenString = tempTimeSpaN.MinValue.ToString
        End If

        Return gottenString

    End Function
    ''' <summary>
    ''' Same as AddFileListingTotalTime, using the time_TotalFileProcessing total and the
    ''' fileProcessTotal column.
    ''' </summary>
    Public Sub AddFileProcessTotalTime(ByVal addTime As System.TimeSpan, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        time_TotalFileProcessing = time_TotalFileProcessing + addTime
        Dim listTotal As String = time_TotalFileProcessing.ToString
        Debug.Print("#### Setting fileProcessTotalTime: " & listTotal.ToString)

        Try

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "UPDATE foo SET fileProcessTotal=@TOTAL"
            q.Parameters.AddWithValue("TOTAL", listTotal)
            q.ExecuteNonQuery()
            q.Dispose()

        Catch ex As Exception
            Debug.Print("AddFileProcessTotalTime exception: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs only when special_createIndexes is set. It adds indexes on hits.path, hits.hitstring
    ''' and notices.filename, the columns the lookups in this module filter on, then stores the
    ''' elapsed time as text in foo.indTotal. IF NOT EXISTS makes a repeat call skip indexes already
    ''' present. Errors from index creation are not caught.
    ''' </summary>
    Public Sub CreateIndexes(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)
        If special_createIndexes Then
            Dim tmptime As DateTime = Now
            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "CREATE INDEX IF NOT EXISTS idx_hits_path ON hits (path)"
            q.ExecuteNonQuery()
            q.CommandText = "CREATE INDEX IF NOT EXISTS idx_hits_hitstring ON hits (hitstring)"
            q.ExecuteNonQuery()
            q.CommandText = "CREATE INDEX IF NOT EXISTS idx_notices_filename ON notices (filename)"
            q.ExecuteNonQuery()
            q.Dispose()
            Dim tmptimeB As DateTime = Now
            Dim tmptstr As String = (tmptimeB - tmptime).ToString
            Debug.Print("#### Setting IndexTotalTime: " & tmptstr)

            Try

                Dim q2 As SQLiteCommand = cnn.CreateCommand
                q2.CommandText = "UPDATE foo SET indTotal=@TOTAL"
                q2.Parameters.AddWithValue("TOTAL", tmptstr)

                q2.ExecuteNonQuery()
                q2.Dispose()

            Catch ex As Exception
                Debug.Print("SetIndexTotalTime exception: " & ex.ToString)
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Returns six foo values from the last row read, joined by semicolons in SELECT order:
    ''' scanStarted, scanFinished, scanTotal, fileListingTotal, fileProcessTotal and indTotal. When
    ''' indexing never ran, the string ends in ;No Indexing.
    ''' </summary>
    Public Function GetAllScanTimes() As String
        Dim rollingString As String = ""
        Dim s_start As String = ""
        Dim s_end As String = ""
        Dim s_total As String = ""
        Dim s_listTotal As String = ""
        Dim s_indTotal As String = ""

        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT scanStarted, scanFinished, scanTotal, fileListingTotal, fileProcessTotal, indTotal FROM foo"

        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
        While sqlr.Read
            rollingString = CType(sqlr(0), String)
            s_start = CType(sqlr(1), String)
            s_end = CType(sqlr(2), String)
            s_total = CType(sqlr(3), String)
            s_listTotal = CType(sqlr(4), String)
            s_indTotal = CType(sqlr(5), String)

        End While
        sqlr.Close()
        q.Dispose()
        If String.IsNullOrEmpty(s_indTotal) Then
            s_indTotal = "No Indexing"
        End If

        Return rollingString & ";" & s_start & ";" & s_end & ";" & s_total & ";" & s_listTotal & ";" & s_indTotal

    End Function
    ''' <summary>
    ''' Returns the stored access, creation or modification time of pFile, chosen by timestamp and
    ''' parsed with DateTime.Parse. An empty value, a path with no row, or any other DateMatch value
    ''' gives DateTime.MinValue; for the last case this happens because Nothing converts to that
    ''' value.
    ''' </summary>
    Public Function GetFileDateStamp(ByVal pFile As String, ByVal timestamp As DateMatch, ByRef con As SQLiteConnection) As DateTime

        Dim cmdTimeStamp As String
        Dim q As SQLiteCommand = con.CreateCommand
        Select Case timestamp
            Case DateMatch.accesstime
                cmdTimeStamp = "SELECT atime from files where path=@PATH"
            Case DateMatch.createtime
                cmdTimeStamp = "SELECT ctime from files where path=@PATH"
            Case DateMatch.modifytime
                cmdTimeStamp = "SELECT mtime from files where path=@PATH"
            Case Else
                Return Nothing
        End Select

        q.CommandText = cmdTimeStamp
        q.Parameters.AddWithValue("PATH", pFile)
        Dim tmpdate As DateTime
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
        Dim sdate As String = ""
        While sqlr.Read
            sdate = CType(sqlr(0), String)
            If sdate = "" Or sdate = String.Empty Then
                tmpdate = DateTime.MinValue
            Else
                tmpdate = DateTime.Parse(sdate)
            End If
        End While
        sqlr.Close()
        q.Dispose()
        Return tmpdate

    End Function
    ''' <summary>
    ''' Takes the open state's file path from cnn's connection string, stores it in StateFileName
    ''' and returns it. It reads the first semicolon-separated item and the text after its = sign;
    ''' for example, "Data Source=C:\s\a.ss3;" gives C:\s\a.ss3. An item with more than one = sign,
    ''' a Nothing cnn, or any other error gives an empty name.
    ''' </summary>
    Public Function GetStateInUse() As String
        Try
            Dim builderList() As String = cnn.ConnectionString.Split(CChar(";"))
            Dim kv() As String = builderList(0).Split(CChar("="))
            If kv.Length > 2 Then
                StateFileName = ""
                Return ""
            Else
                StateFileName = kv(1)
                Debug.WriteLine("statename: " & StateFileName)
            End If
        Catch ex As Exception
            Debug.WriteLine("Exception in GetStateInUse(): " & ex.ToString)
            StateFileName = ""
        End Try
        Return StateFileName
    End Function
    ''' <summary>
    ''' Returns the Global Ignore database path from cnnFP's connection string. createFPhandle
    ''' builds that string as Data Source= followed only by the path, so it splits into exactly two
    ''' parts; any other shape, a Nothing cnnFP, or an error gives an empty string.
    ''' </summary>
    Public Function GetGlobFPInUse() As String
        Dim rv As String = ""
        Try
            Dim kv() As String = cnnFP.ConnectionString.Split(CChar("="))
            If kv.Length <> 2 Then
                rv = ""
                Return ""
            Else
                rv = kv(1)
                Debug.WriteLine("globFPname: " & rv)
            End If
        Catch ex As Exception
            Debug.WriteLine("Exception in GetGlobFPInUse(): " & ex.ToString)
            rv = ""
        End Try
        Return rv
    End Function
    ''' <summary>
    ''' Marks the files row for path as scanned and stores its three time stamps. scanlength is
    ''' written only when scanLapsedTime is non-empty, so an earlier length is not replaced by an
    ''' empty one. Errors propagate.
    ''' </summary>
    Public Sub SetFileScanState(ByVal path As String, ByVal mtime As String, ByVal atime As String, ByVal ctime As String, Optional ByVal scanLapsedTime As String = "")
        Dim q As SQLiteCommand = cnn.CreateCommand
        sDebugPrint("Setting FileScanState = " & path)
        If scanLapsedTime = "" Then
            q.CommandText = "UPDATE files set scanned=1,mtime=@MTIME,atime=@ATIME,ctime=@CTIME where path=@PATH"
            q.Parameters.AddWithValue("PATH", path)
            q.Parameters.AddWithValue("MTIME", mtime)
            q.Parameters.AddWithValue("ATIME", atime)
            q.Parameters.AddWithValue("CTIME", ctime)
        Else
            q.CommandText = "UPDATE files set scanned=1,mtime=@MTIME,atime=@ATIME,ctime=@CTIME,scanlength=@STIME where path=@PATH"
            q.Parameters.AddWithValue("PATH", path)
            q.Parameters.AddWithValue("MTIME", mtime)
            q.Parameters.AddWithValue("ATIME", atime)
            q.Parameters.AddWithValue("CTIME", ctime)
            q.Parameters.AddWithValue("STIME", scanLapsedTime)
        End If


        q.ExecuteNonQuery()
        q.Dispose()

    End Sub
    ''' <summary>
    ''' Removes path from the open state: its hits and scan-local FP rows, its hitMatches rows by
    ''' files rowid, and finally the files row itself. The hitMatches delete must come before the
    ''' files row is removed, because getFileRowID needs that row to find the id.
    ''' </summary>
    Public Sub DeleteFileFromDB(ByVal path As String)

        ' Stub for dealing with places where file does not exist so we cannot act on it.

        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "DELETE FROM hits WHERE path=@PATH"
        q.Parameters.AddWithValue("PATH", path)
        q.ExecuteNonQuery()
        ' aha we also gotta zap any false positives ...
        q.CommandText = "DELETE FROM FP WHERE path=@PATH"
        ' The PATH parameter added for the hits delete is still bound, so the FP delete uses it
        ' before the parameters are cleared.
        q.ExecuteNonQuery()
        q.Parameters.Clear()

        ' Matches only rows whose fileID equals the path's current files rowid.
        q.CommandText = "DELETE FROM hitMatches WHERE fileID=@FILEID"
        q.Parameters.AddWithValue("FILEID", getFileRowID(path))
        q.ExecuteNonQuery()
        q.Parameters.Clear()

        q.CommandText = "DELETE FROM files WHERE path=@PATH"
        q.Parameters.AddWithValue("PATH", path)
        q.ExecuteNonQuery()

        q.Dispose()
    End Sub
    ''' <summary>
    ''' Returns the pattern table's rowid for patternName in the open state. A name with no row
    ''' gives 0 because the null scalar converts to 0, and an error gives -2.
    ''' </summary>
    Public Function GetPatternIDByName(ByVal patternName As String) As Long
        Try

            Dim ID As Integer = -2

            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "SELECT rowid FROM pattern WHERE patternName=@PATNAME"

            q.Parameters.AddWithValue("PATNAME", patternName)
            ID = CType(q.ExecuteScalar, Integer)

            q.Dispose()
            Return ID

        Catch ex As Exception
            sDebugPrint("GetPatternByIDName -> Exception: " & ex.ToString)
            Return -2
        End Try

    End Function
    ''' <summary>
    ''' Links a hit rowid to the file rowid and pattern rowid it matched, storing the match type as
    ''' its integer value along with the regex name; errors are logged. hitMatches has no UNIQUE
    ''' column, so two calls with the same values store two rows.
    ''' </summary>
    Public Function SetHitMatch(ByVal rowID As Long, ByVal match_t As MatchType, ByVal regexName As String, ByVal fileID As Long, ByVal patternID As Long) As Boolean
        Try
            Dim q As SQLiteCommand = cnn.CreateCommand
            q.CommandText = "INSERT OR IGNORE INTO hitMatches (hit_row_id, matchtype, regexName, fileID, pattern_row_id) VALUES (@ROWID, @MATCHTYPE, @REGEXNAME, @FILEID, @PATROWID)"
            q.Parameters.AddWithValue("ROWID", rowID)
            q.Parameters.AddWithValue("MATCHTYPE", match_t.GetHashCode)
            q.Parameters.AddWithValue("REGEXNAME", regexName)
            q.Parameters.AddWithValue("FILEID", fileID)
            q.Parameters.AddWithValue("PATROWID", patternID)
            q.ExecuteNonQuery()
            q.Dispose()

        Catch ex As Exception
            Debug.WriteLine("Exception in SetHitMatch: " & ex.ToString)
            If MyArgs(ArgOpts.debug) Then
                wLogDebug("Failed to insert or ignore into sethitmatch: " & rowID & "," & match_t.ToString & "," & regexName)
                wLogDebug("Exception: " & ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Sets a hit as an entire set with a new disposition, redaction override for all hits in file or must keep override for whole file.
    ''' </summary>
    ''' <param name="path">Path to the file to update.</param>
    ''' <param name="newstate">New state, one of deleted, shredded, mustkeep, redact, redactall or cleared.</param>
    ''' <remarks></remarks>
    Public Function SetFileDisposalState(ByVal path As String, ByVal newstate As HitType) As Boolean


        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "UPDATE hits set hittype=@HITTYPE,observed=@OBSERVED where path=@PATH"

        q.Parameters.AddWithValue("HITTYPE", newstate.GetHashCode)
        q.Parameters.AddWithValue("OBSERVED", DateTime.Now.ToString)
        q.Parameters.AddWithValue("PATH", path)
        ' Every hit of the file takes the new type and the current time as its observed stamp.
        q.ExecuteNonQuery()

        ' If action demands nuking all hitstring content, do it here:
        Select Case newstate
            ' For these types the hit strings are replaced with X, so the matched text no longer
            ' stays in the state. Filtering on the new type picks exactly the rows the update
            ' above just changed.
            Case HitType.deleted, HitType.shredded, HitType.mustkeep, HitType.redactall ' Wipe all hits...
                Debug.WriteLine("Flushing all hits ...")
                q.Parameters.Clear()
                q.CommandText = "UPDATE hits set hitstring=@HITSTRING where path=@PATH and hittype=@HITTYPE"
                q.Parameters.AddWithValue("HITSTRING", "X")
                q.Parameters.AddWithValue("PATH", path)
                q.Parameters.AddWithValue("HITTYPE", newstate.GetHashCode)
                q.ExecuteNonQuery()
            Case Else
        End Select

        q.Dispose()

        ' The files row records the same type in ftype. AddIncrementals resets that column to 0
        ' when it replaces the row.
        q = cnn.CreateCommand
        q.CommandText = "UPDATE files SET ftype=@HITTYPE where path=@PATH"

        q.Parameters.AddWithValue("HITTYPE", newstate.GetHashCode)
        q.Parameters.AddWithValue("PATH", path)
        Debug.Print("UPDATEING FILES: " & q.CommandText)
        q.ExecuteNonQuery()
        q.Dispose()

        ' Always True when it returns, because a failing statement throws instead. AddFP and
        ' RemoveFP then never reach their own FP insert or delete.
        Return True
    End Function

    ''' <summary>
    ''' Applies newstate to every hit of path whose text equals hit and replaces that text with X,
    ''' so duplicates of one string in the file change together. Unlike SetFileDisposalState, the
    ''' text is replaced for every newstate, including cleared.
    ''' </summary>
    Public Sub SetHitDisposalState(ByVal path As String, ByVal hit As String, ByVal newstate As HitType)


        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "UPDATE hits set hitstring=@HIT,hittype=@HITTYPE,observed=@OBSERVED where path=@PATH and hitstring=@OLDHIT"

        q.Parameters.AddWithValue("HIT", "X")
        q.Parameters.AddWithValue("HITTYPE", newstate.GetHashCode)
        q.Parameters.AddWithValue("OBSERVED", DateTime.Now.ToString)
        q.Parameters.AddWithValue("PATH", path)
        q.Parameters.AddWithValue("OLDHIT", hit)
        q.ExecuteNonQuery()
        q.Dispose()

    End Sub

    ''' <summary>
    ''' Counts hits inside of a file.
    ''' </summary>
    ''' <param name="pPath">Path to check for hits on</param>
    ''' <returns>Count of hits, -1 if error</returns>
    ''' <remarks></remarks>
    Public Function countHitsInFile(ByVal pPath As String, Optional ByVal filterRedacted As Boolean = False) As Integer
        ' Stays -1 when the path has no files row, so a file present with no hits can be told
        ' apart by its 0.
        Dim hitcount As Integer = -1

        ' Is the file in the scan in first place or are we following a foreign DB history?
        If isFileInScan(pPath) Then

            Try
                Dim q As SQLiteCommand = cnn.CreateCommand
                q.CommandText = "SELECT COUNT(*) from hits WHERE path=@PATH "

                If filterRedacted Then
                    ' Keeps only hittype 0, the same filter GetHitsFromFile applies when
                    ' FilterRedacted is set.
                    q.CommandText = q.CommandText & " And hittype = 0"
                End If

                q.Parameters.AddWithValue("PATH", pPath)
                hitcount = CType(q.ExecuteScalar, Integer)
                q.Dispose()
            Catch ex As Exception
                If MyArgs(ArgOpts.debug) Then wLogDebug("Failed to get count of hits in file (" & pPath & "): " & ex.ToString)
                Debug.Print("Failed to get count of hits in file (" & pPath & "): " & ex.ToString)
            End Try
        End If

        Return hitcount
    End Function
    ''' <summary>
    ''' Returns the files rowid for the exact path, or 0 when there is none because the null scalar
    ''' converts to 0. AddIncrementals, DeleteFileFromDB and getListOfHitswMatchTypesInFile use it
    ''' to locate hitMatches rows.
    ''' </summary>
    Public Function getFileRowID(ByVal pPath As String) As Long
        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT rowid FROM files WHERE path=@PATH"
        q.Parameters.AddWithValue("PATH", pPath)

        Dim rowID As Integer = CType(q.ExecuteScalar, Integer)
        q.Dispose()

        Return rowID

    End Function
    ''' <summary>
    ''' Returns scanlength as text for the exact path; a row whose scanlength was never set gives an
    ''' empty string. A path with no row throws, because ExecuteScalar gives Nothing and ToString is
    ''' then called on it.
    ''' </summary>
    Public Function getFileScanLength(ByVal pPath As String) As String
        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT scanlength FROM files WHERE path=@PATH"
        q.Parameters.AddWithValue("PATH", pPath)

        Dim ScanLength As String = CType(q.ExecuteScalar, Object).ToString
        q.Dispose()

        Return ScanLength

    End Function
    ''' <summary>
    ''' Returns fsize for the exact path, with a missing row converting to 0. Errors propagate.
    ''' </summary>
    Public Function getFileSize(ByVal pPath As String) As Long
        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT fsize FROM files WHERE path=@PATH"
        q.Parameters.AddWithValue("PATH", pPath)

        Dim fsize As Long = CType(q.ExecuteScalar, Object)
        q.Dispose()

        Return fsize

    End Function
    ''' <summary>
    ''' Checks if the file is already in the current state
    ''' </summary>
    ''' <param name="pPath">Path to check</param>
    ''' <returns>True if the path is in the state, false if not</returns>
    ''' <remarks></remarks>
    Public Function isFileInScan(ByVal pPath As String) As Boolean
        Dim q As SQLiteCommand = cnn.CreateCommand
        Dim OP As Boolean = False
        q.CommandText = "SELECT rowid FROM files WHERE path=@PATH"
        q.Parameters.AddWithValue("PATH", pPath)

        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
        If sqlr.HasRows Then
            OP = True
        Else
            OP = False
        End If

        sqlr.Close()
        q.Dispose()
        Return OP
    End Function

    ''' <summary>
    ''' Checks if a file was scanned.
    ''' </summary>
    ''' <param name="pPath">Path to check</param>
    ''' <returns>True if scanned, false if not</returns>
    ''' <remarks></remarks>
    Public Function wasFileScanned(ByVal pPath As String) As Boolean
        Dim q As SQLiteCommand = cnn.CreateCommand
        Dim OP As Boolean = False
        q.CommandText = "SELECT rowid, scanned FROM files WHERE path=@PATH"
        q.Parameters.AddWithValue("PATH", pPath)
        Debug.Print("wasFileScanned(" & pPath & ") - 01")
        Dim sqlr As SQLiteDataReader = q.ExecuteReader(CommandBehavior.SequentialAccess)
        Debug.Print("wasFileScanned(" & pPath & ") - 02")
        If sqlr.Read() Then
            Debug.Print("wasFileScanned(" & pPath & ") - 03")
            ' scanned is 0 or 1 as SetFileScanState and the files defaults leave it, and any
            ' nonzero value counts as scanned. The path is compared exactly, so a path with no row
            ' gives False.
            OP = CType(sqlr(1), Long) <> 0
        Else
            Debug.Print("wasFileScanned(" & pPath & ") - 05")
            OP = False
        End If
        sqlr.Close()
        q.Dispose()
        Return OP
    End Function
    ''' <summary>
    ''' Counts every files row, scanned or not. Errors propagate.
    ''' </summary>
    Public Function countAllFiles() As Long

        Dim q As SQLiteCommand = cnn.CreateCommand
        Dim cnt As Long = 0
        q.CommandText = "SELECT COUNT(*) from files"
        cnt = CType(q.ExecuteScalar, Long)

        q.Dispose()

        Return cnt

    End Function
    ''' <summary>
    ''' Counts every hits row of every type. Errors propagate.
    ''' </summary>
    Public Function countAllHits() As Long

        Dim q As SQLiteCommand = cnn.CreateCommand
        Dim cnt As Long = 0
        q.CommandText = "SELECT COUNT(*) from hits"
        cnt = CType(q.ExecuteScalar, Long)

        q.Dispose()

        Return cnt

    End Function
    ''' <summary>
    ''' Turns a keyfile into the database password: the uppercase hex of the SHA-1 of its contents,
    ''' 40 characters long. An empty or Nothing path returns Nothing, meaning no key, and a file
    ''' that cannot be read returns an empty string.
    ''' </summary>
    Public Function GenerateDBPassword(ByVal path As String) As String
        Dim SHA1 As New SHA1CryptoServiceProvider

        Dim strHex As String = ""

        If String.IsNullOrEmpty(path) Then
            Return Nothing
        End If

        Dim fStream As FileStream
        Try
            fStream = New FileStream(path, FileMode.Open, FileAccess.Read)
            SHA1.ComputeHash(fStream)
            fStream.Close()
        Catch ex As Exception
            Return String.Empty
        End Try

        Dim hash() As Byte = SHA1.Hash
        ' BitConverter writes bytes as pairs separated by dashes, such as 0A-1B, so the dashes are
        ' removed to leave plain hex.
        strHex = BitConverter.ToString(hash).Replace("-", String.Empty)

        Debug.Print("MD5hex: " & If(String.IsNullOrEmpty(strHex), "(none)", "(set)"))
        Debug.Print("MD5byte: " & hash.ToString)
        Debug.Print("SHA1: " & SHA1.ToString)

        Return strHex
    End Function
    ''' <summary>
    ''' Reads the stored matchtype for one hit rowid. It returns cleared when the row is missing or
    ''' the value is null.
    ''' </summary>
    Private Function getHitMatchType(ByVal hit As String) As MatchType
        Dim q As SQLiteCommand = cnn.CreateCommand
        q.CommandText = "SELECT matchtype FROM hits WHERE rowid=@rowid"
        q.Parameters.AddWithValue("rowid", hit)
        Dim o As Object = q.ExecuteScalar
        q.Dispose()
        If o Is Nothing OrElse IsDBNull(o) Then Return MatchType.cleared
        Return CType(CInt(o), MatchType)
    End Function
    ''' <summary>
    ''' Maps a hit's match type to a fixed English description for display. Any type not listed,
    ''' including cleared from a missing row, reads as a custom match.
    ''' </summary>
    Public Function GetHitType(ByVal path As String, ByVal hit As String) As String
        Dim ss As String = ""
        Dim MT As MatchType = getHitMatchType(hit)

        Select Case MT
            Case MatchType.CCN
                ss = "Credit Card Number"
            Case MatchType.IBAN
                ss = "Non-US Bank Account Number"
            Case MatchType.NINO
                ss = "National Insurance Number"
            Case MatchType.RTN
                ss = "US Routing Transit Number"
            Case MatchType.SIN
                ss = "Social Insurance Number"
            Case MatchType.SSN
                ss = "Social Security Number"
            Case Else
                ss = "Custom match defined by your network administrator"
        End Select

        Return ss
    End Function


    ''' <summary>
    ''' Registers REGEXP as a two-argument scalar SQL function, which IsFP's glob query needs
    ''' because SQLite has no REGEXP of its own. Matching uses .NET regular expressions ignoring
    ''' case, and it succeeds on a match anywhere in the text unless the stored pattern anchors it.
    ''' </summary>
    <SQLite.SQLiteFunction(Name:="REGEXP", Arguments:=2, FuncType:=SQLite.FunctionType.Scalar)> _
    Public Class MyRegEx
        Inherits SQLite.SQLiteFunction

        ''' <summary>
        ''' args(0) is the pattern and args(1) is the tested text. Convert.ToString turns a null
        ''' glob into an empty pattern, which matches any text.
        ''' </summary>
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Debug.Print("SQLiteFuction.REGEXP: input:[" & args(1).ToString & "] / pattern: [" & args(0) & "]")
            Return Text.RegularExpressions.Regex.IsMatch(Convert.ToString(args(1)), Convert.ToString(args(0)), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

    End Class

    ''' <summary>
    ''' Reads the first 16 bytes of the file, sharing it with open writers, and compares them with
    ''' the standard SQLite header text. A file shorter than 16 bytes leaves the rest of the buffer
    ''' zero and compares unequal, and a missing file throws.
    ''' </summary>
    Public Function IsPlainDatabase(ByVal dbPath As String) As Boolean
        Dim head(15) As Byte
        Using fs As New FileStream(dbPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' A single Read may return fewer bytes than asked for, and any unread positions stay
            ' zero.
            fs.Read(head, 0, head.Length)
        End Using
        ' An unencrypted SQLite file begins with this header; a keyed one does not.
        Return Encoding.ASCII.GetString(head) = "SQLite format 3" & vbNullChar
    End Function

    ''' <summary>
    ''' This gives the database open on con the key newKey. SQLCipher's rekey leaves a file that has
    ''' no key yet unencrypted and reports no error, so such a file is copied into a keyed one
    ''' (sqlcipher_export), which takes its place; con is then reopened on it with newKey. A file
    ''' that already has a key is re-keyed in place.
    ''' </summary>
    Public Sub RekeyDatabase(ByVal con As SQLiteConnection, ByVal newKey As String)
        Dim dbPath As String = con.FileName
        ' A keyed file that is to lose its key is exported into a plain copy the same way.
        If Not IsPlainDatabase(dbPath) And Not String.IsNullOrEmpty(newKey) Then
            con.ChangePassword(newKey)
            Return
        End If

        ' For example, C:\s\a.ss3 is exported to C:\s\a.ss3.keyed, which then replaces the
        ' original.
        Dim keyedPath As String = dbPath & ".keyed"
        Dim q As SQLiteCommand = con.CreateCommand
        q.CommandText = "ATTACH DATABASE @PATH AS encrypted KEY @KEY"
        q.Parameters.AddWithValue("PATH", keyedPath)
        ' If turns a Nothing newKey into an empty KEY, which SQLCipher attaches as an unencrypted
        ' copy. This is the case where a keyed file is losing its key.
        q.Parameters.AddWithValue("KEY", If(newKey, ""))
        q.ExecuteNonQuery()
        q.Parameters.Clear()
        q.CommandText = "SELECT sqlcipher_export('encrypted')"
        ' sqlcipher_export copies the schema and data of the main database into the attached one.
        q.ExecuteNonQuery()
        q.CommandText = "DETACH DATABASE encrypted"
        q.ExecuteNonQuery()
        q.Dispose()
        ' The connection is closed before the wipe so the file is not held open while it is
        ' overwritten and deleted.
        con.Close()
        ' The unencrypted file is overwritten before it is deleted, as the program does with
        ' other files it replaces.
        Module2.wipe(dbPath, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)
        ' The exported file takes the original name, so reopening con with its unchanged
        ' connection string reaches it.
        File.Move(keyedPath, dbPath)
        ' The key must be set before Open. An empty or Nothing newKey reopens the file unkeyed,
        ' matching the copy just exported.
        con.SetPassword(newKey)
        con.Open()
    End Sub

End Module
