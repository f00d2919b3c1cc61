Public Class ListViewItemComparer
    Implements System.Collections.IComparer

    Sub New()
        ' Initialize the column to '0'.
        col = 0
        order = SortOrder.Ascending
    End Sub

    Private col As Integer

    Private order As SortOrder

    Sub New(ByVal column As Integer, ByVal order As SortOrder)
        ' Initialize the column to a specified value.
        Me.col = column
        Me.order = order
    End Sub

    ''' <summary>
    ''' Compares the text of subitem col with culture-sensitive String.Compare, so numbers sort as
    ''' text ("10" before "9"). Both items need that column or SubItems throws. Descending negates
    ''' the result.
    ''' </summary>
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim returnVal As Integer = -1

        ' Compare the two items.
        returnVal = [String].Compare(CType(x, ListViewItem).SubItems(col).Text, _
                                     CType(y, ListViewItem).SubItems(col).Text)

        ' Determine whether the sort order is descending.
        If order = SortOrder.Descending Then
            ' Invert the value returned by String.Compare.
            returnVal *= -1
        End If

        Return returnVal
    End Function
End Class
