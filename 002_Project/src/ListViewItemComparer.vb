''' <summary>
''' 一覧表の列によるソート (order 0:昇順、1:降順、列 2 は日時として比較)
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    ''' <summary>
    ''' m_Column indexes SubItems, where index 0 is the item's own text.
    ''' </summary>
    Private m_Column As Integer
    Private m_Order As Integer

    Public Sub New(ByVal column As Integer, ByVal order As Integer)
        m_Column = column
        m_Order = order
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim strX As String = CType(x, ListViewItem).SubItems(m_Column).Text
        Dim strY As String = CType(y, ListViewItem).SubItems(m_Column).Text
        Dim ret As Integer

        If m_Column = 2 Then
            ' CDate parses with the current culture and throws on text that is not a date, so
            ' every row must hold a date in column 2.
            ret = DateTime.Compare(CDate(strX), CDate(strY))
        Else
            ret = String.Compare(strX, strY)
        End If
        ' Any order other than 1 sorts ascending; for example, 1 becomes -1 when the order is 1.
        If m_Order = 1 Then ret = -ret

        Return ret
    End Function

End Class
