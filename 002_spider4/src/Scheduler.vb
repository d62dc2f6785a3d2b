''' <summary>
''' A form that collects the options for a scheduled scan and turns them into a Windows Task
''' Scheduler entry. The CheckedChanged handlers only enable or disable option panels as boxes are
''' ticked, while the schedule button reads the controls directly, builds a schtasks /create command
''' whose task reruns this program with matching switches, and runs schtasks.exe. Before scheduling,
''' it may copy a settings file into a SchTaskFiles folder. Any failed check shows a message box and
''' leaves the form open; only a successful schtasks run closes it.
''' </summary>
Public Class Scheduler

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Scheduler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Only enables the recurrence options; the schedule button tests chk_Recurring itself, so
    ''' values left in the disabled group are ignored.
    ''' </summary>
    Private Sub chk_Recurring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Recurring.CheckedChanged
        If chk_Recurring.Checked = True Then
            grp_Recurring.Enabled = True
        Else
            grp_Recurring.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The end date is read only when chk_Recurring is also checked, so a one-time task never gets
    ''' /ED or /ET.
    ''' </summary>
    Private Sub chk_Recurring_EndAfter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Recurring_EndAfter.CheckedChanged
        If chk_Recurring_EndAfter.Checked = True Then
            grp_Recurring_EndAfter.Enabled = True
        Else
            grp_Recurring_EndAfter.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unlocks num_Recurring_Every and cmb_Recurring_Every, which the schedule button reads only
    ''' for the "Other" frequency.
    ''' </summary>
    Private Sub rad_Recurring_Other_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rad_Recurring_Other.CheckedChanged
        If rad_Recurring_Other.Checked = True Then
            panel_Recurring_Every.Enabled = True
        Else
            panel_Recurring_Every.Enabled = False
        End If
    End Sub

    Private Sub rad_Settings_Custom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rad_Settings_Custom.CheckedChanged
        If rad_Settings_Custom.Checked = True Then
            panel_Settings_Custom.Enabled = True
        Else
            panel_Settings_Custom.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the switches in a fixed order: schedule, settings, keyfile, result storage, run mode,
    ''' incremental scan. The settings copy happens before the keyfile, folder and incremental
    ''' checks, so a later check that exits can leave a copied settings file behind.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ScheduleTask.Click
        Dim schTaskCMDline As String = "schtasks /create "


        'taskname
        Dim taskname As String = "/tn " & Chr(34) & txt_Description.Text & Chr(34)
        '/sc switch
        Dim sc_sw As String = "/SC ONCE"
        'sd switch
        Dim sd_sw As String = "/SD " & Now.ToString("MM/dd/yyyy")
        'st switch
        Dim st_sw As String = "/ST " & Now.ToString("HH:mm")

        Dim ed_sw As String = ""
        Dim et_sw As String = ""
        Dim ri_sw As String = ""

        ' Both the date and the time part of the picker are used: the date goes to /SD and the
        ' hour and minute to /ST.
        Dim ScanDateTime As Date = dtp_Start.Value

        sd_sw = "/SD " & ScanDateTime.ToString("MM/dd/yyyy") & " "
        st_sw = "/ST " & ScanDateTime.ToString("HH:mm") & " " 'create startTime (st_sw)


        'create sc_sw (frequency) [and ed_sw, et_sw]
        If chk_Recurring.Checked = True Then
            'check which frequency option is selected
            If rad_Recurring_Daily.Checked Then
                sc_sw = "/SC DAILY "
            ElseIf rad_Recurring_Weekly.Checked Then
                sc_sw = "/SC WEEKLY "
            ElseIf rad_Recurring_Monthly.Checked Then
                sc_sw = "/SC MONTHLY "
            ElseIf rad_Recurring_Other.Checked Then
                ' For example, 3 with "Week(s)" gives "/SC WEEKLY /MO 3". Combo text other than
                ' the three listed leaves sc_sw at its initial "/SC ONCE".
                Dim recurring_every As Integer = Convert.ToInt32(num_Recurring_Every.Value)
                Dim recurring_every_type As String = cmb_Recurring_Every.Text

                Select Case recurring_every_type
                    Case "Day(s)"
                        sc_sw = "/SC DAILY /MO " & recurring_every
                    Case "Week(s)"
                        sc_sw = "/SC WEEKLY /MO " & recurring_every
                    Case "Month(s)"
                        sc_sw = "/SC MONTHLY /MO " & recurring_every
                End Select

            End If

            ' /ED and /ET come from the same picker. Each carries its own trailing space, so the
            ' final join can append them directly.
            If chk_Recurring_EndAfter.Checked Then
                Dim EndDateTime As Date = dtp_Recurring_EndAfter_Date.Value
                ed_sw = "/ED " & EndDateTime.ToString("MM/dd/yyyy") & " "
                et_sw = "/ET " & EndDateTime.ToString("HH:mm") & " "
            Else
                ed_sw = ""
                et_sw = ""
            End If
        Else
            sc_sw = "/SC ONCE "
        End If

        'Create /r switch - Settings options
        Dim r_action As String = ""
        Dim r_filepath As String = ""
        Dim r_sw As String = ""
        Dim e_sw As String = ""
        Dim copyScanDB_sw As String = ""

        'get AppDataDirectory path
        Dim StoreFilePath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Spider"
        ' SpiderRunPortable sends the settings and the SchTaskFiles folder to the startup folder
        ' instead of local application data.
        If SpiderRunPortable Then
            StoreFilePath = Application.StartupPath
        End If
        Dim SchTaskFilesFolder As String = StoreFilePath & "\SchTaskFiles"
        r_filepath = Application.ExecutablePath

        ' The live settings file is read from StoreFilePath, and its copy is written to the
        ' SchTaskFiles subfolder beneath it.
        If rad_Settings_Current.Checked Then
            'For current settings, simply store current settings file in a folder somewhere, then add /c: switch

            Dim currentSettingsPath As String = StoreFilePath & "\current.xml"

            'create folder if it doesn't exist
            If Not System.IO.Directory.Exists(SchTaskFilesFolder) Then System.IO.Directory.CreateDirectory(SchTaskFilesFolder)

            'name the copy of the current settings
            Dim THISsettingsFilename As String = "SchTaskSettings_[" & Now.ToString("yyyyMMdd-HHmmss") & "]-[" & ScanDateTime.ToString("yyyyMMdd-HHmmss") & "].xml"
            ' The name combines the creation time and the scheduled start time, each to the second
            ' in yyyyMMdd-HHmmss form. File.Copy without overwrite throws if a file with that name
            ' already exists.
            Dim THISsettingsFile As String = SchTaskFilesFolder & "\" & THISsettingsFilename

            System.IO.File.Copy(currentSettingsPath, THISsettingsFile)

            r_sw = "/C: " & Chr(34) & THISsettingsFile & Chr(34) & " "

        ElseIf rad_Settings_AtTime.Checked Then
            'for at-time settings, simply don't specify anything
            r_sw = " "
        ElseIf rad_Settings_Custom.Checked Then
            'for custom settings file, check how to store file then add /c switch

            Dim customSettingsFilePath As String = txt_Settings_Custom.Text

            ' Copy gives the task its own snapshot under SchTaskFiles. Link passes the user's path
            ' itself. If neither is chosen, no /C: switch is added.
            If rad_Settings_Custom_Store_Copy.Checked Then
                'create a copy
                'create folder if it doesn't exist
                If Not System.IO.Directory.Exists(SchTaskFilesFolder) Then System.IO.Directory.CreateDirectory(SchTaskFilesFolder)

                Dim THISsettingsFilename As String = "SchTaskSettings_[" & Now.ToString("yyyyMMdd-HHmmss") & "]-[" & ScanDateTime.ToString("yyyyMMdd-HHmmss") & "].xml"
                Dim THISsettingsFile As String = SchTaskFilesFolder & "\" & THISsettingsFilename

                System.IO.File.Copy(customSettingsFilePath, THISsettingsFile)


                r_sw = "/C: " & Chr(34) & THISsettingsFile & Chr(34) & " "
            ElseIf rad_Settings_Custom_Store_Link.Checked Then
                'just link to path given
                r_sw = "/C: " & Chr(34) & customSettingsFilePath & Chr(34) & " "
            End If

        End If

        'Create /e switch - Encryption Key options
        If rad_Keyfiles_AtTime.Checked Then
            'don't specify anything for at-time keyfile
            e_sw = " "
        ElseIf rad_Keyfiles_Custom.Checked Then
            'for custom keyfile
            If String.IsNullOrEmpty(txt_Keyfiles_Custom_Path.Text) Then
                ' Checks the keyfile before any command is built or launched, so the user can fix
                ' the path and press the button again.
                MsgBox("Please specify the location of the custom keyfile.", MsgBoxStyle.Critical, "Custom Keyfile Not Specified")
                Exit Sub
            End If
            Dim customKeyfile As String = txt_Keyfiles_Custom_Path.Text
            If Not System.IO.File.Exists(customKeyfile) Then
                MsgBox("Specified custom keyfile does not exist.", MsgBoxStyle.Critical, "Keyfile Does Not Exist")
                Exit Sub
            Else
                e_sw = "/E: " & Chr(34) & customKeyfile & Chr(34) & " "
            End If
        End If

        '"Where to Store Results" option
        ' An incremental scan keeps its results in the scan database it rescans, which must be
        ' neither copied nor wiped, so grp_ScanResults (disabled for it) is not read.
        If rad_ScanInfo_Incremental.Checked Then
            copyScanDB_sw = ""
        ElseIf rad_ScanResults_StoreFolder.Checked Then
            If String.IsNullOrEmpty(txt_ScanResults_StoreFolder_Path.Text) Then
                MsgBox("Please specify the location where the Scan Database will be saved.", MsgBoxStyle.Critical, "Scan DB Location Not Specified")
                Exit Sub
            End If
            Dim scanDBSaveLocation As String = txt_ScanResults_StoreFolder_Path.Text
            If Not System.IO.Directory.Exists(scanDBSaveLocation) Then
                MsgBox("Specified scan database save location does not exist.", MsgBoxStyle.Critical, "Scan DB Save Location Does Not Exist")
                Exit Sub
            End If

            'trim trailing \ char if exists
            If scanDBSaveLocation.EndsWith("\") Then scanDBSaveLocation = scanDBSaveLocation.TrimEnd("\"c)

            ' TrimEnd removes every trailing backslash, so "C:\Out\" becomes "C:\Out" and a drive
            ' root "C:\" becomes "C:".
            copyScanDB_sw = "/copyScanDB " & Chr(34) & scanDBSaveLocation & Chr(34) & " /deleteTempSS3 "

        ElseIf rad_ScanResults_DontStore.Checked Then
            ' Without a storage folder, only the temporary-file deletion switch is passed.
            copyScanDB_sw = "/deleteTempSS3 "
        End If

        '"How to run" option
        If rad_UnAttended_RunUnattended.Checked Then
            ' Any choice other than unattended falls back to the plain /run action.
            r_action = "/rununattended "
        Else
            r_action = "/run "
        End If


        '"What kind of scan" option
        Dim SchIncrementalSw As String = ""
        If rad_ScanInfo_Incremental.Checked Then
            ' This check does not depend on whether the panel is enabled; an empty text box also
            ' fails File.Exists.
            Dim incrementalFile As String = txt_ScanInfo_IncrementalFile.Text
            If Not System.IO.File.Exists(incrementalFile) Then
                MsgBox("Please specify an existing scan database for the incremental scan.", MsgBoxStyle.Critical, "Incremental Scan File Not Found")
                Exit Sub
            End If
            ' Each flag takes + or - from its check box. For example, the first two ticked and the
            ' third clear gives "/incChanged+ /incNew+ /incDeleted-".
            SchIncrementalSw = "/incremental /DB: " & Chr(34) & incrementalFile & Chr(34) & _
                " /incChanged" & IIf(CheckBox1.Checked, "+", "-") & _
                " /incNew" & IIf(CheckBox2.Checked, "+", "-") & _
                " /incDeleted" & IIf(CheckBox3.Checked, "+", "-") & " "
        End If

        ' The task runs the program itself with the switches above. schtasks takes that command as
        ' one /TR value, so its own quotes are escaped as \".
        Dim tr_cmd As String = Chr(34) & r_filepath & Chr(34) & " " & r_action & r_sw & e_sw & copyScanDB_sw & SchIncrementalSw
        ' For example, with a program at C:\App\app.exe and r_action "/run ", the switch becomes
        ' /TR "\"C:\App\app.exe\" /run". Trim removes the trailing space left by the last switch.
        Dim tr_sw As String = "/TR " & Chr(34) & tr_cmd.Trim.Replace(Chr(34), "\" & Chr(34)) & Chr(34)
        ' taskname and sc_sw need explicit spaces, but the date, time and end switches already end
        ' in spaces.
        schTaskCMDline = schTaskCMDline & taskname & " " & sc_sw & " " & sd_sw & st_sw & ed_sw & et_sw & ri_sw & tr_sw

        ' schTaskCMDline is the whole command line; its first word names the program.
        Dim schTaskInfo As New ProcessStartInfo("schtasks.exe", schTaskCMDline.Substring(schTaskCMDline.IndexOf(" ") + 1))
        ' CreateNoWindow takes effect only when UseShellExecute is False, which keeps a console
        ' window from flashing.
        schTaskInfo.UseShellExecute = False
        schTaskInfo.CreateNoWindow = True
        Dim schTaskExitCode As Integer
        Try
            Dim schTaskProc As Process = Process.Start(schTaskInfo)
            ' Blocks the form's thread until schtasks finishes, so its exit code is known before
            ' any message is shown.
            schTaskProc.WaitForExit()
            schTaskExitCode = schTaskProc.ExitCode
        Catch ex As System.ComponentModel.Win32Exception
            MsgBox("Unable to run the Windows Task Scheduler (schtasks.exe): " & ex.Message, MsgBoxStyle.Critical, "Task Not Scheduled")
            Exit Sub
        End Try
        ' A non-zero exit means schtasks rejected the arguments or could not create the task. The
        ' form stays open with all its inputs intact.
        If schTaskExitCode <> 0 Then
            MsgBox("The Windows Task Scheduler did not accept the task (schtasks exit code " & schTaskExitCode & ").", MsgBoxStyle.Critical, "Task Not Scheduled")
            Exit Sub
        End If
        MsgBox("The scan has been scheduled.", MsgBoxStyle.Information, "Task Scheduled")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Unlocks the keyfile path box. Its content is checked only when the custom keyfile option is
    ''' chosen at schedule time.
    ''' </summary>
    Private Sub rad_Keyfiles_Custom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rad_Keyfiles_Custom.CheckedChanged
        If rad_Keyfiles_Custom.Checked = True Then
            panel_Keyfiles_Custom.Enabled = True
        Else
            panel_Keyfiles_Custom.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unlocks the result-folder path. The schedule button still validates that path and requires
    ''' it to exist.
    ''' </summary>
    Private Sub rad_ScanResults_StoreFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rad_ScanResults_StoreFolder.CheckedChanged
        If rad_ScanResults_StoreFolder.Checked = True Then
            panel_ScanResults_StoreFolder.Enabled = True
        Else
            panel_ScanResults_StoreFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Incremental and result storage exclude each other in the UI: choosing incremental unlocks
    ''' the scan-database path and locks the storage group.
    ''' </summary>
    Private Sub rad_ScanInfo_Incremental_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rad_ScanInfo_Incremental.CheckedChanged
        If rad_ScanInfo_Incremental.Checked = True Then
            panel_ScanInfo_IncrementalFile.Enabled = True
            ' Disabling the group does not clear its radio choice; the click handler does not
            ' read that choice for an incremental scan.
            grp_ScanResults.Enabled = False
        Else
            panel_ScanInfo_IncrementalFile.Enabled = False
            grp_ScanResults.Enabled = True
        End If
    End Sub
End Class
