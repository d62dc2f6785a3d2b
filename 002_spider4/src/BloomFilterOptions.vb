Imports System.Text.RegularExpressions

''' <summary>
''' Edits a search pattern's bloom-filter options. The filter file is named after the pattern; a
''' sub group can be chosen only for a custom pattern, whose regex is passed in.
''' </summary>
Public Class BloomFilterOptions

    Private bloomOpts As BloomFilterOpt

    ''' <summary>
    ''' opts is copied, so the caller's options change only through getBloomFilterOptions after OK.
    ''' </summary>
    Public Sub New(ByVal patternName As String, ByVal opts As BloomFilterOpt, ByVal supportsRegex As Boolean, ByVal regex As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        If opts Is Nothing Then opts = BloomFilterOpt.getBlankBloomOpts
        bloomOpts = New BloomFilterOpt With {.allLowercase = opts.allLowercase, _
                                             .noPunctuation = opts.noPunctuation, _
                                             .noWhitespace = opts.noWhitespace, _
                                             .subGroupExp = opts.subGroupExp, _
                                             .bloomFilterFileName = BloomFilters.generateBloomFileName(patternName)}

        txt_PatternName.Text = patternName
        txt_BloomFileName.Text = bloomOpts.bloomFilterFileName
        chk_AllLowercase.Checked = bloomOpts.allLowercase
        chk_NoPunctuation.Checked = bloomOpts.noPunctuation
        chk_NoWhitespace.Checked = bloomOpts.noWhitespace
        txt_Regex.Text = regex
        txt_SubGroupExp.Text = bloomOpts.subGroupExp
        lbl_SubGroupExp.Enabled = supportsRegex
        txt_SubGroupExp.Enabled = supportsRegex
    End Sub

    Public Function getBloomFilterOptions() As BloomFilterOpt
        Return bloomOpts
    End Function

    ''' <summary>
    ''' A sub group, when given, must be a group name or number of the pattern's regex.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim subGroup As String = Trim(txt_SubGroupExp.Text)
        If txt_SubGroupExp.Enabled And subGroup <> String.Empty Then
            Dim groupNames() As String
            Try
                groupNames = New Regex(txt_Regex.Text).GetGroupNames()
            Catch ex As ArgumentException
                MsgBox("The pattern's regular expression is not valid, so no sub group can be chosen.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                Exit Sub
            End Try
            If Array.IndexOf(groupNames, subGroup) < 0 Then
                MsgBox("The regular expression has no group named or numbered """ & subGroup & """.", MsgBoxStyle.Exclamation, My.Resources.OUR_NAME)
                Exit Sub
            End If
        End If

        bloomOpts.allLowercase = chk_AllLowercase.Checked
        bloomOpts.noPunctuation = chk_NoPunctuation.Checked
        bloomOpts.noWhitespace = chk_NoWhitespace.Checked
        If txt_SubGroupExp.Enabled Then bloomOpts.subGroupExp = subGroup
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
