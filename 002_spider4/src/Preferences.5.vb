' Handlers for the preferences form that export and import the configuration as XML, list plugins,
' pick keyfiles, enable or disable dependent controls, and guard edits to custom patterns. Export
' calls grab_interface first so the form's values are saved. It then writes to a temporary file
' and moves that file over the target. Import calls read_XML_config and then reset_interface. The
' syslog handlers call one another in a chain from SignalLoss to Reconnect to MaxTries, so each
' level's controls follow the level above. Tab changes and form closing check the shared RE_EDIT
' state through cancelIfDirty before they go ahead.
Imports System.IO
Imports System.IO.Compression
Imports System.Security
Imports System.Security.Cryptography
Imports WizardBase
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Diagnostics
Imports System.Threading

Partial Public Class Preferences
    Inherits System.Windows.Forms.Form


#Region "XML Config Manipulator"

    ''' <summary>
    ''' Saves the current settings as an XML file the user picks. No overwrite prompt is shown here
    ''' because CheckFileExists is False. A successful run ends with a confirmation box; any
    ''' exception ends with an error box instead.
    ''' </summary>
    Private Sub dump_xml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsXMLToolStripMenuItem.Click
        Dim path As String

        Dim dialog As New SaveFileDialog
        dialog.Title = "Select an XML config file"
        dialog.CheckFileExists = False
        dialog.AddExtension = True
        dialog.DefaultExt = ".xml"

        ' The dialog is prefilled with the active config path, unless that path is the default
        ' current.xml under LocalApplicationData\Spider, so the default file is not offered as the
        ' obvious save target.
        If MyArgs.GetXMLConfigPath <> Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\Spider\current.xml" Then
            dialog.FileName = MyArgs.GetXMLConfigPath.ToString()
        End If

        Dim rc As String = dialog.ShowDialog()
        path = dialog.FileName

        'if user presses cancel, we must return.
        If rc = Windows.Forms.DialogResult.Cancel Then
            Return
        End If

        'make sure the path isn't empty.
        If path = String.Empty Then
            Return
        End If
        ' The config is written to a temporary file beside the target first. An existing target
        ' is wiped only once that write has succeeded.
        Dim tmpPath As String = path + "." + Guid.NewGuid().ToString("N") + ".tmp"
        Try
            ' grab_interface must run before save_XML_config so that what the user has on screen,
            ' and not older stored values, is written.
            grab_interface()

            Call save_XML_config(tmpPath)
            If System.IO.File.Exists(path) Then
                wipe(path, WipeTarget.File, WipeMethod.Delete, WipeWhenDone.Delete, True)
            End If
            ' File.Move throws if the destination exists, which is why the old target has to be
            ' removed on the line above first.
            System.IO.File.Move(tmpPath, path)
        Catch ex As Exception
            ' The temporary file is deleted only when the target still exists. If the failure came
            ' after the old target was wiped, the temporary copy is left on disk as the only
            ' written copy.
            If System.IO.File.Exists(tmpPath) AndAlso System.IO.File.Exists(path) Then
                System.IO.File.Delete(tmpPath)
            End If
            Debug.WriteLine("Exception: " + ex.ToString())
            MsgBox("Error writing XML file.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            Return
        End Try
        MsgBox("XML config saved.", MsgBoxStyle.OkOnly, My.Resources.OUR_NAME)
    End Sub

    ''' <summary>
    ''' Loads settings from an existing XML file and refreshes the form from them. A confirmation
    ''' appears only when both steps finish without an exception.
    ''' </summary>
    Private Sub load_xml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadXMLToolStripMenuItem.Click
        Dim path As String

        Dim dialog As New OpenFileDialog
        dialog.Title = "Select an XML config file"
        ' Unlike the save dialog, this one accepts only files that already exist.
        dialog.CheckFileExists = True
        dialog.AddExtension = True
        dialog.DefaultExt = ".xml"
        dialog.Filter = "Spider Config Files (*.xml)|*.xml"

        Dim rc As String = dialog.ShowDialog()
        path = dialog.FileName

        'if user presses cancel, we must return.
        If rc = Windows.Forms.DialogResult.Cancel Then
            Return
        End If

        'make sure the path isn't empty.
        If path = String.Empty Then
            Return
        End If

        Try
            ' reset_interface runs only after read_XML_config returns without throwing, so a
            ' failed read goes straight to the error box and the controls are not refreshed.
            Call read_XML_config(path)
            Debug.Print("Import -> readXML OUT")
            reset_interface()
            Debug.Print("Import -> OUT resetInterface")
            Debug.Print("Import -> OUT GetConfigState")


        Catch ex As Exception
            Debug.WriteLine("Exception: " + ex.ToString())
            MsgBox("Error reading XML file.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
            Return
        End Try

        MsgBox("XML config read and applied.", MsgBoxStyle.OkOnly, My.Resources.OUR_NAME)

    End Sub

#End Region

#Region "Old Specific Stuff"

    ''' <summary>
    ''' Lets the user choose the directory for state files. When none is set yet, the dialog starts
    ''' in the folder of the hourly state filename that SQL.GenerateStateFilename produces.
    ''' </summary>
    Private Sub select_statefile_path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim newPath As String = "" 'should be blank if canceled.
        Dim fBD As New FolderBrowserDialog
        Dim rc As DialogResult
        Dim rightNow As String = ""

        If StateFileDir = String.Empty Then
            'mimic the same location the database resides by default.
            rightNow = SQL.GenerateStateFilename(StateResolution.hour)
            fBD.SelectedPath = Path.GetDirectoryName(rightNow)
        Else
            'from the existing config.
            fBD.SelectedPath = StateFileDir
        End If
        fBD.ShowNewFolderButton = True
        rc = fBD.ShowDialog()
        ' Abort, Cancel and No are all treated as "no choice made", and StateFileDir keeps its old
        ' value.
        If rc = Windows.Forms.DialogResult.Abort Or rc = Windows.Forms.DialogResult.Cancel Or rc = Windows.Forms.DialogResult.No Then
            Return
        End If
        newPath = fBD.SelectedPath
        ' The chosen folder is stored only if it exists on disk; otherwise the previous setting
        ' stays.
        If Directory.Exists(newPath) = True Then
            StateFileDir = newPath
        End If

    End Sub

    Private Sub AdminOptionsOnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdminOptionsOnToolStripMenuItem.Click
        ' Only the menu caption changes, and only when AdminOpts is already set. The flag itself
        ' is never changed here.
        If AdminOpts Then
            AdminOptionsOnToolStripMenuItem.Text = "Admin Options On"
        End If

    End Sub

    Private Sub run_from_scheduler_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region "Plugin Admin Console"

    ''' <summary>
    ''' Turning plugins on rebuilds the plugin list from scratch. Turning them off empties every
    ''' detail field, so no stale data shows when the group is enabled again.
    ''' </summary>
    Private Sub chk_AllowPlugins_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chk_AllowPlugins.CheckedChanged

        If chk_AllowPlugins.Checked Then
            grp_PluginInfo.Enabled = True
            ' We need at this point (in case the exe has been altered) to reload the valid plugin list:
            Dim spi As PluginAdmin.SpiderPluginInfo
            lst_Plugins.Items.Clear()
            ' loadValidPlugins refreshes PluginAdmin.validPluginList before the loop reads it.
            ' Each plugin is listed by name alone, and that name is later the key for
            ' getPluginByName.
            Call PluginAdmin.loadValidPlugins()
            For Each tmp_spi As PluginAdmin.SpiderPluginInfo In PluginAdmin.validPluginList

                spi = tmp_spi
                lst_Plugins.Items.Add(spi.Name)
            Next
        Else
            grp_PluginInfo.Enabled = False
            lst_Plugins.Items.Clear()
            txt_PluginDesc.Text = ""
            txt_PluginName.Text = ""
            txt_PluginPath.Text = ""
            lst_PluginExt.Items.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Looks up the selected plugin by its displayed name and copies its name, file, description
    ''' and extensions into the detail controls.
    ''' </summary>
    Private Sub lst_Plugins_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles lst_Plugins.SelectedIndexChanged

        Dim selectedObj As Object = lst_Plugins.SelectedItem
        Dim sTmp As String = lst_Plugins.GetItemText(selectedObj)
        Dim spi As New PluginAdmin.SpiderPluginInfo
        ' If the lookup fails, the fields keep showing the previously selected plugin.
        If PluginAdmin.getPluginByName(sTmp, spi) Then

            'load the description/filename/etc into textboxes.

            txt_PluginName.Text = spi.Name
            txt_PluginPath.Text = spi.filename
            txt_PluginDesc.Text = spi.description
            ' The extension list is cleared first so that extensions from the previous plugin do
            ' not pile up.
            lst_PluginExt.Items.Clear()
            Dim s As String
            For Each s In spi.extensions
                lst_PluginExt.Items.Add(s)
            Next

        End If

    End Sub


#End Region

#Region "Generate new Keyfile Button"

    ''' <summary>
    ''' Opens the keyfile generator as a modal dialog. The user is offered the new file as the
    ''' default only when the dialog returns OK and reports that a file was generated.
    ''' </summary>
    Private Sub button_GenerateKeyFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim gen_diag As New GenerateKeyFileDialog
        gen_diag.ShowDialog()

        If gen_diag.DialogResult = Windows.Forms.DialogResult.OK Then

            If gen_diag.wasGenerated Then
                Dim rc As MsgBoxResult = MsgBox("Would you like to use the keyfile you just generated as the new Default Keyfile?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "Use as new Default Keyfile?")
                If rc = MsgBoxResult.Yes Then
                    ' defaultKeyFilePath and its text box are always set together, so the box
                    ' shows what will be saved.
                    defaultKeyFilePath = gen_diag.getGeneratedKeyFilePath
                    txt_DefaultKeyFileLocation.Text = defaultKeyFilePath
                End If

            Else
                'something failed
                MsgBox("Generation failed.")
            End If
        End If
    End Sub
#End Region

#Region "Button to change default keyfile"

    ''' <summary>
    ''' Lets the user pick any existing file as the default keyfile, starting in the directory that
    ''' SQL.GenerateStatePathName returns. Nothing is checked about the file's contents here.
    ''' </summary>
    Private Sub button_ChangeDefaultKeyfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim oFD As New OpenFileDialog
        Dim rc As DialogResult
        Dim answer As String = ""
        Dim i As Integer = 0

        oFD.AddExtension = False
        oFD.CheckFileExists = True
        oFD.CheckPathExists = True
        oFD.InitialDirectory = SQL.GenerateStatePathName()
        oFD.Multiselect = False
        oFD.RestoreDirectory = True
        oFD.Title = "Select Keyfile"
        rc = oFD.ShowDialog
        If rc = Windows.Forms.DialogResult.Abort Or rc = Windows.Forms.DialogResult.Cancel Or rc = Windows.Forms.DialogResult.No Then
            Return
        End If
        defaultKeyFilePath = oFD.FileName
        txt_DefaultKeyFileLocation.Text = defaultKeyFilePath
    End Sub
#End Region

#Region "Button to revert to factory default"
    Private Sub button_FactoryKeyfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The factory keyfile is the resource name Entropy_File placed under
        ' LocalApplicationData\Spider, the same folder that holds the default current.xml.
        Dim defaultPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\Spider\" + My.Resources.Entropy_File
        defaultKeyFilePath = defaultPath
        txt_DefaultKeyFileLocation.Text = defaultKeyFilePath
    End Sub

#End Region

#Region "Other keyfile"

    Private Sub radio_FPdb_AnotherKeyfile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles radio_FPdb_AnotherKeyfile.CheckedChanged
        ' The path box and the Browse button are usable only while the "another keyfile" option is
        ' chosen. Their contents are kept when the option is turned off.
        If radio_FPdb_AnotherKeyfile.Checked Then
            txt_FPdb_AnotherKeyFilePath.Enabled = True
            button_FPdb_Browse.Enabled = True
        Else
            txt_FPdb_AnotherKeyFilePath.Enabled = False
            button_FPdb_Browse.Enabled = False
        End If
    End Sub

    Private Sub button_FPdb_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button_FPdb_Browse.Click
        Dim oFD As New OpenFileDialog
        Dim rc As DialogResult
        Dim answer As String = ""
        Dim i As Integer = 0

        oFD.AddExtension = False
        oFD.CheckFileExists = True
        oFD.CheckPathExists = True
        oFD.InitialDirectory = SQL.GenerateStatePathName()
        oFD.Multiselect = False
        oFD.RestoreDirectory = True
        oFD.Title = "Select Keyfile"
        rc = oFD.ShowDialog
        If rc = Windows.Forms.DialogResult.Abort Or rc = Windows.Forms.DialogResult.Cancel Or rc = Windows.Forms.DialogResult.No Then
            Return
        End If
        ' Only the box is set: Save compares it with defaultFPdbKeyFilePath to decide whether the
        ' Global Ignore database is re-keyed, and grab_interface then stores it.
        txt_FPdb_AnotherKeyFilePath.Text = oFD.FileName
    End Sub

#End Region

#Region "Scan this file/dir box"

    ''' <summary>
    ''' Scanning a single file or directory makes the directory-walk options meaningless. The start
    ''' directory, recursion, access-time, local-drive and drive-type controls are therefore
    ''' disabled while the box is checked and enabled again when it is cleared.
    ''' </summary>
    Private Sub chk_ScanThisFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chk_ScanThisFile.CheckedChanged
        If Not chk_ScanThisFile.Checked Then
            startdir_box.Enabled = True
            startdir_select_button.Enabled = True
            recurse_box.Enabled = True
            reset_atimes_box.Enabled = True
            local_drives_box.Enabled = True
            drive_types_box.Enabled = True
        Else
            startdir_box.Enabled = False
            startdir_select_button.Enabled = False
            recurse_box.Enabled = False
            reset_atimes_box.Enabled = False
            local_drives_box.Enabled = False
            drive_types_box.Enabled = False
        End If
    End Sub

    Private Sub suppress_prompt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles suppress_prompt.CheckedChanged
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region "Date Filter"

    Private Sub chk_DateTimeFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chk_DateTimeFilter.CheckedChanged
        ' The whole date filter group simply follows the checkbox.
        If chk_DateTimeFilter.Checked Then
            grp_DateTimeFilter.Enabled = True
        Else
            grp_DateTimeFilter.Enabled = False
        End If
    End Sub
