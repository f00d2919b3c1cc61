''' <summary>
''' Models a resource: a rich-text description, a budget held as RTF, the budget item list it owns
''' and cached cell bitmaps, plus a CollectionBase list of resources. Both types report the fixed
''' section number 4. Plain text and numbers come from round-tripping RTF through a RichTextPainter
''' that is disposed after each use. RowCount derives the number of rows from the budget items and
''' the empty-cell setting.
''' </summary>
Public Class Resource
    Public BudgetItems As New BudgetItems
    Private intSection As Integer
    Private strTextValue As String
    Private strRtfValue As String
    Private strBudget As String
    Private objGuid As Guid
    Private bmCellImage As Bitmap
    Private bmCellImageBudget As Bitmap
    Public Sub New()
    End Sub
    Public Sub New(ByVal RTF As String)
        Me.RTF = RTF
    End Sub

#Region "Properties"
    Public ReadOnly Property Section() As Integer
        Get
            Return 4
        End Get
    End Property
    Public ReadOnly Property Text() As String
        Get
            ' The painter is disposed by Using, and the text is returned from inside the block
            ' before disposal.
            Using selText As New RichTextPainter
                selText.Rtf = RTF
                Return selText.Text
            End Using
        End Get
    End Property
    Public Sub SetText(ByVal strText As String)
        Using selText As New RichTextPainter
            selText.Text = strText
            RTF = selText.Rtf
        End Using
    End Sub
    Public Property RTF() As String
        Get
            Return strRtfValue
        End Get
        Set(ByVal Value As String)
            strRtfValue = Value
        End Set
    End Property
    Public Property Budget() As String
        Get
            Return strBudget
        End Get
        Set(ByVal Value As String)
            strBudget = Value
        End Set
    End Property
    Public Property BudgetValue() As Single
        Get
            Dim sngBudget As Single
            ' Parses the plain text of the budget RTF. Text that does not parse yields 0, because
            ' TryParse sets the out value to 0 on failure.
            Single.TryParse(BudgetText, sngBudget)
            Return sngBudget
        End Get
        Set(ByVal value As Single)
            Using selText As New RichTextPainter
                ' Formats with group separators and two decimals in the current culture; under
                ' en-US, 1234.5 becomes "1,234.50". TryParse in the getter accepts thousands
                ' separators, so the value reads back as 1234.5.
                selText.Text = value.ToString("N2")
                ' The whole text is selected so the default UI font from settings covers all of it
                ' before the RTF is taken.
                selText.SelectAll()
                Using fntDefault As New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)
                    selText.SelectionFont = fntDefault
                End Using
                Budget = selText.Rtf
            End Using
        End Set
    End Property
    Public ReadOnly Property BudgetText() As String
        Get
            Dim strText As String
            Using selText As New RichTextPainter
                selText.Rtf = Budget
                strText = selText.Text
            End Using
            Return strText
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
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CellImage() As Bitmap
        Get
            Return bmCellImage
        End Get
        Set(ByVal Value As Bitmap)
            bmCellImage = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property CellImageBudget() As Bitmap
        Get
            Return bmCellImageBudget
        End Get
        Set(ByVal Value As Bitmap)
            bmCellImageBudget = Value
        End Set
    End Property
    ReadOnly Property RowCount() As Integer
        Get
            ' One row per budget item, plus one more, plus another unless empty cells are hidden.
            ' No items means one row. Example: 2 items give 4 rows, or 3 when empty cells are
            ' hidden.
            Dim S As Integer
            If Me.BudgetItems.Count > 0 Then
                S = Me.BudgetItems.Count + 1
                If Not My.Settings.setHideEmptyCells Then S += 1
            End If
            If S = 0 Then S = 1
            Return S
        End Get
    End Property
#End Region

End Class

''' <summary>
''' A typed list of resources that always reports section 4.
''' </summary>
Public Class Resources
    Inherits CollectionBase

#Region "+---- properties and variables ----+"
    Public ReadOnly Property Section() As Integer
        Get
            Return 4
        End Get
    End Property
#End Region

#Region "+---- New ----+"
    Public Sub New()
    End Sub
    Public Sub New(ByVal Section As Integer)
    End Sub
#End Region

#Region "+---- Add() ----+"
    Public Sub Add(ByVal resource As Resource)
        List.Add(resource)
    End Sub
#End Region

#Region "+---- Insert() ----+"
    Public Sub Insert(ByVal intIndex As Integer, ByVal resource As Resource)
        List.Insert(intIndex, resource)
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
    Public Sub Remove(ByVal resource As Resource)
        ' A resource that is not in the list shows a message, and the list stays unchanged.
        If Not List.Contains(resource) Then
            MessageBox.Show("Resource not in list!")
        Else
            List.Remove(resource)
        End If
    End Sub
#End Region
    Default Public ReadOnly Property Item(ByVal index As Integer) As Resource
        Get
            ' An out-of-range index returns Nothing instead of throwing.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return DirectCast(List.Item(index), Resource)
            End If
        End Get
    End Property
#Region "+---- IndexOf() ----+"
    Public Function IndexOf(ByVal resource As Resource) As Integer
        Return List.IndexOf(resource)
    End Function
#End Region

#Region "+---- Contains() ----+"
    Public Function Contains(ByVal resource As Resource) As Boolean
        Return List.Contains(resource)
    End Function
#End Region

#Region "+---- Get Resource by Guid ----+"
    Public Function GetResourceByGuid(ByVal objGuid As Guid) As Resource
        Dim selResource As Resource = Nothing
        ' Returns the first resource with this Guid, or Nothing.
        For Each _Resource As Resource In List
            If _Resource.Guid = objGuid Then
                selResource = _Resource
                Exit For
            End If
        Next
        Return selResource
    End Function
#End Region

End Class
