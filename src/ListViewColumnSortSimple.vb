''' <summary>
''' Orders ListView items by the text of the subitem at ColumnIndex, for use as a ListView's item
''' sorter. Sorting picks the direction, and None makes every pair compare equal. Values compare as
''' strings, so "10" sorts before "9".
''' </summary>
Public Class ListViewColumnSortSimple
    Implements System.Collections.IComparer

    Public ColumnIndex As Integer = 0
    Public Sorting As System.Windows.Forms.SortOrder = Windows.Forms.SortOrder.Ascending

    Public Overridable Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim Returnline As Integer
        Dim Resultline As Integer
        Dim CheckString1 As String = CType(a, Windows.Forms.ListViewItem).SubItems(ColumnIndex).Text
        Dim CheckString2 As String = CType(b, Windows.Forms.ListViewItem).SubItems(ColumnIndex).Text

        ' Resultline is returned when a's text is smaller and Returnline when it is larger, so
        ' swapping the two is all it takes to reverse the order.
        Select Case Sorting
            Case System.Windows.Forms.SortOrder.Ascending
                Resultline = -1
                Returnline = 1
            Case System.Windows.Forms.SortOrder.Descending
                Resultline = 1
                Returnline = -1
            Case System.Windows.Forms.SortOrder.None
                Resultline = 0
                Returnline = 0
        End Select

        If CheckString1 < CheckString2 Then Return Resultline
        If CheckString1 = CheckString2 Then Return 0

        Return Returnline
    End Function
End Class
