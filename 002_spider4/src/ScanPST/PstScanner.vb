' Scans an Outlook PST file through Extended MAPI for text to match, and collects the results in a
' caller-supplied ArrayList. The call order is Connect_MAPI, then CreateProfile, then ReadPST,
' then Disconnect_MAPI. CreateProfile logs on and stores the session in a shared field, and
' ReadPST reads from that session. ReadPST opens the store's top folder and hands it to iterate,
' which walks the folder tree depth first and calls SearchEntries on each folder. SearchEntries
' builds one text block per message for is_match; on domain-joined machines it also saves and
' scans the attachments of ordinary mail items. Each step returns 0 or -1 and reports the error
' text through a ByRef string.
Imports System
Imports System.Runtime.InteropServices

Imports MAPI33
Imports MAPI33.Tags
Imports MAPI33.MapiTypes
Imports System.IO

Namespace ScanPST
''' <summary>
''' All state lives in Shared fields, so every instance shares one profile admin, one logon session
''' and one connection flag.
''' </summary>
Class PstScanner
    Shared adm As IProfAdmin
    Shared session As IMAPISession
    Shared isConnected As Boolean

    ''' <summary>
    ''' Starts the connection flag as False, so Disconnect_MAPI does nothing until Connect_MAPI has
    ''' succeeded.
    ''' </summary>
    Shared Sub New()
        isConnected = False
    End Sub

    ''' <summary>
    ''' Must run before CreateProfile and ReadPST. It returns 0 and sErr "success" on success, or -1
    ''' with the error name and code on failure.
    ''' </summary>
    Public Function Connect_MAPI(ByRef sErr As String) As Integer
        Dim result1 As [Error]
        result1 = MAPI.Initialize(Nothing)
        If result1 <> 0 Then
            sErr = "Initialize failed with error: " + _
                   [Enum].GetName(GetType([Error]), result1) + ":" + _
                   result1.ToString()
            Return -1
        End If
        isConnected = True
        sErr = "success"
        Return 0
    End Function
    ''' <summary>
    ''' Disposes the session, clears it and uninitializes MAPI, but only once per successful
    ''' connect, because it clears the flag on the way. Calling it twice is harmless.
    ''' </summary>
    Public Sub Disconnect_MAPI()
        If isConnected Then
            If session IsNot Nothing Then session.Dispose()
            session = Nothing
            isConnected = False
            MAPI.Uninitialize()
        End If
    End Sub
    ''' <summary>
    ''' Logs on through a new profile and leaves the logon in the shared session field, which
    ''' ReadPST then uses. It then adds a PST message service to that profile and points the service
    ''' at sPstPath. Errors are caught here: the handles are disposed, MAPI is disconnected and -1
    ''' is returned.
    ''' </summary>
    Public Function CreateProfile(ByVal _Handle As IntPtr, ByVal sProfileName As String, ByVal sPstPath As String, ByRef sErr As String) As Integer
        Dim rServices As IMAPITable
        sErr = ""
        Dim msa As IMsgServiceAdmin
        Try
            MAPI.AdminProfiles(0, adm)
            adm.CreateProfile(sProfileName, Nothing, _Handle, 0)
            ' The session stored here is the one ReadPST later opens stores from.
            MAPI.LogonEx(IntPtr.Zero, sProfileName, Nothing, MAPI.FLAGS.LOGON_UI Or MAPI.FLAGS.EXTENDED Or MAPI.FLAGS.NO_MAIL, session)
            adm.DeleteProfile(sProfileName, 0)

            'Create Message service 

            adm.AdminServices(sProfileName, Nothing, _Handle, 0, msa)
            ' The PST service must exist before the service table is read, since its UID is taken
            ' from that table.
            msa.CreateMsgService("MSPST MS", sProfileName, _Handle, MsgServiceAdmin.FLAGS.UI_ALLOWED)
            'Find PST provider
            msa.GetMsgServiceTable(0, rServices)
            Dim aCols() As Tags = {Tags.PR_SERVICE_UID, Tags.PR_DISPLAY_NAME}
            rServices.SetColumns(aCols, 0)
            Dim vals As MapiTypes.Value(,)
            ' Only one row is fetched, so the UID in column 0 of the first row must belong to the
            ' PST service just created.
            rServices.QueryRows(1, 0, vals)
            Dim gUid As New Guid(CType(vals(0, 0), MapiTypes.MapiBinary).Value)


            ' Now configure PST service (to set PST path)
            Dim prsProps(0) As MapiTypes.Value
            prsProps(0) = _
                New MapiTypes.MapiString(Tags.PR_PST_PATH, sPstPath)
            ' Passes PR_PST_PATH as the only property, so the service opens the file named by
            ' sPstPath.
            msa.ConfigureMsgService(gUid, _Handle, MsgServiceAdmin.FLAGS.UI_ALLOWED, prsProps)

            adm.Dispose()
            rServices.Dispose()
            msa.Dispose()

        Catch ex As Exception
            sErr = "CreateProfile() failed with the following error: " + ex.Message
            ' The full exception, including the stack trace, is written only when the debug
            ' argument is set.
            If CBool(Module1.MyArgs(ArgOpts.debug)) = True Then
                LogHandler.WLogDebug("CreateProfile exception: " + ex.ToString())
            End If
            If adm IsNot Nothing Then adm.Dispose()
            If rServices IsNot Nothing Then rServices.Dispose()
            If msa IsNot Nothing Then msa.Dispose()
            Call Disconnect_MAPI()
            Return -1
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Requires the session created by CreateProfile. It takes the first store in the session's
    ''' store table, opens it and finds its top folder. All of its subfolders are scanned first, and
    ''' then the top folder itself, under the store's display name. Matches and attachment results
    ''' accumulate in foo.
    ''' </summary>
    Public Function ReadPST(ByVal _Handle As IntPtr, ByRef sErr As String, ByVal sPstPath As String, ByRef foo As ArrayList, ByRef worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Integer
        Dim rStores As IMAPITable
        Dim st As IMsgStore
        sErr = ""
        Try
            session.GetMsgStoresTable(0, rStores)

            Dim cProps(1) As Tags
            cProps = New Tags() {PR_ENTRYID, PR_DISPLAY_NAME}
            rStores.SetColumns(cProps, 0)
            Dim vals As MapiTypes.Value(,)
            rStores.QueryRows(1, 0, vals)

            Dim sdisplayname As String = Nothing
            Dim es As ENTRYID = Nothing

            ' The type checks leave the entry ID or the name as Nothing when the column holds
            ' another value type, for example a property error.
            If vals(0, 0).GetType Is GetType(MapiTypes.MapiBinary) Then _
                es = New ENTRYID(CType(vals(0, 0), MapiTypes.MapiBinary).Value)

            If vals(0, 1).GetType Is GetType(MapiTypes.MapiString) Then _
                sdisplayname = CType(vals(0, 1), MapiTypes.MapiString).Value

            ' Both the entry ID and a non-empty name are needed, one to open the store and the
            ' other to label the top folder's messages.
            If String.IsNullOrEmpty(sdisplayname) OrElse es Is Nothing Then Throw New Exception("Error PST Props")
            session.OpenMsgStore(_Handle, es, Guid.Empty, 0, st)
            ' Get Store info
            Dim msProps(0) As Tags
            msProps = New Tags() {PR_IPM_SUBTREE_ENTRYID}
            Dim msgProps(0) As MapiTypes.Value
            ' GetProps fills msgProps. The empty binary only gives the array its initial shape.
            msgProps = New MapiTypes.Value() {New MapiTypes.MapiBinary(PR_IPM_SUBTREE_ENTRYID, New Byte() {})}
            st.GetProps(msProps, 0, msgProps)
            Dim rSubtreeEID As ENTRYID = _
                New ENTRYID(CType(msgProps(0), MapiTypes.MapiBinary).Value)

            Debug.WriteLine("Scanning:  " + sPstPath)

            ' Subfolders are scanned before the top folder's own messages. A failure in either
            ' step becomes an exception, so the whole scan returns -1 with sErr set.
            If iterate(st, rSubtreeEID, sErr, sPstPath, foo, worker, e) <> 0 Then
                Throw New Exception(sErr)
            End If

            If SearchEntries(st, rSubtreeEID, sdisplayname, sErr, sPstPath, foo, worker, e) <> 0 Then
                Throw New Exception(sErr)
            End If

            st.Dispose()
            rStores.Dispose()
        Catch ex As Exception
            sErr = "ReadPST() failed with the following Error: " + ex.Message
            Debug.Print(sErr)
            If st IsNot Nothing Then st.Dispose()
            If rStores IsNot Nothing Then rStores.Dispose()
            Return -1
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Recursive depth-first walk. For each child row of the folder's hierarchy table it first
    ''' recurses into the child if PR_SUBFOLDERS is true, then scans the child's messages. For a
    ''' tree Inbox\A\B, the order is B, then A, then Inbox. Any failure below unwinds every level
    ''' and returns -1.
    ''' </summary>
    Public Function iterate(ByVal store As IMsgStore, ByVal Eid As ENTRYID, ByRef sError As String, ByVal sPstPath As String, ByRef foo As ArrayList, ByRef worker As System.ComponentModel.BackgroundWorker, ByVal ed As System.ComponentModel.DoWorkEventArgs) As Integer
        sError = ""
        Dim folder As IMAPIFolder = Nothing
        Dim rFolders As IMAPITable = Nothing
        Try
            Dim msgType As MAPI.TYPE
            Dim vals As MapiTypes.Value(,)
            Dim mapiBase As IUnknown

            store.OpenEntry(Eid, Guid.Empty, 0, msgType, mapiBase)

            ' Only folders can be walked. Any other object type, or a null object, aborts this
            ' branch.
            If msgType <> MAPI.TYPE.DIR OrElse mapiBase Is Nothing Then
                Throw New Exception("Error opening folder of PST store")
            End If

            Dim folderProps As IUnknown
            folder = mapiBase

            folder.OpenProperty(PR_CONTAINER_HIERARCHY, IMAPITable.IID, _
                                 0, 0, folderProps)

            If folderProps Is Nothing Then
                Throw New Exception("Root folder table is null")
            End If

            rFolders = folderProps

            ' Need to select table columns before iterating
            Dim cols() As Tags = {PR_ENTRYID, PR_DISPLAY_NAME, PR_SUBFOLDERS}
            rFolders.SetColumns(cols, 0)

            Dim rowCt As Integer
            rowCt = 0

            ' All rows are fetched in one QueryRows call, using the count reported by the table.
            rFolders.GetRowCount(rowCt)
            rFolders.QueryRows(rowCt, 0, vals)

            For i As Integer = 0 To rowCt - 1

                ' If user requests stop the worker will be cancelled
                If worker.CancellationPending = True Or OutlookCancellationRequested = True Then
                    Debug.WriteLine("caught iterate cancellation")
                    Exit For
                End If

                ' Column indexes follow cols above: 0 is the entry ID, 1 is the name and 2 is the
                ' subfolder flag. Reordering cols means changing these indexes too.
                Dim rEID As ENTRYID = New ENTRYID(CType(vals(i, 0), MapiTypes.MapiBinary).Value)
                Dim sFolder As String = CType(vals(i, 1), MapiTypes.MapiString).Value
                Dim hasChildren As Boolean = CType(vals(i, 2), MapiTypes.MapiBoolean).Value

                If hasChildren = True Then
                    If iterate(store, rEID, sError, sPstPath, foo, worker, ed) <> 0 Then
                        Throw New Exception(sError)
                    End If
                End If

                If SearchEntries(store, rEID, sFolder, sError, sPstPath, foo, worker, ed) <> 0 Then
                    Throw New Exception(sError)
                End If
            Next
            folder.Dispose()
            mapiBase.Dispose()
            folderProps.Dispose()
            rFolders.Dispose()
        Catch ex As Exception
            sError = ex.Message
            Debug.Print("ITERATE exception: " + sError)
            If rFolders IsNot Nothing Then rFolders.Dispose()
            If folder IsNot Nothing Then folder.Dispose()
            Return -1

        End Try

        Return 0
    End Function
    ''' <summary>
    ''' True only if GetComputerDomain returns, that is, if the machine belongs to a domain. Any
    ''' exception counts as not joined.
    ''' </summary>
    Function checkForDomain() As Boolean

        Try

            System.DirectoryServices.ActiveDirectory.Domain.GetComputerDomain()
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads the contents table of one folder. For each message it builds two strings. buf holds
    ''' the text to match: the subject, the sender for items other than IPM.Note, and the body.
    ''' binbuf holds a location label such as "&lt;foldr&gt;Inbox&lt;/foldr&gt;&lt;email&gt;Hi
    ''' [date]&lt;/email&gt;". Errors on one message are logged and skipped. Only a failure to open
    ''' the folder or its table returns -1.
    ''' </summary>
    Public Function SearchEntries(ByVal CurrentFolder As IMsgStore, ByVal eId As ENTRYID, ByVal sFolder As String, ByRef sErr As String, ByVal sPstPath As String, ByRef foo As ArrayList, ByRef worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Integer
        Dim fold As IMAPIFolder = Nothing
        sErr = ""
        Dim rows As Integer = 0
        Dim rData As IUnknown = Nothing
        Dim [type] As MAPI.TYPE
        Dim table As IMAPITable = Nothing
        Dim vals As MapiTypes.Value(,)
        Dim cols() As Tags

        Dim buf As New System.Text.StringBuilder()
        Dim binbuf As New System.Text.StringBuilder()
        Dim subject As String = ""
        Dim sender As String
        ' Keeps its value between messages, so a message whose body is never reached leaves sFrom
        ' unchanged.
        Dim sFrom As String = "this is a body"
        Try

            CurrentFolder.OpenEntry(eId, Guid.Empty, 0, [type], rData)

            If [type] <> MAPI.TYPE.DIR OrElse rData Is Nothing Then
                Throw New Exception("Error opening folder")
            End If

            fold = CType(rData, IMAPIFolder)
            fold.GetContentsTable(0, table)

            ' Positions matter: 0 subject, 1 sender, 2 body, 3 delivery time, 4 entry ID, 5 store
            ' entry ID, 6 message class. The loop reads columns by these numbers.
            cols = New Tags() { _
                Tags.PR_SUBJECT, _
                Tags.PR_SENDER_NAME, _
                Tags.PR_BODY, _
                Tags.PR_MESSAGE_DELIVERY_TIME, _
                Tags.PR_ENTRYID, _
                Tags.PR_STORE_ENTRYID, _
                Tags.PR_MESSAGE_CLASS}

            table.SetColumns(cols, 0)
            table.GetRowCount(rows)
            table.QueryRows(rows, 0, vals)

            For i As Integer = 0 To rows - 1
                ' If user requests stop the worker will be cancelled
                If worker.CancellationPending = True Or OutlookCancellationRequested = True Then
                    Debug.WriteLine("caught cancellation in searchentries")
                    Exit For
                End If

                ' Both buffers are cleared for each message. Only the folder label is carried over
                ' as the start of binbuf.
                buf.Length = 0
                binbuf.Length = 0
                binbuf.Append("<foldr>" + sFolder + "</foldr>")

                Try
                    ' Each field has its own Try, so a missing subject or date only drops that
                    ' part of the text and label.
                    Try
                        subject = CType(vals(i, 0), MapiTypes.MapiString).Value
                        buf.Append("Subject: " + subject + Environment.NewLine)
                        binbuf.Append("<email>" + subject)
                    Catch exe As Exception
                        Debug.Print("exception in searchEntries -> subject scan: " + exe.ToString)
                    End Try
                    Try
                        Dim d As Date = CType(vals(i, 3), MapiTypes.MapiSysTime).Value
                        binbuf.Append(" [" + d.ToString + "]</email>")
                    Catch ex As Exception
                        Debug.Print("exception in searchEntries -> date scan:: " + ex.ToString)
                    End Try

                    ' For items other than IPM.Note, read the sender name
                    If CType(vals(i, 6), MapiTypes.MapiString).ToString <> "IPM.Note" Then
                        Try
                            sender = CType(vals(i, 1), MapiTypes.MapiString).Value
                            buf.Append("Sender: " + sender + Environment.NewLine)
                        Catch ex As Exception
                            Debug.Print("exception in searchEntries -> sender scan:: " + ex.ToString)
                        End Try
                    Else
                        sender = ""
                    End If

                    Try
                        Debug.Print("About to check domain")
                        ' The domain check runs again for each message. It decides whether
                        ' IPM.Note bodies and attachments come through Outlook or the body comes
                        ' straight from the PR_BODY column.
                        If checkForDomain() = True Then
                            Debug.Print("Checked domain")
                            Dim obod As String
                            obod = CType(vals(i, 6), MapiTypes.MapiString).ToString

                            If obod <> "IPM.Note" Then
                                sFrom = CType(vals(i, 2), MapiTypes.MapiString).Value
                            Else
                                ' A separate Outlook Application and namespace are created for
                                ' each such message. They are released at the end of this branch,
                                ' but only if nothing in it has thrown.
                                Dim outlookapp As Microsoft.Office.Interop.Outlook.Application = New Microsoft.Office.Interop.Outlook.Application()
                                Dim outns As Microsoft.Office.Interop.Outlook.NameSpace
                                outns = outlookapp.GetNamespace("MAPI")

                                Dim item As Microsoft.Office.Interop.Outlook.MailItem
                                ' The item is located by the row's message entry ID and store
                                ' entry ID, both as strings.
                                item = outns.GetItemFromID(CType(vals(i, 4), MapiTypes.MapiBinary).ToString, _
                                                           CType(vals(i, 5), MapiTypes.MapiBinary).ToString)
                                Try
                                    sFrom = X4U.OutlookX.X4UMapi.GetMessageBody(item.MAPIOBJECT)
                                Catch ex As Exception
                                    Debug.Print("X4UMAPI EXception: " + ex.ToString)
                                    sFrom = ""
                                End Try
                                Dim attchTemp As String
                                attchTemp = Path.GetTempPath + "spidattch\"
                                Dim attch As Microsoft.Office.Interop.Outlook.Attachment
                                Dim attchPath As String
                                ' Dir returns the first file in the folder, so an empty or missing
                                ' folder gives "". CreateDirectory does nothing if the folder
                                ' already exists.
                                If Dir(attchTemp) = "" Then
                                    Directory.CreateDirectory(attchTemp)
                                End If
                                ' These lists are rebuilt for each message, so attachment names
                                ' are counted only within one message.
                                Dim trackattch As New ArrayList
                                Dim trackattchcount As New Hashtable
                                For Each attch In item.Attachments
                                    Dim attchName As String = ""
                                    ' The first attachment with a given file name keeps that name,
                                    ' and later ones are labelled name[2], name[3] and so on.
                                    ' Three attachments called a.pdf are labelled a.pdf, a.pdf[2]
                                    ' and a.pdf[3]. The label appears only in the text; the file
                                    ' on disk uses the plain name.
                                    If trackattch.Contains(attch.FileName) Then
                                        If trackattchcount.ContainsKey(attch.FileName) Then
                                            Dim a As Integer = CType(trackattchcount.Item(attch.FileName), Integer)
                                            a = a + 1
                                            attchName = attch.FileName + "[" & a & "]"
                                            trackattchcount.Item(attch.FileName) = a
                                        Else
                                            'no existing entry.
                                            attchName = attch.FileName + "[" & 2 & "]"
                                            trackattchcount.Add(attch.FileName, 2)
                                        End If
                                    Else
                                        trackattch.Add(attch.FileName)
                                        attchName = attch.FileName
                                    End If
                                    ' GetFileName drops any folder parts of the attachment name,
                                    ' so the file is saved directly in the spidattch folder.
                                    attchPath = Path.Combine(attchTemp, Path.GetFileName(attch.FileName))
                                    Dim attchBase As String = Path.GetFullPath(attchTemp)
                                    Dim attchFull As String = Path.GetFullPath(attchPath)
                                    ' Skips names that resolve outside the temp folder, or to the
                                    ' folder itself. An empty file name, for example, gives a full
                                    ' path equal to the base and is skipped.
                                    If Not attchFull.StartsWith(attchBase, StringComparison.OrdinalIgnoreCase) OrElse attchFull.Length <= attchBase.Length Then
                                        Debug.Print("attachment name not usable: " + attch.FileName)
                                        Continue For
                                    End If
                                    Dim newbod As String = binbuf.ToString
                                    newbod = newbod + "<attch>" + attchName + "</attch>"
                                    ' The file is saved, scanned and wiped before the next
                                    ' attachment. This lets same-named attachments reuse one path.
                                    attch.SaveAsFile(attchPath)
                                    ' Results from the file scan go straight into foo, tagged with
                                    ' the message label plus an "<attch>" entry.
                                    foo.AddRange(Delegate_File_Ext(attchPath, worker, e, newbod, True, sPstPath))
                                    If wipe(attchPath, WipeTarget.File, WipeMethod.Delete, WipeWhenDone.Delete, True) = False Then
                                        Debug.Print("wipe.ret = False")
                                    End If
                                Next

                                System.Runtime.InteropServices.Marshal.ReleaseComObject(item)
                                outns.Logoff()
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(outns)
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(outlookapp)

                            End If

                        Else
                            Debug.Print("domain = false")

                            sFrom = CType(vals(i, 2), MapiTypes.MapiString).Value
                        End If

                        ' Appended only if no exception came earlier in this Try block, so an
                        ' Outlook failure leaves the body out of buf.
                        buf.Append(sFrom + Environment.NewLine)

                    Catch ex As Exception
                        Debug.Print("exception in searchEntries -> x4umapi clause -> outlook connect prep: " + ex.ToString)
                    End Try


                    ' The whole text block is passed to is_match along with the label. Its result
                    ' is not used here.
                    If is_match(buf.ToString, sPstPath, foo, binbuf.ToString, Nothing, Nothing) = True Then
                    End If
                Catch ex As Exception
                    Debug.WriteLine("mapicast exception")
                    Debug.WriteLine("SearchEntries exception: " + ex.ToString)
                End Try

            Next

            fold.Dispose()
        Catch ex As Exception
            Debug.Print("SearchEntries exception: " + ex.ToString)
            sErr = ex.Message
            If fold IsNot Nothing Then fold.Dispose()
            Return -1
        Finally
            ' Runs on both success and failure. The table and the opened folder object are
            ' released however the method exits.
            If rData IsNot Nothing Then rData.Dispose()
            If table IsNot Nothing Then table.Dispose()
        End Try

        Return 0
    End Function
End Class
End Namespace
