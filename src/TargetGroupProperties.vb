''' <summary>
''' Describes one property of a target group. Editing its name, type, decimals or unit turns a
''' standard item into a user item.
''' </summary>
Public Class TargetGroupProperty

    Private strPropertyName As String
    Private lstPropertyValues As New List(Of String)
    Private intPropertyType As Integer
    Private intNrDecimals As Integer
    Private strUnit As String
    Private boolStandardItem As Boolean
    Private objGuid As System.Guid

    Enum PropertyTypes
        Text
        Number
        YesNo
        List
        DateType
    End Enum

    Public Sub New()
    End Sub
    Public Sub New(ByVal name As String, ByVal type As Integer, _
                   ByVal values As List(Of String), _
                   ByVal nrdecimals As Integer, ByVal unit As String, _
                   Optional ByVal standarditem As Boolean = False)
        ' StandardItem must be assigned last, because each setter above clears it. If it were set
        ' earlier, the standarditem argument would always end up False.
        Me.PropertyName = name
        Me.PropertyType = type
        Me.PropertyValues = values
        Me.NrDecimals = nrdecimals
        Me.Unit = unit
        Me.StandardItem = standarditem
    End Sub

    ''' <summary>
    ''' The name of this target group property
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Property PropertyName() As String
        Get
            Return strPropertyName
        End Get
        Set(ByVal value As String)
            strPropertyName = value
            If StandardItem Then StandardItem = False
        End Set
    End Property

    ''' <summary>
    ''' The type of this target group property
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Property PropertyType() As Integer
        Get
            Return intPropertyType
        End Get
        Set(ByVal value As Integer)
            intPropertyType = value
            If StandardItem Then StandardItem = False
        End Set
    End Property

    ''' <summary>
    ''' Name of the selected property type
    ''' </summary>
    ''' <value>Not possible</value>
    ''' <returns>String</returns>
    ReadOnly Property PropertyTypeName() As String
        Get
            ' The order must match the PropertyTypes enum. For example, type 3 (List) gives "List
            ' of values". A type outside 0 to 4 throws IndexOutOfRangeException.
            Dim arstr() As String = {"Text", "Number", "Yes/No question", "List of values", "Date"}
            Return arstr(intPropertyType)
        End Get
    End Property

    ''' <summary>
    ''' Holds all values for this list type of target group property
    ''' </summary>
    ''' <value>List of String</value>
    ''' <returns>List of String</returns>
    Property PropertyValues() As List(Of String)
        Get
            Return lstPropertyValues
        End Get
        Set(ByVal value As List(Of String))
            ' The given list itself is stored, not copied, so later changes by the caller show
            ' here. Unlike the other setters, this one leaves StandardItem as it is.
            lstPropertyValues = value
        End Set
    End Property

    ''' <summary>
    ''' Number of decimals for the number and list type of target group property
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    Property NrDecimals() As Integer
        Get
            Return intNrDecimals
        End Get
        Set(ByVal value As Integer)
            intNrDecimals = value
            If StandardItem Then StandardItem = False
        End Set
    End Property

    ''' <summary>
    ''' Unit of this target group property
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Property Unit() As String
        Get
            Return strUnit
        End Get
        Set(ByVal value As String)
            strUnit = value
            If StandardItem Then StandardItem = False
        End Set
    End Property

    ''' <summary>
    ''' Flag to distinguish between standard and user items; user can NOT change standard items
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Property StandardItem() As Boolean
        Get
            Return boolStandardItem
        End Get
        Set(ByVal value As Boolean)
            boolStandardItem = value
        End Set
    End Property

    ''' <summary>
    ''' Unique Guid of the Target Group Property item
    ''' </summary>
    ''' <value>System.Guid</value>
    ''' <returns>System.Guid</returns>
    ''' <remarks>This Guid need not be set by user but is set automatically</remarks>
    Property Guid() As System.Guid
        Get
            ' A Guid compared with Nothing equals Guid.Empty, so both tests catch the same case.
            ' An unset Guid is created on first read, so a read can change the object. Setting
            ' Guid.Empty gives a fresh Guid on the next read.
            If objGuid = Nothing Or objGuid = System.Guid.Empty Then
                objGuid = System.Guid.NewGuid
            End If

            Return objGuid
        End Get
        Set(ByVal value As System.Guid)
            objGuid = value
        End Set
    End Property

End Class

Public Class TargetGroupProperties
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal targetgroupproperty As TargetGroupProperty)
        List.Add(targetgroupproperty)
    End Sub
    Public Function Contains(ByVal targetgroupproperty As TargetGroupProperty) As Boolean
        Return List.Contains(targetgroupproperty)
    End Function
    Public Function IndexOf(ByVal targetgroupproperty As TargetGroupProperty) As Integer
        Return List.IndexOf(targetgroupproperty)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal targetgroupproperty As TargetGroupProperty)
        If (index > Count) Or (index < 0) Then
            MessageBox.Show("Index of target group property is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(targetgroupproperty)
        Else
            List.Insert(index, targetgroupproperty)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As [TargetGroupProperty]
        Get
            Return DirectCast(List(index), [TargetGroupProperty])
        End Get
    End Property
    Public Sub Remove(ByVal index As Integer)
        If index > (Count - 1) Or (index < 0) Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal targetgroupproperty As TargetGroupProperty)
        If List.Contains(targetgroupproperty) Then
            List.Remove(targetgroupproperty)
        End If
    End Sub

    Function GetTargetGroupPropertyByGuid(ByVal objGuid As System.Guid) As TargetGroupProperty
        GetTargetGroupPropertyByGuid = Nothing
        ' Reading each item's Guid gives a new one to any item that had none, so such items can
        ' never match. Returns Nothing when no item matches.
        For Each targetgroupproperty As TargetGroupProperty In Me.List
            If targetgroupproperty.Guid = objGuid Then
                Return targetgroupproperty
            End If
        Next
    End Function

End Class
