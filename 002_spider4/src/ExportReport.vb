' Runs a multi-step report wizard and stores the user's choices in shared values defined outside
' the class: ReportSourceFiles, SpiderReportType, ReportOutputFile, SpiderLogAttributes and
' SpiderWorkAttributes. On steps 2 and 3, CurrentStepIndexChanged first disables Next. The
' radio-button and text-changed handlers enable it again once the source or output input checks
' out. The Next and Back handlers set CurrentStepIndex according to the report type so that field
' pages are skipped or revisited. Finish turns the checkboxes into flag masks, and both Finish and
' Cancel set DialogResult before closing.
Imports System
Imports System.IO
Imports System.Collections


Public Class ExportReport

    ''' <summary>
    ''' Sets the step index directly to route the wizard by report type, and on step 2 fills the
    ''' source list from the open state.
    ''' </summary>
    Private Sub ReportWizard_NextButtonClick(ByVal sender As Object, ByVal tArgs As WizardBase.GenericCancelEventArgs(Of WizardBase.WizardControl)) Handles ReportWizard.NextButtonClick

        ' Wizard item number 2 is the SELECT STATE page.

        Dim outFile As String

        If ReportWizard.CurrentStepIndex = 2 Then

            ' With the current-state option chosen, the list is cleared before the check, so an
            ' empty state name leaves ReportSourceFiles empty and stops here.
            If RadioButton1.Checked Then
                ReportSourceFiles.Clear()
                outFile = SQL.GetStateInUse()
                If outFile = "" Then
                    MsgBox("Error: No current state file is open.")
                    Exit Sub
                Else
                    ReportSourceFiles.Add(SQL.GetStateInUse())
                End If
            End If
        End If

        ' If no report-type button is checked, SpiderReportType keeps its earlier value. Activity
        ' goes to step 4 and Scan stays at 3, while HitReport leaves the index as the wizard set
        ' it.
        If ReportWizard.CurrentStepIndex = 3 Then

            If report_type_scan.Checked Then
                SpiderReportType = spider4.ReportType.Scan
            ElseIf report_type_activity.Checked Then
                SpiderReportType = spider4.ReportType.Activity
            ElseIf report_type_hit.Checked Then
                SpiderReportType = spider4.ReportType.HitReport
            End If

            If SpiderReportType = spider4.ReportType.Activity Then
                ReportWizard.CurrentStepIndex = 4
            ElseIf SpiderReportType = spider4.ReportType.Scan Then
                ReportWizard.CurrentStepIndex = 3
            End If

        Else

            ' This branch runs only when the step is not 3, so in practice it moves step 4 on to
            ' step 5.
            If ReportWizard.CurrentStepIndex = 3 Or ReportWizard.CurrentStepIndex = 4 Then
                ReportWizard.CurrentStepIndex = 5
            End If

        End If

    End Sub


    ''' <summary>
    ''' Callers can tell a cancelled wizard from a finished one by DialogResult.Cancel.
    ''' </summary>
    Private Sub ReportWizard_CancelButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportWizard.CancelButtonClick
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub ReportWizard_FinishButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportWizard.FinishButtonClick


        ' OK is set before the masks are built, so the caller sees OK together with the masks
        ' filled in below.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK


        ' Both masks are reset first, so flags from an earlier run of the wizard do not carry over
        ' into this report.
        SpiderLogAttributes = LogMask.cleared
        SpiderWorkAttributes = MetricTypes.cleared

        If Me.filename_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.attrPath
        If Me.hittype_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.attrRegex
        ' One checkbox adds three flags at once: access, creation and modification time.
        If Me.timestamp_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.attrAtime Or LogMask.attrCtime Or LogMask.attrMtime
        If Me.totm_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.attrTotalMatches
        If Me.filemeta_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.attrSize Or LogMask.attrHash

        If Me.hostnames_reporting_check.Checked Then SpiderWorkAttributes = SpiderWorkAttributes Or MetricTypes.MachineList
        ' The hit metrics option turns on both HitMetrics and FileMetrics.
        If Me.hit_metrics_report.Checked Then

            SpiderWorkAttributes = SpiderWorkAttributes Or MetricTypes.HitMetrics
            SpiderWorkAttributes = SpiderWorkAttributes Or MetricTypes.FileMetrics

        End If
        If Me.work_metrics_report.Checked Then SpiderWorkAttributes = SpiderWorkAttributes Or MetricTypes.RemediationMetrics

        ' Hidden checkboxes keep their Checked state, so a hit field checked earlier still adds
        ' its flag after step 4 hides it for a non-hit report.
        If Me.hitstring_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.hitString
        If Me.hit_loc_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.hitLocation
        If Me.hit_context_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.hitContext
        If Me.hit_observe_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.hitObserved
        If Me.hitaction_check.Checked Then SpiderLogAttributes = SpiderLogAttributes Or LogMask.hitActionTaken

        Me.Close()

    End Sub

    Private Sub ReportWizard_BackButtonClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ReportWizard.BackButtonClick

        Debug.WriteLine("current step: " & ReportWizard.CurrentStepIndex.ToString)

        ' Going back from the finish page mirrors the forward skips. Scan and hit reports return
        ' to the field page, and activity reports return to the output page from step 5.
        If ReportWizard.CurrentStepIndex = 6 Then
            If SpiderReportType <> spider4.ReportType.Activity Then
                Debug.WriteLine("here")
                ReportWizard.CurrentStepIndex = 5
            End If
        ElseIf ReportWizard.CurrentStepIndex = 5 And SpiderReportType = spider4.ReportType.Activity Then
            ReportWizard.CurrentStepIndex = 4
        End If

    End Sub

    Private Sub source_file_select_button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles source_file_select_button.Click
        ' Opens in the folder of the hourly state-file name, so the user starts where the state
        ' files are generated.
        Dim ofd As New OpenFileDialog
        With ofd
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = ".ss3"
            .Filter = "Spider State Files (*.ss3)|*.ss3"
            .InitialDirectory = Path.GetDirectoryName(SQL.GenerateStateFilename(StateResolution.hour))
            .RestoreDirectory = True
            .Multiselect = True
            .Title = "Select scan state file(s)"
        End With
        Dim res As DialogResult = ofd.ShowDialog()
        ' Cancel keeps the files chosen before.
        If res = Windows.Forms.DialogResult.Abort Or res = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' The whole list is replaced by the new selection. Setting the text box raises
        ' source_file_select_TextChanged, which then checks every chosen file again.
        ReportSourceFiles.Clear()
        ReportSourceFiles.AddRange(ofd.FileNames)
        source_file_select.Text = Module1.arrayToStringList(ReportSourceFiles, "|"c)
    End Sub

    Private Sub dest_file_select_button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dest_file_select_button.Click
        Dim sfd As New SaveFileDialog
        With sfd
            .AddExtension = True
            .DefaultExt = ".csv"
            .Filter = "Comma Separated Value Files (*.csv)|*.csv"
            .CheckFileExists = False
            .CheckPathExists = True
            .RestoreDirectory = True
            ' The other options limit the choice to .csv files and allow a file that does not
            ' exist yet.
            .InitialDirectory = 0
            .Title = "Select an output file"
        End With

        Dim res As DialogResult = sfd.ShowDialog
        ' Abort, Cancel or No leaves ReportOutputFile and the text box as they were.
        If res = Windows.Forms.DialogResult.Abort Or res = Windows.Forms.DialogResult.Cancel Or res = Windows.Forms.DialogResult.No Then Exit Sub

        ReportOutputFile = sfd.FileName
        ' Setting the text raises dest_file_select_TextChanged, which checks the path and enables
        ' Next.
        dest_file_select.Text = ReportOutputFile

    End Sub

    Private Sub IntermediateStep2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntermediateStep2.Enter
    End Sub

    ''' <summary>
    ''' Choosing saved state files disables Next until source_file_select_TextChanged accepts the
    ''' input. Unchecking only disables the file controls, and RadioButton1_CheckedChanged handles
    ''' Next from there.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            source_file_select.Enabled = True
            source_file_select_button.Enabled = True
            ReportWizard.NextButtonEnabled = False
        Else
            source_file_select.Enabled = False
            source_file_select_button.Enabled = False
        End If
    End Sub

    Private Sub ReportWizard_CurrentStepIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportWizard.CurrentStepIndexChanged

        ' Steps 2 and 3 both start with Next disabled, and only the input handlers turn it back
        ' on.
        If ReportWizard.CurrentStepIndex = 2 Or ReportWizard.CurrentStepIndex = 3 Then
            ReportWizard.NextButtonEnabled = False
        End If

        If ReportWizard.CurrentStepIndex = 2 Then
            Dim currentState As String = SQL.GetStateInUse()
            ' With no state in use, the current-state option cannot be picked, so the saved-files
            ' option is forced.
            If currentState = "" Then
                RadioButton1.Enabled = False
                RadioButton2.Checked = True
                ' Saved results already entered, as when coming back to this step, are checked again.
                source_file_select_TextChanged(sender, e)
            Else
                RadioButton1.Enabled = True
                RadioButton1.Checked = True
                RadioButton2.Checked = False
                ' Already checked, RadioButton1 raises no CheckedChanged.
                ReportWizard.NextButtonEnabled = True
            End If
        End If

        ' An output file already entered, as when coming back to this step, enables Next.
        If ReportWizard.CurrentStepIndex = 3 And dest_file_select.Text <> "" Then dest_file_select_TextChanged(sender, e)

        ' Hit reports show the per-hit fields and hide total matches, and all other report types
        ' show the reverse.
        If ReportWizard.CurrentStepIndex = 4 Then

            If SpiderReportType = spider4.ReportType.HitReport Then
                hit_context_check.Visible = True
                hit_loc_check.Visible = True
                hitstring_check.Visible = True
                hit_observe_check.Visible = True
                totm_check.Visible = False
            Else
                hit_context_check.Visible = False
                hit_loc_check.Visible = False
                hitstring_check.Visible = False
                hit_observe_check.Visible = False
                totm_check.Visible = True
            End If
        End If


    End Sub

    Private Sub hitstring_check_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hitstring_check.CheckedChanged
        Dim warnmsg As String = "WARNING:" & vbCrLf & _
             "Hitstrings could be, or include, confidential data." & vbCrLf & _
             "Putting the actual hitstring in a report could be dangerous and considered a security risk." & vbCrLf & _
             "Exported reports are not encrypted and storing confidential information in them is not ever recommended." & vbCrLf & _
             vbCrLf & "Are you sure you want to include the hitstring in the report?"

        ' Answering No unchecks the box, which raises this handler again. It does nothing then
        ' because Checked is False.
        If hitstring_check.Checked = True Then
            If MsgBox(warnmsg, vbYesNo + vbCritical + vbQuestion, "INCLUDING HIT STRING NOT RECOMMENDED") = MsgBoxResult.No Then
                hitstring_check.Checked = False
            End If
        End If

    End Sub

    Private Sub FinishStep1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishStep1.Click

    End Sub

    Private Sub dest_file_select_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dest_file_select.TextChanged
        ' This only enables Next and never disables it. A typed path is the report file too.
        If IsValidFileNameOrPath(dest_file_select.Text) Then
            ReportOutputFile = dest_file_select.Text
            ReportWizard.NextButtonEnabled = True
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Unchecking does not disable Next here.
        If RadioButton1.Checked = True Then ReportWizard.NextButtonEnabled = True
    End Sub

  
    ''' <summary>
    ''' Checks the source text box as the user types or after file selection. It colours the box and
    ''' shows a message on errors, and updates ReportSourceFiles and enables Next only on success.
    ''' Errors never disable Next.
    ''' </summary>
    Private Sub source_file_select_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles source_file_select.TextChanged

        Dim reportSourceFilesNew As ArrayList
        Dim filesInvalid As ArrayList
        Dim initList As String

        ' Blank text just clears the error display, and ReportSourceFiles and the Next state stay
        ' as they were.
        If source_file_select.Text.Trim() = String.Empty Then

            source_file_select.BackColor = System.Drawing.SystemColors.Window
            lbl_InvalidSourceFiles.Visible = False

        Else

            If source_file_select.Text.Contains("|") Then

                Dim fileArray() As String

                reportSourceFilesNew = New ArrayList
                filesInvalid = New ArrayList
                ' arrayToStringList joins with "| ", so each entry is trimmed.
                fileArray = Array.ConvertAll(source_file_select.Text.Split("|"c), Function(f) f.Trim())

                ' Entries that are not well-formed go into reportSourceFilesNew, and well-formed
                ' entries that do not exist go into filesInvalid. Entries that are well-formed and
                ' exist go into neither list.
                For Each reportSourceFile As String In fileArray
                    If IsValidFileNameOrPath(reportSourceFile) Then
                        If Not File.Exists(reportSourceFile) Then
                            filesInvalid.Add(reportSourceFile)
                        End If
                    Else
                        reportSourceFilesNew.Add(reportSourceFile)
                    End If
                Next

                ' Any entry in either list fails the whole set. For example, one missing file
                ' gives "Error validating source files.", a blank line, the "do not exist" header
                ' and that path.
                If reportSourceFilesNew.Count > 0 Or filesInvalid.Count > 0 Then

                    Dim invalidFilesNotWellFormed As String = String.Empty
                    Dim invalidFilesNonExistent As String = String.Empty
                    Dim invalidFileMessage As String

                    If reportSourceFilesNew.Count > 0 Then
                        invalidFilesNotWellFormed = "The following files are not well-formed valid paths: " & Chr(13) & Chr(10)
                        For Each invalPath As String In reportSourceFilesNew
                            invalidFilesNotWellFormed &= invalPath & Chr(13) & Chr(10)
                        Next
                    End If

                    If filesInvalid.Count > 0 Then
                        invalidFilesNonExistent = "The following files do not exist: " & Chr(13) & Chr(10)
                        For Each invalPath As String In filesInvalid
                            invalidFilesNonExistent &= invalPath & Chr(13) & Chr(10)
                        Next
                    End If

                    invalidFileMessage = "Error validating source files."

                    If invalidFilesNotWellFormed <> String.Empty Then
                        invalidFileMessage += Chr(13) & Chr(10) & Chr(13) & Chr(10) & invalidFilesNotWellFormed
                    End If
                    If invalidFilesNonExistent <> String.Empty Then
                        invalidFileMessage += Chr(13) & Chr(10) & Chr(13) & Chr(10) & invalidFilesNonExistent
                    End If

                    ' On failure ReportSourceFiles is not changed, so it still holds the last
                    ' accepted selection.
                    source_file_select.BackColor = Color.Tomato
                    lbl_InvalidSourceFiles.Text = invalidFileMessage
                    lbl_InvalidSourceFiles.Visible = True

                Else
                    source_file_select.BackColor = System.Drawing.SystemColors.Window
                    lbl_InvalidSourceFiles.Visible = False
                    lbl_InvalidSourceFiles.Text = String.Empty
                    ' The list is joined with the same "|" separator used for the text. It is
                    ' replaced by the entries only when the text differs from that join, as when
                    ' the user typed it by hand.
                    initList = arrayToStringList(ReportSourceFiles, "|"c)

                    If initList.Trim() <> source_file_select.Text.Trim() Then
                        ReportSourceFiles.Clear()
                        ReportSourceFiles.AddRange(fileArray)
                    End If
                    ' Next is enabled only when every entry is well-formed and exists.
                    ReportWizard.NextButtonEnabled = True
                End If

            Else

                ' validate that the file may even be accessed...
                If IsValidFileNameOrPath(source_file_select.Text) Then

                    ' then validate whether it's a file...
                    If Not File.Exists(source_file_select.Text) Then
                        ' A single well-formed path that does not exist is marked in red, and the
                        ' list is left unchanged.
                        source_file_select.BackColor = Color.Tomato
                        lbl_InvalidSourceFiles.Text = "Source File does not exist."
                        lbl_InvalidSourceFiles.Visible = True
                    Else
                        source_file_select.BackColor = System.Drawing.SystemColors.Window
                        lbl_InvalidSourceFiles.Text = String.Empty
                        lbl_InvalidSourceFiles.Visible = False
                        ' A single valid existing file replaces the whole list.
                        ReportSourceFiles.Clear()
                        ReportSourceFiles.Add(source_file_select.Text)
                        ReportWizard.NextButtonEnabled = True
                    End If

                Else
                    ' A malformed single path shows a separate message from a missing file, so the
                    ' user can tell the two cases apart.
                    source_file_select.BackColor = Color.Tomato
                    lbl_InvalidSourceFiles.Text = "Source File path is invalid or not well-formed."
                    lbl_InvalidSourceFiles.Visible = True
                End If

            End If

        End If

    End Sub


End Class
