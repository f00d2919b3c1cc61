' Models a budget as items grouped under a section, each with rich text, a quantity and a duration
' with free-text units, and unit and total costs held as Currency objects. BudgetItems is a typed
' CollectionBase that adds, inserts and removes items, looks them up by index or Guid, and sums
' the items' total costs into one Currency. Invalid removals are reported with a message box
' instead of an exception.
Imports System.Xml.Serialization

Public Class BudgetItem

    'section
    Private intSection As Integer
    Public Property Section() As Integer
        Get
            Return intSection
        End Get
        Set(ByVal Value As Integer)
            intSection = Value
        End Set
    End Property

    'text value
    Private strTextValue As String
    Public ReadOnly Property Text() As String
        Get
            ' Plain text is rebuilt from RTF through a new RichTextPainter on every read; SetText
            ' does the reverse and stores the RTF the painter produces.
            Dim objPainter As New RichTextPainter
            objPainter.Rtf = RTF
            Return objPainter.Text
        End Get
    End Property

    Public Sub SetText(ByVal strText As String)
        Dim objPainter As New RichTextPainter
        objPainter.Text = strText
        RTF = objPainter.Rtf
        objPainter = Nothing
    End Sub

    'rtf value
    Private strRtfValue As String
    Public Property RTF() As String
        Get
            Return strRtfValue
        End Get
        Set(ByVal Value As String)
            strRtfValue = Value
        End Set
    End Property

    'duration
    Private sngDuration As Single
    Public Property Duration() As Single
        Get
            Return sngDuration
        End Get
        Set(ByVal Value As Single)
            sngDuration = Value
        End Set
    End Property

    'duration field
    Private strDurationField As String

    'duration unit
    Private strDurationUnit As String
    Public Property DurationUnit() As String
        Get
            Return strDurationUnit
        End Get
        Set(ByVal Value As String)
            strDurationUnit = Value
        End Set
    End Property

    'number
    Private sngNumber As Single
    Public Property Number() As Single
        Get
            Return sngNumber
        End Get
        Set(ByVal Value As Single)
            sngNumber = Value
        End Set
    End Property

    'number field
    Private strNumberField As String

    'number unit
    Private strNumberUnit As String
    Public Property NumberUnit() As String
        Get
            Return strNumberUnit
        End Get
        Set(ByVal Value As String)
            strNumberUnit = Value
        End Set
    End Property

    'unit cost
    Private curUnitCost As New Currency
    ''' <summary>
    ''' Starts as a new Currency, so it is not Nothing unless a caller assigns Nothing.
    ''' </summary>
    Public Property UnitCost() As Currency
        Get
            Return curUnitCost
        End Get
        Set(ByVal Value As Currency)
            curUnitCost = Value
        End Set
    End Property

    'total cost
    Private curTotalCost As New Currency
    ''' <summary>
    ''' Stored as given; this class does not derive it from Number, Duration and UnitCost.
    ''' </summary>
    Public Property TotalCost() As Currency
        Get
            Return curTotalCost
        End Get
        Set(ByVal Value As Currency)
            curTotalCost = Value
        End Set
    End Property

    'number and duration by type set, currency exchange rate set
    Private boolSetValue As Boolean

    'Guid
    Private objGuid As Guid
    Public Property Guid() As Guid
        Get
            ' An empty Guid is replaced by a new one on first read and then kept, so even the
            ' lookup scan in BudgetItems gives an identity to any item that had none.
            If objGuid = Nothing Or objGuid = Guid.Empty Then
                objGuid = Guid.NewGuid
            End If
            Return objGuid
        End Get
        Set(ByVal Value As Guid)
            objGuid = Value
        End Set
    End Property

    'cell image
    Private bmCellImage As Bitmap
    ''' <summary>
    ''' XmlSerializer skips the bitmap, so it is not saved and must be rebuilt after loading.
    ''' </summary>
    <XmlIgnore()> Public Property CellImage() As Bitmap
        Get
            Return bmCellImage
        End Get
        Set(ByVal Value As Bitmap)
            bmCellImage = Value
        End Set
    End Property

    'constructor
    Public Sub New()
    End Sub

    Public Sub New(ByVal RTF As String)
        Me.RTF = RTF
    End Sub

    Public Sub New(ByVal Section As Integer, ByVal RTF As String)
        Me.Section = Section
        Me.RTF = RTF
    End Sub

    ''' <summary>
    ''' The Currency objects are stored as passed, so the item and the caller hold the same
    ''' instances.
    ''' </summary>
    Public Sub New(ByVal RTF As String, ByVal Number As Single, ByVal NumberUnit As String, ByVal Duration As Single, _
                ByVal DurationUnit As String, ByVal UnitCost As Currency, ByVal TotalCost As Currency)
        Me.RTF = RTF
        Me.Number = Number
        Me.NumberUnit = NumberUnit
        Me.Duration = Duration
        Me.DurationUnit = DurationUnit
        Me.UnitCost = UnitCost
        Me.TotalCost = TotalCost
    End Sub

    Public Function Duplicate() As BudgetItem
        ' Copies only the RTF. The copy has section 0, zero quantities, fresh Currency costs and,
        ' on first read, a new Guid, so a Guid lookup never confuses it with the original.
        Dim newBudgetItem As New BudgetItem
        newBudgetItem.RTF = Me.RTF
        Return newBudgetItem
    End Function

End Class

Public Class BudgetItems
    Inherits CollectionBase

    'section
    Private intSection As Integer
    Public Property Section() As Integer
        Get
            Return intSection
        End Get
        Set(ByVal Value As Integer)
            intSection = Value
        End Set
    End Property

    'total budget
    Public ReadOnly Property TotalBudget() As Currency
        Get
            Dim budgetitem As BudgetItem
            Dim curTotalBudget As New Currency

            ' Adds the amounts of every non-null total cost. The currency code is overwritten
            ' whenever an item's code differs, so the result carries the last counted item's code
            ' and amounts are added without conversion: 100 in code A followed by 50 in code B
            ' gives 150 tagged B. An empty list returns the freshly constructed Currency.
            For Each budgetitem In List
                If Not budgetitem.TotalCost Is Nothing Then
                    If curTotalBudget.CurrencyCode <> budgetitem.TotalCost.CurrencyCode Then
                        curTotalBudget.CurrencyCode = budgetitem.TotalCost.CurrencyCode
                    End If
                    curTotalBudget.Amount += budgetitem.TotalCost.Amount
                End If
            Next
            TotalBudget = curTotalBudget
        End Get
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal section As Integer)
        Me.Section = section
    End Sub

    ''' <summary>
    ''' The only check is the parameter type; Insert passes the index straight to the list, which
    ''' throws when it lies outside 0 to Count.
    ''' </summary>
    Public Sub Add(ByVal budgetitem As BudgetItem)
        Me.List.Add(budgetitem)
    End Sub

    Public Sub Insert(ByVal intIndex As Integer, ByVal budgetitem As BudgetItem)
        Me.List.Insert(intIndex, budgetitem)
    End Sub

    Public Overloads Sub Remove(ByVal index As Integer)
        ' An out-of-range index only shows a message box and nothing is removed; the caller gets
        ' no exception or return value to detect it.
        If index > Me.Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
            Exit Sub
        End If
        Me.List.RemoveAt(index)
    End Sub

    Public Overloads Sub Remove(ByVal budgetitem As BudgetItem)
        ' An item that is not in the list is reported the same way and left alone.
        If Not Me.List.Contains(budgetitem) Then
            MessageBox.Show("BudgetItems not in list!")
            Exit Sub
        End If
        List.Remove(budgetitem)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As BudgetItem
        Get
            ' Out-of-range reads return Nothing rather than throwing, so callers must check the
            ' result.
            If index > Me.Count - 1 Or index < 0 Then
                Return Nothing
            End If
            Return CType(Me.List.Item(index), BudgetItem)
        End Get
    End Property

    Public Function IndexOf(ByVal budgetitem As BudgetItem) As Integer
        Return Me.List.IndexOf(budgetitem)
    End Function

    Public Function Contains(ByVal budgetitem As BudgetItem) As Boolean
        Return Me.List.Contains(budgetitem)
    End Function

    Public Function GetBudgetItemByGuid(ByVal objGuid As Guid) As BudgetItem
        ' A linear scan that returns the first match; if nothing matches, the function's result
        ' stays Nothing.
        For Each budgetitem As BudgetItem In List
            If budgetitem.Guid = objGuid Then
                GetBudgetItemByGuid = budgetitem
                Exit For
            End If
        Next
    End Function

End Class
