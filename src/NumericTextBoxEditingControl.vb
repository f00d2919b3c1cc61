''' <summary>
''' Editor of NumericTextBoxCell: a NumericTextBox hosted by the grid.
''' </summary>
Public Class NumericTextBoxEditingControl
    Inherits NumericTextBox
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' Set on every text change and read or reset by the grid through EditingControlValueChanged,
    ''' so the grid knows whether the cell needs committing.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get
        Set(ByVal Value As DataGridView)
            dataGridViewControl = Value
        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Text
        End Get
        Set(ByVal Value As Object)
            ' The incoming value is written as its string form, and the getter returns Text as
            ' typed, without parsing it into a number.
            Text = Value.ToString
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get
        Set(ByVal Value As Integer)
            rowIndexNum = Value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get
        Set(ByVal Value As Boolean)
            valueIsChanged = Value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' False keeps the control where it is while typing; the grid does not move it after
            ' each change.
            Return False
        End Get
    End Property

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the font is taken from the cell style; colours and alignment stay as the
        ' NumericTextBox sets them.
        Font = dataGridViewCellStyle.Font
    End Sub

    ''' <summary>
    ''' The arrow keys, Home and End move the caret inside the text; other keys go to the grid.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with Keys.KeyCode drops the modifiers, so Shift+Left still counts as Left and
        ' selects text inside the box.
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End
                Return True
            Case Else
                ' Any other key stays with the text box only when the grid does not claim it.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' The context is ignored, so every caller gets the same text.
        Return Text
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' When selectAll is False, the caret and selection are left as they are.
        If selectAll Then Me.SelectAll()
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Notify the DataGridView that the content of the cell has changed.
        valueIsChanged = True
        ' The grid may not be set yet. Marking the cell dirty before the base raises TextChanged
        ' means handlers already see it as changed.
        If EditingControlDataGridView IsNot Nothing Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(e)
    End Sub
End Class
