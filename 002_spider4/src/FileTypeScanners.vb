' Routes one file to a format-specific content scanner, chosen either from a MIME content type or
' from the file's extension, and returns the ArrayList of matches that scanner builds. For
' extensions, a registered plugin gets the first chance, and anything the extension table does not
' claim is scanned as a raw bitstream. Archive formats are opened here as a FileStream and passed
' on, while path-based formats receive the path itself. The remaining functions are helpers: a
' line-by-line text matcher that gives every line its own location node, a reader that pulls one
' named entry out of a zip container and replaces its tags with spaces, and a domain-membership
' check.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.ComponentModel
Imports System.Text
Imports System.DirectoryServices.ActiveDirectory
Imports spider4.PluginAdmin

Partial Friend Module FileTypeScanners

    '################################################################################################
    '##### VARIABLES
    '####################################################################################################

    'Enum for MIME processing
    Private MIMEWork As MIMEDispo = MIMEDispo.cleared
    Private MIMEFilename As String = ""
    Public foundOLEDbProvider As String = ""

    '################################################################################################
    '##### DELEGATE BY CONTENT TYPE
    '####################################################################################################
    Function Delegate_Content_Type(ByVal content As String, ByVal pPath As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal sendlog As Boolean, ByVal matchcount As Integer) As ArrayList

        ' Any file that cannot be opened returns this list while it is still empty, so the caller
        ' gets no matches rather than an exception.
        Dim namearray As New ArrayList
        System.Diagnostics.Debug.Print("delegateContentType -> DOC")

        ' The type is lowercased before an exact string comparison, so "Application/PDF" matches,
        ' but a value carrying parameters such as "; charset=..." falls through to Case Else.
        Select Case content.ToLower
            'case pdf
            Case "application/pdf" : Return process_pdf_file3(pPath, pPath, worker, e, "", False, "")

            'case zip
            Case "application/zip"
                ' The stream opened here goes straight to the archive processor and is not closed
                ' in this function, so closing it is left to the processor.
                Dim fs As FileStream
                Try
                    fs = File.OpenRead(pPath)
                Catch ex As Exception
                    Return namearray
                End Try
                Return process_zip_archive2(fs, pPath, worker, e, "", False, "")

            Case "application/vnd.ms-excel" : Return process_excel(pPath, pPath, worker, e, "")

            Case "application/x-gzip"
                Dim fs As FileStream
                Try
                    fs = File.OpenRead(pPath)
                Catch ex As Exception
                    Return namearray
                End Try
                Return process_gzip_native(fs, pPath, worker, e, "", False, "")

            ' OpenXML documents are zip containers, so this type takes the same zip path as
            ' "application/zip".
            Case "application/vnd.openxmlformats"
                Dim fs As FileStream
                Try
                    fs = File.OpenRead(pPath)
                Catch ex As Exception
                    Return namearray
                End Try
                Return process_zip_archive2(fs, pPath, worker, e, "", False, "")


            ' Both bzip2 type names go to the same processor; the second spelling is handled in
            ' the next case.
            Case "application/x-bz2"
                Dim fs As FileStream
                Try
                    fs = File.OpenRead(pPath)
                Catch ex As Exception
                    Return namearray
                End Try
                Return process_bzip_archive(fs, pPath, worker, e, "", False, "")

            Case "application/x-bzip2"
                Dim fs As FileStream
                Try
                    fs = File.OpenRead(pPath)
                Catch ex As Exception
                    Return namearray
                End Try
                Return process_bzip_archive(fs, pPath, worker, e, "", False, "")

            Case "application/msaccess" : Return process_access(pPath, pPath, worker, e, "", False, "")

            ' Every unlisted type, including plain text, is scanned as a raw bitstream.
            Case Else : Return scan(pPath, pPath, worker, e, "", False, "", False)

        End Select

    End Function

    '################################################################################################
    '##### DELEGATE BY FILE EXT
    '####################################################################################################
    Function Delegate_File_Ext(ByVal pPath As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, Optional ByVal cue As String = "", Optional ByVal attachment As Boolean = False, Optional ByVal mbox_path As String = "") As ArrayList
        System.Diagnostics.Debug.Print("eNTERING DELEGATE_FILE_EXT: " & pPath)

        Dim ext As String = ""
        Dim bytes As Boolean = False
        Dim cFile As FileStream = Nothing
        Dim name_array As New ArrayList
        Dim sTableName As String = ""
        ' The two patterns come from resources and are tested later against the full path, as the
        ' first step in detecting mailbox files that have no recognised extension.
        Dim m As New Regex(My.Resources.MOZ_MAIL, RegexOptions.Compiled + RegexOptions.IgnoreCase)
        Dim l As New Regex(My.Resources.MOZ_MAIL2, RegexOptions.Compiled + RegexOptions.IgnoreCase)

        sDebugPrint("Delegate_File_Ext -> Checking if file exists: " & pPath)
        Try
            ' A missing file returns an empty list without a user notice, whereas path and open
            ' failures below do send one.
            If Not File.Exists(pPath) Then
                sDebugPrint("Delegate_File_Ext -> File Does NOT Exist: " & pPath)
                Return name_array
            End If
        Catch ex As Exception
            sDebugPrint("DelegateFileExt -> Path exception 1: " & ex.ToString)
            notice_send(MessageType.notice, pPath, "Unable to scan, (DFE -> Path Exception 1)", False, worker)
            Return name_array
        End Try

        sDebugPrint("Delegate_File_Ext -> Tapping file on shoulder: " & pPath)
        Try
            ' The file is opened as text and closed at once only as a probe, so locked or
            ' access-denied files are reported and skipped before any processor or plugin runs.
            Dim oCheck As StreamReader = File.OpenText(pPath)
            oCheck.Close()
        Catch ex As Exception
            sDebugPrint("Delegate_File_Ext -> Exception opening file (" & pPath & "): " & ex.ToString)
            notice_send(MessageType.notice, pPath, "Unable to scan, (DFE -> Exception opening file in DFE)", False, worker)
            Return name_array
        End Try


        sDebugPrint("Delegate_File_Ext -> Grabbing file extension: " & pPath)
        Try
            ' GetExtension returns ".PDF" for "report.PDF", which becomes "pdf"; for "data.tar.gz"
            ' only "gz" is kept, and a name with no extension gives "", which reaches Case Else.
            ext = Path.GetExtension(pPath).TrimStart(CChar(".")).ToLower
        Catch ex As Exception
            Debug.Print("DelegateFileExt -> Path exception 2: " & ex.ToString)
            notice_send(MessageType.notice, pPath, "Unable to scan, (DFE -> Path Exception 2)", False, worker)
            Return name_array
        End Try

        ' For a top-level file the log path is the file itself, while an attachment keeps the
        ' caller's mailbox path so its hits are reported against the containing mailbox.
        If Not attachment Then mbox_path = pPath

        sDebugPrint("Delegate_File_Ext -> Beginning delegation: " & pPath)

        'RUN PLUGIN FOR THIS PROC -> IF NOTHING RETURNED, DELEGATE NORMALLY.
        Dim PluginListByExt As New SpiderPluginInfo()
        Dim name_array_plugin As New ArrayList()
        ' A plugin is consulted only when plugins are switched on and one is found for this
        ' extension in PluginListByExt.
        If SpiderUsePlugins And getPluginByExt(ext, PluginListByExt) Then
            sDebugPrint("Delegate_File_Ext -> Delegation -> Checking Plugins: " & pPath)
            Try
                ' Initialize is called with the host every time a file is delegated, not once per
                ' plugin.
                PluginListByExt.objPlugin.Initialize(ourHost)
                sDebugPrint("Delegate_File_Ext -> Delegation -> Plugins -> Running plugin: " & PluginListByExt.objPlugin.Name)
                name_array_plugin = PluginListByExt.objPlugin.process_file(pPath, mbox_path, worker, e, cue, attachment)
                ' Nothing means the plugin declined and the extension table takes over; any other
                ' list, even an empty one, is returned as final.
                If name_array_plugin Is Nothing Then
                    sDebugPrint("Delegate_File_Ext -> Delegation -> Plugin returned nothing, sending to normal delegation: " & pPath)
                Else
                    sDebugPrint("Delegate_File_Ext -> Delegation -> Plugins -> Plugin Returned: " & pPath)
                    Return name_array_plugin
                End If
            Catch exPlugIn As Exception
                sDebugPrint("Delegate_File_Ext -> Plugin Processing -> EXCEPTION: " & exPlugIn.ToString)
                sDebugPrint("Delegate_File_Ext -> Plugin Processing -> EXCEPTION -> Shunt to scan(func): " & pPath)
                ' A plugin exception skips the extension table entirely and jumps straight to the
                ' raw bitstream scan.
                GoTo DelegateAsBitstream
            End Try


        End If

        'NO PLUGIN USED, SEND TO YOUR REGULAR PROCESSORS
        sDebugPrint("Delegate_File_Ext -> Extension Processing: " & ext)
        Select Case ext
            ' These formats are zip archives of XML parts, so they share the zip-XML extractor.
            Case "docx", "odp", "ods", "odt"
                sDebugPrint("Processing DOCX/ODP/ODS/ODT")
                Return process_zipxml(pPath, mbox_path, worker, e, cue, attachment, mbox_path)
            Case "xlsx"
                sDebugPrint("Processing XLSX")
                If MyArgs(ArgOpts.debug) Then
                    WLogDebug("Processing XLSX")
                End If
                Return process_xlsx(pPath, mbox_path, worker, e, cue, attachment, mbox_path)
            ' Legacy binary .doc has no dedicated parser here and is scanned as a bitstream.
            Case "doc" : sDebugPrint("Processing DOC") : Return scan(pPath, mbox_path, worker, e, cue, attachment, mbox_path, False)
            Case "mdb", "accdb" : sDebugPrint("Processing MDB") : Return process_access(pPath, mbox_path, worker, e, cue, attachment, mbox_path)
            Case "wk1"
                sDebugPrint("Processing WK1")
                ' Despite its name, sTableName carries the Extended Properties clause of an OLE DB
                ' connection string: HDR=No reads the first row as data and IMEX=1 reads
                ' mixed-type columns as text.
                sTableName = ";Extended Properties=""Lotus WK1;HDR=No;IMEX=1"""
                Return process_oledb(pPath, mbox_path, worker, e, sTableName, cue, attachment, mbox_path)
            Case "wk3"
                sDebugPrint("Processing WK3")
                sTableName = ";Extended Properties=""Lotus WK3;HDR=No;IMEX=1"""
                Return process_oledb(pPath, mbox_path, worker, e, sTableName, cue, attachment, mbox_path)
            Case "wk4"
                sDebugPrint("Processing WK4")
                sTableName = ";Extended Properties=""Lotus WK4;HDR=No;IMEX=1"""
                Return process_oledb(pPath, mbox_path, worker, e, sTableName, cue, attachment, mbox_path)
            Case "dbf" : sDebugPrint("Processing DBF") : Return process_fastdbf(pPath, mbox_path, worker, e, cue, attachment, mbox_path)
            Case "xls"
                sDebugPrint("Processing XLS")
                sTableName = ";Extended Properties=""Excel 8.0;HDR=No;IMEX=1"""
                Return process_oledb(pPath, mbox_path, worker, e, sTableName, cue, attachment, mbox_path)
            Case "tar"
                sDebugPrint("Processing TAR")
                Try
                    ' Unlike the bz, gz and zip cases, the tar stream is closed in this function
                    ' after its processor returns.
                    cFile = File.OpenRead(pPath)
                Catch ex As Exception
                    ' OpenRead failed, so cFile still holds its initial Nothing and this check
                    ' prevents a null call.
                    If cFile IsNot Nothing Then cFile.Close()
                    Return name_array
                End Try
                name_array = process_tar_archive2(cFile, mbox_path, worker, e, cue, attachment, mbox_path)
                cFile.Close()
                Return name_array
            Case "bz", "bz2"
                sDebugPrint("Processing BZ")
                Try
                    cFile = File.OpenRead(pPath)
                Catch ex As Exception
                    If cFile IsNot Nothing Then cFile.Close()
                    Return name_array
                End Try
                Return process_bzip_archive(cFile, mbox_path, worker, e, cue, attachment, mbox_path)
            Case "gz", "tgz"
                sDebugPrint("Processing GZ")
                Try
                    cFile = File.OpenRead(pPath)
                Catch ex As Exception
                    Return name_array
                End Try
                Return process_gzip_native(cFile, mbox_path, worker, e, cue, attachment, mbox_path)
            Case "pdf" : sDebugPrint("Processing PDF") : Return process_pdf_file3(pPath, mbox_path, worker, e, cue, attachment, mbox_path)
            Case "rtf" : sDebugPrint("Processing RTF") : Return process_rtf_file(pPath, mbox_path, worker, e, cue, attachment, mbox_path)
            ' The PST processor receives only the path, log path and worker arguments, so the cue
            ' and attachment flag are not forwarded.
            Case "pst" : sDebugPrint("Processing PST") : Return process_pst(pPath, mbox_path, worker, e)
            Case "zip"
                sDebugPrint("Processing ZIP")
                Try
                    cFile = File.OpenRead(pPath)
                Catch ex As Exception
                    Return name_array
                End Try
                Return process_zip_archive2(cFile, mbox_path, worker, e, cue, attachment, mbox_path)
            Case "mbx"
                sDebugPrint("Processing MBX")
                ' A .mbx file found inside an attachment is not processed as a mailbox and yields
                ' no matches.
                If attachment Then Return name_array
                Return process_mbox(pPath, mbox_path, worker, e, "")
            Case Else
                sDebugPrint("Processing Else")
                ' An unrecognised extension is treated as a mailbox only if the path matches one
                ' of the resource patterns and the first line begins with "From", the mbox message
                ' separator; otherwise control falls through to the bitstream scan.
                If m.IsMatch(pPath) Or l.IsMatch(pPath) Then
                    Dim msg As String = ""
                    ' This open sits outside any Try, so an exception here propagates to the
                    ' caller instead of producing a notice.
                    Dim mailfile As StreamReader = File.OpenText(pPath)
                    msg = mailfile.ReadLine
                    If msg IsNot Nothing AndAlso msg.StartsWith("From") Then
                        sDebugPrint("Processing Else -> Mozilla Mailboxes")
                        mailfile.Close()

                        If attachment Then Return name_array
                        Return process_mbox(pPath, mbox_path, worker, e, "")
                    End If
                    mailfile.Close()
                End If
        End Select

