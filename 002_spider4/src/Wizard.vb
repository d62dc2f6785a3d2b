' Implements a settings wizard that turns on-screen choices into shared scan settings and then
' closes. Loading the form snapshots the current configuration state and clones the keep and skip
' extension tables. Next and Back keep a step counter, and the pattern checkboxes decide whether
' Next is enabled. Finish rebuilds the search patterns, start directory, disk-mode flags,
' extension lists and encryption choice, then compares the configuration state with the load
' snapshot to decide whether to save. Finish sets RunWizard only when every check passes; an early
' return leaves the wizard open.
Option Strict On                ' no weak typing. every function should be of explicit type.
Option Explicit On              ' make sure every variable is dimensioned.

Imports System
Imports System.Text.RegularExpressions
Imports System.IO.Path
Imports System.IO


Public Class Wizard

    ''' <summary>
    ''' Set to 0 on load, raised by one on each Next click and lowered by one on each Back click.
    ''' </summary>
    Private CurrentStep As Integer = 0
    ''' <summary>
    ''' Configuration state taken at load and compared at Finish with NewConfig, so current.xml is
    ''' only rewritten when the wizard actually changed something.
    ''' </summary>
    Dim OldConfig As String = ""
    Dim NewConfig As String = ""

    ''' <summary>
    ''' Copies of the extension tables taken at load. Finish clears the live tables and can then
    ''' restore these copies for a scan-all run. The Form6 link can replace them.
    ''' </summary>
    Dim hold_SkipExts As Hashtable
    Dim hold_KeepExts As Hashtable

    Private Sub Wizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Taken before any handler touches shared settings, so the comparison at Finish only
        ' reflects changes made by the wizard.
        OldConfig = GetConfigState()
        ' Hashtable.Clone makes a separate table, so the later KeepExts.Clear() does not empty
        ' this copy.
        hold_KeepExts = CType(KeepExts.Clone(), Hashtable)
        hold_SkipExts = CType(SkipExts.Clone(), Hashtable)
        CurrentStep = 0
    End Sub

    Private Sub WizardControl1_NextButtonClick( _
        ByVal sender As Object, _
        ByVal tArgs As WizardBase.GenericCancelEventArgs(Of WizardBase.WizardControl)) _
        Handles WizardControl1.NextButtonClick

        CurrentStep += 1
        ' When the wizard is on the first step, Next is turned off here. Only the pattern checkbox
        ' handler turns it back on, once at least one pattern is checked.
        If (WizardControl1.CurrentStepIndex = 0) Then
            WizardControl1.NextButtonEnabled = False
        End If

    End Sub

    Private Sub WizardControl1_CancelButtonClick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles WizardControl1.CancelButtonClick

        Me.Close()
    End Sub

    Private Sub WizardControl1_BackButtonClick( _
        ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles WizardControl1.BackButtonClick
        CurrentStep -= 1

    End Sub
    Private Sub WizardControl1_FinishButtonClick( _
        ByVal sender As Object, _
        ByVal e As System.EventArgs) _
        Handles WizardControl1.FinishButtonClick

        Dim OpRegexGlobalVar As RegexOptions = RegexOptions.Compiled Or RegexOptions.Multiline

#Region "clean out previous search patterns, particularly those loaded from current.xml"

        ' Xor flips the bit rather than clearing it, so the And test is needed. Without it, an
        ' unset flag would become set. The same guard pattern is used for the disk-mode flags
        ' below.
        If 0 <> (SpiderLogOptions And LogOptions.LogSyslog) Then
            SpiderLogOptions = SpiderLogOptions Xor LogOptions.LogSyslog
        End If

        If 0 <> (SpiderLogOptions And LogOptions.LogEvt) Then
            SpiderLogOptions = SpiderLogOptions Xor LogOptions.LogEvt
        End If

        ' Dropping every existing pattern means the search uses only the boxes checked below, so
        ' nothing loaded earlier survives.
        Call searchPatternHolder.clearPatterns()

#End Region


        If (SSN_checkbox.Checked) Then
            ' Each checked box adds one system pattern, found by its reference name. All four use
            ' the same constructor arguments.
            searchPatternHolder.addPattern( _
                New searchPatternDesc( _
                    SystemPatternTools.SystemPatternReferenceBlock("SYSPAT_SSN"), _
                    0, 0, False, 0, False, False, Nothing, True, True))
        End If

        If (SIN_checkbox.Checked) Then
            searchPatternHolder.addPattern( _
                New searchPatternDesc( _
                    SystemPatternTools.SystemPatternReferenceBlock("SYSPAT_SIN"), _
                    0, 0, False, 0, False, False, Nothing, True, True))
        End If

        If (CCN_checkbox.Checked) Then
            searchPatternHolder.addPattern( _
                New searchPatternDesc( _
                    SystemPatternTools.SystemPatternReferenceBlock("SYSPAT_CCN"), _
                    0, 0, False, 0, False, False, Nothing, True, True))

        End If

        If (NINO_checkbox.Checked) Then
            searchPatternHolder.addPattern( _
                New searchPatternDesc( _
                    SystemPatternTools.SystemPatternReferenceBlock("SYSPAT_NINO"), _
                    0, 0, False, 0, False, False, Nothing, True, True))

        End If

        If (default_startdir.Checked) Then
            Try
                ' Uses the parent of the Desktop folder, so a Desktop at C:\Users\x\Desktop gives
                ' a start of C:\Users\x. This mode always recurses and turns off AllLocalDrives.
                WizardStartDir = Directory.GetParent( _
                                    [Environment].GetFolderPath( _
                                        [Environment].SpecialFolder.Desktop)).ToString()

                SpiderDiskModeOptions = SpiderDiskModeOptions Or DiskModeOptions.Recurse

                If (0 <> (SpiderDiskModeOptions And DiskModeOptions.AllLocalDrives)) Then
                    SpiderDiskModeOptions = SpiderDiskModeOptions Xor DiskModeOptions.AllLocalDrives
                End If

            Catch ex As Exception
                MsgBox("Unable to find an appropriate starting directory.", _
                    MsgBoxStyle.Information, _
                    My.Resources.OUR_NAME)
                ' Leaves the form open with RunWizard unchanged. The log-option and pattern
                ' changes made above have already been applied.
                Return
            End Try

        ElseIf (chk_ScanAllLocal.Checked) Then
            ' In this mode every local drive is scanned. The drive match type is reset and then
            ' limited to local disks, and the existence check below is skipped.
            WizardStartDir = "Z:\"
            SpiderDiskModeOptions = SpiderDiskModeOptions Or DiskModeOptions.Recurse
            SpiderDiskModeOptions = SpiderDiskModeOptions Or DiskModeOptions.AllLocalDrives
            SpiderDriveMatchType = DriveType.cleared
            SpiderDriveMatchType = SpiderDriveMatchType Or DriveType.Localdisk

        Else
            ' Uses the text as typed. Recursion follows chk_ScanRecursive, and AllLocalDrives is
            ' always cleared in this branch.
            WizardStartDir = new_startdir.Text

            If (chk_ScanRecursive.Checked) Then
                SpiderDiskModeOptions = SpiderDiskModeOptions Or DiskModeOptions.Recurse
            Else
                If (0 <> (SpiderDiskModeOptions And DiskModeOptions.Recurse)) Then
                    SpiderDiskModeOptions = SpiderDiskModeOptions Xor DiskModeOptions.Recurse
                End If
            End If

            If (0 <> (SpiderDiskModeOptions And DiskModeOptions.AllLocalDrives)) Then
                SpiderDiskModeOptions = SpiderDiskModeOptions Xor DiskModeOptions.AllLocalDrives
            End If

        End If

        If Not (chk_ScanAllLocal.Checked) Then
            ' A missing directory returns with the wizard still open, so the user can correct the
            ' path and press Finish again.
            If Not (Directory.Exists(WizardStartDir)) Then
                MsgBox("Selected start directory does not exist.", MsgBoxStyle.Information, My.Resources.OUR_NAME)
                Return
            End If
        End If

        StartDir = PathUtil.expand_path(WizardStartDir)

        ' All four lists are emptied before rebuilding. Because Hashtable.Add throws on a
        ' duplicate key, clearing first lets each extension below be added exactly once. In
        ' scan-some mode the skip lists stay empty.
        SkipExts.Clear()
        KeepExts.Clear()
        SkipPaths.Clear()
        SkipPaths2Globs.Clear()

        If radio_ScanSome.Checked Then
            SpiderScanAll = False

            If (file_type_office.Checked) Then

                KeepExts.Add("doc", "1")
                KeepExts.Add("xls", "1")
                KeepExts.Add("docx", "1")
                KeepExts.Add("xlsx", "1")
                KeepExts.Add("mdb", "1")
                KeepExts.Add("mdbx", "1")
                KeepExts.Add("rtf", "1")
                KeepExts.Add("txt", "1")
                KeepExts.Add("fm6", "1")
                KeepExts.Add("fm7", "1")
                KeepExts.Add("fm8", "1")

            End If

            If (pdf_file_type.Checked) Then

                KeepExts.Add("pdf", "1")

            End If

            If (mailbox_files.Checked) Then
                KeepExts.Add("mbx", "1")
            End If

            If (compressed_files.Checked) Then
                KeepExts.Add("zip", "1")
                KeepExts.Add("gz", "1")
            End If

        End If

        ' Puts back the load snapshots, or Form6's results. This assigns the same table objects,
        ' so afterwards the live and hold variables share one table. If neither radio is checked,
        ' the lists stay empty.
        If radio_ScanAll.Checked Then
            SpiderScanAll = True
            SkipExts = hold_SkipExts
            KeepExts = hold_KeepExts
        End If

        SpiderRunMode = RunMode.Disk

        ' If none of the three encryption radios is checked, EncryptScans keeps whatever value it
        ' already had.
        If radio_Encrypt_DefaultKeyfile.Checked Then
            EncryptScans = EncryptScanBy.defaultKeyfile
        ElseIf radio_Encrypt_CustomKeyfile.Checked Then
            EncryptScans = EncryptScanBy.customKeyfile
        ElseIf radio_Encrypt_Password.Checked Then
            EncryptScans = EncryptScanBy.password
        End If

        NewConfig = GetConfigState()
        ' Saving happens only when the state differs and the write option is checked. If the write
        ' fails, the new settings stay in memory and the scan still goes ahead.
        If (OldConfig <> NewConfig) Then

            If (chk_WriteToCurrent.Checked) Then
                If SaveConf(FailMode.cleared) Then
                    ConfigChange = False
                Else
                    MsgBox( _
                           "Unable to write settings back to current.xml." + _
                           " Settings are still in memory and can be used for this scan.", _
                        MsgBoxStyle.Critical, "Unable to write")
                End If

            End If




        End If

        ' This is the only place that sets RunWizard, and it is reached only when neither
        ' start-directory check returned early.
        RunWizard = True
        Me.Close()


    End Sub

    Private Sub select_startdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles select_startdir.Click
        Dim dirName As String
        Dim dialogbox As New FolderBrowserDialog

        dialogbox.SelectedPath = [Environment].GetFolderPath([Environment].SpecialFolder.Personal)
        dialogbox.ShowNewFolderButton = False

        dialogbox.ShowDialog()
        dirName = dialogbox.SelectedPath

        ' An empty selected path leaves the existing directory text unchanged.
        If (dirName = String.Empty) Then
            Return
        End If

        new_startdir.Text = dirName.ToString()
    End Sub

    Private Sub scan_other_startdir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scan_other_startdir.CheckedChanged
        ' The path box, browse button and recursion box can be used only while the other-directory
        ' option is selected.
        If Not scan_other_startdir.Checked Then
            new_startdir.Enabled = False
            select_startdir.Enabled = False
            chk_ScanRecursive.Enabled = False
        Else
            new_startdir.Enabled = True
            select_startdir.Enabled = True
            chk_ScanRecursive.Enabled = True
        End If
    End Sub

    Private Sub lnk_ScanAll_Desc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnk_ScanAll_Desc.Click

    End Sub

    ''' <summary>
    ''' One handler serves both radios. Setting the other radio's Checked raises this event again,
    ''' and the second pass finds the same state. SpiderScanAll is updated right away, before
    ''' Finish.
    ''' </summary>
    Private Sub radio_ScanSome_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radio_ScanSome.CheckedChanged, radio_ScanAll.CheckedChanged
        If (radio_ScanSome.Checked) Then
            grp_ScanSome.Enabled = True
            radio_ScanAll.Checked = False
            lbl_ScanAll_Desc.Enabled = False
            lnk_ScanAll_Desc.Enabled = False
            SpiderScanAll = False
        Else
            grp_ScanSome.Enabled = False
            radio_ScanSome.Checked = False
            lbl_ScanAll_Desc.Enabled = True
            lnk_ScanAll_Desc.Enabled = True
            SpiderScanAll = True
        End If
    End Sub

    Private Sub lnk_ScanAll_Desc_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnk_ScanAll_Desc.LinkClicked
        Dim our_form6 As Form6
        ' Form6 works on the hold tables. Show returns without waiting, so GetKeepExts and
        ' GetSkipExts are read as soon as the form opens.
        our_form6 = New Form6(hold_KeepExts, hold_SkipExts, True)

        our_form6.Show()
        hold_KeepExts = our_form6.GetKeepExts
        hold_SkipExts = our_form6.GetSkipExts


    End Sub

    Private Sub SSN_checkbox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SSN_checkbox.CheckedChanged, SIN_checkbox.CheckedChanged, CCN_checkbox.CheckedChanged, NINO_checkbox.CheckedChanged
        ' Next stays enabled while at least one of the four pattern boxes is checked, which ties
        ' the first step to choosing a pattern.
        If (SSN_checkbox.Checked Or CCN_checkbox.Checked Or SIN_checkbox.Checked Or NINO_checkbox.Checked) Then
            WizardControl1.NextButtonEnabled = True
        Else
            WizardControl1.NextButtonEnabled = False
        End If
    End Sub
End Class
