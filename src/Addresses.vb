''' <summary>
''' A postal address of an organisation or a contact.
''' </summary>
Public Class Address

    Private strStreet As String
    Private strPostalCode As String
    Private strTown As String
    Private strCountry As String
    Private objGuid As Guid

    Public Sub New()
    End Sub

    Public Property Street() As String
        Get
            Return strStreet
        End Get
        Set(ByVal value As String)
            strStreet = value
        End Set
    End Property

    Public Property PostalCode() As String
        Get
            Return strPostalCode
        End Get
        Set(ByVal value As String)
            strPostalCode = value
        End Set
    End Property

    Public Property Town() As String
        Get
            Return strTown
        End Get
        Set(ByVal value As String)
            strTown = value
        End Set
    End Property

    Public Property Country() As String
        Get
            Return strCountry
        End Get
        Set(ByVal value As String)
            strCountry = value
        End Set
    End Property

    ''' <summary>
    ''' The address on one line, empty parts left out. Example: "Main street 1, 1000 Brussels,
    ''' Belgium".
    ''' </summary>
    Public ReadOnly Property FullAddress() As String
        Get
            Dim lstParts As New List(Of String)
            If Street <> "" Then lstParts.Add(Street)
            If Trim(PostalCode & " " & Town) <> "" Then lstParts.Add(Trim(PostalCode & " " & Town))
            If Country <> "" Then lstParts.Add(Country)
            Return String.Join(", ", lstParts.ToArray)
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
''' Typed wrapper over CollectionBase holding Address objects.
''' </summary>
Public Class Addresses
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal address As Address)
        List.Add(address)
    End Sub
    Public Function Contains(ByVal address As Address) As Boolean
        Return List.Contains(address)
    End Function
    Public Function IndexOf(ByVal address As Address) As Integer
        Return List.IndexOf(address)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal address As Address)
        ' An index below zero or above Count only shows a message box and inserts nothing. An
        ' index equal to Count appends.
        If (index > Count) Or (index < 0) Then
            MessageBox.Show("Index of address is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(address)
        Else
            List.Insert(index, address)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As [Address]
        Get
            Return DirectCast(List(index), [Address])
        End Get
    End Property
    Public Sub Remove(ByVal index As Integer)
        If index > (Count - 1) Or (index < 0) Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal address As Address)
        If List.Contains(address) Then
            List.Remove(address)
        End If
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first match, or Nothing when none has this Guid.
    ''' </summary>
    Function GetAddressByGuid(ByVal objGuid As System.Guid) As Address
        GetAddressByGuid = Nothing
        For Each item As Address In Me.List
            If item.Guid = objGuid Then
                Return item
            End If
        Next
    End Function
End Class
