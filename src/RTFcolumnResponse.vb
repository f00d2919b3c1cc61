' Grid column whose template cell is an RTFcellResponse, so each row added to the column gets such
' a cell.
#Region "RTFcolumnResponse"
Public Class RTFcolumnResponse
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New RTFcellResponse())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing passes through; a template whose type cannot take an RTFcellResponse throws
            ' InvalidCastException.
            If value IsNot Nothing AndAlso Not value.[GetType]().IsAssignableFrom(GetType(RTFcellResponse)) Then
                Throw New InvalidCastException("Must be a RTFCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property

End Class
#End Region ' RTFcolumnResponse
