''' <summary>
''' Rich-text editing control for grid cells. It fits the current row to its text, feeds the form's
''' undo buffer with the old and new RTF, and keeps the toolbar buttons in step with the selection.
''' </summary>
Class RTFeditingControlLogFrame
    Inherits RichTextBox
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private strRtfHandedIn As String
    Private rowIndexNum As Integer
    Public BeforeFirstStroke As Boolean

    Public Sub New()
        Me.BorderStyle = BorderStyle.None
        ' Input is capped at 400 characters.
        Me.MaxLength = 400
        Me.Multiline = True
        Me.WordWrap = True
    End Sub

    ''' <summary>
    ''' Mono's RichTextBox reads the closing \par as one more, empty line, and writes it back as one
    ''' more \par, so every edit would add a line; that line is dropped, as the .NET Framework's
    ''' drops it.
    ''' </summary>
    Public Shadows Property Rtf() As String
        Get
            Return MyBase.Rtf
        End Get
        Set(ByVal value As String)
            MyBase.Rtf = value
            DropMonoClosingLine(Me)
        End Set
    End Property

    ''' <summary>
    ''' Mono's RichTextBox can report a redo it then fails on (its undo manager throws); the text is
    ''' then left as it is, as when there is nothing to redo.
    ''' </summary>
    Public Shadows Sub Redo()
        Try
            MyBase.Redo()
        Catch ex As NullReferenceException
        End Try
    End Sub

#Region "IDataGridView Members required for editing controls"


#Region "Implementation of interface members"
    ''' <summary>
    ''' The formatted value is the RTF markup, not the plain text. Setting a non-string value is
    ''' ignored and keeps the current content.
    ''' </summary>
    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Rtf
        End Get
        Set(ByVal value As Object)
            If TypeOf value Is [String] Then
                Me.Rtf = CStr(value)
            End If
            ' Mono's grid hands the editor the cell's value once more at the end of BeginEdit; the
            ' .NET Framework's grid ignores what changes while it sets the editor up.
            strRtfHandedIn = MyBase.Rtf
            valueIsChanged = False
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return Me.rowIndexNum
        End Get
        Set(ByVal value As Integer)
            Me.rowIndexNum = value
        End Set
    End Property

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return Me.dataGridViewControl
        End Get
        Set(ByVal value As DataGridView)
            Me.dataGridViewControl = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            ' Mono's RichTextBox raises no TextChanged when a text is formatted, as the .NET
            ' Framework's does; there a text whose format differs from what the grid handed in
            ' has changed too. An empty editor's font is no text.
            If RunsOnMono Then Return valueIsChanged Or (Me.Text <> "" And MyBase.Rtf <> strRtfHandedIn)
            Return Me.valueIsChanged
        End Get
        Set(ByVal value As Boolean)
            Me.valueIsChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property
#End Region ' Implementation of interface members
#Region "Text Cursor and Selection Position Handling"
    ''' <summary>
    ''' The selection is stored on the grid, not on this control. The grid must be a
    ''' DataGridViewBaseClass or the cast fails.
    ''' </summary>
    Private Property EditTextStart() As Integer
        Get
            With CType(EditingControlDataGridView, DataGridViewBaseClass)
                Return .EditTextStart
            End With
        End Get
        Set(ByVal value As Integer)
            ' The assigned value is ignored and the live selection is read instead. With nothing
            ' selected the start is stored as 0, not the caret position.
            With CType(EditingControlDataGridView, DataGridViewBaseClass)
                If MyBase.SelectionLength > 0 Then
                    .EditTextStart = MyBase.SelectionStart
                Else
                    .EditTextStart = 0
                End If
            End With
        End Set
    End Property
    Private Property EditTextLength() As Integer
        Get
            With CType(EditingControlDataGridView, DataGridViewBaseClass)
                Return .EditTextLength
            End With
        End Get
        Set(ByVal value As Integer)
            ' Same rule for the length: 0 whenever nothing is selected.
            With CType(EditingControlDataGridView, DataGridViewBaseClass)
                If MyBase.SelectionLength > 0 Then
                    .EditTextLength = MyBase.SelectionLength
                Else
                    .EditTextLength = 0
                End If
            End With
        End Set
    End Property
#End Region ' Text Cursor and Selection Position Handling

#Region "Cell Properties"
    ''' <summary>
    ''' Height the RTF needs at the control's current width. A new RichTextPainter is built on every
    ''' read.
    ''' </summary>
    Public ReadOnly Property HeightOfCell() As Integer
        Get
            Dim richTextDisplay As New RichTextPainter
            Return richTextDisplay.GetHeight(New Rectangle(0, 0, Me.Width, Me.Height), MyBase.Rtf, False)
        End Get
    End Property
    ''' <summary>
    ''' Top-left of the current cell in grid coordinates. The grid must have a current cell.
    ''' </summary>
    Public ReadOnly Property CellLocation() As Point
        Get
            With EditingControlDataGridView
                Dim cellDimensions As Rectangle = .GetCellDisplayRectangle(.CurrentCell.ColumnIndex, .CurrentCell.RowIndex, False)
                Return New Point(cellDimensions.X, cellDimensions.Y)
            End With
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Reading the value for commit also sets the undo buffer's new value, so each commit updates
    ''' the pending undo entry.
    ''' </summary>
    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue

        frmLogFrame.UndoBuffer.NewValue = MyBase.Rtf

        Return MyBase.Rtf
    End Function

    Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub

    Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Dim PrePress As Integer = Me.TextLength

        ' Navigation keys are claimed so the caret moves within the text instead of the grid
        ' changing cell.
        Select Case key And Keys.KeyCode
            ' Handle the input keys' own response.
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
                ' Handle the text box response, then increase the size of the box and bubble up
            Case Keys.Delete, Keys.Back
                Me.BeginInvoke(New MethodInvoker(AddressOf DecreaseRowHeight))
                ' ActionIndex 0 marks the pending undo entry as a text edit. The checkbox uses 1.
                frmLogFrame.UndoBuffer.ActionIndex = 0 ' If the row got smaller, then the user deleted text.

            ' These keys resize the row and are always claimed. Delete, Back and the Case Else
            ' keys fall through to the default False, so the grid decides whether they reach the
            ' control.
            Case Keys.OemPeriod, Keys.D1, Keys.D3, Keys.D4, Keys.D5, Keys.D8, Keys.OemSemicolon, Keys.Q, Keys.Oemtilde
                Me.BeginInvoke(New MethodInvoker(AddressOf IncreaseRowHeight))
                frmLogFrame.UndoBuffer.ActionIndex = 0
                Return True

            ' Modifier keys alone neither resize the row nor touch the undo entry.
            Case Keys.ShiftKey, Keys.ControlKey
                Return False
            Case Else
                Me.BeginInvoke(New MethodInvoker(AddressOf IncreaseRowHeight))
                frmLogFrame.UndoBuffer.ActionIndex = 0
        End Select

    End Function

    ''' <summary>
    ''' A click moves the caret, so the toolbar is re-synced to the font at the new position.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        ' Mono's RichTextBox has no font to give at the end of its text; the toolbar then stays.
        Try
            ButtonSelect(MyBase.SelectionFont)
        Catch ex As NullReferenceException
        End Try
    End Sub
    ''' <summary>
    ''' In a DataGridViewLF, RowModifyIndex holds the current row while there is text, and -1 once
    ''' the cell is emptied.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal eventargs As System.EventArgs)

        ' Let the DataGridView know about the value change
        If Me.EditingControlDataGridView.GetType = GetType(DataGridViewLF) Then
            If Me.Text.Length > 0 Then
                CType(Me.EditingControlDataGridView, DataGridViewLF).RowModifyIndex = Me.EditingControlDataGridView.CurrentRow.Index
            Else
                CType(Me.EditingControlDataGridView, DataGridViewLF).RowModifyIndex = -1
            End If
        End If
        ' Marks the cell dirty so the grid commits the value when the edit ends.
        valueIsChanged = True
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)

        'only want the cell not the whole row. This ensures saving of user's row height for those already created
        MyBase.OnTextChanged(eventargs)
    End Sub

#Region " OnEnter, OnLeave, OnValidated "

    ''' <summary>
    ''' On entry the row only grows to fit existing text. A row that is already taller keeps its
    ''' height.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        If Me.Text <> "" Then
            With CType(Me.EditingControlDataGridView, DataGridView)
                Dim intCurrentRow As DataGridViewRow = .CurrentRow
                ' Set row height according to the richTextBox height measured.
                If intCurrentRow.Height < Me.HeightOfCell Then intCurrentRow.Height = Me.HeightOfCell
                .Invalidate()
            End With
        End If

        'only want the cell not the whole row. This ensures saving of user's row height for those already created
        MyBase.OnEnter(e)
        ' An empty cell starts in the default font from settings.
        If Me.Text = "" Then
            Dim tempFont As Font = My.Settings.setDefaultFont
            MyBase.SelectionFont = tempFont
        End If
        ' The RTF at entry becomes the undo old value. Later edits set NewValue against it.
        With frmLogFrame.UndoBuffer
            .OldValue = MyBase.Rtf
            .IsRtf = True
        End With
    End Sub
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
        MyBase.OnLeave(e)
    End Sub
    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
        MyBase.OnValidated(e)
    End Sub
    ''' <summary>
    ''' Each selection change is mirrored to the grid, where ChangeFont reads it back.
    ''' </summary>
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectionChanged(e)
        ' Mono changes the selection while the grid is still setting the editor up, before it
        ' hands the editor its grid.
        If EditingControlDataGridView Is Nothing Then Exit Sub
        EditTextStart = MyBase.SelectionStart
        EditTextLength = MyBase.SelectionLength
    End Sub
#End Region
#End Region ' IDataGridView Members required for editing controls.

#Region "DataGridView-related methods"

    ''' <summary>
    ''' Grows only. The row is never shrunk here.
    ''' </summary>
    Private Sub IncreaseRowHeight()
        Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
        Dim intCurrentRow As DataGridViewRow = dataGridView.CurrentRow

        ' first time the cell height is set to zero and needs to be increased to enable calculation of the cell size
        If intCurrentRow.Height < Me.HeightOfCell Then intCurrentRow.Height = Me.HeightOfCell

    End Sub
    ''' <summary>
    ''' Shrinks only. The next row, if there is one, is repainted over the space given up.
    ''' </summary>
    Private Sub DecreaseRowHeight()
        Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
        Dim intCurrentRow As DataGridViewRow = dataGridView.CurrentRow

        If intCurrentRow.Height > Me.HeightOfCell Then
            intCurrentRow.Height = Me.HeightOfCell
            If intCurrentRow.Index < dataGridView.RowCount - 1 Then dataGridView.InvalidateRow(intCurrentRow.Index + 1)
        End If


    End Sub
    ''' <summary>
    ''' Sets the row to the exact measured height, growing or shrinking it.
    ''' </summary>
    Private Sub SetRowHeight()
        If MyBase.Rtf IsNot Nothing Then
            Dim dataGridView As DataGridView = CType(Me.EditingControlDataGridView, DataGridView)
            Dim intCurrentRow As DataGridViewRow = dataGridView.CurrentRow

            ' Set row height according to the richTextBox dimensions.
            If intCurrentRow.Height <> Me.HeightOfCell Then intCurrentRow.Height = Me.HeightOfCell
            dataGridView.Invalidate()
        End If
    End Sub
