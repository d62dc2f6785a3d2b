' Stand-in for the outside MAPI33 library (message stores, folders and tables). Not the original:
' it serves a plain mail store file in place of an Outlook .pst.
'
' The mail store file is XML, at the path a PST service is configured with (PR_PST_PATH):
'
'   <mailstore name="Personal Folders">            store display name (optional; default: service name)
'     <message ...> ... </message>                 messages of the top folder (PR_IPM_SUBTREE_ENTRYID)
'     <folder name="Inbox">                        folders nest to any depth
'       <message class="IPM.Note"                  PR_MESSAGE_CLASS (optional; default IPM.Note)
'                subject="Hello"                   PR_SUBJECT
'                sender="Ann Smith"                PR_SENDER_NAME
'                delivered="2008-05-01T10:30:00">  PR_MESSAGE_DELIVERY_TIME (xs:dateTime)
'         <body>text of the message</body>         PR_BODY
'         <attachment name="a.txt">base64 of the bytes</attachment>
'       </message>
'       <folder name="Old"> ... </folder>
'     </folder>
'   </mailstore>
'
' An attribute or element left out is a property the message lacks (its table cell is Nothing).
' Entry IDs: a store's is its 16-byte id (new each time the file is opened); a folder's or
' message's is the store id followed by the entry's number in the store (4 bytes).
Imports System.IO
Imports System.Linq
Imports System.Xml
Imports MAPI33.MapiTypes

