' Keeps Contact objects in an ordered, typed list built on the inner List of CollectionBase. It
' supports indexed access, insertion, removal and lookup by Guid. When Insert or Remove(index)
' gets an out-of-range index, it shows a message box and leaves the list unchanged instead of
' throwing.
Imports System.Guid

Public Class Contacts
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal Contact As Contact)
        List.Add(Contact)
    End Sub
    Public Function Contains(ByVal contact As Contact) As Boolean
        Return List.Contains(contact)
    End Function
    Public Function IndexOf(ByVal contact As Contact) As Integer
        Return List.IndexOf(contact)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal contact As Contact)
        ' Index equal to Count is accepted and appends. With 3 contacts, Insert(3, c) adds at the
        ' end, while Insert(4, c) only shows the message.
        If (index > Count) Or (index < 0) Then
            MessageBox.Show("Index of contact is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(contact)
        Else
            List.Insert(index, contact)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As [Contact]
        Get
            Return DirectCast(List(index), [Contact])
        End Get
    End Property
    Public Sub Remove(ByVal index As Integer)
        If index > (Count - 1) Or (index < 0) Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal contact As Contact)
        If List.Contains(contact) Then
            List.Remove(contact)
        End If
    End Sub

    Function GetContactByGuid(ByVal objGuid As System.Guid) As Contact
        GetContactByGuid = Nothing
        ' Linear scan that returns the first contact whose Guid matches, or Nothing when no
        ' contact matches or the list is empty.
        For Each contact As Contact In Me.List
            If contact.Guid = objGuid Then
                Return contact
            End If
        Next
    End Function
End Class
