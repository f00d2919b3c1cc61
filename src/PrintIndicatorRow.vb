''' <summary>
''' One line of the printed indicators: a label in the left column and, in the right column, an RTF
''' text or, when Rtf is empty, a plain text. A header line opens the block of one indicator. It only
''' holds values and checks none of them.
''' </summary>
Public Class PrintIndicatorRow
    Private strLabel As String
    Public Property Label() As String
        Get
            Return strLabel
        End Get
        Set(ByVal Value As String)
            strLabel = Value
        End Set
    End Property

    Private strRtf As String
    Public Property Rtf() As String
        Get
            Return strRtf
        End Get
        Set(ByVal Value As String)
            strRtf = Value
        End Set
    End Property

    Private strText As String
    Public Property Text() As String
        Get
            Return strText
        End Get
        Set(ByVal Value As String)
            strText = Value
        End Set
    End Property

    Private boolIsHeader As Boolean
    Public Property IsHeader() As Boolean
        Get
            Return boolIsHeader
        End Get
        Set(ByVal Value As Boolean)
            boolIsHeader = Value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal newLabel As String, ByVal newRtf As String, ByVal newText As String, Optional ByVal newIsHeader As Boolean = False)
        Label = newLabel
        Rtf = newRtf
        Text = newText
        IsHeader = newIsHeader
    End Sub
End Class
