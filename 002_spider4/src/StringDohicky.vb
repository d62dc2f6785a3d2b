' Helpers that turn text and bytes into other forms: regex-escaped patterns, SHA1 hex digests, CSV
' fields, Base64 file contents and printable ASCII fragments cut from a byte buffer. set_width
' works out a window around a position, and create_frag reads that window through GetASCII, then
' collapses whitespace runs to single spaces. Strings become bytes through ASCIIEncoding, so
' characters outside ASCII arrive as question-mark bytes, which GetASCII drops.
Imports System.Text.RegularExpressions

Module StringDohicky

    Class RegexFixer
        ''' <summary>
        ''' Every byte that is not a letter or digit gets a backslash in front, so "a.b" becomes
        ''' "a\.b" and a space becomes "\ ", which Regex reads as a literal.
        ''' </summary>
        Function GetRegexSafe(ByVal bArray As Byte()) As String
            Dim bc As New System.Text.StringBuilder
            Dim i As Integer
            bc.Length = 0

            For i = 0 To bArray.Length - 1
                If (IsAlphaNum(Chr(bArray(i).ToString))) Then
                    bc.Append(Chr(bArray(i)))
                Else
                    bc.Append("\" & Chr(bArray(i)))
                End If

            Next
            Return bc.ToString
        End Function
        Function GetRegexSafe(ByVal dirty As String) As String
            Return GetRegexSafe(StrToByteArray(dirty))

        End Function

    End Class
    Function IsAlphaNum(ByVal sString As String) As Boolean

        ' Returns True only when no character falls outside 0-9A-Za-z, so an empty string counts
        ' as alphanumeric. Any other input falls through to the default False.
        If Not (sString Like "*[!0-9A-Za-z]*") Then Return True

    End Function
    Public Sub DumpByteArray(ByVal b() As Byte)

        For Each j As Byte In b

            Debug.WriteLine(j.ToString)
        Next

    End Sub
    Function StrToByteArray(ByVal str As String) As Byte()
        Dim encoding As New System.Text.ASCIIEncoding()
        Return encoding.GetBytes(str)
    End Function

    Function HashString(ByVal str As String) As String

        Dim SHA1 = New System.Security.Cryptography.SHA1CryptoServiceProvider
        Dim hash As String = ""
        ' The returned digest is not kept; the Hash property holds the same 20 bytes afterwards.
        SHA1.ComputeHash(StrToByteArray(str))
        Dim m_hash As Byte() = SHA1.Hash

        Dim strbuilder As New System.Text.StringBuilder()
        For Each b In m_hash
            ' X2 writes each byte as two uppercase hex digits, so the result is 40 characters
            ' long.
            strbuilder.Append(String.Format("{0:X2}", b))

        Next

        hash = strbuilder.ToString.Replace(" ", String.Empty)
        Return hash
    End Function
    Public Function CSVClean(ByVal str As String) As String
        Dim sb As New System.Text.StringBuilder
        ' A field is quoted when spaces at its ends, commas, quotes or line breaks could break the
        ' CSV. Inner quotes are doubled, so say "hi" becomes "say ""hi""".
        If str.StartsWith(" ") Or str.EndsWith(" ") Or str.Contains(",") Or str.Contains("""") _
            Or str.Contains(vbLf) Or str.Contains(vbCr) Then

            str = str.Replace("""", """""")
            sb.Append(""""c)
            sb.Append(str)
            sb.Append(""""c)

        Else
            sb.Append(str)

        End If
        Return sb.ToString


    End Function

    Public Function CleanPDF(ByVal str As String) As String

        Dim sb As New Text.StringBuilder
        Dim word As String = ""
        ' The lazy match stops at the first closing parenthesis, so "(Hel)(lo)" yields "Hello".
        ' Empty "()" never matches, and nested parentheses split at the inner close.
        Dim r As New System.Text.RegularExpressions.Regex("\((.+?)\)", Text.RegularExpressions.RegexOptions.Compiled)
        Dim m As System.Text.RegularExpressions.Match = r.Match(str)
        While m.Success
            word = m.ToString
            word = word.TrimStart(New [Char]() {"("c})
            word = word.TrimEnd(New [Char]() {")"c})

            sb.Append(word)
            m = m.NextMatch()

        End While

        Return sb.ToString

    End Function

    Public Function GetASCII(ByVal bArray() As Byte, ByVal startpos As Integer, ByVal runlen As Integer) As String

        Dim sb As New Text.StringBuilder
        Dim i As Integer
        Dim xctr As Integer
        Dim encoding As New System.Text.ASCIIEncoding()

        ' A non-positive length gives Nothing, while a start at or past the end gives an empty
        ' string.
        If runlen <= 0 Then
            Return Nothing
        End If

        If startpos >= bArray.Length Then
            Return ""
        End If

        sb.Length = 0
        For i = startpos To bArray.Length - 1

            ' The loop stops once xctr reaches runlen-1, so at most runlen-1 bytes are read;
            ' runlen 5 reads up to 4. Skipped question marks still count toward this limit.
            If xctr = runlen - 1 Then
                Exit For
            End If

            ' Commas and double quotes become spaces, which keeps the fragment usable as a CSV
            ' field.
            If bArray(i) = 44 Then
                sb.Append(" ")
            ElseIf bArray(i) = 10 Then
                sb.Append(vbLf)
            ElseIf bArray(i) = 13 Then
                sb.Append(vbCr)
            ElseIf bArray(i) = 63 Then
                'ignore question marks 
                xctr += 1
                Continue For
            ElseIf bArray(i) = 34 Then
                sb.Append(" ")
            ElseIf (bArray(i) >= 32) And (bArray(i) < 127) Then
                sb.Append(encoding.GetString(bArray, i, 1))
            Else
                sb.Append(" ")
            End If

            xctr += 1
        Next

        Return sb.ToString

    End Function
    Public Function ConvertFileToBase64(ByVal fileName As String) As String

        Dim attachmentBase64 As String = ""
        ' A missing file yields an empty string instead of an error.
        If My.Computer.FileSystem.FileExists(fileName) Then

            ' this code gets the bytes from a file with FileStream
            Using fs As New System.IO.FileStream(fileName,
              System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
                Dim binaryReader As New System.IO.BinaryReader(fs)
                Dim bytes() As Byte = _
                    binaryReader.ReadBytes(CInt(fs.Length))

                ' this code converts the bytes from the file 
                ' into base64 for transmitting the file
                attachmentBase64 = System.Convert.ToBase64String(bytes)

                fs.Close()

            End Using

        End If
        Return attachmentBase64
    End Function

    Sub set_width(ByVal width As Integer, ByRef startpos As Integer, ByRef runlen As Integer, ByVal size As Integer, Optional ByVal middle_len As Integer = 0)
        Dim hsize As Integer
        Dim hold As Integer

        ' Example with size 100, middle_len 10, startpos 200 and width 1000: hsize is 45, startpos
        ' becomes 155 and runlen is 100. With width 220, runlen is clipped to 65.
        hsize = (size - middle_len) / 2

        hold = startpos

        If hsize > startpos Then
            startpos = 0
        Else
            startpos = startpos - hsize
        End If

        If width < hold + hsize Then
            runlen = width - startpos
        Else
            runlen = hold + middle_len + hsize - startpos
        End If

    End Sub
    Function create_frag(ByVal startpos As Integer, ByVal runlen As Integer, ByVal foobyte() As Byte) As String
        Dim temp As String


        Dim sreader As New Regex("\s+", Text.RegularExpressions.RegexOptions.Compiled)

        Dim x As Integer = 0

        If runlen <= 0 Then Return ""

        ' One is added because GetASCII reads one byte fewer than the length it is given.
        temp = GetASCII(foobyte, startpos, runlen + 1)
        temp = sreader.Replace(temp, " ")

        Return temp

    End Function

End Module
