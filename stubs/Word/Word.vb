' Stand-in for Microsoft.Office.Interop.Word (Word's COM interop). Not the original: Word cannot
' run here, so a document is its file's bytes, and Find.Execute replaces text in place, in both of
' the forms a .doc keeps text in (8-bit Windows-1252 and UTF-16LE). A replacement must be as long
' as the text it replaces, so the file keeps its layout. Text split across the file's internal
' blocks is not found.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Word

    Public Enum WdReplace As Integer
        wdReplaceNone = 0
        wdReplaceOne = 1
        wdReplaceAll = 2
    End Enum

    <CoClass(GetType(ApplicationClass))>
    Public Interface Application
        ReadOnly Property Documents As Documents
        Sub Quit()
    End Interface

    Public Class ApplicationClass
        Implements Application
        Private ReadOnly docs As New Documents()

        Public ReadOnly Property Documents As Documents Implements Application.Documents
            Get
                Return docs
            End Get
        End Property

        ' Documents still open are closed without saving.
        Public Sub Quit() Implements Application.Quit
            docs.OpenDocs.Clear()
        End Sub
    End Class

    Public Class Documents
        Friend ReadOnly OpenDocs As New List(Of Document)

        Friend Sub New()
        End Sub

        Public Function Open(ByVal FileName As Object) As Document
            Dim d As New Document(CStr(FileName), Me)
            OpenDocs.Add(d)
            Return d
        End Function
    End Class

    Public Class Document
        Private ReadOnly path As String
        Private ReadOnly owner As Documents
        Friend ReadOnly Bytes As Byte()

        Friend Sub New(ByVal path As String, ByVal owner As Documents)
            Me.path = path
            Me.owner = owner
            Bytes = File.ReadAllBytes(path)
        End Sub

        Public ReadOnly Property Content As Range
            Get
                Return New Range(Me)
            End Get
        End Property

        Public Sub Save()
            File.WriteAllBytes(path, Bytes)
        End Sub

        ' Closes without saving; call Save first to keep the changes.
        Public Sub Close()
            owner.OpenDocs.Remove(Me)
        End Sub
    End Class

    Public Class Range
        Private ReadOnly doc As Document

        Friend Sub New(ByVal doc As Document)
            Me.doc = doc
        End Sub

        Public ReadOnly Property Find As Find
            Get
                Return New Find(doc)
            End Get
        End Property
    End Class

    Public Class Find
        Private ReadOnly doc As Document

        Friend Sub New(ByVal doc As Document)
            Me.doc = doc
        End Sub

        ' True when FindText occurs (case-sensitive). With Replace wdReplaceOne or wdReplaceAll the
        ' first or every occurrence becomes ReplaceWith.
        Public Function Execute(Optional ByVal FindText As Object = Nothing, Optional ByVal ReplaceWith As Object = Nothing,
                                Optional ByVal Replace As Object = WdReplace.wdReplaceNone) As Boolean
            Dim what As String = CStr(FindText)
            Dim mode As WdReplace = CType(Replace, WdReplace)
            If what = "" Then Return False
            If mode <> WdReplace.wdReplaceNone AndAlso CStr(ReplaceWith).Length <> what.Length Then
                Throw New ArgumentException("Replacement text must be as long as the text it replaces.")
            End If
            Dim found As Boolean = False
            For Each enc As Encoding In New Encoding() {Encoding.GetEncoding(1252), Encoding.Unicode}
                Dim pattern As Byte() = enc.GetBytes(what)
                Dim i As Integer = IndexOf(doc.Bytes, pattern, 0)
                While i >= 0
                    found = True
                    If mode = WdReplace.wdReplaceNone Then Return True
                    enc.GetBytes(CStr(ReplaceWith)).CopyTo(doc.Bytes, i)
                    If mode = WdReplace.wdReplaceOne Then Return True
                    i = IndexOf(doc.Bytes, pattern, i + pattern.Length)
                End While
            Next
            Return found
        End Function

        Private Shared Function IndexOf(ByVal data As Byte(), ByVal pattern As Byte(), ByVal start As Integer) As Integer
            For i As Integer = start To data.Length - pattern.Length
                Dim j As Integer = 0
                While j < pattern.Length AndAlso data(i + j) = pattern(j)
                    j += 1
                End While
                If j = pattern.Length Then Return i
            Next
            Return -1
        End Function
    End Class

End Namespace
