#Region "Imports"

Imports spider4.Module2
Imports spider4.Module1
Imports spider4.Module3

Imports MSXML2
Imports Microsoft.Office.Interop

Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Core.StreamUtils
Imports ICSharpCode.SharpZipLib.BZip2
Imports ICSharpCode.SharpZipLib
Imports Ionic
Imports System.Data.OleDb

Imports System.Threading

#End Region

Partial Module FileTypeScanners

    '---------------------'
    ' Bzip/gzip scanners '
    '---------------------'

    Public Function process_bzip_archive(ByVal pPath As IO.Stream, ByVal tologpath As String, ByVal worker As ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, _
                                        Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList


        ' Decompresses a bzip2 stream and hands the inner content to the scanner that matches the
        ' inner file's extension, gathering hits in one list. Any exception is caught here and
        ' reported through notice_send, and the list is returned as it stands.
        sDebugPrint("process_bzip_archive -> started: " & tologpath)

        Dim chunkSize As Integer = 32768
        ' VB array bounds are inclusive, so this buffer holds chunkSize + 1 bytes;
        ' StreamUtils.Copy uses it as its working buffer in the in-memory branches.
        Dim theData(chunkSize) As Byte
        Dim totalread As Long = 0
        Dim filescan = False    'mark whether we . . . scanned the file, or failed to do so

        Dim DefaultMatches As New ArrayList()
        Dim fsX As BZip2InputStream

        '===============================

        Try

            sDebugPrint("process_bzip_archive -> opening input stream (1)")
            ' BZip2InputStream decompresses as it is read, so the payload is not decoded until a
            ' branch below consumes it; input that is not bzip2 data ends up in the Catch.
            fsX = New BZip2InputStream(pPath)
            sDebugPrint("process_bzip_archive -> input stream opened (2)")

            ' really, we're just testing to see if it's a tarbz -- if not, we have a bzip2
            sDebugPrint("process_bzip_archive -> checking for tar.bz2 (3)")
            ' The choice rests only on the name in tologpath, not on the content: "x.TAR.BZ2" in
            ' any case goes whole to the tar scanner, which reads the decompressed stream
            ' directly.
            If tologpath.EndsWith("tar.bz2", StringComparison.OrdinalIgnoreCase) Then
                sDebugPrint("process_bzip_archive -> checking for tar.bz2 -> tar found, shunting to process_tar_archive2 (3.1)")
                'scan as tar

                DefaultMatches = process_tar_archive2(fsX, tologpath, worker, e, cue, attachment, mbox_path)

                fsX.Close()
                ' This early return skips the wipe block below, which is not needed here because
                ' no scratch file exists on this path.
                Return DefaultMatches   ' we're done... skip back to caller

                'end tar
            End If

            '===============================

            ' ok, if we're here, we've got a bzip2 semi-expanded in a stream. first thing is figure out, if possible, what our file type is.
            Dim OLEDBExt As String = ""

            Dim scratchFile As String = ""
            ' tologpath always names the outer archive; GetFileNameWithoutExtension drops only the
            ' last extension, e.g. "C:\d\report.xlsx.bz2" gives "report.xlsx".
            Dim fName As String = IO.Path.GetFileNameWithoutExtension(tologpath)    ' trimming, because the path never changes, the name does
            ' The inner extension is taken without its dot and upper-cased: "report.xlsx" gives
            ' "XLSX", while a name with no second extension, such as "notes.bz2", gives an empty
            ' extension.
            Dim fExt As String = IO.Path.GetExtension(fName).TrimStart("."c).ToUpper()
            sDebugPrint("process_bzip_archive -> extracted zipped extension (4): " & fExt)

            If attachment Then
            End If

            ' we are the container, so the zipped file's name goes into the cue
            cue &= "<zfile>" & fName & "</zfile>"

            ' At this point cue ends with, e.g., "<zfile>report.xlsx</zfile>", and every scanner
            ' below receives that cue, so their matches carry the inner name.
            sDebugPrint("process_bzip_archive -> delegating (5)")

            ' An extension found in SkipExts is never decompressed, so the result stays empty and
            ' the stream is only closed.
            If SkipExts.Contains(fExt) Then
                'do nothing: we won't process the file
            Else
                ' There are two strategies. ZIP, TAR, GZ/TGZ, BZ2/BZ and unknown types are
                ' decompressed into a MemoryStream. Scanners that need a file path get a temp file
                ' from dump_stream_tmp, and an empty-string return from it skips that scanner.
                Select Case fExt.ToUpper()
                    Case "ZIP"
                        Dim ms As New IO.MemoryStream
                        StreamUtils.Copy(fsX, ms, theData)
                        ' Copy leaves the MemoryStream positioned at its end, so without rewinding
                        ' the next scanner would read zero bytes.
                        ms.Seek(0, IO.SeekOrigin.Begin)

                        DefaultMatches.AddRange(process_zip_archive2(ms, tologpath, worker, e, cue, attachment, mbox_path))
                    Case "XLSX"
                        ' The extension is passed as keepExt so the temp file is named with the
                        ' inner type's extension.
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            DefaultMatches.AddRange(process_xlsx(scratchFile, tologpath, worker, e, cue, attachment, mbox_path))
                        End If
                    Case "ODP", "ODS", "ODT", "DOCX" 'zipped XML files
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            DefaultMatches.AddRange(process_zipxml(scratchFile, tologpath, worker, e, cue, attachment, tologpath))
                        End If
                    Case "RTF"
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            DefaultMatches.AddRange(process_rtf_file(scratchFile, tologpath, worker, e, cue, attachment, tologpath))
                        End If
                    Case "PDF"
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            DefaultMatches.AddRange(process_pdf_file3(scratchFile, tologpath, worker, e, cue, attachment, tologpath))
                        End If

                    Case "TAR"
                        Dim ms As New IO.MemoryStream
                        StreamUtils.Copy(fsX, ms, theData)
                        ms.Seek(0, IO.SeekOrigin.Begin)
                        DefaultMatches.AddRange(process_tar_archive2(ms, tologpath, worker, e, cue, attachment, mbox_path))
                    Case "TGZ", "GZ"
                        Dim ms As New IO.MemoryStream
                        StreamUtils.Copy(fsX, ms, theData)
                        ms.Seek(0, IO.SeekOrigin.Begin)
                        DefaultMatches.AddRange(process_gzip_native(ms, tologpath, worker, e, cue, attachment, mbox_path))
                    Case "BZ2", "BZ"
                        Dim ms As New IO.MemoryStream
                        StreamUtils.Copy(fsX, ms, theData)
                        ms.Seek(0, IO.SeekOrigin.Begin)
                        ' Nested bzip2 recurses with the same tologpath and the cue that already
                        ' holds this level's zfile tag.
                        DefaultMatches.AddRange(process_bzip_archive(ms, tologpath, worker, e, cue, attachment, mbox_path))
                    Case "MBX"
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            DefaultMatches.AddRange(process_mbox(scratchFile, tologpath, worker, e, cue))
                        End If
                    Case "MDB"
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            ' MDB, DOC, DBF and the OLE DB branches pass True for attachment and
                            ' tologpath in the last slot, not the caller's attachment and
                            ' mbox_path.
                            DefaultMatches.AddRange(process_access(scratchFile, tologpath, worker, e, cue, True, tologpath))
                        End If
                    Case "DOC" 'OLEDB no longer needed
                        Debug.Print("delegating zip -> DOC")
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            ' DOC data is not parsed here; it is sent back through the general
                            ' scan entry point as a temp file.
                            DefaultMatches.AddRange(scan(scratchFile, tologpath, worker, e, cue, True, tologpath, False))
                        End If
                    Case "DBF"
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            DefaultMatches.AddRange(process_fastdbf(scratchFile, tologpath, worker, e, cue, True, tologpath))
                        End If

                    Case "XLS"
                        Debug.WriteLine("dumping stream to file")
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)

                        If scratchFile <> String.Empty Then
                            ' These are OLE DB extended properties: HDR=No reads the first row as
                            ' data rather than as headers, and IMEX=1 reads mixed-type columns as
                            ' text.
                            OLEDBExt = ";Extended Properties=""Excel 8.0;HDR=No;IMEX=1"""
                            DefaultMatches.AddRange(process_oledb(scratchFile, tologpath, worker, e, OLEDBExt, cue, True, tologpath))
                        End If
                    Case "WK1"
                        Debug.WriteLine("dumping stream to file")
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            OLEDBExt = ";Extended Properties=""Lotus WK1;HDR=No;IMEX=1"""
                            DefaultMatches.AddRange(process_oledb(scratchFile, tologpath, worker, e, OLEDBExt, cue, True, tologpath))
                        End If
                    Case "WK3"
                        Debug.WriteLine("dumping stream to file")
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            OLEDBExt = ";Extended Properties=""Lotus WK3;HDR=No;IMEX=1"""
                            DefaultMatches.AddRange(process_oledb(scratchFile, tologpath, worker, e, OLEDBExt, cue, True, tologpath))
                        End If
                    Case "WK4"
                        Debug.WriteLine("dumping stream to file")
                        scratchFile = dump_stream_tmp(fsX, worker, fExt)
                        If scratchFile <> String.Empty Then
                            OLEDBExt = ";Extended Properties=""Lotus WK4;HDR=No;IMEX=1"""
                            DefaultMatches.AddRange(process_oledb(scratchFile, tologpath, worker, e, OLEDBExt, cue, True, tologpath))
                        End If

                    Case Else
                        sDebugPrint("process_bzip_archive -> delegating -> case else. sending to scan_stream...")

                        ' Types with no dedicated scanner are scanned as raw bytes from memory.
                        Dim ms As New IO.MemoryStream
                        StreamUtils.Copy(fsX, ms, theData)
                        ms.Seek(0, IO.SeekOrigin.Begin)
                        DefaultMatches.AddRange(scan_stream(ms, tologpath, worker, e, cue, attachment, mbox_path))
                End Select
            End If

            ' time to wipe. this is the generic wipe at the bottom of the code... because we have multiple possible out points above in the select...
            If scratchFile <> String.Empty Then
                ' At most one branch sets scratchFile, so this single block covers every
                ' file-based case; the file is overwritten with nulls and then deleted.
                sDebugPrint("process_bzip_archive -> wiping temporary extracted file: " & scratchFile)
                Dim wiped As Boolean = wipe(scratchFile, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)
                If Not wiped Then
                    sDebugPrint("process_bzip_archive -> wiping temporary extracted file -> failed to wipe extracted file")
                    ' A failed wipe is only reported, and the matches are still returned.
                    notice_send(MessageType.notice, tologpath, "Wipe Failed, (process_bzip.tempWipeFailed): " & cue, False, worker)
                End If
            End If

            '================================

            sDebugPrint("process_bzip_archive -> closing stream")
            fsX.Close()

        Catch ex As Exception
            sDebugPrint("process_bzip_archive -> exception: " & ex.ToString)
            notice_send(MessageType.notice, tologpath, "unable to scan, (process_bzip -> genexception): " & cue, False, worker)
            Try
                ' If the constructor threw, fsX is still Nothing and Close raises, which this
                ' inner Catch absorbs.
                fsX.Close()
            Catch ex2 As Exception
                sDebugPrint("process_bzip_archive -> exception -> unable to close stream exception: " & ex2.ToString)
            End Try
        End Try
        sDebugPrint("process_bzip_archive -> ending")
        Return DefaultMatches
    End Function

    ''' <summary>
    ''' Copies a stream into a new temp file and returns its path, or String.Empty if anything
    ''' throws. The caller owns the file and must wipe it, as process_bzip_archive does.
    ''' </summary>
    Public Function dump_stream_tmp(ByVal ppath As IO.Stream, ByVal worker As System.ComponentModel.BackgroundWorker, Optional ByVal keepExt As String = "") As String
        sDebugPrint("   dump_stremp_tmp -> starting...")

        Dim bytesRead As Integer

        Const chunkSize As Integer = 32768
        Dim theData(chunkSize) As Byte

        Dim tempFile As String = String.Empty
        Dim fsO As IO.FileStream = Nothing

        Try
            ' GetTempFileName creates a zero-byte .tmp file, which reserves the name before it is
            ' renamed or written.
            tempFile = IO.Path.GetTempFileName()

            If keepExt <> "" Then
                sDebugPrint("   dump_stremp_tmp -> keepExt")
                ' For example, "C:\Temp\tmp4A.tmp" with keepExt "PDF" becomes
                ' "C:\Temp\tmp4A_tmp.PDF", and Move renames the reserved file to that name.
                Dim tempFileNewExt As String = tempFile.Replace(".tmp", "_tmp") & "." & keepExt
                IO.File.Move(tempFile, tempFileNewExt)
                tempFile = tempFileNewExt
            End If

            sDebugPrint("   dump_stremp_tmp -> dumping file...")
            ' FileMode.Create opens the reserved empty file and truncates it.
            fsO = New IO.FileStream(tempFile, IO.FileMode.Create, IO.FileAccess.Write)

            bytesRead = ppath.Read(theData, 0, chunkSize)
            Do While bytesRead <> 0

                ' Each chunk waits on threadPause with no timeout, so pausing the scan stops the
                ' copy between chunks.
                threadPause.WaitOne(Timeout.Infinite)
                ' Cancellation ends the loop without an exception, so the file is closed and the
                ' path of the bytes written so far is still returned.
                If worker.CancellationPending Then
                    Exit Do
                End If

                ' Only bytesRead bytes are written, because the final read usually fills just part
                ' of the buffer.
                fsO.Write(theData, 0, bytesRead)
                bytesRead = ppath.Read(theData, 0, chunkSize)
            Loop

            fsO.Flush()
            fsO.Close()

        Catch ex As Exception
            sDebugPrint("   dump_stremp_tmp -> general exception: " & ex.ToString)
            Try
                If fsO IsNot Nothing Then
                    fsO.Close()
                End If
                ' On failure the partial file is deleted, so the caller never receives a path to
                ' it.
                If (tempFile <> String.Empty) And IO.File.Exists(tempFile) Then
                    wipe(tempFile, WipeTarget.File, WipeMethod.Delete, WipeWhenDone.Delete, True)
                End If
            Catch ex2 As Exception
                sDebugPrint("   dump_stremp_tmp -> general exception -> unable to close file exception: " & ex2.ToString)
            End Try

            ' The empty return is the failure signal that every caller checks before scanning.
            Return String.Empty

        End Try

        Return tempFile
    End Function

    ''' <summary>
    ''' Reads the stream block by block, decodes each block as ASCII and passes it to is_match,
    ''' which appends hits to DefaultMatches. The loop stops at the Length read up front, on
    ''' cancellation, on a zero-byte read, or when shouldWeDitchFile says so.
    ''' </summary>
    Public Function scan_stream(ByVal ppath As IO.Stream, ByVal tologpath As String, ByVal worker As ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, Optional ByVal cue As String = "", _
                                                        Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList

        sDebugPrint("scan_stream -> starting: " & tologpath)

        Dim total_read As Long = 0
        ' A bound of 65535 gives 65536 bytes, while READ_SIZE requests 65535, so the last slot is
        ' never filled. A 150000-byte stream reads 65535, 65535 and 18930 bytes, and the loop then
        ' ends with total_read equal to fileSize.
        Dim theData(65535) As Byte
        Dim fileSize As Long = 0
        Dim maxRead As Long = Int64.MaxValue
        '------------------------
        Dim READ_SIZE As Integer = 65535
        Dim DefaultMatches As New ArrayList()

        '===============================

        Try
            sDebugPrint("scan_stream -> grabbing length...")
            ' Length requires a stream that supports it, such as the MemoryStreams built in
            ' process_bzip_archive; otherwise the call throws into the Catch below.
            fileSize = ppath.Length()
            sDebugPrint("scan_stream -> length: " & fileSize & " / depth: " & total_read & " / READ_SIZE: " & READ_SIZE)

            sDebugPrint("scan_stream -> entering read loop...")
            While (total_read < fileSize And Not worker.CancellationPending)

                Dim bytesRead As Integer = ppath.Read(theData, 0, READ_SIZE)

                total_read += bytesRead
                sDebugPrint("scan_stream -> depth: " & total_read & " / read_offset: " & bytesRead)

                If attachment Then
                End If

                ' let's bypass the loop if we're just wasting time . . . not sure which is faster, honestly
                If is_match(System.Text.Encoding.ASCII.GetString(theData, 0, bytesRead), tologpath, DefaultMatches, cue, Nothing, Nothing) Then
                    ' Only after a match does shouldWeDitchFile get a chance to end the scan
                    ' early. ASCII decoding turns bytes above 127 into '?' before matching.
                    If searchPatternHolder.shouldWeDitchFile() Then
                        Exit While
                    End If
                End If

                ' A stream that yields fewer bytes than its Length returns 0 here, and without
                ' this exit the loop would spin forever.
                If bytesRead = 0 Then
                    Exit While
                End If
            End While       ' this ends our cycle

            '================================

        Catch ex As Exception
            sDebugPrint("scan_stream -> general exception: " & ex.ToString)
            notice_send(MessageType.notice, tologpath, "unable to scan, (scan_stream -> stream exception): " & cue, False, worker)
        End Try

        ' After an exception, the list still holds any matches found before it.
        Return DefaultMatches
    End Function

End Module
