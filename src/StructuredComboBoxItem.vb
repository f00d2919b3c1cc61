''' <summary>
''' An item of the structured combo boxes (measure units, response types): a header, or an item
''' with its Unit (ValueMember) and Description (DisplayMember). WhiteSpace marks the last item of
''' a group. Code is the response-type code of a response-type item, 0 otherwise.
''' </summary>
Public Class StructuredComboBoxItem

    Private strDescription As String
    Private boolIsHeader As Boolean
    Private boolWhiteSpace As Boolean
    Private intCode As Integer
    Private strUnit As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal description As String, ByVal isHeader As Boolean, ByVal whiteSpace As Boolean, ByVal code As Integer, ByVal unit As String)
        Me.Description = description
        Me.IsHeader = isHeader
        Me.WhiteSpace = whiteSpace
        Me.Code = code
        Me.Unit = unit
    End Sub

    Public Property Description() As String
        Get
            Return strDescription
        End Get
        Set(ByVal value As String)
            strDescription = value
        End Set
    End Property

    Public Property IsHeader() As Boolean
        Get
            Return boolIsHeader
        End Get
        Set(ByVal value As Boolean)
            boolIsHeader = value
        End Set
    End Property

    Public Property WhiteSpace() As Boolean
        Get
            Return boolWhiteSpace
        End Get
        Set(ByVal value As Boolean)
            boolWhiteSpace = value
        End Set
    End Property

    Public Property Code() As Integer
        Get
            Return intCode
        End Get
        Set(ByVal value As Integer)
            intCode = value
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return strUnit
        End Get
        Set(ByVal value As String)
            strUnit = value
        End Set
    End Property

End Class
