''' <summary>
''' Holds a true/false target value with a Guid that is assigned lazily, plus a CollectionBase list
''' of such values. The list offers typed add, insert, index lookup and removal. It also finds an
''' item by its Guid through a linear scan. An item only gets its Guid the first time the Guid is
''' read, or when it is set.
''' </summary>
Public Class BooleanResponse

    Private boolTarget As Boolean
    Private objGuid As Guid

    Public Sub New()
    End Sub
    Public Sub New(ByVal target As Boolean)
        MyBase.New()
        Me.Target = target
    End Sub

#Region "+---- Properties ----+"
    Public Property Target() As Boolean
        Get
            Return boolTarget
        End Get
        Set(ByVal value As Boolean)
            boolTarget = value
        End Set
    End Property

    Public Property Guid() As Guid
        Get
            ' Nothing for a Guid equals Guid.Empty, so both tests cover the same case. A new
            ' random id is made on the first read and kept from then on, so this getter changes
            ' state.
            If objGuid = Nothing Or objGuid = guid.Empty Then objGuid = guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property
#End Region

End Class

Public Class BooleanResponses
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub
#Region "+---- Add() ----+"
    Public Sub Add(ByVal booleanresponse As BooleanResponse)
        List.Add(booleanresponse)
    End Sub
#End Region

#Region "+---- Insert() ----+"
    Public Sub Insert(ByVal intIndex As Integer, ByVal booleanresponse As BooleanResponse)
        List.Insert(intIndex, booleanresponse)
    End Sub
#End Region

#Region "+---- Remove() ----+"
    Public Sub Remove(ByVal index As Integer)
        ' An out-of-range index shows a message box and removes nothing instead of throwing. With
        ' Count 3, index 3 or -1 is refused.
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub
#End Region

#Region "+---- Item() ----+"
    Default Public ReadOnly Property Item(ByVal index As Integer) As BooleanResponse
        Get
            ' An out-of-range read returns Nothing rather than throwing, so callers must check the
            ' result.
            If index >= 0 And index <= Count - 1 Then
                Return DirectCast(List.Item(index), BooleanResponse)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "+---- IndexOf() ----+"
    Public Function IndexOf(ByVal booleanresponse As BooleanResponse) As Integer
        Return List.IndexOf(booleanresponse)
    End Function
#End Region

#Region "+---- Contains() ----+"
    Public Function Contains(ByVal booleanresponse As BooleanResponse) As Boolean
        Return List.Contains(booleanresponse)
    End Function
#End Region

#Region "+---- Get BooleanResponse by Guid ----+"
    Public Function GetBooleanResponseByGuid(ByVal objGuid As Guid) As BooleanResponse
        Dim selResponse As BooleanResponse = Nothing
        ' Stops at the first item whose Guid equals the key, and returns Nothing when none
        ' matches. Reading each item's Guid here gives a new id to any item that had none.
        For Each _BooleanResponse As BooleanResponse In List
            If _BooleanResponse.Guid = objGuid Then
                selResponse = _BooleanResponse
                Exit For
            End If
        Next
        Return selResponse
    End Function
#End Region

End Class
