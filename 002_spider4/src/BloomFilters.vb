Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Bloom filter files: one per search pattern, holding the known values a pattern's matches are
''' kept for. Loaded filters are kept in Module1.bloomTable, keyed by file name.
''' </summary>
Public Module BloomFilters

    ''' <summary>
    ''' A bit-array bloom filter. On disk (.sbf):
    '''   bytes 0-3    "SBF1" in ASCII
    '''   bytes 4-7    bit count m, Int32 little-endian, above 0
    '''   bytes 8-11   hash count k, Int32 little-endian, above 0
    '''   bytes 12-    the m bits in (m + 7) \ 8 bytes; bit i is (byte(i \ 8) >> (i Mod 8)) And 1
    ''' A value sets the bits (h1 + i * h2) Mod m for i = 0 to k - 1, where h1 and h2 are bytes 0-3
    ''' and 4-7 of the MD5 digest of its UTF-8 bytes, read as unsigned little-endian integers.
    ''' </summary>
    Public Class BloomBitFilter
        Private Const Magic As String = "SBF1"
        Private bits() As Byte
        Private bitCount As Integer
        Private hashCount As Integer

        Private Sub New(ByVal numBits As Integer, ByVal numHashes As Integer)
            bitCount = numBits
            hashCount = numHashes
            ReDim bits((numBits + 7) \ 8 - 1)
        End Sub

        Private Function bitIndexes(ByVal value As String) As Long()
            Dim digest() As Byte
            Using hasher As MD5 = MD5.Create()
                digest = hasher.ComputeHash(Encoding.UTF8.GetBytes(If(value, String.Empty)))
            End Using
            Dim h1 As Long = digest(0) Or (CLng(digest(1)) << 8) Or (CLng(digest(2)) << 16) Or (CLng(digest(3)) << 24)
            Dim h2 As Long = digest(4) Or (CLng(digest(5)) << 8) Or (CLng(digest(6)) << 16) Or (CLng(digest(7)) << 24)
            Dim idx(hashCount - 1) As Long
            For i As Integer = 0 To hashCount - 1
                idx(i) = (h1 + i * h2) Mod bitCount
            Next
            Return idx
        End Function

        Public Function Contains(ByVal value As String) As Boolean
            For Each i As Long In bitIndexes(value)
                If (bits(CInt(i \ 8)) And CByte(1 << CInt(i Mod 8))) = 0 Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Throws InvalidDataException when the file is not a bloom filter file.
        ''' </summary>
        Public Shared Function Load(ByVal fileName As String) As BloomBitFilter
            Using r As New BinaryReader(File.OpenRead(fileName))
                If Encoding.ASCII.GetString(r.ReadBytes(4)) <> Magic Then Throw New InvalidDataException("Not a bloom filter file: " & fileName)
                Dim m As Integer = r.ReadInt32
                Dim k As Integer = r.ReadInt32
                If m < 1 Or k < 1 Then Throw New InvalidDataException("Bad bloom filter header: " & fileName)
                Dim filter As New BloomBitFilter(m, k)
                Dim data() As Byte = r.ReadBytes(filter.bits.Length)
                If data.Length <> filter.bits.Length Then Throw New InvalidDataException("Bloom filter file cut short: " & fileName)
                filter.bits = data
                Return filter
            End Using
        End Function
    End Class

    ''' <summary>
    ''' The filter file of a pattern: "&lt;data folder&gt;/Bloom/&lt;pattern name&gt;.sbf", the data folder
    ''' being LocalApplicationData/Spider, or the program's folder when running portable.
    ''' Characters other than letters, digits, space, '-', '_' and '.' become '_'.
    ''' </summary>
    Public Function generateBloomFileName(ByVal patternName As String) As String
        Dim dataDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Spider")
        If SpiderRunPortable Then dataDir = Application.StartupPath
        Dim safeName As New StringBuilder
        For Each c As Char In If(patternName, String.Empty)
            If Char.IsLetterOrDigit(c) Or c = " "c Or c = "-"c Or c = "_"c Or c = "."c Then
                safeName.Append(c)
            Else
                safeName.Append("_"c)
            End If
        Next
        Return Path.Combine(Path.Combine(dataDir, "Bloom"), safeName.ToString & ".sbf")
    End Function

    ''' <summary>
    ''' Takes a filter file name or a pattern name, and tells whether a bloom filter file is
    ''' there for it.
    ''' </summary>
    Public Function confirmBloomExists(ByVal nameOrFile As String) As Boolean
        If String.IsNullOrEmpty(nameOrFile) Then Return False
        Dim fileName As String = nameOrFile
        If Not (Path.IsPathRooted(nameOrFile) AndAlso File.Exists(nameOrFile)) Then
            fileName = generateBloomFileName(nameOrFile)
        End If
        If Not File.Exists(fileName) Then Return False
        Try
            Using r As New BinaryReader(File.OpenRead(fileName))
                Return Encoding.ASCII.GetString(r.ReadBytes(4)) = "SBF1"
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the loaded BloomBitFilter, or Nothing when the file is missing or unreadable.
    ''' </summary>
    Public Function loadBloomValidator(ByVal fileName As String) As Object
        If String.IsNullOrEmpty(fileName) OrElse Not File.Exists(fileName) Then
            sDebugPrint("loadBloomValidator -> bloom filter file not found: " & fileName)
            Return Nothing
        End If
        Try
            Return BloomBitFilter.Load(fileName)
        Catch ex As Exception
            sDebugPrint("loadBloomValidator -> unable to load bloom filter " & fileName & ": " & ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The filter held in bloomTable for this file, loaded and added on first use. An entry left
    ''' empty by an earlier failed load is tried again once the file exists.
    ''' </summary>
    Friend Function getBloomFilter(ByVal fileName As String) As BloomBitFilter
        SyncLock bloomTable.SyncRoot
            Dim filter As BloomBitFilter = TryCast(bloomTable(fileName), BloomBitFilter)
            If filter Is Nothing AndAlso (Not bloomTable.ContainsKey(fileName) OrElse File.Exists(fileName)) Then
                filter = TryCast(loadBloomValidator(fileName), BloomBitFilter)
                bloomTable(fileName) = filter
            End If
            Return filter
        End SyncLock
    End Function

    ''' <summary>
    ''' The form a value is stored and looked up in, after the pattern's options.
    ''' </summary>
    Public Function normaliseBloomValue(ByVal value As String, ByVal opts As BloomFilterOpt) As String
        If opts Is Nothing Then Return value
        Dim sb As New StringBuilder
        For Each c As Char In If(value, String.Empty)
            If opts.noPunctuation AndAlso Char.IsPunctuation(c) Then Continue For
            If opts.noWhitespace AndAlso Char.IsWhiteSpace(c) Then Continue For
            sb.Append(c)
        Next
        If opts.allLowercase Then Return sb.ToString.ToLowerInvariant
        Return sb.ToString
    End Function

End Module
