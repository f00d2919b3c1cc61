''' <summary>
''' Keeps a typed list of UndoListItem objects on top of CollectionBase. Insert accepts any index
''' from 0 to Count and appends when the index equals Count; for any other index it shows a message
''' box and inserts nothing. Remove by index reports a bad index the same way, and Remove by item
''' does nothing when the item is absent. The indexer checks nothing, so an out-of-range read throws
''' from the underlying list.
''' </summary>
Public Class UndoList
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal listitem As UndoListItem)
        Me.List.Add(listitem)
    End Sub

    Public Function Contains(ByVal listitem As UndoListItem) As Boolean
        Return Me.List.Contains(listitem)
    End Function

    Public Function IndexOf(ByVal listitem As UndoListItem) As Integer
        Return Me.List.IndexOf(listitem)
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal listitem As UndoListItem)
        If index > Me.Count Or index < 0 Then
            MessageBox.Show("Index of undo list item is not valid, cannot be inserted!")
        ElseIf index = Me.Count Then
            List.Add(listitem)
        Else
            Me.List.Insert(index, listitem)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As UndoListItem
        Get
            Return CType(Me.List(index), UndoListItem)
        End Get
    End Property

    Public Overloads Sub Remove(ByVal index As Integer)
        If index > Me.Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            Me.List.RemoveAt(index)
        End If
    End Sub

    Public Overloads Sub Remove(ByVal listitem As UndoListItem)
        If Not List.Contains(listitem) = True Then
            Exit Sub
        Else
            List.Remove(listitem)
        End If
    End Sub

End Class
