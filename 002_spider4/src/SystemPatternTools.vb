Imports System.Text.RegularExpressions
Imports Elrelor.Regexes

''' <summary>
''' The built-in ("system") search patterns. Each short code names a pattern whose regexes are the
''' compiled classes of the Elrelor.Regexes library, with the validator that confirms its matches.
''' </summary>
Public Module SystemPatternTools

    Public Class SystemPatternDefinitions
        Public ShortCode As String
        Public LongName As String
        Public Description As String

        Public Sub New(ByVal short_Code As String, ByVal long_Name As String, ByVal desc As String)
            ShortCode = short_Code
            LongName = long_Name
            Description = desc
        End Sub
    End Class

    ' Keyed by short code. The order here is the order the preferences list shows them in.
    Public ReadOnly SystemPatternReferenceBlock As Dictionary(Of String, SystemPatternDefinitions) = buildReferenceBlock()

    Private Function buildReferenceBlock() As Dictionary(Of String, SystemPatternDefinitions)
        Dim block As New Dictionary(Of String, SystemPatternDefinitions)
        block.Add("SYSPAT_SSN", New SystemPatternDefinitions("SYSPAT_SSN", "Social Security Number (US)", My.Resources.NSSN_Desc))
        block.Add("SYSPAT_SSN_LEGACY", New SystemPatternDefinitions("SYSPAT_SSN_LEGACY", "Social Security Number (US, legacy rules)", My.Resources.SSN_Desc))
        block.Add("SYSPAT_SIN", New SystemPatternDefinitions("SYSPAT_SIN", "Social Insurance Number (Canada)", My.Resources.SIN_Desc))
        block.Add("SYSPAT_CCN", New SystemPatternDefinitions("SYSPAT_CCN", "Credit Card Number", My.Resources.CCN_Desc))
        block.Add("SYSPAT_NINO", New SystemPatternDefinitions("SYSPAT_NINO", "National Insurance Number (UK)", My.Resources.NINO_Desc))
        Return block
    End Function

    Public Function isValidSystemPatternShortCode(ByVal shortCode As String) As Boolean
        If shortCode Is Nothing Then Return False
        Return SystemPatternReferenceBlock.ContainsKey(shortCode)
    End Function

    Public Function getSearchPatternDescription(ByVal shortCode As String) As String
        If Not isValidSystemPatternShortCode(shortCode) Then Return String.Empty
        Return SystemPatternReferenceBlock(shortCode).Description
    End Function

    ''' <summary>
    ''' An unknown short code is returned as it is.
    ''' </summary>
    Public Function getSystemPatternLongName(ByVal shortCode As String) As String
        If Not isValidSystemPatternShortCode(shortCode) Then Return shortCode
        Return SystemPatternReferenceBlock(shortCode).LongName
    End Function

    ''' <summary>
    ''' Builds fresh entries on every call, because callers chain the entries into their own
    ''' RegexLists. Each entry is named "SHORTCODE:regex", which getSystemRegexMatchType reads
    ''' back. An unknown short code gives an empty list.
    ''' </summary>
    Public Function getRegexForSystemPattern(ByVal shortCode As String, ByVal reqWordBreaks As Boolean) As ArrayList
        Dim entries As New ArrayList
        Select Case shortCode
            Case "SYSPAT_SSN"
                ' BigSSN_B is BigSSN with a word break at each end.
                If reqWordBreaks Then
                    entries.Add(newSystemEntry(shortCode, "BigSSN_B", New BigSSN_B, Validator.NSSN, ValidatorExtras.US_SSN))
                Else
                    entries.Add(newSystemEntry(shortCode, "BigSSN", New BigSSN, Validator.NSSN, ValidatorExtras.US_SSN))
                End If
            Case "SYSPAT_SSN_LEGACY"
                entries.Add(newSystemEntry(shortCode, "BigSSN_Old", withWordBreaks(New BigSSN_Old, reqWordBreaks), Validator.SSN, ValidatorExtras.US_SSN))
            Case "SYSPAT_SIN"
                ' The library has no SIN class: nine digits in groups of three with one optional
                ' separator, checked by the Luhn validator with the SIN extras.
                Dim sin As String = "\d{3}([- ]?)\d{3}\1\d{3}"
                If reqWordBreaks Then
                    sin = "\b" & sin & "\b"
                Else
                    sin = "(?<!\d)" & sin & "(?!\d)"
                End If
                entries.Add(newSystemEntry(shortCode, "SIN", New Regex(sin, RegexOptions.Compiled Or RegexOptions.Singleline), Validator.CCN, ValidatorExtras.CanadianSIN))
            Case "SYSPAT_CCN"
                entries.Add(newSystemEntry(shortCode, "VMCD_Fixed", withWordBreaks(New VMCD_Fixed, reqWordBreaks), Validator.CCN, ValidatorExtras.cleared))
                entries.Add(newSystemEntry(shortCode, "AMEX", withWordBreaks(New AMEX, reqWordBreaks), Validator.CCN, ValidatorExtras.cleared))
            Case "SYSPAT_NINO"
                If reqWordBreaks Then
                    entries.Add(newSystemEntry(shortCode, "NINO_Fixed_B", New NINO_Fixed_B, Validator.None, ValidatorExtras.cleared))
                Else
                    entries.Add(newSystemEntry(shortCode, "NINO_Fixed", New NINO_Fixed, Validator.None, ValidatorExtras.cleared))
                End If
        End Select
        Return entries
    End Function

    Private Function newSystemEntry(ByVal shortCode As String, ByVal regexName As String, ByVal rx As Regex, ByVal v As Validator, ByVal x As ValidatorExtras) As RegexEntry
        Return New RegexEntry(rx, rx.ToString, shortCode & ":" & regexName, v, x, rx.Options)
    End Function

    ' The compiled classes fix their own pattern, so word breaks are added around a copy of it.
    Private Function withWordBreaks(ByVal rx As Regex, ByVal reqWordBreaks As Boolean) As Regex
        If Not reqWordBreaks Then Return rx
        Return New Regex("\b(?:" & rx.ToString & ")\b", rx.Options)
    End Function

    Public Function getSystemRegexMatch(ByVal entry As RegexEntry, ByVal text As String) As Match
        Dim rx As Regex = TryCast(entry.RegValue, Regex)
        If rx Is Nothing Then
            rx = New Regex(CStr(entry.RegString), CType(entry.RegOptions, RegexOptions))
            entry.RegValue = rx
        End If
        Return rx.Match(If(text, String.Empty))
    End Function

    Public Function getSystemRegexMatchType(ByVal entry As RegexEntry) As MatchType
        Dim entryName As String = CStr(entry.RegName)
        If entryName Is Nothing Then Return MatchType.Other
        Dim sep As Integer = entryName.IndexOf(":"c)
        If sep >= 0 Then entryName = entryName.Substring(0, sep)
        Select Case entryName
            Case "SYSPAT_SSN", "SYSPAT_SSN_LEGACY"
                Return MatchType.SSN
            Case "SYSPAT_SIN"
                Return MatchType.SIN
            Case "SYSPAT_CCN"
                Return MatchType.CCN
            Case "SYSPAT_NINO"
                Return MatchType.NINO
            Case Else
                Return MatchType.Other
        End Select
    End Function

    Public Function getSystemRegexString(ByVal entry As RegexEntry) As String
        If entry.RegValue IsNot Nothing Then Return entry.RegValue.ToString
        Return CStr(entry.RegString)
    End Function

End Module
