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

    ''' <summary>
    ''' The grids commit a row the user has edited in OnRowValidated. Mono's DataGridView never
    ''' raises RowValidated; there it follows RowLeave, which comes after the edited value is pushed.
    ''' </summary>
    Protected Overrides Sub OnRowLeave(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnRowLeave(e)
        If RunsOnMono Then OnRowValidated(e)
    End Sub

    ''' <summary>
    ''' Mono hides an open cell editor that has the focus while it hands the focus to the control
    ''' the user went to, and then hands it on no further: keys reach no control. That control gets
    ''' the focus once the hand-over is done.
    ''' </summary>
    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        Dim ctlTarget As Control = Nothing
        If RunsOnMono AndAlso EditingControl IsNot Nothing AndAlso EditingControl.Focused Then
            ctlTarget = FindForm()
            Do While TypeOf ctlTarget Is ContainerControl AndAlso CType(ctlTarget, ContainerControl).ActiveControl IsNot Nothing
                ctlTarget = CType(ctlTarget, ContainerControl).ActiveControl
            Loop
        End If
        MyBase.OnLeave(e)
        If ctlTarget IsNot Nothing Then ctlTarget.BeginInvoke(New Func(Of Boolean)(AddressOf ctlTarget.Focus))
    End Sub

End Class
