#Region "RTFeditingControlResponse"
''' <summary>
''' Editing control for RTFcellResponse cells. It fits the row to its text using
''' GetPreferredSize, and does not touch the undo buffer or the toolbar.
''' </summary>
Class RTFeditingControlResponse
    Inherits RichTextBox
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer
    Public BeforeFirstStroke As Boolean

    Public Sub New()
        Me.BorderStyle = BorderStyle.None
        Me.MaxLength = 400
        Me.Multiline = True
        Me.WordWrap = True
        ' The size is rounded to whole points, so 8.25 pt becomes 8 pt. The default font's
        ' style is not carried over.
        Me.Font = New Font(My.Settings.setDefaultFont.FontFamily, CInt(My.Settings.setDefaultFont.Size))

    End Sub

#Region "Implementation of interface members"
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Rtf
        End Get
        Set(ByVal value As Object)
            If TypeOf value Is [String] Then
                Me.Rtf = CStr(value)
            End If
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Rtf
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return Me.rowIndexNum
        End Get
        Set(ByVal value As Integer)
            Me.rowIndexNum = value
        End Set
    End Property

    ''' <summary>
    ''' Delete, Back and the Case Else keys resize the row, then return the default False. Only
    ''' navigation and the listed keys are claimed.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Dim PrePress As Integer = Me.TextLength

        Select Case key And Keys.KeyCode
            ' Handle the input keys' own response.
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
                ' Handle the text box response, then increase the size of the box and bubble up
            Case Keys.Delete, Keys.Back
                DecreaseRowHeight()

            Case Keys.OemPeriod, Keys.D1, Keys.D3, Keys.D4, Keys.D5, Keys.D8, Keys.OemSemicolon, Keys.Q, Keys.Oemtilde
                IncreaseRowHeight()
                Return True

            Case Else
                IncreaseRowHeight()
        End Select

    End Function

    ''' <summary>
    ''' Grows only. After resizing, the caret is scrolled back into view.
    ''' </summary>
    Private Sub IncreaseRowHeight()
        Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
        Dim intCurrentRow As DataGridViewRow = dataGridView.CurrentRow

        ' first time the cell height is set to zero and needs to be increased to enable calculation of the cell 
        If intCurrentRow.Height < Me.HeightOfCell Then
            ' Increase the row height according to the richTextBox`s dimensions.
            intCurrentRow.Height = Me.HeightOfCell
            ' scroll the editcontrol down to enable resizing.
            Me.ScrollToCaret()
        End If

    End Sub
    ''' <summary>
    ''' Shrinks only, then keeps the caret in view.
    ''' </summary>
    Private Sub DecreaseRowHeight()
        Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
        Dim intCurrentRow As DataGridViewRow = dataGridView.CurrentRow

        If intCurrentRow.Height > Me.HeightOfCell Then
            intCurrentRow.Height = Me.HeightOfCell
            Me.ScrollToCaret()
        End If

    End Sub

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return Me.dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            Me.dataGridViewControl = value
        End Set
    End Property

    ''' <summary>
    ''' Preferred height at the current width, plus the default cell style's vertical padding,
    ''' plus 1. For example, 40 + 2 top + 2 bottom + 1 = 45.
    ''' </summary>
    Public ReadOnly Property HeightOfCell() As Integer
        Get
            Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
            Dim intPadding As Integer = dataGridView.DefaultCellStyle.Padding.Vertical
            Dim intHeight As Integer = MyBase.GetPreferredSize(New Size(Me.Width, Me.Height)).Height + intPadding + 1
            Return intHeight
        End Get
    End Property
    Public ReadOnly Property CellLocation() As Point
        Get
            Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
            With dataGridView
                Dim cellDimensions As Rectangle = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, False)
                Return New Point(cellDimensions.X, cellDimensions.Y)
            End With
        End Get
    End Property

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' No preparation needs to be done.
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' No repositioning needs to be done.
            Return False
        End Get
    End Property


    ' Gets or sets a value indicating whether the editing control has changes that are 
    ' yet to be applied to the cell's underlying value.
    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            Me.valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' Use the default Cursor.
            Return MyBase.Cursor
        End Get
    End Property
#End Region ' Implementation of IDataGridViewEditingControl.

    ' Indicates that the value of the text property of the richTextBox control has changed.
    Protected Overrides Sub OnTextChanged(ByVal eventargs As System.EventArgs)
        valueIsChanged = True
        ' An editing grid must be attached, or this call fails.
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        ' Call the base class OnTextChanged method.
        MyBase.OnTextChanged(eventargs)
    End Sub

#Region " OnEnter, OnLeave, OnValidated "

    ''' <summary>
    ''' The whole grid is repainted after validation so the cell redraws its committed content.
    ''' </summary>
    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
        ' Call the base control's method - which provides default event handling for the cell validated event.
        MyBase.OnValidated(e)
        dataGridView.Invalidate()
    End Sub
#End Region
End Class
#End Region ' RTFeditingControlResponse
