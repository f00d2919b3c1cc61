''' <summary>
''' Models one response of an indicator: labels, a white-space spec, a unit, a number of decimals
''' and a variable name, with two value ranges (the allowed range and the target) and owned lists of
''' yes/no and integer responses. RangeField and TargetField render a range as text such as "10.0
''' &lt;=x&lt; 20.0" through DisplayField and DisplayAsUnit. The Responses list holds a default unit
''' and variable name. It copies them into each response as the response is inserted, when that
''' response has none of its own.
''' </summary>
Public Class Response

    Public ValueRange As New ValueRange
    Public Target As New ValueRange
    Public BooleanResponses As New BooleanResponses
    Public IntegerResponses As New IntegerResponses

    Private strLabel1 As String
    Private strLabel2 As String
    ''' <summary>
    ''' Holds a number followed by a suffix: "l" for lines, read by NrLines, or "p" for pages, read
    ''' by Page.
    ''' </summary>
    Private strWhiteSpace As String
    Private intNrLines As Integer
    Private sngPage As Single
    Private strUnit As String
    Private intNrDecimals As Integer
    Private strValueName As String
    Private objGuid As Guid

    ''' <summary>
    ''' The response types that the responses grid tells apart, as Indicator.ResponseTypes codes.
    ''' NoResponse is an indicator without a response type.
    ''' </summary>
    Public Enum ResponseTypes As Integer
        NoResponse = 0
        ObjectiveVerificationToBeNoted = Indicator.ResponseTypes.OpenEnded
        NumericFloat = Indicator.ResponseTypes.AbsoluteValue
        NumericInteger = Indicator.ResponseTypes.PercentageValue
    End Enum

    Public Sub New()
    End Sub
    Public Sub New(ByVal label1 As String, ByVal label2 As String, ByVal whitespace As String, ByVal unit As String, ByVal nrdecimals As Integer, ByVal valuename As String)
        MyBase.New()
        Me.Label1 = label1
        Me.Label2 = label2
        Me.WhiteSpace = whitespace
        Me.Unit = unit
        Me.NrDecimals = nrdecimals
        Me.ValueName = valuename
    End Sub


#Region "+---- Properties ----+"

    Public Property Label1() As String
        Get
            Return strLabel1
        End Get
        Set(ByVal Value As String)
            strLabel1 = Value
        End Set
    End Property
    Public Property Label2() As String
        Get
            Return strLabel2
        End Get
        Set(ByVal Value As String)
            strLabel2 = Value
        End Set
    End Property
    Public Property WhiteSpace() As String
        Get
            Return strWhiteSpace
        End Get
        Set(ByVal Value As String)
            strWhiteSpace = Value
        End Set
    End Property
    ReadOnly Property NrLines() As Integer
        Get
            ' A value such as "3l" gives 3, and any other ending gives 0. Removing the first "l"
            ' leaves the number, so WhiteSpace must be set and hold an integer before the suffix,
            ' or the parse throws.
            If strWhiteSpace.EndsWith("l") Then
                intNrLines = Integer.Parse(strWhiteSpace.Remove(strWhiteSpace.IndexOf("l"), 1))
            Else
                intNrLines = 0
            End If
            Return intNrLines
        End Get
    End Property
    ReadOnly Property Page() As Single
        Get
            ' A value such as "0.5p" gives 0.5, parsed with the current culture's decimal
            ' separator. Other endings give 0.
            If strWhiteSpace.EndsWith("p") Then
                sngPage = Single.Parse(strWhiteSpace.Remove(strWhiteSpace.IndexOf("p"), 1))
            Else
                sngPage = 0
            End If
            Return sngPage
        End Get
    End Property

    Public Property Unit() As String
        Get
            Return strUnit
        End Get
        Set(ByVal Value As String)
            strUnit = Value
        End Set
    End Property

    Public Property NrDecimals() As Integer
        Get
            Return intNrDecimals
        End Get
        Set(ByVal Value As Integer)
            intNrDecimals = Value
        End Set
    End Property

    Public Property ValueName() As String
        Get
            ' Comparing a String to Nothing with = is also true for an empty string, so an unset
            ' name and an empty name both read as "x". Responses.OnInsertComplete treats "x" as
            ' not set.
            If strValueName = Nothing Then
                Return "x"
            Else
                Return strValueName
            End If
        End Get
        Set(ByVal Value As String)
            strValueName = Value
        End Set
    End Property

    Public ReadOnly Property RangeField() As String
        Get
            Dim field As String = DisplayField(Me.ValueRange)
            Return field
        End Get
    End Property

    Public ReadOnly Property TargetField() As String
        Get
            Dim field As String = DisplayField(Target)
            Return field
        End Get
    End Property

    Public Property Guid() As Guid
        Get
            If objGuid = Nothing Or objGuid = guid.Empty Then objGuid = guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

#End Region

