Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Path helpers: environment expansion of stored paths, and the path regexes ("globs") that
''' Module1.do_glob and the Global Ignore list match against scanned paths, ignoring case.
''' </summary>
Public Module PathUtil

    ''' <summary>
    ''' Expands %VAR% environment variables, e.g. "%USERPROFILE%\Documents".
    ''' </summary>
    Public Function expand_path(ByVal s As String) As String
        If String.IsNullOrEmpty(s) Then Return String.Empty
        Return Environment.ExpandEnvironmentVariables(s)
    End Function

    ''' <summary>
    ''' A regex that matches exactly this path, from start to end, and no other.
    ''' </summary>
    Public Function path2glob(ByVal path As String) As String
        Return "^" & Regex.Escape(path) & "$"
    End Function

    ''' <summary>
    ''' For each key of src (a skip path or content type pattern) puts its regex into dest under
    ''' the same key.
    ''' </summary>
    Public Sub paths2globs(ByVal src As Hashtable, ByVal dest As Hashtable)
        For Each key As Object In src.Keys
            dest(key) = wildcard2glob(CStr(key))
        Next
    End Sub

    ' * matches any run of characters within one path part, ? one character, and \ or / either
    ' separator. The pattern matches the path itself and everything below it. A pattern with no
    ' root (no drive, UNC or leading separator) may start at any path part, so "*.tmp" matches
    ' every .tmp file and "Temp" every folder named Temp.
    Private Function wildcard2glob(ByVal pattern As String) As String
        Dim p As String = pattern.TrimEnd("\"c, "/"c)
        If p = String.Empty Then p = pattern

        Dim rooted As Boolean = p.StartsWith("\") Or p.StartsWith("/") Or Regex.IsMatch(p, "^[A-Za-z]:")
        Dim sb As New StringBuilder
        If rooted Then
            sb.Append("^")
        Else
            sb.Append("(^|[\\/])")
        End If

        For Each c As Char In p
            Select Case c
                Case "*"c
                    sb.Append("[^\\/]*")
                Case "?"c
                    sb.Append("[^\\/]")
                Case "\"c, "/"c
                    sb.Append("[\\/]")
                Case Else
                    sb.Append(Regex.Escape(c.ToString))
            End Select
        Next

        sb.Append("([\\/].*)?$")
        Return sb.ToString
    End Function

End Module
