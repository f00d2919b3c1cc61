''' <summary>
''' Holds PrintIndicatorRow items in a typed list built on CollectionBase. An invalid index or an
''' unknown row makes Insert and Remove show a message box instead of throwing, and Item returns
''' Nothing for an out-of-range index.
''' </summary>
Public Class PrintIndicatorRows
    Inherits System.Collections.CollectionBase

#Region "Constructors"

    Public Sub New()
        MyBase.new()
    End Sub

#End Region

#Region "Methods"

    Public Sub Add(ByVal row As PrintIndicatorRow)
        List.Add(row)
    End Sub

    Public Sub Insert( _
      ByVal index As Integer, _
      ByVal row As PrintIndicatorRow)
        If index > Count Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            ' An index equal to Count is accepted and appends the row at the end of the list.
            If index = Count Then
                List.Add(row)
            Else
                List.Insert(index, row)
            End If
        End If
    End Sub

    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal row As PrintIndicatorRow)
        If List.Contains(row) = False Then
            MessageBox.Show("PrintIndicatorRow not in list!")
        Else
            List.Remove(row)
        End If
    End Sub

    Public Sub RemoveRange(ByVal index As Integer, ByVal count As Integer)
        Dim i As Integer

        ' Removes at the same index on every pass because later items shift down into that slot.
        ' Once the list runs out of items at that index, the remaining passes do nothing.
        For i = index To index + count - 1
            If index <= List.Count - 1 Then
                List.RemoveAt(index)
            End If
        Next i
    End Sub

#End Region

#Region "Properties"

    Default Public ReadOnly Property Item(ByVal index As Integer) As PrintIndicatorRow
        Get
            ' Returns Nothing rather than throwing for a negative or too-large index.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return DirectCast(List.Item(index), PrintIndicatorRow)
            End If
        End Get
    End Property

#End Region

#Region "Functions"

    Public Function IndexOf(ByVal row As PrintIndicatorRow) As Integer
        Return List.IndexOf(row)
    End Function

    Public Function Contains(ByVal row As PrintIndicatorRow) As Boolean
        Return List.Contains(row)
    End Function

#End Region

End Class
