' Holds Organisation objects in an ordered, typed list on top of CollectionBase. Each method
' forwards to the protected inner List. Insert and Remove(index) check the index first and report
' a bad one in a message box rather than raising an exception. GetOrganisationByGuid finds an
' entry by its Guid.
Imports System.Guid
Imports System.Collections.Generic

Public Class Organisations
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal organisation As Organisation)
        List.Add(organisation)
    End Sub
    Public Function Contains(ByVal organisation As Organisation) As Boolean
        Return List.Contains(organisation)
    End Function
    Public Function IndexOf(ByVal organisation As Organisation) As Integer
        Return List.IndexOf(organisation)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal organisation As Organisation)
        ' Valid insert positions run from 0 to Count. For example, with 2 items, index 2 appends
        ' and index 5 is rejected.
        If (index > Count) Or (index < 0) Then
            MessageBox.Show("Index of organisation is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(organisation)
        Else
            List.Insert(index, organisation)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As [Organisation]
        Get
            Return DirectCast(List(index), [Organisation])
        End Get
    End Property
    Public Sub Remove(ByVal index As Integer)
        ' Valid removal indexes run from 0 to Count - 1, so on an empty list every index fails
        ' this check.
        If index > (Count - 1) Or (index < 0) Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal organisation As Organisation)
        ' Removing an organisation that is not in the list does nothing and shows no message.
        If List.Contains(organisation) Then
            List.Remove(organisation)
        End If
    End Sub

    Function GetOrganisationByGuid(ByVal objGuid As System.Guid) As Organisation
        GetOrganisationByGuid = Nothing
        ' Returns the first match in list order. If no organisation has the Guid, the function
        ' result stays Nothing.
        For Each organisation As Organisation In Me.List
            If organisation.Guid = objGuid Then
                Return organisation
            End If
        Next
    End Function

End Class
