' An owner-drawn ComboBox acts as the DataGridView editor for structured combo cells. It keeps the
' grid, row index and changed flag that the grid hands it, and reports its typed Text as the
' formatted value. Each text change marks the current cell dirty. Items are measured and drawn one
' by one: headers appear bold, flush left on a gainsboro band, and other items appear regular,
' indented 10 pixels, in highlight colours when selected. Before the list opens, DropDownWidth
' grows to fit the widest item. OnEnter, selection changes and value reads also write the old
' value, the action and the new value into frmLogFrame.UndoBuffer.
Imports System.Drawing

Public Class StructuredComboBoxEditingControl
    Inherits ComboBox
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' Set to True by OnTextChanged; the grid reads and resets it through
    ''' EditingControlValueChanged.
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

    ''' <summary>
    ''' False, so the grid neither moves nor resizes the editor when its value changes.
    ''' </summary>
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Item fonts come from the grid's default cell style, not from the control's own Font, so the
    ''' list matches the grid cells. EditingControlDataGridView must be set before any item is
    ''' measured, drawn or sized.
    ''' </summary>
    Private ReadOnly Property DatagridFont() As Font
        Get
            Return EditingControlDataGridView.DefaultCellStyle.Font
        End Get
    End Property

    Public Sub New()
        ' OwnerDrawVariable makes the control call OnMeasureItem for each item's height and
        ' OnDrawItem for its painting, both overridden below.
        DrawMode = DrawMode.OwnerDrawVariable
        DropDownStyle = ComboBoxStyle.DropDown
    End Sub

    ''' <summary>
    ''' The cell style is ignored. Appearance comes only from DatagridFont and the fixed colours in
    ''' OnDrawItem.
    ''' </summary>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    End Sub

    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Dim NewValue As Boolean
    End Function

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        ' With ValueMember set to Unit by the cell, SelectedValue is the chosen item's unit. The
        ' undo buffer therefore gets the unit, while the grid receives the displayed Text.
        frmLogFrame.UndoBuffer.NewValue = SelectedValue
        Return Text
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' nothing really needs to be done
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal eventargs As System.EventArgs)
        ' Notify the DataGridView that the content of the cell has changed.
        valueIsChanged = True
        ' Marks the current cell as modified, so the grid will commit and parse it. Needs
        ' EditingControlDataGridView to be set.
        EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnTextChanged(eventargs)
    End Sub

    Protected Overrides Sub OnSelectedValueChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectedValueChanged(e)
        ' Every selection change, including one made while the list is refilled, marks the
        ' buffered action as TextChanged.
        frmLogFrame.UndoBuffer.ActionIndex = AddToUndoBuffer.TextChanged
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)

        With frmLogFrame.UndoBuffer
            ' When focus arrives, the unit shown becomes the undo old value. If no item is
            ' selected, the old value is Nothing.
            Dim selItem As StructuredComboBoxItem = TryCast(SelectedItem, StructuredComboBoxItem)
            If selItem IsNot Nothing Then .OldValue = selItem.Unit Else .OldValue = Nothing
            .IsRtf = False
        End With

    End Sub

    Protected Overrides Sub OnMeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        ' Set the height of the drop down items
        Dim item As StructuredComboBoxItem = TryCast(Items(e.Index), StructuredComboBoxItem)
        ' Items that are not a StructuredComboBoxItem keep the default height.
        If Not item Is Nothing Then
            Dim s As String = item.Description
            Dim header As Boolean = item.IsHeader
            Dim white As Boolean = item.WhiteSpace
            Dim font1, font2 As Font
            Dim height As Integer

            font1 = New Font(DatagridFont, FontStyle.Regular)
            font2 = New Font(DatagridFont, FontStyle.Bold)

            If Not header Then
                ' Each height is the measured text height plus 10 percent. For example, a 15-pixel
                ' text gives CInt(16.5), which is 16 because CInt rounds halves to even.
                height = CInt(e.Graphics.MeasureString(s, font1).Height * 1.1)
            Else
                height = CInt(e.Graphics.MeasureString(s, font2).Height * 1.1)
            End If

            If white Then
                ' Items flagged WhiteSpace get 4 extra pixels, so the 16 in the example becomes
                ' 20.
                height += 4
            End If

            e.ItemHeight = height
            ' Both fonts are created and disposed on every measure call, whichever one was used.
            font1.Dispose()
            font2.Dispose()
        End If
        MyBase.OnMeasureItem(e)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' A negative index means there is no item to paint, so only the base drawing runs.
        If e.Index >= 0 Then
            'make local refenrences to the box and its graphics object
            'to reduce the parsing overhead, thus increasing speed
            Dim myGraphicsComboBox As Graphics = e.Graphics
            Dim myItem As StructuredComboBoxItem = TryCast(Items(e.Index), StructuredComboBoxItem)
            If Not myItem Is Nothing Then
                Dim s As String = myItem.Description
                Dim header As Boolean = myItem.IsHeader
                Dim font1, font2 As Font
                Dim brushBack, brushText As SolidBrush

                font1 = New Font(DatagridFont, FontStyle.Regular)
                font2 = New Font(DatagridFont, FontStyle.Bold)

                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                    ' The system and named brushes are shared instances, cast to SolidBrush. Only
                    ' the fonts created here are disposed.
                    brushBack = CType(System.Drawing.SystemBrushes.Highlight, SolidBrush)
                    brushText = CType(System.Drawing.SystemBrushes.HighlightText, SolidBrush)
                Else
                    brushBack = CType(System.Drawing.Brushes.White, SolidBrush)
                    brushText = CType(System.Drawing.Brushes.Black, SolidBrush)
                End If

                ' Non-header text is indented 10 pixels. Headers start at the left edge in black
                ' on Gainsboro, whatever the selection state.
                If Not header Then
                    myGraphicsComboBox.FillRectangle(brushBack, e.Bounds)
                    ' Draw the details
                    myGraphicsComboBox.DrawString(s, font1, brushText, e.Bounds.X + 10, e.Bounds.Y)
                Else
                    myGraphicsComboBox.FillRectangle(System.Drawing.Brushes.Gainsboro, e.Bounds)
                    ' Draw the details
                    myGraphicsComboBox.DrawString(s, font2, System.Drawing.Brushes.Black, e.Bounds.X, e.Bounds.Y)
                End If
                font1.Dispose()
                font2.Dispose()

            End If
        End If
        MyBase.OnDrawItem(e)
    End Sub

    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
        ' Starts from the current DropDownWidth, so the list only ever widens and never shrinks.
        Dim maxwidth As Integer = Me.DropDownWidth
        'check all items in the list and set the maximum
        Dim myGraphicsComboBox As Graphics = Me.CreateGraphics
        Dim fontNormal As New Font(DatagridFont, FontStyle.Regular)
        Dim fontBold As New Font(DatagridFont, FontStyle.Bold)
        Dim currentFont As Font = Font
        Dim vScrollSize As Integer
        ' When there are more items than MaxDropDownItems a scrollbar will show, so its width is
        ' added to every item's width.
        If Items.Count > MaxDropDownItems Then
            vScrollSize = System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
        Else
            vScrollSize = 0
        End If
        ' The typed loop variable converts each item, so every item must be a
        ' StructuredComboBoxItem.
        For Each item As StructuredComboBoxItem In Items
            Dim s As String = item.Description
            Dim header As Boolean = item.IsHeader
            Dim nthItemWidth As Integer
            If Not header Then
                ' The extra 10 pixels cover the indent used in OnDrawItem. For example, an
                ' 80-pixel item becomes 90; with a 17-pixel scrollbar it becomes 107, which
                ' replaces a width of 100.
                nthItemWidth = CInt(myGraphicsComboBox.MeasureString(s, fontNormal).Width)
                nthItemWidth += 10
            Else
                nthItemWidth = CInt(myGraphicsComboBox.MeasureString(s, fontBold).Width)
            End If
            ' Adjust for the scroll bar if we will need to scroll
            nthItemWidth = nthItemWidth + vScrollSize
            ' If the text is wider than the current maximum, set a new one
            If maxwidth < nthItemWidth Then
                maxwidth = nthItemWidth
            End If
        Next
        ' The graphics object and fonts are released before the new width is set.
        myGraphicsComboBox.Dispose()
        fontNormal.Dispose()
        fontBold.Dispose()
        ' Set the new maximum width
        DropDownWidth = maxwidth
    End Sub

End Class
