' Holds one risk assumption for a section: its rich text, an owner and a response strategy, plus
' four integer ratings whose meanings come from parallel enums and display lists. Each rating is
' stored as a plain Integer, and its matching Text property turns it into a label by indexing the
' list, so enum order and list order must stay aligned. RiskLevel combines two of the ratings into
' one score, and Guid gives each instance an identity that is created lazily.
Imports System.Xml.Serialization

Public Class Assumption

    'Section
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
            ' Plain text is rebuilt on every read by loading the stored RTF into a fresh
            ' RichTextPainter and reading its Text back; nothing is cached, so the result changes
            ' only when RTF changes.
            Dim objPainter As New RichTextPainter
            objPainter.Rtf = RTF
            Return objPainter.Text
        End Get
    End Property

    Public Sub SetText(ByVal strText As String)
        ' The reverse of Text: the painter takes the plain string, and the RTF it produces is what
        ' gets stored.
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

    'risk category
    Private intRiskCategory As Integer
    Public Enum RiskCategories
        NotDefined
        Operational
        Financial
        Objectives
        Reputation
        Other
    End Enum
    ''' <summary>
    ''' Kept as Integer rather than RiskCategories, so any value can be assigned, but
    ''' RiskCategoryText only works for 0 to 5.
    ''' </summary>
    Public Property RiskCategory() As Integer
        Get
            Return intRiskCategory
        End Get
        Set(ByVal Value As Integer)
            intRiskCategory = Value
        End Set
    End Property

    Public ReadOnly Property RiskCategoriesList() As String()
        Get
            Return New String() {"- not defined -", "Operational risk", "Financial risk", _
                    "Objectives risk", "Reputation risk", "Other"}
        End Get
    End Property

    Public ReadOnly Property RiskCategoryText() As String
        Get
            ' Indexes by the stored integer, e.g. Financial (2) gives "Financial risk"; a value
            ' outside 0 to 5 makes the array access throw.
            Return RiskCategoriesList(RiskCategory)
        End Get
    End Property

    'likelihood
    Private intLikelihood As Integer
    Public Enum Likelihoods
        NotDefined
        VeryUnlikely
        Unlikely
        Likely
        VeryLikely
    End Enum
    Public Property Likelihood() As Integer
        Get
            Return intLikelihood
        End Get
        Set(ByVal Value As Integer)
            intLikelihood = Value
        End Set
    End Property

    Public ReadOnly Property LikelihoodsList() As String()
        Get
            Return New String() {"Unknown", "Very unlikely", "Unlikely", "Likely", _
                        "Very likely"}
        End Get
    End Property

    Public ReadOnly Property LikelihoodText() As String
        Get
            ' Likelihood 0 to 4 maps to a label, e.g. Likely (3) gives "Likely"; the list has no
            ' entry past index 4.
            Return LikelihoodsList(Likelihood)
        End Get
    End Property

    'risk impact
    Private intRiskImpact As Integer
    Public Enum RiskImpacts
        Unknown
        VeryLow
        Low
        High
        VeryHigh
    End Enum
    Public Property RiskImpact() As Integer
        Get
            Return intRiskImpact
        End Get
        Set(ByVal Value As Integer)
            intRiskImpact = Value
        End Set
    End Property

    Public ReadOnly Property RiskImpactslist() As String()
        Get
            Return New String() {"Unknown", "Very low - Routine procedures are sufficient to deal with consequences should this risk occur" _
                        , "Low - This risk could threaten goals and objectives, and thus may require monitoring" _
                            , "High - This risk would threaten goals and objectives, and thus may require review" _
                                , "Very high - When this risk occurs, it would prevent achievement of goals and objectives"}
        End Get
    End Property

    Public ReadOnly Property RiskImpactText() As String
        Get
            ' Same lookup for impact; the five labels follow RiskImpacts 0 to 4.
            Return RiskImpactslist(RiskImpact)
        End Get
    End Property

    'risk level
    Public ReadOnly Property RiskLevel() As Single
        Get
            ' Both ratings run from 0 to 4, so the product over 16 falls between 0 and 1. Likely
            ' (3) and High (3) give 9/16 = 0.5625, VeryLikely and VeryHigh give 1, and a rating of
            ' 0 on either side gives 0.
            RiskLevel = Likelihood * RiskImpact / 16
        End Get
    End Property

    'risk response
    Private intRiskResponse As Integer
    Public Enum RiskResponses
        NotDefined
        Avoiding
        Reducing
        Sharing
        Transferring
        Accepting
    End Enum
    Public Property RiskResponse() As Integer
        Get
            Return intRiskResponse
        End Get
        Set(ByVal Value As Integer)
            intRiskResponse = Value
        End Set
    End Property

    Public ReadOnly Property RiskResponsesList() As String()
        Get
            Return New String() {"Not defined", "Avoiding risk", "Reducing risk", _
                        "Sharing risk", "Transferring risk", "Accepting risk"}
        End Get
    End Property

    Public ReadOnly Property RiskResponseText() As String
        Get
            Return RiskResponsesList(RiskResponse)
        End Get
    End Property

    'response strategy
    Private strResponseStrategy As String
    Public Property ResponseStrategy() As String
        Get
            Return strResponseStrategy
        End Get
        Set(ByVal Value As String)
            strResponseStrategy = Value
        End Set
    End Property

    'risk owner
    Private strRiskOwner As String
    Public Property RiskOwner() As String
        Get
            Return strRiskOwner
        End Get
        Set(ByVal Value As String)
            strRiskOwner = Value
        End Set
    End Property

    'Guid
    Private objGuid As Guid
    Public Property Guid() As Guid
        Get
            ' Nothing and Guid.Empty are the same value for a Guid, so the first read of an
            ' instance without an identity creates one and keeps it. Reading therefore changes
            ' state, and later reads return the same value unless the setter replaces it.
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
    ''' XmlSerializer skips this property, so the image is not saved with the assumption and is
    ''' empty after loading.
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

    ''' <summary>
    ''' These overloads set only RTF and Section, leaving every rating at 0, the not-defined value.
    ''' </summary>
    Public Sub New(ByVal RTF As String)
        Me.RTF = RTF
    End Sub

    Public Sub New(ByVal Section As Integer, ByVal RTF As String)
        Me.Section = Section
        Me.RTF = RTF
    End Sub

End Class
