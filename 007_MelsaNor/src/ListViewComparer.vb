''' <summary>
''' Orders list view items by one column's text, reversed for Descending (the viewers' column
''' clicks).
''' </summary>
Public Class ListViewComparer
    Implements IComparer

    Private ReadOnly m_Column As Integer
    Private ReadOnly m_Order As SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
        m_Column = column
        m_Order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer = String.Compare(CType(x, ListViewItem).SubItems(m_Column).Text, CType(y, ListViewItem).SubItems(m_Column).Text)
        If m_Order = SortOrder.Descending Then result = -result
        Return result
    End Function
End Class
