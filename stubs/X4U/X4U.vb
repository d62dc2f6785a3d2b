' Stand-in for the outside X4U library (X4UMapi, which reads a message body through MAPI). Not the
' original: it reads PR_BODY of a message from the MAPI33 stand-in's mail store.
Imports MAPI33
Imports MAPI33.MapiTypes

Namespace X4U.OutlookX

    Public NotInheritable Class X4UMapi
        Public Shared Function GetMessageBody(ByVal mapiObject As Object) As String
            Dim body As Value = Nothing
            CType(mapiObject, StoreMessage).Props.TryGetValue(Tags.PR_BODY, body)
            Return If(body Is Nothing, "", CType(body, MapiString).Value)
        End Function
    End Class

End Namespace
