' Gathers the settings window's control states into the program's shared option globals, then
' applies, saves or drops them when the save button is pressed. The save handler warns about a
' custom pattern still being edited and decides whether the ignore-list database key must change.
' It copies a few special options and then calls grab_interface, which clears each flag word and
' rebuilds it from the checkboxes, radios, drop-downs and numeric boxes. Only when grab_interface
' returns True is the database rekeyed, the new state compared with InitialOpts and SaveConf asked
' to persist it. The other handlers keep dependent controls enabled in step with their parent
' checkboxes and open helper windows or file pickers.
Option Explicit On
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data
Imports spiderValidatorPluginInterface
Imports spiderPluginInterfaces
Imports System.IO
Imports System.Text.RegularExpressions
Imports spider4.Module1
Imports elrelor_regexes

Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False only when the date filter is on and its two times are equal or reversed. By
    ''' then the option words have already been cleared and partly rebuilt, so the caller treats
    ''' False as "not saved" and leaves the window open.
    ''' </summary>
    Private Function grab_interface() As Boolean

        Dim INTERNAL_REGEX_OPTIONS As RegexOptions = RegexOptions.Multiline Or RegexOptions.Compiled

        ' Each flag word is reset before bits are ORed in, so an unchecked box leaves its bit off
        ' rather than keeping a value from an earlier save. RunHour, Crontab and SchedARGS are set
        ' back to fixed defaults here, and MenuOpts starts from FullMask rather than cleared.
        SpiderDiskModeOptions = DiskModeOptions.cleared
        SpiderWebModeOptions = WebModeOptions.cleared
        SpiderLogOptions = LogOptions.cleared
        SpiderRunOptions = RunOptions.cleared
        SpiderRunMode = RunMode.cleared
        MenuOpts = MenuVisibility.FullMask
        SpiderDriveMatchType = DriveType.cleared
        RunHour = 2
        Crontab = ""
        SchedARGS = ""

        ' After this method the run mode is always Disk, replacing the cleared value set just
        ' above.
        SpiderRunMode = RunMode.Disk

        If minimize_when_running.Checked = True Then
            SpiderRunOptions = SpiderRunOptions Or RunOptions.Minimize
        End If
        If suppress_prompt.Checked Then
            SpiderSupressPrompt = True
        Else
            SpiderSupressPrompt = False
        End If
        ' The restore and exit radios are exclusive. If neither is checked, neither bit is set.
        If restore_window_radio.Checked = True Then
            SpiderRunOptions = SpiderRunOptions Or RunOptions.Restore
        ElseIf exit_radio.Checked = True Then
            SpiderRunOptions = SpiderRunOptions Or RunOptions.ExitWhenDone
        End If


        ' StartDir is read from the text box even when AllLocalDrives is checked. In that case
        ' local_drives_box_CheckedChanged has only disabled the box.
        StartDir = startdir_box.Text
        If recurse_box.Checked = True Then
            SpiderDiskModeOptions = SpiderDiskModeOptions Or DiskModeOptions.Recurse
        End If
        If local_drives_box.Checked = True Then
            SpiderDiskModeOptions = SpiderDiskModeOptions Or DiskModeOptions.AllLocalDrives
        End If
        If efs_enc_files.Checked = True Then
            SpiderDiskModeOptions = SpiderDiskModeOptions Or DiskModeOptions.ScanEFS
        End If


        ' Drive type bits accumulate in SpiderDriveMatchType, so several can be set at once. With
        ' none checked the value stays cleared.
        If drive_type_cd.Checked = True Then
            SpiderDriveMatchType = SpiderDriveMatchType Or DriveType.CD
        End If
        If drive_type_local_disk.Checked = True Then
            SpiderDriveMatchType = SpiderDriveMatchType Or DriveType.Localdisk
        End If
        If drive_type_network.Checked = True Then
            SpiderDriveMatchType = SpiderDriveMatchType Or DriveType.Network
        End If
        If drive_type_no_root.Checked = True Then
            SpiderDriveMatchType = SpiderDriveMatchType Or DriveType.NoRoot
        End If
        If drive_type_ramdisk.Checked = True Then
            SpiderDriveMatchType = SpiderDriveMatchType Or DriveType.RAMDrive
        End If
        If drive_type_removable.Checked = True Then
            SpiderDriveMatchType = SpiderDriveMatchType Or DriveType.Removable
        End If

        If reset_atimes_box.Checked Then
            SpiderDiskModeOptions = SpiderDiskModeOptions Or DiskModeOptions.NoAtime
        End If

        ' With nothing selected, VB string comparison treats the Nothing result as equal to
        ' String.Empty, so the date filter is skipped.
        Dim dateDropDownResult As String = CStr(mactime_box.SelectedItem)
        If chk_DateTimeFilter.Checked And (dateDropDownResult <> String.Empty) Then


            Debug.WriteLine("MACTYPE: " + dateDropDownResult.ToString)
            Dim time_select_lo_time As DateTime = time_select_lo.Value
            Dim time_select_hi_time As DateTime = time_select_hi.Value
            ' Two rules are checked. For example, lo 10:00 and hi 10:00 fails the equality test,
            ' and lo 10:00 with hi 09:00 gives CompareTo below zero; both show a message and
            ' return False.
            If time_select_lo_time = time_select_hi_time Then
                MsgBox("Selecting files by timestamp requires two different times.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                Return False
            End If
            If time_select_hi_time.CompareTo(time_select_lo_time) < 0 Then
                MsgBox("End date must be newer than start date.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                Return False
            End If
            ' The cases must match the drop-down item text exactly. Any other text adds no time
            ' range.
            Select Case dateDropDownResult

                Case "Create Time"
                    Match_Time.Add(time_select_lo_time, time_select_hi_time, DateMatch.createtime)
                Case "Access Time"
                    Match_Time.Add(time_select_lo_time, time_select_hi_time, DateMatch.accesstime)

                Case "Modify Time"
                    Match_Time.Add(time_select_lo_time, time_select_hi_time, DateMatch.modifytime)

            End Select
        Else
            ' With the filter off, a range is still added, with both ends on the same minimum date
            ' and DateMatch.cleared as its kind.
            Match_Time.Add(Convert.ToDateTime("01/01/0001"), Convert.ToDateTime("01/01/0001"), DateMatch.cleared)

        End If

        ' The pattern holder is emptied and refilled in list view order from each item's Tag. That
        ' Tag must be a searchPatternDesc, or DirectCast throws InvalidCastException. RE_Start is
        ' then replaced with the result of load_system_regexes.
        RE_Start.Clear()
        searchPatternHolder.clearPatterns()
        For Each item As ListViewItem In listView_UnifiedPatternList.Items
            sDebugPrint("dumping SearchPattern from Listview to PatternHolder: " + DirectCast(item.Tag, searchPatternDesc).ToString)
            searchPatternHolder.List.Add(DirectCast(item.Tag, searchPatternDesc))
        Next
        RE_Start = load_system_regexes(Nothing)

        'SET UP SpiderLogOptions
        If send_syslog_box.Checked Then
            SpiderLogOptions = SpiderLogOptions Or LogOptions.LogSyslog
        End If
        ' Loghost and Facility are stored even when syslog is off. A missing facility selection
        ' falls back to the literal "facility".
        Loghost = syslog_host.Text
        Facility = CStr(log_facility_box.SelectedItem)
        Debug.Print("BYKAI: Facility: " + Facility)
        If Facility = String.Empty Then
            Facility = "facility"
        End If
        If send_to_evt_box.Checked Then
            SpiderLogOptions = SpiderLogOptions Or LogOptions.LogEvt
        End If

        If progress2evt_box.Checked Then
            SpiderLogOptions = SpiderLogOptions Or LogOptions.LogProgress
        End If


        ' The prompt-before-move/delete choice travels as a bit in the log options word, not in
        ' the run options.
        If prompt_before_move_delete.CheckState = CheckState.Checked Then
            SpiderLogOptions = SpiderLogOptions Or LogOptions.PromptBeforeAction
        End If

        ' The hold_ fields are filled by the extension and path helper windows opened from this
        ' form. They reach the live globals only here.
        KeepExts = hold_KeepExts
        SkipExts = hold_SkipExts
        SkipPaths = hold_SkipPaths
        ' Skip paths are matched by their globs, which are otherwise built only when settings are read.
        PathUtil.paths2globs(SkipPaths, SkipPaths2Globs)

        'SET VALIDATOR SSN AREA NUMBER RANGES
        SSNAreaHi = hold_SSNAreaHi
        ' The SSN area bounds are committed from the hold_ fields in the same way.
        SSNAreaLo = hold_SSNAreaLo



        SpiderUsePlugins = chk_AllowPlugins.Checked
        SpiderReportNotices = chk_ReportNotices.Checked
        SpiderReportHashes = chk_ReportHash.Checked
        SpiderReportPowerChanges = chk_ReportPower.Checked

        ' The encryption and decryption choices are not reset at the top of this method. If no
        ' radio in a group is checked, the earlier value stays.
        If radio_Encrypt_DefaultKeyfile.Checked Then
            EncryptScans = EncryptScanBy.defaultKeyfile
        ElseIf radio_Encrypt_CustomKeyfile.Checked Then
            EncryptScans = EncryptScanBy.customKeyfile
        ElseIf radio_Encrypt_Password.Checked Then
            EncryptScans = EncryptScanBy.password
        ElseIf radio_Encrypt_Ask.Checked Then
            EncryptScans = EncryptScanBy.askEachTime
        End If

        If radio_Decrypt_DefaultKeyfile.Checked Then
            DecryptScans = EncryptScanBy.defaultKeyfile
        ElseIf radio_Decrypt_CustomKeyfile.Checked Then
            DecryptScans = EncryptScanBy.customKeyfile
        ElseIf radio_Decrypt_Password.Checked Then
            DecryptScans = EncryptScanBy.password
        ElseIf radio_Decrypt_Ask.Checked Then
            DecryptScans = EncryptScanBy.askEachTime
        End If

        ' BLAH means the database gets no key. defaultFPdbKeyFilePath is replaced only for the
        ' other-keyfile choice and otherwise keeps its previous value.
        If radio_FPdb_Nothing.Checked Then
            EncryptFPdb = EncryptScanBy.BLAH
        ElseIf radio_FPdb_DefaultKeyFile.Checked Then
            EncryptFPdb = EncryptScanBy.defaultKeyfile
        ElseIf radio_FPdb_AnotherKeyfile.Checked Then
            EncryptFPdb = EncryptScanBy.customKeyfile
            defaultFPdbKeyFilePath = txt_FPdb_AnotherKeyFilePath.Text
        End If


        defaultKeyFilePath = txt_DefaultKeyFileLocation.Text

        'SPECIALS
        SpiderScanOneFile = chk_ScanThisFile.Checked

        ' The unit is found by substring in the selected item text, so a selection is required.
        ' Text with no unit tag is taken as bytes. For example, 1.5 with "(MB)" gives
        ' 1.5*1024*1024 = 1572864. Convert.ToInt64 rounds a fractional Decimal. -1 means no upper
        ' limit.
        If chk_SkipFileSize_LargerThan.Checked = True Then
            Dim holdLargerThan As Decimal = num_SkipFileSize_LargerThan.Value

            Dim FinalHoldLargerThanInt As Int64 = -1
            If cmb_FileSizeSkip_LargerThan.SelectedItem.ToString.Contains("(GB)") Then
                FinalHoldLargerThanInt = Convert.ToInt64(holdLargerThan * 1024 * 1024 * 1024)

            ElseIf cmb_FileSizeSkip_LargerThan.SelectedItem.ToString.Contains("(MB)") Then
                FinalHoldLargerThanInt = Convert.ToInt64(holdLargerThan * 1024 * 1024)
            ElseIf cmb_FileSizeSkip_LargerThan.SelectedItem.ToString.Contains("(KB)") Then
                FinalHoldLargerThanInt = Convert.ToInt64(holdLargerThan * 1024)
            ElseIf cmb_FileSizeSkip_LargerThan.SelectedItem.ToString.Contains("(TB)") Then
                FinalHoldLargerThanInt = Convert.ToInt64(holdLargerThan * 1024 * 1024 * 1024 * 1024)
            Else
                FinalHoldLargerThanInt = Convert.ToInt64(holdLargerThan)
            End If
            SkipFileSizeMax = FinalHoldLargerThanInt
        Else
            SkipFileSizeMax = -1
        End If


        ' This works the same way as the upper limit. For example, 4 with "(KB)" gives 4096. -1
        ' means no lower limit.
        If chk_SkipFileSize_LessThan.Checked = True Then
            Dim holdSkipLessThan As Decimal = num_SkipFileSize_LessThan.Value

            Dim FinalHoldLessThanInt As Int64 = -1
            If cmb_FileSizeSkip_LessThan.SelectedItem.ToString.Contains("(GB)") Then
                FinalHoldLessThanInt = Convert.ToInt64(holdSkipLessThan * 1024 * 1024 * 1024)

            ElseIf cmb_FileSizeSkip_LessThan.SelectedItem.ToString.Contains("(MB)") Then
                FinalHoldLessThanInt = Convert.ToInt64(holdSkipLessThan * 1024 * 1024)
            ElseIf cmb_FileSizeSkip_LessThan.SelectedItem.ToString.Contains("(KB)") Then
                FinalHoldLessThanInt = Convert.ToInt64(holdSkipLessThan * 1024)
            ElseIf cmb_FileSizeSkip_LessThan.SelectedItem.ToString.Contains("(TB)") Then
                FinalHoldLessThanInt = Convert.ToInt64(holdSkipLessThan * 1024 * 1024 * 1024 * 1024)
            Else
                FinalHoldLessThanInt = Convert.ToInt64(holdSkipLessThan)
            End If
            SkipFileSizeMin = FinalHoldLessThanInt
        Else
            SkipFileSizeMin = -1
        End If

        ' Each case must match the drop-down text exactly. Unmatched text leaves
        ' GlobalIgnoreCompareBy as it was.
        Select Case cmb_WhitelistCompare.SelectedItem.ToString
            Case "Do not compare against Global Ignore List"
                GlobalIgnoreCompareBy = WhiteListCompare.NoCompare
            Case "Compare against pathname/pattern only"
                GlobalIgnoreCompareBy = WhiteListCompare.PathOnly
            Case "Compare against pathname/pattern AND SHA1"
                GlobalIgnoreCompareBy = WhiteListCompare.PathAndHash
            Case "Compare against SHA1 ONLY"
                GlobalIgnoreCompareBy = WhiteListCompare.HashOnly
        End Select


        ' The interval is stored in milliseconds. For example, 2 "Minutes" gives 2*60*1000 =
        ' 120000. An unrecognised unit leaves -1 even with the heartbeat on.
        If chk_Heartbeat.Checked Then
            SpiderRemoteLogHeartbeat = True
            Dim holdIntervalUint As Decimal = num_Heartbeat_Interval.Value

            Dim holdInterval As Long = -1
            If cmb_Heartbeat_Interval.SelectedItem.ToString() = "Milliseconds" Then
                holdInterval = Convert.ToInt64(holdIntervalUint)
            ElseIf cmb_Heartbeat_Interval.SelectedItem.ToString() = "Seconds" Then
                holdInterval = Convert.ToInt64(holdIntervalUint * 1000)
            ElseIf cmb_Heartbeat_Interval.SelectedItem.ToString() = "Minutes" Then
                holdInterval = Convert.ToInt64(holdIntervalUint * 60 * 1000)
            End If

            SpiderRemoteLogHeartbeatInterval = holdInterval
        Else
            SpiderRemoteLogHeartbeat = False
            SpiderRemoteLogHeartbeatInterval = -1
        End If


        SpiderReportFileDitches = chk_ReportDitches.Checked

        'reset signal loss stuff
        onSyslogSignalLoss = onSignalLoss.cleared
        onSyslogSignalFail = onSignalLoss.cleared
        syslogSignalLossCheckInterval = 0
        maxSyslogPings = 0
        timesCheckedOnSyslogPing = 0
        syslogSignalFailed = False
        syslogKillScanFlag = False

        If chk_Syslog_SignalLoss.Checked Then
            Select Case cmb_Syslog_SignalLoss.SelectedItem.ToString()
                Case "Do Nothing"
                    onSyslogSignalLoss = onSignalLoss.doNothing
                Case "Pause Scan"
                    onSyslogSignalLoss = onSignalLoss.suspendScan
                Case "End Scan"
                    onSyslogSignalLoss = onSignalLoss.endScan
            End Select
        End If
        ' Both Enabled and Checked are required, so a checked box that its parent has disabled is
        ' ignored. For example, 30 "Seconds" gives 30000 ms.
        If chk_Syslog_Reconnect.Enabled And chk_Syslog_Reconnect.Checked Then
            Dim holdReconnectUint As Decimal = num_Syslog_Reconnect_Interval.Value

            Dim holdReconnect As Int64 = -1
            If cmb_Syslog_Reconnect_Interval.SelectedItem.ToString() = "Milliseconds" Then
                holdReconnect = Convert.ToInt64(holdReconnectUint)
            ElseIf cmb_Syslog_Reconnect_Interval.SelectedItem.ToString() = "Seconds" Then
                holdReconnect = Convert.ToInt64(holdReconnectUint * 1000)
            ElseIf cmb_Syslog_Reconnect_Interval.SelectedItem.ToString() = "Minutes" Then
                holdReconnect = Convert.ToInt64(holdReconnectUint * 60 * 1000)
            End If

            syslogSignalLossCheckInterval = holdReconnect
        End If

        ' CInt rounds the numeric box value. "Resume Scanning" maps to doNothing, meaning no
        ' further action once the retries are used up.
        If chk_Syslog_MaxTries.Enabled And chk_Syslog_MaxTries.Checked Then
            maxSyslogPings = CInt(num_Syslog_MaxTries.Value)
            Select Case cmb_Syslog_SignalFail.SelectedItem.ToString()
                Case "Remain Paused"
                    onSyslogSignalFail = onSignalLoss.suspendScan
                Case "Resume Scanning"
                    onSyslogSignalFail = onSignalLoss.doNothing
                Case "End Scan"
                    onSyslogSignalFail = onSignalLoss.endScan
            End Select
        End If

        'OLE DB
        SpiderShowOLEDBWarning = chk_OLEDbWarn.Checked

        Return True
    End Function


    ''' <summary>
    ''' The ignore-list key decision and the special options are read before grab_interface runs,
    ''' because grab_interface overwrites the fingerprint key globals from the same controls.
    ''' </summary>
    Private Sub save_opts_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_opts_button.Click
        'Sanity Check
        If ((RE_EDIT = editState.EDIT) Or (RE_EDIT = editState.NEWENTRY)) Then
            If MsgBox("There might be an UNSAVED CHANGE to a custom regex." + vbCrLf +
                       "Press Cancel to go back and make sure everything is saved." + vbCrLf +
                       "Press OK to continue, and discard any potential changes to the custom regex.",
                       MsgBoxStyle.OkCancel, "Unsaved Custom Regex Change?") = MsgBoxResult.Cancel Then
                Return
            End If
        End If
        'Sanity Check

        Dim i As MsgBoxResult
        Dim tmpstr As String = ""

        'ENCRYPT FINGERPRINT DATABASE
        'the global ignore list (fingerprint database) does not need to be decrypted by thee user.
        'it is automatically decrypted during the connection phase using a series of simple hashes
        'This keeps the user from having to enter decypt passwords and keyfiles every time the GIL is opened


        Dim newFPdbKeyGen As EncryptScanBy
        ' If none of the three radios is checked, newFPdbKeyGen keeps the enum's zero value.
        Dim turnEncryptOnOff As Boolean = False
        If radio_FPdb_Nothing.Checked Then
            newFPdbKeyGen = EncryptScanBy.BLAH
        ElseIf radio_FPdb_DefaultKeyFile.Checked Then
            newFPdbKeyGen = EncryptScanBy.defaultKeyfile
        ElseIf radio_FPdb_AnotherKeyfile.Checked Then
            newFPdbKeyGen = EncryptScanBy.customKeyfile
        End If


        ' The key choice is compared with the mode the window opened with, because grab_interface
        ' (also run by Options > Export as XML) overwrites EncryptFPdb and defaultFPdbKeyFilePath
        ' with the same controls, and the database would then never be rekeyed.
        If newFPdbKeyGen <> InitialFPdbEncryptMode Then
            turnEncryptOnOff = True
        ElseIf (newFPdbKeyGen = EncryptScanBy.customKeyfile) And (defaultFPdbKeyFilePath <> txt_FPdb_AnotherKeyFilePath.Text) Then
            turnEncryptOnOff = True
        Else
            turnEncryptOnOff = False
        End If

        'ENCRYPT FINGERPRINT DATABASE

        'VISUAL STATS FORM
        special_statsFormVisible = chk_StatsForm.Checked
        ' These special options are applied before grab_interface, so they take effect even when
        ' it fails. Convert.ToInt32 throws if the page size text is not a number.
        special_PageSize = Convert.ToInt32(cmb_Page_Size.Text)
        special_createIndexes = chk_Indexes.Checked
        special_PragmaSycOff = chk_SyncOFF.Checked
        special_CommitPerDrive = opt_CommitPerDrive.Checked
        Form1.glob_ThreadPriority = toThreadPriority(cmb_ThreadPriority.Text)


        ' On failure only the message is shown, and the window stays open for correction.
        If grab_interface() = False Then
            i = MsgBox("There was an error.  Configuration not saved.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
        Else
            'APPLY ENCRYPTION KEY CHANGE TO THE GLOBAL IGNORE LIST
            'NOTE THAT THIS IS CALLED AFTER A SUCCESSFUL GRAB INTERFACE, SO INTERNAL CHANGES WILL NOT BE AFFECTED
            'BY THIS STEP BECAUSE THE GLOBALS HAVE NOT YET BEEN COMMITTED BY THE SaveConf FUNCTION
            If turnEncryptOnOff Then
                ' A Closed or Broken connection skips the rekey with a message. Any other state
                ' goes ahead.
                If (cnnFP.State = ConnectionState.Closed) Or (cnnFP.State = ConnectionState.Broken) Then
                    MsgBox("Unable to connect to Global Ignore List database. Unable to change encryption key.")
                Else
                    Dim holdPasswordStr As String = ""

                    ' A BLAH choice passes Nothing as the password. The default keyfile path used
                    ' here is the one grab_interface has just copied from
                    ' txt_DefaultKeyFileLocation.
                    Select Case newFPdbKeyGen
                        Case EncryptScanBy.BLAH
                            holdPasswordStr = Nothing
                        Case EncryptScanBy.defaultKeyfile
                            holdPasswordStr = SQL.GenerateDBPassword(defaultKeyFilePath)
                        Case EncryptScanBy.customKeyfile
                            holdPasswordStr = SQL.GenerateDBPassword(txt_FPdb_AnotherKeyFilePath.Text)
                    End Select
                    SQL.RekeyDatabase(cnnFP, holdPasswordStr)


                End If
            End If
            'APPLY ENCRYPTION KEY CHANGE TO THE GLOBAL IGNORE LIST


            Debug.WriteLine("Initial Opts: " + InitialOpts)
            Debug.WriteLine("New Opts: " + GetConfigState())

            Dim MB_BUTTONS_TO_USE As MsgBoxStyle = MsgBoxStyle.OkOnly
            ' If the configuration string is identical to the one captured when the window opened,
            ' the window closes with no save and no message. Prefs_Form_Exists is reset only on
            ' the save path further down.
            If InitialOpts <> GetConfigState() Then
                ConfigChange = True
            Else
                Me.Close()
                Return
            End If


            ' i starts as Yes, so saving goes ahead unless the write-back question is asked and
            ' answered No. The question is asked only for an imported config file, a real change
            ' and the CLA argument being off.
            i = MsgBoxResult.Yes
            If MyArgs.GetIsPassedConfigFile = True And ConfigChange = True And MyArgs(ArgOpts.CLA) = False Then
                tmpstr = "New configuration applied." + vbCrLf + vbCrLf +
                         "Would you like to write the settings back to the imported configuration file?"
                i = MsgBox(tmpstr, MsgBoxStyle.YesNo, My.Resources.OUR_NAME)
            End If

            If ((i = MsgBoxResult.Yes) Or (i = MsgBoxResult.Ok)) Then
                Dim fm As FailMode = FailMode.cleared

                ' SaveConf reports failures through the fm flags. Either or both messages are
                ' joined, and the handler exits with the window still open.
                If SaveConf(fm) Then
                    tmpstr = "New configuration saved!"

                    If InitialOpts <> GetConfigState() Then
                        Debug.WriteLine("Configuration changed.")
                        ConfigChange = True
                    End If

                Else
                    If (fm And FailMode.UserConfig) <> 0 Then
                        tmpstr = "Error saving Spider configuration." + vbCrLf
                    End If
                    If (fm And FailMode.GlobalConfig) <> 0 Then
                        tmpstr += "Error saving Spider configuration elements that require administrative rights."
                    End If
                    i = MsgBox(tmpstr, MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                    Exit Sub
                End If
            Else
                tmpstr = "New configuration applied."
            End If
            i = MsgBox(tmpstr, MB_BUTTONS_TO_USE, My.Resources.OUR_NAME)
            Prefs_Form_Exists = False
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' In XML config mode the checkpoint path is blanked in the XML file. Otherwise it is blanked
    ''' in the registry under HKCU or HKLM, following SpiderConfigLoc.
    ''' </summary>
    Private Sub clear_checkpoints_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim mba As MsgBoxResult
        Dim regkey As RegistryKey
        Dim e2 As Exception

        If CBool(MyArgs.Item(ArgOpts.XMLconfig)) = True Then
            ConfigOpt.SetOption("CheckPointPath", "")
            ConfigOpt.Store(CStr(MyArgs.GetXMLConfigPath))
        Else
            'CHANGE CHECKPOINTS IN REGISTRY
            Try
                If SpiderConfigLoc = ConfigLoc.HKCU Then
                    ' CreateSubKey opens the key or creates it. An exception, such as missing
                    ' rights under HKLM, ends the handler with a message before SetValue.
                    regkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\AlmeNia\Spider4")
                Else
                    regkey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\AlmeNia\Spider4")
                End If
            Catch e2
                mba = MsgBox("Spider registry keys not found.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)
                Exit Sub
            End Try
            regkey.SetValue("CheckPointPath", "")
            regkey.Close()
        End If
        mba = MsgBox("Last file scanned reset.", MsgBoxStyle.OkOnly, My.Resources.OUR_NAME)

    End Sub

    ''' <summary>
    ''' The window opens only if none is open already. It receives the current hold lists, and both
    ''' lists are read back right after Show returns.
    ''' </summary>
    Private Sub skip_exts_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles skip_exts_button.Click
        If Types_Form_Exists = False Then
            Dim f6 = New Form6(hold_KeepExts, hold_SkipExts, False)
            f6.Show()
            hold_KeepExts = f6.GetKeepExts
            hold_SkipExts = f6.GetSkipExts
        End If
    End Sub

    Private Sub keep_exts_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Types_Form_Exists = False Then
            Dim f6 As Form6 = New Form6(hold_KeepExts, hold_SkipExts, False)
            f6.Show()
        End If
    End Sub

    ''' <summary>
    ''' Form8_State is set to SkipPaths before the window is shown. hold_SkipPaths is then read from
    ''' the window's getSkipPaths.
    ''' </summary>
    Private Sub skip_path_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles skip_path_button.Click
        If Paths_Form_Exists = False Then
            Dim f8 = New Form8(hold_SkipPaths, hold_SkipContentTypes)
            Form8_State = Form8_Dispo.SkipPaths
            f8.Show()
            hold_SkipPaths = f8.getSkipPaths
        End If
    End Sub

    Private Sub log_attributes_box_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The facility, host and notices controls follow the syslog box. An Indeterminate state
    ''' matches neither case and changes nothing.
    ''' </summary>
    Private Sub send_syslog_box_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles send_syslog_box.CheckedChanged
        Select Case send_syslog_box.CheckState
            Case CheckState.Checked
                log_facility_box.Enabled = True
                syslog_host.Enabled = True
                chk_ReportNotices.Enabled = True
            Case CheckState.Unchecked
                log_facility_box.Enabled = False
                syslog_host.Enabled = False
                chk_ReportNotices.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' Unchecking event logging also unchecks the progress box. grab_interface therefore cannot set
    ''' LogProgress without LogEvt.
    ''' </summary>
    Private Sub send_to_evt_box_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles send_to_evt_box.CheckedChanged
        Select Case send_to_evt_box.CheckState
            Case CheckState.Checked
                progress2evt_box.Enabled = True

            Case CheckState.Unchecked
                progress2evt_box.Checked = False
                progress2evt_box.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' The browser starts at StartDir when that folder exists. An empty selection leaves StartDir
    ''' unchanged. A chosen folder updates the global at once, before any save.
    ''' </summary>
    Private Sub startdir_select_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles startdir_select_button.Click
        Dim newStartDir As String
        Dim FBD = New FolderBrowserDialog

        If Directory.Exists(StartDir) = True Then
            FBD.SelectedPath = StartDir
        End If
        FBD.ShowDialog()
        newStartDir = FBD.SelectedPath
        If newStartDir = String.Empty Then
            Exit Sub
        End If
        StartDir = newStartDir
        startdir_box.Text = StartDir.ToString
    End Sub

    ''' <summary>
    ''' Regex's constructor throws ArgumentException on bad pattern syntax. That exception is caught
    ''' and reported as False.
    ''' </summary>
    Private Function isValidRegex(ByVal [reg_ex] As String) As Boolean
        Try
            Dim Regex_Holder As New Regex([reg_ex])
            Return True
        Catch ex As ArgumentException
            Return False
        End Try
    End Function

    Private Sub select_log_path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim new_log_path As String
        Dim DBFD = New SaveFileDialog
        DBFD.AddExtension = True
        DBFD.CheckPathExists = True
        DBFD.Title = "Select a log file location"
        ' The default extension follows the config mode first and then the CSV log bit. For a
        ' plain log no filter is set.
        If CBool(MyArgs.Item(ArgOpts.XMLconfig)) = True Then
            DBFD.DefaultExt = "xml"
            DBFD.Filter = "xml files (*.xml)|*.xml"
        ElseIf (SpiderLogOptions And LogOptions.CSVLog) <> 0 Then
            DBFD.DefaultExt = "csv"
            DBFD.Filter = "csv files (*.csv)|*.csv"
        Else
            DBFD.DefaultExt = "log"
        End If
        Dim rez As DialogResult = DBFD.ShowDialog()
        new_log_path = DBFD.FileName
        If new_log_path = String.Empty Then
            Exit Sub
        End If
        If Directory.Exists(new_log_path) = True Then
            Dim mbu As MsgBoxResult = MsgBox("Directory selected instead of file.", MsgBoxStyle.Critical, My.Resources.OUR_NAME)

        Else
            Exit Sub

        End If


    End Sub

    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Choosing all local drives switches input from a single start directory to the drive type
    ''' checkboxes.
    ''' </summary>
    Private Sub local_drives_box_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles local_drives_box.CheckedChanged

        If local_drives_box.CheckState = CheckState.Checked Then
            drive_types_box.Enabled = True
            startdir_box.Enabled = False
            startdir_select_button.Enabled = False
        Else
            drive_types_box.Enabled = False
            startdir_box.Enabled = True
            startdir_select_button.Enabled = True
        End If
    End Sub

    Private Sub all_mbx_hits_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub date_picker_label_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles date_picker_label.Click

    End Sub

    ''' <summary>
    ''' Both pickers are set to the same minimum value. With the filter checked and these times,
    ''' grab_interface would reject them as equal.
    ''' </summary>
    Private Sub reset_match_times_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reset_match_times.Click
        mactime_box.ResetText()

        time_select_hi.Value = DateTimePicker.MinDateTime
        time_select_lo.Value = DateTimePicker.MinDateTime
    End Sub

    Private Sub filedeletebox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
