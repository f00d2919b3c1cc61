''' <summary>
''' A range of values, such as the allowed values or the target of a response: an operator and a
''' value at each end. OpMin is "", "&gt;", "&gt;=" or "="; OpMax is "", "&lt;" or "&lt;=". An
''' empty operator leaves that end open.
''' </summary>
Public Class ValueRange

    Private strOpMin As String
    Private sngMinValue As Single
    Private strOpMax As String
    Private sngMaxValue As Single

    Public Sub New()
    End Sub

    Public Sub New(ByVal OpMin As String, ByVal MinValue As Single, ByVal OpMax As String, ByVal MaxValue As Single)
        Me.OpMin = OpMin
        Me.MinValue = MinValue
        Me.OpMax = OpMax
        Me.MaxValue = MaxValue
    End Sub

    Public Property OpMin() As String
        Get
            Return strOpMin
        End Get
        Set(ByVal value As String)
            strOpMin = value
        End Set
    End Property

    Public Property MinValue() As Single
        Get
            Return sngMinValue
        End Get
        Set(ByVal value As Single)
            sngMinValue = value
        End Set
    End Property

    Public Property OpMax() As String
        Get
            Return strOpMax
        End Get
        Set(ByVal value As String)
            strOpMax = value
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return sngMaxValue
        End Get
        Set(ByVal value As Single)
            sngMaxValue = value
        End Set
    End Property

End Class