' Reached both by falling out of the Select and by the GoTo taken when a plugin throws.
DelegateAsBitstream:
        sDebugPrint("Processing Net -> delegating as bitstream")
        Return scan(pPath, mbox_path, worker, e, cue, attachment, mbox_path, False)

    End Function

    '################################################################################################
    '##### DOES MACHINE BELONG TO A DOMAIN
    '####################################################################################################
    Function checkForDomain() As Boolean

        ' GetComputerDomain throws ActiveDirectoryObjectNotFoundException when the machine is not
        ' joined to a domain; only that exception becomes False, and any other propagates.
        Try
            sDebugPrint("   checkForDomain -> checking...")
            Domain.GetComputerDomain()
        Catch e As ActiveDirectoryObjectNotFoundException
            sDebugPrint("   checkForDomain -> exception -> false")
            Return False
        End Try

        Return True

    End Function

    '################################################################################################
    '##### PROCESS FILE
    '####################################################################################################
    Function process_file(ByVal pPath As String, ByVal tologpath As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, Optional ByVal loc As String = "", Optional ByVal attachment As Boolean = False) As ArrayList

        ' Matches are added to this list by check_match, so the result holds every hit across all
        ' lines read.
        Dim name_array As New ArrayList
        Dim msline As String
        Dim linecount As Integer = 0
        Dim node_id As String = ""

        'Perform cue match, send to log file
        Dim sr As StreamReader = Nothing

        Try
            Debug.Print("*****Step 1")
            sr = New StreamReader(pPath)
            Debug.Print("*****Step 2")
            Debug.Print("*****Step 3")
            ' Peek returns -1 at end of file, but it returns 0 when the next character is NUL, so
            ' reading also stops early at such a character.
            Do While sr.Peek > 0
                Debug.Print("*****Step 4*")
                linecount += 1
                Debug.Print("*****Step 5*")
                ' The node is created before the line is read so its id can be passed to
                ' check_match; numbering is 1-based, and e.g. the third line gets node "3" under
                ' loc.
                node_id = ourHost.add_loc_node(loc, "Line", CStr(linecount), False, "")
                Debug.Print("*****Step 6*")
                msline = sr.ReadLine()
                Debug.Print("*****Step 7*")
                ourHost.check_match(msline, tologpath, name_array, node_id)
                Debug.Print("*****Step 8*")
            Loop
            Debug.Print("*****Step 9")
            sr.Close()
        Catch Ex As Exception
            Debug.Print(Ex.ToString)
            If sr IsNot Nothing Then sr.Close()
        End Try

        Return name_array

    End Function

    '################################################################################################
    '##### GET XML CONTENT
    '####################################################################################################
    Function GetXMLContent(ByVal path As Stream, ByVal tofind As String) As String

        sDebugPrint("      getXMLContent -> starting...")
        Dim StrExtract As String = ""
        Dim StrSummary As New StringBuilder
        ' VB array bounds are inclusive, so this holds 32769 bytes, while each Read asks for at
        ' most 32768.
        Dim ByteBuff(32768) As Byte
        Dim Lineindex As Integer = 0
        ' The lazy pattern matches from a "<" to the nearest ">", so every tag is replaced by a
        ' single space and "<w:t>Hi</w:t>" becomes " Hi ".
        Dim _Regex As New Regex("<.+?\>", RegexOptions.Compiled)
        Dim ZipFile As ICSharpCode.SharpZipLib.Zip.ZipFile = Nothing

        Try
            sDebugPrint("      getXMLContent -> opening stream...")
            ZipFile = New ICSharpCode.SharpZipLib.Zip.ZipFile(path)

            ' Entry names are compared case-insensitively; -1 means the entry is absent.
            Dim index As Integer = ZipFile.FindEntry(tofind, True)



            ' When the entry is missing, an empty string is returned without the tag replacement
            ' being run.
            If index < 0 Then
                sDebugPrint("      getXMLContent -> stream -> tofind < 0")
                Return StrExtract
            End If

            Dim ZipEnty As ICSharpCode.SharpZipLib.Zip.ZipEntry = ZipFile.EntryByIndex(index)

            sDebugPrint("      getXMLContent -> checking encryption...")
            ' Only plain, unencrypted file entries are read; a directory or encrypted entry leaves
            ' just the entry comment, if any, as the content.
            If ZipEnty.IsFile = True And ZipEnty.IsCrypted = False Then
                If ZipEnty.Comment <> String.Empty Then StrSummary.Append(ZipEnty.Comment & " ")
                Dim _InStream As Stream = ZipFile.GetInputStream(ZipEnty)
                Dim intReturn As Integer = 0
                sDebugPrint("      getXMLContent -> entering read loop...")
                Do
                    intReturn = _InStream.Read(ByteBuff, 0, 32768)
                    If intReturn > 0 Then
                        ' Each chunk is decoded as UTF-8 on its own, so a multi-byte character
                        ' split across a chunk boundary decodes as replacement characters.
                        StrSummary.Append(Encoding.UTF8.GetString(ByteBuff, 0, intReturn))
                    Else : Exit Do
                    End If

                Loop
                sDebugPrint("      getXMLContent -> exiting read loop...")
                sDebugPrint("      getXMLContent -> closing file...")

                ZipFile.Close()
            End If

        Catch ex As Exception
            ' After a failure, the text gathered so far still goes through the tag replacement and
            ' is returned.
            sDebugPrint("      getXMLContent -> general exception: " & ex.ToString)
            Try
                ' ZipFile is still Nothing if the constructor threw, and the inner Try absorbs the
                ' resulting close failure.
                ZipFile.Close()
            Catch Closeex As Exception
                sDebugPrint("      getXMLContent -> exception -> unable to close exception: " & Closeex.ToString)
            End Try
        End Try

        'lets have the regex cleen up html. 
        StrExtract = _Regex.Replace(StrSummary.ToString, " ")


        sDebugPrint("      getXMLContent -> exiting...")
        Return StrExtract

    End Function

End Module
