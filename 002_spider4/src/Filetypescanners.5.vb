' Pulls searchable text out of dBASE tables and walks TAR archives, handing each member to the
' handler that matches its extension. process_fastdbf joins the values of every live record into
' one string and runs is_match on it; if anything throws, it closes the table and falls back to
' the general scan of the same file. process_tar_archive2 copies each entry into a MemoryStream.
' It then either passes that stream on directly, or first writes it to a temporary file for the
' handlers that need a path, and wipes that file afterwards. Nested TAR, ZIP, GZ and BZ2 members
' recurse through these handlers, so results from every level are gathered into one list.
' SkipAttach moves a shared reader past the header lines of a part.
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.GZip

Partial Module FileTypeScanners

    ''' <summary>
    ''' Returns the hits that is_match adds to returnMe, or the result of the fallback scan when
    ''' reading or matching throws.
    ''' </summary>
    Function process_fastdbf(ByVal pPath As String, ByVal tologpath As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList
        sDebugPrint("process_fastdbf -> started: " + pPath)

        Dim returnMe As New ArrayList
        Dim oDbf As New SocialExplorer.IO.FastDBF.DbfFile()
        ' Keeps the original file path, because pPath may be replaced by tologpath below and the
        ' fallback scan must reopen the real file.
        Dim scanPath As String = pPath

        Dim iCol = 0
        ' Collects every cell of every kept record, each followed by a space; for example two live
        ' records of three columns give six values and six spaces, so memory grows with the whole
        ' table.
        Dim sAlldbfrecord As New StringBuilder

        Try
            sDebugPrint("process_fastdbf -> opening...")
            oDbf.Open(pPath, FileMode.Open)

            ' mem usage would increase if we add columns.
            Dim oRec As New SocialExplorer.IO.FastDBF.DbfRecord(oDbf.Header)
            sDebugPrint("process_fastdbf -> read loop starting...")

            ' Because And evaluates both sides, ReadNext still advances one record when
            ' cancellation is pending; the loop then stops without using that record.
            While oDbf.ReadNext(oRec) And (Not worker.CancellationPending)
                ' Records flagged as deleted are left out of the text that is matched.
                If oRec.IsDeleted = False Then ' you can see deleted records if you want
                    iCol = 0 'reset column counter
                    ' Columns are read by index, from zero up to ColumnCount minus one, in header
                    ' order.
                    While iCol < oRec.ColumnCount
                        sAlldbfrecord.Append(oRec(iCol).ToString())
                        sAlldbfrecord.Append(" ")
                        iCol += 1
                    End While

                End If
            End While
            sDebugPrint("process_fastdbf -> read loop ended")
            sDebugPrint("process_fastdbf -> closing dbffile")
            ' The table is closed before matching, so the file is not held open while is_match
            ' runs.
            oDbf.Close()
            If attachment = True Then
                ' From here on pPath holds the logged path for attachments. The catch block reports
                ' pPath, so the path it reports depends on whether the failure came before or
                ' after this point; the rescan always uses the original file.
                pPath = tologpath
            End If

            sDebugPrint("process_fastdbf -> checking for match...")

            ' Matching is reported against tologpath, not the temporary or real path, so hits
            ' point at the location the user knows; results land in returnMe by reference.
            If is_match(sAlldbfrecord.ToString(), tologpath, returnMe, cue, Nothing, Nothing) Then
                'dont put path in as content cue will replace attachment cue.
            End If
        Catch ex As Exception
            sDebugPrint("process_fastdbf -> general exception: " & ex.ToString())
            ' Closing gets its own Try so that a failure here does not stop the fallback scan
            ' below.
            Try
                oDbf.Close()
            Catch exi As Exception
                sDebugPrint("process_fastdbf -> general exception -> exception in closing dbffile: " & exi.ToString())
            End Try
            Try
                sDebugPrint("process_fastdbf -> general exception -> shunting to scan(function)")

                LogHandler.notice_send(Module1.MessageType.notice, pPath, "shunting to scan(func), (process_fastdbf -> genexception): " + cue, False, worker)
                ' The fallback reuses the caller's cue and attachment settings and passes True as
                ' the last argument; its list replaces anything gathered so far.
                Return scan(scanPath, tologpath, worker, e, cue, attachment, mbox_path, True)

            Catch eInnerScan As Exception
                sDebugPrint("process_fastdbf -> general exception -> shunting to scan(function) -> exception shunting: " & eInnerScan.ToString())

                LogHandler.notice_send(Module1.MessageType.notice, pPath, "unable to scan, (process_fastdbf -> shunt failed): " + cue, False, worker)
            End Try
        End Try
        ' Empty when nothing matched or when both the read and the fallback failed.
        Return returnMe
    End Function

    ''' <summary>
    ''' Reads the TAR from the given stream, so it can be fed a file or a member of an outer
    ''' archive; the result holds hits from all entries handled before any failure.
    ''' </summary>
    Public Function process_tar_archive2(ByVal pPath As Stream, ByVal tologpath As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList
        Dim oFile As ICSharpCode.SharpZipLib.Tar.TarInputStream = Nothing
        sDebugPrint("process_tar_archive2 -> starting: " + tologpath)
        Dim data(32768) As Byte 'this is the chunk memory space
        Dim size As Long = 0
        Dim totalsize As Long = 0
        Dim narrowed As String = ""
        Dim tmpPath As String = ""
        Dim returnMe As New ArrayList
        Dim dbport_suffix As String = ""

        ' Each entry rebuilds its cue from the caller's value instead of appending to it. With cue
        ' "a" and entries x.txt then y.pdf, the cues are "a<zfile>x.txt</zfile>" and then
        ' "a<zfile>y.pdf</zfile>". Nested calls start from the cue they are given, so the tags
        ' stack one per archive level.
        Dim originalCue = cue

        Try
            sDebugPrint("process_tar_archive2 -> opening file...")
            ' The TAR reader wraps the caller's stream, and closing it at the end also closes that
            ' stream.
            oFile = New ICSharpCode.SharpZipLib.Tar.TarInputStream(pPath)
            sDebugPrint("process_tar_archive2 -> entering file loop...")

            ' Returns Nothing for an archive with no entries, in which case the loop never runs.
            Dim oItem As ICSharpCode.SharpZipLib.Tar.TarEntry = oFile.GetNextEntry()

            While Not oItem Is Nothing And Not worker.CancellationPending
                If oItem.IsDirectory = False Then

                    ' Only the last extension counts, upper-cased: "docs/report.tar.gz" gives
                    ' "GZ", and a name with no dot gives an empty string, which falls to Case Else
                    ' unless it is in SkipExts.
                    narrowed = System.IO.Path.GetExtension(oItem.Name).TrimStart("."c).ToUpper()

                    If attachment = True Then
                        'we want cue to include the stuff
                    End If


                    cue = originalCue & "<zfile>" & oItem.Name & "</zfile>"

                    sDebugPrint("process_tar_archive2 -> file loop -> delegating...")

                    ' Entries whose extension is in SkipExts are not copied or scanned at all.
                    If SkipExts.Contains(narrowed) = False Then

                        ' Every branch first copies the whole entry into memory. Then ZIP, TAR,
                        ' GZ, BZ2 and the default branch pass that stream straight on, while the
                        ' others write it to a temporary file and pass the file path.
                        Select Case narrowed
                            Case "ODP", "ODS", "ODT", "DOCX"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                ' Rewinds the copy so the next reader starts at byte zero rather
                                ' than at the end where the copy stopped.
                                outs.Seek(0, SeekOrigin.Begin)
                                ' These formats get the extension passed to dump_stream_tmp,
                                ' whereas the other temp-file branches pass an empty string; an
                                ' empty path back means the dump failed, and the handler is
                                ' skipped.
                                tmpPath = dump_stream_tmp(outs, worker, narrowed)
                                If tmpPath <> [String].Empty Then
                                    returnMe.AddRange(process_zipxml(tmpPath, tologpath, worker, e, cue, attachment, mbox_path))
                                End If

                            Case "ZIP"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                returnMe.AddRange(process_zip_archive2(outs, tologpath, worker, e, cue, attachment, mbox_path))

                            Case "XLSX"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, narrowed)
                                If tmpPath <> [String].Empty Then
                                    returnMe.AddRange(process_xlsx(tmpPath, tologpath, worker, e, cue, attachment, mbox_path))
                                End If

                            Case "RTF"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    returnMe.AddRange(process_rtf_file(tmpPath, tologpath, worker, e, cue, attachment, mbox_path))
                                End If

                            Case "PDF"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    returnMe.AddRange(process_pdf_file3(tmpPath, tologpath, worker, e, cue, attachment, mbox_path))
                                End If

                            Case "TAR"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                ' Recurses for a tarball held inside this one, entirely in memory.
                                returnMe.AddRange(process_tar_archive2(outs, tologpath, worker, e, cue, attachment, mbox_path))

                            Case "TGZ", "GZ"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                returnMe.AddRange(process_gzip_native(outs, tologpath, worker, e, cue, attachment, mbox_path))

                            Case "BZ2", "BZ"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                returnMe.AddRange(process_bzip_archive(outs, tologpath, worker, e, cue, attachment, mbox_path))

                            Case "MBX"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    ' The mailbox handler is given only the cue, not the
                                    ' attachment flag or mbox path.
                                    returnMe.AddRange(process_mbox(tmpPath, tologpath, worker, e, cue))
                                End If

                            Case "MDB"
                                Debug.Print("about to dump_stream_tmp in TAR -> MDB")
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                Debug.Print("finished dump_stream_tmp in TAR -> MDB")
                                If tmpPath <> [String].Empty Then
                                    returnMe.AddRange(process_access(tmpPath, tologpath, worker, e, cue, attachment, mbox_path))
                                End If

                            Case "DOC"
                                Debug.Print("delegating tar -> DOC")
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    ' DOC files go through the general scan with False as the last
                                    ' argument, unlike the True that process_fastdbf passes when
                                    ' it falls back.
                                    returnMe.AddRange(scan(tmpPath, tologpath, worker, e, cue, attachment, mbox_path, False))
                                End If

                            Case "DBF"
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    returnMe.AddRange(process_fastdbf(tmpPath, tologpath, worker, e, cue, attachment, mbox_path))
                                End If

                            Case "XLS"
                                Debug.WriteLine("dumping stream to file")
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    ' OLE DB extended properties for the Jet/ACE provider: HDR=No
                                    ' treats the first row as data rather than column names, and
                                    ' IMEX=1 reads mixed-type columns as text.
                                    dbport_suffix = ";Extended Properties=""Excel 8.0;HDR=No;IMEX=1"""
                                    returnMe.AddRange(process_oledb(tmpPath, tologpath, worker, e, dbport_suffix, cue, attachment, mbox_path))
                                End If

                            Case "WK1"
                                Debug.WriteLine("dumping stream to file")
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    dbport_suffix = ";Extended Properties=""Lotus WK1;HDR=No;IMEX=1"""
                                    returnMe.AddRange(process_oledb(tmpPath, tologpath, worker, e, dbport_suffix, cue, attachment, mbox_path))
                                End If

                            Case "WK3"
                                Debug.WriteLine("dumping stream to file")
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    dbport_suffix = ";Extended Properties=""Lotus WK3;HDR=No;IMEX=1"""
                                    returnMe.AddRange(process_oledb(tmpPath, tologpath, worker, e, dbport_suffix, cue, attachment, mbox_path))
                                End If

                            Case "WK4"
                                Debug.WriteLine("dumping stream to file")
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)

                                tmpPath = dump_stream_tmp(outs, worker, "")
                                If tmpPath <> [String].Empty Then
                                    dbport_suffix = ";Extended Properties=""Lotus WK4;HDR=No;IMEX=1"""
                                    returnMe.AddRange(process_oledb(tmpPath, tologpath, worker, e, dbport_suffix, cue, attachment, mbox_path))
                                End If

                            Case Else
                                sDebugPrint("process_tar_archive2 -> file loop -> delegating -> case else, sending to scan_stream...")
                                Dim outs As New MemoryStream()
                                oFile.CopyEntryContents(outs)
                                outs.Seek(0, SeekOrigin.Begin)
                                ' Any other extension is scanned from the in-memory copy, without
                                ' a temporary file.
                                returnMe.AddRange(scan_stream(outs, tologpath, worker, e, cue, attachment, mbox_path))
                        End Select

                    End If ' end of skip extension logic

                    'always
                    If tmpPath <> String.Empty Then
                        sDebugPrint("process_tar_archive2 -> file loop -> wiping temporary file...")


                        ' Only the temp-file branches set tmpPath, so this runs only for them; the
                        ' file is overwritten with nulls and then deleted.
                        Dim wipeResultAPIAttempt = wipe(tmpPath, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)

                        If Not wipeResultAPIAttempt Then
                            sDebugPrint("process_tar_archive2 -> file loop -> wiping -> unable to wipe temporary file.")
                            ' A failed wipe is reported, but the loop still goes on to the next
                            ' entry.
                            LogHandler.notice_send(MessageType.notice, tologpath, "Wipe Failed, (process_tar_file): " + cue, False, worker)
                        End If
                    End If

                End If
                ' Cleared on every pass, directories included, so a later entry that stays in
                ' memory never re-wipes an earlier path.
                tmpPath = String.Empty
                oItem = oFile.GetNextEntry()
                'END PROCESSING INNER fILE/FOLDER ITEM

                'kinda a HACK to prevent unending 7z page in archive files for a broken tarball
                If searchPatternHolder.shouldWeDitchFile() Then
                    ' Checked after advancing to the next entry, and the loop still goes on to
                    ' close the reader below.
                    Exit While
                End If

            End While
            sDebugPrint("process_tar_archive2 -> exiting file loop...")

            sDebugPrint("process_tar_archive2 -> closing file...")
            oFile.Close()

        Catch ex As Exception
            sDebugPrint("process_tar_archive2 -> general exception: " & ex.ToString())

            ' Entries handled before the failure keep their results in returnMe, which is still
            ' returned.
            LogHandler.notice_send(MessageType.notice, tologpath, "unable to scan, (process_tar_2): " + cue, False, worker)
            Try
                ' If the TarInputStream constructor threw, oFile is still Nothing, and the
                ' resulting exception is caught by the inner handler.
                oFile.Close()

            Catch eClose As Exception
                sDebugPrint("process_tar_archive2 -> exception -> unable to close exception: " & eClose.ToString())

                LogHandler.notice_send(MessageType.notice, tologpath, "Close Failed, (process_tar -> unableToScan): " + cue, False, worker)
            End Try

        End Try


        Return returnMe
    End Function

    ''' <summary>
    ''' Reads and discards lines until the first empty line, which ends the header block of a part.
    ''' The caller's reader is left at the first body line. For example, with the lines
    ''' "Content-Type: x", "Content-Transfer-Encoding: base64", "" and then the data, three lines
    ''' are consumed.
    ''' </summary>
    Public Sub SkipAttach(ByRef oRead As System.IO.StreamReader, ByVal worker As System.ComponentModel.BackgroundWorker)
        'skip the metadata
        'these should be set dependant on transfer_encoding
        Dim lineHead As Int32 = 0

        Dim column_cell As String = ""
        ' Peek returns -1 at end of stream, so a part with no blank line is read to its end.
        While oRead.Peek <> -1 And lineHead < 1 And Not worker.CancellationPending
            column_cell = oRead.ReadLine

            If column_cell.StartsWith(vbLf) Or column_cell.StartsWith(vbCr) Or column_cell = String.Empty Then
                lineHead = lineHead + 1
            End If
            ' Leaves as soon as one blank line has been counted, without reading any further.
            If Not lineHead < 1 Then Exit Sub
        End While

    End Sub


End Module
