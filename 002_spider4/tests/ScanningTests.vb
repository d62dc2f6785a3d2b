Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.BZip2
Imports ICSharpCode.SharpZipLib.GZip
Imports ICSharpCode.SharpZipLib.Tar
Imports ICSharpCode.SharpZipLib.Zip
Imports spider4

' Scanning: the file-type readers behind Delegate_File_Ext, the rules that pick the files and cap
' the hits, and the scan worker as Run, Pause, Stop, the rescan dialogs, the Scan Assistant and web
' mode drive it. Every file is made here; the per-user folder is a temporary one.
<Collection("spider4")>
Public Class ScanningTests
    Implements IDisposable

    Private Const SSN As String = "219-45-6789"
    Private Const CCN As String = "4111 1111 1111 1111"
    Private Const TEXT As String = "Employee SSN " & SSN & vbLf & "Card " & CCN & vbLf
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "spider4scan_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly data As String = Path.Combine(root, "data")
    Private ReadOnly oldXdg As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
    Private ReadOnly oldContext As SynchronizationContext = SynchronizationContext.Current
    Private ReadOnly idle As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}

    Public Sub New()
        Directory.CreateDirectory(data)
        Directory.CreateDirectory(Path.Combine(root, "home"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(root, "home"))
        Module1.MyArgs = New Module1.CommandLineOpts
        Dim key As String = Path.Combine(root, "scan.key")
        Assert.True(SQL.GenerateEntropyFile(key))
        Module1.MyArgs.SetPasswordPath(key)
        Factory()
        Module1.SpiderScanState = Module1.ScanState.First
        Module1.SpiderScanType = Module1.ScanType.FullScan
        Module1.loadedStateFile = False
        Module1.threadPause.Set()
        Module1.isScanPaused = False
    End Sub

    ' Factory settings, silent, the scan key from a key file as with /E:.
    Private Shared Sub Factory()
        Module1.factory_config()
        Module1.SpiderRunOptions = Module1.RunOptions.Silent
        Module1.EncryptScans = Module1.EncryptScanBy.customKeyfile
        Module1.DecryptScans = Module1.EncryptScanBy.customKeyfile
        Module1.SpiderShowOLEDBWarning = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Module1.threadPause.Set()
        Module1.isScanPaused = False
        Module1.SpiderScanState = Module1.ScanState.First
        Module1.SpiderScanType = Module1.ScanType.Undefined
        Module1.SpiderIncrementalDispo = Module1.IncrementalDispo.cleared
        For Each l As ArrayList In {Module1.Incrementals, Module1.IncrNewFiles, Module1.IncrDeletedFiles}
            l.Clear()
        Next
        If Module1.cnn IsNot Nothing Then Module1.cnn.Close()
        Module1.cnn = Nothing
        Module1.MyArgs = New Module1.CommandLineOpts
        SynchronizationContext.SetSynchronizationContext(oldContext)
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", oldXdg)
        Module1.factory_config()
        Try
            Directory.Delete(root, True)
        Catch ex As IOException
        End Try
    End Sub

    Private Shared Function Packed(wrap As Func(Of Stream, Stream), fill As Action(Of Stream)) As Byte()
        Dim ms As New MemoryStream
        Using s As Stream = wrap(ms)
            fill(s)
        End Using
        Return ms.ToArray
    End Function

    Private Shared Sub Put(s As Stream, content As String)
        Dim b() As Byte = Encoding.UTF8.GetBytes(content)
        s.Write(b, 0, b.Length)
    End Sub

    ' parts: entry name, entry text, ...
    Private Shared Function Zip(ParamArray parts() As String) As Byte()
        Return Packed(Function(m) New ZipOutputStream(m),
            Sub(z)
                For i As Integer = 0 To parts.Length - 1 Step 2
                    CType(z, ZipOutputStream).PutNextEntry(New ZipEntry(parts(i)))
                    Put(z, parts(i + 1))
                Next
            End Sub)
    End Function

    Private Shared Function TarGz(name As String, content As String) As Byte()
        Return Packed(Function(m) New TarOutputStream(New GZipOutputStream(m), Encoding.UTF8),
            Sub(t)
                Dim entry As TarEntry = TarEntry.CreateTarEntry(name)
                entry.Size = Encoding.UTF8.GetByteCount(content)
                CType(t, TarOutputStream).PutNextEntry(entry)
                Put(t, content)
                CType(t, TarOutputStream).CloseEntry()
            End Sub)
    End Function

    ' One page with one line of Helvetica text and a correct cross-reference table.
    Private Shared Function Pdf(line As String) As Byte()
        Dim content As String = "BT /F1 12 Tf 72 720 Td (" & line & ") Tj ET"
        Dim objs() As String = {"<< /Type /Catalog /Pages 2 0 R >>", "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
            "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Contents 4 0 R /Resources << /Font << /F1 5 0 R >> >> >>",
            "<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & vbLf & "endstream",
            "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>"}
        Dim doc As String = "%PDF-1.4" & vbLf
        Dim xref As String = "xref" & vbLf & "0 6" & vbLf & "0000000000 65535 f " & vbLf
        For i As Integer = 0 To objs.Length - 1
            xref &= doc.Length.ToString("D10") & " 00000 n " & vbLf
            doc &= i + 1 & " 0 obj" & vbLf & objs(i) & vbLf & "endobj" & vbLf
        Next
        Return Encoding.ASCII.GetBytes(doc & xref & "trailer" & vbLf & "<< /Size 6 /Root 1 0 R >>" & vbLf & "startxref" & vbLf & doc.Length & vbLf & "%%EOF")
    End Function

    ' dBase III: header, one character field per value, one record.
    Private Shared Function Dbf(ParamArray values() As String) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        w.Write(New Byte() {3, 124, 1, 1})
        w.Write(1)
        w.Write(CShort(33 + 32 * values.Length))
        w.Write(CShort(1 + values.Sum(Function(v) v.Length)))
        w.Write(New Byte(19) {})
        For i As Integer = 0 To values.Length - 1
            w.Write(Encoding.ASCII.GetBytes(("F" & i).PadRight(11, ChrW(0)) & "C"))
            w.Write(New Byte(3) {})
            w.Write(CByte(values(i).Length))
            w.Write(New Byte(14) {})
        Next
        w.Write(Encoding.ASCII.GetBytes(vbCr & " " & String.Concat(values) & ChrW(26)))
        Return ms.ToArray
    End Function

    ' One message: body in the text, attachment base64-encoded.
    Private Shared Function Mbox(body As String, attachment As String) As String
        Return String.Join(vbLf, "From ann@example.com Mon Jan  1 00:00:00 2024", "From: Ann <ann@example.com>", "To: bob@example.com",
            "Subject: Payroll", "MIME-Version: 1.0", "Content-Type: multipart/mixed; boundary=b1", "", "--b1", "Content-Type: text/plain", "", body,
            "--b1", "Content-Type: text/plain", "Content-Disposition: attachment; filename=card.txt", "Content-Transfer-Encoding: base64", "",
            Convert.ToBase64String(Encoding.ASCII.GetBytes(attachment)), "--b1--", "")
    End Function

    Private Shared Function Make(kind As String, dir As String) As String
        ' The numbers split over runs, so only the docx reader joins them.
        Dim split() As Byte = Zip("word/document.xml", "<document><body><p><r><t>SSN 219-45-</t></r><r><t>6789</t></r></p><p><r><t>Card 4111 1111 </t></r><r><t>1111 1111</t></r></p></body></document>")
        Dim files As New Dictionary(Of String, Object) From {
            {"notes.txt", TEXT},
            {"letter.docx", Zip("[Content_Types].xml", "<Types/>", "word/document.xml", "<document><body><p><r><t>SSN " & SSN & "</t></r></p><p><r><t>Card " & CCN & "</t></r></p></body></document>")},
            {"book.xlsx", Zip("xl/workbook.xml", "<workbook xmlns:r=""urn:r""><sheets><sheet name=""Staff"" r:id=""rId1""/></sheets></workbook>",
                              "xl/_rels/workbook.xml.rels", "<Relationships><Relationship Id=""rId1"" Target=""worksheets/sheet1.xml""/></Relationships>",
                              "xl/sharedStrings.xml", "<sst><si><t>" & CCN & "</t></si></sst>",
                              "xl/worksheets/sheet1.xml", "<worksheet><sheetData><row r=""1""><c r=""A1"" t=""inlineStr""><is><t>" & SSN & "</t></is></c><c r=""B1"" t=""s""><v>0</v></c></row></sheetData></worksheet>")},
            {"memo.odt", Zip("mimetype", "application/vnd.oasis.opendocument.text", "content.xml", "<document-content><body><text><p>SSN " & SSN & "</p><p>Card " & CCN & "</p></text></body></document-content>")},
            {"scan.pdf", Pdf("SSN " & SSN & " Card " & CCN)},
            {"memo.rtf", "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 SSN " & SSN.Replace("-", "\'2d") & "\par Card " & CCN & "\par}"},
            {"bundle.zip", Zip("inner/notes.txt", TEXT)},
            {"bundle.tar.gz", TarGz("notes.txt", TEXT)},
            {"notes.txt.bz2", Packed(Function(m) New BZip2OutputStream(m), Sub(s) Put(s, TEXT))},
            {"report.docx.gz", Packed(Function(m) New GZipOutputStream(m), Sub(s) s.Write(split, 0, split.Length))},
            {"report.docx.bz2", Packed(Function(m) New BZip2OutputStream(m), Sub(s) s.Write(split, 0, split.Length))},
            {"staff.dbf", Dbf("SSN " & SSN, "Card " & CCN)},
            {"inbox.mbx", Mbox("SSN " & SSN, "Card " & CCN)},
            {"outlook.pst", "<mailstore><folder name=""Inbox""><message subject=""Payroll""><body>SSN " & SSN & " Card " & CCN & "</body></message></folder></mailstore>"},
            {"plain.txt", "nothing to see here" & vbLf}}
        Dim p As String = Path.Combine(dir, kind)
        If TypeOf files(kind) Is String Then File.WriteAllText(p, CStr(files(kind))) Else File.WriteAllBytes(p, CType(files(kind), Byte()))
        Return p
    End Function

    Private Function Write(name As String, content As String) As String
        Dim p As String = Path.Combine(data, name)
        File.WriteAllText(p, content)
        Return p
    End Function

    Private Sub NewScan()
        Assert.NotNull(SQL.createstate(Path.Combine(root, "scan.ss3"), Nothing))
        SQL.SetConfig(Module1.cnn)
        PluginAdmin.loadValidPlugins()
    End Sub

    ' Each row as its columns joined with "|".
    Private Shared Function Rows(sql As String, Optional p As String = "") As List(Of String)
        Dim out As New List(Of String)
        Dim q As New SQLiteCommand(sql, Module1.cnn)
        q.Parameters.AddWithValue("@p", p)
        Using r As SQLiteDataReader = q.ExecuteReader
            While r.Read
                out.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) Convert.ToString(r(i)))))
            End While
        End Using
        Return out
    End Function

    Private Shared Function Scanned() As Long
        Return CLng(New SQLiteCommand("SELECT count(*) FROM files WHERE scanned=1", Module1.cnn).ExecuteScalar)
    End Function

    ' The matched texts of "row;match" hits, sorted.
    Private Shared Function Matches(hits As IEnumerable) As String
        Return String.Join(",", hits.Cast(Of Object).Select(Function(h) h.ToString.Substring(h.ToString.IndexOf(";"c) + 1)).OrderBy(Function(m) m, StringComparer.Ordinal))
    End Function

    ' cue: where the reader says the hit lies in the file; Nothing for a file without hits.
    <Theory>
    <InlineData("notes.txt", "")>
    <InlineData("letter.docx", "")>
    <InlineData("book.xlsx", "<table>Staff</table><colmn>B</colmn><irows>1</irows>")>
    <InlineData("memo.odt", "")>
    <InlineData("scan.pdf", "")>
    <InlineData("memo.rtf", "")>
    <InlineData("bundle.zip", "<zfile>inner/notes.txt</zfile>")>
    <InlineData("bundle.tar.gz", "<zfile>notes.txt</zfile>")>
    <InlineData("notes.txt.bz2", "<zfile>notes.txt</zfile>")>
    <InlineData("report.docx.gz", "<zfile>report.docx</zfile>")>
    <InlineData("report.docx.bz2", "<zfile>report.docx</zfile>")>
    <InlineData("staff.dbf", "")>
    <InlineData("inbox.mbx", "<email>Payroll</email><attch>card.txt</attch>")>
    <InlineData("outlook.pst", "<foldr>Inbox</foldr><email>Payroll")>
    <InlineData("plain.txt", Nothing)>
    Public Sub EachFileTypeGivesItsHitsThroughItsOwnReader(kind As String, cue As String)
        NewScan()
        Dim p As String = Make(kind, data)
        Dim expected As String = If(cue Is Nothing, "", SSN & "," & CCN)
        Assert.Equal(expected, Matches(FileTypeScanners.Delegate_File_Ext(p, idle, Nothing)))
        Dim stored As List(Of String) = Rows("SELECT hitstring, cue FROM hits WHERE path=@p", p)
        Assert.Equal(expected, Matches(stored.Select(Function(r) ";" & r.Split("|"c)(0))))
        If cue IsNot Nothing Then Assert.Contains(cue, stored.Select(Function(r) r.Split("|"c)(1)))
        ' A reader that fails leaves a notice and hands the file to the raw scan.
        Assert.Empty(Rows("SELECT notice FROM notices WHERE filename=@p", p))
    End Sub

    ' Three SSNs, then more than one read block later a card number.
    <Theory>
    <InlineData(0, False, 0, "3 SSN, 1 card, minimum met")>
    <InlineData(2, False, 0, "2 SSN, 1 card, minimum met")>
    <InlineData(2, True, 0, "2 SSN, 0 card, minimum met")>
    <InlineData(0, False, 4, "3 SSN, 1 card, minimum not met")>
    Public Sub HitLimitsCapAPatternDitchTheFileWhenGreedyAndMinimumsDropIt(max As Integer, greedy As Boolean, min As Integer, expected As String)
        NewScan()
        Dim ssnPattern As Module1.searchPatternDesc = Module1.searchPatternHolder.List(0)
        ssnPattern.maxHitNum = max
        ssnPattern.greedyMax = greedy
        ssnPattern.minHitNum = min
        Dim p As String = Write("many.txt", "219-45-6781" & vbLf & "219-45-6782" & vbLf & "219-45-6783" & vbLf & New String("x"c, 70000) & vbLf & "Card " & CCN & vbLf)
        Module1.searchPatternHolder.resetMaxFlags()
        Dim hits As ArrayList = FileTypeScanners.Delegate_File_Ext(p, idle, Nothing)
        Dim ssns As Integer = hits.Cast(Of Object).Count(Function(h) h.ToString.Contains(";219-45-678"))
        Assert.Equal(expected, ssns & " SSN, " & hits.Count - ssns & " card, minimum " & If(Module1.areAllFileMinsMet(p), "met", "not met"))
    End Sub

    ' The card pattern runs two regexes; its one card number still counts once against a minimum of two.
    <Fact>
    Public Sub AMinimumCountsEachHitOnceThoughThePatternRunsSeveralRegexes()
        NewScan()
        Module1.searchPatternHolder.List.Cast(Of Module1.searchPatternDesc).Single(Function(s) s.patternName = "SYSPAT_CCN").minHitNum = 2
        Dim p As String = Write("card.txt", "Card " & CCN & vbLf)
        Module1.searchPatternHolder.resetMaxFlags()
        Assert.Single(FileTypeScanners.Delegate_File_Ext(p, idle, Nothing))
        Assert.False(Module1.areAllFileMinsMet(p))
    End Sub

    <Theory>
    <InlineData("empty", False)>
    <InlineData("below the minimum size", False)>
    <InlineData("at the maximum size", False)>
    <InlineData("inside the date range", True)>
    <InlineData("outside the date range", False)>
    <InlineData("extension not kept", False)>
    <InlineData("extension skipped", False)>
    <InlineData("under a skip path", False)>
    Public Sub IsAcceptableFileAppliesSizeDateExtensionAndPathRules(rule As String, accepted As Boolean)
        NewScan()
        Dim folder As String = Path.Combine(data, "private")
        Directory.CreateDirectory(folder)
        Dim p As String = Path.Combine(If(rule = "under a skip path", folder, data), If(rule.StartsWith("extension"), "a.bak", "a.txt"))
        File.WriteAllText(p, If(rule = "empty", "", "0123456789"))
        File.SetLastWriteTime(p, New Date(2020, 6, 1))
        Select Case rule
            Case "below the minimum size" : Module1.SkipFileSizeMin = 11
            Case "at the maximum size" : Module1.SkipFileSizeMax = 10
            Case "inside the date range", "outside the date range"
                Dim lo As New Date(If(rule.StartsWith("inside"), 2020, 2021), 1, 1)
                Module1.Match_Time.Add(lo, lo.AddYears(1), Module1.DateMatch.modifytime)
            Case "extension skipped", "under a skip path"
                ' Kept extensions are taken before the skip rules; these apply when all types are scanned.
                Module1.SpiderScanAll = True
                Module1.SkipExts("bak") = "1"
                Module1.SkipPaths(folder) = "1"
                PathUtil.paths2globs(Module1.SkipPaths, Module1.SkipPaths2Globs)
        End Select
        Assert.Equal(accepted, Module1.IsAcceptableFile(p, idle))
    End Sub

    Private Shared Function NewMain() As Form1
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Return New Form1
    End Function

    Private Shared Sub WaitUntil(done As Func(Of Boolean))
        Dim t As Stopwatch = Stopwatch.StartNew
        Do Until done()
            Assert.True(t.Elapsed.TotalSeconds < 60, "timed out")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Application.DoEvents()
    End Sub

    Private Shared Sub WaitForScanEnd(main As Form1)
        WaitUntil(Function() Not main.BackgroundWorker1.IsBusy AndAlso main.toolstrip_run.Text = "Run")
    End Sub

    ' Answers the dialogs the program opens modally: act is tried on every open form.
    Private Shared Function Answer(act As Action(Of Form)) As System.Windows.Forms.Timer
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   act(f)
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Sub ClickNext(wizard As Control)
        Dim b As Button = AllControls(wizard).OfType(Of Button).FirstOrDefault(Function(x) x.Text = "Next >" Or x.Text = "Finish")
        If b IsNot Nothing Then b.PerformClick()
    End Sub

    <Fact>
    Public Sub RunScansTheStartFolderIntoTheTreeAndTheScanDatabase()
        Dim docx As String = Make("letter.docx", data)
        Directory.CreateDirectory(Path.Combine(data, "sub"))
        Dim txt As String = Make("notes.txt", Path.Combine(data, "sub"))
        Make("plain.txt", data)
        Module1.StartDir = data
        Module1.SpiderDiskModeOptions = Module1.DiskModeOptions.Recurse
        Using main As Form1 = NewMain()
            main.toolstrip_run.PerformClick()
            WaitForScanEnd(main)
            Dim files As TreeNodeCollection = main.resultsview.Nodes(0).Nodes
            Assert.Equal(2, files.Count)
            For Each p As String In {docx, txt}
                Assert.StartsWith(p & " (2 hits)", files("file:" & p).Text)
            Next
            Assert.Equal(3L, Scanned())
            Assert.Equal(4, Rows("SELECT path FROM hits").Count)
            Assert.Equal(Module1.ScanState.Completed, Module1.SpiderScanState)
            ' One state row for the run: its start, its end and its final state.
            Dim state() As String = Rows("SELECT lastscan, endscan, scanstate FROM state").Single.Split("|"c)
            Assert.True(Date.Parse(state(0)) > Date.MinValue And Date.Parse(state(1)) >= Date.Parse(state(0)))
            Assert.Equal(CInt(Module1.ScanState.Completed).ToString, state(2))
            Assert.True(main.btn_SaveScan.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ScanThatFindsNothingLeavesListViewOff()
        Make("plain.txt", data)
        Module1.StartDir = data
        Using main As Form1 = NewMain()
            main.toolstrip_run.PerformClick()
            WaitForScanEnd(main)
            Assert.Equal(1L, Scanned())
            Assert.False(main.button_DetailView.Enabled Or main.DetailViewToolStripMenuItem.Enabled)
        End Using
    End Sub

    ' 120 hits in one of two files: forward to the third page, then back shows hits 51 to 100 again.
    <Fact>
    Public Sub ListViewPagesBackToThePageBefore()
        Write("many.txt", String.Join(vbLf, Enumerable.Range(1, 120).Select(Function(i) New String("x"c, i) & " " & SSN)))
        Write("one.txt", TEXT)
        Module1.StartDir = data
        Using main As Form1 = NewMain()
            main.toolstrip_run.PerformClick()
            WaitForScanEnd(main)
            Using view As New DetailViewForm(Path.Combine(data, "many.txt"))
                view.Show()
                Dim page As Func(Of String) = Function() String.Join(",", view.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) r.Text))
                view.button_NextPage.PerformClick()
                Dim second As String = page()
                view.button_NextPage.PerformClick()
                view.button_PrevPage.PerformClick()
                Assert.Equal("Showing 51 to 100 out of 120 hits", view.Label1.Text)
                Assert.Equal(second, page())
            End Using
        End Using
    End Sub

    ' Run, then Pause at once: the worker is held wherever it is.
    Private Function RunPaused(main As Form1) As Long
        For i As Integer = 1 To 40
            Write("f" & i & ".txt", TEXT)
        Next
        Module1.StartDir = data
        main.toolstrip_run.PerformClick()
        main.btn_PauseResumeScan.PerformClick()
        Assert.Equal("Resume", main.btn_PauseResumeScan.Text)
        Dim t As Stopwatch = Stopwatch.StartNew
        WaitUntil(Function() t.ElapsedMilliseconds > 300)
        Dim held As Long = Scanned()
        WaitUntil(Function() t.ElapsedMilliseconds > 1300)
        Assert.True(main.BackgroundWorker1.IsBusy)
        Assert.Equal(held, Scanned())
        Assert.True(held < 40)
        Return held
    End Function

    <Fact>
    Public Sub PauseHoldsTheScanAndResumeFinishesIt()
        Using main As Form1 = NewMain()
            RunPaused(main)
            main.btn_PauseResumeScan.PerformClick()
            Assert.Equal("Pause", main.btn_PauseResumeScan.Text)
            WaitForScanEnd(main)
            Assert.Equal(40L, Scanned())
        End Using
    End Sub

    <Fact>
    Public Sub StopEndsAPausedScan()
        Using main As Form1 = NewMain()
            RunPaused(main)
            main.toolstrip_run.PerformClick()
            WaitForScanEnd(main)
            Assert.False(main.BackgroundWorker1.IsBusy)
            Assert.Equal("Run", main.toolstrip_run.Text)
        End Using
    End Sub

    <Fact>
    Public Sub IncrementalRescanScansOnlyChangedAndNewFilesAndDropsDeletedOnes()
        Dim changed As String = Write("changed.txt", "SSN " & SSN)
        Dim kept As String = Write("kept.txt", "SSN " & SSN)
        Dim gone As String = Write("gone.txt", "SSN " & SSN)
        Module1.StartDir = data
        Using main As Form1 = NewMain()
            main.toolstrip_run.PerformClick()
            WaitForScanEnd(main)
            Dim before As Date = File.GetLastWriteTime(kept)
            File.WriteAllText(changed, "Card " & CCN)
            File.WriteAllText(kept, "Card " & CCN)
            ' kept keeps its time, so the rescan takes it as unchanged.
            File.SetLastWriteTime(kept, before)
            File.SetLastWriteTime(changed, before.AddHours(1))
            File.Delete(gone)
            Dim added As String = Write("added.txt", "Card " & CCN)
            ' Incremental scan once the pre-scan is done, then the wizard's choices as they stand.
            Using t As System.Windows.Forms.Timer = Answer(
                Sub(f)
                    Dim d As DoScanDialog = TryCast(f, DoScanDialog)
                    If d IsNot Nothing AndAlso d.Incremental_Button.Text = "Perform Incremental Scan" Then d.Incremental_Button.PerformClick()
                    If TypeOf f Is IncrWiz Then ClickNext(f)
                End Sub)
                main.toolstrip_run.PerformClick()
                WaitForScanEnd(main)
            End Using
            Assert.Equal(Module1.ScanType.Incremental, Module1.SpiderScanType)
            For Each c As String() In {({changed, CCN}), ({kept, SSN}), ({added, CCN}), ({gone, ""})}
                Assert.Equal(c(1), String.Join(",", Rows("SELECT hitstring FROM hits WHERE path=@p", c(0))))
            Next
            Assert.Empty(Rows("SELECT path FROM files WHERE path=@p", gone))
            Assert.Equal(3L, Scanned())
            ' One match row for each hit, none left from the old ones.
            Assert.Equal(Rows("SELECT rowid FROM hits ORDER BY rowid"), Rows("SELECT hit_row_id FROM hitMatches ORDER BY hit_row_id"))
        End Using
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ScanAssistantFinishSetsThePatternsFolderAndFileTypesAndRunsTheScan(scanAll As Boolean)
        Dim txt As String = Make("notes.txt", data)
        Dim pdf As String = Make("scan.pdf", data)
        ' .jpg is on the factory skip list.
        Write("photo.jpg", TEXT)
        Dim configured As Boolean = False
        Using main As Form1 = NewMain(), t As System.Windows.Forms.Timer = Answer(
            Sub(f)
                Dim w As Wizard = TryCast(f, Wizard)
                If w Is Nothing Then Return
                ' SSN and card numbers only, this folder, office files, the key file.
                If w.WizardControl1.CurrentStepIndex = 1 And Not configured Then
                    configured = True
                    For Each c As CheckBox In {w.SIN_checkbox, w.NINO_checkbox, w.SSN_checkbox, w.CCN_checkbox}
                        c.Checked = c Is w.SSN_checkbox Or c Is w.CCN_checkbox
                    Next
                    w.scan_other_startdir.Checked = True
                    w.new_startdir.Text = data
                    w.file_type_office.Checked = True
                    w.radio_ScanAll.Checked = scanAll
                    w.radio_Encrypt_CustomKeyfile.Checked = True
                End If
                ClickNext(w)
            End Sub)
            main.btn_RunWizard.PerformClick()
            WaitForScanEnd(main)
            Assert.Equal(2, Module1.searchPatternHolder.List.Count)
            Assert.Equal(data, Module1.StartDir)
            ' Office files are kept, PDFs are not; all types but the skipped ones when all are scanned.
            Assert.Equal(If(scanAll, {txt, pdf}, {txt}), Rows("SELECT path FROM files ORDER BY path"))
            Assert.Equal({CCN, SSN}, Rows("SELECT hitstring FROM hits WHERE path=@p ORDER BY hitstring DESC", txt))
        End Using
    End Sub

    <Fact>
    Public Sub LoadedScanCanBeClosedItsNewHitsNameTheirPatternsAndANewScanAfterItIsAWorkingOne()
        NewScan()
        Dim loaded As String = Path.Combine(root, "scan.ss3")
        Module1.cnn.Close()
        ' A new session: the patterns as the settings give them.
        Factory()
        Using main As Form1 = NewMain()
            main.PrevScan(loaded)
            Assert.True(main.button_CloseScan.Enabled And main.CloseScanToolStripMenuItem.Enabled)
            FileTypeScanners.Delegate_File_Ext(Make("notes.txt", data), idle, Nothing)
            Assert.Equal(2, Rows("SELECT pattern_row_id FROM hitMatches WHERE pattern_row_id IN (SELECT rowid FROM pattern)").Count)
            Module1.closingState()
            Assert.True(File.Exists(loaded))

            ' A new scan is a working one again: closed (silently) it is wiped, not left behind.
            Module1.StartDir = data
            main.toolstrip_run.PerformClick()
            WaitForScanEnd(main)
            Dim working As String = Module1.StateFileName
            Assert.NotEqual(loaded, working)
            Module1.closingState()
            Assert.False(File.Exists(working))
        End Using
    End Sub

    <Fact>
    Public Sub WebScanFollowsLinksWithinDepthAndRobotsAndStoresHitsByUrl()
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim site As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port & "/"
        probe.Stop()
        Dim pages As New Dictionary(Of String, String) From {
            {"/", "<a href=""a.txt"">a</a> <a href=""sub/b.html"">b</a> <a href=""private/c.txt"">c</a> <a href=""/top.txt"">t</a>"},
            {"/robots.txt", "User-agent: *" & vbLf & "Disallow: /private/" & vbLf},
            {"/a.txt", "SSN " & SSN}, {"/sub/b.html", "<p>Card " & CCN & "</p><a href=""deep.txt"">d</a>"},
            {"/private/c.txt", "SSN " & SSN}, {"/sub/deep.txt", "SSN " & SSN}, {"/top.txt", "SSN " & SSN}}
        Dim listener As New HttpListener
        listener.Prefixes.Add(site)
        listener.Start()
        Dim server As New Thread(
            Sub()
                Try
                    Do
                        Dim c As HttpListenerContext = listener.GetContext()
                        Dim body As String = ""
                        c.Response.StatusCode = If(pages.TryGetValue(c.Request.Url.AbsolutePath, body), 200, 404)
                        c.Response.ContentType = If(c.Request.Url.AbsolutePath.EndsWith(".txt"), "text/plain", "text/html")
                        c.Response.ContentLength64 = Encoding.UTF8.GetByteCount(If(body, ""))
                        Put(c.Response.OutputStream, If(body, ""))
                        c.Response.Close()
                    Loop
                Catch ex As Exception
                    ' the listener was stopped
                End Try
            End Sub) With {.IsBackground = True}
        server.Start()
        Try
            Module1.SpiderRunMode = Module1.RunMode.Web
            Module1.WebModeStartURL = site
            Module1.MaxURLDepth = 1
            Using main As Form1 = NewMain()
                main.toolstrip_run.PerformClick()
                WaitForScanEnd(main)
                ' deep.txt is two links away; private/ is closed by robots.txt; /top.txt is rooted.
                Assert.Equal({site, site & "a.txt", site & "sub/b.html", site & "top.txt"}, Rows("SELECT path FROM files ORDER BY path"))
                Assert.Equal({SSN}, Rows("SELECT hitstring FROM hits WHERE path=@p", site & "a.txt"))
                Assert.Equal({CCN}, Rows("SELECT hitstring FROM hits WHERE path=@p", site & "sub/b.html"))
                Assert.True(main.resultsview.Nodes(0).Nodes.ContainsKey("file:" & site & "a.txt"))
            End Using
        Finally
            listener.Stop()
        End Try
    End Sub

End Class
