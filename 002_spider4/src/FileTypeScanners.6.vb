Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Threading
Imports System.ComponentModel
Imports System.Security
Imports ICSharpCode.SharpZipLib.Zip

Partial Module FileTypeScanners

    '################################################################################################
    '##### RAW CONTENT SCAN
    '####################################################################################################
    ''' <summary>
    ''' Reads the file at path in blocks and matches its text against the search patterns, logging
    ''' hits against tologpath. A file whose head holds NUL bytes or the OLE signature (Word .doc and
    ''' other binaries) is read as binary: single NULs are dropped, so UTF-16 text reads as text, and
    ''' other non-text bytes become line breaks. Text is matched up to its last line break so no
    ''' line is split between two matches. flag is True when the caller's own reader failed on the
    ''' file and shunted it here: the file is then always read as binary.
    ''' </summary>
    Public Function scan(ByVal path As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal cue As String, ByVal attachment As Boolean, ByVal mbox_path As String, ByVal flag As Boolean) As ArrayList
        ' Every scan starts and ends with a debug line that also says whether another reader
        ' shunted the file here, so each failed reader and its fallback can be followed in the
        ' debug log.
        sDebugPrint("scan -> starting: " & tologpath & " (shunted: " & flag.ToString & ")")

        ' Blocks are 64 KiB. A tail with no line break is carried into the next block, up to 1 MiB
        ' chars, before it is matched anyway; this keeps one endless line, such as a binary file
        ' with no break, from growing without limit.
        Const READ_SIZE As Integer = 65536
        Const MAX_CARRY As Integer = 1048576
        Dim theData(READ_SIZE - 1) As Byte
        ' The char buffer is a few slots longer than the byte buffer. In binary mode each byte
        ' gives at most one char, and a decoder can hand back chars it held from the end of the
        ' previous block, so the extra slots give that some room.
        Dim chars(READ_SIZE + 8) As Char
        Dim DefaultMatches As New ArrayList
        Dim fs As FileStream = Nothing
        Dim bytesRead As Integer
        Dim start As Integer = 0
        ' asBinary starts as the caller's flag. The head checks below run only when it is False,
        ' so a shunted file skips them all.
        Dim asBinary As Boolean = flag
        Dim textDecoder As Decoder = Nothing
        ' pending carries text after the last line break of one block into the next block, so a
        ' line cut at the 64 KiB boundary is matched whole. nulRun counts consecutive NUL bytes,
        ' and lastSep records whether the last char emitted was a separator, so runs of junk bytes
        ' collapse into one line feed.
        Dim pending As String = ""
        Dim nulRun As Integer = 0
        Dim lastSep As Boolean = True

        Try
            fs = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' Only the first block is sniffed. A text file that holds a NUL or invalid UTF-8 bytes
            ' after its first 64 KiB keeps the decoder chosen here.
            bytesRead = fs.Read(theData, 0, READ_SIZE)

            If Not asBinary Then
                ' A UTF-16 byte order mark picks the Unicode decoder of matching endianness, and
                ' start=2 keeps the mark itself out of the text. Example: FF FE 41 00 decodes as
                ' little-endian and gives "A".
                If bytesRead >= 2 AndAlso ((theData(0) = &HFF And theData(1) = &HFE) Or (theData(0) = &HFE And theData(1) = &HFF)) Then
                    textDecoder = If(theData(0) = &HFF, Encoding.Unicode, Encoding.BigEndianUnicode).GetDecoder()
                    start = 2
                ElseIf bytesRead >= 8 AndAlso theData(0) = &HD0 And theData(1) = &HCF And theData(2) = &H11 And theData(3) = &HE0 _
                        And theData(4) = &HA1 And theData(5) = &HB1 And theData(6) = &H1A And theData(7) = &HE1 Then
                    asBinary = True
                ElseIf Array.IndexOf(theData, CByte(0), 0, bytesRead) >= 0 Then
                    asBinary = True
                Else
                    ' A UTF-8 BOM (EF BB BF) is skipped by starting decoding at byte 3.
                    If bytesRead >= 3 AndAlso theData(0) = &HEF And theData(1) = &HBB And theData(2) = &HBF Then start = 3
                    ' Text that is not valid UTF-8 is read as Latin-1, so a Windows text file keeps
                    ' its accented letters.
                    Try
                        Dim strictUTF8 As Encoding = Encoding.GetEncoding("utf-8", EncoderFallback.ExceptionFallback, DecoderFallback.ExceptionFallback)
                        ' The strict decoder only checks the head here and its result is
                        ' discarded; an invalid sequence throws and selects Latin-1. flush=False
                        ' means a multibyte char cut at the block end is not taken as invalid.
                        strictUTF8.GetDecoder().GetCharCount(theData, start, bytesRead - start, False)
                        ' The decoder used for the actual read is the default UTF-8 one, which
                        ' does not throw. Any invalid bytes found after the first block come out
                        ' as replacement chars instead of ending the scan.
                        textDecoder = New UTF8Encoding(False).GetDecoder()
                    Catch exEnc As DecoderFallbackException
                        textDecoder = Encoding.GetEncoding(28591).GetDecoder()
                    End Try
                End If
            End If
            sDebugPrint("scan -> reading as " & If(asBinary, "binary", "text") & ": " & tologpath)

            Do While bytesRead > 0
                ' threadPause blocks here while a pause is in effect. Cancellation is checked once
                ' per block, and the DoWork event is marked cancelled when one is passed.
                threadPause.WaitOne(Timeout.Infinite)
                If worker.CancellationPending Then
                    If e IsNot Nothing Then e.Cancel = True
                    Exit Do
                End If

                Dim n As Integer = 0
                If asBinary Then
                    ' Binary mode maps each byte straight to the char of the same code. Tab, LF,
                    ' CR, printable ASCII and bytes 160 and up are kept, and every other byte
                    ' turns into at most one line feed. Example: bytes 48 00 69 00 (UTF-16 "Hi")
                    ' give "Hi", because each lone NUL is dropped.
                    For i As Integer = 0 To bytesRead - 1
                        Dim b As Byte = theData(i)
                        If b = 0 Then
                            nulRun += 1
                            ' A second NUL in a row ends a word. Example: 41 00 00 42 gives "A", a
                            ' line feed, then "B". Without this step, words split by NUL padding
                            ' would run together.
                            If nulRun = 2 And Not lastSep Then
                                chars(n) = ControlChars.Lf : n += 1
                                lastSep = True
                            End If
                            Continue For
                        End If
                        nulRun = 0
                        If b = 9 Or b = 10 Or b = 13 Or (b >= 32 And b <= 126) Or b >= 160 Then
                            chars(n) = ChrW(b) : n += 1
                            lastSep = False
                        ElseIf Not lastSep Then
                            chars(n) = ControlChars.Lf : n += 1
                            lastSep = True
                        End If
                    Next
                Else
                    ' flush=False lets the decoder keep a partial multibyte sequence from the end
                    ' of this block and finish it with the next block. start goes back to 0
                    ' because the BOM skip applies only to the first block.
                    n = textDecoder.GetChars(theData, start, bytesRead - start, chars, 0, False)
                    start = 0
                End If

                pending &= New String(chars, 0, n)
                ' Either CR or LF counts as a cut point. Example: pending "abc\r\ndef" is cut
                ' after the LF, so "abc\r\n" is matched now and "def" is carried into the next
                ' block.
                Dim cut As Integer = pending.LastIndexOfAny(New Char() {ControlChars.Lf, ControlChars.Cr})
                Dim piece As String = ""
                If cut >= 0 Then
                    piece = pending.Substring(0, cut + 1)
                    pending = pending.Substring(cut + 1)
                ElseIf pending.Length >= MAX_CARRY Then
                    piece = pending
                    pending = ""
                End If

                If piece <> "" Then
                    If is_match(piece, tologpath, DefaultMatches, cue, Nothing, worker) Then
                        ' After a hit, searchPatternHolder.shouldWeDitchFile decides whether the
                        ' rest of the file is worth reading. When it is not, the carried tail is
                        ' dropped as well, so it is not matched again after the loop.
                        If searchPatternHolder.shouldWeDitchFile() Then
                            pending = ""
                            Exit Do
                        End If
                    End If
                End If

                bytesRead = fs.Read(theData, 0, READ_SIZE)
            Loop

            ' The last text of the file, which has no line break after it, is matched here unless
            ' the scan was cancelled.
            If pending <> "" And Not worker.CancellationPending Then
                is_match(pending, tologpath, DefaultMatches, cue, Nothing, worker)
            End If

            fs.Close()

        Catch ex As Exception
            sDebugPrint("scan -> general exception: " & ex.ToString)
            ' On any failure the matches gathered before it are still returned, and the notice
            ' says whether the file came here as a shunt.
            notice_send(MessageType.notice, tologpath, "unable to scan, (scan -> " & If(flag, "shunted -> ", "") & "exception): " & cue, False, worker)
            Try
                If fs IsNot Nothing Then fs.Close()
            Catch exClose As Exception
                sDebugPrint("scan -> exception -> unable to close file: " & exClose.ToString)
            End Try
        End Try

        sDebugPrint("scan -> ending: " & tologpath)
        Return DefaultMatches
    End Function

    '################################################################################################
    '##### PDF
    '####################################################################################################
    ''' <summary>
    ''' Matches the text of each PDF page in reading order. A PDF that cannot be read is shunted to
    ''' scan().
    ''' </summary>
    Public Function process_pdf_file3(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList
        sDebugPrint("process_pdf_file3 -> started: " & pPath)

        Dim returnMe As New ArrayList

        Try
            ' PdfPig numbers its pages from 1. The Using block disposes the document even when a
            ' page fails and the Catch shunts the file.
            Using pdf As UglyToad.PdfPig.PdfDocument = UglyToad.PdfPig.PdfDocument.Open(pPath)
                sDebugPrint("process_pdf_file3 -> pages: " & pdf.NumberOfPages)
                For pageNo As Integer = 1 To pdf.NumberOfPages
                    threadPause.WaitOne(Timeout.Infinite)
                    If worker.CancellationPending Then
                        Exit For
                    End If

                    ' ContentOrderTextExtractor orders the words in reading order, so a phrase
                    ' that spans a line or column break is found as it reads. Each page is matched
                    ' on its own, so a match can never span two pages.
                    Dim pageText As String = UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor.ContentOrderTextExtractor.GetText(pdf.GetPage(pageNo))
                    If is_match(pageText, tologpath, returnMe, cue, Nothing, worker) Then
                        If searchPatternHolder.shouldWeDitchFile() Then
                            Exit For
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception
            sDebugPrint("process_pdf_file3 -> general exception: " & ex.ToString())
            Try
                sDebugPrint("process_pdf_file3 -> general exception -> shunting to scan(function)")
                notice_send(MessageType.notice, tologpath, "shunting to scan(func), (process_pdf_file3 -> genexception): " & cue, False, worker)
                ' The True flag makes scan read the PDF as binary, because its head would not pass
                ' the text checks anyway. Hits already found on earlier pages are dropped, and
                ' scan's result is returned in their place.
                Return scan(pPath, tologpath, worker, e, cue, attachment, mbox_path, True)
            Catch eInnerScan As Exception
                sDebugPrint("process_pdf_file3 -> general exception -> exception shunting: " & eInnerScan.ToString())
                notice_send(MessageType.notice, tologpath, "unable to scan, (process_pdf_file3 -> shunt failed): " & cue, False, worker)
            End Try
        End Try

        sDebugPrint("process_pdf_file3 -> exiting...")
        Return returnMe
    End Function

    '################################################################################################
    '##### RTF
    '####################################################################################################
    ''' <summary>
    ''' Turns the RTF into plain text (rtf_to_text) and matches it in one piece. A file that does
    ''' not start as RTF, or fails to convert, is shunted to scan().
    ''' </summary>
    Public Function process_rtf_file(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList
        sDebugPrint("process_rtf_file -> started: " & pPath)

        Dim returnMe As New ArrayList

        Try
            ' Every byte maps to the char of the same code, so \'hh escapes and \bin data keep
            ' their byte values.
            Dim rtf As String = Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(pPath))
            ' Leading whitespace is allowed before "{\rtf". Throwing here sends the file through
            ' the same shunt path as a conversion failure.
            If Not rtf.TrimStart().StartsWith("{\rtf") Then
                Throw New FormatException("not an RTF file")
            End If

            ' Cancellation is only checked after the conversion, because rtf_to_text runs in one
            ' pass and cannot be interrupted.
            Dim rtfText As String = rtf_to_text(rtf)
            If worker.CancellationPending Then
                Return returnMe
            End If

            If is_match(rtfText, tologpath, returnMe, cue, Nothing, worker) Then
                'pass
            End If
        Catch ex As Exception
            sDebugPrint("process_rtf_file -> general exception: " & ex.ToString())
            Try
                sDebugPrint("process_rtf_file -> general exception -> shunting to scan(function)")
                notice_send(MessageType.notice, tologpath, "shunting to scan(func), (process_rtf_file -> genexception): " & cue, False, worker)
                Return scan(pPath, tologpath, worker, e, cue, attachment, mbox_path, True)
            Catch eInnerScan As Exception
                sDebugPrint("process_rtf_file -> general exception -> exception shunting: " & eInnerScan.ToString())
                notice_send(MessageType.notice, tologpath, "unable to scan, (process_rtf_file -> shunt failed): " & cue, False, worker)
            End Try
        End Try

        sDebugPrint("process_rtf_file -> exiting...")
        Return returnMe
    End Function

    ''' <summary>
    ''' Plain text of an RTF document given one char per byte. Control words are dropped; \par,
    ''' \line, \sect, \page and \row give line breaks, \tab and \cell give tabs. \'hh is decoded
    ''' in the document's \ansicpg code page and \uN as Unicode (skipping the \ucN fallback chars).
    ''' Font, colour, style and list tables, pictures, objects and \* groups are skipped.
    ''' </summary>
    Private Function rtf_to_text(ByVal rtf As String) As String
        ' The output is sized at about a quarter of the input, a guess based on markup usually
        ' outweighing the text. hexDecoder stays Latin-1 until an \ansicpg word replaces it.
        Dim sb As New StringBuilder(rtf.Length \ 4)
        Dim hexDecoder As Decoder = Encoding.GetEncoding(28591).GetDecoder()
        Dim oneByte(0) As Byte
        Dim decoded(1) As Char
        ' ucStack and skipStack save uc and skipGroup at each "{" and restore them at the matching
        ' "}", so both settings last only until the end of the group that set them. Example: in
        ' "{\fonttbl{\f0 Arial;}}" skipGroup turns on inside the outer group and is back off after
        ' its "}".
        Dim ucStack As New Stack(Of Integer)
        Dim skipStack As New Stack(Of Boolean)
        Dim uc As Integer = 1
        Dim skipGroup As Boolean = False
        Dim toSkip As Integer = 0
        Dim i As Integer = 0
        Dim rtfLen As Integer = rtf.Length

        While i < rtfLen
            Dim c As Char = rtf(i)
            Select Case c
                Case "{"c
                    ucStack.Push(uc)
                    skipStack.Push(skipGroup)
                    ' A group boundary ends any pending fallback skip, so a fallback never reaches
                    ' across braces.
                    toSkip = 0
                    i += 1
                Case "}"c
                    ' An unbalanced "}" is ignored rather than popping an empty stack.
                    If ucStack.Count > 0 Then
                        uc = ucStack.Pop()
                        skipGroup = skipStack.Pop()
                    End If
                    toSkip = 0
                    i += 1
                ' Raw CR and LF in RTF source are only formatting and are not text. Real breaks
                ' come from \par and the other words listed below.
                Case ControlChars.Cr, ControlChars.Lf
                    i += 1
                Case "\"c
                    ' A backslash that is the file's last char ends the conversion.
                    If i + 1 >= rtfLen Then Exit While
                    Dim nc As Char = rtf(i + 1)
                    If (nc >= "a"c And nc <= "z"c) Or (nc >= "A"c And nc <= "Z"c) Then
                        Dim j As Integer = i + 1
                        ' A control word is a run of ASCII letters; a letter above 127 ends the
                        ' word.
                        While j < rtfLen AndAlso Char.IsLetter(rtf(j)) AndAlso AscW(rtf(j)) < 128
                            j += 1
                        End While
                        Dim word As String = rtf.Substring(i + 1, j - i - 1)
                        Dim hasParam As Boolean = False
                        Dim param As Integer = 0
                        Dim k As Integer = j
                        If k < rtfLen AndAlso rtf(k) = "-"c Then k += 1
                        While k < rtfLen AndAlso Char.IsDigit(rtf(k))
                            k += 1
                        End While
                        If k > j AndAlso (k - j > 1 OrElse rtf(j) <> "-"c) Then
                            hasParam = True
                            Integer.TryParse(rtf.Substring(j, k - j), param)
                            j = k
                        End If
                        ' One space after a control word only delimits it and is consumed; a
                        ' second space is text.
                        If j < rtfLen AndAlso rtf(j) = " "c Then j += 1
                        i = j

                        ' \bin is handled before the skip check, so binary data is jumped over
                        ' inside skipped groups too. Otherwise its bytes would be parsed as RTF.
                        If word = "bin" Then
                            ' Raw binary data follows; it is never text.
                            i += Math.Max(param, 0)
                            Continue While
                        End If
                        If skipGroup Then Continue While

                        Select Case word
                            Case "ansicpg"
                                Try
                                    ' An unknown or unavailable code page keeps the previous
                                    ' decoder, which is Latin-1 unless an earlier \ansicpg
                                    ' succeeded.
                                    hexDecoder = Encoding.GetEncoding(param).GetDecoder()
                                Catch exCp As Exception
                                    sDebugPrint("rtf_to_text -> code page " & param & " not available, using Latin-1")
                                End Try
                            Case "uc"
                                uc = param
                            Case "u"
                                sb.Append(ChrW(If(param < 0, param + 65536, param)))
                                toSkip = uc
                            Case "par", "line", "sect", "page", "row"
                                sb.Append(vbLf)
                            Case "tab", "cell"
                                sb.Append(vbTab)
                            Case "fonttbl", "colortbl", "stylesheet", "listtable", "listoverridetable", "pict", "object", "objdata",
                                 "themedata", "colorschememapping", "datastore", "latentstyles", "rsidtbl", "xmlnstbl", "generator"
                                ' These destinations hold tables, metadata or binary blobs, not
                                ' document text. Everything up to the end of the current group is
                                ' dropped.
                                skipGroup = True
                        End Select
                    ElseIf nc = "'"c Then
                        Dim hexValue As Integer
                        ' \'hh needs exactly two hex digits. If they are not there, only "\'" is
                        ' skipped and whatever follows is read as ordinary text.
                        If i + 3 < rtfLen AndAlso Integer.TryParse(rtf.Substring(i + 2, 2), Globalization.NumberStyles.HexNumber, Nothing, hexValue) Then
                            i += 4
                        Else
                            i += 2
                            Continue While
                        End If
                        If skipGroup Then Continue While
                        If toSkip > 0 Then
                            toSkip -= 1
                            Continue While
                        End If
                        oneByte(0) = CByte(hexValue)
                        ' The decoder is fed one byte at a time and keeps its state between calls.
                        ' In a double-byte code page the lead byte gives 0 chars, and the trail
                        ' byte then gives the whole char.
                        Dim nChars As Integer = hexDecoder.GetChars(oneByte, 0, 1, decoded, 0)
                        sb.Append(decoded, 0, nChars)
                    Else
                        ' A control symbol is a backslash and one non-letter, two chars in all.
                        ' Symbols not listed below, such as "\-", produce no text.
                        i += 2
                        If skipGroup Then Continue While
                        Select Case nc
                            Case "*"c
                                ' "\*" marks an optional destination, which is skipped to the end
                                ' of its group.
                                skipGroup = True
                            Case "\"c, "{"c, "}"c
                                If toSkip > 0 Then
                                    toSkip -= 1
                                Else
                                    sb.Append(nc)
                                End If
                            Case "~"c
                                sb.Append(" ")
                            Case "_"c
                                sb.Append("-")
                            Case ControlChars.Cr, ControlChars.Lf
                                ' A backslash before a raw line break is treated the same as \par.
                                sb.Append(vbLf)
                        End Select
                    End If
                Case Else
                    i += 1
                    If skipGroup Then Continue While
                    If toSkip > 0 Then
                        toSkip -= 1
                    Else
                        sb.Append(c)
                    End If
            End Select
        End While

        ' No trimming or whitespace folding is done, so the matcher sees the line breaks and tabs
        ' produced above.
        Return sb.ToString()
    End Function

    '################################################################################################
    '##### ZIPPED XML (DOCX, ODF, XLSX)
    '####################################################################################################
    ''' <summary>
    ''' Text of the XML parts of a zipped document: word/*.xml (docx), content.xml and styles.xml
    ''' (odt, ods, odp), xl/sharedStrings.xml and xl/worksheets/*.xml (xlsx). Runs inside one
    ''' paragraph or cell are joined as they are, so a number split over several runs stays whole;
    ''' paragraphs, cells and rows end with a line break. Returns "" when nothing could be read.
    ''' </summary>
    Public Function GetZIPXMLContent(ByVal path As String, ByVal worker As BackgroundWorker) As String
        sDebugPrint("      GetZIPXMLContent -> starting: " & path)

        Dim sb As New StringBuilder
        Dim zf As ZipFile = Nothing

        Try
            ' The ZipFile is closed on both the normal and the error path. Text read before a
            ' failure is kept in sb and still returned.
            zf = New ZipFile(path)
            For Each ze As ZipEntry In zf
                If worker.CancellationPending Then
                    Exit For
                End If
                ' Directory entries and encrypted entries are skipped, because they cannot be read
                ' as XML.
                If Not ze.IsFile Or ze.IsCrypted Then
                    Continue For
                End If

                Dim name As String = ze.Name.ToLowerInvariant()
                If Not name.EndsWith(".xml") Then
                    Continue For
                End If
                ' For word/ and xl/worksheets/ only the files directly in that folder count.
                ' Example: "word/document.xml" is read; "word/theme/theme1.xml" has a further "/"
                ' after position 5 and is skipped. Names were lowercased first, so
                ' sharedStrings.xml is compared in lower case.
                If (name.StartsWith("word/") AndAlso name.IndexOf("/"c, 5) < 0) _
                    Or name = "content.xml" Or name.EndsWith("/content.xml") Or name = "styles.xml" _
                    Or name = "xl/sharedstrings.xml" _
                    Or (name.StartsWith("xl/worksheets/") AndAlso name.IndexOf("/"c, 14) < 0) Then

                    sDebugPrint("      GetZIPXMLContent -> reading: " & ze.Name)
                    Dim settings As New XmlReaderSettings()
                    ' DTDs are ignored and there is no resolver, so the parser never fetches
                    ' external entities or DTDs that a document names.
                    settings.DtdProcessing = DtdProcessing.Ignore
                    settings.XmlResolver = Nothing
                    Using xr As XmlReader = XmlReader.Create(zf.GetInputStream(ze), settings)
                        While xr.Read()
                            Select Case xr.NodeType
                                Case XmlNodeType.Text, XmlNodeType.CDATA, XmlNodeType.SignificantWhitespace
                                    sb.Append(xr.Value)
                                Case XmlNodeType.Element
                                    Select Case xr.LocalName
                                        ' Tabs and breaks, in both their Word and ODF element
                                        ' names, become a space so the words on either side stay
                                        ' apart.
                                        Case "tab", "br", "cr", "s", "line-break"
                                            sb.Append(" ")
                                    End Select
                                Case XmlNodeType.EndElement
                                    Select Case xr.LocalName
                                        ' The end of a paragraph, heading, table cell or row,
                                        ' shared string or sheet cell adds a line feed. Runs
                                        ' within these stay joined, so "12" split into "1" and "2"
                                        ' still reads "12".
                                        Case "p", "h", "tc", "tr", "table-cell", "table-row", "si", "c", "row"
                                            sb.Append(vbLf)
                                    End Select
                            End Select
                        End While
                    End Using
                    ' A line feed after each part keeps the last text of one part from joining the
                    ' first text of the next.
                    sb.Append(vbLf)
                End If
            Next
            zf.Close()
        Catch ex As Exception
            sDebugPrint("      GetZIPXMLContent -> general exception: " & ex.ToString)
            Try
                If zf IsNot Nothing Then zf.Close()
            Catch exClose As Exception
                sDebugPrint("      GetZIPXMLContent -> exception -> unable to close: " & exClose.ToString)
            End Try
        End Try

        sDebugPrint("      GetZIPXMLContent -> exiting...")
        ' Trim makes an archive with no readable text return "" as promised.
        Return sb.ToString().Trim()
    End Function

    ''' <summary>
    ''' Matches an xlsx workbook cell by cell, like process_oledb does for .xls: each cell's cue
    ''' names its sheet, column and row. A workbook that cannot be read this way is shunted to
    ''' process_zipxml, which matches the text of the same parts in one piece.
    ''' </summary>
    Public Function process_xlsx(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList
        sDebugPrint("process_xlsx -> started: " & pPath)

        Dim matchHolder As New ArrayList
        Dim zf As ZipFile = Nothing
        Dim settings As New XmlReaderSettings()
        settings.DtdProcessing = DtdProcessing.Ignore
        settings.XmlResolver = Nothing

        Try
            zf = New ZipFile(pPath)

            'shared strings; phonetic runs (rPh) are not part of the text
            Dim sharedStrings As New List(Of String)
            ' The index of each <si> in sharedStrings is the number a cell of type "s" refers to.
            ' The list must stay aligned even for empty entries.
            Dim idx As Long = zf.FindEntry("xl/sharedStrings.xml", True)
            If idx >= 0 Then
                Using xr As XmlReader = XmlReader.Create(zf.GetInputStream(idx), settings)
                    Dim si As New StringBuilder
                    Dim inT As Boolean = False
                    Dim phonetic As Integer = 0
                    While xr.Read()
                        Select Case xr.NodeType
                            Case XmlNodeType.Element
                                If xr.LocalName = "si" Then si.Length = 0
                                ' rPh is counted instead of flagged so that text inside it is
                                ' ignored even when it holds nested elements.
                                If xr.LocalName = "rPh" And Not xr.IsEmptyElement Then phonetic += 1
                                If xr.LocalName = "t" And Not xr.IsEmptyElement Then inT = True
                                ' An empty <si/> has no end tag, so it is added here to keep the
                                ' later indices correct.
                                If xr.LocalName = "si" And xr.IsEmptyElement Then sharedStrings.Add("")
                            ' Whitespace nodes are kept, since spaces inside a <t> are part of the
                            ' string.
                            Case XmlNodeType.Text, XmlNodeType.CDATA, XmlNodeType.SignificantWhitespace, XmlNodeType.Whitespace
                                If inT And phonetic = 0 Then si.Append(xr.Value)
                            Case XmlNodeType.EndElement
                                If xr.LocalName = "t" Then inT = False
                                If xr.LocalName = "rPh" Then phonetic -= 1
                                If xr.LocalName = "si" Then sharedStrings.Add(si.ToString())
                        End Select
                    End While
                End Using
            End If

            'sheet names in workbook order, and the part each one lives in
            Dim targets As New Hashtable
            idx = zf.FindEntry("xl/_rels/workbook.xml.rels", True)
            If idx >= 0 Then
                Using xr As XmlReader = XmlReader.Create(zf.GetInputStream(idx), settings)
                    While xr.Read()
                        If xr.NodeType = XmlNodeType.Element AndAlso xr.LocalName = "Relationship" Then
                            Dim target As String = xr.GetAttribute("Target")
                            If target IsNot Nothing Then
                                ' Targets are relative to xl/ unless they start with "/". Example:
                                ' "worksheets/sheet1.xml" becomes "xl/worksheets/sheet1.xml", and
                                ' "/xl/worksheets/sheet2.xml" becomes "xl/worksheets/sheet2.xml".
                                If target.StartsWith("/") Then
                                    target = target.TrimStart("/"c)
                                Else
                                    target = "xl/" & target
                                End If
                                targets(xr.GetAttribute("Id")) = target
                            End If
                        End If
                    End While
                End Using
            End If

            Dim sheetNames As New List(Of String)
            Dim sheetParts As New List(Of String)
            idx = zf.FindEntry("xl/workbook.xml", True)
            Using xr As XmlReader = XmlReader.Create(zf.GetInputStream(idx), settings)
                While xr.Read()
                    If xr.NodeType = XmlNodeType.Element AndAlso xr.LocalName = "sheet" Then
                        Dim sheetName As String = xr.GetAttribute("name")
                        Dim rid As String = ""
                        ' The sheet's relationship id is the namespaced "id" attribute. It is
                        ' found by local name, so any prefix works; the plain sheetId attribute
                        ' has no namespace and does not match.
                        For a As Integer = 0 To xr.AttributeCount - 1
                            xr.MoveToAttribute(a)
                            If xr.LocalName = "id" AndAlso xr.NamespaceURI <> "" Then rid = xr.Value
                        Next
                        ' A sheet whose relationship is missing is left out, and the names and
                        ' parts lists stay parallel.
                        If targets.ContainsKey(rid) Then
                            sheetNames.Add(sheetName)
                            sheetParts.Add(CStr(targets(rid)))
                        End If
                    End If
                End While
            End Using
            sDebugPrint("process_xlsx -> sheets: " & sheetNames.Count & ", shared strings: " & sharedStrings.Count)

            For s As Integer = 0 To sheetNames.Count - 1
                threadPause.WaitOne(Timeout.Infinite)
                If worker.CancellationPending Then
                    Exit For
                End If

                ' A sheet part named in the relationships but not in the archive is skipped, and
                ' the other sheets are still read.
                idx = zf.FindEntry(sheetParts(s), True)
                If idx < 0 Then
                    Continue For
                End If
                ' The sheet name is XML-escaped because the cue itself is built from tags.
                Dim tableCue As String = cue & "<table>" & SecurityElement.Escape(sheetNames(s)) & "</table>"

                Using xr As XmlReader = XmlReader.Create(zf.GetInputStream(idx), settings)
                    Dim rowNum As Integer = 0
                    Dim colNum As Integer = 0
                    Dim cellRef As String = ""
                    Dim cellType As String = ""
                    Dim cellValue As New StringBuilder
                    Dim inValue As Boolean = False
                    While xr.Read()
                        Select Case xr.NodeType
                            Case XmlNodeType.Element
                                Select Case xr.LocalName
                                    Case "row"
                                        If worker.CancellationPending Then Exit While
                                        Dim r As String = xr.GetAttribute("r")
                                        ' Rows without an r attribute are numbered by counting
                                        ' from the previous row. colNum is reset to 0 so cells
                                        ' without a reference number from 1 in each row.
                                        rowNum = If(r IsNot Nothing, CInt(r), rowNum + 1)
                                        colNum = 0
                                    Case "c"
                                        colNum += 1
                                        cellRef = If(xr.GetAttribute("r"), "")
                                        cellType = If(xr.GetAttribute("t"), "")
                                        cellValue.Length = 0
                                        If cellRef <> "" Then
                                            ' The digits are trimmed off the cell reference and
                                            ' the letters are read in base 26. Example: "AB12"
                                            ' gives "AB", so n = 1*26 + 2 = 28. A reference that
                                            ' yields 0 keeps the counted column.
                                            Dim letters As String = cellRef.TrimEnd("0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c)
                                            Dim n As Integer = 0
                                            For Each ch As Char In letters.ToUpperInvariant()
                                                n = n * 26 + (AscW(ch) - 64)
                                            Next
                                            If n > 0 Then colNum = n
                                        End If
                                    ' <v> holds a value or a shared-string index, and <t> holds
                                    ' inline string text. Only text inside these is collected for
                                    ' the cell.
                                    Case "v", "t"
                                        inValue = Not xr.IsEmptyElement
                                End Select
                            Case XmlNodeType.Text, XmlNodeType.CDATA, XmlNodeType.SignificantWhitespace, XmlNodeType.Whitespace
                                If inValue Then cellValue.Append(xr.Value)
                            Case XmlNodeType.EndElement
                                Select Case xr.LocalName
                                    Case "v", "t"
                                        inValue = False
                                    Case "c"
                                        Dim text As String = cellValue.ToString()
                                        If cellType = "s" Then
                                            Dim ssIndex As Integer
                                            ' Type "s" means the value is an index into
                                            ' sharedStrings. An index that does not parse or is
                                            ' out of range leaves the raw number as the cell text.
                                            If Integer.TryParse(text, ssIndex) AndAlso ssIndex >= 0 AndAlso ssIndex < sharedStrings.Count Then
                                                text = sharedStrings(ssIndex)
                                            End If
                                        End If
                                        ' Empty cells are not matched. Each cell is matched on its
                                        ' own, so its cue can name the sheet, the column (through
                                        ' getXLSColumnName) and the row.
                                        If text <> String.Empty Then
                                            Dim matchCue As String = tableCue & "<colmn>" & Module1.getXLSColumnName(colNum) & "</colmn>" & "<irows>" & rowNum.ToString & "</irows>"
                                            If is_match(text, tologpath, matchHolder, matchCue, Nothing, worker) Then
                                                If searchPatternHolder.shouldWeDitchFile() Then
                                                    ' Exit While leaves only the current sheet's reader;
                                                    ' the check after the Using block stops the
                                                    ' remaining sheets.
                                                    Exit While
                                                End If
                                            End If
                                        End If
                                End Select
                        End Select
                    End While
                End Using

                If searchPatternHolder.shouldWeDitchFile() And matchHolder.Count > 0 Then
                    Exit For
                End If
            Next

            zf.Close()

        Catch ex As Exception
            sDebugPrint("process_xlsx -> general exception: " & ex.ToString())
            Try
                If zf IsNot Nothing Then zf.Close()
            Catch exClose As Exception
                sDebugPrint("process_xlsx -> general exception -> unable to close: " & exClose.ToString())
            End Try
            Try
                sDebugPrint("process_xlsx -> general exception -> shunting to process_zipxml")
                notice_send(MessageType.notice, tologpath, "shunting to process_zipxml, (process_xlsx -> genexception): " & cue, False, worker)
                ' process_zipxml receives the original arguments, and the hits already found in
                ' matchHolder are dropped for its result.
                Return process_zipxml(pPath, tologpath, worker, e, cue, attachment, mbox_path)
            Catch eInner As Exception
                sDebugPrint("process_xlsx -> general exception -> exception shunting: " & eInner.ToString())
                notice_send(MessageType.notice, tologpath, "unable to scan, (process_xlsx -> shunt failed): " & cue, False, worker)
            End Try
        End Try

        sDebugPrint("process_xlsx -> exiting...")
        Return matchHolder
    End Function

    '################################################################################################
    '##### MAILBOXES
    '####################################################################################################
    ''' <summary>
    ''' Reads an mbox file (Eudora .mbx, Mozilla/Thunderbird folders) message by message. Each
    ''' message's addresses, subject and body text are matched under the cue
    ''' &lt;email&gt;subject [date]&lt;/email&gt;; its attachments are decoded to temporary files and
    ''' handed to Delegate_File_Ext as attachments of tologpath, with &lt;attch&gt;name&lt;/attch&gt;
    ''' added to the cue. Attached messages are read the same way. A file that is not a mailbox is
    ''' shunted to scan().
    ''' </summary>
    Public Function process_mbox(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, Optional ByVal cue As String = "") As ArrayList
        sDebugPrint("process_mbox -> started: " & pPath)

        Dim returnMe As New ArrayList
        Dim fs As FileStream = Nothing
        Dim count As Integer = 0

        Try
            fs = New FileStream(pPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            ' persistent: the parts stay in the file and are read from it when decoded.
            Dim parser As New MimeKit.MimeParser(fs, MimeKit.MimeFormat.Mbox, True)
            ' Messages are parsed one at a time, so only the message in hand is held in memory.
            ' Pause and cancellation are checked between messages.
            While Not parser.IsEndOfStream
                threadPause.WaitOne(Timeout.Infinite)
                If worker.CancellationPending Then
                    Exit While
                End If

                Dim msg As MimeKit.MimeMessage = parser.ParseMessage()
                count += 1
                ' mbox_message returning True ends the mailbox for both reasons it reports: the
                ' file is to be ditched or the scan was cancelled.
                If mbox_message(msg, tologpath, returnMe, cue, worker, e) Then
                    Exit While
                End If
            End While
            fs.Close()
        Catch ex As Exception
            sDebugPrint("process_mbox -> general exception after " & count & " messages: " & ex.ToString())
            Try
                If fs IsNot Nothing Then fs.Close()
            Catch exClose As Exception
                sDebugPrint("process_mbox -> general exception -> unable to close: " & exClose.ToString())
            End Try
            ' A mailbox that fails before its first message parses is likely not a mailbox and is
            ' read as raw bytes. A failure later keeps the hits from the messages already read and
            ' only sends a notice.
            If count = 0 Then
                Try
                    notice_send(MessageType.notice, tologpath, "shunting to scan(func), (process_mbox -> genexception): " & cue, False, worker)
                    Return scan(pPath, tologpath, worker, e, cue, False, tologpath, True)
                Catch eInner As Exception
                    sDebugPrint("process_mbox -> general exception -> exception shunting: " & eInner.ToString())
                    notice_send(MessageType.notice, tologpath, "unable to scan, (process_mbox -> shunt failed): " & cue, False, worker)
                End Try
            Else
                notice_send(MessageType.notice, tologpath, "unable to scan, (process_mbox -> exception after message " & count & "): " & cue, False, worker)
            End If
        End Try

        sDebugPrint("process_mbox -> exiting after " & count & " messages")
        Return returnMe
    End Function

    ''' <summary>
    ''' Matches one message and hands on its attachments. Returns True when the file is to be
    ''' ditched (hit limits reached) or the scan was cancelled.
    ''' </summary>
    Private Function mbox_message(ByVal msg As MimeKit.MimeMessage, ByVal tologpath As String, ByVal hits As ArrayList, ByVal cue As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Boolean
        ' The cue label is the subject plus the message date in local time, and the Date header
        ' check keeps a missing date out of it. Example: "Invoice [3/1/2020 9:00:00 AM]".
        Dim label As String = If(msg.Subject, "")
        If msg.Headers.Contains(MimeKit.HeaderId.Date) Then label &= " [" & msg.Date.LocalDateTime.ToString & "]"
        Dim msgCue As String = cue & "<email>" & SecurityElement.Escape(label) & "</email>"

        Dim body As New StringBuilder
        ' The address and subject headers are put in front of the body text, so they are matched
        ' together with it under one cue.
        body.Append("From: " & msg.From.ToString & vbLf)
        body.Append("To: " & msg.To.ToString & vbLf)
        If msg.Cc.Count > 0 Then body.Append("Cc: " & msg.Cc.ToString & vbLf)
        body.Append("Subject: " & If(msg.Subject, "") & vbLf & vbLf)

        Dim attachments As New List(Of MimeKit.MimeEntity)
        If msg.Body IsNot Nothing Then
            mbox_entity(msg.Body, body, attachments)
        End If

        ' The headers and all inline text of the message are matched in one piece before any
        ' attachment is opened.
        If is_match(body.ToString, tologpath, hits, msgCue, Nothing, worker) Then
            If searchPatternHolder.shouldWeDitchFile() Then
                Return True
            End If
        End If

        For Each ent As MimeKit.MimeEntity In attachments
            If worker.CancellationPending Then
                Return True
            End If

            Dim name As String = ""
            ' The attachment name comes from Content-Disposition's filename, then from
            ' Content-Type's name. It is used for the cue and the extension.
            If ent.ContentDisposition IsNot Nothing AndAlso ent.ContentDisposition.FileName IsNot Nothing Then
                name = ent.ContentDisposition.FileName
            ElseIf ent.ContentType.Name IsNot Nothing Then
                name = ent.ContentType.Name
            End If

            ' An attached message is walked in place through recursion, with its own <attch> tag
            ' added to the cue. No temporary file is written for it.
            If TypeOf ent Is MimeKit.MessagePart Then
                If name = "" Then name = "message.eml"
                Dim inner As MimeKit.MimeMessage = DirectCast(ent, MimeKit.MessagePart).Message
                If inner IsNot Nothing AndAlso mbox_message(inner, tologpath, hits, msgCue & "<attch>" & SecurityElement.Escape(name) & "</attch>", worker, e) Then
                    Return True
                End If
                Continue For
            End If

            Dim part As MimeKit.MimePart = TryCast(ent, MimeKit.MimePart)
            ' Parts with no content cannot be decoded and are skipped.
            If part Is Nothing OrElse part.Content Is Nothing Then
                Continue For
            End If
            If name = "" Then name = "attachment"

            Dim ext As String = ""
            Try
                ' GetExtension can throw on chars that are invalid in a path; the extension then
                ' stays "".
                ext = Path.GetExtension(name).TrimStart("."c)
            Catch exName As Exception
                sDebugPrint("process_mbox -> attachment name has no usable extension: " & name)
            End Try
            ' Attachments whose extension is in SkipExts are never written out or handed on.
            If SkipExts.Contains(ext) Then
                Continue For
            End If

            ' The decoded content is written to a temporary file named with the attachment's
            ' extension, so Delegate_File_Ext can choose a reader for it. An empty return means
            ' nothing was written.
            Dim dumppath As String = dump_stream_tmp(part.Content.Open(), worker, ext)
            If dumppath <> String.Empty Then
                ' The hits from the attachment go into the same list, under a cue naming the
                ' message and the attachment, with tologpath as the file they belong to.
                hits.AddRange(Delegate_File_Ext(dumppath, worker, e, msgCue & "<attch>" & SecurityElement.Escape(name) & "</attch>", True, tologpath))

                ' The temporary copy is overwritten with nulls and then deleted. A failed wipe is
                ' reported but the scan continues.
                If Not wipe(dumppath, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True) Then
                    sDebugPrint("process_mbox -> unable to wipe temporary file.")
                    notice_send(MessageType.notice, tologpath, "Wipe Failed, (process_mbox -> temp wipe failed): " & msgCue, False, worker)
                End If
            End If

            ' The ditch check needs at least one hit in the list, so a mailbox with no hits keeps
            ' going.
            If searchPatternHolder.shouldWeDitchFile() And hits.Count > 0 Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Collects the body text of a MIME tree and its attachments. Of a multipart/alternative only
    ''' the plain-text alternative is read (or the last one when there is none), so the same text
    ''' is not matched twice. HTML is read without its tags.
    ''' </summary>
    Private Sub mbox_entity(ByVal ent As MimeKit.MimeEntity, ByVal body As StringBuilder, ByVal attachments As List(Of MimeKit.MimeEntity))
        Dim multi As MimeKit.Multipart = TryCast(ent, MimeKit.Multipart)
        If multi IsNot Nothing Then
            ' chosen starts as the last alternative, and each text/plain alternative replaces it,
            ' so the last plain one wins. Example: plain and HTML gives plain; HTML alone gives
            ' HTML.
            If multi.ContentType.IsMimeType("multipart", "alternative") And multi.Count > 0 Then
                Dim chosen As MimeKit.MimeEntity = multi(multi.Count - 1)
                For Each alt As MimeKit.MimeEntity In multi
                    If alt.ContentType.IsMimeType("text", "plain") Then chosen = alt
                Next
                mbox_entity(chosen, body, attachments)
            Else
                ' Other multiparts, such as mixed or related, are walked child by child, so the
                ' body text and the attachments of a message are both collected.
                For Each child As MimeKit.MimeEntity In multi
                    mbox_entity(child, body, attachments)
                Next
            End If
            Return
        End If

        Dim textPart As MimeKit.TextPart = TryCast(ent, MimeKit.TextPart)
        If textPart IsNot Nothing AndAlso Not textPart.IsAttachment Then
            Dim text As String = textPart.Text
            If textPart.IsHtml Then
                ' Tags are replaced with a space so the words on either side stay apart, and then
                ' entities such as &amp; are decoded.
                text = Net.WebUtility.HtmlDecode(RegularExpressions.Regex.Replace(text, "<[^>]*>", " "))
            End If
            body.Append(text & vbLf)
            Return
        End If

        ' Anything that is not inline text ends up here: a text part marked as an attachment, a
        ' non-text part, or an attached message. mbox_message sorts these out later.
        attachments.Add(ent)
    End Sub

    '################################################################################################
    '##### OUTLOOK PST
    '####################################################################################################
    ''' <summary>
    ''' Scans an Outlook store through ScanPST.PstScanner: a temporary MAPI profile holding the
    ''' store, then every folder's messages and attachments, with hits logged against tologpath.
    ''' A store that cannot be opened is shunted to scan().
    ''' </summary>
    Public Function process_pst(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As ArrayList
        sDebugPrint("process_pst -> started: " & pPath)

        Dim returnMe As New ArrayList
        Dim sErr As String = ""
        Dim pst As New ScanPST.PstScanner()
        Dim failed As Boolean = False

        ' A stop request left over from an earlier scan would end this store's walk at once.
        If Not worker.CancellationPending Then OutlookCancellationRequested = False
        ' ScanningPST is set only while this store is being walked, and the Finally block resets
        ' it even when MAPI throws.
        ScanningPST = True
        Try
            ' Each ScanPST step returns 0 on success. Any other value stops the chain and leaves
            ' its reason in sErr.
            If pst.Connect_MAPI(sErr) <> 0 Then
                failed = True
            ElseIf pst.CreateProfile(IntPtr.Zero, "spider_pst_" & Guid.NewGuid.ToString("N"), pPath, sErr) <> 0 Then
                ' CreateProfile disconnects by itself when it fails.
                failed = True
            Else
                ' A GUID in the "N" format gives each scan a profile name that cannot clash with
                ' an earlier one. ReadPST adds its hits to returnMe and receives worker and e so
                ' it can report progress and cancellation.
                If pst.ReadPST(IntPtr.Zero, sErr, tologpath, returnMe, worker, e) <> 0 Then
                    failed = True
                End If
                ' The MAPI session is closed after ReadPST returns, whether or not ReadPST
                ' succeeded.
                pst.Disconnect_MAPI()
            End If
        Catch ex As Exception
            sErr = ex.ToString()
            failed = True
        Finally
            ScanningPST = False
        End Try

        If failed Then
            sDebugPrint("process_pst -> failed: " & sErr)
            Try
                notice_send(MessageType.notice, tologpath, "shunting to scan(func), (process_pst -> " & sErr & ")", False, worker)
                ' The shunt uses an empty cue and the store path as tologpath, so raw hits in the
                ' .pst are logged against the store itself. Its result replaces any hits ReadPST
                ' had already added.
                Return scan(pPath, tologpath, worker, e, "", False, tologpath, True)
            Catch eInner As Exception
                sDebugPrint("process_pst -> exception shunting: " & eInner.ToString())
                notice_send(MessageType.notice, tologpath, "unable to scan, (process_pst -> shunt failed)", False, worker)
            End Try
        End If

        sDebugPrint("process_pst -> exiting...")
        Return returnMe
    End Function

End Module
