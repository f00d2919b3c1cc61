' Provides a typed, ordered collection of TargetGroup objects over CollectionBase. It has add,
' insert, indexed read, removal by index or by object, and Guid lookup. Invalid indexes passed to
' Insert or Remove(index) produce a message box, and the list is left as it was.
Imports System.Guid
Imports System.Collections.Generic

Public Class TargetGroups
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal targetgroup As TargetGroup)
        List.Add(targetgroup)
    End Sub
    Public Function Contains(ByVal targetgroup As TargetGroup) As Boolean
        Return List.Contains(targetgroup)
    End Function
    Public Function IndexOf(ByVal targetgroup As TargetGroup) As Integer
        Return List.IndexOf(targetgroup)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal targetgroup As TargetGroup)
        ' Index Count is treated as an append. With 3 groups, Insert(3, g) adds g last, and
        ' Insert(-1, g) is rejected.
        If (index > Count) Or (index < 0) Then
            MessageBox.Show("Index of target group is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(targetgroup)
        Else
            List.Insert(index, targetgroup)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As [TargetGroup]
        Get
            ' Item does no range check of its own, so an index outside 0 to Count - 1 raises the
            ' inner list's exception.
            Return DirectCast(List(index), [TargetGroup])
        End Get
    End Property
    Public Sub Remove(ByVal index As Integer)
        If index > (Count - 1) Or (index < 0) Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal targetgroup As TargetGroup)
        If List.Contains(targetgroup) Then
            List.Remove(targetgroup)
        End If
    End Sub

    Function GetTargetGroupByGuid(ByVal objGuid As System.Guid) As TargetGroup
        GetTargetGroupByGuid = Nothing
        ' Walks the list in order and returns the first group with an equal Guid. It returns
        ' Nothing if none matches.
        For Each targetgroup As TargetGroup In Me.List
            If targetgroup.Guid = objGuid Then
                Return targetgroup
            End If
        Next
    End Function

End Class