Namespace MAPI33

    Friend Class StoreFolder
        Friend Name As String
        Friend Number As Integer
        Friend ReadOnly Folders As New List(Of StoreFolder)
        Friend ReadOnly Messages As New List(Of StoreMessage)
    End Class

    Friend Class StoreMessage
        Friend Number As Integer
        Friend ReadOnly Props As New Dictionary(Of Tags, Value)
        Friend ReadOnly Attachments As New List(Of KeyValuePair(Of String, Byte()))
    End Class

    Friend Class MailStoreFile
        ' Every store opened since MAPI was initialized, so Outlook's GetItemFromID can find it.
        Friend Shared ReadOnly OpenStores As New Dictionary(Of Guid, MailStoreFile)

        Friend ReadOnly Id As Guid = Guid.NewGuid()
        Friend Name As String
        Friend ReadOnly Entries As New List(Of Object)

        Friend Shared Function Load(ByVal path As String, ByVal defaultName As String) As MailStoreFile
            If Not File.Exists(path) Then Throw New FileNotFoundException("Mail store file not found: " & path, path)
            Dim doc As New XmlDocument()
            doc.Load(path)
            If doc.DocumentElement.Name <> "mailstore" Then Throw New InvalidDataException("Not a mail store file: " & path)
            Dim store As New MailStoreFile()
            store.Name = doc.DocumentElement.GetAttribute("name")
            If store.Name = "" Then store.Name = defaultName
            store.ReadFolder(doc.DocumentElement)
            OpenStores(store.Id) = store
            Return store
        End Function

        Private Function ReadFolder(ByVal el As XmlElement) As StoreFolder
            Dim f As New StoreFolder With {.Name = el.GetAttribute("name"), .Number = Entries.Count}
            Entries.Add(f)
            For Each child As XmlElement In el.ChildNodes.OfType(Of XmlElement)()
                If child.Name = "folder" Then f.Folders.Add(ReadFolder(child))
                If child.Name = "message" Then f.Messages.Add(ReadMessage(child))
            Next
            Return f
        End Function

        Private Function ReadMessage(ByVal el As XmlElement) As StoreMessage
            Dim m As New StoreMessage With {.Number = Entries.Count}
            Entries.Add(m)
            m.Props(Tags.PR_ENTRYID) = New MapiBinary(Tags.PR_ENTRYID, EntryId(m.Number))
            m.Props(Tags.PR_STORE_ENTRYID) = New MapiBinary(Tags.PR_STORE_ENTRYID, Id.ToByteArray())
            m.Props(Tags.PR_MESSAGE_CLASS) = New MapiString(Tags.PR_MESSAGE_CLASS, If(el.HasAttribute("class"), el.GetAttribute("class"), "IPM.Note"))
            If el.HasAttribute("subject") Then m.Props(Tags.PR_SUBJECT) = New MapiString(Tags.PR_SUBJECT, el.GetAttribute("subject"))
            If el.HasAttribute("sender") Then m.Props(Tags.PR_SENDER_NAME) = New MapiString(Tags.PR_SENDER_NAME, el.GetAttribute("sender"))
            If el.HasAttribute("delivered") Then m.Props(Tags.PR_MESSAGE_DELIVERY_TIME) = _
                New MapiSysTime(Tags.PR_MESSAGE_DELIVERY_TIME, XmlConvert.ToDateTime(el.GetAttribute("delivered"), XmlDateTimeSerializationMode.RoundtripKind))
            Dim body As XmlElement = el("body")
            If body IsNot Nothing Then m.Props(Tags.PR_BODY) = New MapiString(Tags.PR_BODY, body.InnerText)
            For Each a As XmlElement In el.GetElementsByTagName("attachment")
                m.Attachments.Add(New KeyValuePair(Of String, Byte())(a.GetAttribute("name"), Convert.FromBase64String(a.InnerText)))
            Next
            Return m
        End Function

        Friend Function EntryId(ByVal number As Integer) As Byte()
            Return Id.ToByteArray().Concat(BitConverter.GetBytes(number)).ToArray()
        End Function

        Friend Function IsStoreId(ByVal eid As Byte()) As Boolean
            Return eid IsNot Nothing AndAlso eid.SequenceEqual(Id.ToByteArray())
        End Function

        ' The folder or message an entry ID names, or Nothing.
        Friend Shared Function Lookup(ByVal eid As Byte()) As Object
            If eid Is Nothing OrElse eid.Length <> 20 Then Return Nothing
            Dim store As MailStoreFile = Nothing
            If Not OpenStores.TryGetValue(New Guid(eid.Take(16).ToArray()), store) Then Return Nothing
            Dim n As Integer = BitConverter.ToInt32(eid, 16)
            If n < 0 OrElse n >= store.Entries.Count Then Return Nothing
            Return store.Entries(n)
        End Function

        Friend Function GetPropBag() As Dictionary(Of Tags, Value)
            Return New Dictionary(Of Tags, Value) From {
                {Tags.PR_ENTRYID, New MapiBinary(Tags.PR_ENTRYID, Id.ToByteArray())},
                {Tags.PR_DISPLAY_NAME, New MapiString(Tags.PR_DISPLAY_NAME, Name)},
                {Tags.PR_IPM_SUBTREE_ENTRYID, New MapiBinary(Tags.PR_IPM_SUBTREE_ENTRYID, EntryId(0))}}
        End Function
    End Class

    Public Class IMsgStore
        Inherits IUnknown
        Private ReadOnly store As MailStoreFile

        Friend Sub New(ByVal store As MailStoreFile)
            Me.store = store
        End Sub

        ' Opens a folder of this store; any other entry ID gives Nothing.
        Public Sub OpenEntry(ByVal entryId As ENTRYID, ByVal iid As Guid, ByVal flags As Integer, ByRef objType As MAPI.TYPE, ByRef obj As IUnknown)
            Dim f As StoreFolder = TryCast(MailStoreFile.Lookup(entryId.Bytes), StoreFolder)
            If f Is Nothing OrElse Not store.Entries.Contains(f) Then
                obj = Nothing
                Return
            End If
            objType = MAPI.TYPE.DIR
            obj = New IMAPIFolder(store, f)
        End Sub

        Public Sub GetProps(ByVal propTags As Tags(), ByVal flags As Integer, ByRef props As Value())
            Dim bag As Dictionary(Of Tags, Value) = store.GetPropBag()
            props = propTags.Select(Function(t) If(bag.ContainsKey(t), bag(t), Nothing)).ToArray()
        End Sub
    End Class

    Public Class IMAPIFolder
        Inherits IUnknown
        Private ReadOnly store As MailStoreFile
        Private ReadOnly folder As StoreFolder

        Friend Sub New(ByVal store As MailStoreFile, ByVal folder As StoreFolder)
            Me.store = store
            Me.folder = folder
        End Sub

        ' Only the hierarchy table (the subfolders) can be opened as a property.
        Public Sub OpenProperty(ByVal propTag As Tags, ByVal iid As Guid, ByVal interfaceOptions As Integer, ByVal flags As Integer, ByRef obj As IUnknown)
            If propTag <> Tags.PR_CONTAINER_HIERARCHY OrElse iid <> IMAPITable.IID Then
                obj = Nothing
                Return
            End If
            Dim rows As New List(Of Dictionary(Of Tags, Value))
            For Each f As StoreFolder In folder.Folders
                rows.Add(New Dictionary(Of Tags, Value) From {
                    {Tags.PR_ENTRYID, New MapiBinary(Tags.PR_ENTRYID, store.EntryId(f.Number))},
                    {Tags.PR_DISPLAY_NAME, New MapiString(Tags.PR_DISPLAY_NAME, f.Name)},
                    {Tags.PR_SUBFOLDERS, New MapiBoolean(Tags.PR_SUBFOLDERS, f.Folders.Count > 0)}})
            Next
            obj = New IMAPITable(rows)
        End Sub

        Public Sub GetContentsTable(ByVal flags As Integer, ByRef table As IMAPITable)
            table = New IMAPITable(folder.Messages.Select(Function(m) m.Props).ToList())
        End Sub
    End Class

    Public Class IMAPITable
        Inherits IUnknown
        Public Shared ReadOnly IID As New Guid("00020301-0000-0000-C000-000000000046")

        Private ReadOnly rows As List(Of Dictionary(Of Tags, Value))
        Private columns As Tags() = {}
        Private position As Integer

        Friend Sub New(ByVal rows As List(Of Dictionary(Of Tags, Value)))
            Me.rows = rows
        End Sub

        Public Sub SetColumns(ByVal propTags As Tags(), ByVal flags As Integer)
            columns = propTags
        End Sub

        Public Sub GetRowCount(ByRef count As Integer)
            count = rows.Count
        End Sub

        ' Reads up to count rows from the cursor on, one column per tag given to SetColumns; a
        ' property the row lacks is Nothing.
        Public Sub QueryRows(ByVal count As Integer, ByVal flags As Integer, ByRef values As Value(,))
            Dim n As Integer = Math.Max(Math.Min(count, rows.Count - position), 0)
            values = New Value(n - 1, columns.Length - 1) {}
            For r As Integer = 0 To n - 1
                For c As Integer = 0 To columns.Length - 1
                    Dim v As Value = Nothing
                    rows(position + r).TryGetValue(columns(c), v)
                    values(r, c) = v
                Next
            Next
            position += n
        End Sub
    End Class

End Namespace
