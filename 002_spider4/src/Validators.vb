Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' Checks a regex match against the rules of the number it claims to be (SSN, card number, SIN,
''' routing number, IBAN, TFN) and against a pattern's bloom filter.
''' </summary>
Public Module Validators

    ' SSN area table read from the file SSN_XML_PATH names: area number -> highest group issued
    ' there, or 0 when any group may be. Empty when no file was read; the built-in area rules
    ' apply then.
    Private ssnAreaTable As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Reads the SSN area file (only ValidatorExtras.US_SSN has one). The file is plain XML:
    '''   &lt;ssnAreas&gt;
    '''     &lt;area lo="001" hi="003" highGroup="04" /&gt;
    '''     &lt;area lo="004" /&gt;
    '''   &lt;/ssnAreas&gt;
    ''' Each area element names the issued areas lo..hi (hi defaults to lo). The optional
    ''' highGroup is the highest group issued in those areas, in the order groups were issued:
    ''' odd 01-09, even 10-98, even 02-08, odd 11-99. Without it every group is allowed.
    ''' A relative path is looked for in the working directory and then beside the program. A
    ''' missing or unreadable file leaves the table empty.
    ''' </summary>
    Public Sub readXML(ByVal path As String, ByVal extra As ValidatorExtras)
        If extra <> ValidatorExtras.US_SSN Then Exit Sub

        Dim table As New Dictionary(Of Integer, Integer)
        Dim xmlFile As String = String.Empty
        If Not String.IsNullOrEmpty(path) Then
            If File.Exists(path) Then
                xmlFile = path
            ElseIf Not IO.Path.IsPathRooted(path) AndAlso File.Exists(IO.Path.Combine(Application.StartupPath, path)) Then
                xmlFile = IO.Path.Combine(Application.StartupPath, path)
            End If
        End If

        If xmlFile = String.Empty Then
            sDebugPrint("Validators.readXML -> no SSN area file found (" & path & "), using the built-in area rules")
        Else
            Try
                Dim doc As New XmlDocument
                doc.Load(xmlFile)
                For Each area As XmlElement In doc.SelectNodes("/ssnAreas/area")
                    Dim lo As Integer = Convert.ToInt32(area.GetAttribute("lo"))
                    Dim hi As Integer = lo
                    If area.HasAttribute("hi") Then hi = Convert.ToInt32(area.GetAttribute("hi"))
                    Dim highGroup As Integer = 0
                    If area.HasAttribute("highGroup") Then highGroup = Convert.ToInt32(area.GetAttribute("highGroup"))
                    For a As Integer = Math.Max(lo, 1) To Math.Min(hi, 999)
                        table(a) = highGroup
                    Next
                Next
                sDebugPrint("Validators.readXML -> " & table.Count & " SSN areas read from " & xmlFile)
            Catch ex As Exception
                sDebugPrint("Validators.readXML -> unable to read SSN area file " & xmlFile & ": " & ex.ToString)
                table = New Dictionary(Of Integer, Integer)
            End Try
        End If

        ssnAreaTable = table
    End Sub

    ''' <summary>
    ''' True when text passes the validator v. None, cleared and the bloom-only validators (BLOOM,
    ''' JOEL) pass here; a pattern's bloom filter is checked by check_bloomfilter.
    ''' </summary>
    Public Function check_validator(ByVal text As String, ByVal v As Validator, ByVal x As ValidatorExtras) As Boolean
        Select Case v
            Case Validator.SSN
                Return checkSSN(text, False)
            Case Validator.NSSN, Validator.DAISYSSN
                Return checkSSN(text, True)
            Case Validator.CCN
                If x = ValidatorExtras.CanadianSIN Then
                    Return checkSIN(text)
                End If
                Return checkCCN(text)
            Case Validator.RTN
                Return checkRTN(text)
            Case Validator.IBAN
                Return checkIBAN(text)
            Case Validator.TFN
                Return checkTFN(text)
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' True when the match, cut down to the group subGroupExp names or numbers (when set) and
    ''' normalised by the options, is in the pattern's bloom filter. A filter that cannot be
    ''' loaded decides nothing, so the match passes.
    ''' </summary>
    Public Function check_bloomfilter(ByVal m As Match, ByVal opts As BloomFilterOpt) As Boolean
        If m Is Nothing OrElse Not m.Success Then Return False
        If opts Is Nothing OrElse String.IsNullOrEmpty(opts.bloomFilterFileName) Then Return True

        Dim value As String = m.Value
        If Not String.IsNullOrEmpty(opts.subGroupExp) Then value = m.Groups(opts.subGroupExp).Value

        Dim filter As BloomFilters.BloomBitFilter = BloomFilters.getBloomFilter(opts.bloomFilterFileName)
        If filter Is Nothing Then
            sDebugPrint("check_bloomfilter -> no bloom filter loaded from " & opts.bloomFilterFileName & ", match not filtered")
            Return True
        End If
        Return filter.Contains(BloomFilters.normaliseBloomValue(value, opts))
    End Function

    ' The digits of a number written with spaces, dashes or dots between them. Any other
    ' character makes it no number.
    Private Function getDigits(ByVal text As String, ByRef digits As String) As Boolean
        Dim sb As New StringBuilder
        If text Is Nothing Then Return False
        For Each c As Char In text.Trim
            If c >= "0"c And c <= "9"c Then
                sb.Append(c)
            ElseIf c <> " "c And c <> "-"c And c <> "."c Then
                Return False
            End If
        Next
        digits = sb.ToString
        Return digits.Length > 0
    End Function

    Private Function checkSSN(ByVal text As String, ByVal randomized As Boolean) As Boolean
        Dim d As String = String.Empty
        If Not getDigits(text, d) OrElse d.Length <> 9 Then Return False

        Dim area As Integer = CInt(d.Substring(0, 3))
        Dim grp As Integer = CInt(d.Substring(3, 2))
        Dim serial As Integer = CInt(d.Substring(5, 4))
        If area = 0 Or area = 666 Or grp = 0 Or serial = 0 Then Return False
        ' Numbers voided after they were printed on sample cards.
        If d = "078051120" Or d = "219099999" Then Return False
        ' The area range chosen in the preferences; a high area of 0 means no range.
        If SSNAreaHi > 0 AndAlso (area < SSNAreaLo Or area > SSNAreaHi) Then Return False

        If randomized Then
            ' Since June 2011 every area up to 899 is assigned, in any group.
            Return area <= 899
        End If

        Dim table As Dictionary(Of Integer, Integer) = ssnAreaTable
        If table.Count > 0 Then
            If Not table.ContainsKey(area) Then Return False
            Dim highGroup As Integer = table(area)
            Return highGroup = 0 OrElse groupRank(grp) <= groupRank(highGroup)
        End If
        ' Areas assigned before randomization: 001-772 but for 666 and 734-749.
        Return area <= 772 And Not (area >= 734 And area <= 749)
    End Function

    ' Position of a group in the order groups were issued within an area:
    ' odd 01-09, even 10-98, even 02-08, odd 11-99.
    Private Function groupRank(ByVal grp As Integer) As Integer
        If grp Mod 2 = 1 And grp < 10 Then Return (grp + 1) \ 2
        If grp Mod 2 = 0 And grp >= 10 Then Return 5 + (grp - 8) \ 2
        If grp Mod 2 = 0 Then Return 50 + grp \ 2
        Return 54 + (grp - 9) \ 2
    End Function

    Private Function luhn(ByVal d As String) As Boolean
        Dim sum As Integer = 0
        Dim dbl As Boolean = False
        For i As Integer = d.Length - 1 To 0 Step -1
            Dim n As Integer = AscW(d(i)) - AscW("0"c)
            If dbl Then
                n *= 2
                If n > 9 Then n -= 9
            End If
            sum += n
            dbl = Not dbl
        Next
        Return sum Mod 10 = 0
    End Function

    Private Function checkCCN(ByVal text As String) As Boolean
        Dim d As String = String.Empty
        If Not getDigits(text, d) Then Return False
        Return d.Length >= 13 And d.Length <= 19 AndAlso luhn(d)
    End Function

    ' A SIN is nine digits passing Luhn. No SIN starts with 0, and 8 starts business numbers.
    Private Function checkSIN(ByVal text As String) As Boolean
        Dim d As String = String.Empty
        If Not getDigits(text, d) OrElse d.Length <> 9 Then Return False
        If d(0) = "0"c Or d(0) = "8"c Then Return False
        Return luhn(d)
    End Function

    ' ABA routing number: a Federal Reserve prefix (00-12, 21-32, 61-72, 80) and the 3-7-1
    ' weighted checksum.
    Private Function checkRTN(ByVal text As String) As Boolean
        Dim d As String = String.Empty
        If Not getDigits(text, d) OrElse d.Length <> 9 Then Return False
        Dim prefix As Integer = CInt(d.Substring(0, 2))
        If Not (prefix <= 12 Or (prefix >= 21 And prefix <= 32) Or (prefix >= 61 And prefix <= 72) Or prefix = 80) Then Return False
        Dim weights() As Integer = {3, 7, 1, 3, 7, 1, 3, 7, 1}
        Dim sum As Integer = 0
        For i As Integer = 0 To 8
            sum += weights(i) * (AscW(d(i)) - AscW("0"c))
        Next
        Return sum > 0 And sum Mod 10 = 0
    End Function

    ' ISO 7064 MOD 97-10: the country code and check digits moved to the end, letters read as
    ' 10-35, the whole number leaves 1 when divided by 97.
    Private Function checkIBAN(ByVal text As String) As Boolean
        If text Is Nothing Then Return False
        Dim s As String = text.Replace(" ", "").Replace("-", "").ToUpperInvariant
        If s.Length < 15 Or s.Length > 34 Then Return False
        If Not Regex.IsMatch(s, "^[A-Z]{2}\d{2}[A-Z0-9]+$") Then Return False
        Dim rearranged As String = s.Substring(4) & s.Substring(0, 4)
        Dim remainder As Integer = 0
        For Each c As Char In rearranged
            If Char.IsDigit(c) Then
                remainder = (remainder * 10 + (AscW(c) - AscW("0"c))) Mod 97
            Else
                remainder = (remainder * 100 + (AscW(c) - AscW("A"c) + 10)) Mod 97
            End If
        Next
        Return remainder = 1
    End Function

    ' Australian tax file number: the weighted digit sum is a multiple of 11 (nine-digit numbers,
    ' and the older eight-digit ones).
    Private Function checkTFN(ByVal text As String) As Boolean
        Dim d As String = String.Empty
        If Not getDigits(text, d) Then Return False
        Dim weights() As Integer
        If d.Length = 9 Then
            weights = New Integer() {1, 4, 3, 7, 5, 8, 6, 9, 10}
        ElseIf d.Length = 8 Then
            weights = New Integer() {10, 7, 8, 4, 6, 3, 5, 1}
        Else
            Return False
        End If
        Dim sum As Integer = 0
        For i As Integer = 0 To d.Length - 1
            sum += weights(i) * (AscW(d(i)) - AscW("0"c))
        Next
        Return sum > 0 And sum Mod 11 = 0
    End Function

End Module
