Imports System.IO
Imports System.ComponentModel
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Data.OleDb
Imports Microsoft.Win32

Partial Module FileTypeScanners

    ''' <summary>
    ''' Scans a zip stream one entry at a time and returns the match results it collects. Nested
    ''' archives recurse, formats whose parsers need a path are written to a temporary file, and
    ''' everything else is scanned from memory. Each file entry's cue is the caller's cue plus a
    ''' &lt;zfile&gt;name&lt;/zfile&gt; tag, so a hit inside a zip inside a zip names both levels.
    ''' Exceptions are logged through LogHandler, and whatever was gathered before the failure is
    ''' still returned.
    ''' </summary>
    Public Function process_zip_archive2(ByVal pPath As Stream, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList
        Dim zfile As ZipFile = Nothing
        sDebugPrint("process_zip_archive2 -> starting: " & tologpath)

        ' VB array bounds are upper indexes, so 2 ^ 15 allocates 32769 bytes. This one buffer is
        ' reused by every StreamUtils.Copy at this archive level, and each recursive call
        ' allocates its own.
        Dim fBuff As Byte() = New Byte((2 ^ 15)) {}
        ' A non-empty dumppath after the Select is what triggers the wipe below. It is reset to
        ' empty at the end of every iteration, so a temp file from one entry is never wiped again
        ' while handling the next.
        Dim dumppath As String = ""
        Dim ext As String
        Dim n As Long = 0
        Dim results As New ArrayList
        Dim oleDbProvider As String = ""

        Dim zCount As Long
        ' cueBase keeps the caller's cue so each entry's cue is rebuilt from it rather than
        ' chained. Example: a cue of "<a>" with entries x.txt then y.txt gives
        ' "<a><zfile>x.txt</zfile>" and then "<a><zfile>y.txt</zfile>".
        Dim cueBase As String = cue

        Try
            sDebugPrint("process_zip_archive2 -> opening file...")
            zfile = New ZipFile(pPath)
            ' The loop walks entries by index, and zCount is its upper bound. Indexes run from 0
            ' to zCount - 1.
            zCount = zfile.Count
            'if it is password protected, how would we know when trying to open the stream?
            Dim zentry As ZipEntry = zfile.EntryByIndex(n)

            sDebugPrint("process_zip_archive2 -> entering zfile loop...")
            ' A pending cancellation on the background worker is checked before each entry and
            ' stops the walk.
            Do Until zentry Is Nothing Or worker.CancellationPending

                sDebugPrint("process_zip_archive2 -> zfile loop -> checking zip comment...")

                ' Non-empty entry comments are matched even for directories and encrypted entries,
                ' because this check sits outside the IsFile/IsCrypted test.
                If (zentry.Comment <> String.Empty) Then
                    Dim r As New ArrayList
                    If (is_match(zentry.Comment, tologpath, r, cue, Nothing, Nothing)) Then
                        results.AddRange(r)
                    End If
                End If

                sDebugPrint("process_zip_archive2 -> zfile loop -> checking zip encryption...")

                ' Only unencrypted file entries are opened. Directories and encrypted entries
                ' contribute at most their comment matches.
                If zentry.IsFile And zentry.IsCrypted = False Then

                    ' The extension loses its dot and is upper-cased, so "Report.Docx" becomes
                    ' "DOCX". A name with no extension gives an empty ext, which falls through to
                    ' Case Else unless SkipExts contains it.
                    ext = Path.GetExtension(zentry.Name).TrimStart(".").ToUpper

                    cue = cueBase & "<zfile>" & zentry.Name & "</zfile>"

                    sDebugPrint("process_zip_archive2 -> zfile loop -> delegating... (" & ext & ")")

                    ' Entries whose extension is in SkipExts are never read.
                    If Not (SkipExts.Contains(ext)) Then
                        Select Case ext
                            ' A nested zip is copied fully into memory, rewound to position 0 and
                            ' fed back into this function. Recursion depth follows archive
                            ' nesting, and the inner results merge into this level's list.
                            Case "ZIP"
                                Dim memstream As New MemoryStream
                                StreamUtils.Copy(zfile.GetInputStream(zentry), memstream, fBuff)
                                memstream.Seek(0, SeekOrigin.Begin)
                                results.AddRange(process_zip_archive2(memstream, tologpath, worker, e, cue, attachment, mbox_path))
                            Case "XLSX"
                                ' Parsers that take a file path get the entry dumped to a
                                ' temporary file first. An empty dumppath means no file was
                                ' produced, so the entry is skipped.
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)
                                If dumppath <> String.Empty Then
                                    results.AddRange(process_xlsx(dumppath, tologpath, worker, e, cue, attachment, mbox_path))
                                End If

                            Case "ODP", "ODS", "ODT", "DOCX"
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)
                                If dumppath <> String.Empty Then
                                    results.AddRange(process_zipxml(dumppath, tologpath, worker, e, cue, attachment, tologpath))
                                End If

                            Case "RTF"
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)
                                If dumppath <> String.Empty Then
                                    results.AddRange(process_rtf_file(dumppath, tologpath, worker, e, cue, attachment, tologpath))
                                End If
                            Case "PDF"
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)
                                If dumppath <> String.Empty Then
                                    results.AddRange(process_pdf_file3(dumppath, tologpath, worker, e, cue, attachment, tologpath))
                                End If

                            ' TAR, gzip and bzip2 entries are buffered in memory and passed as
                            ' streams to the matching archive scanner. The seek back to 0 is
                            ' needed because the copy leaves the position at the end.
                            Case "TAR"
                                Dim memstream As New MemoryStream
                                StreamUtils.Copy(zfile.GetInputStream(zentry), memstream, fBuff)
                                memstream.Seek(0, SeekOrigin.Begin)
                                results.AddRange(process_tar_archive2(memstream, tologpath, worker, e, cue, attachment, mbox_path))

                            Case "TGZ", "GZ"
                                Dim memstream As New MemoryStream
                                StreamUtils.Copy(zfile.GetInputStream(zentry), memstream, fBuff)
                                memstream.Seek(0, SeekOrigin.Begin)
                                results.AddRange(process_gzip_native(memstream, tologpath, worker, e, cue, attachment, mbox_path))
                            Case "BZ2", "BZ"
                                Dim memstream As New MemoryStream
                                StreamUtils.Copy(zfile.GetInputStream(zentry), memstream, fBuff)
                                memstream.Seek(0, SeekOrigin.Begin)
                                results.AddRange(process_bzip_archive(memstream, tologpath, worker, e, cue, attachment, mbox_path))
                            Case "MBX"
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)
                                If dumppath <> String.Empty Then
                                    results.AddRange(process_mbox(dumppath, tologpath, worker, e, cue))
                                End If

                            Case "MDB"
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)
                                If dumppath <> String.Empty Then
                                    ' Access, DOC, DBF and spreadsheet branches pass True for
                                    ' attachment, while the ZIP, TAR, gzip, bzip2 and Case Else
                                    ' branches pass the caller's value through.
                                    results.AddRange(process_access(dumppath, tologpath, worker, e, cue, True, tologpath))
                                End If

                            Case "DOC"
                                Debug.Print("delegating zip -> DOC")
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)

                                If dumppath <> String.Empty Then
                                    ' DOC entries go through the general scan routine on the
                                    ' temporary file instead of a dedicated parser.
                                    results.AddRange(scan(dumppath, tologpath, worker, e, cue, True, tologpath, False))
                                End If

                            Case "DBF"
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)

                                If dumppath <> String.Empty Then
                                    results.AddRange(process_fastdbf(dumppath, tologpath, worker, e, cue, True, tologpath))
                                End If

                            Case "XLS"
                                Debug.WriteLine("dumping stream to file")
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)

                                If dumppath <> String.Empty Then
                                    ' The four spreadsheet branches differ only in the Extended
                                    ' Properties fragment handed to process_oledb. HDR=No treats
                                    ' the first row as data rather than column names, and IMEX=1
                                    ' reads mixed-type columns as text.
                                    oleDbProvider = ";Extended Properties=""Excel 8.0;HDR=No;IMEX=1"""
                                    results.AddRange(process_oledb(dumppath, tologpath, worker, e, oleDbProvider, cue, True, tologpath))
                                End If
                            Case "WK1"
                                Debug.WriteLine("dumping stream to file")
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)

                                If dumppath <> String.Empty Then
                                    oleDbProvider = ";Extended Properties=""Lotus WK1;HDR=No;IMEX=1"""
                                    results.AddRange(process_oledb(dumppath, tologpath, worker, e, oleDbProvider, cue, True, tologpath))
                                End If
                            Case "WK3"
                                Debug.WriteLine("dumping stream to file")
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)

                                If dumppath <> String.Empty Then
                                    oleDbProvider = ";Extended Properties=""Lotus WK3;HDR=No;IMEX=1"""
                                    results.AddRange(process_oledb(dumppath, tologpath, worker, e, oleDbProvider, cue, True, tologpath))
                                End If
                            Case "WK4"
                                Debug.WriteLine("dumping stream to file")
                                dumppath = dump_stream_tmp(zfile.GetInputStream(zentry), worker, ext)

                                If dumppath <> String.Empty Then
                                    oleDbProvider = ";Extended Properties=""Lotus WK4;HDR=No;IMEX=1"""
                                    results.AddRange(process_oledb(dumppath, tologpath, worker, e, oleDbProvider, cue, True, tologpath))
                                End If

                            ' Any other extension is copied into memory and scanned as a plain
                            ' stream with the caller's attachment flag and mbox_path.
                            Case Else
                                sDebugPrint("process_zip_archive2 -> zfile loop -> delegating -> else scan_stream ")
                                Dim memstream As New MemoryStream
                                StreamUtils.Copy(zfile.GetInputStream(zentry), memstream, fBuff)
                                memstream.Seek(0, SeekOrigin.Begin)

                                results.AddRange(scan_stream(memstream, tologpath, worker, e, cue, attachment, mbox_path))
                        End Select
                    End If

                    ' Only branches that dumped a temporary file leave dumppath set, so in-memory
                    ' branches skip this step. The file is overwritten with nulls and deleted. A
                    ' failed wipe is reported as a notice carrying the entry's cue but does not
                    ' stop the loop.
                    If dumppath <> String.Empty Then
                        sDebugPrint("process_zip_archive2 -> zfile loop -> wiping temporary files...")
                        Dim tkp2 As Boolean = wipe(dumppath, WipeTarget.File, WipeMethod.Overwrite_with_nulls, WipeWhenDone.Delete, True)

                        If (tkp2 = False) Then
                            sDebugPrint("process_zip_archive2 -> zfile loop -> wiping -> unable to wipe temporary file.")
                            Call LogHandler.notice_send(MessageType.notice, tologpath, "Wipe Failed, (process_zip -> temp wipe failed): " & cue, False, worker)
                        End If
                    End If

                End If
                ' n is advanced and checked against zCount before the next EntryByIndex call,
                ' which keeps the index within 0..zCount-1. With 3 entries, n becomes 3 after the
                ' third and the loop exits without a fourth lookup.
                n = n + 1
                dumppath = String.Empty

                If (n >= zCount) Then
                    Exit Do
                End If
                zentry = zfile.EntryByIndex(n)

                ' The search-pattern state can end the archive early through shouldWeDitchFile. It
                ' is read only after an entry has been fully handled, so the current entry's
                ' results are kept.
                If (searchPatternHolder.shouldWeDitchFile) = True Then
                    Exit Do
                End If

            Loop

            ' The archive is closed here on the normal path, and the Catch closes it separately.
            zfile.Close()

        Catch ex As Exception

            ' Any exception, whether from opening, reading an entry or a delegated parser, ends
            ' the scan of this whole archive level. The results gathered so far are still returned
            ' to the caller.
            sDebugPrint("process_zip_archive2 -> general exception: " & ex.ToString)

            Call LogHandler.notice_send(MessageType.notice, tologpath, "unable to scan, (process_zip -> exception): " & cue, False, worker)

            ' If the ZipFile constructor itself threw, zfile is still Nothing, and this Close
            ' raises an exception that the inner Catch logs as a close failure.
            Try
                zfile.Close()
            Catch ex2 As Exception

                sDebugPrint("process_zip_archive2 -> exception -> unable to close exception: " & ex2.ToString)

                Call LogHandler.notice_send(MessageType.notice, tologpath, "Close Failed, (process_zip.unableToScan.failedToClose): " & cue, False, worker)
                Return results
            End Try

            Return results
        End Try

        Return results

    End Function

    ''' <summary>
    ''' Picks an OLE DB provider name from the root enumerator's SOURCES_NAME values. Any name
    ''' containing Microsoft.ACE.OLEDB is preferred over one containing Microsoft.Jet.OLEDB, and an
    ''' empty string is returned when neither appears. Within each family the names are sorted as
    ''' strings and the last is taken, so "Microsoft.ACE.OLEDB.16.0" beats
    ''' "Microsoft.ACE.OLEDB.12.0".
    ''' </summary>
    Function getOLEDbProvider() As String
        Dim myOleDbEnumerator As New OleDbEnumerator()
        Dim readerOle As OleDbDataReader = OleDbEnumerator.GetRootEnumerator()

        Dim ACE As List(Of String) = New List(Of String)
        Dim JET As List(Of String) = New List(Of String)

        While readerOle.Read()

            ' SOURCES_NAME is located by column name on every row rather than by a fixed position.
            For fields = 0 To readerOle.FieldCount - 1

                If readerOle.GetName(fields) = "SOURCES_NAME" Then

                    'find ACE
                    If readerOle.GetValue(fields).ToString.Contains("Microsoft.ACE.OLEDB") Then
                        ACE.Add(readerOle.GetValue(fields))
                    End If

                    'find JET
                    If readerOle.GetValue(fields).ToString.Contains("Microsoft.Jet.OLEDB") Then
                        JET.Add(readerOle.GetValue(fields))
                    End If

                End If

            Next

        End While

        readerOle.Close()

        ' The default string sort makes "latest" mean last in string order, not highest numeric
        ' version.
        ACE.Sort()
        JET.Sort()

        If ACE.Any Then
            'ACE exists, return latest.
            Return ACE.Last
        Else
            If JET.Any Then
                'return latest JET
                Return JET.Last
            Else
                'NO OLEDB!
                Return ""
            End If
        End If

    End Function

    ''' <summary>
    ''' Fills the shared foundOLEDbProvider only while it is empty, so once a name is found later
    ''' calls return at once. If the lookup found nothing or threw, the field stays empty and the
    ''' next call enumerates again.
    ''' </summary>
    Sub loadOLEDbProvider()
        'checks if variable foundOLEDbProvider is EMPTY. if so, searches for it 

        If String.IsNullOrEmpty(foundOLEDbProvider) Then
            ' Without an OLE DB enumerator (no Windows OLE DB) no provider is found.
            Try
                ' Enumeration failures are logged and swallowed, leaving foundOLEDbProvider
                ' unchanged.
                foundOLEDbProvider = getOLEDbProvider()
            Catch ex As Exception
                sDebugPrint("loadOLEDbProvider -> no OLE DB provider list: " & ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Chooses a provider by probing DLL files and registry keys instead of enumerating. ACE is
    ''' chosen if its DLL is under Common Files\Microsoft Shared and its 12.0 ProgID is registered;
    ''' otherwise Jet is tried from System32, then from SysWOW64, depending on process bitness.
    ''' Returns "" when nothing fits and "[USE HELPER]" when a 64-bit process finds only the
    ''' SysWOW64 Jet. pPath is used only for its extension.
    ''' </summary>
    Public Function OldgetOLEDBProvider(ByVal pPath As String) As String
        'returns the OLEDB provider to be used for parsing PATH string

        sDebugPrint("       getOLEDBProvider -> starting...")

        Dim DesiredProvider As String
        Dim theExt As String

        Dim commonStr As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonProgramFiles) + "\Microsoft Shared"
        ' JET32Path is built in this folder, and JET64Path is the same string with the \system32\
        ' segment replaced by \SysWOW64\ through Replace.
        Dim system32 As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.System)

        'by default, JET on 64-bit OS resides in system32. (not 64-bit).
        Dim JET32Path As String = system32 & "\msjetoledb40.dll"

        'IF we are not a 64-bit process, JET on 64-bit OS resides in \SysWOW64\. (not 64-bit)
        Dim JET64Path As String = Replace(JET32Path, "\system32\", "\SysWOW64\")

        theExt = Path.GetExtension(pPath)

        sDebugPrint("       getOLEDBProvider -> intPtr.Size: " & IntPtr.Size)
        sDebugPrint("       getOLEDBProvider -> ext: " & theExt)
        sDebugPrint("       ---------------------")

        sDebugPrint("       getOLEDBProvider -> ACE Path: " & commonStr)
        sDebugPrint("       getOLEDBProvider -> JET Path: " & JET32Path)
        sDebugPrint("       getOLEDBProvider -> JET/SysWOW64 Path: " & JET64Path)
        sDebugPrint("       ---------------------")

        Try

            ' Every subfolder of Microsoft Shared is searched, and any ACEOLEDB.DLL found counts,
            ' after which the registry must still hold the 12.0 ProgID. If the Microsoft Shared
            ' folder is missing, GetFiles throws and the Catch returns "" without trying Jet.
            If System.IO.Directory.GetFiles(commonStr, "ACEOLEDB.DLL", System.IO.SearchOption.AllDirectories).Length > 0 Then
                ' File does exist.
                sDebugPrint("       getOLEDBProvider -> ACE DLL Exists: " & System.IO.Directory.GetFiles(commonStr, "ACEOLEDB.DLL", System.IO.SearchOption.AllDirectories)(0))

                'check if OLEDb provider is properly registered by looking at the Windows registry.
                If Not Registry.ClassesRoot.OpenSubKey("Microsoft.ACE.OLEDB.12.0") Is Nothing Then
                    sDebugPrint("       getOLEDBProvider -> ACE DLL Exists -> Registered.")
                    DesiredProvider = "Microsoft.ACE.OLEDB.12.0"
                    Return DesiredProvider
                Else
                    sDebugPrint("       getOLEDBProvider -> ACE DLL Exists -> Not registered.")
                End If

            End If

        Catch ex As Exception
            sDebugPrint("       getOLEDBProvider -> Exception in ACE check: " & ex.ToString)

            DesiredProvider = ""

            Return DesiredProvider

        End Try

        ' ACCDB paths get "" once ACE has been ruled out, because the Jet branches below are not
        ' attempted for that format.
        If theExt = ".accdb" Then
            sDebugPrint("       getOLEDBProvider -> JET providers not compatible with ACCDB-formatted files. Aborting.")
            Return ""
        End If

        Try
            ' System32 Jet is accepted whenever its key is registered, with no bitness check,
            ' unlike the SysWOW64 branch below.
            If System.IO.File.Exists(JET32Path) Then
                'JET is in System32. we are on an x64 OS, most likely.

                sDebugPrint("       getOLEDBProvider -> JET DLL Exists")

                'check if OLEDb provider is properly registered by looking at the Windows registry.
                If Not Registry.ClassesRoot.OpenSubKey("Microsoft.JET.OLEDB.4.0") Is Nothing Then
                    sDebugPrint("       getOLEDBProvider -> JET DLL Exists -> Registered.")
                    DesiredProvider = "Microsoft.Jet.OLEDB.4.0"
                    Return DesiredProvider
                Else
                    sDebugPrint("       getOLEDBProvider -> JET DLL Exists -> Not registered.")
                End If

            End If

        Catch ex As Exception
            sDebugPrint("       getOLEDBProvider -> Exception in JET check: " & ex.ToString)
            DesiredProvider = ""
            Return DesiredProvider
        End Try

        Try

            ' Both Jet branches test the same registry key. This branch is therefore reached when
            ' Jet is registered and the DLL sits in SysWOW64 but not in System32.
            If System.IO.File.Exists(JET64Path) Then

                sDebugPrint("       getOLEDBProvider -> JET/SysWOW64 DLL Exists")

                'check if OLEDb provider is properly registered by looking at the Windows registry.
                If Not Registry.ClassesRoot.OpenSubKey("Microsoft.JET.OLEDB.4.0") Is Nothing Then

                    'microsoft.jet.oledb.4.0 (32-bit) won't work on 64-bit thread.
                    If IntPtr.Size = 8 Then

                        ' IntPtr.Size is 8 in a 64-bit process and 4 in a 32-bit one. The 64-bit
                        ' case returns the "[USE HELPER]" marker, which is not a provider name.
                        sDebugPrint("       getOLEDBProvider -> JET/SysWOW64 DLL Exists -> WARNING: 64-bit thread + 32-bit JET won't work. Try the x86 version of AlmeNia or installing 64-bit Office instead.")
                        DesiredProvider = "[USE HELPER]" 'this is a msjetoledb40.dll on a 64-bit OS, our process is also 64-bit. not good.

                        Return DesiredProvider

                    ElseIf IntPtr.Size = 4 Then
                        'we are OK if we are a 32-bit process.

                        sDebugPrint("       getOLEDBProvider -> JET/SysWOW64 DLL Exists -> Registered.")

                        DesiredProvider = "Microsoft.Jet.OLEDB.4.0"

                        Return DesiredProvider

                    Else
                        ' Any other pointer size yields an empty provider.
                        sDebugPrint("       getOLEDBProvider -> JET/SysWOW64 DLL Exists -> WARNING: Unable to determine architecture of process. Returning NONE.")

                        DesiredProvider = ""
                        Return DesiredProvider

                    End If
                Else
                    sDebugPrint("       getOLEDBProvider -> JET/SysWOW64 DLL Exists -> Not registered.")
                End If
            End If
        Catch ex As Exception
            sDebugPrint("       getOLEDBProvider -> Exception in WOW check: " & ex.ToString)
            DesiredProvider = ""
            Return DesiredProvider
        End Try

        ' Reached when no DLL was found, or when DLLs were found but none of them was registered.
        sDebugPrint("       getOLEDBProvider -> NONE Exists")

        DesiredProvider = ""
        Return DesiredProvider

    End Function

End Module
