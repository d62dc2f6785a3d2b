' Saves the spider's settings to the Windows registry and loads two of its working inputs: the
' built-in detection regexes and the list of scan targets. save_registry_config reads module-level
' settings (option flags, ranges, lists, credentials) and writes them under a fixed Software
' subkey. It uses either HKCU or HKLM, chosen by SpiderConfigLoc. List-valued settings are kept as
' numbered values in child keys. load_system_regexes expands pattern descriptors into a linked
' RegexList. readTargetList turns a plain or encrypted target file into concrete file and
' directory paths, catching and logging its own exceptions.
Imports System.Data.SQLite
Imports System.DirectoryServices
Imports System.IO
Imports System.Management
Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.Collections
Imports System.Data
Imports System.util
Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.Diagnostics
Imports ICSharpCode.SharpZipLib.GZip
Imports System.Security.Cryptography
Imports X4U
Imports X4U.contentTypeProsessor

Partial Public Module Module1


    ''' <summary>
    ''' Writes the module-level settings and returns True on success. It returns False when the
    ''' settings menu is hidden or a value write fails. When NewConfig is True it first builds the
    ''' key chain and later returns before touching the regex subkeys. A failed write closes the key
    ''' and returns at once, so values written before it stay in the registry and those after it
    ''' keep their old contents. If the main or list keys cannot be opened, it shows a message and
    ''' ends the process instead of returning.
    ''' </summary>
    Public Function save_registry_config(ByVal NewConfig As Boolean) As Boolean
        Dim key As Microsoft.Win32.RegistryKey
        ' When the menu flags include NoSettings, configuration is locked and nothing is written.
        If ((MenuOpts And MenuVisibility.NoSettings) = MenuVisibility.NoSettings) Then
            Return (False)
        End If
        ' CreateSubKey opens an existing key or creates it, so building each level separately also
        ' works on a configuration that already exists. Each handle is closed right away because
        ' only the final key is reopened below.
        If NewConfig Then
            Try
                If (SpiderConfigLoc = ConfigLoc.HKCU) Then
                    key = Registry.CurrentUser.CreateSubKey("Software")
                    key.Close()
                    key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia")
                    key.Close()
                    key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4")
                    key.Close()
                Else
                    key = Registry.LocalMachine.CreateSubKey("Software")
                    key.Close()
                    key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia")
                    key.Close()
                    key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")
                    key.Close()
                End If

            Catch ex As Exception
                Return (False)
            End Try
        End If
        'create registry structure


        Try
            ' The store (current user or local machine) comes from SpiderConfigLoc, and every
            ' later write in this function follows the same choice except UpdateURL.
            If (SpiderConfigLoc = ConfigLoc.HKCU) Then
                key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4")
            Else
                key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")
            End If
        Catch
            MsgBox("Registry keys for spider not found.", , My.Resources.OUR_NAME)
            Environment.Exit(1)
        End Try
        ' Enumerations such as SpiderLogAttributes are stored through GetHashCode, which for an
        ' enum hashes its underlying value, so a flag combination is saved as one integer.
        Try
            Debug.WriteLine("logmask: " & SpiderLogAttributes.GetHashCode.ToString())
            key.SetValue("LogMask", SpiderLogAttributes.GetHashCode)
        Catch ex As Exception
            key.Close()
            Return False
        End Try
        Try
            key.SetValue("SpiderDiskModeOptions", SpiderDiskModeOptions.GetHashCode)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("SpiderDriveMatchType", SpiderDriveMatchType.GetHashCode)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("SpiderWebModeOptions", SpiderWebModeOptions.GetHashCode)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("SpiderLogOptions", SpiderLogOptions.GetHashCode)
        Catch ex As Exception
            key.Close()
            Return False
        End Try
        Try

        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("SpiderRunOptions", SpiderRunOptions.GetHashCode)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("SpiderRunMode", SpiderRunMode.GetHashCode)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("MenuOpts", MenuOpts.GetHashCode)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try

        Try
            key.SetValue("SSNAreaLo", SSNAreaLo)
            key.SetValue("SSNAreaHi", SSNAreaHi)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try

        Try
            key.SetValue("MaxURLDepth", MaxURLDepth)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("MaxContentLength", MaxContentLength)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try

        Try
            key.SetValue("DomainDepth", DomainDepth)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try

        Try
            ' The date filter is saved as three values: the match type as an integer, and both
            ' bounds as strings. Date.ToString formats those bounds in the current culture, so
            ' reading them back depends on that culture.
            Dim dtType As DateMatch
            dtType = Match_Time.GetMatchType
            Debug.WriteLine("Saving datematch: " & dtType.GetHashCode.ToString)
            key.SetValue("DateMatch", dtType.GetHashCode)


            Dim dt As Date = Match_Time.GetDateLo
            key.SetValue("DateLo", dt.ToString)
            dt = Match_Time.GetDateHi
            key.SetValue("DateHi", dt.ToString)
        Catch ex As Exception
            Debug.WriteLine("exception: " & ex.ToString)
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("SSNxmlPath", SSN_XML_PATH)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("StartDir", StartDir.ToString)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try

        Try
            key.SetValue("StateFileDir", StateFileDir)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try

        ' UpdateURL always goes to the local-machine key, whatever SpiderConfigLoc says. Users
        ' without write access there only get a warning, and the save carries on.
        Try
            Dim keyHKLM As Microsoft.Win32.RegistryKey
            keyHKLM = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")
            keyHKLM.SetValue("UpdateURL", UpdateURL)
            keyHKLM.Close()
        Catch ex As Exception
            MsgBox("It appears you do not have the necessary permissions to change the update URL", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
        End Try
        Try
            key.SetValue("WebModeStartURL", WebModeStartURL)
        Catch ex As Exception
            Debug.WriteLine("webmode ex: " & ex.ToString)
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("UserAgent", UserAgent)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("BasicAuthUser", BasicAuthUser)
            ' The Basic authentication password is passed through Crypto.SpiderEncrypt with
            ' resource-held parameters before it is stored, so only the encrypted text is written.
            Dim pwd As String = Crypto.SpiderEncrypt(BasicAuthPassword, My.Resources.UA_PASS, My.Resources.SALT, "SHA1", 8, My.Resources.IV, 128)
            key.SetValue("BasicAuthPassword", pwd)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try
        Try
            key.SetValue("LogHost", Loghost)
            key.SetValue("Facility", Facility)
        Catch ex As Exception
            key.Close()
            Return (False)
        End Try


        'save TYPES list
        key.SetValue("TypesList", "")
        ' Both extension values are reset first, so an empty SkipExts leaves SkipList empty rather
        ' than keeping the old text.
        key.SetValue("SkipList", "")
        Debug.WriteLine("writing skiplist/typelist")
        Debug.WriteLine("SkipExts: " & SkipExts.Count.ToString)
        ' Extension lists are flattened to their dictionary keys joined by spaces, with a trailing
        ' space. For example, keys doc and pdf give "doc pdf ". The order follows the dictionary's
        ' enumeration.
        Dim enumTypeList As IDictionaryEnumerator = KeepExts.GetEnumerator()
        Dim TypesList As String = ""
        While enumTypeList.MoveNext()
            TypesList += enumTypeList.Key + " "
        End While
        key.SetValue("TypesList", TypesList.ToString)
        'save EXCEPTIONS list
        If (SkipExts.Count > 0) Then
            Dim enumSkipList As IDictionaryEnumerator = SkipExts.GetEnumerator()
            TypesList = ""
            While enumSkipList.MoveNext()
                Debug.WriteLine("KEY: " + enumSkipList.Key)
                TypesList += enumSkipList.Key + " "


            End While
            Debug.WriteLine("setting Typeslist: " & TypesList)

            key.SetValue("SkipList", TypesList.ToString)
        End If
        'save PATHS list
        Try
            ' On a new configuration the SkipPaths child key is created here. It is then reopened
            ' below for both new and existing configurations.
            If (NewConfig) Then
                Debug.WriteLine("Creating subkey for skippaths")
                If (SpiderConfigLoc = ConfigLoc.HKCU) Then
                    key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\SkipPaths")
                Else
                    key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\SkipPaths")
                End If
                key.Close()
                Debug.WriteLine("done")
            End If
        Catch
            MsgBox("Spider registry keys not found.", , My.Resources.OUR_NAME)
            Environment.Exit(1)
        End Try
        ' Paths are stored as values named "0", "1", and so on under SkipPaths. Old values are
        ' cleared first so a shorter list leaves no stale entries: saving 3 paths over 5 old ones
        ' removes "3" and "4".
        If (SpiderConfigLoc = ConfigLoc.HKCU) Then
            key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\SkipPaths")
        Else
            key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\SkipPaths")
        End If

        Dim x As Integer
        'delete all existing values
        For x = 0 To 255
            ' Only indices 0 through 255 are checked. A missing value reads as the empty default
            ' and is skipped, and any exception ends the clearing loop early.
            Try
                If (key.GetValue(x.ToString, "") <> String.Empty) Then
                    key.DeleteValue(x.ToString)
                End If
            Catch
                Exit For
            End Try
        Next
        ' Numbering restarts at 0 and follows dictionary enumeration order, so an index carries no
        ' meaning beyond position.
        Dim enumSkipList4 As IDictionaryEnumerator = SkipPaths.GetEnumerator()
        Dim i As Integer = 0
        'add new values
        While enumSkipList4.MoveNext()
            key.SetValue(i.ToString, enumSkipList4.Key)
            i += 1
        End While
        key.Close()

        'save MIME list
        Try
            If (NewConfig) Then
                If (SpiderConfigLoc = ConfigLoc.HKCU) Then
                    key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4")
                    key.Close()
                    key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\SkipMIME")
                Else
                    key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")
                    key.Close()
                    key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\SkipMIME")
                End If
                key.Close()
                Debug.WriteLine("done")
            End If
        Catch ex As Exception
            MsgBox("Spider registry keys not found.", , My.Resources.OUR_NAME)
            Environment.Exit(1)
        End Try
        ' SkipMIME uses the same numbered-value layout and clear-then-write sequence as SkipPaths,
        ' holding the keys of SkipContentTypes.
        If (SpiderConfigLoc = ConfigLoc.HKCU) Then
            key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\SkipMIME")
        Else
            key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\SkipMIME")
        End If

        'delete all existing values
        For x = 0 To 255
            Try
                If (key.GetValue(x.ToString, "") <> String.Empty) Then
                    key.DeleteValue(x.ToString)
                End If
            Catch
                Exit For
            End Try
        Next
        'add new values
        Dim skipmime_enum As IDictionaryEnumerator = SkipContentTypes.GetEnumerator
        i = 0
        While skipmime_enum.MoveNext
            key.SetValue(i.ToString, skipmime_enum.Key)
            i += 1
        End While
        key.Close()

        'regex table
        Try
            ' The Regexes child key is created on a new configuration and then opened in every
            ' case. Any failure here ends the process.
            If (NewConfig) Then
                If (SpiderConfigLoc = ConfigLoc.HKCU) Then
                    key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4")
                    key.Close()
                    key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\Regexes")
                Else
                    key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")
                    key.Close()
                    key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\Regexes")
                End If
                key.Close()
            End If
            If (SpiderConfigLoc = ConfigLoc.HKCU) Then
                key = Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4\Regexes")
            Else
                key = Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4\Regexes")
            End If
        Catch e As Exception
            MsgBox("Spider registry keys not found.", , My.Resources.OUR_NAME)
            Environment.Exit(1)
        End Try
        'delete all existing values
        If (NewConfig) Then
            'You would think it would be safe the do this for a new config.  However, we find that something somewhere
            'triggers a "save_registry_config.  If that happens BEFORE the regexes are saved to the database, then
            'there are no regexes to save. 
            PathUtil.paths2globs(SkipPaths, SkipPaths2Globs)
            ' Before returning on a new configuration, the skip paths are converted into glob form
            ' in SkipPaths2Globs. This conversion happens only on this branch.
            Debug.WriteLine("new config established")
            key.Close()
            Return (True)
        End If
        ' For an existing configuration, numbered regex subkeys are removed in order. DeleteSubKey
        ' throws when a subkey is missing, so deletion stops at the first gap: with 0, 1 and 3
        ' present, only 0 and 1 are removed. This function writes no regexes back.
        Dim start_reg As Integer
        For start_reg = 0 To 255
            Debug.WriteLine("deleting subkey " & start_reg.ToString)
            Try
                Debug.Print("BYSAM: start_reg.ToString(): " & start_reg.ToString())
                key.DeleteSubKey(start_reg.ToString)
            Catch dex As Exception
                Debug.WriteLine("deleting regex exception: " & dex.ToString)
                Exit For
            End Try
        Next

        Debug.WriteLine("Save complete")
        key.Close()
        Return (True)
    End Function


    ''' <summary>
    ''' Loads all of Spider's build-in regexes.  These regexes are located
    ''' in the SystemPatternTools module.  
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function load_system_regexes(Optional ByVal sysPatList As Generic.List(Of searchPatternDesc) = Nothing) As RegexList
        ' Without an explicit list, the descriptors returned by
        ' searchPatternHolder.getSystemPatterns are used.
        If (sysPatList Is Nothing) Then
            sysPatList = searchPatternHolder.getSystemPatterns()
        End If
        Dim myreflag As RegexOptions = (RegexOptions.Multiline Or RegexOptions.Compiled)
        Dim regexHolder As New RegexList
        Dim curRegex As RegexEntry

        regexHolder.Clear()

        For Each spd As searchPatternDesc In sysPatList
            Dim spRegexList As ArrayList
            ' Each descriptor can expand to several RegexEntry objects, built from its pattern
            ' name and word-break requirement. They are appended in descriptor order, so the
            ' result keeps that order.
            spRegexList = SystemPatternTools.getRegexForSystemPattern(spd.patternName, spd.reqWordBreaks)
            'loop thru and add 'em to our RegexList
            For Each foo As RegexEntry In spRegexList
                regexHolder.Add(foo)
            Next

        Next
        ' The result is a linked list walked from Head through NextItem. This pass only logs each
        ' entry's name and leaves the list unchanged.
        curRegex = regexHolder.Head
        While Not curRegex Is Nothing
            Debug.WriteLine("Local regexes: " + curRegex.RegName)
            curRegex = curRegex.NextItem
        End While

        Return regexHolder
    End Function

    ''' <summary>
    ''' Builds the scan target list from a file holding one path per line. A line naming an existing
    ''' directory adds that directory's immediate files and subdirectories, without recursion. Any
    ''' other line is added as it is, so file paths and nonexistent paths pass through. For example,
    ''' C:\data holding a.txt and a folder sub yields C:\data\a.txt and C:\data\sub. A missing file
    ''' gives an empty list, and an exception is logged and returns whatever was collected so far.
    ''' </summary>
    Public Function readTargetList(ByVal pPath As String) As ArrayList
        Dim pList As New ArrayList
        If (IO.File.Exists(pPath)) Then

            Try
                Dim oRead As IO.StreamReader = IO.File.OpenText(pPath)
                Dim curDir As String = oRead.ReadLine
                Dim pDecrypt As String
                Dim encrypted As String
                ' Only the first line is read here, to decide the format. The file is reopened
                ' from the start in both branches.
                oRead.Close()


                ' A plain file starts with a drive path (second and third characters ":\") or a
                ' UNC path ("\\"); anything else is treated as encrypted.
                If (Mid(curDir, 2, 2) <> ":\" And (Mid(curDir, 1, 2) <> "\\")) Then
                    'TRUE if this is an encrypted file or an old-style file with no \..\...
                    Debug.Print("***********LIKELY ENCRYPTED")
                    oRead = IO.File.OpenText(pPath)
                    'get rest of file
                    encrypted = oRead.ReadToEnd
                    oRead.Close()
                    ' The whole file is decrypted at once, using a password produced by
                    ' SQL.GenerateDBPassword from entropy_file.
                    pDecrypt = Crypto.SpiderDecrypt(encrypted, SQL.GenerateDBPassword(entropy_file), My.Resources.SALT, "SHA1", 8, My.Resources.IV, 128)
                    Dim SR As New IO.StringReader(pDecrypt)
                    'sanity check
                    curDir = SR.ReadLine
                    Debug.Print("//////////////// FIRST LINE: " + curDir)
                    ' The decrypted first line must again look like a drive or UNC path. If it
                    ' does not, nothing is added and only a debug message is logged.
                    If (Mid(curDir, 2, 2) = ":\" Or (Mid(curDir, 1, 2) = "\\")) Then

                        If (IO.Directory.Exists(curDir)) Then

                            ' The first decrypted line is handled here, before the loop, because
                            ' it was already consumed by the check above.
                            pList.AddRange(IO.Directory.GetFileSystemEntries(curDir))
                        Else 'If the directory is a file or does not exist (wrong slash?), add it only to the list
                            pList.Add(curDir)
                        End If

                        While Not (SR.Peek() = -1)
                            curDir = SR.ReadLine
                            If (IO.Directory.Exists(curDir)) Then
                                pList.AddRange(IO.Directory.GetFileSystemEntries(curDir))
                            Else 'If the directory is a file or does not exist (wrong slash?), add it only to the list
                                pList.Add(curDir)
                            End If
                        End While
                    Else
                        Debug.Print("unexpected ELSE in readTargetList: ")
                        LogHandler.WLogDebug("unexpected ELSE in readTargetList: ")

                    End If
                Else 'unencrypted
                    ' The plain branch rereads from the top, so the first line checked above is
                    ' also processed as a target.
                    oRead = IO.File.OpenText(pPath)
                    Try
                        While Not (oRead.Peek() = -1)
                            curDir = oRead.ReadLine

                            If (IO.Directory.Exists(curDir)) Then

                                pList.AddRange(IO.Directory.GetFileSystemEntries(curDir))
                            Else 'If the directory is a file or does not exist (wrong slash?), add it only to the list
                                pList.Add(curDir)
                            End If
                        End While
                    Finally
                        ' The reader is closed in Finally, so a failure while listing a directory
                        ' still releases the file before the outer handler logs it.
                        oRead.Close()
                    End Try
                    Debug.Print("oRead.closed")
                End If

            Catch ex As Exception
                Debug.Print("Exception in readTargetList: " + ex.ToString)
                LogHandler.WLogDebug("Exception in readTargetList: " + ex.ToString)
            End Try
        End If
        Return pList
    End Function
End Module
