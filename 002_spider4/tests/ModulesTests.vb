Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports spider4

' The shared modules the jobs rest on: flags stored as integers, sorting, options, wiping,
' globs, encryption, the XML settings and the system patterns with their validators.
<Collection("spider4")>
Public Class ModulesTests

    ''' <summary>
    ''' Each call makes a new directory named with a 32-digit GUID, so tests never share files;
    ''' nothing here deletes it.
    ''' </summary>
    Private Shared Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "spider4tests_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    <Fact>
    Public Sub DefaultLogMaskGivesTheReportColumnsOfTheExportDialog()
        ' The integer is cast straight to the LogMask flags, so its bits choose the header
        ' columns; the test pins that this value gives these six columns and leaves out the hit
        ' string and SHA1.
        Dim hdr As String = LogHandler.gen_header(CType(1273, Module1.LogMask))
        For Each col As String In {"SIZE", "CREATE TIME", "MODIFY TIME", "ACCESS TIME", "REGEX", "TOTAL MATCHES"}
            Assert.Contains(col, hdr)
        Next
        Assert.DoesNotContain("HITSTRING", hdr)
        Assert.DoesNotContain("SHA1", hdr)
    End Sub

    <Theory>
    <InlineData("9", "10", -1)>
    <InlineData("2026-01-05", "2025-12-31", 1)>
    <InlineData("beta", "alpha", 1)>
    Public Sub ListViewComparerOrdersNumbersDatesAndText(a As String, b As String, sign As Integer)
        Dim asc As New ListViewItemComparer(0, SortOrder.Ascending, "")
        Dim desc As New ListViewItemComparer(0, SortOrder.Descending, "")
        ' '9' against '10' must give -1, which text order would not give because '9' sorts after
        ' '1', so digit strings are compared as numbers; 'beta' against 'alpha' gives 1 as plain
        ' text.
        Assert.Equal(sign, Math.Sign(asc.Compare(New ListViewItem(a), New ListViewItem(b))))
        Assert.Equal(-sign, Math.Sign(desc.Compare(New ListViewItem(a), New ListViewItem(b))))
    End Sub

    <Fact>
    Public Sub CommandLineOptionsSetReadAndClear()
        Dim opts As New Module1.CommandLineOpts
        opts.SetArgOpt(Module1.ArgOpts.unattended)
        opts.SetArgOpt(Module1.ArgOpts.XMLconfig)
        ' Item accepts an or'd combination, here with both flags set; the clear below shows that
        ' removing one flag keeps the other.
        Assert.True(opts.Item(Module1.ArgOpts.unattended Or Module1.ArgOpts.XMLconfig))
        Assert.False(opts(Module1.ArgOpts.debug))
        opts.ClearArgOpt(Module1.ArgOpts.unattended)
        Assert.False(opts.Item(Module1.ArgOpts.unattended))
        Assert.True(opts.Item(Module1.ArgOpts.XMLconfig))
    End Sub

    <Theory>
    <InlineData(Module2.WipeMethod.Delete, False)>
    <InlineData(Module2.WipeMethod.Overwrite_with_nulls, True)>
    <InlineData(Module2.WipeMethod.DoD_3Pass, True)>
    <InlineData(Module2.WipeMethod.DoD_7Pass, True)>
    Public Sub WipeRemovesTheFileAndOverwritesItsBytesFirst(method As Module2.WipeMethod, overwrites As Boolean)
        Dim d As String = TempDir()
        Dim f As String = Path.Combine(d, "secret.txt")
        Dim link As String = Path.Combine(d, "link.txt")
        File.WriteAllText(f, "SSN 219-45-6789 in here")
        ' A second hard link to the same data shows what the wipe wrote before it deleted.
        Process.Start("ln", """" & f & """ """ & link & """").WaitForExit()
        Assert.True(Module2.wipe(f, Module2.WipeTarget.File, method, Module2.WipeWhenDone.Delete, True))
        Assert.False(File.Exists(f))
        ' Deleting one name leaves the data readable through the hard link: plain Delete leaves
        ' the SSN text there, while each overwrite method must have replaced it before deleting.
        Assert.Equal(overwrites, Not File.ReadAllText(link).Contains("219-45-6789"))
        ' Wiping the now missing file returns False instead of throwing.
        Assert.False(Module2.wipe(f, Module2.WipeTarget.File, method, Module2.WipeWhenDone.Delete, True))
    End Sub

    <Fact>
    Public Sub PathGlobMatchesItsPathAndNotItsNeighbours()
        ' path2glob turns one file path into a pattern for do_glob; the negative checks show the
        ' pattern must cover the whole name, so neither a suffix nor an extra digit matches.
        Dim glob As String = PathUtil.path2glob("/data/reports/q1.txt")
        Assert.True(Module1.do_glob("/data/reports/q1.txt", glob))
        Assert.False(Module1.do_glob("/data/reports/q1.txt.bak", glob))
        Assert.False(Module1.do_glob("/data/reports/q11.txt", glob))
        Dim skip As New Hashtable, globs As New Hashtable
        skip("/data/tmp") = "1"
        ' paths2globs takes the paths from the skip table's keys and puts one glob per path into
        ' the second table; with one entry, its first value is that glob.
        PathUtil.paths2globs(skip, globs)
        Dim g As String = CStr(globs.Values.Cast(Of Object).First())
        Assert.True(Module1.do_glob("/data/tmp/a.txt", g))
        ' The directory glob covers files below /data/tmp but not /data/tmpx, so a shared prefix
        ' alone does not match.
        Assert.False(Module1.do_glob("/data/tmpx/a.txt", g))
    End Sub

    <Fact>
    Public Sub SettingsSavedAreReadBackWithTheAuthPasswordEncrypted()
        Dim cfg As String = Path.Combine(TempDir(), "current.xml")
        ' Module1 settings are shared fields, so the test starts from factory values and resets
        ' them at the end; the spider4 collection runs these tests one at a time, which this
        ' relies on.
        Module1.factory_config()
        Module1.StartDir = "/home/user/documents"
        Module1.BasicAuthPassword = "s3cret-pass"
        Module1.SkipFileSizeMax = 12345
        Module1.SpiderLogAttributes = Module1.LogMask.attrPath Or Module1.LogMask.hitString
        Module1.save_XML_config(cfg)
        ' The password must not appear as plain text in the saved XML; reading it back below shows
        ' read_XML_config can restore it.
        Assert.DoesNotContain("s3cret-pass", File.ReadAllText(cfg))
        ' Resetting before reading proves each value comes from the file and not from what was
        ' left in memory.
        Module1.factory_config()
        Module1.read_XML_config(cfg)
        Assert.Equal("/home/user/documents", Module1.StartDir)
        Assert.Equal("s3cret-pass", Module1.BasicAuthPassword)
        Assert.Equal(12345, CInt(Module1.SkipFileSizeMax))
        Assert.Equal(Module1.LogMask.attrPath Or Module1.LogMask.hitString, Module1.SpiderLogAttributes)
        Module1.factory_config()
    End Sub

    <Fact>
    Public Sub EncryptionNeedsTheSamePassPhrase()
        ' Salt, hash name, IV string and the other arguments are the same on both sides, so only
        ' the pass phrase differs in the failing case.
        Dim c As String = Crypto.SpiderEncrypt("top secret", "phrase-one", "saltsalt", "SHA1", 8, "0123456789abcdef", 128)
        Assert.Equal("top secret", Crypto.SpiderDecrypt(c, "phrase-one", "saltsalt", "SHA1", 8, "0123456789abcdef", 128))
        Dim wrong As String = Nothing
        ' A wrong phrase may throw CryptographicException or return other text; either way wrong
        ' differs from the plain text, and it stays Nothing when the call throws.
        Try
            wrong = Crypto.SpiderDecrypt(c, "phrase-two", "saltsalt", "SHA1", 8, "0123456789abcdef", 128)
        Catch ex As System.Security.Cryptography.CryptographicException
        End Try
        Assert.NotEqual("top secret", wrong)
    End Sub

    <Theory>
    <InlineData("SYSPAT_SSN", "ssn 219-45-6789 here", "219-45-6789")>
    <InlineData("SYSPAT_CCN", "card 4111 1111 1111 1111 paid", "4111 1111 1111 1111")>
    <InlineData("SYSPAT_NINO", "NI AB123456C on file", "AB123456C")>
    <InlineData("SYSPAT_SIN", "sin 130 692 544 ok", "130 692 544")>
    Public Sub SystemPatternsFindTheirNumbers(code As String, text As String, expected As String)
        Assert.True(SystemPatternTools.isValidSystemPatternShortCode(code))
        Dim found As New List(Of String)
        ' A short code can map to several regex entries; hits from all of them are pooled, so the
        ' case passes if any entry finds and validates the number.
        For Each entry As Module1.RegexEntry In SystemPatternTools.getRegexForSystemPattern(code, True)
            Dim m As Match = SystemPatternTools.getSystemRegexMatch(entry, text)
            ' A Nothing result ends the walk just as a failed match does; NextMatch steps through
            ' every match in the text.
            While m IsNot Nothing AndAlso m.Success
                ' Only matches that pass the entry's validator count, and they are trimmed so
                ' whitespace around a match does not affect the comparison with the expected
                ' number.
                If Validators.check_validator(m.Value, entry.RegValidator, entry.RegValidatorExtra) Then found.Add(m.Value.Trim())
                m = m.NextMatch
            End While
        Next
        Assert.Contains(expected, found)
    End Sub

    <Theory>
    <InlineData("4111111111111111", Module1.Validator.CCN, Module1.ValidatorExtras.cleared, True)>
    <InlineData("4111111111111112", Module1.Validator.CCN, Module1.ValidatorExtras.cleared, False)>
    <InlineData("130 692 544", Module1.Validator.CCN, Module1.ValidatorExtras.CanadianSIN, True)>
    <InlineData("130 692 545", Module1.Validator.CCN, Module1.ValidatorExtras.CanadianSIN, False)>
    <InlineData("219-45-6789", Module1.Validator.NSSN, Module1.ValidatorExtras.cleared, True)>
    <InlineData("666-45-6789", Module1.Validator.NSSN, Module1.ValidatorExtras.cleared, False)>
    <InlineData("219-00-6789", Module1.Validator.SSN, Module1.ValidatorExtras.US_SSN, False)>
    <InlineData("GB82WEST12345698765432", Module1.Validator.IBAN, Module1.ValidatorExtras.cleared, True)>
    <InlineData("GB82WEST12345698765433", Module1.Validator.IBAN, Module1.ValidatorExtras.cleared, False)>
    <InlineData("011000015", Module1.Validator.RTN, Module1.ValidatorExtras.cleared, True)>
    <InlineData("011000016", Module1.Validator.RTN, Module1.ValidatorExtras.cleared, False)>
    <InlineData("123456782", Module1.Validator.TFN, Module1.ValidatorExtras.cleared, True)>
    <InlineData("123456789", Module1.Validator.TFN, Module1.ValidatorExtras.cleared, False)>
    Public Sub ValidatorsAcceptGoodAndRejectBadNumbers(text As String, v As Module1.Validator, x As Module1.ValidatorExtras, ok As Boolean)
        ' Most bad cases differ from a good one only in the last digit, so a rejection shows the
        ' check digit is verified; the SIN cases go through the CCN validator with the CanadianSIN
        ' extra, and 666-45-6789 and 219-00-6789 are rejected although they have the SSN layout.
        Assert.Equal(ok, Validators.check_validator(text, v, x))
    End Sub

End Class
