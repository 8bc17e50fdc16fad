''' <summary>
''' Sorts the rows of a ListView by the column SortColumn, in the direction Order: two cells as
''' numbers when both are numbers, as dates when both are dates, else as text.
''' With SortOrder.None the rows keep their order.
''' </summary>
Public Class ListViewColumnSorter
    Implements IComparer

    Public Property SortColumn As Integer = 0
    Public Property Order As SortOrder = SortOrder.None

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim ItemX As ListViewItem = CType(x, ListViewItem)
        Dim ItemY As ListViewItem = CType(y, ListViewItem)
        ' A row with fewer columns sorts as an empty text.
        Dim TextX As String = If(SortColumn < ItemX.SubItems.Count, ItemX.SubItems(SortColumn).Text, String.Empty)
        Dim TextY As String = If(SortColumn < ItemY.SubItems.Count, ItemY.SubItems(SortColumn).Text, String.Empty)
        Dim Result As Integer = String.Compare(TextX, TextY, StringComparison.CurrentCultureIgnoreCase)
        ' Numbers are tried first, as Date.TryParse also takes a number such as "1.5" for a date.
        Dim NumberX, NumberY As Double, DateX, DateY As Date
        If Double.TryParse(TextX, Globalization.NumberStyles.Float, Nothing, NumberX) And Double.TryParse(TextY, Globalization.NumberStyles.Float, Nothing, NumberY) Then
            Result = NumberX.CompareTo(NumberY)
        ElseIf Date.TryParse(TextX, DateX) And Date.TryParse(TextY, DateY) Then
            Result = DateX.CompareTo(DateY)
        End If

        If Order = SortOrder.Ascending Then
            Return Result
        ElseIf Order = SortOrder.Descending Then
            Return -Result
        Else
            Return 0
        End If
    End Function
End Class
