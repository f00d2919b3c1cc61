' Shows a collection of budget items as an editable grid in virtual mode and writes user edits
' back to that collection, recording each change in the log-frame form's undo list. LoadItems
' copies every BudgetItem into a BudgetRow in the Grid list, and the grid reads cells from that
' list through OnCellValueNeeded. Typing goes through OnCellValuePushed into a single pending row,
' rowEditByUser, with intRowModify naming the row it belongs to. OnRowValidated then appends that
' pending row as a new item or copies it over the existing one, and clears both fields. BudgetRow
' holds one row's values and recomputes its total cost whenever a quantity, a duration or the unit
' cost changes.
Imports System.Text.RegularExpressions

Public Class DataGridViewBudgetItems
    Inherits DataGridViewBaseClass

    ''' <summary>
    ''' The model collection this grid edits; LoadItems reads it and OnRowValidated and RemoveRow
    ''' write to it by row index.
    ''' </summary>
    Private objBudgetItems As BudgetItems
    ''' <summary>
    ''' Display copies of the budget items, kept index-aligned with BudgetItems, so that row i of
    ''' the grid, Grid(i) and BudgetItems(i) all describe the same item.
    ''' </summary>
    Private Grid As New List(Of BudgetRow)
    ''' <summary>
    ''' Pending edits for the row being changed; Nothing when no edit is open. OnCellValueNeeded
    ''' shows this row instead of Grid for the row at intRowModify.
    ''' </summary>
    Private rowEditByUser As BudgetRow
    ''' <summary>
    ''' Index of the row whose values come from rowEditByUser, or -1 when no row is being edited.
    ''' </summary>
    Public intRowModify As Integer = -1
    ''' <summary>
    ''' No shown code changes this from True, so OnRowDirtyStateNeeded keeps the base class
    ''' response.
    ''' </summary>
    Private rowScopeCommit As Boolean = True

    Public Property BudgetItems() As BudgetItems
        Get
            Return Me.objBudgetItems
        End Get
        Set(ByVal value As BudgetItems)
            Me.objBudgetItems = value
        End Set
    End Property

    ''' <summary>
    ''' True when the form has all text or all budget items selected; the RTF cell painters then
    ''' fill and draw the cell as highlighted.
    ''' </summary>
    Public ReadOnly Property TextSelected As Boolean
        Get
            If frmLogFrame.SelectedAllText Or frmLogFrame.SelectedAllBudgetItems Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Virtual mode makes the grid hold no cell values of its own: every value is requested through
    ''' OnCellValueNeeded and every edit arrives through OnCellValuePushed.
    ''' </summary>
    Sub New()

        ' Clear standard columns
        Me.Columns.Clear()
        Me.AutoGenerateColumns = False
        Me.VirtualMode = True
        ' Rows are not auto-sized because SetRowHeight sets each row's height from its measured
        ' RTF content after the row is painted.
        Me.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        Me.ShowCellToolTips = False
        Me.ScrollBars = Windows.Forms.ScrollBars.Both
        Me.BackgroundColor = Color.White

        ' Set global font for grid
        With Me.DefaultCellStyle
            .Padding = New Padding(2)
            .Font = New Font(My.Settings.setDefaultFontUI.FontFamily, My.Settings.setDefaultFontUI.SizeInPoints, FontStyle.Regular)
        End With

        ' Set column header style
        With Me.ColumnHeadersDefaultCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleCenter
            .Font = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
            .WrapMode = DataGridViewTriState.True
        End With

    End Sub

    ''' <summary>
    ''' Builds the seven columns and then loads the rows. Each column Name must match a Case string
    ''' in OnCellValueNeeded and OnCellValuePushed, because cell values are routed by column name.
    ''' </summary>
    Public Overridable Sub LoadColumns()
        Me.Columns.Clear()
        Dim dgvTextColumn As DataGridViewTextBoxColumn
        Dim dgvComboBoxColumn As DataGridViewComboBoxColumn
        Dim dgvcbcUnit As StructuredComboBoxColumnNumberUnit

        ' Budget text (RTF)
        Dim RTFcolumn As New RTFcolumnLogFrame()
        With RTFcolumn
            .Name = "RTF"
            .HeaderText = "Budget item"
            .MinimumWidth = 200
            .FillWeight = 150
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .DataPropertyName = "RTF"
        End With
        Me.Columns.Add(RTFcolumn)

        ' Quantity field
        dgvTextColumn = New DataGridViewTextBoxColumn()
        With dgvTextColumn
            .Name = "NumberField"
            .HeaderText = "Quantity"
            .MinimumWidth = 80
            .FillWeight = 50
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .DataPropertyName = "NumberField"
            .CellTemplate.Style.Alignment = DataGridViewContentAlignment.TopRight
        End With
        Me.Columns.Add(dgvTextColumn)

        ' Quantity unit field
        dgvcbcUnit = New StructuredComboBoxColumnNumberUnit()
        With dgvcbcUnit
            .Name = "NumberUnit"
            .HeaderText = "Unit"
            .MinimumWidth = 120
            .FillWeight = 100
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .AutoComplete = True
            ' The unit list shows each unit's Description but stores its Unit value, which is the
            ' string the row's NumberUnit receives.
            .Items.AddRange(frmLogFrame.LogFrame.NumberUnitsList.ToArray)
            .ValueType = GetType(System.String)
            .DataPropertyName = "NumberUnit"
            .DisplayMember = "Description"
            .ValueMember = "Unit"
        End With
        Me.Columns.Add(dgvcbcUnit)
        ' Set after the column is added, this replaces the Fill mode given above, so the unit
        ' column takes the width of its displayed cells.
        dgvcbcUnit.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

        ' Duration field
        dgvTextColumn = New DataGridViewTextBoxColumn()
        With dgvTextColumn
            .Name = "DurationField"
            .HeaderText = "Duration"
            .MinimumWidth = 80
            .FillWeight = 50
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .DataPropertyName = "DurationField"
            .CellTemplate.Style.Alignment = DataGridViewContentAlignment.TopRight
        End With
        Me.Columns.Add(dgvTextColumn)

        ' Duration unit field
        dgvComboBoxColumn = New DataGridViewComboBoxColumn()
        With dgvComboBoxColumn
            .Name = "DurationUnit"
            .HeaderText = "Unit"
            .MinimumWidth = 120
            .FillWeight = 100
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .AutoComplete = True
            ' Unlike the quantity unit column, the duration units are bound as a data source with
            ' no display or value member, so the stored value is the list entry itself.
            .DataSource = frmLogFrame.LogFrame.DurationUnitsList
            .DataPropertyName = "DurationUnit"
        End With
        Me.Columns.Add(dgvComboBoxColumn)

        ' Unit cost
        dgvTextColumn = New DataGridViewTextBoxColumn()
        With dgvTextColumn
            .Name = "UnitCost"
            .HeaderText = "Cost/unit"
            .MinimumWidth = 120
            .FillWeight = 100
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .DataPropertyName = "UnitCost"
            .CellTemplate.Style.Alignment = DataGridViewContentAlignment.TopRight
        End With
        Me.Columns.Add(dgvTextColumn)

        ' Total cost
        dgvTextColumn = New DataGridViewTextBoxColumn()
        With dgvTextColumn
            .Name = "TotalCost"
            .HeaderText = "Total cost"
            .MinimumWidth = 120
            .FillWeight = 100
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .DataPropertyName = "TotalCost"
            .CellTemplate.Style.Alignment = DataGridViewContentAlignment.TopRight
            ' The total is never typed in; BudgetRow.SetTotalCost derives it from the unit cost,
            ' quantity and duration.
            .ReadOnly = True
        End With
        Me.Columns.Add(dgvTextColumn)

        ' Rows are loaded only after the columns exist, because the grid asks for cell values by
        ' column name as soon as RowCount is set.
        LoadItems()

    End Sub

    ''' <summary>
    ''' Rebuilds Grid from BudgetItems and resizes the grid to match. A stored quantity of 3 becomes
    ''' NumberField "3", and a stored 0 leaves the field empty.
    ''' </summary>
    Public Sub LoadItems()

        Dim brItem As BudgetRow
        Grid.Clear()

        For Each item As BudgetItem In Me.BudgetItems
            brItem = New BudgetRow
            brItem.RTF = item.RTF
            ' A quantity or duration is shown with its unit, if any. A zero leaves both blank, and
            ' SetTotalCost then counts it as 1.
            If item.Number > 0 Then
                brItem.NumberField = item.Number.ToString
                brItem.NumberUnit = item.NumberUnit
            End If
            If item.Duration > 0 Then
                brItem.DurationField = item.Duration.ToString
                brItem.DurationUnit = item.DurationUnit
            End If
            brItem.UnitCost = item.UnitCost
            ' The stored total is copied first and is kept only when the unit cost is zero or
            ' less; otherwise SetTotalCost replaces it, for example 10 × 3 × 2 = 60.
            brItem.TotalCost = item.TotalCost
            brItem.SetTotalCost()
            Grid.Add(brItem)
        Next

        ' The extra row is the grid's empty entry row, where the user types a new item.
        Me.RowCount = Grid.Count + 1

        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Returns the value of one cell. The row at intRowModify is read from the pending edit row and
    ''' any other row from Grid. An index past Grid keeps the empty BudgetRow declared here, which
    ''' shows blank cells.
    ''' </summary>
    Protected Overrides Sub OnCellValueNeeded(ByVal e As DataGridViewCellValueEventArgs)
        'Set which property of GridRow is represented by this columnindex
        'Supply the requested value
        Dim brItem As New BudgetRow
        Dim namePropertyFromGridColumn As String

        namePropertyFromGridColumn = Me.Columns(e.ColumnIndex).Name
        ' Guards against requests for rows beyond the current row count.
        If e.RowIndex > RowCount - 1 Then Exit Sub
        If e.RowIndex = intRowModify Then
            brItem = rowEditByUser
        ElseIf e.RowIndex < Grid.Count Then
            ' Mono also asks for the row after the items while LoadColumns loads them.
            brItem = Grid(e.RowIndex)
        End If
        If Not brItem Is Nothing Then
            Select Case namePropertyFromGridColumn
                Case "RTF"
                    e.Value = brItem.RTF
                Case "NumberField"
                    e.Value = brItem.NumberField
                Case "NumberUnit"
                    e.Value = brItem.NumberUnit
                Case "DurationField"
                    e.Value = brItem.DurationField
                Case "DurationUnit"
                    e.Value = brItem.DurationUnit
                Case "UnitCost"
                    e.Value = brItem.UnitCost
                Case "TotalCost"
                    e.Value = brItem.TotalCost
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Stores one edited cell value in the pending row. On the first edit to an existing row, that
    ''' row is copied from Grid so the edits can be dropped without changing Grid. For existing
    ''' rows, the old and new values are also written into the form's undo buffer and added to the
    ''' undo list.
    ''' </summary>
    Protected Overrides Sub OnCellValuePushed(ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)
        'Load the changed values into the row that will be commmited to the grid 
        Dim namePropertyFromGridColumn As String
        Dim intActionIndex As Integer
        Dim strValue As String = ""
        Dim curValue As Currency = Nothing
        Dim sngValue As Single
        Dim intColIndex As Integer = e.ColumnIndex
        Dim intRowIndex As Integer = e.RowIndex
        Dim objOldValue As New Object
        Dim objNewValue As New Object
        Dim usrBRItem As BudgetRow
        Dim strPropertyName As String

        namePropertyFromGridColumn = Me.Columns(e.ColumnIndex).Name
        strPropertyName = namePropertyFromGridColumn

        If intRowIndex < (Me.Grid.Count) Then
            ' Existing items have a corresponding entry in the grid
            If rowEditByUser Is Nothing Then
                ' The copy constructor runs the field setters, so the quantity and duration text
                ' is parsed again and the total is recomputed before the stored total is assigned
                ' last.
                rowEditByUser = New BudgetRow(Me.Grid(e.RowIndex).RTF, Me.Grid(e.RowIndex).NumberField, Me.Grid(e.RowIndex).NumberUnit, Me.Grid(e.RowIndex).DurationField, Me.Grid(e.RowIndex).DurationUnit, Me.Grid(e.RowIndex).UnitCost, Me.Grid(e.RowIndex).TotalCost)
            End If
            usrBRItem = rowEditByUser
            intRowModify = e.RowIndex
        Else
            ' Rows past Grid are the entry row, whose pending row OnNewRowNeeded has already
            ' created.
            usrBRItem = rowEditByUser
        End If


        Select Case namePropertyFromGridColumn
            Case "RTF", "NumberField", "NumberUnit", "DurationField", "DurationUnit"
                If Not e.Value Is Nothing Then
                    strValue = e.Value.ToString
                End If
            Case "UnitCost", "TotalCost"
                ' Text that does not parse as a number leaves curValue as Nothing, so the row's
                ' unit cost is cleared and the total is not recomputed.
                If Single.TryParse(e.Value, sngValue) Then
                    curValue = New Currency(sngValue, My.Settings.setDefaultCurrency, 1)
                End If
            Case Else
                If Not e.Value = Nothing And Not Trim(e.Value.ToString) = "" Then
                    sngValue = CSng(e.Value)
                End If
        End Select

        Select Case namePropertyFromGridColumn
            Case "RTF"
                usrBRItem.RTF = strValue
                ' An RTF edit records only the property name here; the other undo buffer fields
                ' come from SetUndoBuffer, which runs when a cell is clicked.
                frmLogFrame.UndoBuffer.PropertyName = namePropertyFromGridColumn

            Case "NumberField"
                ' Quantity, duration and unit cost edits record action index 1, and unit edits
                ' record 0.
                intActionIndex = 1
                objOldValue = usrBRItem.Number

                usrBRItem.NumberField = strValue
                ' The undo entry names the numeric property (Number or Duration), not the text
                ' field, and its old value is the parsed number from before the edit.
                strPropertyName = "Number"

            Case "NumberUnit"
                intActionIndex = 0
                objOldValue = usrBRItem.NumberUnit
                usrBRItem.NumberUnit = strValue

            Case "DurationField"
                intActionIndex = 1
                objOldValue = usrBRItem.Duration
                usrBRItem.DurationField = strValue
                strPropertyName = "Duration"

            Case "DurationUnit"
                intActionIndex = 0
                objOldValue = usrBRItem.DurationUnit
                usrBRItem.DurationUnit = strValue

            Case "UnitCost"
                intActionIndex = 1
                objOldValue = usrBRItem.UnitCost
                usrBRItem.UnitCost = curValue

            Case Else

        End Select

        ' Only edits to existing rows are put in the undo list; a new row is recorded as a whole
        ' when OnRowValidated adds it.
        If intRowIndex < (Me.Grid.Count) Then
            If namePropertyFromGridColumn <> "RTF" Then
                With frmLogFrame.UndoBuffer
                    .ActionIndex = intActionIndex
                    ' The unit cost is recorded as the Currency the property takes, so redo can set it.
                    If namePropertyFromGridColumn = "UnitCost" Then .NewValue = curValue Else .NewValue = e.Value
                    .OldValue = objOldValue
                    .PropertyName = strPropertyName
                End With
            End If
            frmLogFrame.AddToUndoList()
        End If

        Invalidate()

    End Sub

    ''' <summary>
    ''' Commits the pending row when the grid validates a row. A row past Grid that is not the last
    ''' (entry) row is added as a new BudgetItem and recorded as an add for undo. An edited existing
    ''' row replaces its Grid entry and has each field copied onto the model item. In every branch
    ''' the pending row and intRowModify are reset.
    ''' </summary>
    Protected Overrides Sub OnRowValidated(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        Dim obtnew As BudgetItem
        Dim obtold As BudgetItem

        If e.RowIndex >= Grid.Count AndAlso e.RowIndex <> Me.Rows.Count - 1 Then
            'New row
            Grid.Add(rowEditByUser)
            Me.BudgetItems.Add(New BudgetItem(rowEditByUser.RTF, rowEditByUser.Number, rowEditByUser.NumberUnit, rowEditByUser.Duration, rowEditByUser.DurationUnit, rowEditByUser.UnitCost, rowEditByUser.TotalCost))
            ' The item just added is read back from the end of the collection, so the undo entry
            ' refers to the stored object and its index.
            obtnew = Me.BudgetItems(Me.BudgetItems.Count - 1)
            With frmLogFrame.UndoBuffer
                .Guid = obtnew.Guid
                .ObjectType = FieldTypes.BudgetItem
                .Item = "Budget item " & obtnew.Text
                .ActionIndex = Fields.BudgetItemAdd
                .NewValue = obtnew
                .OldValue = Nothing
                .Parent = Me.BudgetItems
                .Index = Me.BudgetItems.Count - 1
                .PropertyName = ""
            End With
            frmLogFrame.AddToUndoList()
            rowEditByUser = Nothing
            intRowModify = -1
        ElseIf Not rowEditByUser Is Nothing AndAlso e.RowIndex < Grid.Count Then
            'Existing row has been edited
            'NOTE: row will also receive validation when navigating by tabbing from cell to cell 
            Grid(e.RowIndex) = rowEditByUser
            obtold = Me.BudgetItems(e.RowIndex)
            If Not obtold Is Nothing Then
                obtold.RTF = rowEditByUser.RTF
                obtold.Number = rowEditByUser.Number
                obtold.NumberUnit = rowEditByUser.NumberUnit
                obtold.Duration = rowEditByUser.Duration
                obtold.DurationUnit = rowEditByUser.DurationUnit
                obtold.UnitCost = rowEditByUser.UnitCost
                obtold.TotalCost = rowEditByUser.TotalCost
            End If
            rowEditByUser = Nothing
            intRowModify = -1
        ElseIf Me.ContainsFocus Then
            rowEditByUser = Nothing
            intRowModify = -1
        End If
        MyBase.OnRowValidated(e)
    End Sub

    ''' <summary>
    ''' Removes the current item from the undo record, the model, Grid and the grid's rows, in that
    ''' order, all at the same index so the three stay aligned. The entry row has no item and is
    ''' skipped.
    ''' </summary>
    Public Sub RemoveRow()
        'Remove a budgetitem from the grid
        Dim intSelectRow As Integer
        Dim obtToRemove As BudgetItem
        intSelectRow = CurrentRow.Index
        If intSelectRow <> Me.NewRowIndex Then
            obtToRemove = Me.BudgetItems(intSelectRow)
            If ((Not obtToRemove Is Nothing)) Then
                With frmLogFrame.UndoBuffer
                    .Guid = obtToRemove.Guid
                    .ObjectType = FieldTypes.BudgetItem
                    .Item = "Budget item " & obtToRemove.Text
                    .ActionIndex = Fields.BudgetItemRemove
                    .NewValue = Nothing
                    .OldValue = obtToRemove
                    .Parent = Me.BudgetItems
                    .Index = intSelectRow
                    .PropertyName = ""
                End With
                frmLogFrame.AddToUndoList()
                ' Removal is by index, which is the same index under which the undo entry recorded
                ' the item.
                Me.BudgetItems.Remove(intSelectRow)
                Me.Grid.RemoveAt(intSelectRow)
                Me.Rows.Remove(CurrentRow)
            End If
        End If
    End Sub

    ''' <summary>
    ''' When the cancelled edit is on the entry row at the end of the grid, a new empty pending row
    ''' takes the place of the discarded one so the user can begin again; any other cancel ends the
    ''' edit completely.
    ''' </summary>
    Protected Overrides Sub OnCancelRowEdit(e As System.Windows.Forms.QuestionEventArgs)
        If intRowModify = (Rows.Count - 1) AndAlso intRowModify = Me.Grid.Count Then
            rowEditByUser = New BudgetRow()
        Else
            rowEditByUser = Nothing
            intRowModify = -1
        End If
        MyBase.OnCancelRowEdit(e)
    End Sub

    Protected Overrides Sub OnRowDirtyStateNeeded(e As System.Windows.Forms.QuestionEventArgs)
        MyBase.OnRowDirtyStateNeeded(e)
        ' When set to False, the row counts as dirty only while the current cell has uncommitted
        ' changes.
        If Not rowScopeCommit Then
            e.Response = Me.IsCurrentCellDirty
        End If
    End Sub

    ''' <summary>
    ''' The user has entered the entry row, so a blank pending row is created and marked as the row
    ''' being edited. RowCount - 1 is the index of that last row.
    ''' </summary>
    Protected Overrides Sub OnNewRowNeeded(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        'Set which class the new row must be populated by
        MyBase.OnNewRowNeeded(e)
        rowEditByUser = New BudgetRow()
        intRowModify = Me.RowCount - 1
    End Sub

    ''' <summary>
    ''' Mono's grid raises no NewRowNeeded; the UserAddedRow it raises on entering the entry row
    ''' stands in for it there.
    ''' </summary>
    Protected Overrides Sub OnUserAddedRow(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)
        ' RunsOnMono decides whether this event must do the work of NewRowNeeded.
        If RunsOnMono Then OnNewRowNeeded(e)
        MyBase.OnUserAddedRow(e)
    End Sub

    ''' <summary>
    ''' The .NET Framework's grid validates the current row when it loses the focus; Mono's only
    ''' ends the edit there, so the row with the value it pushed is validated here.
    ''' </summary>
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
        ' The current cell's indexes stand in for the row that is losing the focus.
        If RunsOnMono AndAlso CurrentCell IsNot Nothing Then OnRowValidated(New DataGridViewCellEventArgs(CurrentCell.ColumnIndex, CurrentCell.RowIndex))
    End Sub

    ''' <summary>
    ''' A click first fills the undo buffer with the clicked item and column, then makes this grid
    ''' the form's current grid and clears the form's text selection.
    ''' </summary>
    Protected Overrides Sub OnCellClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        MyBase.OnCellClick(e)
        SetUndoBuffer()
        If Not Me Is frmLogFrame.CurrentDataGridView Then frmLogFrame.CurrentDataGridView = Me
        If Not frmLogFrame.TextSelected = 0 Then frmLogFrame.TextSelected = 0

        ' Quantity unit cells open their editor on the first click, so the unit list can be used
        ' without a second click.
        If e.ColumnIndex >= 0 AndAlso Me.Columns(e.ColumnIndex).CellType Is GetType(StructuredComboBoxCellNumberUnit) Then
            If Not Me.CurrentCell.IsInEditMode Then
                BeginEdit(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Context is a set of flags, so each test matches one exact combination: formatting errors
    ''' raised while displaying a cell or while measuring its preferred size are ignored, and any
    ''' other error goes to the base handler.
    ''' </summary>
    Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        If e.Context = (DataGridViewDataErrorContexts.Formatting Or DataGridViewDataErrorContexts.Display) Then
            e.ThrowException = False
        ElseIf e.Context = (DataGridViewDataErrorContexts.Formatting Or DataGridViewDataErrorContexts.PreferredSize) Then
            e.ThrowException = False
        Else
            MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
        End If
    End Sub

    ''' <summary>
    ''' Fills in the undo buffer's item, type and description for the clicked cell before any value
    ''' changes. The column name becomes a readable label: "UnitCost" becomes " Unit Cost", is
    ''' trimmed, and then lower-cased after its first letter to give "Budget item - Unit cost".
    ''' </summary>
    Private Sub SetUndoBuffer()
        Dim strColName As String = Me.Columns(Me.CurrentCell.ColumnIndex).Name
        Dim obtEdited As BudgetItem = Me.BudgetItems(Me.CurrentCell.RowIndex)
        If Not obtEdited Is Nothing Then
            Dim strItem As String = System.Text.RegularExpressions.Regex.Replace(strColName, "([A-Z])", " $1", RegexOptions.Compiled).Trim
            strItem = strItem.Substring(0, 1) & strItem.Substring(1).ToLower
            strItem = "Budget item - " & strItem
            With frmLogFrame.UndoBuffer
                .Guid = obtEdited.Guid
                .ObjectType = FieldTypes.BudgetItem
                .Item = strItem
                ' The action index is reset to -1 until OnCellValuePushed sets it for a real
                ' change.
                .ActionIndex = -1
            End With
        End If
    End Sub

    ''' <summary>
    ''' Paints the first column and the column headers itself and marks them handled so the grid
    ''' does not paint over them. Data cells in column 0 are drawn by the RTF helpers; headers get a
    ''' centred label and a raised border, with the RTF header darker than the others.
    ''' </summary>
    Protected Overrides Sub OnCellPainting(e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)

        Dim rCell As Rectangle = e.CellBounds
        Dim penBorderBlack As New Pen(Color.Black, 1)
        Dim penBorderBlack2 As New Pen(Color.Black, 2)
        Dim penGrid As New Pen(GridColor, 1)
        Dim penBorderLight As Pen = Nothing
        Dim penBorderLightLight As New Pen(SystemColors.ControlLightLight, 1)
        Dim penBorderDark As Pen = Nothing
        Dim penBorderDarkDark As New Pen(SystemColors.ControlDarkDark, 1)

        ' Overlay cell
        If e.RowIndex >= 0 And e.ColumnIndex = 0 Then
            Dim strColName As String = Me.Columns(e.ColumnIndex).Name
            Dim dgvRow As DataGridViewRow = Me.Rows(e.RowIndex)

            Select Case strColName
                Case "RTF"

                    ' Draw background
                    CellPainting_Background(e, rCell, strColName)

                    ' Draw text
                    CellPainting_Text(e, rCell, strColName)

                    ' Draw border lines
                    CellPainting_Lines(e, rCell, strColName)
            End Select

            e.Handled = True

        ElseIf e.RowIndex = -1 And e.ColumnIndex <> -1 Then

            'Draw 3D header
            Dim strValue As String = e.Value
            Dim strbAlign As New StringFormat
            strbAlign.Alignment = StringAlignment.Center
            strbAlign.LineAlignment = StringAlignment.Center
            Dim intLeft As Integer = rCell.Left
            Dim intTop As Integer = rCell.Top
            ' Right and bottom move in one pixel because Rectangle.Right and Bottom lie just
            ' outside the cell, and lines drawn there would fall outside it.
            Dim intRight As Integer = rCell.Right - 1
            Dim intBottom As Integer = rCell.Bottom - 1

            Dim BackColor As Color
            Select Case Columns(e.ColumnIndex).Name
                Case "RTF"
                    BackColor = SystemColors.ControlDark
                    penBorderLight = New Pen(SystemColors.ControlLight, 1)
                    penBorderDark = New Pen(SystemColors.ControlDarkDark, 1)
                Case Else
                    BackColor = SystemColors.Control
                    penBorderLight = New Pen(SystemColors.ControlLightLight, 1)
                    penBorderDark = New Pen(SystemColors.ControlDark, 1)
            End Select
            Dim SB As New SolidBrush(BackColor)

            ' Paint background
            e.Graphics.FillRectangle(SB, rCell)

            ' Paint text
            e.Graphics.DrawString(strValue, ColumnHeadersDefaultCellStyle.Font, Brushes.Black, rCell, strbAlign)

            ' Paint borders
            e.Graphics.DrawLine(penBorderLight, intLeft, intTop, intLeft, intBottom)
            e.Graphics.DrawLine(penBorderDark, intRight, intTop, intRight, intBottom)
            e.Graphics.DrawLine(penBorderDark, intLeft, intTop, intRight, intTop)
            ' A light line under the dark top line and a dark line over the darkest bottom line
            ' give the header its bevelled, three-dimensional look.
            e.Graphics.DrawLine(penBorderLight, intLeft, intTop + 1, intRight, intTop + 1)
            e.Graphics.DrawLine(penBorderDark, intLeft, intBottom - 1, intRight, intBottom - 1)
            e.Graphics.DrawLine(penBorderDarkDark, intLeft, intBottom, intRight, intBottom)

            e.Handled = True
        End If

        MyBase.OnCellPainting(e)
    End Sub

    ''' <summary>
    ''' Fills the cell white, or with the system highlight colour when all text or all budget items
    ''' are selected on the form.
    ''' </summary>
    Private Sub CellPainting_Background(e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, rCell As Rectangle, strColName As String)
        ' Draw background
        Dim BackColor As Color
        Select Case strColName
            Case "RTF"
                BackColor = Color.White
            Case Else
                BackColor = SystemColors.Control
        End Select
        Dim SB As New SolidBrush(BackColor)
        If Not Me.TextSelected Then
            e.Graphics.FillRectangle(SB, rCell)
        Else
            e.Graphics.FillRectangle(SystemBrushes.Highlight, rCell)
        End If
    End Sub

    ''' <summary>
    ''' Renders the RTF value through the form's shared RTF helper control, passing on the selection
    ''' state so the text is drawn highlighted when the cell is.
    ''' </summary>
    Private Sub CellPainting_Text(e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, rCell As Rectangle, strColName As String)
        ' Draw text

        If Not e.Value Is Nothing Then
            With frmLogFrame.dgvResponsesHelper
                .Rtf = e.Value
                .RtfDraw(rCell, e.Graphics, False, False, False, Me.TextSelected)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Draws only the right and bottom grid lines, because the cell's own painting was marked
    ''' handled. On the last row the bottom line moves up a pixel so it stays inside the visible
    ''' area.
    ''' </summary>
    Private Sub CellPainting_Lines(e As System.Windows.Forms.DataGridViewCellPaintingEventArgs, rCell As Rectangle, strColName As String)
        ' Draw border lines
        Dim intLeft As Integer = rCell.Left
        Dim intTop As Integer = rCell.Top
        Dim intRight As Integer = rCell.Right
        Dim intBottom As Integer = rCell.Bottom
        Dim penBorderBlack As New Pen(Color.Black, 1)
        Dim penBorderBlack2 As New Pen(Color.Black, 2)
        Dim penGrid As New Pen(GridColor, 1)

        If e.RowIndex = Me.RowCount - 1 Then
            intBottom = intBottom - 1
        End If
        e.Graphics.DrawLine(penGrid, intRight, intTop, intRight, intBottom)
        e.Graphics.DrawLine(penGrid, intLeft, intBottom, intRight, intBottom)
    End Sub

    ''' <summary>
    ''' Each row is resized after it is painted, so its height follows its current RTF content.
    ''' </summary>
    Protected Overrides Sub OnRowPostPaint(e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)
        SetRowHeight(e.RowIndex)

        MyBase.OnRowPostPaint(e)
    End Sub

    ''' <summary>
    ''' Sets a row's height from its RTF text: the text is measured at the width of the first
    ''' column, and the result is at least the UI font height and at least 27 pixels.
    ''' </summary>
    Public Sub SetRowHeight(RowIndex As Integer)
        Dim intNewHeight As Integer
        Dim dgvRow As DataGridViewRow
        Dim rCell As Rectangle
        Dim rp As RichTextPainter
        Dim strRtfValue As String

        ' Get row
        dgvRow = Me.Rows(RowIndex)

        ' Set the height of the row based on the contents
        strRtfValue = dgvRow.Cells("RTF").Value
        ' An empty value leaves intNewHeight at 0, which makes the row fall back to the grid's
        ' preferred height further down.
        If strRtfValue <> "" Then

            ' Estimate the required row height
            rp = New RichTextPainter
            Try
                rp.Rtf = strRtfValue
                ' The display rectangle of column 0 gives the width the text will wrap to when
                ' measured.
                rCell = Me.GetCellDisplayRectangle(0, RowIndex, False)
                intNewHeight = rp.GetHeight(rCell, "", False)
            Finally
                If Not rp Is Nothing Then
                    rp.Dispose()
                End If
            End Try

            ' Set minimum height
            If intNewHeight < My.Settings.setDefaultFontUI.Height Then intNewHeight = My.Settings.setDefaultFontUI.Height
            If intNewHeight < 27 Then intNewHeight = 27
        End If

        ' Set the row height
        If RowIndex <> Me.intRowModify Then
            If intNewHeight > 0 Then
                dgvRow.Height = intNewHeight
            Else
                dgvRow.Height = dgvRow.GetPreferredHeight(dgvRow.Index, DataGridViewAutoSizeRowMode.AllCells, False)
            End If
        End If

    End Sub

End Class '<= DataGridView

''' <summary>
''' A BudgetRow keeps each quantity and duration twice, as typed text and as a parsed number. The
''' text setters keep the two in step and recompute the total.
''' </summary>
Public Class BudgetRow
    'This class is a temp store for an item before mapping to the model

    Private strRtfValue As String
    Private sngDuration As Single
    Private strDurationField As String
    Private strDurationUnit As String
    Private sngNumber As Single
    Private strNumberField As String
    Private strNumberUnit As String
    Private curUnitCost As New Currency
    Private curTotalCost As New Currency

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The fields are assigned in this order, so setting UnitCost recomputes the total from the
    ''' quantity and duration, and the TotalCost passed in is then assigned last.
    ''' </summary>
    Public Sub New(ByVal RTF As String, ByVal NumberField As String, ByVal NumberUnit As String, ByVal DurationField As String, ByVal DurationUnit As String, ByVal UnitCost As Currency, ByVal TotalCost As Currency)
        Me.RTF = RTF
        Me.NumberField = NumberField
        Me.NumberUnit = NumberUnit
        Me.DurationField = DurationField
        Me.DurationUnit = DurationUnit
        Me.UnitCost = UnitCost
        Me.TotalCost = TotalCost
    End Sub

    ''' <summary>
    ''' Plain text of the RTF value, extracted through a RichTextPainter.
    ''' </summary>
    ReadOnly Property Text As String
        Get
            Dim rp As New RichTextPainter
            rp.Rtf = RTF
            Return rp.Text
        End Get
    End Property

    ''' <summary>
    ''' Turns plain text into RTF through a RichTextPainter and stores the result as the row's RTF
    ''' value.
    ''' </summary>
    Public Sub SetText(ByVal strText As String)
        Dim rp As New RichTextPainter
        rp.Text = strText
        RTF = rp.Rtf
        rp = Nothing
    End Sub

    Public Property RTF As String
        Get
            Return Me.strRtfValue
        End Get
        Set(ByVal value As String)
            Me.strRtfValue = value
        End Set
    End Property

    Public Property Number As Single
        Get
            Return Me.sngNumber
        End Get
        Set(ByVal value As Single)
            Me.sngNumber = value
        End Set
    End Property

    Public Property NumberField As String
        Get
            Return Me.strNumberField
        End Get
        Set(ByVal value As String)
            ' TryParse writes the parsed number straight into the backing field. Text that does
            ' not parse, such as "abc", gives an empty field and 0, which SetTotalCost treats as a
            ' quantity of 1.
            If Single.TryParse(value, Me.sngNumber) Then
                Me.strNumberField = value
            Else
                Me.strNumberField = ""
                Me.sngNumber = 0
            End If
            Me.SetTotalCost()
        End Set
    End Property

    Public Property NumberUnit As String
        Get
            Return Me.strNumberUnit
        End Get
        Set(ByVal value As String)
            Me.strNumberUnit = value
        End Set
    End Property

    Public Property Duration As Single
        Get
            Return Me.sngDuration
        End Get
        Set(ByVal value As Single)
            Me.sngDuration = value
        End Set
    End Property

    Public Property DurationField As String
        Get
            Return Me.strDurationField
        End Get
        Set(ByVal value As String)
            ' Same rule as NumberField: text that does not parse leaves the field empty and the
            ' duration at 0.
            If Single.TryParse(value, Me.sngDuration) Then
                Me.strDurationField = value
            Else
                Me.strDurationField = ""
                Me.sngDuration = 0
            End If
            Me.SetTotalCost()
        End Set
    End Property

    Public Property DurationUnit As String
        Get
            Return Me.strDurationUnit
        End Get
        Set(ByVal value As String)
            Me.strDurationUnit = value
        End Set
    End Property

    Public Property UnitCost As Currency
        Get
            Return Me.curUnitCost
        End Get
        Set(ByVal value As Currency)
            Me.curUnitCost = value
            ' Changing the unit cost recomputes the total. A Nothing or non-positive cost leaves
            ' the total as it was.
            Me.SetTotalCost()
        End Set
    End Property

    Public Property TotalCost As Currency
        Get
            Return Me.curTotalCost
        End Get
        Set(ByVal value As Currency)
            Me.curTotalCost = value
        End Set
    End Property

    ''' <summary>
    ''' Total = unit cost × quantity × duration, where an empty quantity or duration counts as 1. A
    ''' cost of 10 with quantity "3" and no duration gives 30, and with duration "2" gives 60. The
    ''' result is created in the default currency from the settings.
    ''' </summary>
    Public Sub SetTotalCost()
        Dim sngReturn As Single
        Dim sngUnits As Single = 1
        Dim sngDuration As Single = 1
        If Not Me.UnitCost Is Nothing Then
            ' With no unit cost, or a cost of zero or less, the existing total is left as it is.
            If Me.UnitCost.Amount > 0 Then
                If NumberField <> "" Then sngUnits = Me.Number
                If DurationField <> "" Then sngDuration = Me.Duration
                sngReturn = Me.UnitCost.Amount * sngUnits * sngDuration
                Me.TotalCost = New Currency(sngReturn, My.Settings.setDefaultCurrency, 1)
            End If
        End If
    End Sub

End Class
