''' <summary>
''' Wizard dialog for choosing which parts of an incremental scan to run, using shared counts of
''' leftover, changed, added and deleted files. Load resets the shared SpiderIncrementalDispo flags,
''' disables options with nothing to do and writes each count into its option's label. Next, on step
''' index 1, builds a review summary from the ticked options and the cached count strings. Finish
''' ORs one flag per ticked option into SpiderIncrementalDispo and closes with OK. Cancel resets the
''' flags and closes with Cancel.
''' </summary>
Public Class IncrWiz

    Private CurrentStep As Integer = 0
    ''' <summary>
    ''' Count strings are built once at load so the labels and the review summary show the same
    ''' text, e.g. 3 unscanned files gives "(3 files)". A string stays empty if its count check
    ''' fails.
    ''' </summary>
    Private missedCount As String = ""
    Private changedCount As String = ""
    Private addedCount As String = ""
    Private deletedCount As String = ""

    Private Sub IncrWiz_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Reset first because Finish ORs flags into the existing value rather than assigning it.
        ' Without this, selections from an earlier run would carry over.
        SpiderIncrementalDispo = IncrementalDispo.cleared

        ' Disabling and unchecking a zero-count option means it cannot be ticked, so Finish never
        ' sets its flag.
        If UnscannedFiles = 0 Then
            missed_files.Enabled = False
            missed_files.Checked = False
        End If

        If Incrementals.Count = 0 Then
            files_changed_since_last.Enabled = False
            files_changed_since_last.Checked = False
        End If

        If IncrNewFiles.Count = 0 Then
            chk_filesadded.Enabled = False
            chk_filesadded.Checked = False
        End If

        If IncrDeletedFiles.Count = 0 Then
            files_deleted_since_last.Enabled = False
            files_deleted_since_last.Checked = False
        End If

        ' Labels are filled even for zero counts, so a disabled box reads "(0 files)". A negative
        ' UnscannedFiles leaves the designer text and an empty missedCount.
        If UnscannedFiles >= 0 Then
            missedCount = "(" & CStr(UnscannedFiles) & " files)"
            missed_files.Text = "Scan files left over from previous scan (always). " & missedCount
        End If

        If Incrementals.Count >= 0 Then
            changedCount = "(" & CStr(Incrementals.Count) & " files)"
            files_changed_since_last.Text = "Scan files changed since previous scan. " & changedCount
        End If

        If IncrNewFiles.Count >= 0 Then
            addedCount = "(" & CStr(IncrNewFiles.Count) & " files)"
            chk_filesadded.Text = "Scan files added since previous scan. " & addedCount
        End If

        If IncrDeletedFiles.Count >= 0 Then
            deletedCount = "(" & CStr(IncrDeletedFiles.Count) & " files)"
            files_deleted_since_last.Text = "Remove files deleted since the previous scan. " & deletedCount
        End If

    End Sub
    Private Sub IncrementalWizardControl_CancelButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncrementalWizardControl.CancelButtonClick

        ' Clearing again on cancel ensures no partial selection is left in the shared flags.
        SpiderIncrementalDispo = IncrementalDispo.cleared
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub IncrementalWizardControl_BackButtonClick(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles IncrementalWizardControl.BackButtonClick
        CurrentStep -= 1
    End Sub
    Private Sub IncrementalWizardControl_NextButtonClick( _
    ByVal sender As System.Object, _
    ByVal tArgs As WizardBase.GenericCancelEventArgs(Of WizardBase.WizardControl)) _
    Handles IncrementalWizardControl.NextButtonClick

        CurrentStep += 1

        If IncrementalWizardControl.CurrentStepIndex = 1 Then

            ' With nothing ticked, Finish still closes with OK, leaving SpiderIncrementalDispo at
            ' cleared.
            If missed_files.Checked = False And files_changed_since_last.Checked = False And chk_filesadded.Checked = False And files_deleted_since_last.Checked = False Then
                lbl_SettingsReview.Text = "You have chosen NONE of the options for an Incremental Scan." & vbCrLf & vbCrLf & _
                                  "No scan will be performed." & vbCrLf & vbCrLf & _
                                  "If this is correct, click FINISH to perform the scan." & vbCrLf & _
                                  "If this is not correct, click BACK to change your choices."
            Else
                ' The summary is rebuilt from scratch on each Next, so choices changed after going
                ' Back appear correctly.
                Me.lbl_SettingsReview.Text = "You've chosen to perform an Incremental Scan that will scan: " & vbCrLf & vbCrLf

                If missed_files.Checked = True Then
                    lbl_SettingsReview.Text = lbl_SettingsReview.Text & " - any unscanned files from the last scan " & missedCount & vbCrLf
                End If

                If files_changed_since_last.Checked = True Then
                    lbl_SettingsReview.Text = lbl_SettingsReview.Text & " - all files changed since the last scan " & changedCount & vbCrLf
                End If

                If chk_filesadded.Checked = True Then
                    lbl_SettingsReview.Text = lbl_SettingsReview.Text & " - all files added since the last scan " & addedCount & vbCrLf

                End If

                If files_deleted_since_last.Checked = True Then
                    ' The deleted-files option removes files rather than scanning them, so it is
                    ' set apart by a blank line after the scan list.
                    lbl_SettingsReview.Text = lbl_SettingsReview.Text & vbCrLf & " As well as removing all since-deleted files from the scan. " & deletedCount & vbCrLf
                End If

                lbl_SettingsReview.Text = lbl_SettingsReview.Text & vbCrLf & _
                          "If this is correct, click FINISH to perform the scan." & vbCrLf & _
                          "If this is not correct, click BACK to change your choices."

            End If

        End If
    End Sub

    Private Sub IncrementalWizardControl_FinishButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncrementalWizardControl.FinishButtonClick

        ' Each ticked box adds its own bit. For example, ticking changed and added gives Changed
        ' Or NewFiles on top of cleared.
        If missed_files.Checked = True Then
            SpiderIncrementalDispo = SpiderIncrementalDispo Or IncrementalDispo.Missed
        End If
        If files_changed_since_last.Checked = True Then
            SpiderIncrementalDispo = SpiderIncrementalDispo Or IncrementalDispo.Changed
        End If
        If files_deleted_since_last.Checked = True Then
            SpiderIncrementalDispo = SpiderIncrementalDispo Or IncrementalDispo.RemoveDeleted
        End If
        If chk_filesadded.Checked = True Then
            SpiderIncrementalDispo = SpiderIncrementalDispo Or IncrementalDispo.NewFiles
        End If
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

End Class