#Region "+---- Private Methods ----+"
    ''' <summary>
    ''' With both operators, the minimum operator is turned into a less-than form placed after the
    ''' value: "=" stays "=", any other becomes "&lt;", and a two-character one such as "&gt;="
    ''' becomes "&lt;=". Example: OpMin "&gt;=", MinValue 10, OpMax "&lt;", MaxValue 20, ValueName x
    ''' and one decimal give "10.0 &lt;=x&lt; 20.0". One operator gives, for example, "x &gt;=10.0".
    ''' No operator gives "...", which Indicator.Targets treats as no target.
    ''' </summary>
    Private Function DisplayField(ByVal selRange As ValueRange) As String
        Dim field As String = ""
        If selRange.OpMin <> "" And selRange.OpMax <> "" Then
            Dim strXaxis As String
            If selRange.OpMin = "=" Then
                strXaxis = "="
            Else
                strXaxis = "<"
            End If
            If Len(selRange.OpMin) > 1 Then strXaxis &= "="
            field = DisplayAsUnit(selRange.MinValue) & " " & strXaxis & ValueName & selRange.OpMax & " " & DisplayAsUnit(selRange.MaxValue)
        ElseIf selRange.OpMin <> "" Then
            field = ValueName & " " & selRange.OpMin & DisplayAsUnit(selRange.MinValue)
        ElseIf selRange.OpMax <> "" Then
            field = ValueName & " " & selRange.OpMax & DisplayAsUnit(selRange.MaxValue)
        Else
            field = "..."
        End If
        Return field
    End Function
    Private Function DisplayAsUnit(ByVal sngValue As Single) As String
        ' Builds a custom number format with group separators and NrDecimals zeros after the
        ' point; two decimals give "#,##0.00". The unit is appended after an escaped space in
        ' single quotes, so it prints literally. A "%" unit is therefore not read as a percent
        ' sign and does not multiply the value by 100.
        Dim strUnit As String = "#,##0."
        If NrDecimals > 0 Then
            For N As Integer = 1 To NrDecimals
                strUnit &= "0"
            Next
        End If
        If Unit IsNot Nothing And Unit <> "" Then strUnit &= "\ '" & Unit & "'"
        Return sngValue.ToString(strUnit)
    End Function
#End Region

End Class


''' <summary>
''' A list of responses that carries a default unit and a variable name, applied to each response as
''' it enters the list.
''' </summary>
Public Class Responses
    Inherits CollectionBase

    Private strDefaultUnit As String
    Private strValueName As String

#Region "+---- Properties ----+"
    Property ValueName() As String
        Get
            Return strValueName
        End Get
        Set(ByVal Value As String)
            strValueName = Value
        End Set
    End Property
    Property DefaultUnit() As String
        Get
            Return strDefaultUnit
        End Get
        Set(ByVal Value As String)
            strDefaultUnit = Value
        End Set
    End Property
#End Region

#Region "+---- Add() ----+"
    Public Sub Add(ByVal response As Response)
        List.Add(response)
    End Sub
#End Region

#Region "+---- Insert() ----+"
    Public Sub Insert(ByVal intIndex As Integer, ByVal response As Response)
        List.Insert(intIndex, response)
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
    Public Sub Remove(ByVal response As Response)
        ' A response that is not in the list is ignored without a message, unlike Remove by index.
        If List.Contains(response) Then
            List.Remove(response)
        End If
    End Sub
#End Region

#Region "+---- Item() ----+"
    Default Public ReadOnly Property Item(ByVal index As Integer) As Response
        Get
            ' An out-of-range index returns Nothing instead of throwing.
            If index >= 0 And index <= List.Count - 1 Then
                Return DirectCast(List.Item(index), Response)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

#Region "+---- IndexOf() ----+"
    Public Function IndexOf(ByVal response As Response) As Integer
        Return List.IndexOf(response)
    End Function
#End Region

#Region "+---- Contains() ----+"
    Public Function Contains(ByVal response As Response) As Boolean
        Return List.Contains(response)
    End Function
#End Region

#Region "+---- Overrides Subs ----+"
    ''' <summary>
    ''' CollectionBase calls this after both Add and Insert, so every new response gets the
    ''' defaults. A default is applied only when it is set and not empty, and only over an empty
    ''' Unit or the "x" ValueName. Changing a default later does not touch responses already in the
    ''' list.
    ''' </summary>
    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        MyBase.OnInsertComplete(index, value)
        Dim selResponse As Response = CType(value, Response)
        If DefaultUnit <> Nothing And selResponse.Unit = "" Then selResponse.Unit = DefaultUnit
        If ValueName <> Nothing And selResponse.ValueName = "x" Then selResponse.ValueName = ValueName
    End Sub
#End Region

#Region "+---- Get Response by Guid ----+"
    Public Function GetResponseByGuid(ByVal objGuid As Guid) As Response
        Dim selResponse As Response = Nothing
        ' Returns the first response with this Guid, or Nothing.
        For Each _Response As Response In List
            If _Response.Guid = objGuid Then
                selResponse = _Response
                Exit For
            End If
        Next
        Return selResponse
    End Function
#End Region

End Class
