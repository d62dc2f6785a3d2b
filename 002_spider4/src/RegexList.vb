Partial Module Module1
    ' The rest of RegexList: the head of the chain for the walkers, and the look-up that tells
    ' whether a regex string is already held in memory.
    Partial Public Class RegexList

        Public Class RAMResult
            Public result As SearchResult = SearchResult.cleared
        End Class

        Public ReadOnly Property Head() As RegexEntry
            Get
                Return REHead
            End Get
        End Property

        Public Function CheckRAM(ByVal regex As String) As RAMResult
            Dim found As New RAMResult
            Dim CurRE As RegexEntry = REHead
            Do While Not CurRE Is Nothing
                If CurRE.RegString = regex Then
                    found.result = SearchResult.match
                    Exit Do
                End If
                CurRE = CurRE.NextItem
            Loop
            Return found
        End Function
    End Class
End Module
