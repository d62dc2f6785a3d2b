' Stand-in for Microsoft.Office.Interop.Outlook (Outlook's COM interop). Not the original: Outlook
' cannot run here, so its "MAPI" namespace finds messages in the mail store files that the MAPI33
' stand-in has opened (see MAPI33/MailStore.vb), by the hex entry IDs of the MAPI tables.
Imports System.Collections
Imports System.IO
Imports System.Linq
Imports MAPI33

Namespace Microsoft.Office.Interop.Outlook

    Public Class Application
        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            If Type <> "MAPI" Then Throw New ArgumentException("Only the MAPI namespace exists.")
            Return New [NameSpace]()
        End Function
    End Class

    Public Class [NameSpace]
        Friend Sub New()
        End Sub

        Public Function GetItemFromID(ByVal EntryIDItem As String, Optional ByVal EntryIDStore As Object = Nothing) As Object
            Dim eid As Byte() = Enumerable.Range(0, EntryIDItem.Length \ 2).Select(Function(i) Convert.ToByte(EntryIDItem.Substring(i * 2, 2), 16)).ToArray()
            If EntryIDStore IsNot Nothing AndAlso Not EntryIDItem.StartsWith(CStr(EntryIDStore), StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("The item is not in the given store.")
            End If
            Dim m As StoreMessage = TryCast(MailStoreFile.Lookup(eid), StoreMessage)
            If m Is Nothing Then Throw New ArgumentException("No message with entry ID " & EntryIDItem)
            Return New MailItem(m)
        End Function

        ''' <summary>
        ''' Does nothing here, unlike Outlook, where Logoff ends the MAPI session.
        ''' </summary>
        Public Sub Logoff()
        End Sub
    End Class

    Public Class MailItem
        Private ReadOnly msg As StoreMessage

        Friend Sub New(ByVal msg As StoreMessage)
            Me.msg = msg
        End Sub

        ' The underlying MAPI message, as Outlook hands it to MAPI helpers.
        Public ReadOnly Property MAPIOBJECT As Object
            Get
                Return msg
            End Get
        End Property

        Public ReadOnly Property Attachments As Attachments
            Get
                Return New Attachments(msg.Attachments.Select(Function(a) New Attachment(a.Key, a.Value)))
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Only enumerates, unlike Outlook's Attachments collection, which also has Count and a 1-based
    ''' Item.
    ''' </summary>
    Public Class Attachments
        Implements IEnumerable
        Private ReadOnly items As List(Of Attachment)

        Friend Sub New(ByVal items As IEnumerable(Of Attachment))
            Me.items = items.ToList()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class Attachment
        Private ReadOnly data As Byte()
        Public ReadOnly Property FileName As String

        Friend Sub New(ByVal fileName As String, ByVal data As Byte())
            Me.FileName = fileName
            Me.data = data
        End Sub

        Public Sub SaveAsFile(ByVal Path As String)
            File.WriteAllBytes(Path, data)
        End Sub
    End Class

End Namespace
