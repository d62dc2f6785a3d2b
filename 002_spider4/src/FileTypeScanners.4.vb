Imports System.IO
Imports ICSharpCode.SharpZipLib.Core

Partial Friend Module FileTypeScanners

    Public Function process_gzip_native(ByVal pPath As System.IO.Stream, ByVal tologpath As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList

        sDebugPrint("process_gzip_native -> started: " & tologpath)

        Dim t As Integer = 0
        Dim data(32768) As Byte 'was 10240. changed this to 32768.
        Dim temp As Long = 0
        Dim deleted_dir_flag As Boolean = False
        Dim ArrList_Master As New ArrayList

        Dim inStream As IO.Compression.GZipStream = Nothing


        Try

            sDebugPrint("process_gzip_native -> opening input stream (1)")

            inStream = New IO.Compression.GZipStream(pPath, IO.Compression.CompressionMode.Decompress)

            sDebugPrint("process_gzip_native -> input stream opened (2)")

            sDebugPrint("process_gzip_native -> checking for tar.bz2 (3)")

            If _
                tologpath.EndsWith("tar.gz", StringComparison.OrdinalIgnoreCase) _
                Or tologpath.EndsWith("tgz", StringComparison.OrdinalIgnoreCase) _
                Then

                sDebugPrint("process_gzip_native -> checking for tar.bz2 -> tar found, shunting to process_tar_archive2 (3.1)")

                ArrList_Master = process_tar_archive2(inStream, tologpath, worker, e, cue, attachment, mbox_path)

                'wind down the recursions, prepare to return something

                inStream.Close()

                Return ArrList_Master

            End If

            Dim extty As String = ""
            Dim targetfile As String = ""
            Dim targetZipFile As String = Path.GetFileNameWithoutExtension(tologpath)
            Dim extension As String = Path.GetExtension(targetZipFile).TrimStart(".").ToUpper

            sDebugPrint("process_gzip_native -> extracted zipped extension (4): " & extension)

            'if we planned to worker.ReportProgress(0, message) instead of logging, we'd stick it here in 
            'the attachment block
            If attachment Then
            End If

            'Update Cue
            'Cue for a zip is filename
            cue &= "<zfile>" & targetZipFile & "</zfile>"

            sDebugPrint("process_gzip_native -> delegating (5)")

            If SkipExts.Contains(extension) Then

            Else
                Select Case extension

                    Case "ZIP"
                        'recurse...
                        Dim strmTargetStream As New MemoryStream
                        'unzip the stream to a temp stream
                        StreamUtils.Copy(inStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        'ship to the zip processor. 
                        ArrList_Master.AddRange(process_zip_archive2(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))


                    'OOXML 2007 file formats are not handled the same as their older MS Office brothers. 
                    'Their container is a zip, and inidividual files are xml in a proprietary format.

                    ' PDF is ripped from the streamed file to a temp file, and its path is shipped off to the pdf processor for ripping

                    Case "XLSX"

                        targetfile = dump_stream_tmp(inStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'recurse...
                            ArrList_Master.AddRange(process_xlsx(targetfile, tologpath, worker, e, cue, attachment, mbox_path))
                        End If


                    Case "ODP", "ODS", "ODT", "DOCX"

                        targetfile = dump_stream_tmp(inStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'recurse...
                            '... tologpath = tmp_path like c:\temp\asdfasdfasdfasdfasd.pdf
                            ArrList_Master.AddRange(process_zipxml(targetfile, tologpath, worker, e, cue, attachment, tologpath))
                            'if we are using this to process the mbox file, we can handily set display path by setting mbox path to the path of the mbox
                        End If


                    Case "RTF"
                        'RTFs are decoded _certain_ OLE objects (filetypes Word, Excel, PDF)  inside the RTFs data stream if embedded.

                        targetfile = dump_stream_tmp(inStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'recurse...
                            ArrList_Master.AddRange(process_rtf_file(targetfile, tologpath, worker, e, cue, attachment, tologpath))
                            '... tologpath = tmp_path

                        End If

                    Case "PDF"
                        targetfile = dump_stream_tmp(inStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'ship the temp path...
                            ArrList_Master.AddRange(process_pdf_file3(targetfile, tologpath, worker, e, cue, attachment, tologpath))
                        End If

                    Case "TAR"
                        'recurse...
                        Dim strmTargetStream As New MemoryStream
                        'unzip the stream to a temp stream
                        StreamUtils.Copy(inStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        ArrList_Master.AddRange(process_tar_archive2(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))

                    Case "TGZ", "GZ"
                        'recurse...
                        Dim strmTargetStream As New MemoryStream
                        StreamUtils.Copy(inStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        ArrList_Master.AddRange(process_gzip_native(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))

                    Case "BZ2", "BZ"
                        'bz2 may contain another bz2 or a tar, or a tar which is also bz2'd
                        'recurse
                        Dim strmTargetStream As New MemoryStream
                        StreamUtils.Copy(inStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        ArrList_Master.AddRange(process_bzip_archive(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))

                    Case "MBX"
                        targetfile = dump_stream_tmp(inStream, worker, extension)

                        If targetfile <> String.Empty Then
                            ArrList_Master.AddRange(process_mbox(targetfile, tologpath, worker, e, cue))
                        End If

                    Case "MDB"
                        'scan_acess is a wrapper which lets us call scan on the temp file
                        '   at the same time as running process_access on mdb files
                        targetfile = dump_stream_tmp(inStream, worker, extension)

                        If targetfile <> String.Empty Then
                            '... tologpath = tmp_path
                            ArrList_Master.AddRange(process_access(targetfile, tologpath, worker, e, cue, True, tologpath))
                        End If

                    Case "DOC"
                        'scan is shunted through for its wantIt checks and then
                        'the call to scan_word, so its believed.
                        'also added a check for 8-byte no0-ole word docs 
                        'see file type list at top.
                        targetfile = dump_stream_tmp(inStream, worker, extension)
                        If targetfile <> String.Empty Then
                            '... tologpath = tmp_path
                            ArrList_Master.AddRange(scan(targetfile, tologpath, worker, e, cue, True, tologpath, False))
                        End If


                    Case "DBF"
                        targetfile = dump_stream_tmp(inStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'processing a dbf requires specialized process (fastdbf in our case)
                            ArrList_Master.AddRange(process_fastdbf(targetfile, tologpath, worker, e, cue, True, tologpath))
                        End If

                    Case "XLS"
                        targetfile = dump_stream_tmp(inStream, worker, extension)
                        If targetfile <> String.Empty Then
                            'extended properties have been changed from 4.0 to 8.0 
                            '4.0 will cause this driver precondition error "unrecognized database format" for excel 2007 files
                            extty = ";Extended Properties=""Excel 8.0;HDR=No;IMEX=1"""
                            ArrList_Master.AddRange(process_oledb(targetfile, tologpath, worker, e, extty, cue, True, tologpath))
                        End If

                    Case "WK1"
                        targetfile = dump_stream_tmp(inStream, worker, extension)
                        If targetfile <> String.Empty Then
                            extty = ";Extended Properties=""Lotus WK1;HDR=No;IMEX=1"""
                            ArrList_Master.AddRange(process_oledb(targetfile, tologpath, worker, e, extty, cue, True, tologpath))
                        End If

                    Case "WK3"
                        targetfile = dump_stream_tmp(inStream, worker, extension)
                        If targetfile <> String.Empty Then
                            extty = ";Extended Properties=""Lotus WK3;HDR=No;IMEX=1"""
                            ArrList_Master.AddRange(process_oledb(targetfile, tologpath, worker, e, extty, cue, True, tologpath))
                        End If

                    Case "WK4"
                        targetfile = dump_stream_tmp(inStream, worker, extension)
                        If targetfile <> String.Empty Then
                            extty = ";Extended Properties=""Lotus WK4;HDR=No;IMEX=1"""
                            ArrList_Master.AddRange(process_oledb(targetfile, tologpath, worker, e, extty, cue, True, tologpath))
                        End If

                    Case Else
                        sDebugPrint("process_gzip_native -> delegating -> case else. sending to scan_stream...")

                        Dim strmTargetStream As New MemoryStream
                        StreamUtils.Copy(inStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        ArrList_Master.AddRange(scan_stream(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))


                End Select

            End If

            If targetfile <> String.Empty Then
                Dim wipeDone As Boolean = wipe(targetfile, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)
                If wipeDone = False Then
                    sDebugPrint("process_gzip_native -> wiping temporary extracted file -> failed to wipe extracted file")
                    notice_send(MessageType.notice, tologpath, "Wipe Failed, (process_gzip.tempWipeFailed): " & cue, , worker)
                End If
            End If

            sDebugPrint("process_gzip_native -> closing stream")
            inStream.Close()


        Catch ex As Exception
            sDebugPrint("process_gzip_native -> exception: " & ex.ToString)
            notice_send(MessageType.notice, tologpath, "unable to scan, (process_gzip_native): " & cue, , worker)

            Try
                inStream.Close()
            Catch exb As Exception
                sDebugPrint("process_gzip_native -> exception -> unable to close stream exception: " & exb.ToString)
                notice_send(MessageType.notice, tologpath, "Close Failed, (process_Gzip_native -> unable to scan): " & cue, , worker)
                'still return as if we succeeded
            End Try

        End Try

        sDebugPrint("process_gzip_native -> ending")

        Return ArrList_Master

    End Function

    Public Function process_gzip_archive(ByVal pPath As System.IO.Stream, ByVal tologpath As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList

        sDebugPrint("process_gzip_archive -> started: " & tologpath)

        Dim t As Integer = 0
        Dim data(32768) As Byte 'was 10240. changed this to 32768.
        Dim temp As Long = 0
        Dim deleted_dir_flag As Boolean = False
        Dim ArrList_Master As New ArrayList

        Dim gzInStream As ICSharpCode.SharpZipLib.GZip.GZipInputStream = Nothing


        Try

            sDebugPrint("process_gzip_archive -> opening input stream (1)")

            gzInStream = New ICSharpCode.SharpZipLib.GZip.GZipInputStream(pPath)

            sDebugPrint("process_gzip_archive -> input stream opened (2)")

            sDebugPrint("process_gzip_archive -> checking for tar.bz2 (3)")

            If _
                tologpath.EndsWith("tar.gz", StringComparison.OrdinalIgnoreCase) _
                Or tologpath.EndsWith("tgz", StringComparison.OrdinalIgnoreCase) _
                Then

                sDebugPrint("process_gzip_archive -> checking for tar.bz2 -> tar found, shunting to process_tar_archive2 (3.1)")

                ArrList_Master = process_tar_archive2(gzInStream, tologpath, worker, e, cue, attachment, mbox_path)

                'wind down the recursions, prepare to return something

                gzInStream.Close()

                Return ArrList_Master

            End If

            Dim extty As String = ""
            Dim targetfile As String = ""
            Dim targetZipFile As String = Path.GetFileNameWithoutExtension(tologpath)
            Dim extension As String = Path.GetExtension(targetZipFile).TrimStart(".").ToUpper

            sDebugPrint("process_gzip_archive -> extracted zipped extension (4): " & extension)

            'if we planned to worker.ReportProgress(0, message) instead of logging, we'd stick it here in 
            'the attachment block
            If attachment Then
            End If

            'Update Cue
            'Cue for a zip is filename
            cue &= "<zfile>" & targetZipFile & "</zfile>"

            sDebugPrint("process_gzip_archive -> delegating (5)")

            If SkipExts.Contains(extension) Then

            Else
                Select Case extension

                    Case "ZIP"
                        'recurse...
                        Dim strmTargetStream As New MemoryStream
                        'unzip the stream to a temp stream
                        StreamUtils.Copy(gzInStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        'ship to the zip processor. 
                        ArrList_Master.AddRange(process_zip_archive2(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))


                    'OOXML 2007 file formats are not handled the same as their older MS Office brothers. 
                    'Their container is a zip, and inidividual files are xml in a proprietary format.

                    ' PDF is ripped from the streamed file to a temp file, and its path is shipped off to the pdf processor for ripping

                    Case "XLSX"

                        targetfile = dump_stream_tmp(gzInStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'recurse...
                            ArrList_Master.AddRange(process_xlsx(targetfile, tologpath, worker, e, cue, attachment, mbox_path))
                        End If


                    Case "ODP", "ODS", "ODT", "DOCX"

                        targetfile = dump_stream_tmp(gzInStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'recurse...
                            '... tologpath = tmp_path like c:\temp\asdfasdfasdfasdfasd.pdf
                            ArrList_Master.AddRange(process_zipxml(targetfile, tologpath, worker, e, cue, attachment, tologpath))
                            'if we are using this to process the mbox file, we can handily set display path by setting mbox path to the path of the mbox
                        End If


                    Case "RTF"
                        'RTFs are decoded _certain_ OLE objects (filetypes Word, Excel, PDF)  inside the RTFs data stream if embedded.

                        targetfile = dump_stream_tmp(gzInStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'recurse...
                            ArrList_Master.AddRange(process_rtf_file(targetfile, tologpath, worker, e, cue, attachment, tologpath))
                            '... tologpath = tmp_path

                        End If

                    Case "PDF"
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'ship the temp path...
                            ArrList_Master.AddRange(process_pdf_file3(targetfile, tologpath, worker, e, cue, attachment, tologpath))
                        End If

                    Case "TAR"
                        'recurse...
                        Dim strmTargetStream As New MemoryStream
                        'unzip the stream to a temp stream
                        StreamUtils.Copy(gzInStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        ArrList_Master.AddRange(process_tar_archive2(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))

                    Case "TGZ", "GZ"
                        'recurse...
                        Dim strmTargetStream As New MemoryStream
                        StreamUtils.Copy(gzInStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        ArrList_Master.AddRange(process_gzip_archive(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))

                    Case "BZ2", "BZ"
                        'bz2 may contain another bz2 or a tar, or a tar which is also bz2'd
                        'recurse
                        Dim strmTargetStream As New MemoryStream
                        StreamUtils.Copy(gzInStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        ArrList_Master.AddRange(process_bzip_archive(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))

                    Case "MBX"
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)

                        If targetfile <> String.Empty Then
                            ArrList_Master.AddRange(process_mbox(targetfile, tologpath, worker, e, cue))
                        End If

                    Case "MDB"
                        'scan_acess is a wrapper which lets us call scan on the temp file
                        '   at the same time as running process_access on mdb files
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)

                        If targetfile <> String.Empty Then
                            '... tologpath = tmp_path
                            ArrList_Master.AddRange(process_access(targetfile, tologpath, worker, e, cue, True, tologpath))
                        End If

                    Case "DOC"
                        'scan is shunted through for its wantIt checks and then
                        'the call to scan_word, so its believed.
                        'also added a check for 8-byte no0-ole word docs 
                        'see file type list at top.
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)
                        If targetfile <> String.Empty Then
                            '... tologpath = tmp_path
                            ArrList_Master.AddRange(scan(targetfile, tologpath, worker, e, cue, True, tologpath, False))
                        End If


                    Case "DBF"
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)

                        If targetfile <> String.Empty Then
                            'processing a dbf requires specialized process (fastdbf in our case)
                            ArrList_Master.AddRange(process_fastdbf(targetfile, tologpath, worker, e, cue, True, tologpath))
                        End If

                    Case "XLS"
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)
                        If targetfile <> String.Empty Then
                            'extended properties have been changed from 4.0 to 8.0 
                            '4.0 will cause this driver precondition error "unrecognized database format" for excel 2007 files
                            extty = ";Extended Properties=""Excel 8.0;HDR=No;IMEX=1"""
                            ArrList_Master.AddRange(process_oledb(targetfile, tologpath, worker, e, extty, cue, True, tologpath))
                        End If

                    Case "WK1"
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)
                        If targetfile <> String.Empty Then
                            extty = ";Extended Properties=""Lotus WK1;HDR=No;IMEX=1"""
                            ArrList_Master.AddRange(process_oledb(targetfile, tologpath, worker, e, extty, cue, True, tologpath))
                        End If

                    Case "WK3"
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)
                        If targetfile <> String.Empty Then
                            extty = ";Extended Properties=""Lotus WK3;HDR=No;IMEX=1"""
                            ArrList_Master.AddRange(process_oledb(targetfile, tologpath, worker, e, extty, cue, True, tologpath))
                        End If

                    Case "WK4"
                        targetfile = dump_stream_tmp(gzInStream, worker, extension)
                        If targetfile <> String.Empty Then
                            extty = ";Extended Properties=""Lotus WK4;HDR=No;IMEX=1"""
                            ArrList_Master.AddRange(process_oledb(targetfile, tologpath, worker, e, extty, cue, True, tologpath))
                        End If

                    Case Else
                        sDebugPrint("process_gzip_archive -> delegating -> case else. sending to scan_stream...")

                        Dim strmTargetStream As New MemoryStream
                        pPath.Seek(0, IO.SeekOrigin.Begin)
                        StreamUtils.Copy(gzInStream, strmTargetStream, data)
                        strmTargetStream.Seek(0, IO.SeekOrigin.Begin)
                        ArrList_Master.AddRange(scan_stream(strmTargetStream, tologpath, worker, e, cue, attachment, mbox_path))

                End Select

                Debug.Print("gzip -> out of ext select ")
            End If

            If targetfile <> String.Empty Then
                sDebugPrint("process_gzip_archive -> wiping temporary extracted file: " & targetfile)
                Dim wipeDone As Boolean = wipe(targetfile, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)
                If wipeDone = False Then
                    sDebugPrint("process_gzip_archive -> wiping temporary extracted file -> failed to wipe extracted file")
                    notice_send(MessageType.notice, tologpath, "Wipe Failed, (process_gzip_archive -> Temp Wipe Failed): " & cue, , worker)
                End If
            End If

            sDebugPrint("process_gzip_archive -> closing stream")
            gzInStream.Close()


        Catch ex As Exception
            sDebugPrint("process_gzip_archive -> exception: " & ex.ToString)
            notice_send(MessageType.notice, tologpath, "shunting to scan(func), (process_gZip): " & cue, , worker)

            Try
                gzInStream.Close()
            Catch exb As Exception
                sDebugPrint("process_gzip_archive -> exception -> unable to close stream exception: " & exb.ToString)
                notice_send(MessageType.notice, tologpath, "Close Failed, (process_gzip_archive -> unable to scan): " & cue, , worker)
                'still return as if we succeeded
            End Try

        End Try

        sDebugPrint("process_gzip_archive -> ending")

        Return ArrList_Master

    End Function 'process_gzip_archive

End Module