#End Region ' DataGridView-related methods

#Region "Editing Methods for Toolbar Buttons"

    ''' <summary>
    ''' Applies the default font from settings to the stored selection. With no selection, start and
    ''' length are 0 and the loop does not run.
    ''' </summary>
    Public Sub ChangeFont()
        ' Note: the default style of the font must be set. The application will not work if the Font.Style is not set to anything.
        Dim strFamilyName As String = My.Settings.setDefaultFont.FontFamily.Name
        Dim intSize As Single = My.Settings.setDefaultFont.SizeInPoints
        Dim blnBold As Boolean = My.Settings.setDefaultFont.Bold
        Dim blnItalic As Boolean = My.Settings.setDefaultFont.Italic
        Dim blnUnderline As Boolean = My.Settings.setDefaultFont.Underline
        Dim blnStrikethrough As Boolean = My.Settings.setDefaultFont.Strikeout
        Dim intStart As Integer = EditTextStart
        Dim intLength As Integer = EditTextLength
        Dim intEnd As Integer = intStart + intLength
        Dim styleCurr As FontStyle
        Dim sngCharSize As Single
        ' Each character is selected and changed on its own, because its raised or lowered offset
        ' affects the size used.
        For i As Integer = intStart To intEnd - 1
            styleCurr = FontStyle.Regular
            With Me
                .Select(i, 1)
                ' An empty family name falls back to the character's own font.
                If strFamilyName = "" Then strFamilyName = .SelectionFont.Name
                'If Font.unit = "pt" then might state font.size=0. The use of sizeinpoints captures it where it is 0.
                'When multiple font sizes are selected the size is -1
                If intSize > 0 Then
                    sngCharSize = intSize
                    If .SelectionCharOffset <> 0 Then
                        sngCharSize = CSng(intSize * 0.6)
                    End If
                Else
                    ' A size of zero or less falls back to the character's own size.
                    sngCharSize = .SelectionFont.SizeInPoints
                End If
                If blnBold = True Then
                    styleCurr = styleCurr Or FontStyle.Bold
                End If
                If blnItalic = True Then
                    styleCurr = styleCurr Or FontStyle.Italic
                End If
                If blnUnderline = True Then
                    styleCurr = styleCurr Or FontStyle.Underline
                End If
                If blnStrikethrough = True Then
                    styleCurr = styleCurr Or FontStyle.Strikeout
                End If
                ' If the requested style cannot be built, the character's current style is tried.
                ' If that also fails, the selection is restored and the method exits. Characters
                ' already changed stay changed and no undo value is recorded.
                Try
                    .SelectionFont = New System.Drawing.Font(strFamilyName, sngCharSize, styleCurr, GraphicsUnit.Point)
                Catch ex As ArgumentException
                    Try
                        'if bold, italic, underline or strikethrough is requested but unavailable in the chosen font, then use the current font style
                        .SelectionFont = New System.Drawing.Font(strFamilyName, sngCharSize, .SelectionFont.Style, GraphicsUnit.Point)
                    Catch exDisplay As ArgumentException
                        MsgBox("This font does not support the style (bold, italic, underline or strikethrough) you requested." & vbLf & vbLf & "Please choose another font from the list.")
                        .Select(intStart, intLength)
                        Exit Sub
                    End Try
                End Try

            End With
        Next
        ' Reselect cells section
        With Me
            ' The loop left one character selected, so the user's selection is restored.
            .Select(intStart, intLength)
        End With

        ' Font changes alter the text height, so the row is set to the new exact height.
        SetRowHeight()

        With frmLogFrame
            .UndoBuffer.NewValue = MyBase.Rtf
        End With
        ButtonSelect(MyBase.SelectionFont)

    End Sub

    ''' <summary>
    ''' Toggles raised or lowered text; a positive intUpDown raises and a negative one lowers. From
    ''' zero offset, offset = size × intUpDown × 0.4 and the font drops to 60%. For example, 10 pt
    ''' with 1 gives offset 4 and 6 pt.
    ''' </summary>
    Public Sub TextOffset(ByVal intUpDown As Integer)
        Dim hold As Integer
        Dim holdLength As Integer
        Dim numFontSize As Single
        If MyBase.SelectionCharOffset = 0 Then
            MyBase.SelectionCharOffset = CInt(MyBase.SelectionFont.Size * intUpDown * 0.4)
            numFontSize = CSng(MyBase.SelectionFont.Size * 0.6)
            MyBase.SelectionFont = New Font(MyBase.SelectionFont.Name, numFontSize, MyBase.SelectionFont.Style, _
                    GraphicsUnit.Point)
        Else
            'store the current offset state (non-zero)
            hold = MyBase.SelectionStart
            holdLength = MyBase.SelectionLength

            'reset the selectionCharOffset to 0 without interfering with the string style
            With Me
                ' The original size is read from the character just before the selection. At the
                ' start of the text the selection's own font is read instead.
                If hold > 0 Then
                    .SelectionStart = hold - 1
                    .SelectionLength = 0
                End If

                numFontSize = .SelectionFont.Size

                'reset the selection back
                .SelectionStart = hold
                .SelectionLength = holdLength
                ' The offset is cleared on the restored selection before the font is rebuilt with
                ' the size found.
                .SelectionCharOffset = 0
            End With

            'if the offset returns to zero the font size has to regain its original value
            MyBase.SelectionFont = New Font(MyBase.SelectionFont.Name, numFontSize, MyBase.SelectionFont.Style, GraphicsUnit.Point)
        End If

        ' Add value to undoBuffer
        frmLogFrame.UndoBuffer.NewValue = MyBase.Rtf

        ButtonSelect(MyBase.SelectionFont)
    End Sub

    ''' <summary>
    ''' The form sets the font buttons. Here, offset above 0 checks superscript, below 0 checks
    ''' subscript, and 0 checks neither; only the alignment button matching the selection is
    ''' checked.
    ''' </summary>
    Sub ButtonSelect(ByVal selFont As Font)
        frmLogFrame.ButtonSelect(selFont)
        With frmLogFrame
            If MyBase.SelectionCharOffset > 0 Then
                .buttonTextSuperscript.Checked = True
            Else
                .buttonTextSuperscript.Checked = False
            End If
            If MyBase.SelectionCharOffset < 0 Then
                .buttonTextSubscript.Checked = True
            Else
                .buttonTextSubscript.Checked = False
            End If
            If MyBase.SelectionAlignment = HorizontalAlignment.Left Then
                .buttonParAlignLeft.Checked = True
            Else
                .buttonParAlignLeft.Checked = False
            End If
            If MyBase.SelectionAlignment = HorizontalAlignment.Center Then
                .buttonParAlignCentre.Checked = True
            Else
                .buttonParAlignCentre.Checked = False
            End If
            If MyBase.SelectionAlignment = HorizontalAlignment.Right Then
                .buttonParAlignRight.Checked = True
            Else
                .buttonParAlignRight.Checked = False
            End If

        End With
    End Sub

    ''' <summary>
    ''' Colour, marker and alignment changes record the undo value only. They neither resize the row
    ''' nor refresh the toolbar.
    ''' </summary>
    Public Sub ChangeTextColor(ByVal color As Color)
        MyBase.SelectionColor = color

        ' Add value to undoBuffer
        frmLogFrame.UndoBuffer.NewValue = MyBase.Rtf
    End Sub
    Public Sub ChangeMarkerColor(ByVal color As Color)
        MyBase.SelectionBackColor = color

        ' Add value to undoBuffer
        frmLogFrame.UndoBuffer.NewValue = MyBase.Rtf
    End Sub
    ''' <summary>
    ''' intAlignment is cast directly, so it must be a HorizontalAlignment value: 0 left, 1 right, 2
    ''' center.
    ''' </summary>
    Public Sub TextAlignment(ByVal intAlignment As Integer)
        MyBase.SelectionAlignment = CType(intAlignment, HorizontalAlignment)

        ' Add value to undoBuffer
        frmLogFrame.UndoBuffer.NewValue = MyBase.Rtf
    End Sub
#End Region ' Editing Methods for Toolbar Buttons


End Class
