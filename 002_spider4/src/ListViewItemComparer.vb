' Sorts a ListView by one column, in the given order, comparing the column's text as a number,
' a date or plain text: sortType "Text" compares text only, otherwise two numbers compare as
' numbers and two dates as dates.
Public Class ListViewItemComparer
    Implements IComparer

    Private col As Integer
    Private order As SortOrder
    Private sortType As String

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder, ByVal sortType As String)
        Me.col = column
        Me.order = order
        Me.sortType = sortType
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As String = CType(x, ListViewItem).SubItems(col).Text
        Dim b As String = CType(y, ListViewItem).SubItems(col).Text
        Dim result As Integer
        Dim da, db As Double
        Dim ta, tb As DateTime
        If sortType <> "Text" AndAlso Double.TryParse(a, da) AndAlso Double.TryParse(b, db) Then
            result = da.CompareTo(db)
        ElseIf sortType <> "Text" AndAlso DateTime.TryParse(a, ta) AndAlso DateTime.TryParse(b, tb) Then
            result = DateTime.Compare(ta, tb)
        Else
            result = String.Compare(a, b)
        End If
        If order = SortOrder.Descending Then result = -result
        Return result
    End Function
End Class
