Public Class ListViewSortable
    Inherits ListView

    ''' <summary>
    ''' -1 means no column is sorted yet, so the first click on any column sorts ascending.
    ''' </summary>
    Private intSortColumnIndex As Integer = -1

    Public Sub New()
    End Sub

    Public Property SortColumnIndex() As Integer
        Get
            Return intSortColumnIndex
        End Get
        Set(ByVal value As Integer)
            intSortColumnIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Items must carry their Guid as text in Name. No selection or an unparsable Name gives
    ''' Guid.Empty.
    ''' </summary>
    Public ReadOnly Property SelectedGuid() As Guid
        Get
            If Me.SelectedItems.Count > 0 Then
                Dim item As ListViewItem = SelectedItems(0)
                Try
                    Dim g As Guid = New Guid(item.Name)
                    Return g
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' A repeat click on the sorted column reverses the order. A click on a new column restarts at
    ''' ascending.
    ''' </summary>
    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)

        ' Determine whether the column is the same as the last column clicked.
        If e.Column <> intSortColumnIndex Then
            ' Set the sort column to the new column.
            intSortColumnIndex = e.Column
            ' Set the sort order to ascending.
            Me.Sorting = SortOrder.Ascending
        Else
            ' Determine what the last sort order was and change it.
            If Me.Sorting = Windows.Forms.SortOrder.Ascending Then
                Me.Sorting = SortOrder.Descending
            Else
                Me.Sorting = SortOrder.Ascending
            End If
        End If

        ' Sort the selected column.
        Me.Sort()

        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object.
        Me.ListViewItemSorter = New _
            ListViewItemComparer(e.Column, Me.Sorting)

        ' Call the base class column click handler.
        MyBase.OnColumnClick(e)

    End Sub

End Class
