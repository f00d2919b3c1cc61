' A verification source keeps its text as RTF, alongside plain strings for collection method,
' frequency and responsibility, an id made on first read, and a cell image kept out of XML. Text
' and SetText convert between plain text and RTF through a new RichTextPainter on each call.
' VerificationSources is a typed list of these sources. Its Insert, Remove and Item check the
' index first, and a bad index gives a message box or Nothing rather than an exception.
' GetVerificationSourceByGuid finds an entry by its id.
Imports System.Xml.Serialization

''' <summary>
''' A source of verification of an indicator, its text held as RTF, with the data collection
''' details that the performance measurement framework prints.
''' </summary>
Public Class VerificationSource

    Private strRtfValue As String
    Private strCollectionMethod As String
    Private strFrequency As String
    Private strResponsibility As String
    Private objGuid As Guid
    Private bmCellImage As Bitmap

    Public Sub New()
    End Sub

    Public Sub New(ByVal RTF As String)
        Me.RTF = RTF
    End Sub

#Region "Properties"
    Public ReadOnly Property Text() As String
        Get
            ' Nothing is cached: each read loads the stored RTF into a new painter and returns the
            ' painter's plain text.
            Dim objPainter As New RichTextPainter
            objPainter.Rtf = RTF
            Return objPainter.Text
        End Get
    End Property

    Public Sub SetText(ByVal strText As String)
        ' The stored RTF is replaced by what the painter makes from the plain text, so any earlier
        ' formatting is lost.
        Dim objPainter As New RichTextPainter
        objPainter.Text = strText
        RTF = objPainter.Rtf
        objPainter = Nothing
    End Sub

    Public Property RTF() As String
        Get
            Return strRtfValue
        End Get
        Set(ByVal Value As String)
            strRtfValue = Value
        End Set
    End Property

    Public Property CollectionMethod() As String
        Get
            Return strCollectionMethod
        End Get
        Set(ByVal Value As String)
            strCollectionMethod = Value
        End Set
    End Property

    Public Property Frequency() As String
        Get
            Return strFrequency
        End Get
        Set(ByVal Value As String)
            strFrequency = Value
        End Set
    End Property

    Public Property Responsibility() As String
        Get
            Return strResponsibility
        End Get
        Set(ByVal Value As String)
            strResponsibility = Value
        End Set
    End Property

    Public Property Guid() As Guid
        Get
            ' An id is created on first read and then kept.
            If objGuid = Nothing Or objGuid = Guid.Empty Then objGuid = Guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal Value As Guid)
            objGuid = Value
        End Set
    End Property

    ''' <summary>
    ''' Left out of XML, so the image is Nothing after loading and is drawn again.
    ''' </summary>
    <XmlIgnore()> Public Property CellImage() As Bitmap
        Get
            Return bmCellImage
        End Get
        Set(ByVal Value As Bitmap)
            bmCellImage = Value
        End Set
    End Property
#End Region

End Class

''' <summary>
''' Typed list of the verification sources of one indicator.
''' </summary>
Public Class VerificationSources
    Inherits System.Collections.CollectionBase

    Public Sub Add(ByVal verificationsource As VerificationSource)
        List.Add(verificationsource)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal verificationsource As VerificationSource)
        ' An index equal to Count appends. An index outside 0 to Count shows a message and inserts
        ' nothing.
        If index > Count Or index < 0 Then
            MessageBox.Show("Index of verification source is not valid, cannot be inserted!")
        ElseIf index = Count Then
            List.Add(verificationsource)
        Else
            List.Insert(index, verificationsource)
        End If
    End Sub

    Public Sub Remove(ByVal index As Integer)
        ' Valid indexes run from 0 to Count - 1. For example, index 3 with Count 3 only shows the
        ' message and removes nothing.
        If index > Count - 1 Or index < 0 Then
            MessageBox.Show("Index not valid!")
        Else
            List.RemoveAt(index)
        End If
    End Sub

    Public Sub Remove(ByVal verificationsource As VerificationSource)
        ' Checking first means a source that is not in the list is ignored without a message.
        If List.Contains(verificationsource) Then
            List.Remove(verificationsource)
        End If
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As VerificationSource
        Get
            ' An index out of range gives Nothing instead of an exception, so callers must test
            ' the result before using it.
            If index > Count - 1 Or index < 0 Then
                Return Nothing
            Else
                Return DirectCast(List.Item(index), VerificationSource)
            End If
        End Get
    End Property

    Public Function IndexOf(ByVal verificationsource As VerificationSource) As Integer
        ' Returns -1 when the source is not in the list.
        Return List.IndexOf(verificationsource)
    End Function

    Public Function GetVerificationSourceByGuid(ByVal objGuid As Guid) As VerificationSource
        ' Reading each item's Guid gives an id to any item that had none. Since that getter never
        ' returns Guid.Empty, a search for Guid.Empty returns Nothing.
        For Each objVerificationSource As VerificationSource In List
            If objVerificationSource.Guid = objGuid Then Return objVerificationSource
        Next
        Return Nothing
    End Function

End Class
