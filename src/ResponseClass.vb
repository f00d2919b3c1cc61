''' <summary>
''' Holds a named class with a numeric value and a Guid that is assigned lazily, plus a typed list
''' of such classes. The list can tell whether any class has a nonzero value. Its Item has no bounds
''' check, so an out-of-range index throws from the underlying list.
''' </summary>
Public Class ResponseClass

    Private strClassName As String
    Private sngValue As Single
    Private objGuid As Guid

    Public Sub New()
    End Sub
    Public Sub New(ByVal className As String)
        MyBase.New()
        Me.ClassName = className
    End Sub


#Region "+---- Properties ----+"
    Public Property ClassName() As String
        Get
            Return strClassName
        End Get
        Set(ByVal Value As String)
            strClassName = Value
        End Set
    End Property
    Public Property Value() As Single
        Get
            Return sngValue
        End Get
        Set(ByVal Value As Single)
            sngValue = Value
        End Set
    End Property
    Public Property Guid() As Guid
        Get
            ' Same lazy rule as the other types: a new random id on the first read when none is
            ' set, then kept.
            If objGuid = Nothing Or objGuid = guid.Empty Then objGuid = guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property
#End Region

End Class

Public Class ResponseClasses
    Inherits System.Collections.CollectionBase

    Public ReadOnly Property ClassValuesSet() As Boolean
        'returns 'true' if any value is entered for this question
        Get
            For Each _ResponseClass As ResponseClass In List
                ' Value <> Nothing compares against 0, so a class whose value is 0 counts as not
                ' entered. An empty list gives False.
                If _ResponseClass.Value <> Nothing Then Return True
            Next
            Return False
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

#Region "+---- Add() ----+"
    Public Sub Add(ByVal responseClass As ResponseClass)
        List.Add(responseClass)
    End Sub
#End Region

#Region "+---- Insert() ----+"
    Public Sub Insert(ByVal intIndex As Integer, ByVal responseClass As ResponseClass)
        List.Insert(intIndex, responseClass)
    End Sub
#End Region

#Region "+---- Remove() ----+"
    Public Sub Remove(ByVal index As Integer)
        ' A bad index shows a message and removes nothing.
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub
#End Region

#Region "+---- Item() ----+"
    Default Public ReadOnly Property Item(ByVal index As Integer) As ResponseClass
        Get
            Return DirectCast(List.Item(index), ResponseClass)
        End Get
    End Property
#End Region

#Region "+---- IndexOf() ----+"
    Public Function IndexOf(ByVal responseclass As ResponseClass) As Integer
        Return List.IndexOf(responseclass)
    End Function
#End Region

#Region "+---- Contains() ----+"
    Public Function Contains(ByVal responseclass As ResponseClass) As Boolean
        Return List.Contains(responseclass)
    End Function
#End Region
    
End Class
