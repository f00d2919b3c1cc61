''' <summary>
''' Holds an integer scale value with a Guid that is assigned lazily, plus a list of such values
''' that acts as the points of one scale. The list reports its lowest and highest value, which
''' Indicator sums into score totals. RevertValues renumbers the points in the opposite direction. A
''' bad index in Remove shows a message box, and Item returns Nothing for one.
''' </summary>
Public Class IntegerResponse

    Private intTarget As Integer
    Private objGuid As Guid

    Public Sub New()
    End Sub
    Public Sub New(ByVal targetvalue As Integer)
        MyBase.New()
        Target = targetvalue
    End Sub

#Region "+---- Properties ----+"

    Public Property Target() As Integer
        Get
            Return intTarget
        End Get
        Set(ByVal Value As Integer)
            intTarget = Value
        End Set
    End Property

    Public Property Guid() As Guid
        Get
            ' Same lazy rule as the other Guid properties: a new random id on the first read when
            ' none is set, kept afterwards.
            If objGuid = Nothing Or objGuid = guid.Empty Then objGuid = guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

#End Region

End Class

Public Class IntegerResponses
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub

#Region "+---- Add() ----+"
    Public Sub Add(ByVal responseMetric As IntegerResponse)
        List.Add(responseMetric)
    End Sub
#End Region

#Region "+---- Insert() ----+"
    Public Sub Insert(ByVal intIndex As Integer, ByVal responseMetric As IntegerResponse)
        List.Insert(intIndex, responseMetric)
    End Sub
#End Region

#Region "+---- Remove() ----+"
    Public Sub Remove(ByVal index As Integer)
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub
#End Region

#Region "+---- Item() ----+"
    Default Public ReadOnly Property Item(ByVal index As Integer) As IntegerResponse
        Get
            If index >= 0 And index <= List.Count - 1 Then
                Return DirectCast(List.Item(index), IntegerResponse)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "+---- IndexOf() ----+"
    Public Function IndexOf(ByVal responseMetric As IntegerResponse) As Integer
        Return List.IndexOf(responseMetric)
    End Function
#End Region

#Region "+---- Contains() ----+"
    Public Function Contains(ByVal responseMetric As IntegerResponse) As Boolean
        Return List.Contains(responseMetric)
    End Function
#End Region

#Region "+---- Properties ----+"

    Public ReadOnly Property MinimumValue() As Integer
        Get
            ' Scans every item, starting from the first one's value. An empty list returns 0,
            ' which cannot be told apart from a real 0. Example: targets 3,1,5 give 1.
            If Me.Count > 0 Then
                Dim intMinimum As Integer = Me.Item(0).Target
                For Each _IntegerResponse As IntegerResponse In List
                    If _IntegerResponse.Target < intMinimum Then intMinimum = _IntegerResponse.Target
                Next
                Return intMinimum
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property MaximumValue() As Integer
        Get
            ' Same scan for the highest value: targets 3,1,5 give 5, and an empty list gives 0.
            If Me.Count > 0 Then
                Dim intMaximum As Integer = Me.Item(0).Target
                For Each _IntegerResponse As IntegerResponse In List
                    If _IntegerResponse.Target > intMaximum Then intMaximum = _IntegerResponse.Target
                Next
                Return intMaximum
            Else
                Return 0
            End If
        End Get
    End Property
#End Region

#Region "+---- Public Methods ----+"
    Public Sub RevertValues()
        Dim blnCountDown As Boolean
        ' Flips the scale direction and makes the values consecutive. An ascending list (first
        ' below last) is numbered from Count down to 1, and anything else from 1 up to Count.
        ' Example: 1,2,3 becomes 3,2,1, and 5,3,1 becomes 1,2,3. Equal first and last values count
        ' as not ascending. Items are read late bound through List.Item, and an empty list throws
        ' at Item(0).
        If List.Item(0).target < List.Item(List.Count - 1).target Then
            blnCountDown = True
        Else
            blnCountDown = False
        End If
        For i As Integer = 0 To List.Count - 1
            If Not blnCountDown Then
                List.Item(i).Target = i + 1
            Else
                List.Item(i).Target = List.Count - i
            End If
        Next
    End Sub

#End Region

#Region "+---- Get IntegerResponse by Guid ----+"
    Public Function GetIntegerResponseByGuid(ByVal objGuid As Guid) As IntegerResponse
        Dim selResponse As IntegerResponse = Nothing
        ' Returns the first integer response with this Guid, or Nothing.
        For Each _IntegerResponse As IntegerResponse In List
            If _IntegerResponse.Guid = objGuid Then
                selResponse = _IntegerResponse
                Exit For
            End If
        Next
        Return selResponse
    End Function
#End Region

End Class
