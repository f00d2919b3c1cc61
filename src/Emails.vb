''' <summary>
''' An e-mail address of an organisation or a contact.
''' </summary>
Public Class Email

    Private strEmailAddress As String
    Private objGuid As Guid

    Public Sub New()
    End Sub

    Public Property EmailAddress() As String
        Get
            Return strEmailAddress
        End Get
        Set(ByVal value As String)
            strEmailAddress = value
        End Set
    End Property

    Public Property Guid() As Guid
        Get
            If objGuid = Nothing Or objGuid = Guid.Empty Then objGuid = Guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

End Class

''' <summary>
''' Typed wrapper over CollectionBase holding Email objects.
''' </summary>
Public Class Emails
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal email As Email)
        List.Add(email)
    End Sub
    Public Function Contains(ByVal email As Email) As Boolean
        Return List.Contains(email)
    End Function
    Public Function IndexOf(ByVal email As Email) As Integer
        Return List.IndexOf(email)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal email As Email)
        ' An index below zero or above Count only shows a message box and inserts nothing. An
        ' index equal to Count appends.
        If (index > Count) Or (index < 0) Then
            MessageBox.Show("Index of e-mail address is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(email)
        Else
            List.Insert(index, email)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As [Email]
        Get
            Return DirectCast(List(index), [Email])
        End Get
    End Property
    Public Sub Remove(ByVal index As Integer)
        If index > (Count - 1) Or (index < 0) Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal email As Email)
        If List.Contains(email) Then
            List.Remove(email)
        End If
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first match, or Nothing when none has this Guid.
    ''' </summary>
    Function GetEmailByGuid(ByVal objGuid As System.Guid) As Email
        GetEmailByGuid = Nothing
        For Each item As Email In Me.List
            If item.Guid = objGuid Then
                Return item
            End If
        Next
    End Function
End Class
