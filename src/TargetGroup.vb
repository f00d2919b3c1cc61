''' <summary>
''' A target group of a purpose: its name and the properties asked of its members (printed on the
''' identification form).
''' </summary>
Public Class TargetGroup

    Public TargetGroupProperties As New TargetGroupProperties

    Private strName As String
    Private objGuid As Guid

    Public Sub New()
    End Sub

    Public Property Name() As String
        Get
            Return strName
        End Get
        Set(ByVal value As String)
            strName = value
        End Set
    End Property

    Public Property Guid() As Guid
        Get
            If objGuid = Nothing Or objGuid = Guid.Empty Then objGuid = Guid.NewGuid
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

End Class
