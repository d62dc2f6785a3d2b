' The bloom-filter options of a search pattern: how a match is normalised before it is looked
' up, and which filter file holds the known values.
<Serializable()> Public Class BloomFilterOpt
    Public allLowercase As Boolean
    Public noPunctuation As Boolean
    Public noWhitespace As Boolean
    Public bloomFilterFileName As String = String.Empty
    Public subGroupExp As String = String.Empty

    Public Shared Function getBlankBloomOpts() As BloomFilterOpt
        Return New BloomFilterOpt
    End Function
End Class
