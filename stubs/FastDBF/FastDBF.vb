' Stand-in for the outside SocialExplorer.IO.FastDBF library. Not the original: a small reader
' for dBase III (.dbf) tables written for this project. It reads the file header, the field
' descriptors and then one fixed-length record at a time, with the deleted flag ('*').
Imports System.IO
Imports System.Text

Namespace SocialExplorer.IO.FastDBF

    Public Class DbfHeader
        Public ReadOnly Property RecordCount As Integer
        Public ReadOnly Property HeaderLength As Integer
        Public ReadOnly Property RecordLength As Integer
        Friend ReadOnly ColumnLengths As New List(Of Integer)

        ' Header: byte 0 version, 1-3 date, 4-7 record count, 8-9 header length, 10-11 record
        ' length, then 32-byte field descriptors from byte 32 up to a 0x0D terminator
        ' (name 0-10, type 11, length 16, decimals 17).
        Friend Sub New(ByVal r As BinaryReader)
            Dim head() As Byte = r.ReadBytes(32)
            If head.Length < 32 Then Throw New InvalidDataException("File is too short for a dBase header.")
            RecordCount = BitConverter.ToInt32(head, 4)
            HeaderLength = BitConverter.ToUInt16(head, 8)
            RecordLength = BitConverter.ToUInt16(head, 10)
            Do
                Dim field() As Byte = r.ReadBytes(32)
                If field.Length = 0 OrElse field(0) = &HD Then Exit Do
                If field.Length < 32 Then Throw New InvalidDataException("Field descriptors are cut short.")
                ColumnLengths.Add(field(16))
            Loop
        End Sub
    End Class

    Public Class DbfRecord
        Private ReadOnly header As DbfHeader
        Private ReadOnly values As New List(Of String)
        Public Property IsDeleted As Boolean

        Public Sub New(ByVal header As DbfHeader)
            Me.header = header
        End Sub

        Public ReadOnly Property ColumnCount As Integer
            Get
                Return header.ColumnLengths.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As String
            Get
                Return values(index)
            End Get
        End Property

        ' Text fields are space-padded on the right and numbers on the left; both are trimmed.
        Friend Sub Fill(ByVal raw() As Byte)
            Dim enc As Encoding = Encoding.GetEncoding(28591)
            values.Clear()
            IsDeleted = (raw(0) = AscW("*"c))
            Dim pos As Integer = 1
            For Each len As Integer In header.ColumnLengths
                values.Add(enc.GetString(raw, pos, len).Trim(" "c, ChrW(0)))
                pos += len
            Next
        End Sub
    End Class

    Public Class DbfFile
        Private stream As FileStream
        Private reader As BinaryReader
        Private recordsRead As Integer
        Public ReadOnly Property Header As DbfHeader

        Public Sub Open(ByVal path As String, ByVal mode As FileMode)
            stream = New FileStream(path, mode, FileAccess.Read)
            reader = New BinaryReader(stream)
            _Header = New DbfHeader(reader)
            stream.Position = Header.HeaderLength
            recordsRead = 0
        End Sub

        ' False once the header's record count is reached or the file ends (0x1A marks the end).
        Public Function ReadNext(ByVal rec As DbfRecord) As Boolean
            If recordsRead >= Header.RecordCount Then Return False
            Dim raw() As Byte = reader.ReadBytes(Header.RecordLength)
            If raw.Length < Header.RecordLength OrElse raw(0) = &H1A Then Return False
            rec.Fill(raw)
            recordsRead += 1
            Return True
        End Function

        Public Sub Close()
            If stream IsNot Nothing Then stream.Close()
            stream = Nothing
            reader = Nothing
        End Sub
    End Class

End Namespace
