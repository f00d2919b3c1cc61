''' <summary>
''' A website of an organisation or a contact.
''' </summary>
Public Class Website

    Private strUrl As String
    Private objGuid As Guid

    Public Sub New()
    End Sub

    Public Property Url() As String
        Get
            Return strUrl
        End Get
        Set(ByVal value As String)
            strUrl = value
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
''' Typed wrapper over CollectionBase holding Website objects.
''' </summary>
Public Class Websites
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal website As Website)
        List.Add(website)
    End Sub
    Public Function Contains(ByVal website As Website) As Boolean
        Return List.Contains(website)
    End Function
    Public Function IndexOf(ByVal website As Website) As Integer
        Return List.IndexOf(website)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal website As Website)
        ' An index below zero or above Count only shows a message box and inserts nothing. An
        ' index equal to Count appends.
        If (index > Count) Or (index < 0) Then
            MessageBox.Show("Index of website is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(website)
        Else
            List.Insert(index, website)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As [Website]
        Get
            Return DirectCast(List(index), [Website])
        End Get
    End Property
    Public Sub Remove(ByVal index As Integer)
        If index > (Count - 1) Or (index < 0) Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal website As Website)
        If List.Contains(website) Then
            List.Remove(website)
        End If
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first match, or Nothing when none has this Guid.
    ''' </summary>
    Function GetWebsiteByGuid(ByVal objGuid As System.Guid) As Website
        GetWebsiteByGuid = Nothing
        For Each item As Website In Me.List
            If item.Guid = objGuid Then
                Return item
            End If
        Next
    End Function
End Class
