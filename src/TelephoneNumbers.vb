''' <summary>
''' A telephone or fax number of an organisation or a contact. Type is an index into TypesList.
''' </summary>
Public Class TelephoneNumber

    Private strNumber As String
    Private intType As Integer
    Private objGuid As Guid

    Public Sub New()
    End Sub

    Public Property Number() As String
        Get
            Return strNumber
        End Get
        Set(ByVal value As String)
            strNumber = value
        End Set
    End Property

    Public Property Type() As Integer
        Get
            Return intType
        End Get
        Set(ByVal value As Integer)
            intType = value
        End Set
    End Property

    Public Shared ReadOnly Property TypesList() As List(Of String)
        Get
            Return New List(Of String)(New String() {"Telephone", "Mobile", "Fax"})
        End Get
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
''' Typed wrapper over CollectionBase holding TelephoneNumber objects.
''' </summary>
Public Class TelephoneNumbers
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal telephonenumber As TelephoneNumber)
        List.Add(telephonenumber)
    End Sub
    Public Function Contains(ByVal telephonenumber As TelephoneNumber) As Boolean
        Return List.Contains(telephonenumber)
    End Function
    Public Function IndexOf(ByVal telephonenumber As TelephoneNumber) As Integer
        Return List.IndexOf(telephonenumber)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal telephonenumber As TelephoneNumber)
        ' An index below zero or above Count only shows a message box and inserts nothing. An
        ' index equal to Count appends.
        If (index > Count) Or (index < 0) Then
            MessageBox.Show("Index of telephone number is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(telephonenumber)
        Else
            List.Insert(index, telephonenumber)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As [TelephoneNumber]
        Get
            Return DirectCast(List(index), [TelephoneNumber])
        End Get
    End Property
    Public Sub Remove(ByVal index As Integer)
        If index > (Count - 1) Or (index < 0) Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal telephonenumber As TelephoneNumber)
        If List.Contains(telephonenumber) Then
            List.Remove(telephonenumber)
        End If
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first match, or Nothing when none has this Guid.
    ''' </summary>
    Function GetTelephoneNumberByGuid(ByVal objGuid As System.Guid) As TelephoneNumber
        GetTelephoneNumberByGuid = Nothing
        For Each item As TelephoneNumber In Me.List
            If item.Guid = objGuid Then
                Return item
            End If
        Next
    End Function
End Class
