Imports System.ComponentModel
Imports System.Security

' The contracts plug-ins are built against. A file-type plug-in is a class named Spider_Plugin in
' a namespace named after its assembly, in a plugins\*.splugin file; a validator plug-in is a
' class named spiderValidator in the same way. Both reference this program's assembly.
' Global keeps these namespaces outside the root namespace, as the files import them.

Namespace Global.SpiderPluginInterfaces

    Public Interface SpiderPlugin
        ReadOnly Property Name As String
        ReadOnly Property description As String
        ''' <summary>
        ''' The file extensions handled, without the dot.
        ''' </summary>
        ReadOnly Property extensions As ArrayList
        ''' <summary>
        ''' Called before each file with the host that checks text for matches.
        ''' </summary>
        Sub Initialize(ByVal host As sHost)
        ''' <summary>
        ''' Reads pPath and hands its text to the host's check_match, with hits recorded against
        ''' tologpath under the location loc. Returns the hits check_match collected, or Nothing to
        ''' let the built-in readers take the file.
        ''' </summary>
        Function process_file(ByVal pPath As String, ByVal tologpath As String, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByVal loc As String, ByVal attachment As Boolean) As ArrayList
    End Interface

    ''' <summary>
    ''' The program's side of a plug-in: it builds location strings and runs the search patterns
    ''' over text, recording hits the same way the built-in readers do.
    ''' </summary>
    Public Class sHost

        ''' <summary>
        ''' Returns the location string loc with one more element, for example
        ''' add_loc_node("", "Line", "12", False, "") gives
        ''' &lt;line desc="Line" isSubLevel="False"&gt;12&lt;/line&gt;. isSubLevel marks a container (a
        ''' branch in the results tree) rather than a position. An empty tag is made from desc.
        ''' </summary>
        Public Function add_loc_node(ByVal loc As String, ByVal desc As String, ByVal value As String, ByVal isSubLevel As Boolean, ByVal tag As String) As String
            If String.IsNullOrEmpty(tag) Then
                tag = String.Empty
                For Each c As Char In If(desc, String.Empty).ToLowerInvariant
                    If (c >= "a"c And c <= "z"c) Or (c >= "0"c And c <= "9"c) Then tag &= c
                Next
                If tag = String.Empty OrElse Char.IsDigit(tag(0)) Then tag = "node" & tag
            End If
            Return loc & "<" & tag & " desc=""" & SecurityElement.Escape(If(desc, tag)) & """ isSubLevel=""" & isSubLevel.ToString & """>" & _
                SecurityElement.Escape(If(value, String.Empty)) & "</" & tag & ">"
        End Function

        ''' <summary>
        ''' Runs the search patterns over line; hits are stored for the file path at location
        ''' nodeId and added to names as "rowid;match". True when anything matched.
        ''' </summary>
        Public Function check_match(ByVal line As String, ByVal path As String, ByRef names As ArrayList, ByVal nodeId As String) As Boolean
            If String.IsNullOrEmpty(line) Then Return False
            If names Is Nothing Then names = New ArrayList
            Return Global.spider4.Module1.is_match(line, path, names, If(nodeId, String.Empty))
        End Function

    End Class

End Namespace

Namespace Global.spiderValidatorPluginInterface

    Public Interface spiderValidator
        Sub Inititalize()
    End Interface

End Namespace
