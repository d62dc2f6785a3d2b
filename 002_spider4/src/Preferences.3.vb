' Copies the program's shared settings into the Preferences form's controls when the form opens,
' and closes the form without saving on Cancel. The Load handler sets the shared Prefs_Form_Exists
' flag, which Cancel clears. It also disables XML loading under one menu and argument combination
' and takes a snapshot of the configuration into InitialOpts. It then calls reset_interface to
' fill the controls and load_tooltips to attach hover help. reset_interface reads global flag
' words with bitwise And and builds the unified pattern list in two passes: system pattern stubs
' first, then the live patterns laid over them. It also turns stored sizes and intervals into a
' number plus a unit choice.
Imports System.Math
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the configuration snapshot before reset_interface runs, so InitialOpts holds the
    ''' settings as they were when the form opened. The window title is also adjusted after
    ''' reset_interface, which may have already replaced it.
    ''' </summary>
    Private Sub Preferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Shared flag that marks the form as open; the Cancel handler sets it back to False.
        Prefs_Form_Exists = True

        ' The masked value is compared with the flag itself, so other bits in MenuOpts do not
        ' matter. The menu item is disabled only when NoLoadXML is set and command-line arguments
        ' were given; either condition alone leaves it enabled.
        If (MenuOpts And MenuVisibility.NoLoadXML) = MenuVisibility.NoLoadXML And _
                        MyArgs(ArgOpts.CLA) = True Then
            Me.LoadXMLToolStripMenuItem.Enabled = False
        End If

        Debug.Print("00000000000000000000 SpiderRunOptions: " & SpiderRunOptions.GetHashCode.ToString) 'dbg
        ' Reads the current configuration before any control is filled from it.
        InitialOpts = GetConfigState()

        Debug.Print("load 1")
        reset_interface()
        Debug.Print("load 2")
        load_tooltips()

        Debug.Print("load 3")
        If MyArgs(ArgOpts.CLA) = True Then
            ' This runs after reset_interface, so when a config file was passed the suffix is
            ' added to the title reset_interface set. The result is "Spider Configuration [path]
            ' [Command-line Overrides in effect]*".
            Me.Text = String.Concat(Me.Text, " [", "Command-line Overrides in effect", "]*")
        End If
        Debug.Print("load 4")

        Debug.Print("AdminOpts: " & AdminOpts) 'dbg
        Debug.Print("MenuOpts: " & CInt(MenuOpts)) 'dbg
        Debug.Print("load 5")

    End Sub 'Preferences_Load

    ''' <summary>
    ''' Only clears the open flag and closes the form; nothing in this handler writes control values
    ''' back to the shared settings.
    ''' </summary>
    Private Sub cancel_opts_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel_opts_button.Click
        Prefs_Form_Exists = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Attaches hover text to the option controls and tabs through the form's PrefsToolTips
    ''' component; it changes no settings.
    ''' </summary>
    Private Sub load_tooltips()
        PrefsToolTips.SetToolTip(minimize_when_running, "Spider will minimize to the taskbar while scanning")
        PrefsToolTips.SetToolTip(suppress_prompt, "When loading, do not show the use options prompt before the main window")
        PrefsToolTips.SetToolTip(prompt_before_move_delete, "Will cause Spider to ask each time before moving or deleting files")

        PrefsToolTips.SetToolTip(restore_window_radio, "Spider will restore to a full window when the scan completes")
        PrefsToolTips.SetToolTip(exit_radio, "Spider will close and exit when the scan completes")
        PrefsToolTips.SetToolTip(startdir_box, "Spider will begin scanning at the selected folder")

        PrefsToolTips.SetToolTip(skip_exts_button, "This manages the file types Spider will selectively scan or ignore")
        PrefsToolTips.SetToolTip(skip_path_button, "This manages the folders Spider will selectively ignore")

        PrefsToolTips.SetToolTip(send_to_evt_box, "Spider will log matching file names to the Windows event log service")
        PrefsToolTips.SetToolTip(progress2evt_box, "Spider will send scan progress updates to the Windows event log service")
        PrefsToolTips.SetToolTip(syslog_host, "The fully-qualified hostname of the UNIX syslog server")
        PrefsToolTips.SetToolTip(send_syslog_box, "Spider will log matching file names to a UNIX syslog server")

        PrefsToolTips.SetToolTip(runtime_tab, "Sets various aspects of Spider's behavior during scanning")
        PrefsToolTips.SetToolTip(scan_opts_tab, "Controls directory and file selection attributes")
        PrefsToolTips.SetToolTip(regex_tab, "Manages Spider's search characteristics, the patterns it finds, or custom patterns for local use")
    End Sub

    ''' <summary>
    ''' Sets each control from the matching global setting, flag word or pattern list. The comment
    ''' above the list clear shows it is also run again when XML is imported or settings are
    ''' reverted, so it rebuilds the pattern list from scratch each time.
    ''' </summary>
    Private Sub reset_interface()
        '#Enable Disk Mode Options for Scanning
        Debug.Print("reset interface 1") 'dbg
        ' An Integer And in an If is true when the result is nonzero, so this tests whether the
        ' Disk bit is set in SpiderRunMode.
        If SpiderRunMode And RunMode.Disk Then
            disk_scan_opts_tab.Enabled = True
        ElseIf SpiderRunMode And RunMode.Web Then
        End If
        '#Disable and Enter Values for Runtime Options}
        Debug.Print("reset interface 2") 'dbg
        If SpiderRunOptions And RunOptions.Minimize Then
            minimize_when_running.Checked = True
        Else
            minimize_when_running.Checked = False
        End If

        Debug.Print("reset interface 3") 'dbg
        If SpiderSupressPrompt Then
            suppress_prompt.Checked = True
        Else
            suppress_prompt.Checked = False
        End If

        Debug.Print("reset interface 4") 'dbg
        ' ExitWhenDone is tested first, so if both bits are set the exit radio wins. If neither
        ' bit is set, neither radio is changed here and both keep their current state.
        If SpiderRunOptions And RunOptions.ExitWhenDone Then
            exit_radio.Checked = True
        ElseIf SpiderRunOptions And RunOptions.Restore Then
            restore_window_radio.Checked = True
        End If
        startdir_box.Text = StartDir

        '#Enter Disk Mode options already set in program, configuration file or command-line
        Debug.Print("reset interface 5") 'dbg
        ' The drive type group can only be edited while scanning all local drives; clearing that
        ' bit disables the group.
        If SpiderDiskModeOptions And DiskModeOptions.AllLocalDrives Then
            local_drives_box.Checked = True
            drive_types_box.Enabled = True
        Else
            local_drives_box.Checked = False
            drive_types_box.Enabled = False
        End If

        ' The EFS checkbox is enabled in both branches; only its checked state follows the ScanEFS
        ' bit.
        If (SpiderDiskModeOptions And DiskModeOptions.ScanEFS) = DiskModeOptions.ScanEFS Then
            efs_enc_files.Checked = True
            efs_enc_files.Enabled = True
        Else
            efs_enc_files.Checked = False
            efs_enc_files.Enabled = True
        End If

        ' Each drive type bit is tested on its own, and a box is only ever set to checked here;
        ' boxes for bits that are not set keep whatever state they had.
        If SpiderDriveMatchType And DriveType.CD Then
            drive_type_cd.Checked = True
        End If
        If SpiderDriveMatchType And DriveType.Localdisk Then
            drive_type_local_disk.Checked = True
        End If
        If SpiderDriveMatchType And DriveType.Network Then
            drive_type_network.Checked = True
        End If
        If SpiderDriveMatchType And DriveType.NoRoot Then
            drive_type_no_root.Checked = True
        End If
        If SpiderDriveMatchType And DriveType.RAMDrive Then
            drive_type_ramdisk.Checked = True
        End If
        If SpiderDriveMatchType And DriveType.Removable Then
            drive_type_removable.Checked = True
        End If

        If (SpiderDiskModeOptions And DiskModeOptions.Recurse) = DiskModeOptions.Recurse Then
            recurse_box.Checked = True
        Else
            recurse_box.Checked = False
        End If

        If (SpiderDiskModeOptions And DiskModeOptions.NoAtime) = DiskModeOptions.NoAtime Then
            reset_atimes_box.Checked = True
        Else
            reset_atimes_box.Checked = False
        End If

        '#Enter runtime target search options
        Debug.Print("reset interface 6") 'dbg

        ' A cleared match type resets both pickers to the earliest allowed date and disables the
        ' filter group. Any other type fills the range from Match_Time and maps it to the combo:
        ' create time to index 0, modify to 1, access to 2. An unlisted type leaves the combo
        ' unchanged.
        Dim matchType As DateMatch = CType(Match_Time.GetMatchType, DateMatch)
        Select Case matchType
            Case DateMatch.cleared
                time_select_lo.Value = DateTimePicker.MinDateTime
                time_select_hi.Value = DateTimePicker.MinDateTime
                chk_DateTimeFilter.Checked = False
                grp_DateTimeFilter.Enabled = False
            Case Else
                chk_DateTimeFilter.Checked = True
                grp_DateTimeFilter.Enabled = True

                time_select_lo.Value = Match_Time.GetDateLo
                time_select_hi.Value = Match_Time.GetDateHi

                Select Case matchType
                    Case DateMatch.accesstime
                        mactime_box.SelectedIndex = 2
                    Case DateMatch.createtime
                        mactime_box.SelectedIndex = 0
                    Case DateMatch.modifytime
                        mactime_box.SelectedIndex = 1
                    Case Else

                End Select
        End Select
        ' The description box starts empty on each reset.
        regex_description_box.Text = ""
        Debug.Print("reset interface 8") 'dbg

        ' Assigns the current global extension lists, path list, content types and SSN area bounds
        ' to the form's hold_ fields, so each reset starts them from the live settings.
        hold_KeepExts = KeepExts
        hold_SkipExts = SkipExts
        hold_SkipPaths = SkipPaths
        hold_SkipContentTypes = SkipContentTypes
        hold_SSNAreaHi = SSNAreaHi
        hold_SSNAreaLo = SSNAreaLo

        sDebugPrint("preferences -> reset interface 9: adding Tags to System Patterns")

        '==================================================================
        ' ins and outs of pattern items and listview entries:
        '    a) @reset interface, enumerate system pattern and cook-up a
        '       ListViewItem containing a searchPatternDesc in the .Tag
        '       property. add this to the listview: / / / / This creates a
        '       STUB ENTRY
        '    b) @reset interface, enumerate searchPatternHolder and see if
        '       there's a stub entry in the listview. if there is, check it
        '       and update the tag to the searchPatternDesc from the page
        '       holder. if there isn't, add this down the bottom of the 
        '       list view / / /  THIS ADDS CUSTOM PATTERNS
        '    c) @OK, SAVE or APPLY, look at each entry in the listview and
        '       if it is checked, look for a listviewitem with a non-
        '       nothing tag in it. if a custom pattern, just stick the tag
        '       in the searchPatternPageHolder.  if non-custom but listed,
        '       check if searchPatternPageHolder has the pattern already.
        '       / / / / if name/type/DevVar match, do nothing. if any of the
        '              fields differ, delete and add new
        '    d) @OK, SAVE or APPLY, enumerate listview for checked and 
        '       non- nothing tag fields, if they're not in page holder,
        '       delete them.
        '==================================================================

        Debug.Print("preferences -> reset interface 9.0: adding System Pattern STUBS to Unified Pattern List")
        ' Import XML and Revert fill the list again, so the entries shown before go first.
        listView_UnifiedPatternList.Items.Clear()

        ' First pass: adds one unchecked stub per entry of the system pattern block. Name and Text
        ' are both the pattern's LongName, which the second pass relies on when it searches the
        ' list by text.
        For Each systempattern As KeyValuePair(Of String, SystemPatternTools.SystemPatternDefinitions) In SystemPatternTools.SystemPatternReferenceBlock
            Debug.Print("preferences -> reset interface 9.0.1: adding " & systempattern.Key)
            Dim nuLVI As New ListViewItem
            With nuLVI
                .Name = systempattern.Value.LongName
                .Text = systempattern.Value.LongName
                ' don't care about the empty bloom filter at this point; a stub is unchecked, so disabled
                .Tag = New searchPatternDesc(systempattern.Value, 0, 0, False, 0, False, False, Nothing, True, False)
                .Checked = False
            End With
            listView_UnifiedPatternList.Items.Add(nuLVI)
        Next systempattern
        Debug.Print("preferences -> reset interface 9.1: adding current settings tags/lvi's to Unified Pattern List")

        ' Second pass over the live patterns. Custom patterns are appended at the bottom. A
        ' non-custom name with no key in the system block is only logged. A known name replaces
        ' its stub's Tag with the live pattern and copies its enabled state. The Try wraps the
        ' whole loop, so an exception stops processing of the remaining patterns and is only
        ' printed.
        Try
            For Each searchpattern As searchPatternDesc In searchPatternHolder.List
                Debug.Print("preferences -> reset interface 9.1.1: adding " & searchpattern.patternName)
                Dim patternname As String = ""
                ' Custom entries get a text prefix, so a pattern named Foo appears as "[Custom]:
                ' Foo" and cannot share text with a system stub.
                If searchpattern.customPattern Then
                    patternname = "[Custom]: " & searchpattern.patternName
                    Dim nuLVI As New ListViewItem
                    With nuLVI
                        .Name = patternname
                        .Text = patternname
                        .Tag = searchpattern
                        .Checked = searchpattern.patternEnabled
                    End With
                    listView_UnifiedPatternList.Items.Add(nuLVI)
                ElseIf Not SystemPatternTools.SystemPatternReferenceBlock.ContainsKey(searchpattern.patternName) Then
                    sDebugPrint("Preferences -> reset_interface: Non-Custom Pattern Name not found in SystemPatternReferenceBlock: [" & searchpattern.patternName & "]")
                Else
                    ' The indexer is keyed by patternName, which must match a key in
                    ' SystemPatternReferenceBlock. Names without a key are handled by the
                    ' branch above.
                    Dim spd As SystemPatternTools.SystemPatternDefinitions = _
                                                        SystemPatternTools.SystemPatternReferenceBlock(searchpattern.patternName)
                    ' The stub is found by its LongName text; a negative index means no item has
                    ' that text.
                    Dim lvindex As Integer = getIndexOfListViewItemByText(listView_UnifiedPatternList.Items, spd.LongName)
                    If lvindex >= 0 Then
                        ' Replacing the stub's Tag with the live pattern means the list item now
                        ' carries the current settings instead of the disabled placeholder.
                        With listView_UnifiedPatternList.Items(lvindex)
                            .Checked = searchpattern.patternEnabled
                            .Tag = searchpattern
                        End With
                    Else
                        'should never get here.
                        sDebugPrint("Preferences -> reset_interface: Non-Custom Pattern Name not found in UnifiedPatternList: [" & searchpattern.patternName & "]")
                    End If

                End If
            Next
        Catch ex As Exception
            Debug.Print(ex.ToString)
        End Try
        Debug.Print("reset interface 10") 'dbg

        Debug.Print("reset interface 12") 'dbg
        ' Host and facility are editable only while syslog logging is on, but both are filled from
        ' Loghost and Facility in either case.
        If SpiderLogOptions And LogOptions.LogSyslog Then
            send_syslog_box.Checked = True
            syslog_host.Enabled = True
            log_facility_box.Enabled = True
        Else
            send_syslog_box.Checked = False
            syslog_host.Enabled = False
            log_facility_box.Enabled = False
        End If
        syslog_host.Text = Loghost
        log_facility_box.SelectedItem = Facility

        Debug.Print("reset interface 13") 'dbg

        ' The LogProgress block below runs after this one and sets the progress box's Enabled
        ' again, so its final state depends on LogProgress alone. For example, LogEvt set without
        ' LogProgress leaves the event box checked and the progress box unchecked and disabled.
        If SpiderLogOptions And LogOptions.LogEvt Then
            send_to_evt_box.Checked = True
            progress2evt_box.Enabled = True
        Else
            send_to_evt_box.Checked = False
            progress2evt_box.Enabled = False
        End If
        If SpiderLogOptions And LogOptions.LogProgress Then
            progress2evt_box.Enabled = True
            progress2evt_box.Checked = True
        Else
            progress2evt_box.Enabled = False
            progress2evt_box.Checked = False
        End If

        If SpiderLogOptions And LogOptions.PromptBeforeAction Then
            prompt_before_move_delete.Checked = True
        Else
            prompt_before_move_delete.Checked = False
        End If

        Dim prefs_freq As Integer = CInt(Int(CheckFrequency / 86400))

        ' The plugin folder shown is always the application's startup path followed by "\plugins".
        txt_PluginDir.Text = String.Concat(Application.StartupPath, "\plugins")
        chk_AllowPlugins.Checked = SpiderUsePlugins
        ' The plugin list is cleared before it is refilled, so a repeated reset does not duplicate
        ' names. When plugins are not allowed, the list and group are left as they were.
        If chk_AllowPlugins.Checked = True Then
            grp_PluginInfo.Enabled = True
            lst_Plugins.Items.Clear()
            PluginAdmin.loadValidPlugins()
            For Each pdef As PluginAdmin.SpiderPluginInfo In PluginAdmin.validPluginList
                lst_Plugins.Items.Add(pdef.Name)
            Next
        End If

        chk_ReportNotices.Checked = SpiderReportNotices
        chk_ReportHash.Checked = SpiderReportHashes
        chk_ReportPower.Checked = SpiderReportPowerChanges
        Debug.Print("=====================encryptScans = " & EncryptScans.ToString) 'dbg
        ' Each radio group is set only when the stored value matches one of the listed choices;
        ' otherwise no radio in that group is changed.
        If EncryptScans = EncryptScanBy.defaultKeyfile Then
            radio_Encrypt_DefaultKeyfile.Checked = True
        ElseIf EncryptScans = EncryptScanBy.customKeyfile Then
            radio_Encrypt_CustomKeyfile.Checked = True
        ElseIf EncryptScans = EncryptScanBy.password Then
            radio_Encrypt_Password.Checked = True
        ElseIf EncryptScans = EncryptScanBy.askEachTime Then
            radio_Encrypt_Ask.Checked = True
        End If
        Debug.Print("=====================DecryptScans = " & DecryptScans.ToString) 'dbg
        If DecryptScans = EncryptScanBy.defaultKeyfile Then
            radio_Decrypt_DefaultKeyfile.Checked = True
        ElseIf DecryptScans = EncryptScanBy.customKeyfile Then
            radio_Decrypt_CustomKeyfile.Checked = True
        ElseIf DecryptScans = EncryptScanBy.password Then
            radio_Decrypt_Password.Checked = True
        ElseIf DecryptScans = EncryptScanBy.askEachTime Then
            radio_Decrypt_Ask.Checked = True
        End If

        If EncryptFPdb = EncryptScanBy.defaultKeyfile Then
            radio_FPdb_DefaultKeyFile.Checked = True
        ElseIf EncryptFPdb = EncryptScanBy.customKeyfile Then
            ' Only the custom keyfile choice fills the path box, and it shows
            ' defaultFPdbKeyFilePath.
            radio_FPdb_AnotherKeyfile.Checked = True
            txt_FPdb_AnotherKeyFilePath.Text = defaultFPdbKeyFilePath
        ElseIf EncryptFPdb = EncryptScanBy.BLAH Then
            radio_FPdb_Nothing.Checked = True
        End If
        txt_DefaultKeyFileLocation.Text = defaultKeyFilePath
        Debug.Print("--+-+-+-+-+-+-+-+-+-+" & defaultKeyFilePath) 'dbg
        ' When a config file was passed, the title is replaced with its path; the Load handler may
        ' append the override suffix later.
        If MyArgs.GetIsPassedConfigFile Then
            Me.Text = "Spider Configuration [" & MyArgs.GetXMLConfigPath & "]"
        End If

        Dim singlefilepath As String = MyArgs.GetPassedSingleFilePath
        ' The single-file controls are shown only when a path was passed on the command line;
        ' otherwise they are hidden and the text is emptied.
        If Not String.IsNullOrEmpty(singlefilepath) And singlefilepath <> "" Then
            chk_ScanThisFile.Visible = True
            txt_ScanThisfile.Visible = True
            txt_ScanThisfile.Text = singlefilepath
        Else
            chk_ScanThisFile.Visible = False
            txt_ScanThisfile.Visible = False
            txt_ScanThisfile.Text = ""
        End If

        ' The checkbox follows SpiderScanOneFile even when the single-file controls are hidden.
        If SpiderScanOneFile = True Then
            chk_ScanThisFile.Checked = True
        Else
            chk_ScanThisFile.Checked = False
        End If

        '#### expert options
        chk_StatsForm.Checked = special_statsFormVisible
        cmb_Page_Size.Text = CStr(special_PageSize)
        chk_Indexes.Checked = special_createIndexes
        chk_SyncOFF.Checked = special_PragmaSycOff
        cmb_ThreadPriority.Text = Form1.glob_ThreadPriority.ToString
        ' Both radios are set explicitly, so exactly one of them ends up checked from
        ' special_CommitPerDrive.
        If special_CommitPerDrive = True Then
            opt_CommitPerDrive.Checked = True
            opt_CommitPerFile.Checked = False
        Else
            opt_CommitPerDrive.Checked = False
            opt_CommitPerFile.Checked = True
        End If

        '#### game on.
        If SkipFileSizeMin > 0 Then
            chk_SkipFileSize_LessThan.Checked = True
            ' The size string is split on whitespace: the first part is the number and the second
            ' part is a unit word mapped to combo index 0 to 4 (bytes, KB, MB, GB, TB). A string
            ' such as "10 MB" gives 10 and index 2. CLng rounds a fractional number part to a
            ' whole value. A unit word not listed leaves the combo unchanged.
            Dim strSize As String = GetSaneSize(SkipFileSizeMin)
            Dim strValue() As String
            strValue = strSize.Split()
            num_SkipFileSize_LessThan.Value = CLng(strValue(0).ToString)
            Select Case strValue(1).ToString
                Case "bytes"
                    cmb_FileSizeSkip_LessThan.SelectedItem = cmb_FileSizeSkip_LessThan.Items(0)
                Case "KB"
                    cmb_FileSizeSkip_LessThan.SelectedItem = cmb_FileSizeSkip_LessThan.Items(1)
                Case "MB"
                    cmb_FileSizeSkip_LessThan.SelectedItem = cmb_FileSizeSkip_LessThan.Items(2)
                Case "GB"
                    cmb_FileSizeSkip_LessThan.SelectedItem = cmb_FileSizeSkip_LessThan.Items(3)
                Case "TB"
                    cmb_FileSizeSkip_LessThan.SelectedItem = cmb_FileSizeSkip_LessThan.Items(4)
            End Select
            num_SkipFileSize_LessThan.Enabled = True
            cmb_FileSizeSkip_LessThan.Enabled = True
        Else
            ' A minimum of zero or less turns the filter off; the value is zeroed and the unit
            ' shows KB as the default.
            chk_SkipFileSize_LessThan.Checked = False
            num_SkipFileSize_LessThan.Value = 0
            num_SkipFileSize_LessThan.Enabled = False
            cmb_FileSizeSkip_LessThan.Enabled = False
            cmb_FileSizeSkip_LessThan.SelectedItem = cmb_FileSizeSkip_LessThan.Items(1) 'KB
        End If


        If SkipFileSizeMax > 0 Then
            chk_SkipFileSize_LargerThan.Checked = True
            ' Same split as the minimum: the first part becomes the number and the unit word picks
            ' combo index 0 to 4.
            Dim strSize As String = GetSaneSize(SkipFileSizeMax)
            Dim strValue() As String
            strValue = strSize.Split()
            num_SkipFileSize_LargerThan.Value = CLng(strValue(0).ToString)
            Select Case strValue(1).ToString
                Case "bytes"
                    cmb_FileSizeSkip_LargerThan.SelectedItem = cmb_FileSizeSkip_LargerThan.Items(0)
                Case "KB"
                    cmb_FileSizeSkip_LargerThan.SelectedItem = cmb_FileSizeSkip_LargerThan.Items(1)
                Case "MB"
                    cmb_FileSizeSkip_LargerThan.SelectedItem = cmb_FileSizeSkip_LargerThan.Items(2)
                Case "GB"
                    cmb_FileSizeSkip_LargerThan.SelectedItem = cmb_FileSizeSkip_LargerThan.Items(3)
                Case "TB"
                    cmb_FileSizeSkip_LargerThan.SelectedItem = cmb_FileSizeSkip_LargerThan.Items(4)
            End Select
            num_SkipFileSize_LargerThan.Enabled = True
            cmb_FileSizeSkip_LargerThan.Enabled = True
        Else
            ' A maximum of zero or less turns the filter off; the unit shows GB as the default.
            chk_SkipFileSize_LargerThan.Checked = False
            num_SkipFileSize_LargerThan.Value = 0
            num_SkipFileSize_LargerThan.Enabled = False
            cmb_FileSizeSkip_LargerThan.Enabled = False
            cmb_FileSizeSkip_LargerThan.SelectedItem = cmb_FileSizeSkip_LargerThan.Items(3) ' GB
        End If

        ' Combo order follows this mapping: no compare 0, path only 1, path and hash 2, hash only
        ' 3.
        Select Case GlobalIgnoreCompareBy
            Case WhiteListCompare.NoCompare
                cmb_WhitelistCompare.SelectedIndex = 0
            Case WhiteListCompare.PathOnly
                cmb_WhitelistCompare.SelectedIndex = 1
            Case WhiteListCompare.PathAndHash
                cmb_WhitelistCompare.SelectedIndex = 2
            Case WhiteListCompare.HashOnly
                cmb_WhitelistCompare.SelectedIndex = 3
        End Select
        '###########################################################

        If SpiderRemoteLogHeartbeat = True Then
            chk_Heartbeat.Checked = True
            ' The stored interval is shown in the largest unit whose threshold it reaches. Below
            ' 1000 it is used as is with index 0. From 1000 up to 60000 it is divided by 1000 with
            ' index 1. From 60000 up it is divided by 60000 with index 2. For example, 45000 shows
            ' 45 with index 1, and 90000 shows 1.5 with index 2.
            If SpiderRemoteLogHeartbeatInterval < 1000 Then
                num_Heartbeat_Interval.Value = CDec(SpiderRemoteLogHeartbeatInterval)
                cmb_Heartbeat_Interval.SelectedItem = cmb_Heartbeat_Interval.Items(0)
            ElseIf SpiderRemoteLogHeartbeatInterval >= 1000 And SpiderRemoteLogHeartbeatInterval < 60000 Then
                num_Heartbeat_Interval.Value = CDec(SpiderRemoteLogHeartbeatInterval / 1000)
                cmb_Heartbeat_Interval.SelectedItem = cmb_Heartbeat_Interval.Items(1)
            ElseIf SpiderRemoteLogHeartbeatInterval >= 60000 Then
                num_Heartbeat_Interval.Value = CDec(SpiderRemoteLogHeartbeatInterval / 60000)
                cmb_Heartbeat_Interval.SelectedItem = cmb_Heartbeat_Interval.Items(2)
            End If
        Else
            ' With the heartbeat off, the interval is shown as zero in the first unit.
            chk_Heartbeat.Checked = False
            num_Heartbeat_Interval.Value = 0
            cmb_Heartbeat_Interval.SelectedItem = cmb_Heartbeat_Interval.Items(0)
        End If

        chk_ReportDitches.Checked = SpiderReportFileDitches

        ' syslog server matters:
        chk_Syslog_SignalLoss.Checked = False
        ' The signal-loss checkbox is cleared just above and is only set again when
        ' onSyslogSignalLoss is nonzero. The max-tries and reconnect settings are filled only
        ' inside this block.
        If onSyslogSignalLoss <> 0 Then
            If maxSyslogPings > 0 Then
                ' This combo lists suspend, do nothing, end at indexes 0, 1, 2. The signal-loss
                ' combo below uses a different order: do nothing, suspend, end.
                Select Case onSyslogSignalFail
                    Case onSignalLoss.suspendScan
                        cmb_Syslog_SignalFail.SelectedItem = cmb_Syslog_SignalFail.Items(0)
                    Case onSignalLoss.doNothing
                        cmb_Syslog_SignalFail.SelectedItem = cmb_Syslog_SignalFail.Items(1)
                    Case onSignalLoss.endScan
                        cmb_Syslog_SignalFail.SelectedItem = cmb_Syslog_SignalFail.Items(2)
                End Select
                num_Syslog_MaxTries.Value = CDec(maxSyslogPings)
                chk_Syslog_MaxTries.Checked = True
            End If

            If syslogSignalLossCheckInterval > 0 Then
                ' Uses the same thresholds as the heartbeat: under 1000 as is, under 60000 divided
                ' by 1000, otherwise divided by 60000, with combo index 0, 1 or 2 to match.
                If syslogSignalLossCheckInterval < 1000 Then
                    num_Syslog_Reconnect_Interval.Value = CDec(syslogSignalLossCheckInterval)
                    cmb_Syslog_Reconnect_Interval.SelectedItem = cmb_Syslog_Reconnect_Interval.Items(0)
                ElseIf syslogSignalLossCheckInterval >= 1000 And syslogSignalLossCheckInterval < 60000 Then
                    num_Syslog_Reconnect_Interval.Value = CDec(syslogSignalLossCheckInterval / 1000)
                    cmb_Syslog_Reconnect_Interval.SelectedItem = cmb_Syslog_Reconnect_Interval.Items(1)
                ElseIf syslogSignalLossCheckInterval >= 60000 Then
                    num_Syslog_Reconnect_Interval.Value = CDec(syslogSignalLossCheckInterval / 60000)
                    cmb_Syslog_Reconnect_Interval.SelectedItem = cmb_Syslog_Reconnect_Interval.Items(2)
                End If
                chk_Syslog_Reconnect.Checked = True
            End If

            ' Index order here is do nothing 0, suspend 1, end 2, which differs from the
            ' signal-fail combo above.
            Select Case onSyslogSignalLoss
                Case onSignalLoss.doNothing
                    cmb_Syslog_SignalLoss.SelectedItem = cmb_Syslog_SignalLoss.Items(0)
                Case onSignalLoss.suspendScan
                    cmb_Syslog_SignalLoss.SelectedItem = cmb_Syslog_SignalLoss.Items(1)
                Case onSignalLoss.endScan
                    cmb_Syslog_SignalLoss.SelectedItem = cmb_Syslog_SignalLoss.Items(2)
            End Select
            chk_Syslog_SignalLoss.Checked = True
        End If

        ' The OLE DB warning checkbox is filled straight from its global setting.
        chk_OLEDbWarn.Checked = SpiderShowOLEDBWarning
    End Sub
End Class
