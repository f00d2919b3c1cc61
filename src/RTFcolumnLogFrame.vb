''' <summary>
''' A DataGridView column whose cell template starts as an RTFcellLogFrame and whose CellTemplate
''' setter turns away unsuitable replacement templates.
''' </summary>
Public Class RTFcolumnLogFrame : Inherits DataGridViewColumn
    Public Sub New()
        ' The grid clones this template for each cell in the column.
        MyBase.New(New RTFcellLogFrame())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)

            ' Accepts Nothing, RTFcellLogFrame and its base types; subclasses of RTFcellLogFrame
            ' are rejected.
            If value IsNot Nothing AndAlso Not value.GetType().IsAssignableFrom(GetType(RTFcellLogFrame)) Then
                Throw New InvalidCastException("Must be a RTFCell")
            End If

            ' Nothing reaches here, clearing the template.
            MyBase.CellTemplate = value
        End Set
    End Property
End Class
