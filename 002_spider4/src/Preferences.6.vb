' Edits the list of search patterns on the Unified Pattern tab and tests a pattern against sample
' text. The shared RE_EDIT field acts as a state machine. The Edit button moves a selected pattern
' from cleared or CLOSED into EDIT, and the New button moves the form into NEWENTRY. In either of
' those states, the Edit button checks and saves the pattern, and the Delete button cancels; both
' return the form to CLOSED. Each pattern is a searchPatternDesc kept in the Tag of its
' ListViewItem, and bf_options holds the Bloom filter settings being edited until Save copies them
' into that object.
Imports System.Text.RegularExpressions

Partial Public Class Preferences
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Upper and lower bounds handed to PrefixSelector each time it opens, and updated from it when
    ''' it closes, so they persist between openings while the form is alive.
    ''' </summary>
    Private hold_SSNAreaHi As Integer
    Private hold_SSNAreaLo As Integer

#Region "Unified Pattern Tab"
    ''' <summary>
    ''' One button does two jobs, chosen by RE_EDIT. In cleared or CLOSED it opens the selected
    ''' pattern for editing. In EDIT or NEWENTRY it checks and stores the pattern, then restores the
    ''' read-only view.
    ''' </summary>
    Private Sub cmd_Unified_EditPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Unified_EditPattern.Click

        ' The checks run only for a custom pattern being saved. Built-in patterns change only
        ' their advanced options and skip them. Any failure exits before the state test below, so
        ' the form stays in EDIT or NEWENTRY and the user can correct the input.
        If (RE_EDIT = editState.EDIT Or RE_EDIT = editState.NEWENTRY) Then

            'check to ensure the update/created pattern is correct

            If rad_Unified_PatternType_CustomPattern.Checked Then
                'check the pattern name, if necessary
                If Trim(txt_Unified_PatternName.Text) = String.Empty Then
                    MsgBox("Search Patterns *must* have a name. -- BARP")
                    Exit Sub
                End If

                'check pattern name for redundancy
                If CBool(getIndexOfListViewItemByText(listView_UnifiedPatternList.Items, txt_Unified_PatternName.Text) > -1) Then
                    MsgBox("Search Patterns must have *unique* names. -- BOOP")
                    Exit Sub
                End If

                'check pattern name for exclusion
                If SystemPatternTools.isValidSystemPatternShortCode(txt_Unified_PatternName.Text) Then
                    MsgBox("Search Pattern Name cannot be a System Pattern ShortCode.")
                    Exit Sub
                End If

                'check Regex for validity
                If Not isValidRegex(txt_Unified_Regex.Text) Then
                    MsgBox("Possible invalid regex. Please inspect your regex again to ensure it's well-formed.")
                    Exit Sub
                End If

                'check a validator is selected
                If cmb_Unified_Validator.SelectedItem Is Nothing Then
                    MsgBox("Please select a validator for this Search Pattern.")
                    Exit Sub
                End If
            End If
        End If

        ' Opening an edit needs exactly one selected item, because its Tag supplies every value
        ' shown; with zero or several selected, nothing changes and RE_EDIT stays as it was.
        If RE_EDIT = editState.cleared Or RE_EDIT = editState.CLOSED Then
            'ensure there's only one selected index
            If listView_UnifiedPatternList.SelectedItems.Count = 1 Then

                RE_EDIT = editState.EDIT

                'get the search pattern stored in the selected item's tag
                Dim searchObj As searchPatternDesc = listView_UnifiedPatternList.SelectedItems(0).Tag

                ' Built-in patterns keep name, description, regex and validator locked; only the
                ' advanced group below is opened for them.
                txt_Unified_PatternName.ReadOnly = Not searchObj.customPattern
                txt_Unified_PatternDesc.ReadOnly = Not searchObj.customPattern
                txt_Unified_Regex.ReadOnly = Not searchObj.customPattern
                cmb_Unified_Validator.Enabled = searchObj.customPattern
                cmd_Unified_ValidatorOptions.Enabled = searchObj.customPattern

                grp_Unified_Advanced.Enabled = True

                cmd_Unified_EditPattern.Text = "Save Options"
                cmd_Unified_NewPattern.Enabled = False

                cmd_Unified_DeletePattern.Text = "Cancel Edit Options"
                cmd_Unified_DeletePattern.Enabled = True

                ' The list is disabled so the selection, and with it the object being edited,
                ' cannot change until Save or Cancel.
                listView_UnifiedPatternList.Enabled = False
                save_opts_button.Enabled = False

                ' Loads the pattern's saved Bloom settings so the options dialog starts from them;
                ' the save branch writes bf_options back.
                bf_options = searchObj.bloomFilterOpts

                grp_Unified_WordBreaks.Enabled = Not searchObj.wordBreakLocked

            End If

        ElseIf RE_EDIT = editState.EDIT Or RE_EDIT = editState.NEWENTRY Then 'setup to SAVE the Edit Options and collapse everything
            'check if this is a edit save-op
            Dim newSearchObj As searchPatternDesc
            ' An edit updates the object already stored in the selected item's Tag; a new entry
            ' gets a fresh object named from the text box.
            If RE_EDIT = editState.EDIT Then
                'get the selected Pattern Name
                newSearchObj = listView_UnifiedPatternList.SelectedItems(0).Tag
            Else
                newSearchObj = New searchPatternDesc(txt_Unified_PatternName.Text, True, Nothing, 0, 0, False, 0, False, False, Nothing, True, True)
            End If

            newSearchObj.useBloomFilter = chk_Unified_UseBloomFilter.Checked
            newSearchObj.bloomFilterOpts = bf_options
            newSearchObj.reqWordBreaks = rad_Unified_WordBreak_Yes.Checked
            ' Each optional limit takes the spinner value only while its checkbox is ticked;
            ' otherwise 0 is stored. For example, an unticked minimum with the spinner at 5 saves
            ' minHitNum = 0.
            If chk_Unified_MinHitCount.Checked Then
                newSearchObj.minHitNum = CLng(num_Unified_MinHitCount.Value)
            Else
                newSearchObj.minHitNum = 0
            End If
            If chk_Unified_MaxHitCount.Checked Then
                newSearchObj.maxHitNum = CLng(num_Unified_MaxHitCount.Value)
            Else
                newSearchObj.maxHitNum = 0
            End If
            newSearchObj.greedyMax = chk_Unified_GreedyMax.Checked
            If chk_Unified_DensitySample.Checked Then
                newSearchObj.densitySample = CLng(num_Unified_DensitySample.Value)
            Else
                newSearchObj.densitySample = 0
            End If
            newSearchObj.greedyDensity = chk_Unified_GreedyDensity.Checked

            ' Only custom patterns take name, description, regex and validator from the form;
            ' built-in patterns keep their own values for these.
            If newSearchObj.customPattern Then
                newSearchObj.patternName = txt_Unified_PatternName.Text
                newSearchObj.patternDesc = txt_Unified_PatternDesc.Text
                Dim thisValidatorString = cmb_Unified_Validator.SelectedItem.ToString
                Dim thisValidatorCode As Validator
                Dim thisValidatorExtra As ValidatorExtras
                ' Turns the validator's display name into the Validator and ValidatorExtras values
                ' stored on the regex entry.
                getValidatorObjectsFromName(thisValidatorString, thisValidatorCode, thisValidatorExtra)
                Dim thisRegexData = txt_Unified_Regex.Text
                Dim thisRegexEntry As RegexEntry = New RegexEntry(Nothing, thisRegexData, newSearchObj.patternName, thisValidatorCode, thisValidatorExtra, RegexOptions.None, -1, -1, False, -1, -1, False, False, Nothing)
                ' The regex list is replaced by a new one holding only this entry, so a custom
                ' pattern always ends up with a single regex.
                newSearchObj.regexList = New ArrayList
                newSearchObj.regexList.Add(thisRegexEntry)
            End If

            ' The list text is rebuilt with the "[Custom]: " prefix so the shown name follows a
            ' rename.
            If RE_EDIT = editState.EDIT Then
                'set the associated *hidden/non-visible* LVI tag equal to 'eachNewSearchPattern'
                listView_UnifiedPatternList.SelectedItems(0).Tag = newSearchObj
                If newSearchObj.customPattern Then
                    listView_UnifiedPatternList.SelectedItems(0).Name = "[Custom]: " & newSearchObj.patternName
                    listView_UnifiedPatternList.SelectedItems(0).Text = "[Custom]: " & newSearchObj.patternName
                End If
            ElseIf RE_EDIT = editState.NEWENTRY Then
                'add a new string to the listView Items
                Dim listViewHiddenSearchObj As New ListViewItem
                ' A new pattern is added already checked and selected.
                With listViewHiddenSearchObj
                    .Name = "[Custom]: " & newSearchObj.patternName
                    .Text = "[Custom]: " & newSearchObj.patternName
                    .Tag = newSearchObj
                    .Checked = True
                    .Selected = True
                End With
                listView_UnifiedPatternList.Items.Add(listViewHiddenSearchObj)
            End If

            'setup nonEDIT UI
            txt_Unified_PatternName.ReadOnly = True
            txt_Unified_PatternDesc.ReadOnly = True
            txt_Unified_Regex.ReadOnly = True
            cmb_Unified_Validator.Enabled = False
            cmd_Unified_ValidatorOptions.Enabled = False

            grp_Unified_Advanced.Enabled = False

            cmd_Unified_EditPattern.Text = "Edit Options"
            cmd_Unified_NewPattern.Enabled = True

            cmd_Unified_DeletePattern.Text = "Delete Pattern"
            save_opts_button.Enabled = True
            cancel_opts_button.Enabled = True
            ' For an edit, the list was disabled, so re-enabling it raises EnabledChanged while
            ' RE_EDIT is still EDIT. That handler reloads the boxes from the just-saved Tag before
            ' the state becomes CLOSED.
            listView_UnifiedPatternList.Enabled = True
            RE_EDIT = editState.CLOSED
        End If

    End Sub


    ''' <summary>
    ''' Starts a new custom pattern only from cleared or CLOSED. It empties and unlocks every field,
    ''' hides the word-break choice, and forces the custom radio so the checks in the save path will
    ''' run.
    ''' </summary>
    Private Sub cmd_Unified_NewPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Unified_NewPattern.Click
        sDebugPrint("Preferences -> RE EDIT STATE: " & RE_EDIT.ToString)
        If RE_EDIT = editState.cleared Or RE_EDIT = editState.CLOSED Then
            clearUnifiedPatternBoxes(True)
            grp_Unified_PatternInfo.Enabled = True
            txt_Unified_PatternName.ReadOnly = False
            txt_Unified_PatternDesc.ReadOnly = False
            grp_Unified_Regex.Enabled = True
            txt_Unified_Regex.ReadOnly = False
            cmb_Unified_Validator.Enabled = True
            cmd_Unified_ValidatorOptions.Enabled = True
            grp_Unified_Advanced.Enabled = True
            grp_Unified_WordBreaks.Visible = False
            cmd_Unified_NewPattern.Enabled = False
            cmd_Unified_EditPattern.Text = "Save Pattern"
            cmd_Unified_EditPattern.Enabled = True
            cmd_Unified_DeletePattern.Text = "Cancel New Pattern"
            cmd_Unified_DeletePattern.Enabled = True
            rad_Unified_PatternType_CustomPattern.Checked = True
            ' The form's save and cancel buttons stay off until this pattern is saved or
            ' cancelled.
            save_opts_button.Enabled = False
            cancel_opts_button.Enabled = False
            RE_EDIT = editState.NEWENTRY
        End If
    End Sub

    ''' <summary>
    ''' In cleared or CLOSED this removes the selected custom pattern after confirmation. In EDIT or
    ''' NEWENTRY it acts as cancel: the stored Tag was never changed, so typed edits are simply
    ''' dropped.
    ''' </summary>
    Private Sub cmd_Unified_DeletePattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Unified_DeletePattern.Click
        If RE_EDIT = editState.cleared Or RE_EDIT = editState.CLOSED Then 'delete pattern
            Dim thisItem As searchPatternDesc = listView_UnifiedPatternList.SelectedItems(0).Tag
            ' Built-in patterns are refused below; only items flagged customPattern can be
            ' removed.
            If thisItem Is Nothing Then Exit Sub
            If thisItem.customPattern Then
                If MsgBox("Are you sure you want to delete this Custom Search Pattern?", vbYesNo, "Confirm deletion") = vbYes Then
                    'delete selected item
                    listView_UnifiedPatternList.Items.Remove(listView_UnifiedPatternList.SelectedItems(0))
                    clearUnifiedPatternBoxes(True)
                End If
            Else
                MsgBox("You cannot delete Built-In Patterns. You can disable them by unchecking them.")
            End If
        ElseIf RE_EDIT = editState.EDIT Or RE_EDIT = editState.NEWENTRY Then
            clearUnifiedPatternBoxes(True)
            txt_Unified_PatternName.ReadOnly = True
            txt_Unified_PatternDesc.ReadOnly = True
            txt_Unified_Regex.ReadOnly = True
            cmb_Unified_Validator.Enabled = False
            cmd_Unified_ValidatorOptions.Enabled = False
            grp_Unified_Advanced.Enabled = False
            grp_Unified_WordBreaks.Enabled = False
            ' Pending Bloom settings are reset to blank, so settings chosen during the cancelled
            ' edit are not carried into the next one.
            bf_options = BloomFilterOpt.getBlankBloomOpts
            ' Only a cancelled new entry turns Delete off; a cancelled edit leaves it on for the
            ' item that is still selected.
            If RE_EDIT = editState.NEWENTRY Then 'we're canceling a new entry
                cmd_Unified_DeletePattern.Enabled = False
            End If

            ' For a cancelled edit, the list goes from disabled to enabled here, which raises
            ' EnabledChanged and reloads the selected item's saved values into the cleared boxes.
            listView_UnifiedPatternList.Enabled = True

            cmd_Unified_NewPattern.Enabled = True
            cmd_Unified_EditPattern.Text = "Edit Options"
            cmd_Unified_DeletePattern.Text = "Delete Pattern"
            save_opts_button.Enabled = True
            cancel_opts_button.Enabled = True
            RE_EDIT = editState.CLOSED
        End If
    End Sub

    ''' <summary>
    ''' Besides enabling the Bloom controls, this rechecks whether a Bloom filter file exists for
    ''' the name now typed and reports the result.
    ''' </summary>
    Private Sub chk_Unified_UseBloomFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Unified_UseBloomFilter.CheckedChanged
        cmd_Unified_BloomFilterOptions.Enabled = chk_Unified_UseBloomFilter.Checked
        lbl_Unified_BloomFilterStatus.Enabled = chk_Unified_UseBloomFilter.Checked

        If BloomFilters.confirmBloomExists(txt_Unified_PatternName.Text) Then
            lbl_Unified_BloomFilterStatus.Text = "Bloom Filter File Confirmed!"
        Else
            lbl_Unified_BloomFilterStatus.Text = "Bloom Filter Not Found! Click Options->"
        End If
    End Sub

    Private Sub chk_Unified_MinHitCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Unified_MinHitCount.CheckedChanged
        num_Unified_MinHitCount.Enabled = chk_Unified_MinHitCount.Checked
    End Sub

    ''' <summary>
    ''' The greedy option is usable only while its limit is ticked; the density pair below follows
    ''' the same rule.
    ''' </summary>
    Private Sub chk_Unified_MaxHitCount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Unified_MaxHitCount.CheckedChanged
        num_Unified_MaxHitCount.Enabled = chk_Unified_MaxHitCount.Checked
        chk_Unified_GreedyMax.Enabled = chk_Unified_MaxHitCount.Checked
    End Sub

    Private Sub chk_Unified_DensitySample_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk_Unified_DensitySample.CheckedChanged
        num_Unified_DensitySample.Enabled = chk_Unified_DensitySample.Checked
        chk_Unified_GreedyDensity.Enabled = chk_Unified_DensitySample.Checked
    End Sub

    ''' <summary>
    ''' Only the two SSN validator names have options. The held bounds are read back from the dialog
    ''' whatever DialogResult it returns.
    ''' </summary>
    Private Sub cmd_Unified_ValidatorOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Unified_ValidatorOptions.Click
        If cmb_Unified_Validator.SelectedItem Is Nothing Then Exit Sub
        Dim thisSelectedItem As String = cmb_Unified_Validator.SelectedItem.ToString
        If thisSelectedItem = "SSN area/group" OrElse thisSelectedItem = "New SSN Randomization Rules" Then
            Dim presForm As PrefixSelector = New PrefixSelector(hold_SSNAreaHi, hold_SSNAreaLo)
            Dim thisDialogReturn As DialogResult = presForm.ShowDialog
            hold_SSNAreaHi = presForm.getSSNAreaHi
            hold_SSNAreaLo = presForm.getSSNAreaLo
        End If
    End Sub

    ''' <summary>
    ''' The Bloom filter is tied to the pattern name, so a blank name stops here. Only a custom
    ''' pattern passes its regex and marks regex support; otherwise an empty string and False are
    ''' passed.
    ''' </summary>
    Private Sub cmd_Unified_BloomFilterOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Unified_BloomFilterOptions.Click

        If Trim(txt_Unified_PatternName.Text) = String.Empty Then
            MsgBox("A Custom Pattern *requires* a name. Unable to continue with Bloom Filter Options until one is provided.")
            Exit Sub
        End If
        Dim targetRegex As String = String.Empty
        Dim bloomSupportsRegex As Boolean = False
        If Me.rad_Unified_PatternType_CustomPattern.Checked Then
            targetRegex = txt_Unified_Regex.Text
            bloomSupportsRegex = True
        End If
        Dim bloomForm As New BloomFilterOptions(Me.txt_Unified_PatternName.Text, bf_options, bloomSupportsRegex, targetRegex)
        Dim bloomDialogResult As DialogResult = bloomForm.ShowDialog
        ' bf_options changes only when the dialog returns OK. The file status is rechecked after
        ' the dialog closes, whatever its result.
        If bloomDialogResult = Windows.Forms.DialogResult.OK Then
            bf_options = bloomForm.getBloomFilterOptions
        End If
        bloomForm.Dispose()
        If BloomFilters.confirmBloomExists(txt_Unified_PatternName.Text) Then
            lbl_Unified_BloomFilterStatus.Text = "Bloom Filter File Confirmed!"
        Else
            lbl_Unified_BloomFilterStatus.Text = "Bloom Filter Not Found! Click Options->"
        End If
    End Sub

    ''' <summary>
    ''' Keeps the options button enabled for exactly the two validator names that
    ''' cmd_Unified_ValidatorOptions_Click handles.
    ''' </summary>
    Private Sub cmb_Unified_Validator_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Unified_Validator.SelectedValueChanged
        Dim thisSelectedItem As String = cmb_Unified_Validator.SelectedItem.ToString
        If thisSelectedItem = "SSN area/group" Then
            cmd_Unified_ValidatorOptions.Enabled = True
        ElseIf thisSelectedItem = "New SSN Randomization Rules" Then
            cmd_Unified_ValidatorOptions.Enabled = True
        Else
            cmd_Unified_ValidatorOptions.Enabled = False
        End If
    End Sub

    Private Sub listView_UnifiedPatternList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listView_UnifiedPatternList.Click
        If Me.listView_UnifiedPatternList.SelectedItems.Count > 0 Then
            toggleUnifiedPatternUI(Me.listView_UnifiedPatternList.SelectedItems(0).Tag)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Default values are set first, then the interface is rebuilt from them.
    ''' </summary>
    Private Sub RevertToDefaultSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RevertToDefaultSettingsToolStripMenuItem.Click
        default_config()
        reset_interface()
    End Sub

    ''' <summary>
    ''' A custom pattern passes if its regex matches anywhere in the test string, not only the whole
    ''' string. A built-in pattern passes only if every regex in its list matches.
    ''' </summary>
    Private Sub cmd_Unified_Test_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Unified_Test_Regex.Click
        'is this custom or unified?
        Dim thisTestPassed As Boolean = False
        If rad_Unified_PatternType_CustomPattern.Checked = True Then
            'do regex
            sDebugPrint("Preferences -> Pattern Test -> Custom Pattern -> Regex: " & txt_Unified_Regex.Text)
            ' A malformed regex gets the same message as on Save, and no result.
            If Not isValidRegex(txt_Unified_Regex.Text) Then
                MsgBox("Possible invalid regex. Please inspect your regex again to ensure it's well-formed.")
                Exit Sub
            End If
            Dim cPatternReMatch As Match = Regex.Match(txt_Unified_TestString.Text, txt_Unified_Regex.Text, RegexOptions.Compiled)
            If cPatternReMatch.Success Then
                thisTestPassed = True
            Else
                thisTestPassed = False
            End If
        Else
            'this is a unified pattern by definition
            'the regex list is stored in the regex group's tag
            If grp_Unified_Regex.Tag Is Nothing Then
                lbl_Unified_TestResults_Regex.Text = "ERROR"
                Exit Sub
            Else
                ' The result starts as True and is combined with And, so an empty list gives PASS.
                ' And does not short-circuit, so every regex is still tried and logged after the
                ' first failure.
                thisTestPassed = True
                Dim thisRegexList As ArrayList = CType(grp_Unified_Regex.Tag, ArrayList)
                For Each eachRegexEntry As RegexEntry In thisRegexList
                    sDebugPrint("Preferences -> Pattern Test -> System Pattern -> Regex: " & eachRegexEntry.RegString)
                    Dim thisSystemRegexMatch As Match = SystemPatternTools.getSystemRegexMatch(eachRegexEntry, txt_Unified_TestString.Text)
                    thisTestPassed = thisTestPassed And thisSystemRegexMatch.Success
                Next
            End If
        End If
        ' The result is shown by both color and text.
        If thisTestPassed = True Then
            lbl_Unified_TestResults_Regex.BackColor = Color.MediumSeaGreen
            lbl_Unified_TestResults_Regex.ForeColor = Color.White
            lbl_Unified_TestResults_Regex.Text = "PASS"
        Else
            lbl_Unified_TestResults_Regex.BackColor = Color.IndianRed
            lbl_Unified_TestResults_Regex.ForeColor = Color.White
            lbl_Unified_TestResults_Regex.Text = "FAIL"
        End If
    End Sub

    ''' <summary>
    ''' Works like the regex test, but it runs the validator on the test string. For a custom
    ''' pattern, the combo box text is turned into the Validator and ValidatorExtras pair, starting
    ''' from their cleared values.
    ''' </summary>
    Private Sub cmd_Unified_Test_Validator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Unified_Test_Validator.Click
        'is this custom or unified?
        Dim thisTestPassed As Boolean = False
        If rad_Unified_PatternType_CustomPattern.Checked = True Then
            'do validator
            sDebugPrint("Preferences -> Pattern Test -> Custom Pattern -> Validator: " & cmb_Unified_Validator.Text)
            Dim thisValidator As Validator = Validator.cleared
            Dim thisValidatorExtra As ValidatorExtras = ValidatorExtras.cleared
            getValidatorObjectsFromName(cmb_Unified_Validator.Text, thisValidator, thisValidatorExtra)
            thisTestPassed = Validators.check_validator(txt_Unified_TestString.Text, thisValidator, thisValidatorExtra)
        Else
            'this is a unified pattern by definition
            'for each regex in the regex group's tag, test the validator
            If grp_Unified_Regex.Tag Is Nothing Then
                lbl_Unified_TestResults_Validator.Text = "ERROR"
                Exit Sub
            Else
                ' Every validator in the built-in list must accept the test string; an empty list
                ' passes.
                thisTestPassed = True
                Dim thisRegexList As ArrayList = CType(grp_Unified_Regex.Tag, ArrayList)
                For Each eachRegexEntry As RegexEntry In thisRegexList
                    sDebugPrint("Preferences -> Pattern Test -> System Pattern -> Validator: " & eachRegexEntry.RegValidator.ToString)
                    thisTestPassed = thisTestPassed And Validators.check_validator(txt_Unified_TestString.Text, CType(eachRegexEntry.RegValidator, Validator), CType(eachRegexEntry.RegValidatorExtra, ValidatorExtras))
                Next
            End If
        End If
        If thisTestPassed = True Then
            lbl_Unified_TestResults_Validator.BackColor = Color.MediumSeaGreen
            lbl_Unified_TestResults_Validator.ForeColor = Color.White
            lbl_Unified_TestResults_Validator.Text = "PASS"
        Else
            lbl_Unified_TestResults_Validator.BackColor = Color.IndianRed
            lbl_Unified_TestResults_Validator.ForeColor = Color.White
            lbl_Unified_TestResults_Validator.Text = "FAIL"
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever the list becomes enabled again, including after Save or Cancel. With exactly
    ''' one selected item it reloads that item into the boxes; otherwise it turns Edit and Delete
    ''' off.
    ''' </summary>
    Private Sub listView_UnifiedPatternList_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles listView_UnifiedPatternList.EnabledChanged
        If listView_UnifiedPatternList.Enabled Then
            'only try to parse the Tag when one item is selected
            If listView_UnifiedPatternList.SelectedItems.Count <> 1 Then
                ' A message box shown while a pattern is edited or made re-enables the list too.
                If RE_EDIT = editState.EDIT Or RE_EDIT = editState.NEWENTRY Then Exit Sub
                cmd_Unified_EditPattern.Enabled = False
                cmd_Unified_DeletePattern.Enabled = False
                Exit Sub
            End If
            If listView_UnifiedPatternList.SelectedItems(0).Tag Is Nothing Then
                sDebugPrint("preferences -> Unable to load Tag for SearchPattern")
            Else
                ' Passing False to clearUnifiedPatternBoxes, unlike the True used by New and
                ' Cancel, comes before the selected pattern is loaded back into the fields.
                clearUnifiedPatternBoxes(False)
                Dim unifiedSearchPatternDesc As searchPatternDesc = CType(Me.listView_UnifiedPatternList.SelectedItems(0).Tag, searchPatternDesc)
                toggleUnifiedPatternUI(unifiedSearchPatternDesc)
            End If
        End If
    End Sub


End Class
