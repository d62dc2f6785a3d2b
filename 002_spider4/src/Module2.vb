Imports System.IO
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

''' <summary>
''' Secure delete and the test of which files the redact actions may rewrite.
''' </summary>
Public Module Module2

    Public Enum WipeTarget
        File
    End Enum

    Public Enum WipeMethod
        Delete
        Overwrite_with_nulls
        DoD_3Pass
        DoD_7Pass
    End Enum

    Public Enum WipeWhenDone
        Delete
    End Enum

    ' Byte written by each pass; -1 means random bytes. The 3-pass set is DoD 5220.22-M (E):
    ' zeros, ones, random. The 7-pass set is the ECE variant: E, then one fixed character, then E.
    Private ReadOnly DoD3Passes() As Integer = {&H0, &HFF, -1}
    Private ReadOnly DoD7Passes() As Integer = {&H0, &HFF, -1, &H96, &H0, &HFF, -1}
    Private ReadOnly NullPass() As Integer = {&H0}

    ' Plain-text types go to RedactInTextFile; the zipped-XML types to RedactInZipFile.
    Private ReadOnly TextRedactExts() As String = {".txt", ".csv", ".tsv", ".log", ".xml", ".htm", ".html", ".rtf"}
    Private ReadOnly ZipXMLRedactExts() As String = {".docx", ".xlsx", ".odt", ".ods", ".odp"}

    ''' <summary>
    ''' Overwrites the file with the passes of method, flushing each to disk, then deletes it.
    ''' Returns False when the file is missing or any step fails; unless quiet, the failure is
    ''' also shown in a message box.
    ''' </summary>
    Public Function wipe(ByVal path As String, ByVal target As WipeTarget, ByVal method As WipeMethod, ByVal whenDone As WipeWhenDone, ByVal quiet As Boolean) As Boolean
        Try
            If Not File.Exists(path) Then
                Throw New FileNotFoundException("File not found.", path)
            End If

            Select Case method
                Case WipeMethod.Overwrite_with_nulls
                    overwrite(path, NullPass)
                Case WipeMethod.DoD_3Pass
                    overwrite(path, DoD3Passes)
                Case WipeMethod.DoD_7Pass
                    overwrite(path, DoD7Passes)
            End Select

            If whenDone = WipeWhenDone.Delete Then
                File.Delete(path)
            End If
            Return True
        Catch ex As Exception
            Debug.WriteLine("wipe -> " & path & " -> " & ex.ToString)
            If Not quiet Then
                MsgBox("Unable to wipe " & path & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, My.Resources.OUR_NAME)
            End If
            Return False
        End Try
    End Function

    Private Sub overwrite(ByVal path As String, ByVal passes() As Integer)
        Dim buffer(65535) As Byte
        Dim rng As New RNGCryptoServiceProvider
        Using fs As New FileStream(path, FileMode.Open, FileAccess.Write, FileShare.None)
            Dim length As Long = fs.Length
            For Each pass As Integer In passes
                If pass >= 0 Then
                    For i As Integer = 0 To buffer.Length - 1
                        buffer(i) = CByte(pass)
                    Next
                End If
                fs.Position = 0
                Dim written As Long = 0
                While written < length
                    Dim count As Integer = CInt(Math.Min(buffer.Length, length - written))
                    If pass < 0 Then rng.GetBytes(buffer)
                    fs.Write(buffer, 0, count)
                    written += count
                End While
                fs.Flush(True)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' True when the file exists but cannot be opened exclusively (another handle holds it).
    ''' </summary>
    Public Function FileInUse(ByVal path As String) As Boolean
        If Not File.Exists(path) Then Return False
        Try
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.None)
            End Using
            Return False
        Catch ex As IOException
            Return True
        Catch ex As UnauthorizedAccessException
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Redactability is decided by file type: an existing, writable file whose extension the
    ''' redactors handle (text, zipped XML, .doc), or a Mozilla mailbox, which is plain text.
    ''' Archives and everything else are not redactable.
    ''' </summary>
    Public Function RedactablePath(ByVal path As String) As Boolean
        If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return False
        If (File.GetAttributes(path) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then Return False

        fillRedactableTables()

        Dim ext As String = IO.Path.GetExtension(path)
        If ext <> String.Empty Then
            If RedactableTxt.ContainsKey(ext) Or RedactableZipXML.ContainsKey(ext) Or ext.ToLower = ".doc" Then Return True
        End If

        Dim moz As New Regex(My.Resources.MOZ_MAIL, RegexOptions.IgnoreCase)
        Dim moz2 As New Regex(My.Resources.MOZ_MAIL2, RegexOptions.IgnoreCase)
        Return moz.IsMatch(path) Or moz2.IsMatch(path)
    End Function

    ' The redact callers look extensions up in these tables (keys with the leading dot), so they
    ' get their entries here unless something filled them already.
    Private Sub fillRedactableTables()
        If RedactableTxt.Count = 0 Then
            For Each ext As String In TextRedactExts
                RedactableTxt.Add(ext, "1")
            Next
        End If
        If RedactableZipXML.Count = 0 Then
            For Each ext As String In ZipXMLRedactExts
                RedactableZipXML.Add(ext, "1")
            Next
        End If
    End Sub

End Module
