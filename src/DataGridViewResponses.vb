' Edits the responses of one indicator in a grid: LoadColumns builds columns from ResponseType and
' ShowLabels, the label cells are owner-drawn from RTF and each row is sized to fit its label
' text, and double-clicking Range or Target opens a dialog that changes the response's bounds.
' Edits are recorded in stages in frmLogFrame.UndoBuffer: a click fills in the response and item
' text (SetUndoBuffer), starting an edit adds the old value, and validating the cell adds the new
' value and pushes the record with AddToUndoList. The form's shared state is read throughout,
' including the RTF helper, the selection flags and the current-grid pointer. On Mono, new
' responses added through the new row are tracked, removed later if still unedited, and the rows
' are rebuilt by rebinding.
Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Drawing

Imports System.Windows.Forms

Public Class DataGridViewResponses
    Inherits DataGridViewBaseClass


    ''' <summary>
    ''' SetRowHeight leaves the height of the row at this index unchanged; the starting value of -1
    ''' matches no row.
    ''' </summary>
    Private intRowModify As Integer = -1
    Private indCurrentIndicator As Indicator
    ''' <summary>
    ''' The value must not be Nothing, because the setter reads its Responses collection straight
    ''' away.
    ''' </summary>
    Public Overridable Property CurrentIndicator() As Indicator
        Get
            Return indCurrentIndicator
        End Get
        Set(ByVal value As Indicator)
            indCurrentIndicator = value
            indCurrentIndicator.Responses.ValueName = "x"
        End Set
    End Property

    Private strIndSort As String
    Public Property IndSort() As String
        Get
            Return strIndSort
        End Get
        Set(ByVal value As String)
            strIndSort = value
        End Set
    End Property

    Private intResponseType As Integer
    ''' <summary>
    ''' Chooses which extra columns LoadColumns builds, compared against Response.ResponseTypes
    ''' values, so set it before LoadColumns is called.
    ''' </summary>
    Public Property ResponseType() As Integer
        Get
            Return intResponseType
        End Get
        Set(ByVal value As Integer)
            intResponseType = value
        End Set
    End Property

    Private boolShowLabels As Boolean
    ''' <summary>
    ''' Controls whether LoadColumns adds the Label1 column and whether SetRowHeight measures that
    ''' label's text.
    ''' </summary>
    Public Property ShowLabels() As Boolean
        Get
            Return boolShowLabels
        End Get
        Set(ByVal value As Boolean)
            boolShowLabels = value
        End Set
    End Property

    ''' <summary>
    ''' True while the log frame has all text or all responses selected; the label cells are then
    ''' painted with the highlight colour.
    ''' </summary>
    Public ReadOnly Property TextSelected() As Boolean
        Get
            If frmLogFrame.SelectedAllText = True Or frmLogFrame.SelectedAllResponses = True Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Twelve slots, 0 to 11, that LoadColumns refills each time it builds the white space column.
    ''' </summary>
    Dim ListItems(11) As WhiteSpaceComboBoxItem

    Public Sub New()
        Columns.Clear()

        ' Columns come only from LoadColumns, so binding a data source adds no columns of its own.
        AutoGenerateColumns = False
        AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        ShowCellToolTips = False
        ScrollBars = ScrollBars.Both
        BackgroundColor = Color.White

        With DefaultCellStyle
            .Padding = New Padding(2)
            ' Cell text uses the family and size of the default font from the settings, always in
            ' regular style.
            .Font = New Font(My.Settings.setDefaultFont.FontFamily, My.Settings.setDefaultFont.SizeInPoints, FontStyle.Regular)
        End With

        With ColumnHeadersDefaultCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleCenter
            .Font = New Font(.Font.FontFamily, 10, FontStyle.Bold)
            .WrapMode = DataGridViewTriState.[False]
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds every column from scratch, so call it again after changing ShowLabels or
    ''' ResponseType; the column added first becomes Columns(0) and gets the Fill mode at the end.
    ''' </summary>
    Public Overridable Sub LoadColumns()
        ' Mono's bound grid gives the row of a response being added no cells for columns added
        ' later, and fails on it; there the rows are built again from the responses instead.
        Dim objDataSource As Object = DataSource
        ' The data source is kept in objDataSource and bound again once all the columns exist.
        If RunsOnMono And objDataSource IsNot Nothing Then DataSource = Nothing
        Columns.Clear()

        Dim colLogFramer As New RTFcolumnLogFrame

        If ShowLabels Then
            'Column 0 active label 1
            With colLogFramer
                .Name = "Label1"
                .HeaderText = "Label"
                .MinimumWidth = 200
                .FillWeight = 100
                .DataPropertyName = "Label1"
            End With
            Columns.Add(colLogFramer)
        End If

        Dim i As Integer

        If ResponseType = Response.ResponseTypes.ObjectiveVerificationToBeNoted Then
            'White space
            Dim strDecimalPoint As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            ListItems(0) = New WhiteSpaceComboBoxItem("  -", "")
            ListItems(1) = New WhiteSpaceComboBoxItem("1 line", "1l")
            ' The loop puts "i lines" into slot i - 1, so "3 lines" goes to slot 2 and "7 lines"
            ' to slot 6; slots 7 to 11 then hold page fractions.
            For i = 3 To 7
                ListItems(i - 1) = New WhiteSpaceComboBoxItem(i.ToString & " lines", i.ToString & "l")
            Next
            ' The fractions use the current culture's decimal separator, so with a comma separator
            ' the quarter page value is "0,25p"; a stored value only selects an item when it
            ' matches this exact text.
            ListItems(7) = New WhiteSpaceComboBoxItem("quarter page", "0" & strDecimalPoint & "25p")
            ListItems(8) = New WhiteSpaceComboBoxItem("one third of a page", "0" & strDecimalPoint & "3p")
            ListItems(9) = New WhiteSpaceComboBoxItem("half a page", "0" & strDecimalPoint & "5p")
            ListItems(10) = New WhiteSpaceComboBoxItem("three quarters of a page", "0" & strDecimalPoint & "75p")
            ListItems(11) = New WhiteSpaceComboBoxItem("whole page", "1p")

            Dim colWhiteSpace As New DataGridViewComboBoxColumn
            With colWhiteSpace
                .Name = "WhiteSpace"
                .HeaderText = "White space"
                .MinimumWidth = 250
                .FillWeight = 100
                .AutoComplete = True
                .Items.AddRange(ListItems)
                'the item is selected if its value equals the entered value, the description is displayed in the cell
                .DataPropertyName = "WhiteSpace"
                .DisplayMember = "Description"
                .ValueMember = "WhiteSpace"
            End With
            Columns.Add(colWhiteSpace)

        End If

        ' Both numeric types get the Decimals, Range and Target columns; only floats also get the
        ' Unit column.
        If ResponseType = Response.ResponseTypes.NumericFloat Or ResponseType = Response.ResponseTypes.NumericInteger Then
            'Column nr decimals
            Dim colNrDecimals As New DataGridViewComboBoxColumn
            With colNrDecimals
                .Name = "NrDecimals"
                .HeaderText = "Decimals"
                .MinimumWidth = 100
                .FillWeight = 50
                ' The items are the integers 0 to 6, matching ValueType Integer, so a bound
                ' NrDecimals value outside this set has no item to select.
                For i = 0 To 6
                    .Items.Add(i)
                Next
                .ValueType = GetType(Integer)
                'the item is selected if its value equals the entered value
                .DataPropertyName = "NrDecimals"
            End With
            Columns.Add(colNrDecimals)

            If ResponseType = Response.ResponseTypes.NumericFloat Then
                'structured combo cell with the measure units, displays the description of the selected unit
                Dim lstUnits As List(Of StructuredComboBoxItem) = modLists.LoadMeasureUnits

                Dim colSourceDat As New StructuredComboBoxColumn
                Columns.Add(colSourceDat)
                With colSourceDat
                    .Name = "Unit"
                    .MinimumWidth = 200
                    .FillWeight = 100
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                    .Items.AddRange(lstUnits.ToArray)
                    .ValueType = GetType(String)

                    'the item is selected if its value equals the entered value, the description is displayed in the cell
                    .DataPropertyName = "Unit"
                    .DisplayMember = "Description"
                    .ValueMember = "Unit"
                End With
            End If

            'column range
            Dim colRange As New DataGridViewTextBoxColumn()
            With colRange
                .Name = "Range"
                .HeaderText = "Range"
                .MinimumWidth = 200
                .FillWeight = 100
                ' The column shows the response's RangeField text, while the Range dialog in
                ' SetRanges edits the ValueRange object itself.
                .DataPropertyName = "RangeField"
            End With
            Columns.Add(colRange)
            colRange.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            'column target
            Dim colTarget As New DataGridViewTextBoxColumn()
            With colTarget
                .Name = "Target"
                .HeaderText = "Target"
                .MinimumWidth = 200
                .FillWeight = 100
                ' Target is shown from TargetField and edited through resp.Target in SetRanges.
                .DataPropertyName = "TargetField"
            End With
            Columns.Add(colTarget)
            colTarget.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        End If

        ' The first column takes up whatever width the other columns leave.
        Columns(0).AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        If RunsOnMono And objDataSource IsNot Nothing Then DataSource = objDataSource

    End Sub


#Region " Paint Cells "

    ''' <summary>
    ''' Label1 and Label2 data cells are drawn by three helpers, and column headers get a raised
    ''' look; the corner cell and every other cell are left to the default painting. The base method
    ''' runs last in every case, after Handled has been set.
    ''' </summary>
    Protected Overrides Sub OnCellPainting(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
        Dim rct As Rectangle = e.CellBounds
        Dim pn As New Pen(Color.Black, 1)
        Dim pk As New Pen(Color.Black, 2)
        Dim l As Integer

        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            Dim cName As String = Columns(e.ColumnIndex).Name
            'handle the painting for the cell which requires special processing
            Dim row As DataGridViewRow = Rows(e.RowIndex)
            Select Case cName
                Case "Label1", "Label2"
                    CellPainting_Background(e, rct, cName)
                    CellPainting_Text(e, rct, cName)
                    CellPainting_Lines(e, rct, cName)
                    e.Handled = True
            End Select

        ElseIf e.RowIndex = -1 And e.ColumnIndex <> -1 Then

            Dim strf As New StringFormat
            Dim st As String = CType(e.Value, String)
            strf.Alignment = StringAlignment.Center
            strf.LineAlignment = StringAlignment.Center
            'Define coordinates
            Dim x1 As Integer = rct.Left
            Dim y1 As Integer = rct.Top
            Dim x2 As Integer = rct.Right - 1
            Dim y2 As Integer = rct.Bottom - 1

            Dim fillColor As Color
            Dim pKleur As New Pen(SystemColors.ControlDarkDark, 1)
            Dim pWhite As Pen
            ' pGray is replaced in both Select branches, so disposing pGray below frees the new
            ' pen while pn is freed separately at the end.
            Dim pGray As Pen = pn


            Select Case Columns(e.ColumnIndex).Name
                ' Only a column named exactly "Label" gets the darker fill and stronger edge pens;
                ' every other header uses the standard control colours.
                Case "Label"
                    fillColor = SystemColors.ControlDark
                    pWhite = New Pen(SystemColors.ControlLight, 1)
                    pGray = New Pen(SystemColors.ControlDarkDark, 1)
                Case Else
                    fillColor = SystemColors.Control
                    pWhite = New Pen(SystemColors.ControlLightLight, 1)
                    pGray = New Pen(SystemColors.ControlDark, 1)

            End Select

            Dim b As New SolidBrush(fillColor)

            e.Graphics.FillRectangle(b, rct)
            e.Graphics.DrawString(st, ColumnHeadersDefaultCellStyle.Font, Brushes.Black, rct, strf)

            ' x2 and y2 are Right - 1 and Bottom - 1, so every edge line stays inside the header:
            ' light left edge and second top line, gray right edge, top line and next-to-bottom
            ' line, dark bottom line.
            e.Graphics.DrawLine(pWhite, x1, y1, x1, y2)
            e.Graphics.DrawLine(pGray, x2, y1, x2, y2)
            e.Graphics.DrawLine(pGray, x1, y1, x2, y1)
            e.Graphics.DrawLine(pWhite, x1, y1 + 1, x2, y1 + 1)
            e.Graphics.DrawLine(pGray, x1, y2 - 1, x2, y2 - 1)
            e.Graphics.DrawLine(pKleur, x1, y2, x2, y2)
            b.Dispose()
            strf.Dispose()
            pKleur.Dispose()
            pWhite.Dispose()
            pGray.Dispose()

            e.Handled = True


        End If


        pn.Dispose()
        pk.Dispose()
        MyBase.OnCellPainting(e)
    End Sub

    ''' <summary>
    ''' Label columns fill white, or the highlight colour while TextSelected is true; the brush is
    ''' created whether or not it is used and is disposed at the end.
    ''' </summary>
    Private Sub CellPainting_Background(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal rCell As Rectangle, ByVal strColName As String)

        'paint background cell

        Dim fillColor As Color
        If strColName.Contains("Label") Then
            fillColor = Color.White
        Else
            fillColor = SystemColors.Control
        End If
        Dim b As New SolidBrush(fillColor)
        If TextSelected = False Then
            e.Graphics.FillRectangle(b, rCell)
        Else
            e.Graphics.FillRectangle(SystemBrushes.Highlight, rCell)
        End If
        b.Dispose()

    End Sub

    ''' <summary>
    ''' The cell value is treated as RTF and loaded into the form's shared helper, which
    ''' SetRowHeight also loads for measuring, so the helper only reflects this cell straight after
    ''' Rtf is set.
    ''' </summary>
    Private Sub CellPainting_Text(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal rCell As Rectangle, ByVal strColName As String)
        'paint text cell
        If e.Value Is Nothing = False Then
            With frmLogFrame.dgvResponsesHelper
                .Rtf = CStr(e.Value)
                .RtfDraw(rCell, e.Graphics, False, False, False, TextSelected)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws only the right and bottom grid lines. Because Right and Bottom lie just outside the
    ''' cell, the line falls on the next cell's first pixel; the last row has no row below, so its
    ''' bottom line is moved up one pixel.
    ''' </summary>
    Private Sub CellPainting_Lines(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, ByVal rCell As Rectangle, ByVal strColName As String)

        'paint lines surrounding cell

        Dim x1 As Integer = rCell.Left
        Dim y1 As Integer = rCell.Top
        Dim x2 As Integer = rCell.Right
        Dim y2 As Integer = rCell.Bottom
        Dim pn As New Pen(Color.Black, 1)
        Dim pk As New Pen(Color.Black, 2)

        Dim pKleur As Pen

        pKleur = New Pen(GridColor, 1)

        If e.RowIndex = Me.RowCount - 1 Then
            y2 -= 1
        End If

        e.Graphics.DrawLine(pKleur, x2, y1, x2, y2)
        e.Graphics.DrawLine(pKleur, x1, y2, x2, y2)
        pn.Dispose()
        pk.Dispose()
        pKleur.Dispose()

    End Sub

#End Region


    ''' <summary>
    ''' Row heights are worked out again every time a row is painted, so they follow changes to the
    ''' label text and the column width without any explicit resize call.
    ''' </summary>
    Protected Overrides Sub OnRowPostPaint(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)
        SetRowHeight(e.RowIndex)
        MyBase.OnRowPostPaint(e)
    End Sub

    ''' <summary>
    ''' With labels shown and a non-empty Label1, the RTF is measured at the width of the cell's
    ''' display rectangle, then raised to at least the UI font height and at least 27 pixels. For
    ''' example, 18 with a 20-pixel font becomes 20 and then 27. Otherwise cellHeight stays 0 and
    ''' the row takes its preferred AllCells height.
    ''' </summary>
    Public Sub SetRowHeight(ByVal RowIndex As Integer)

        Dim selectedRow As DataGridViewRow = Rows(RowIndex)

        Dim cellHeight As Integer
        Dim ColIndex As Integer


        If Me.ShowLabels Then
            Dim strLabel1 As String = CStr(selectedRow.Cells("Label1").Value)

            Dim rCell As Rectangle

            ' The response type is read from CurrentIndicator rather than the ResponseType
            ' property, so CurrentIndicator must be set while labels are shown; NoResponse
            ' measures against column 1, and every other type uses column 0.
            If CurrentIndicator.ResponseType = Response.ResponseTypes.NoResponse Then
                ColIndex = 1
            End If


            If strLabel1 <> "" Then
                frmLogFrame.dgvResponsesHelper.Rtf = strLabel1
                ' cutOverflow False returns the full cell bounds even when the cell is partly
                ' scrolled out of view.
                rCell = GetCellDisplayRectangle(ColIndex, RowIndex, False)
                cellHeight = frmLogFrame.dgvResponsesHelper.GetHeight(rCell, "", False)
                If cellHeight < My.Settings.setDefaultFontUI.Height Then
                    cellHeight = My.Settings.setDefaultFontUI.Height
                End If
                If cellHeight < 27 Then
                    cellHeight = 27
                End If
            End If
        End If

        If RowIndex <> intRowModify Then
            'repaint row
            If cellHeight > 0 Then
                selectedRow.Height = cellHeight
            Else
                selectedRow.Height = selectedRow.GetPreferredHeight(selectedRow.Index, DataGridViewAutoSizeRowMode.AllCells, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The whole grid is repainted, because the owner-drawn RTF cells and the row heights depend on
    ''' column width and scroll position.
    ''' </summary>
    Protected Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Me.Invalidate()
        MyBase.OnColumnWidthChanged(e)
    End Sub

    Protected Overrides Sub OnScroll(ByVal e As System.Windows.Forms.ScrollEventArgs)
        Me.Invalidate()
        MyBase.OnScroll(e)
    End Sub


    Protected Overrides Sub OnCellDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        MyBase.OnCellDoubleClick(e)
        ' Double-clicks on the row header, which has column index -1, are ignored.
        If e.ColumnIndex < 0 Then Exit Sub

        ' Points the undo buffer at the current cell's response before SetRanges adds the range
        ' details.
        SetUndoBuffer()
        Dim strColName As String = Columns(e.ColumnIndex).Name

        SetRanges(strColName, e.RowIndex)

    End Sub

    ''' <summary>
    ''' Only the Range and Target columns open the dialog. The bounds chosen there are written back
    ''' into rng, the object taken from the response, and the old and new states are recorded as a
    ''' ValueRange undo entry.
    ''' </summary>
    Public Overridable Sub SetRanges(ByVal strColName As String, ByVal intRowIndex As Integer)

        ' Stops when no indicator is set or the row has no response, for example a row past the
        ' end of Responses.
        If CurrentIndicator Is Nothing Then Exit Sub

        If intRowIndex > CurrentIndicator.Responses.Count - 1 Then Exit Sub
        Dim resp As Response = CurrentIndicator.Responses(intRowIndex)
        If resp Is Nothing Then Exit Sub

        Dim rngDialog As ucDialogRange
        Dim rng As ValueRange
        Dim strValue As String
        Dim strUnit As String

        Select Case strColName
            Case "Range"
                rng = resp.ValueRange
            Case "Target"
                rng = resp.Target
            Case Else
                Exit Sub
        End Select


        With frmLogFrame.UndoBuffer
            .ObjectType = LFEnums.ObjectTypes.ValueRange
            .PropertyName = strColName
            .ActionIndex = 1
            ' A new ValueRange built from rng's four fields records the state before the dialog
            ' opens, alongside the ObjectType and PropertyName set just above.
            .OldValue = New ValueRange(rng.OpMin, rng.MinValue, rng.OpMax, rng.MaxValue)
        End With

        rngDialog = New ucDialogRange()

        With rngDialog
            ' For Target, the dialog also receives the response's Range bounds as well as the
            ' target bounds.
            If strColName = "Target" Then
                .Text = "Target"
                .lblMinValue.Text = "Min. value for success"
                .lblMinValueDescription.Text = "The response value has to be equal to, larger than or larger than or equal to this value. Leave empty if you do not want to set a minimum value"
                .lblMaxValue.Text = "Max. value for success"

                .RangeMinValue = resp.ValueRange.MinValue
                .RangeOpMin = resp.ValueRange.OpMin
                .RangeMaxValue = resp.ValueRange.MaxValue
                .RangeOpMax = resp.ValueRange.OpMax
            End If

            With .cmbOpMin
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                ' A target minimum may use "=", ">" or ">="; a range minimum only ">" or ">=";
                ' both maximums use "<" or "<=".
                If strColName = "Target" Then
                    .Items.Add("=")
                End If
                .Items.Add(">")
                .Items.Add(">=")
                ' An empty operator means that bound is not set, so neither the operator nor the
                ' value box is filled in.
                If rng.OpMin <> "" Then
                    .SelectedItem = rng.OpMin
                End If
            End With

            With .tbMinValue
                ' The box gets the response's unit and decimal count, and DisplayAsUnit formats
                ' the stored number with them.
                .Unit = resp.Unit
                .NrDecimals = resp.NrDecimals
                If rng.OpMin <> "" Then
                    .Text = CStr(rng.MinValue)
                    .DisplayAsUnit()
                End If
            End With

            With .cmbOpMax
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Items.Add("<")
                .Items.Add("<=")
                If rng.OpMax <> "" Then
                    .SelectedItem = rng.OpMax
                End If
            End With

            With .tbMaxValue
                .Unit = resp.Unit
                .NrDecimals = resp.NrDecimals
                If rng.OpMax <> "" Then
                    .Text = CStr(rng.MaxValue)
                    .DisplayAsUnit()
                End If
            End With

        End With

        If rngDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            With rng
                ' An empty box clears the operator of that bound, so clearing a field in the
                ' dialog removes an existing limit.
                If rngDialog.tbMinValue.Text <> "" Then
                    .OpMin = CStr(rngDialog.cmbOpMin.SelectedItem)
                    strValue = rngDialog.tbMinValue.Text
                    ' The unit is stripped from the text before conversion: with unit "kg", "12.5
                    ' kg" becomes "12.5 " after Replace and "12.5" after Trim. Replace removes
                    ' every occurrence, not only the suffix.
                    If rngDialog.tbMinValue.Unit Is Nothing = False Then
                        strUnit = rngDialog.tbMinValue.Unit
                        If strValue.EndsWith(rngDialog.tbMinValue.Unit) Then
                            strValue = Trim(strValue.Replace(strUnit, ""))
                        End If
                    End If
                    ' If only the unit was typed, the remaining text is empty, so MinValue keeps
                    ' its old value while OpMin still takes the selected operator.
                    If strValue <> "" Then
                        ' Convert.ToSingle uses the current culture and throws on text that is not
                        ' a number.
                        .MinValue = Convert.ToSingle(strValue)
                    End If
                Else
                    .OpMin = ""
                End If

                If rngDialog.tbMaxValue.Text <> "" Then
                    .OpMax = CStr(rngDialog.cmbOpMax.SelectedItem)
                    'value can only be saved as single.
                    strValue = rngDialog.tbMaxValue.Text
                    strUnit = rngDialog.tbMaxValue.Unit
                    If rngDialog.tbMaxValue.Unit Is Nothing = False Then
                        If strValue.EndsWith(rngDialog.tbMaxValue.Unit) Then
                            strValue = Trim(strValue.Replace(strUnit, ""))
                        End If
                    End If
                    If strValue <> "" Then
                        .MaxValue = Convert.ToSingle(strValue)
                    End If
                Else
                    .OpMax = ""
                End If

            End With

            With frmLogFrame.UndoBuffer
                .ActionIndex = 1
                ' The new state is recorded the same way as the old one, and the entry is pushed
                ' only when the dialog returns OK.
                .NewValue = New ValueRange(rng.OpMin, rng.MinValue, rng.OpMax, rng.MaxValue)
            End With
            frmLogFrame.AddToUndoList()
        End If
    End Sub

    ''' <summary>
    ''' Also makes this grid the form's current grid and clears the form's text selection.
    ''' Structured combo cells are opened for editing on a single click.
    ''' </summary>
    Protected Overrides Sub OnCellClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        MyBase.OnCellClick(e)
        SetUndoBuffer()
        ' Clicking the row for new responses marks it as new, so its next validation records an
        ' Add of the whole response instead of a property change.
        If e.RowIndex = NewRowIndex Then
            boolNewResponse = True
        Else
            boolNewResponse = False
        End If

        If frmLogFrame.CurrentDataGridView Is Me = False Then
            frmLogFrame.CurrentDataGridView = Me
        End If

        If frmLogFrame.TextSelected <> 0 Then
            frmLogFrame.TextSelected = 0
        End If

        Dim colIndex As Integer = CurrentCell.ColumnIndex
        If Columns(colIndex).CellType Is GetType(StructuredComboBoxCell) _
            AndAlso CurrentCell.IsInEditMode = False Then
            BeginEdit(False)
        End If

    End Sub

    ''' <summary>
    ''' Mono's bound grid swaps its new row for the data source's new response here, and fails when
    ''' it first moves the current cell off the row it takes away; without a current cell it has
    ''' nothing to move.
    ''' </summary>
    Protected Overrides Sub OnUserAddedRow(ByVal e As DataGridViewRowEventArgs)
        If RunsOnMono And DataSource IsNot Nothing Then CurrentCell = Nothing
        MyBase.OnUserAddedRow(e)
        ' After the base call, the BindingSource's Current item is the response just created for
        ' the new row; this only happens on Mono, so the list stays empty on .NET.
        If RunsOnMono And DataSource IsNot Nothing Then lstNewResponses.Add(CType(DataSource, BindingSource).Current)
    End Sub

    ''' <summary>
    ''' Mono's bound grid adds a response each time its new row is entered and keeps it when the row
    ''' is left unedited, where .NET drops it; here such responses are dropped once the new row or the
    ''' grid is left, or once the edit open then has ended, and the rows are built again from the
    ''' responses.
    ''' </summary>
    Private lstNewResponses As New List(Of Response)

    Protected Overrides Sub OnRowValidated(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnRowValidated(e)
        ' Deferred with BeginInvoke so the cleanup runs after the grid finishes handling the
        ' current event instead of rebinding in the middle of it.
        If lstNewResponses.Count > 0 Then BeginInvoke(New MethodInvoker(AddressOf RemoveUneditedResponses))
    End Sub

    Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellEndEdit(e)
        ' Ending an edit is another point where an unedited new response may be dropped.
        If lstNewResponses.Count > 0 Then BeginInvoke(New MethodInvoker(AddressOf RemoveUneditedResponses))
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        ' Leaving the grid also triggers the cleanup, because the grid's own row events may not
        ' fire then.
        If lstNewResponses.Count > 0 Then BeginInvoke(New MethodInvoker(AddressOf RemoveUneditedResponses))
    End Sub

    Private Sub RemoveUneditedResponses()
        ' Waits while a cell is being edited, or while the new row is current and the grid has
        ' focus; a later trigger tries again. AndAlso guards the CurrentRow check against Nothing.
        If lstNewResponses.Count = 0 Or IsCurrentCellInEditMode Or (CurrentRow IsNot Nothing AndAlso CurrentRow.Index = NewRowIndex AndAlso ContainsFocus) Then Exit Sub
        For Each selResponse As Response In lstNewResponses
            ' A response counts as unedited when Label1 and WhiteSpace are empty and NrDecimals is
            ' 0; Unit and the ranges are not checked.
            If String.IsNullOrEmpty(selResponse.Label1) And String.IsNullOrEmpty(selResponse.WhiteSpace) And selResponse.NrDecimals = 0 Then CurrentIndicator.Responses.Remove(selResponse)
        Next
        lstNewResponses.Clear()
        ' The rows are rebuilt even when nothing was removed, keeping the current cell's position
        ' where there is one.
        If CurrentCell Is Nothing Then ReloadRowsMono(-1, -1) Else ReloadRowsMono(CurrentCell.RowIndex, CurrentCell.ColumnIndex)
    End Sub

    ''' <summary>
    ''' The private field is looked up by name on the DataGridView type; this method is reached only
    ''' from paths that run under RunsOnMono.
    ''' </summary>
    Private Sub ReloadRowsMono(ByVal intRow As Integer, ByVal intColumn As Integer)
        ' Mono still takes the new row as being added; left so, typing in it is never committed.
        GetType(DataGridView).GetField("new_row_editing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Me, False)
        Dim objDataSource As Object = DataSource
        DataSource = Nothing
        ' Detaching, resetting the bindings without a metadata change and attaching again makes
        ' the grid rebuild every row from the response list.
        CType(objDataSource, BindingSource).ResetBindings(False)
        DataSource = objDataSource
        ' The row is clamped to the last data row: for example, removing row 5 leaves NewRowIndex
        ' at 5, so the cell moves to row 4; with no data rows left the row becomes -1 and no cell
        ' is selected.
        If intRow >= NewRowIndex Then intRow = NewRowIndex - 1
        If intRow >= 0 And intColumn >= 0 Then CurrentCell = Item(intColumn, intRow)
    End Sub

    ''' <summary>
    ''' Entering the grid, by keyboard as well as by mouse, makes it the form's current grid.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)

        If frmLogFrame.CurrentDataGridView Is Me = False Then
            frmLogFrame.CurrentDataGridView = Me
        End If
    End Sub

    ''' <summary>
    ''' The new row cannot be removed, and CurrentRow must not be Nothing. The undo entry keeps the
    ''' response itself, its list and its index, and uses the label's plain text as the item name.
    ''' </summary>
    Public Overridable Sub RemoveRow()
        If CurrentRow.Index <> NewRowIndex Then
            Dim rowIndex As Integer = CurrentRow.Index
            Dim resp As Response = CurrentIndicator.Responses(rowIndex)

            With frmLogFrame.UndoBuffer
                .Guid = resp.Guid
                .ObjectType = LFEnums.ObjectTypes.Responses
                Using p As New RichTextPainter
                    p.Rtf = resp.Label1
                    .Item = p.Text
                End Using
                .ActionIndex = LFEnums.ActionTypes.Remove
                .NewValue = Nothing
                .OldValue = resp
                .Parent = CurrentIndicator.Responses
                .Index = rowIndex
                .PropertyName = ""
            End With
            frmLogFrame.AddToUndoList()

            ' On Mono the response is removed from the list and the rows are rebuilt; elsewhere,
            ' removing the grid row lets the binding remove the response.
            If RunsOnMono And DataSource IsNot Nothing Then
                CurrentIndicator.Responses.Remove(resp)
                ReloadRowsMono(rowIndex, CurrentCell.ColumnIndex)
            Else
                Rows.Remove(CurrentRow)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Points the undo buffer at the current cell's response before an edit. The column name is
    ''' turned into a description: "NrDecimals" gets a space before each capital (" Nr Decimals"),
    ''' is trimmed, and all but the first letter are lowercased, giving "Response - Nr decimals".
    ''' </summary>
    Protected Sub SetUndoBuffer()

        Dim strColName As String = Columns(CurrentCell.ColumnIndex).Name
        Dim intRowIndex As Integer = CurrentCell.RowIndex
        Dim resp As Response = CurrentIndicator.Responses(intRowIndex)

        If resp Is Nothing Then Exit Sub

        Dim strDescr As String
        strDescr = Regex.Replace(strColName, "([A-Z])", " $1", RegexOptions.Compiled).Trim()
        strDescr = strDescr.Substring(0, 1) + strDescr.Substring(1).ToLower()
        strDescr = "Response - " & strDescr

        With frmLogFrame.UndoBuffer
            .Guid = resp.Guid
            .ObjectType = LFEnums.ObjectTypes.Responses
            .Item = strDescr
            ' -1 is the same value OnCellBeginEdit uses for columns it does not record.
            .ActionIndex = -1
        End With

    End Sub

    ''' <summary>
    ''' Set by OnCellClick when the new row is clicked and read by OnCellValidated; only the next
    ''' click resets it, so every cell validated until then is recorded as an Add.
    ''' </summary>
    Dim boolNewResponse As Boolean

    ''' <summary>
    ''' Completes the buffer that SetUndoBuffer started: the Unit, WhiteSpace and NrDecimals columns
    ''' store the value before editing, and the label columns only store their property name.
    ''' </summary>
    Protected Overrides Sub OnCellBeginEdit(ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        MyBase.OnCellBeginEdit(e)

        Dim strColName As String = Columns(e.ColumnIndex).Name
        With frmLogFrame.UndoBuffer
            Select Case strColName
                Case "Label1", "Label2"
                    .PropertyName = strColName
                Case "Unit"
                    .OldValue = CurrentCell.Value
                    .PropertyName = strColName
                    .ActionIndex = 0
                Case "WhiteSpace", "NrDecimals"
                    .OldValue = CurrentCell.Value
                    .PropertyName = strColName
                    .ActionIndex = 1
                Case Else
                    .ActionIndex = -1
            End Select
        End With
    End Sub

    ''' <summary>
    ''' For an existing response, Range and Target assign nothing here, and any other column records
    ''' the current cell's value only if the buffer's Guid belongs to this row. For a new response
    ''' the whole response is recorded as an Add under CurrentIndicator. Either way the buffer is
    ''' then pushed.
    ''' </summary>
    Protected Overrides Sub OnCellValidated(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        MyBase.OnCellValidated(e)

        ' Validation can report a row index past the last row; such a row has no response to read.
        If e.RowIndex > RowCount - 1 Then Exit Sub

        Dim strColName As String = Columns(e.ColumnIndex).Name
        With frmLogFrame.UndoBuffer
            Dim resp As Response = CurrentIndicator.Responses(e.RowIndex)
            ' Mono validates a cell before pushing its value, so the new row's response is not made yet.
            If resp Is Nothing Then Exit Sub
            If Not boolNewResponse Then
                Select Case strColName
                    Case "Range", "Target"
                    Case Else
                        If .Guid <> resp.Guid Then
                            Exit Sub
                        End If
                        ' The value comes from CurrentCell rather than from the validated cell
                        ' given in e.
                        .NewValue = CurrentCell.Value
                End Select
            Else
                .ActionIndex = LFEnums.ActionTypes.Add
                Using p As New RichTextPainter
                    p.Rtf = resp.Label1
                    .Item = "Response " & p.Text
                End Using
                .OldValue = Nothing
                .NewValue = resp
                .Parent = CurrentIndicator
                .PropertyName = ""
            End If
            frmLogFrame.AddToUndoList()
        End With

    End Sub


    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)

        'this error arises each time a line of text is selected in the dgvResponses

        If e.Context = (DataGridViewDataErrorContexts.Display Or DataGridViewDataErrorContexts.Formatting) Then
            e.ThrowException = False
            Exit Sub
        End If

        If e.Context = (DataGridViewDataErrorContexts.Formatting Or DataGridViewDataErrorContexts.PreferredSize) Then
            e.ThrowException = False
            Exit Sub
        End If

        MyBase.OnDataError(displayErrorDialogIfNoHandler, e)

    End Sub

End Class
