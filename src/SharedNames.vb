''' <summary>
''' The keys that NumericTextBox lets through. This class hides Microsoft.VisualBasic.ControlChars
''' in the project, so it passes Back and Tab on and adds Space.
''' </summary>
Public Class ControlChars
    Public Const Back As Char = Microsoft.VisualBasic.ControlChars.Back
    Public Const Tab As Char = Microsoft.VisualBasic.ControlChars.Tab
    Public Const Space As Char = " "c
End Class

''' <summary>
''' The response types that DataGridViewResponsesBoolean shows, under its own names; the values
''' are the Indicator.ResponseTypes codes that DetailIndicator hands it.
''' </summary>
Public Enum ResponseTypes As Integer
    YesOrNo = Indicator.ResponseTypes.YesNo
    ListNotExhaustive = Indicator.ResponseTypes.MultipleOptions
    YesOrNoOrPartially = Indicator.ResponseTypes.MultipleResponse
    MostOrLeastImportant = Indicator.ResponseTypes.MaxDiff
End Enum

''' <summary>
''' frmLogFrame.TextSelected: nothing selected.
''' </summary>
Public Enum Selected As Integer
    None = frmLogFrame.TextSelectionValues.SelectNothing
End Enum

''' <summary>
''' The palettes of ucColorPaletteDialog.Type.
''' </summary>
Public Enum ColorPaletteType As Byte
    Text = ucColorPaletteDialog.PaletteType.normal_colors
    TextMarker = ucColorPaletteDialog.PaletteType.marker_colors
End Enum

''' <summary>
''' The kinds of target group property (TargetGroupProperty.PropertyType) as the identification
''' form names them.
''' </summary>
Public Class Target
    Public Enum PropertyValueEnum As Integer
        Text = TargetGroupProperty.PropertyTypes.Text
        Number = TargetGroupProperty.PropertyTypes.Number
        YesNo = TargetGroupProperty.PropertyTypes.YesNo
        List = TargetGroupProperty.PropertyTypes.List
        DateType = TargetGroupProperty.PropertyTypes.DateType
    End Enum
End Class

''' <summary>
''' True when the program runs on Mono, whose Windows Forms differ in the places that read this.
''' Looked up once, as some of those places are painted per character.
''' </summary>
Public Module Platform
    Public ReadOnly RunsOnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    ''' <summary>
    ''' Mono's RichTextBox reads an RTF's closing \par as one more, empty line and writes it back as
    ''' one more \par; the line is dropped, as the .NET Framework's RichTextBox drops it.
    ''' </summary>
    Public Sub DropMonoClosingLine(ByVal rtb As RichTextBox)
        If RunsOnMono AndAlso rtb.Text.EndsWith(vbLf) Then
            rtb.Select(rtb.TextLength - 1, 1)
            rtb.SelectedText = ""
        End If
    End Sub

    ''' <summary>
    ''' Mono's DataGridViewComboBoxCell selects only an item equal to the formatted unit, which no
    ''' StructuredComboBoxItem is, and gives the editor its grid only after InitializeEditingControl
    ''' (its OnTextChanged needs it); the unit cells call this there, so that the unit's item is
    ''' selected, as .NET's cell does through the editor's text.
    ''' </summary>
    Public Sub SelectMonoUnitItem(ByVal cell As DataGridViewComboBoxCell, ByVal initialFormattedValue As Object)
        If Not RunsOnMono Then Exit Sub
        Dim dataGridViewComboBox As StructuredComboBoxEditingControl = CType(cell.DataGridView.EditingControl, StructuredComboBoxEditingControl)
        dataGridViewComboBox.EditingControlDataGridView = cell.DataGridView
        For Each item As StructuredComboBoxItem In cell.Items
            If item.Unit = initialFormattedValue Then dataGridViewComboBox.SelectedItem = item : Exit For
        Next
    End Sub
End Module