#End Region

#Region "File size filters"

    Private Sub chk_SkipFileSize_LessThan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chk_SkipFileSize_LessThan.CheckedChanged
        ' The size number and its unit combo are enabled only while the matching "skip smaller
        ' than" box is checked.
        If chk_SkipFileSize_LessThan.Checked Then
            num_SkipFileSize_LessThan.Enabled = True
            cmb_FileSizeSkip_LessThan.Enabled = True
        Else
            num_SkipFileSize_LessThan.Enabled = False
            cmb_FileSizeSkip_LessThan.Enabled = False
        End If
    End Sub
    Private Sub chk_SkipFileSize_LargerThan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles chk_SkipFileSize_LargerThan.CheckedChanged
        ' This is the same rule for the "skip larger than" pair.
        If chk_SkipFileSize_LargerThan.Checked Then
            num_SkipFileSize_LargerThan.Enabled = True
            cmb_FileSizeSkip_LargerThan.Enabled = True
        Else
            num_SkipFileSize_LargerThan.Enabled = False
            cmb_FileSizeSkip_LargerThan.Enabled = False
        End If
    End Sub
#End Region


#Region "NEW UNIFIED PATTERNS"

    ''' <summary>
    ''' Returns the pattern editor to a blank state. Pass False when a list item is being selected,
    ''' so that the selection causing the reset is not cleared and no further selection events are
    ''' raised.
    ''' </summary>
    Sub clearUnifiedPatternBoxes(Optional ByVal clearListSelection As Boolean = True)

        If clearListSelection Then
            listView_UnifiedPatternList.SelectedItems.Clear()
        End If

        txt_Unified_PatternName.Text = String.Empty
        txt_Unified_PatternDesc.Text = String.Empty
        ' A fresh BloomFilterOpt is created so that bloom filter options from the previously shown
        ' pattern are not carried over to a new entry.
        bf_options = New BloomFilterOpt

        txt_Unified_Regex.Text = ""
        ' Index 10 must exist in the validator combo, or setting SelectedIndex throws an
        ' ArgumentOutOfRangeException.
        cmb_Unified_Validator.SelectedIndex = 10
        cmd_Unified_ValidatorOptions.Enabled = False

        lbl_Unified_TestResults_Regex.Text = ""
        lbl_Unified_TestResults_Regex.BackColor = Color.OldLace
        lbl_Unified_TestResults_Regex.ForeColor = Color.Black
        lbl_Unified_TestResults_Validator.Text = ""
        lbl_Unified_TestResults_Validator.BackColor = Color.OldLace
        lbl_Unified_TestResults_Validator.ForeColor = Color.Black

        'optimizations tab on add new container
        chk_Unified_MinHitCount.Checked = False
        ' Every hit-count and density option is unchecked, set to 0 and disabled. The two greedy
        ' boxes are disabled because they depend on the max-hit and density options, just as the
        ' system pattern handlers further down enforce.
        num_Unified_MinHitCount.Enabled = False
        num_Unified_MinHitCount.Value = 0

        chk_Unified_MaxHitCount.Checked = False
        num_Unified_MaxHitCount.Enabled = False
        num_Unified_MaxHitCount.Value = 0

        chk_Unified_GreedyMax.Checked = False
        chk_Unified_GreedyMax.Enabled = False

        chk_Unified_DensitySample.Checked = False
        num_Unified_DensitySample.Enabled = False
        num_Unified_DensitySample.Value = 0

        chk_Unified_GreedyDensity.Checked = False
        chk_Unified_GreedyDensity.Enabled = False

        chk_Unified_UseBloomFilter.Checked = False
        lbl_Unified_BloomFilterStatus.Text = String.Empty
    End Sub

#End Region

#Region "MISC FILTERS"

    ' watchdog timer enable/disable
    Private Sub chk_Heartbeat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Heartbeat.CheckedChanged
        ' The interval number and its unit combo follow the heartbeat checkbox.
        If chk_Heartbeat.Checked = True Then
            num_Heartbeat_Interval.Enabled = True
            cmb_Heartbeat_Interval.Enabled = True
        Else
            num_Heartbeat_Interval.Enabled = False
            cmb_Heartbeat_Interval.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Checking the box enables the action combo, selects the first action if none is chosen, and
    ''' then calls the value-changed handler directly. Because no change event may fire when the
    ''' index is already set, the direct call is what makes the reconnect controls follow the
    ''' current action. Unchecking disables the reconnect box, and its EnabledChanged handler then
    ''' disables everything below it.
    ''' </summary>
    Private Sub chk_Syslog_SignalLoss_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Syslog_SignalLoss.CheckedChanged
        If chk_Syslog_SignalLoss.Checked = True Then
            cmb_Syslog_SignalLoss.Enabled = True
            If cmb_Syslog_SignalLoss.SelectedIndex < 0 Then
                cmb_Syslog_SignalLoss.SelectedIndex = 0
            End If
            cmb_Syslog_SignalLoss_SelectedValueChanged(sender, e)
        Else
            cmb_Syslog_SignalLoss.Enabled = False
            chk_Syslog_Reconnect.Enabled = False
        End If
    End Sub
    Private Sub cmb_Syslog_SignalLoss_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Syslog_SignalLoss.SelectedValueChanged
        If cmb_Syslog_SignalLoss.SelectedItem.ToString = "Pause Scan" Then
            chk_Syslog_Reconnect.Enabled = True
        Else
            chk_Syslog_Reconnect.Enabled = False
            ' The EnabledChanged handler is called directly because no event fires when the
            ' reconnect box was already disabled. The call makes sure the controls under it are
            ' turned off anyway.
            chk_Syslog_Reconnect_EnabledChanged(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' When reconnect is checked, the interval controls and the max-tries box are enabled, and the
    ''' interval unit defaults to the first entry if none is chosen.
    ''' </summary>
    Private Sub chk_Syslog_Reconnect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Syslog_Reconnect.CheckedChanged
        If chk_Syslog_Reconnect.Checked = True Then
            num_Syslog_Reconnect_Interval.Enabled = True
            cmb_Syslog_Reconnect_Interval.Enabled = True
            If cmb_Syslog_Reconnect_Interval.SelectedIndex < 0 Then
                cmb_Syslog_Reconnect_Interval.SelectedIndex = 0
            End If
            chk_Syslog_MaxTries.Enabled = True
        Else
            num_Syslog_Reconnect_Interval.Enabled = False
            cmb_Syslog_Reconnect_Interval.Enabled = False
            chk_Syslog_MaxTries.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Max-tries checked enables the try count, its label and the action taken on final failure,
    ''' which defaults to the first entry.
    ''' </summary>
    Private Sub chk_Syslog_MaxTries_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Syslog_MaxTries.CheckedChanged
        If chk_Syslog_MaxTries.Checked = True Then
            num_Syslog_MaxTries.Enabled = True
            lbl_Syslog_MaxTries.Enabled = True
            cmb_Syslog_SignalFail.Enabled = True
            If cmb_Syslog_SignalFail.SelectedIndex < 0 Then
                cmb_Syslog_SignalFail.SelectedIndex = 0
            End If
        Else
            num_Syslog_MaxTries.Enabled = False
            cmb_Syslog_SignalFail.Enabled = False
            lbl_Syslog_MaxTries.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' When reconnect is disabled, its interval and max-tries controls are turned off, and the
    ''' change is pushed one level down. When it is enabled, the checked-state handler is reused, so
    ''' the sub-controls come back only if the box is also checked.
    ''' </summary>
    Private Sub chk_Syslog_Reconnect_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Syslog_Reconnect.EnabledChanged
        If chk_Syslog_Reconnect.Enabled = False Then
            num_Syslog_Reconnect_Interval.Enabled = False
            cmb_Syslog_Reconnect_Interval.Enabled = False
            chk_Syslog_MaxTries.Enabled = False
            chk_Syslog_MaxTries_EnabledChanged(sender, e)
        Else
            chk_Syslog_Reconnect_CheckedChanged(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' This mirrors the reconnect level: disabling turns off the try count, the failure action and
    ''' the label, while enabling re-applies the checked state.
    ''' </summary>
    Private Sub chk_Syslog_MaxTries_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Syslog_MaxTries.EnabledChanged
        If chk_Syslog_MaxTries.Enabled = False Then
            num_Syslog_MaxTries.Enabled = False
            cmb_Syslog_SignalFail.Enabled = False
            lbl_Syslog_MaxTries.Enabled = False
        Else
            chk_Syslog_MaxTries_CheckedChanged(sender, e)
        End If
    End Sub

    Private Sub num_DensityFilter_MinHits_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region "DIRTY TAB SELECTION CONTROL"

    ''' <summary>
    ''' Without asking, cancelIfDirty returns Cancel whenever a custom pattern edit or new entry is
    ''' pending, so switching tabs is blocked silently until that edit is dealt with.
    ''' </summary>
    Private Sub regex_tab_control_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles regex_tab_control.Selecting
        If cancelIfDirty() = MsgBoxResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    Private Sub conf_main_tab_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles conf_main_tab.Selecting
        If cancelIfDirty() = MsgBoxResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Closing is the one place where the user is asked. Yes runs the edit-pattern handler and No
    ''' runs the delete-pattern handler, with the closing event args passed through as plain
    ''' EventArgs.
    ''' </summary>
    Private Sub Preferences_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim rc As MsgBoxResult = cancelIfDirty(True)
        If rc = MsgBoxResult.Cancel Then
            e.Cancel = True
        ElseIf rc = MsgBoxResult.Yes Then
            cmd_Unified_EditPattern_Click(sender, e)
        ElseIf rc = MsgBoxResult.No Then
            cmd_Unified_DeletePattern_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Returns Ok when RE_EDIT is neither EDIT nor NEWENTRY. During an edit it returns the user's
    ''' Yes, No or Cancel when ask is True, and Cancel without a prompt otherwise.
    ''' </summary>
    Private Function cancelIfDirty(Optional ByVal ask As Boolean = False) As MsgBoxResult
        Dim result As MsgBoxResult

        If (RE_EDIT = editState.EDIT Or RE_EDIT = editState.NEWENTRY) Then
            If ask Then
                result = MsgBox("You have unsaved changes in the Custom Patterns tab. You cannot continue until they have been dealt with." + vbCrLf + _
                                vbCrLf + _
                                "Click Yes if you would like to save them." + vbCrLf + _
                                "Click No if you would like to ignore the changes." + vbCrLf + _
                                "Click Cancel if you would like to go back and make further changes.", _
                                MsgBoxStyle.YesNoCancel, "Unsaved Custom Patterns")
            Else
                result = MsgBoxResult.Cancel
            End If
        Else
            result = MsgBoxResult.Ok
        End If
        Return result
    End Function
#End Region


#Region "SYSTEM PATTERNS AND UNIFIED TAB UI"


    Private Sub chk_SystemPattern_MinHits_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_SystemPattern_MinHits.CheckedChanged
        ' The min-hits number is enabled only while its checkbox is checked.
        num_SystemPattern_MinHits.Enabled = chk_SystemPattern_MinHits.Checked
    End Sub

    Private Sub chk_SystemPattern_MaxHits_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_SystemPattern_MaxHits.CheckedChanged
        ' The greedy option applies only together with a maximum, so it follows the max-hits
        ' checkbox.
        num_SystemPattern_MaxHits.Enabled = chk_SystemPattern_MaxHits.Checked
        chk_SystemPattern_GreedyMax.Enabled = chk_SystemPattern_MaxHits.Checked
    End Sub

    Private Sub chk_SystemPattern_DensitySample_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_SystemPattern_DensitySample.CheckedChanged
        ' In the same way, greedy density depends on density sampling being on.
        num_SystemPattern_DensitySample.Enabled = chk_SystemPattern_DensitySample.Checked
        chk_SystemPattern_GreedyDensity.Enabled = chk_SystemPattern_DensitySample.Checked
    End Sub

    Private Sub listView_UnifiedPatternList_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles listView_UnifiedPatternList.ItemSelectionChanged

        ' With no item, both the edit and delete buttons are disabled. An item without a Tag is
        ' only logged and leaves the editor unchanged.
        If e.Item Is Nothing Then

            cmd_Unified_EditPattern.Enabled = False
            cmd_Unified_DeletePattern.Enabled = False

        Else

            If e.Item.Tag Is Nothing Then
                sDebugPrint("preferences -> Unable to load Tag for SearchPattern")
            Else
                'clear out the custom options boxes.
                clearUnifiedPatternBoxes(False)

                Dim sp_nod As searchPatternDesc = e.Item.Tag

                toggleUnifiedPatternUI(sp_nod)
            End If
        End If
    End Sub

    Private Sub listView_UnifiedPatternList_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles listView_UnifiedPatternList.ItemChecked
        ' The checkbox writes straight into the searchPatternDesc held in the Tag, so the enabled
        ' flag changes with no separate save step.
        Dim sp_nod As searchPatternDesc = e.Item.Tag
        sp_nod.patternEnabled = e.Item.Checked

        If e.Item.Checked Then
            Debug.Print("Item Checked = " + e.Item.Text)
            ' Selecting the newly checked item raises ItemSelectionChanged, which loads the
            ' pattern into the editor.
            e.Item.Selected = True
            cmd_Unified_EditPattern.Enabled = True
        Else
            cmd_Unified_EditPattern.Enabled = False
        End If

    End Sub


    ''' <summary>
    ''' Fills the unified pattern editor from one searchPatternDesc. The pattern's regexList must
    ''' hold at least one entry, because only the first regex is read and shown.
    ''' </summary>
    Private Sub toggleUnifiedPatternUI(ByVal lvi_sysPat As searchPatternDesc)

        Dim USE_WORD_BOUNDARIES As Boolean = True


        Dim reg_node As RegexEntry
        Dim rre_list As ArrayList = lvi_sysPat.regexList

        ' The full regex list is kept on the group's Tag, so the regexes are still reachable even
        ' though only the first one appears in the text box.
        grp_Unified_Regex.Tag = rre_list
        reg_node = rre_list(0) 'risky? Our UI should reflect that only first regex is shown.

        ' The validator is chosen by display name, built from the first regex's validator number
        ' and its extra data.
        cmb_Unified_Validator.SelectedItem = getValidatorNameFromObject(CInt(reg_node.RegValidator), reg_node.RegValidatorExtra)

        If lvi_sysPat.customPattern Then
            txt_Unified_PatternName.Text = lvi_sysPat.patternName
            txt_Unified_PatternDesc.Text = lvi_sysPat.patternDesc

            txt_Unified_Regex.Text = reg_node.RegString

        Else

            ' For a built-in pattern, patternName is the key into SystemPatternReferenceBlock. The
            ' text boxes show that entry's long name and description, and the regex box shows a
            ' placeholder instead of the built-in expressions.
            Dim tmpSysBlock As SystemPatternTools.SystemPatternDefinitions = SystemPatternTools.SystemPatternReferenceBlock.Item(lvi_sysPat.patternName)

            txt_Unified_PatternName.Text = tmpSysBlock.LongName
            txt_Unified_PatternDesc.Text = tmpSysBlock.Description
            txt_Unified_Regex.Text = "[Built-in regexes]"

        End If


        rad_Unified_PatternType_CustomPattern.Checked = lvi_sysPat.customPattern
        rad_Unified_PatternType_SystemPattern.Checked = Not (lvi_sysPat.customPattern)


        bf_options = lvi_sysPat.bloomFilterOpts
        chk_Unified_UseBloomFilter.Checked = lvi_sysPat.useBloomFilter


        ' USE_WORD_BOUNDARIES is True, so this Select is a two-way choice on reqWordBreaks. The
        ' word-break group itself is shown only for built-in patterns.
        Select Case lvi_sysPat.reqWordBreaks
            Case False
                rad_Unified_WordBreak_No.Checked = True
            Case USE_WORD_BOUNDARIES
                rad_Unified_WordBreak_Yes.Checked = True
        End Select

        grp_Unified_WordBreaks.Visible = Not lvi_sysPat.customPattern


        If chk_Unified_UseBloomFilter.Checked Then
            cmd_Unified_BloomFilterOptions.Enabled = True

            ' When the bloom filter is in use, the status label reports whether confirmBloomExists
            ' finds the file named in the pattern's options.
            If BloomFilters.confirmBloomExists(bf_options.bloomFilterFileName) Then
                lbl_Unified_BloomFilterStatus.Text = "Bloom Filter File Confirmed!"
            Else
                lbl_Unified_BloomFilterStatus.Text = "Bloom Filter Not Found! Click Options->"
            End If

        Else
            lbl_Unified_BloomFilterStatus.Text = ""
            cmd_Unified_BloomFilterOptions.Enabled = False
        End If

        ' A count of 0 means "no limit". For example, minHitNum 5 checks the box and shows 5,
        ' while minHitNum 0 leaves the box unchecked and the number at 0. The same rule applies to
        ' the max-hits and density values below.
        If lvi_sysPat.minHitNum > 0 Then
            chk_Unified_MinHitCount.Checked = True
            num_Unified_MinHitCount.Value = lvi_sysPat.minHitNum
        Else
            chk_Unified_MinHitCount.Checked = False
            num_Unified_MinHitCount.Value = 0
        End If

        If lvi_sysPat.maxHitNum > 0 Then
            chk_Unified_MaxHitCount.Checked = True
            num_Unified_MaxHitCount.Value = lvi_sysPat.maxHitNum
        Else
            chk_Unified_MaxHitCount.Checked = False
            num_Unified_MaxHitCount.Value = 0
        End If

        chk_Unified_GreedyMax.Checked = lvi_sysPat.greedyMax

        If lvi_sysPat.densitySample > 0 Then
            chk_Unified_DensitySample.Checked = True
            num_Unified_DensitySample.Value = lvi_sysPat.densitySample
        Else
            chk_Unified_DensitySample.Checked = False
            num_Unified_DensitySample.Value = 0
        End If

        chk_Unified_GreedyDensity.Checked = lvi_sysPat.greedyDensity

        'here's where the lvi_sysPat.PatternName can be compared with LegacySSN
        'if it's true, then we set the button options enabled probably in this same step.

        ' A built-in pattern carries its short code in patternName.
        If (lvi_sysPat.patternName = "SYSPAT_SSN_LEGACY" Or lvi_sysPat.patternName = "SYSPAT_SSN") Then
            'add scan button UI.
            cmd_Unified_ValidatorOptions.Visible = True
            ' Validator options are offered only for the two SSN short codes; for every other
            ' pattern the button is hidden and disabled.
            cmd_Unified_ValidatorOptions.Enabled = True
        Else
            'remove scan button UI.
            cmd_Unified_ValidatorOptions.Visible = False
            cmd_Unified_ValidatorOptions.Enabled = False
        End If

        If lvi_sysPat.patternEnabled Then
            ' The edit button follows patternEnabled, which matches the rule in the ItemChecked
            ' handler.
            cmd_Unified_EditPattern.Enabled = True
        Else
            cmd_Unified_EditPattern.Enabled = False
        End If

        'all built-in are disabled because you cant delete them!
        'this should toggle delete button.
        cmd_Unified_DeletePattern.Enabled = lvi_sysPat.customPattern

    End Sub

#End Region

End Class
