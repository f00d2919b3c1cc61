''' <summary>
''' Common base of the program's grids (DataGridViewLF, DataGridViewResponses and
''' DataGridViewBudgetItems). The RTF editing controls keep the caret position and selection length
''' of the cell being edited here, so the grid can restore them.
''' </summary>
Public Class DataGridViewBaseClass
    Inherits DataGridView

    Private intEditTextStart As Integer
    Private intEditTextLength As Integer

    Public Property EditTextStart() As Integer
        Get
            Return intEditTextStart
        End Get
        Set(ByVal value As Integer)
            intEditTextStart = value
        End Set
    End Property

    Public Property EditTextLength() As Integer
        Get
            Return intEditTextLength
        End Get
        Set(ByVal value As Integer)
            intEditTextLength = value
        End Set
    End Property

End Class
