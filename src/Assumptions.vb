''' <summary>
''' Typed list of the assumptions of one struct.
''' </summary>
Public Class Assumptions
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal assumption As Assumption)
        List.Add(assumption)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal assumption As Assumption)
        ' An index equal to Count appends. An index outside 0 to Count shows a message and inserts
        ' nothing.
        If index > Count Or index < 0 Then
            MessageBox.Show("Index of assumption is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(assumption)
        Else
            List.Insert(index, assumption)
        End If
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 only shows a message and removes nothing; with three
    ''' assumptions, index 3 is refused.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' An assumption that is not in the list is passed over without a message.
    ''' </summary>
    Public Sub Remove(ByVal assumption As Assumption)
        If List.Contains(assumption) Then
            List.Remove(assumption)
        End If
    End Sub

    ''' <summary>
    ''' Unlike Remove, an index out of range gives Nothing instead of a message or an exception, so
    ''' callers must check the result.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Assumption
        Get
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return DirectCast(List.Item(index), Assumption)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives -1 when the assumption is not in the list.
    ''' </summary>
    Public Function IndexOf(ByVal assumption As Assumption) As Integer
        Return List.IndexOf(assumption)
    End Function

    ''' <summary>
    ''' Scans in list order and returns the first assumption with this Guid, or Nothing when none
    ''' matches.
    ''' </summary>
    Public Function GetAssumptionByGuid(ByVal objGuid As Guid) As Assumption
        For Each objAssumption As Assumption In List
            If objAssumption.Guid = objGuid Then Return objAssumption
        Next
        Return Nothing
    End Function

End Class
