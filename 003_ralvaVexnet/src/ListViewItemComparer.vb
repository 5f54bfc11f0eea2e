Option Strict Off
Option Explicit On

''' <summary>
''' Sorts ListView items by the text of one column, in the given order.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    ''' <summary>
    ''' Index into SubItems; 0 is the item's own text, 1 and up are the later columns.
    ''' </summary>
    Private col As Integer
    Private order As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        col = column
        Me.order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim a As ListViewItem = CType(x, ListViewItem)
        Dim b As ListViewItem = CType(y, ListViewItem)
        ' An item with too few columns compares as an empty string, so it sorts before any item
        ' that has text in that column when the order is ascending.
        Dim sa As String = If(col < a.SubItems.Count, a.SubItems(col).Text, String.Empty)
        Dim sb As String = If(col < b.SubItems.Count, b.SubItems(col).Text, String.Empty)
        Dim returnVal As Integer = String.Compare(sa, sb, StringComparison.CurrentCultureIgnoreCase)
        ' Only Descending flips the sign; None and Ascending both keep the ascending result.
        If order = SortOrder.Descending Then returnVal *= -1
        Return returnVal
    End Function
End Class
