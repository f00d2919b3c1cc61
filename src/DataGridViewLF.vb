' Shows a LogFrame as a grid: goals, purposes, outputs and activities, with their indicators,
' verification sources, resources, budgets and assumptions. The grid runs in virtual mode with
' four Nr/text column pairs and one GridRow in Grid for each displayed row. OnCellValueNeeded
' serves cell values from Grid; an edit goes into the working copy rowEditByUser through
' OnCellValuePushed, and OnRowValidated writes it back. Painting is custom: text cells draw RTF
' images cached on the model objects, sliced by offset so that one object spans several rows as a
' merged cell, while title and repeat rows are painted whole in OnRowPostPaint and row heights
' come from the GridRow height values. Selection, deletion and right-button drag and drop widen
' the block to whole merged cells, change the LogFrame and push entries to frmLogFrame's undo
' list. They end with Reload, which rebuilds Grid from the LogFrame; LoadColumns must run before
' ShowColumns or Reload, because both look columns up by name.
Imports System.Drawing.Drawing2D

Partial Public Class DataGridViewLF
    Inherits DataGridViewBaseClass

    ''' <summary>
    ''' One GridRow for each grid row, at the same index. OnCellValueNeeded, the painting code and
    ''' every height, selection, delete and drop routine read Grid(rowIndex), so RowCount is set to
    ''' Grid.Count after each LoadSections.
    ''' </summary>
    Public Grid As New GridRows(Me)

#Region "Declarations"

#Region "Public"
    ''' <summary>
    ''' Shared painter for drawing that is not cached on a model object: section title rows, repeat
    ''' rows, RTF columns other than the four known ones, and the height measurement in
    ''' CalculateRowHeight. The cached cell images are each made with a fresh RichTextPainter
    ''' instead, inside a Using block.
    ''' </summary>
    Friend WithEvents RichTextPainter As New RichTextPainter

    ''' <summary>
    ''' Backing field of the LogFrame property. Goals and Purposes read and write through it
    ''' directly; SectionTitles returns Nothing when it is unset.
    ''' </summary>
    Dim lfLogFrame As New LogFrame
#End Region

#Region "Private"
    ''' <summary>
    ''' Working copy of the row being edited. OnCellValuePushed creates it on the first pushed value
    ''' of a row, OnCellValueNeeded serves it for row intRowEditFlag so uncommitted text shows, and
    ''' OnRowValidated moves it into Grid and clears it.
    ''' </summary>
    Dim rowEditByUser As GridRow
    ''' <summary>
    ''' Row index whose values come from rowEditByUser; -1 means no edit is pending. Every path that
    ''' drops rowEditByUser also sets this back to -1, and the two must change together.
    ''' </summary>
    Public intRowEditFlag As Integer = -1
    ''' <summary>
    ''' When False, OnRowDirtyStateNeeded answers with the current cell's dirty state, so the grid
    ''' sees the row as dirty only while its cell is. While it is True the base class's answer
    ''' stands.
    ''' </summary>
    Dim rowScopeCommit As Boolean = True

    ''' <summary>
    ''' Set back to -1 by every Reload.
    ''' </summary>
    Public RowModifyIndex As Integer = -1
    ''' <summary>
    ''' The row that Enter went to, until the reload after the commit it made.
    ''' </summary>
    Private intRowEnter As Integer = -1

    ''' <summary>
    ''' Row of the current cell after the last click. OnCellClick moves the old value into
    ''' PrevRowIndex before updating it, so the row just left can have its height recomputed.
    ''' </summary>
    Dim CurrentRowIndex As Integer = -1
    Dim PrevRowIndex As Integer = -1

    Public strInsertNew As String

    'Cell selection
    Dim penBlack1 As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Pens for the selection outline. RowPostPaint_PaintSections declares local pens with the same
    ''' names that hide these; RowPostPaint_PaintRepeatedRows uses penBlack1 from here.
    ''' </summary>
    Dim penBlack2 As New Pen(Color.Black, 2)
    Dim bufContext As BufferedGraphicsContext = BufferedGraphicsManager.Current
    ''' <summary>
    ''' Outline of the selected block in client coordinates. SelectionRectangle builds it and each
    ''' row's post-paint draws it in red. Most handlers invalidate just this rectangle so that the
    ''' outline follows changes, and an empty rectangle means the block is out of view.
    ''' </summary>
    Public rCurrentSel As New Rectangle
    ''' <summary>
    ''' Display rectangles of the first and last cell of the widened block. SelectionRectangle takes
    ''' Y and Height from them; X and Width come from the column rectangles instead.
    ''' </summary>
    Dim rCurrentSelFirst As New Rectangle
    Dim rCurrentSelLast As New Rectangle
    ''' <summary>
    ''' Top-left row and column of the selection after SelectionRectangle_borders and its widening.
    ''' DeleteCells and Drop read them, so they hold whatever the last SelectionRectangle call left,
    ''' and OnRowPostPaint repeats that call on every row paint.
    ''' </summary>
    Public rowStart, colStart As Integer
    ''' <summary>
    ''' Bottom-right row and column of the selection. SelectionRectangle_modify moves colEnd onto a
    ''' text column and may pull rowEnd back above a section title row.
    ''' </summary>
    Dim rowEnd, colEnd As Integer
    ''' <summary>
    ''' Direction of the selection: 1 when the first entry of SelectedCells lies on the same row as
    ''' the last one or below it (for Hdir, in the same column or to its right), -1 otherwise.
    ''' SelectionRectangle_modify uses Vdir to choose which end of the block is cut at a title row.
    ''' </summary>
    Dim Vdir, Hdir As Integer
    Public boolSelection As Boolean
    ''' <summary>
    ''' Copy of rowStart, taken on each SelectionRectangle call after the widening and before the
    ''' outline is measured.
    ''' </summary>
    Public rowStartSelection As Integer

    Dim FirstVisibleRowIndex As Integer
    Dim PrevVisibleRowIndex As Integer

    ''' <summary>
    ''' Set by OnColumnWidthChanged and cleared by the next OnRowPostPaint. That paint then
    ''' recomputes every row height once, instead of once for each width change.
    ''' </summary>
    Dim boolResetRowHeights As Boolean
    ''' <summary>
    ''' Client point of a mouse click. When it is not empty, MoveCurrentCell opens the editor, turns
    ''' the point into cell coordinates, puts the caret there and clears the point.
    ''' </summary>
    Dim ClickPoint As Point
    Dim boolTextSelected As Boolean

    'Drag & drop
    Dim DragOp As Byte
    ''' <summary>
    ''' Row and column bounds of the dragged block; -1 means no drag has started. The first Drag
    ''' call fills them from the widened selection, and Drop sets them back to -1.
    ''' </summary>
    Dim rowStartDrag As Integer = -1, rowEndDrag As Integer = -1, colStartDrag As Integer = -1, colEndDrag As Integer = -1
    ''' <summary>
    ''' Ends of the red insert line for the current mouse position. Drop hit-tests pStartInsertLine
    ''' to find the target row and column, not the release point.
    ''' </summary>
    Dim pStartInsertLine As New Point
    Dim pEndInsertLine As New Point
    ''' <summary>
    ''' Ends of the insert line drawn last, so Drag repaints only when the line moves and knows
    ''' which strip to clear.
    ''' </summary>
    Dim pStartInsertLineOld As New Point
    Dim pEndInsertLineOld As New Point
    ''' <summary>
    ''' Scratch list of the rows that a delete or drop works on. DeleteCells and Drop fill it from
    ''' the selected row range and clear it when they are done; the delete, drop and removal helpers
    ''' read it, and the RemoveDoubles helpers thin it in place.
    ''' </summary>
    Dim SelectedGridRows As New List(Of GridRow)
    ''' <summary>
    ''' Target row of a drop: the row under the insert line, or the row above it when that row is
    ''' not a normal data row (RowType other than 0). Every Drop_DropCells_* routine inserts
    ''' relative to it.
    ''' </summary>
    Dim DropGridRow As GridRow
    ''' <summary>
    ''' Strip around the insert line drawn last; Drop invalidates it when nothing was dragged, so
    ''' the line disappears.
    ''' </summary>
    Dim rClear As New Rectangle
    Public dragBoxFromMouseDown As Rectangle
    ''' <summary>
    ''' strDragColName holds the name of the dragged block's first column, set on the first Drag
    ''' call. Drop_ListOtherTypes and Drop_RemoveDragged switch on it to tell which kind of object
    ''' moved.
    ''' </summary>
    Public strDragSortAll As String
    Public strDragColName As String
    Public DragMultipleCells As Boolean

    Private screenOffset As Point
#End Region

#End Region

#Region "Properties"
    Public Property LogFrame() As LogFrame
        Get
            Return lfLogFrame
        End Get
        Set(ByVal value As LogFrame)
            lfLogFrame = value
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to LogFrame.Goals, so the LogFrame property must be set before this
    ''' is read or written.
    ''' </summary>
    Public Property Goals() As Goals
        Get
            Return LogFrame.Goals
        End Get
        Set(ByVal value As Goals)
            LogFrame.Goals = value
        End Set
    End Property

    Public Property Purposes() As Purposes
        Get
            Return LogFrame.Purposes
        End Get
        Set(ByVal value As Purposes)
            LogFrame.Purposes = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing while LogFrame is unset; the setter writes through without that check.
    ''' </summary>
    Public Property SectionTitles() As SectionTitles
        Get
            If LogFrame IsNot Nothing Then
                Return LogFrame.SectionTitles
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As SectionTitles)
            LogFrame.SectionTitles = value
        End Set
    End Property

    ''' <summary>
    ''' Read from the settings on every call, so a changed setting takes effect at the next access
    ''' with no cached copy to refresh. ShowColumns reads the same settings to set column
    ''' visibility.
    ''' </summary>
    Public ReadOnly Property ShowIndColumn() As Boolean
        Get
            Return My.Settings.setShowIndColumn
        End Get
    End Property

    Public ReadOnly Property ShowVerColumn() As Boolean
        Get
            Return My.Settings.setShowVerColumn
        End Get
    End Property

    Public ReadOnly Property ShowAsmColumn() As Boolean
        Get
            Return My.Settings.setShowAsmColumn
        End Get
    End Property

    ''' <summary>
    ''' Setting it drops every cached cell image, because the *Image routines bake the select-all
    ''' highlight into the images; the next paint renders them again in the new state.
    ''' </summary>
    Public Property TextSelected() As Boolean
        Get
            Return boolTextSelected
        End Get
        Set(ByVal value As Boolean)
            boolTextSelected = value
            RedrawCellImages()
        End Set
    End Property

#End Region

#Region "Constructor"
    Sub New()
        ' The field initializer already built Grid with Me; the link is set again here and again
        ' in LoadColumns.
        Grid.Datagridview = Me

        ' Starts with no columns; LoadColumns adds the four Nr/text pairs afterwards.
        Columns.Clear()

        AutoGenerateColumns = False
        ' In virtual mode the grid stores no values: OnCellValueNeeded reads them from Grid, and
        ' OnCellValuePushed takes the edits.
        VirtualMode = True

        ' Only a vertical scroll bar. The text columns use Fill mode and share the width, though
        ' the painting code still subtracts HorizontalScrollingOffset.
        ScrollBars = Windows.Forms.ScrollBars.Vertical

        DefaultCellStyle.Padding = New Padding(2)
        ' The grid adds no new-row placeholder, so RowCount can be set to Grid.Count.
        AllowUserToAddRows = False
        ColumnHeadersVisible = True
        RowHeadersVisible = False
        ' The grid never auto-sizes rows; SetRowHeight sets each height from the GridRow height
        ' values.
        AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        AllowUserToResizeColumns = True
        AllowUserToResizeRows = False

        'it irritates the user when tooltips hide the cell content.
        ShowCellToolTips = False
        ' Multi-cell selection feeds SelectionRectangle, DeleteCells and Drag, which all work on a
        ' block of rows and columns.
        MultiSelect = True

        With Me.DefaultCellStyle
            .Alignment = DataGridViewContentAlignment.TopLeft
            ' The font is rebuilt from the default-font setting in points, so the setting's size
            ' is kept whatever unit it was stored in.
            .Font = New Font(My.Settings.setDefaultFont.FontFamily, My.Settings.setDefaultFont.SizeInPoints, FontStyle.Regular, GraphicsUnit.Point)

        End With


        With Me.ColumnHeadersDefaultCellStyle
            .Alignment = DataGridViewContentAlignment.MiddleCenter
            ' Header text is bold at 10 points and wraps, so that long headers such as Means of
            ' Verification fit narrow columns.
            .Font = New Font(.Font.FontFamily, 10, FontStyle.Bold)
            .WrapMode = DataGridViewTriState.True

        End With

    End Sub

#End Region

#Region "Add / load / show grid"
    Public Sub LoadColumns()

        Grid.Datagridview = Me

        ' The pairs are added in a fixed order that other code relies on: 0 StructSort, 1
        ' StructRTF, 2 IndSort, 3 IndRTF, 4 VerSort, 5 VerRTF, 6 AsmSort, 7 AsmRTF. OnScroll
        ' resizes the even indexes as Nr columns, header painting closes a pair after each odd
        ' index, MoveCurrentCell wraps to index 7, and SelectionRectangle_modify steps by one to
        ' reach a pair's other column.
        Dim colRowNrStruct As New DataGridViewTextBoxColumn
        Dim colStruct As New RTFcolumnLogFrame
        Columns.Add(colRowNrStruct)
        Columns.Add(colStruct)

        With colRowNrStruct
            .Name = "StructSort"
            .HeaderText = "Nr"
            ' Nr columns fit the widest displayed value and are read-only; OnScroll re-runs the
            ' autosize as other rows come into view, and SectionTitles_Protect also marks their
            ' cells read-only.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            With .DefaultCellStyle
                .Alignment = DataGridViewContentAlignment.TopLeft
                .Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)

            End With

            .ReadOnly = True
        End With


        With colStruct
            .Name = "StructRTF"
            .Visible = True
            .HeaderText = "Goals"
            ' Text columns fill the width left after the Nr columns. The equal FillWeight of 1
            ' gives each visible text column the same share, so hiding a pair widens the others.
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .FillWeight = 1

        End With


        Dim colRowNrInd As New DataGridViewTextBoxColumn
        Dim colInd As New RTFcolumnLogFrame
        Columns.Add(colRowNrInd)
        Columns.Add(colInd)

        With colRowNrInd
            .Name = "IndSort"
            .HeaderText = "Nr"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            With .DefaultCellStyle
                .Alignment = DataGridViewContentAlignment.TopLeft
                .Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)

            End With

            .ReadOnly = True
        End With


        With colInd
            .Name = "IndRTF"
            .HeaderText = "Indicators"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .FillWeight = 1

        End With

        Dim colRowNrVer As New DataGridViewTextBoxColumn
        Dim colVer As New RTFcolumnLogFrame
        Columns.Add(colRowNrVer)
        Columns.Add(colVer)

        With colRowNrVer
            .Name = "VerSort"
            .HeaderText = "Nr"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            With .DefaultCellStyle
                .Alignment = DataGridViewContentAlignment.TopLeft
                .Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)

            End With

            .ReadOnly = True
        End With


        With colVer
            .Name = "VerRTF"
            .HeaderText = "Means of Verification"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .FillWeight = 1

        End With

        Dim colRowNrAsm As New DataGridViewTextBoxColumn
        Dim colAsm As New RTFcolumnLogFrame
        Columns.Add(colRowNrAsm)
        Columns.Add(colAsm)

        With colRowNrAsm
            .Name = "AsmSort"
            .HeaderText = "Nr"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells

            With .DefaultCellStyle
                .Alignment = DataGridViewContentAlignment.TopLeft
                .Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)

            End With

            .ReadOnly = True
        End With


        With colAsm
            .Name = "AsmRTF"
            .HeaderText = "Assumptions"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            .FillWeight = 1

        End With

        ' Rows are loaded and column visibility applied only once every named column exists.
        ShowColumns()
    End Sub


    Sub ShowColumns()
        ' An edit still open is ended first: its text is in the log frame already, and the rows
        ' are rebuilt from there.
        EndEdit()
        ' The working copy is dropped because Grid is rebuilt below, from the LogFrame that
        ' already holds the committed text.
        rowEditByUser = Nothing
        intRowEditFlag = -1
        ' Rebuilds Grid from the LogFrame and sizes the virtual grid to it; the grid then asks
        ' OnCellValueNeeded for every displayed value again.
        Grid.LoadSections()
        Me.RowCount = Grid.Count

        ' Each Nr/text pair follows one setting, so a pair is always shown or hidden together;
        ' RowPostPaint_PaintSections checks only the text column and still adds the Nr column's
        ' width.
        Columns("IndSort").Visible = My.Settings.setShowIndColumn
        Columns("IndRTF").Visible = My.Settings.setShowIndColumn

        Columns("VerSort").Visible = My.Settings.setShowVerColumn
        Columns("VerRTF").Visible = My.Settings.setShowVerColumn

        Columns("AsmSort").Visible = My.Settings.setShowAsmColumn
        Columns("AsmRTF").Visible = My.Settings.setShowAsmColumn

        ' The old images were rendered for the old layout; dropping them makes each cell render
        ' again at its current width.
        RedrawCellImages()

        ' Sets the read-only state of every cell and recomputes every row height.
        SectionTitles_Protect()

        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' The reload that follows a committed row: rows that the commit added above the current cell
    ''' move that cell down with them, so it stays on the row the user went to. Enter goes to the
    ''' row below the committed one, where the commit's new rows begin, so the cell stays there; on
    ''' the grid's last row, where Enter has no row to go to, it goes to the new last row.
    ''' </summary>
    Sub ReloadAfterCommit(ByVal intRowCommitted As Integer)
        ' The count and the current cell are taken before Reload, because Reload rebuilds Grid and
        ' can change both. Example: 10 rows, commit on row 3, current cell on row 6, which Enter
        ' did not reach; the reload yields 12 rows, so the cell moves to 6 + 12 - 10 = 8. If Enter
        ' had been pressed on row 9, the last of 10, the cell would go to the new last row, 11.
        Dim intCount As Integer = Grid.Count
        Dim intCol As Integer = CurrentCell.ColumnIndex, intRow As Integer = CurrentCell.RowIndex
        Reload()
        ' The cell that Enter reached stays in place unless Enter was pressed on the last row;
        ' cells on rows up to the committed one are not moved either.
        If intRow = intRowEnter Then
            If intRow = intCount - 1 Then CurrentCell = Me(intCol, Grid.Count - 1)
        ElseIf intRow > intRowCommitted Then
            CurrentCell = Me(intCol, intRow + Grid.Count - intCount)
        End If
        ' intRowEnter applies to one reload only.
        intRowEnter = -1
    End Sub

    'Checked: resets the grid to a default state
    Sub Reload()
        ' An edit still open belongs to the rows before the reload: it is dropped, not written
        ' into the reloaded rows.
        CancelEdit()
        ' Resets the edit state, rebuilds Grid and refreshes everything derived from it, as
        ' ShowColumns does but without touching column visibility. Deletes and drops end with this
        ' call.
        rowEditByUser = Nothing
        intRowEditFlag = -1
        Grid.LoadSections()
        Me.RowCount = Grid.Count
        RowModifyIndex = -1
        RedrawCellImages()
        SectionTitles_Protect()
        Me.Invalidate()
    End Sub
#End Region

#Region "Keys"
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Enter is handled here rather than by the grid's default, and the row that Enter reaches
        ' is remembered for ReloadAfterCommit.
        If keyData = Keys.Enter Then

            ' On the last row the current cell steps to the row above and back. The grid thus
            ' leaves the row and raises its row-leave and validation events, which a downward move
            ' from any other row would raise by itself.
            If CurrentRow.Index = RowCount - 1 Then

                Dim newRow As GridRow

                newRow = Grid(CurrentRow.Index)

                Dim intRow, intCol As Integer

                intRow = CurrentCell.RowIndex
                intCol = CurrentCell.ColumnIndex

                CurrentCell = Me(intCol, intRow - 1)
                CurrentCell = Me(intCol, intRow)

            End If

            'Send the Enter out with an empty keyval so it won't mess
            ProcessEnterKey(Keys.Enter)
            ' Recorded after ProcessEnterKey, so it holds the row Enter moved to;
            ' ReloadAfterCommit compares the current row with it.
            intRowEnter = CurrentCell.RowIndex

            ' True tells WinForms the key is handled, so the base class does not process Enter a
            ' second time.
            Return True
        Else
            Return MyBase.ProcessDialogKey(keyData)
        End If
    End Function
    Protected Overrides Function ProcessDataGridViewKey(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean

        If e.KeyCode = Keys.Enter Then
            ' Mono's grid keeps the focus while a cell is edited and takes Enter as an input key, so
            ' the Enter that .NET's editor hands to ProcessDialogKey arrives here; it goes there.
            If RunsOnMono AndAlso IsCurrentCellInEditMode Then Return ProcessDialogKey(Keys.Enter)
            'Send the Enter out with an empty keyval so it won't mess

            ProcessEnterKey(Keys.Enter)
            ' Outside an edit, Enter moves as ProcessEnterKey does; the reached cell is then
            ' selected and the outline area repainted.
            CurrentCell.Selected = True

            Me.Invalidate(rCurrentSel)
            Return True
        End If
        ' Mono's grid keeps the focus while a cell is edited and hands each key on to the editor
        ' itself; the keys that the editor claims (the caret's) then stay with the editor, as the
        ' .NET Framework's grid leaves them, instead of moving to another cell.
        If RunsOnMono AndAlso EditingControl IsNot Nothing Then
            If CType(EditingControl, IDataGridViewEditingControl).EditingControlWantsInputKey(e.KeyData, False) Then Return True
        End If
        Return MyBase.ProcessDataGridViewKey(e)
    End Function

#End Region

#Region "Cell events: populate, push"
    Protected Overloads Overrides Sub OnCellValueNeeded(ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)
        Dim r As New GridRow
        Dim cName As String

        cName = Columns(e.ColumnIndex).Name

        ' Rows beyond Grid get no value, and for them the base event is not raised either.
        If e.RowIndex > Grid.Count - 1 Then
            Exit Sub
        End If

        ' While a row is edited its values come from the working copy, so text pushed but not yet
        ' validated shows in every cell of that row.
        If e.RowIndex = intRowEditFlag Then
            r = rowEditByUser
        Else
            r = Grid(e.RowIndex)
        End If

        ' A row whose GridRow is Nothing leaves e.Value unset, and the grid shows an empty cell.
        If Not r Is Nothing Then

            Select Case cName

                Case "StructSort"
                    e.Value = r.StructSort
                Case "StructRTF"
                    e.Value = r.StructRTF
                Case "IndSort"
                    ' MeansBudget rows reuse the indicator and verification pairs: the Ind pair
                    ' shows the resource and its Nr, the Ver text column shows the budget, and
                    ' VerSort stays empty for them.
                    If Not r.MeansBudget Then
                        e.Value = r.IndSort
                    Else
                        e.Value = r.RscSort
                    End If
                Case "IndRTF"
                    If Not r.MeansBudget Then
                        e.Value = r.IndRTF
                    Else
                        e.Value = r.RscRTF
                    End If
                Case "VerSort"
                    If Not r.MeansBudget Then
                        e.Value = r.VerSort
                    End If

                Case "VerRTF"
                    If Not r.MeansBudget Then
                        e.Value = r.VerRTF
                    Else
                        e.Value = r.RscBudget
                    End If

                Case "AsmSort"
                    e.Value = r.AsmSort
                Case "AsmRTF"
                    e.Value = r.AsmRTF
                ' Lookups for columns named TypeRow, Section, the index names and the height
                ' names; the eight columns that LoadColumns makes use none of these names.
                Case "TypeRow"
                    e.Value = r.RowType
                Case "Section"
                    e.Value = r.Section
                Case "IndIndex"
                    e.Value = r.IndicatorIndex
                Case "VerIndex"
                    e.Value = r.VerificationSourceIndex
                Case "RscIndex"
                    e.Value = r.ResourceIndex
                Case "AsmIndex"
                    e.Value = r.AssumptionIndex
                Case "StructHeight"
                    e.Value = r.StructHeight
                Case "IndHeight"
                    e.Value = r.IndHeight
                Case "VerHeight"
                    e.Value = r.VerHeight
                Case "RscHeight"
                    e.Value = r.RscHeight
                Case "BudHeight"
                    e.Value = r.RscBudgetHeight
                Case "AsmHeight"
                    e.Value = r.AsmHeight
            End Select

        End If

        MyBase.OnCellValueNeeded(e)

    End Sub

    Protected Overrides Sub OnCellValuePushed(ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)

        Dim strRTF As String = ""
        Dim strText As String = ""
        Dim boolRsc As Boolean

        Dim rtfCell As RTFeditingControlLogFrame
        ' The editing control is taken as the RTF editor; its Rtf, not e.Value, is the value that
        ' gets stored.
        rtfCell = Me.EditingControl
        ' Mono's grid pushes the editor's value whenever an edit ends; the .NET Framework's grid
        ' only when the cell was changed.
        If RunsOnMono AndAlso rtfCell IsNot Nothing AndAlso Not rtfCell.EditingControlValueChanged Then Exit Sub

        Dim intCol, intRow, intSect, intHeight As Integer
        intCol = e.ColumnIndex
        intRow = e.RowIndex

        ' The section of a new working copy is read from the row above the edited one; the indexes
        ' and the Struct come from the edited row itself.
        intSect = Grid(intRow - 1).Section

        Dim rowCurrent As GridRow

        ' For a row inside Grid, the first push copies that row into rowEditByUser and later
        ' pushes reuse the copy, so several edited cells of one row collect in a single copy until
        ' OnRowValidated stores it.
        If intRow < Grid.Count Then
            ' The copy takes the current row's indexes and Struct. In section 4, with
            ' setShowMeansBudget on, the row is a resource row, for its first edit and its later ones.
            Dim r As GridRow = Grid(intRow)
            If r.Section = 4 And My.Settings.setShowMeansBudget Then boolRsc = True
            If rowEditByUser Is Nothing Then
                If Not boolRsc Then
                    rowEditByUser = New GridRow(intSect, r.IndicatorIndex, r.VerificationSourceIndex, r.AssumptionIndex, r.Struct)
                Else
                    rowEditByUser = New GridRow(intSect, r.ResourceIndex, r.AssumptionIndex, r.Struct)
                End If
            End If
            rowCurrent = rowEditByUser

            ' Marks the row, so that OnCellValueNeeded and OnRowValidated use the working copy.
            intRowEditFlag = e.RowIndex
        Else
            ' A row past Grid has no GridRow to copy from; the existing working copy is used.
            rowCurrent = rowEditByUser
            If rowCurrent.Section = 4 And My.Settings.setShowMeansBudget Then boolRsc = True
        End If

        Dim cName As String

        cName = Columns(e.ColumnIndex).Name

        Select Case cName
            Case "StructRTF", "IndRTF", "VerRTF", "AsmRTF"
                ' Budget cells hold numbers. The text is parsed as a Single in the current culture
                ' and written back with two decimals before the Rtf is read. Example: under en-US,
                ' 1234.5 becomes 1,234.50, and text that does not parse becomes 0.00.
                If cName = "VerRTF" And rowCurrent.MeansBudget Then
                    Dim strRsc As String = rtfCell.Text
                    Dim intRsc As Single
                    Single.TryParse(strRsc, intRsc)
                    rtfCell.Text = intRsc.ToString("N2")
                End If
                strRTF = rtfCell.Rtf


            Case "StructMerge", "IndMerge", "StructHeight", "IndHeight", "VerHeight", "AsmHeight"
                intHeight = e.Value
        End Select

        ' Each stored text clears the cached image of its object, so the next paint renders the
        ' new text instead of the old bitmap.
        Select Case cName
            Case "StructRTF"
                rowCurrent.StructRTF = strRTF
                rowCurrent.Struct.CellImage = Nothing
            Case "IndRTF"
                If Not boolRsc Then
                    rowCurrent.IndRTF = strRTF
                    rowCurrent.Indicator.CellImage = Nothing
                Else
                    rowCurrent.RscRTF = strRTF
                    rowCurrent.Resource.CellImage = Nothing
                End If


            Case "VerRTF"
                If Not boolRsc Then
                    rowCurrent.VerRTF = strRTF
                    rowCurrent.VerificationSource.CellImage = Nothing
                Else
                    ' On budget rows the Ver column's text goes into RscBudget and clears the
                    ' separate budget image.
                    rowCurrent.RscBudget = strRTF
                    rowCurrent.Resource.CellImageBudget = Nothing
                End If

            Case "AsmRTF"
                rowCurrent.AsmRTF = strRTF
                rowCurrent.Assumption.CellImage = Nothing

        End Select

        ' Every pushed value is added to the undo list with what UndoBuffer holds; SetUndoBuffer
        ' fills the buffer with the object under the cell when the cell is clicked.
        frmLogFrame.AddToUndoList()

    End Sub
#End Region

#Region "Editing"
    Protected Overrides Sub OnCancelRowEdit(ByVal e As System.Windows.Forms.QuestionEventArgs)

        ' The working copy survives a cancel only when the edited row is the grid's second-to-last
        ' row and lies just past Grid. It is then replaced by an empty section 4 row holding a new
        ' Activity; any other cancel drops the working copy and its flag.
        If intRowEditFlag = Rows.Count - 2 AndAlso intRowEditFlag = Grid.Count Then
            rowEditByUser = New GridRow(4, New Activity)
        Else
            rowEditByUser = Nothing
            intRowEditFlag = -1
        End If
        MyBase.OnCancelRowEdit(e)

    End Sub
    Protected Overrides Sub OnRowDirtyStateNeeded(ByVal e As System.Windows.Forms.QuestionEventArgs)
        ' The base class's answer is taken first and is overridden only when row-scope commit is
        ' off.
        MyBase.OnRowDirtyStateNeeded(e)
        If rowScopeCommit = False Then
            e.Response = IsCurrentCellDirty
        End If
    End Sub
    Protected Overrides Sub OnRowValidated(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Three outcomes. A row past Grid, other than the grid's last row, is appended from the
        ' working copy; a row inside Grid is replaced by the working copy when one exists;
        ' otherwise, while the grid has focus, the stale edit state is cleared. When focus is
        ' elsewhere and there is no copy to store, the state is left as it is.
        If e.RowIndex >= Grid.Count AndAlso e.RowIndex <> Rows.Count - 1 Then
            Grid.Add(rowEditByUser)
            rowEditByUser = Nothing
            intRowEditFlag = -1
        ElseIf Not rowEditByUser Is Nothing AndAlso e.RowIndex < Grid.Count Then
            Grid(e.RowIndex) = rowEditByUser
            rowEditByUser = Nothing
            intRowEditFlag = -1
        ElseIf Me.ContainsFocus Then
            rowEditByUser = Nothing
            intRowEditFlag = -1
        End If

        ' The base event is raised only after Grid holds the row, so its handlers see the
        ' committed data.
        MyBase.OnRowValidated(e)
    End Sub
#End Region

#Region "Painting"
    Protected Overrides Sub OnCellPainting(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)

        Dim noPaint As Boolean

        ' Header cells are painted by OnCellPainting_Headers, and Handled stops the grid's own
        ' header painting.
        If e.RowIndex = -1 Then
            OnCellPainting_Headers(e.Graphics, e.CellBounds, e.ColumnIndex)
            e.Handled = True

        ElseIf e.RowIndex >= 0 And e.ColumnIndex >= 0 Then

            Dim colName As String

            Dim strValue As String
            Dim selGridRow As GridRow

            Dim rCell As Rectangle
            Dim CellGraphics As Graphics

            colName = Columns(e.ColumnIndex).Name

            selGridRow = Grid(e.RowIndex)
            strValue = e.Value
            rCell = e.CellBounds
            CellGraphics = e.Graphics

            If Not selGridRow Is Nothing Then
                ' Section title and repeat rows (RowType 1, 2 and 3) get no per-cell painting;
                ' OnRowPostPaint paints them across the whole row afterwards.
                If selGridRow.RowType = 1 Or selGridRow.RowType = 2 Or selGridRow.RowType = 3 Then noPaint = True

                If Not noPaint And Not selGridRow Is Nothing Then
                    ' The order matters: the background first, then the text on it, then the grid
                    ' lines on top of both.
                    OnCellPainting_Background(strValue, selGridRow, colName, rCell, CellGraphics)
                    OnCellPainting_Text(strValue, selGridRow, colName, rCell, CellGraphics)
                    OnCellPainting_Lines(strValue, selGridRow, colName, rCell, CellGraphics)
                End If
            End If

            ' Handled is set for every data cell, painted or not, so the grid never draws its own
            ' cell content or borders.
            e.Handled = True

        End If
    End Sub

    Private Sub OnCellPainting_Headers(ByVal graphics As Graphics, ByVal rCell As Rectangle, ByVal intColumnIndex As Integer)
        Dim penLine As Pen
        penLine = New Pen(SystemBrushes.ControlDark, 1)

        Dim gridLinePen As Pen = New Pen(GridColor, 1)

        ' Each header gets a flat fill and a bottom line. The vertical line follows only odd
        ' column indexes, that is after each text column, so a Nr/text pair reads as one header.
        graphics.FillRectangle(SystemBrushes.ControlLight, rCell)
        graphics.DrawLine(gridLinePen, rCell.Left, rCell.Bottom - 1, rCell.Right, rCell.Bottom - 1)

        If intColumnIndex Mod 2 <> 0 Then
            graphics.DrawLine(gridLinePen, rCell.Right - 1, rCell.Top, rCell.Right - 1, rCell.Bottom)
        End If

    End Sub

#Region "Painting: Background colors"

    Private Sub OnCellPainting_Background(ByVal strValue As String, ByVal selGridRow As GridRow, ByVal strColumnName As String, ByVal rCell As Rectangle, ByVal graphics As Graphics)
        Dim colorBackground As Color
        Dim backBrush As SolidBrush
        Dim colorGray As Color

        Dim boolIsStruct As Boolean
        Dim boolIsInd As Boolean
        Dim boolIsVer As Boolean
        Dim boolIsAsm As Boolean
        Dim boolIsSelected As Boolean

        colorBackground = Color.White
        colorGray = Color.FromArgb(230, 230, 230)

        ' The column kind is found by substring: StructSort and StructRTF both contain Struct, and
        ' likewise for Ind, Ver and Asm.
        If strColumnName.Contains("Struct") Then boolIsStruct = True
        If strColumnName.Contains("Ind") Then boolIsInd = True
        If strColumnName.Contains("Ver") Then boolIsVer = True
        If strColumnName.Contains("Asm") Then boolIsAsm = True

        ' Empty cells turn gray where the row has no parent object to hold text: an Ind or Asm
        ' cell with no Struct, or a Ver cell with no Indicator (on budget rows, no Resource).
        If strValue = "" Then
            If boolIsInd Then
                If selGridRow.Struct Is Nothing Then
                    colorBackground = colorGray
                End If
            End If
            If boolIsVer Then
                ' In VB, And binds tighter than Or, so this reads (not budget and no indicator) or
                ' (budget and no resource).
                If Not selGridRow.MeansBudget And selGridRow.Indicator Is Nothing _
                    Or _
                   selGridRow.MeansBudget And selGridRow.Resource Is Nothing Then
                    colorBackground = colorGray
                End If
            End If

            If boolIsAsm Then
                If selGridRow.Struct Is Nothing Then
                    colorBackground = colorGray
                End If
            End If
        End If

        backBrush = New SolidBrush(colorBackground)

        ' The select-all state comes from frmLogFrame: all text, or all items of this column's
        ' kind. Budget rows check the resource flags in the Ind and Ver columns.
        If TextSelected Then
            If frmLogFrame.SelectedAllText Then
                boolIsSelected = True
            Else

                If boolIsStruct And frmLogFrame.SelectedAllStructs Then
                    boolIsSelected = True
                End If

                If boolIsInd Then
                    If Not selGridRow.MeansBudget And frmLogFrame.SelectedAllIndicators _
                        Or _
                       selGridRow.MeansBudget And frmLogFrame.SelectedAllResources Then
                        boolIsSelected = True
                    End If
                End If

                If boolIsVer Then
                    If Not selGridRow.MeansBudget And frmLogFrame.SelectedAllVerificationSources _
                        Or _
                       selGridRow.MeansBudget And frmLogFrame.SelectedAllResourceBudgets Then
                        boolIsSelected = True
                    End If
                End If

                If boolIsAsm And frmLogFrame.SelectedAllAssumptions Then
                    boolIsSelected = True
                End If

            End If
        End If

        ' A selected cell gets the system highlight instead of its white or gray background.
        If boolIsSelected Then
            graphics.FillRectangle(SystemBrushes.Highlight, rCell)
        Else
            graphics.FillRectangle(backBrush, rCell)
        End If

    End Sub
#End Region

#Region "Painting: Text"

    'This procedure draws the text. The OnCellPainting_Background sub paints the background color.
    Private Sub OnCellPainting_Text(ByVal strValue As String, ByVal selGridRow As GridRow, ByVal strColumnName As String, ByVal rCell As Rectangle, ByVal CellGraphics As Graphics)

        Dim boolIsStruct As Boolean
        Dim boolIsInd As Boolean
        Dim boolIsVer As Boolean
        Dim boolIsAsm As Boolean
        Dim boolIsSelected As Boolean

        If strColumnName.Contains("Struct") Then boolIsStruct = True
        If strColumnName.Contains("Ind") Then boolIsInd = True
        If strColumnName.Contains("Ver") Then boolIsVer = True
        If strColumnName.Contains("Asm") Then boolIsAsm = True

        ' RTF columns draw the cached image of their object; Nr columns draw plain text.
        If strColumnName.Contains("RTF") Then
            Select Case strColumnName
                Case "StructRTF"
                    OnCellPainting_Text_Struct(selGridRow, rCell, CellGraphics)
                Case "IndRTF"
                    If Not selGridRow.MeansBudget Then
                        OnCellPainting_Text_Indicator(selGridRow, rCell, CellGraphics)
                    Else
                        OnCellPainting_Text_Resource(selGridRow, rCell, CellGraphics)
                    End If
                Case "VerRTF"
                    If Not selGridRow.MeansBudget Then
                        OnCellPainting_Text_VerificationSource(selGridRow, rCell, CellGraphics)
                    Else
                        OnCellPainting_Text_ResourceBudget(selGridRow, rCell, CellGraphics)
                    End If
                Case "AsmRTF"
                    OnCellPainting_Text_Assumption(selGridRow, rCell, CellGraphics)

                ' RTF-named columns other than the four known ones are drawn straight from their
                ' value by the shared painter, on a Graphics made from the control rather than the
                ' cell's Graphics.
                Case Else

                    If Not strValue = "" Then
                        With RichTextPainter
                            .Rtf = strValue
                            .RtfDraw(rCell, Me.CreateGraphics, False, False, False, False)

                        End With
                    End If
            End Select
        Else
            If Not strValue = "" Then

                Dim Style As DataGridViewCellStyle = New DataGridViewCellStyle()
                Dim stringFormat As New StringFormat()

                Dim brush As SolidBrush

                ' The same select-all test as in OnCellPainting_Background, so Nr text switches to
                ' the highlight text colour on the highlighted background.
                If TextSelected Then
                    If frmLogFrame.SelectedAllText Then
                        boolIsSelected = True
                    Else

                        If boolIsStruct And frmLogFrame.SelectedAllStructs Then
                            boolIsSelected = True
                        End If

                        If boolIsInd Then
                            If Not selGridRow.MeansBudget And frmLogFrame.SelectedAllIndicators _
                        Or _
                           selGridRow.MeansBudget And frmLogFrame.SelectedAllResources Then
                                boolIsSelected = True
                            End If
                        End If
                        If boolIsVer Then
                            If Not selGridRow.MeansBudget And frmLogFrame.SelectedAllVerificationSources _
                                Or _
                               selGridRow.MeansBudget And frmLogFrame.SelectedAllResourceBudgets Then
                                boolIsSelected = True
                            End If

                        End If
                        If boolIsAsm And frmLogFrame.SelectedAllAssumptions Then
                            boolIsSelected = True
                        End If
                    End If
                End If

                If Not boolIsSelected Then
                    brush = New SolidBrush(Color.Black)
                Else
                    brush = New SolidBrush(SystemColors.HighlightText)
                End If

                ' Text starts 2 pixels in from the cell's top-left corner, the same as the 2-pixel
                ' default padding set in the constructor.
                rCell.X += 2
                rCell.Y += 2

                stringFormat.Alignment = StringAlignment.Near
                stringFormat.LineAlignment = StringAlignment.Near
                ' Nr text uses the UI font setting, as the Nr columns' default style does.
                Style.Font = New Font(My.Settings.setDefaultFontUI, FontStyle.Regular)


                CellGraphics.DrawString(strValue, Style.Font, brush, rCell, stringFormat)

            End If
        End If
    End Sub
#Region "Paint Struct"
    ''' <summary>
    ''' Draws this row's slice of the struct's cached image. A struct spans several rows, and each
    ''' row paints the part of the image below what the rows above it already showed, so together
    ''' they read as one merged cell.
    ''' </summary>
    Private Sub OnCellPainting_Text_Struct(ByVal selGridRow As GridRow, ByVal rCell As Rectangle, ByVal CellGraphics As Graphics)

        Dim intOffset As Integer
        Dim intRowIndexStart As Integer

        'The displayRectangle shows only the visible portion, which gets smaller when scrolling.

        Dim intCurrentRow As Integer = Grid.IndexOf(selGridRow)

        If Not selGridRow.Struct Is Nothing Then
            Dim selStruct As Struct
            selStruct = selGridRow.Struct

            ' The image is made once per struct and reused by every row of the merge until
            ' something clears it. An empty struct first gets a section placeholder: section 3,
            ' for example, gets {output}.
            If selStruct.CellImage Is Nothing Then

                If selStruct.Text = "" Then
                    Select Case selStruct.Section
                        Case 1
                            selStruct.SetText("{goal}")
                        Case 2
                            selStruct.SetText("{purpose}")
                        Case 3
                            selStruct.SetText("{output}")
                        Case 4
                            selStruct.SetText("{activity}")
                    End Select
                End If
                StructImage(rCell, selStruct, CellGraphics)
            End If

            ' A row with an empty StructSort continues a struct that starts higher up; in VB, =
            ' Nothing is also true for an empty string. Walking up while the rows hold the same
            ' Struct sums their heights into intOffset. Example: rows 10, 11 and 12 share a struct
            ' and have heights 20, 30 and 25. Painting row 12 adds 30 and 20 and stops at row 9,
            ' so the slice starts 50 pixels down and intRowIndexStart is 10.
            If selGridRow.StructSort = Nothing Then
                'This code must be placed before the scrolling down conditions, otherwise it won't calculate properly
                Dim intSectionIndex As Integer
                intSectionIndex = intCurrentRow
                Dim h As Integer
                h = intSectionIndex

                Do
                    h -= 1
                    If Not Grid(h).Struct Is selStruct Or Grid(h).Struct Is Nothing Then Exit Do
                    intOffset += Rows(h).Height
                Loop

                intRowIndexStart = h + 1

                If CurrentCell.IsInEditMode Then
                    'Parts of merged cell got smeared out. Don't repaint these
                    If CurrentCell.RowIndex = intRowIndexStart Then Exit Sub
                End If

            End If

            Dim intPaintHeight As Integer
            ' The source rectangle starts at intOffset and runs to the bottom of the image;
            ' DrawImage places it at the cell's top-left corner.
            intPaintHeight = selStruct.CellImage.Height - intOffset

            Dim r As New Rectangle(0, intOffset, rCell.Width, intPaintHeight)

            ' When all structs are selected the highlight is laid under the image, which was
            ' itself rendered in the selected state.
            If frmLogFrame.SelectedAllStructs Then CellGraphics.FillRectangle(SystemBrushes.Highlight, rCell)

            CellGraphics.DrawImage(selStruct.CellImage, rCell.X, rCell.Y, r, GraphicsUnit.Pixel)

        End If
    End Sub

    ''' <summary>
    ''' Renders the RTF into a bitmap sized from the cell rectangle and stores it on the struct; an
    ''' empty RTF leaves CellImage as Nothing. The painter is disposed after each image.
    ''' </summary>
    Private Sub StructImage(ByVal rCell As Rectangle, ByVal selStruct As Struct, ByVal CellGraphics As Graphics)
        Using cellPainter As New RichTextPainter

            If Not selStruct.RTF = "" Then
                With cellPainter
                    .Rtf = selStruct.RTF
                    .IsSelected = frmLogFrame.SelectedAllStructs
                    selStruct.CellImage = .RtfImage(rCell, CellGraphics)

                End With
            End If
        End Using

    End Sub
#End Region

#Region "Paint indicator"
    ''' <summary>
    ''' Works like the struct slice, but the offset comes from the row's VerificationSourceIndex: an
    ''' indicator spans one row per verification source, and the row with index k sits below k rows
    ''' of the same indicator. Example: index 2 adds the heights of the two rows above, so the slice
    ''' starts that far into the image.
    ''' </summary>
    Private Sub OnCellPainting_Text_Indicator(ByVal selGridRow As GridRow, ByVal rCell As Rectangle, ByVal CellGraphics As Graphics)
        Dim intOffset As Integer

        If Not selGridRow.Indicator Is Nothing Then
            Dim selInd As Indicator
            selInd = selGridRow.Indicator

            If selInd.CellImage Is Nothing Then

                If selInd.Text = "" Then
                    selInd.SetText("{indicator}")
                End If
                IndicatorImage(rCell, selInd, CellGraphics)
            End If

            If selGridRow.VerificationSourceIndex > 0 Then

                Dim intCurrentRow As Integer
                intCurrentRow = Grid.IndexOf(selGridRow)

                For i As Integer = 1 To selGridRow.VerificationSourceIndex
                    intOffset += Me.Rows(intCurrentRow - i).Height
                Next

            End If

            ' The draw is skipped when no image could be made.
            If Not selInd.CellImage Is Nothing Then

                Dim intPaintHeight As Integer
                intPaintHeight = selInd.CellImage.Height - intOffset

                Dim r As New Rectangle(0, intOffset, rCell.Width, intPaintHeight)

                If frmLogFrame.SelectedAllIndicators Then CellGraphics.FillRectangle(SystemBrushes.Highlight, rCell)

                CellGraphics.DrawImage(selInd.CellImage, rCell.X, rCell.Y, r, GraphicsUnit.Pixel)

            End If
        End If
    End Sub
    Private Sub IndicatorImage(ByVal rCell As Rectangle, ByVal selInd As Indicator, ByVal CellGraphics As Graphics)
        Using cellPainter As New RichTextPainter

            If Not selInd.RTF = "" Then
                With cellPainter
                    .Rtf = selInd.RTF
                    .IsSelected = frmLogFrame.SelectedAllIndicators
                    selInd.CellImage = .RtfImage(rCell, CellGraphics)

                End With
            End If
        End Using

    End Sub
#End Region

#Region "Paint resource"
    ''' <summary>
    ''' A resource fills a single row, so its image is drawn from the top with no offset; an empty
    ''' resource gets the {resource} placeholder first.
    ''' </summary>
    Private Sub OnCellPainting_Text_Resource(ByVal selGridRow As GridRow, ByVal rCell As Rectangle, ByVal CellGraphics As Graphics)

        If Not selGridRow.Resource Is Nothing Then
            Dim selRsc As Resource
            selRsc = selGridRow.Resource

            If selRsc.CellImage Is Nothing Then

                If selRsc.Text = "" Then
                    selRsc.SetText("{resource}")
                End If
                ResourceImage(rCell, selRsc, CellGraphics)
            End If


            If Not selRsc.CellImage Is Nothing Then

                Dim intPaintHeight As Integer
                intPaintHeight = selRsc.CellImage.Height

                Dim r As New Rectangle(0, 0, rCell.Width, intPaintHeight)


                If frmLogFrame.SelectedAllResources Then CellGraphics.FillRectangle(SystemBrushes.Highlight, rCell)

                CellGraphics.DrawImage(selRsc.CellImage, rCell.X, rCell.Y, r, GraphicsUnit.Pixel)

            End If
        End If
    End Sub
    Private Sub ResourceImage(ByVal rCell As Rectangle, ByVal selRsc As Resource, ByVal CellGraphics As Graphics)
        Using cellPainter As New RichTextPainter

            If Not selRsc.RTF = "" Then
                With cellPainter
                    .Rtf = selRsc.RTF
                    .IsSelected = frmLogFrame.SelectedAllResources
                    selRsc.CellImage = .RtfImage(rCell, CellGraphics)

                End With
            End If
        End Using

    End Sub
#End Region

#Region "Paint verification"
    ''' <summary>
    ''' Verification sources also fill one row each and are drawn from the top of their image; no
    ''' placeholder text is set for them.
    ''' </summary>
    Private Sub OnCellPainting_Text_VerificationSource(ByVal selGridRow As GridRow, ByVal rCell As Rectangle, ByVal CellGraphics As Graphics)
        If Not selGridRow.VerificationSource Is Nothing Then
            Dim intPaintHeight As Integer
            Dim selVer As VerificationSource

            selVer = selGridRow.VerificationSource
            If selVer.CellImage Is Nothing Then
                VerificationSourceImage(rCell, selVer, CellGraphics)
            End If

            intPaintHeight = selVer.CellImage.Height

            Dim r As New Rectangle(0, 0, rCell.Width, intPaintHeight)

            If frmLogFrame.SelectedAllVerificationSources Then CellGraphics.FillRectangle(SystemBrushes.Highlight, rCell)
            CellGraphics.DrawImage(selVer.CellImage, rCell.X, rCell.Y, r, GraphicsUnit.Pixel)

        End If
    End Sub

    Private Sub VerificationSourceImage(ByVal rCell As Rectangle, ByVal selVer As VerificationSource, ByVal CellGraphics As Graphics)
        Using cellPainter As New RichTextPainter

            If Not selVer.RTF = "" Then
                With cellPainter
                    .Rtf = selVer.RTF
                    .IsSelected = frmLogFrame.SelectedAllVerificationSources
                    selVer.CellImage = .RtfImage(rCell, CellGraphics)

                End With
            End If
        End Using
    End Sub

#End Region

#Region "Paint budget"
    ''' <summary>
    ''' The budget image is drawn from its top; when none could be made, only the highlight is
    ''' painted, if the budget is selected.
    ''' </summary>
    Private Sub OnCellPainting_Text_ResourceBudget(ByVal selGridRow As GridRow, ByVal rCell As Rectangle, ByVal CellGraphics As Graphics)
        If Not selGridRow.Resource Is Nothing Then
            Dim intPaintHeight As Integer
            Dim selRsc As Resource

            selRsc = selGridRow.Resource
            If selRsc.CellImageBudget Is Nothing Then
                ResourceBudgetImage(rCell, selRsc, CellGraphics)
            End If

            If Not selRsc.CellImageBudget Is Nothing Then intPaintHeight = selRsc.CellImageBudget.Height
            Dim r As New Rectangle(0, 0, rCell.Width, intPaintHeight)

            If frmLogFrame.SelectedAllResourceBudgets Then CellGraphics.FillRectangle(SystemBrushes.Highlight, rCell)

            If Not selRsc.CellImageBudget Is Nothing Then _
            CellGraphics.DrawImage(selRsc.CellImageBudget, rCell.X, rCell.Y, r, GraphicsUnit.Pixel)

        End If
    End Sub

    ''' <summary>
    ''' The budget's RTF is loaded, a space and the currency setting are appended to the painter's
    ''' text, and the paragraph is right-aligned before rendering. Only the painter's copy changes;
    ''' selRsc.Budget is not written.
    ''' </summary>
    Private Sub ResourceBudgetImage(ByVal rCell As Rectangle, ByVal selRsc As Resource, ByVal CellGraphics As Graphics)
        Using cellPainter As New RichTextPainter

            If Not selRsc.Budget = "" Then

                With cellPainter
                    .Rtf = selRsc.Budget
                    .Text &= " " & My.Settings.setDefaultCurrency
                    .SelectionAlignment = HorizontalAlignment.Right
                    .IsSelected = frmLogFrame.SelectedAllResourceBudgets
                    selRsc.CellImageBudget = .RtfImage(rCell, CellGraphics)

                End With
            End If
        End Using
    End Sub
#End Region

#Region "Paint assumption"
    ''' <summary>
    ''' Assumptions are drawn from the top of their image, one row each, like verification sources.
    ''' </summary>
    Private Sub OnCellPainting_Text_Assumption(ByVal selGridRow As GridRow, ByVal rCell As Rectangle, ByVal CellGraphics As Graphics)
        If Not selGridRow.Assumption Is Nothing Then
            Dim intPaintHeight As Integer
            Dim selAsm As Assumption

            selAsm = selGridRow.Assumption
            If selAsm.CellImage Is Nothing Then
                AssumptionImage(rCell, selAsm, CellGraphics)
            End If

            intPaintHeight = selAsm.CellImage.Height
            Dim r As New Rectangle(0, 0, rCell.Width, intPaintHeight)

            If frmLogFrame.SelectedAllAssumptions Then CellGraphics.FillRectangle(SystemBrushes.Highlight, rCell)
            CellGraphics.DrawImage(selAsm.CellImage, rCell.X, rCell.Y, r, GraphicsUnit.Pixel)

        End If
    End Sub

    Private Sub AssumptionImage(ByVal rCell As Rectangle, ByVal selAsm As Assumption, ByVal CellGraphics As Graphics)
        Using cellPainter As New RichTextPainter

            If Not selAsm.RTF = "" Then
                With cellPainter
                    .Rtf = selAsm.RTF
                    .IsSelected = frmLogFrame.SelectedAllAssumptions
                    selAsm.CellImage = .RtfImage(rCell, CellGraphics)

                End With
            End If
        End Using

    End Sub
#End Region

#End Region

#Region "Painting: lines"

    ' <summary>
    ' This procedure draws lines
    ' </summary>

#Region "Cell technical stuff"
    ''' <summary>
    ''' Grid lines are drawn by hand, because the grid's own cell painting is suppressed: a left
    ''' border before StructSort, a 2-pixel line at the right of every text column, and a top line
    ''' wherever a new item starts in this column.
    ''' </summary>
    Private Sub OnCellPainting_Lines(ByVal strValue As String, ByVal selGridRow As GridRow, ByVal strColumnName As String, ByVal rCell As Rectangle, ByVal graphics As Graphics)

        Dim boolDrawLine As Boolean

        Dim x1, y1, x2, y2 As Integer

        Dim penCell As Pen
        Dim penRowEnd As Pen

        x1 = rCell.Left
        y1 = rCell.Top
        x2 = rCell.Right
        y2 = rCell.Bottom

        penCell = New Pen(Color.Black, 1)
        penRowEnd = New Pen(Color.Black, 2)

        Dim boolMergeBudget As Boolean
        Dim boolMerge As Boolean
        Dim intOffset As Integer

        boolMergeBudget = selGridRow.MeansBudget
        boolMerge = My.Settings.setHideEmptyCells

        If My.Settings.setHideEmptyCells Then intOffset = 1

        If strColumnName = "StructSort" Then
            'Draw a line before the first column to show the start of a new row
            graphics.DrawLine(penCell, x1, y1, x1, y2)

        End If

        ' The 2-pixel line is drawn one pixel inside the right edge, so it stays within this
        ' cell's bounds.
        If strColumnName.Contains("RTF") Then
            'Draw a line at the right side of the text column
            graphics.DrawLine(penRowEnd, x2 - 1, y1, x2 - 1, y2)

        End If

        ' The column kind picks the top-line rule; the Nr and the text column of a pair use the
        ' same rule, so their lines meet.
        If strColumnName.Contains("Struct") Then
            boolDrawLine = DrawLineAboveStruct(selGridRow)
        ElseIf strColumnName.Contains("Ind") Then
            boolDrawLine = DrawLineAboveIndicator(selGridRow)
        ElseIf strColumnName.Contains("Ver") Then
            boolDrawLine = DrawLineAboveVerificationSource(selGridRow)
        ElseIf strColumnName.Contains("Asm") Then
            boolDrawLine = DrawLineAboveAssumption(selGridRow)
        End If

        If boolDrawLine Then
            graphics.DrawLine(penCell, x1, y1, x2, y1)
        End If

    End Sub

    ''' <summary>
    ''' A row that carries struct text starts a struct and gets a top line. Otherwise a line is
    ''' drawn only when empty cells are shown and the row has no struct; rows that hold a Struct but
    ''' carry no text get none, which leaves the merged cell open.
    ''' </summary>
    Private Function DrawLineAboveStruct(ByVal selGridRow As GridRow) As Boolean

        Dim boolHide As Boolean = My.Settings.setHideEmptyCells

        If Not selGridRow.StructRTF Is Nothing Then
            DrawLineAboveStruct = True
        ElseIf Not boolHide Then
            If selGridRow.Struct Is Nothing Then
                DrawLineAboveStruct = True
            End If
        End If

    End Function

    ''' <summary>
    ''' A line is drawn where the struct or the indicator (the resource on budget rows) starts. With
    ''' empty cells shown, a row with no struct also gets one, and so does the row whose index
    ''' equals the item count, the empty slot below the last item. Example: in a struct with 2
    ''' indicators that slot is the row with IndicatorIndex 2.
    ''' </summary>
    Private Function DrawLineAboveIndicator(ByVal selGridRow As GridRow) As Boolean

        Dim boolHide As Boolean = My.Settings.setHideEmptyCells

        If Not selGridRow.MeansBudget Then
            If Not selGridRow.StructRTF Is Nothing Or Not selGridRow.IndRTF Is Nothing Then
                DrawLineAboveIndicator = True

            ElseIf Not boolHide Then
                If selGridRow.Struct Is Nothing Then
                    DrawLineAboveIndicator = True

                ElseIf selGridRow.IndicatorIndex = selGridRow.Struct.Indicators.Count Then
                    DrawLineAboveIndicator = True

                End If
            End If
        Else
            If Not selGridRow.StructRTF Is Nothing Or Not selGridRow.RscRTF Is Nothing Then
                DrawLineAboveIndicator = True

            ElseIf Not boolHide Then
                If selGridRow.Struct Is Nothing Then
                    DrawLineAboveIndicator = True

                ElseIf selGridRow.ResourceIndex = selGridRow.Struct.Resources.Count Then
                    DrawLineAboveIndicator = True

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' A struct, indicator or verification source starting on the row starts a line. With empty
    ''' cells shown, rows with no struct or no indicator get one, as does the empty slot after the
    ''' indicator's last source; budget rows check the resource and its budget instead.
    ''' </summary>
    Private Function DrawLineAboveVerificationSource(ByVal selGridRow As GridRow) As Boolean

        Dim boolHide As Boolean = My.Settings.setHideEmptyCells

        If Not selGridRow.MeansBudget Then
            If Not selGridRow.StructRTF Is Nothing Or Not selGridRow.IndRTF Is Nothing Or Not selGridRow.VerRTF Is Nothing Then
                DrawLineAboveVerificationSource = True

            ElseIf Not boolHide Then
                If selGridRow.Struct Is Nothing Or selGridRow.Indicator Is Nothing Then
                    DrawLineAboveVerificationSource = True

                ElseIf Not selGridRow.Indicator Is Nothing AndAlso _
                    (selGridRow.VerificationSourceIndex = selGridRow.Indicator.VerificationSources.Count) Then
                    DrawLineAboveVerificationSource = True

                End If
            End If
        Else
            If Not selGridRow.StructRTF Is Nothing Or Not selGridRow.RscRTF Is Nothing Or Not selGridRow.RscBudget Is Nothing Then
                DrawLineAboveVerificationSource = True

            ElseIf Not boolHide Then
                If selGridRow.Struct Is Nothing Or selGridRow.Resource Is Nothing Then
                    DrawLineAboveVerificationSource = True

                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' A struct or an assumption starting on the row starts a line; with empty cells shown, so do
    ''' rows with no struct and the slot after the last assumption.
    ''' </summary>
    Private Function DrawLineAboveAssumption(ByVal selGridRow As GridRow) As Boolean

        Dim boolHide As Boolean = My.Settings.setHideEmptyCells

        If Not selGridRow.StructRTF Is Nothing Or Not selGridRow.AsmRTF Is Nothing Then
            DrawLineAboveAssumption = True

        ElseIf Not boolHide Then
            If selGridRow.Struct Is Nothing Then
                DrawLineAboveAssumption = True

            ElseIf selGridRow.AssumptionIndex = selGridRow.Struct.Assumptions.Count Then
                DrawLineAboveAssumption = True

            ElseIf selGridRow.AssumptionIndex = -1 Then
                ' A row without an assumption gets a line when the row above carries assumption
                ' text, which closes that assumption's cell underneath it.
                Dim r As GridRow = Grid(Grid.IndexOf(selGridRow) - 1)

                If Not r.AsmRTF Is Nothing Then DrawLineAboveAssumption = True

            End If

        End If
    End Function

#End Region

#End Region

#End Region

#Region "Painting: post-paint"

    Protected Overrides Sub OnRowPostPaint(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)

        Dim selGridRow As GridRow
        ' Runs after the grid has painted the row's cells, so everything drawn here lies over
        ' them.
        selGridRow = Grid(e.RowIndex)

        ' A pending height reset runs here, in the first row paint after a column width change,
        ' when the new widths are in place.
        If boolResetRowHeights Then
            boolResetRowHeights = False
            ResetRowHeights()
        End If

        'Is seldom Nothing, but catches some errors
        If Not selGridRow Is Nothing Then
            ' Title rows (RowType 1) and repeat rows (2 and 3) are painted whole here, because
            ' OnCellPainting left their cells blank.
            Select Case selGridRow.RowType
                Case 1
                    'Draw sections with merged rows
                    RowPostPaint_PaintSections(e, selGridRow)
                Case 2, 3
                    RowPostPaint_PaintRepeatedRows(e, selGridRow)
            End Select

            ' The outline is recomputed and drawn after every row, so it stays on top of whatever
            ' the rows painted.
            SelectionRectangle()

            Dim formGraph As Graphics = e.Graphics
            ' The row's e.Graphics covers the whole control, so the outline is drawn whole, over
            ' the rows painted before.
            ControlPaint.DrawBorder(formGraph, rCurrentSel, Color.Red, ButtonBorderStyle.Solid)

        End If

    End Sub
    ''' <summary>
    ''' Paints a section title row (RowType 1) as one band. Each visible Nr/text pair becomes one
    ''' box holding, in order, the struct, the indicator or resource, the verification or budget,
    ''' and the assumption text. Everything is drawn into an off-screen bitmap and then copied
    ''' onto the row's Graphics.
    ''' </summary>
    Private Sub RowPostPaint_PaintSections(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs, ByVal selGridRow As GridRow)

        Dim columnStructSort, columnStructRTF, columnIndSort, columnIndRTF, columnVerSort, columnVerRTF, columnAsmSort, columnAsmRTF As DataGridViewColumn

        columnStructSort = Me.Columns("StructSort")
        columnStructRTF = Me.Columns("StructRTF")


        columnIndSort = Me.Columns("IndSort")
        columnIndRTF = Me.Columns("IndRTF")

        columnVerSort = Me.Columns("VerSort")
        columnVerRTF = Me.Columns("VerRTF")

        columnAsmSort = Me.Columns("AsmSort")
        columnAsmRTF = Me.Columns("AsmRTF")

        ' The constructor hides row headers, so this width is normally 0; it is still added
        ' wherever headers would shift the band.
        Dim rowHeadersWidth As Integer
        If Me.RowHeadersVisible Then rowHeadersWidth = Me.RowHeadersWidth


        Dim penBlack1 As New Pen(Color.Black, 1)
        Dim penBlack2 As New Pen(Color.Black, 2)

        Dim rPaint0, rPaint1, rPaint2, rPaint4 As Rectangle
        Dim pDraw0 As Point
        Dim pDraw1, pDraw2, pDraw3 As Point
        Dim dGraph As Graphics

        ' The band starts just right of the row headers and spans all visible columns, less the
        ' horizontal scroll offset, at the row's top and height. It is drawn into a bitmap of the
        ' same size first, then copied in one DrawImage.
        Dim rAll As New Rectangle(rowHeadersWidth + 1, e.RowBounds.Top, VisibleColumnsWidth() - Me.HorizontalScrollingOffset + 1, e.RowBounds.Height)
        Dim rArray As New Rectangle(rAll.X, rAll.Y, rAll.Width + rowHeadersWidth, rAll.Height)

        dGraph = e.Graphics

        Dim MemImage As New Bitmap(rArray.Width, rArray.Height)
        Dim memGraphics As Graphics = Graphics.FromImage(MemImage)

        Dim Memr As New Rectangle(0, 0, rAll.Width, rAll.Height)
        Dim backBrush As New LinearGradientBrush(Memr, Color.LightGray, Color.Gray, LinearGradientMode.Vertical)
        ' A gray vertical gradient fills the band, then a 2-pixel line is drawn one pixel below
        ' its top.
        memGraphics.FillRectangle(backBrush, Memr)
        memGraphics.DrawLine(penBlack2, Memr.Left, Memr.Top + 1, Memr.Right, Memr.Top + 1)

        Dim rSort0, rRTF0 As Rectangle

        rSort0 = GetCellDisplayRectangle(columnStructSort.Index, e.RowIndex, False)
        rRTF0 = GetCellDisplayRectangle(columnStructRTF.Index, e.RowIndex, False)

        ' Boxes are laid from left to right starting at pDraw0, (0,0) in bitmap coordinates, each
        ' as wide as its Nr and text cells together. A hidden pair keeps the position where it is,
        ' so the next visible box closes the gap. Example: a Struct pair of 40 + 300 and an Ind
        ' pair of 40 + 250 put the Ind box at x 340 with width 290; with Ver hidden, the Asm box
        ' starts at 630.
        rPaint0 = New Rectangle(pDraw0.X, pDraw0.Y, rSort0.Width + rRTF0.Width, rSort0.Height)

        RichTextPainter.Rtf = selGridRow.StructRTF
        ' The shared painter draws each box's text, then a 2-pixel divider goes along the box's
        ' right edge.
        RichTextPainter.RtfDraw(rPaint0, memGraphics, False, True, False, False)
        memGraphics.DrawLine(penBlack2, rPaint0.Right, rPaint0.Top, rPaint0.Right, rPaint0.Bottom)

        pDraw1 = New Point(pDraw0.X + rPaint0.Width, pDraw0.Y)

        Dim strInd As String

        If columnIndRTF.Visible Then

            ' Budget rows show the resource text in the Ind box and the budget in the Ver box, as
            ' data rows show them in their cells.
            If Not selGridRow.MeansBudget Then
                strInd = selGridRow.IndRTF
            Else
                strInd = selGridRow.RscRTF
            End If

            Dim rSort1, rRTF1 As Rectangle
            rSort1 = GetCellDisplayRectangle(columnIndSort.Index, e.RowIndex, False)
            rRTF1 = GetCellDisplayRectangle(columnIndRTF.Index, e.RowIndex, False)

            rPaint1 = New Rectangle(pDraw1.X, pDraw1.Y, rSort1.Width + rRTF1.Width, rSort1.Height)

            RichTextPainter.Rtf = strInd
            RichTextPainter.RtfDraw(rPaint1, memGraphics, False, True, False, False)
            memGraphics.DrawLine(penBlack2, rPaint1.Right, rPaint1.Top, rPaint1.Right, rPaint1.Bottom)

            pDraw2 = New Point(pDraw1.X + rPaint1.Width, pDraw1.Y)

        Else
            pDraw2 = New Point(pDraw1.X, pDraw1.Y)

        End If

        Dim strVer As String

        If columnVerRTF.Visible Then

            If Not selGridRow.MeansBudget Then
                strVer = selGridRow.VerRTF
            Else
                strVer = selGridRow.RscBudget
            End If

            Dim rSort2, rRTF2 As Rectangle
            rSort2 = GetCellDisplayRectangle(columnVerSort.Index, e.RowIndex, False)
            rRTF2 = GetCellDisplayRectangle(columnVerRTF.Index, e.RowIndex, False)

            rPaint2 = New Rectangle(pDraw2.X, pDraw2.Y, rSort2.Width + rRTF2.Width, rSort2.Height)

            RichTextPainter.Rtf = strVer
            RichTextPainter.RtfDraw(rPaint2, memGraphics, False, True, False, False)
            memGraphics.DrawLine(penBlack2, rPaint2.Right, rPaint2.Top, rPaint2.Right, rPaint2.Bottom)

            pDraw3 = New Point(pDraw2.X + rPaint2.Width, pDraw2.Y)

        Else
            pDraw3 = New Point(pDraw2.X, pDraw2.Y)

        End If

        If columnAsmRTF.Visible Then
            Dim rSort4, rRTF4 As Rectangle
            rSort4 = GetCellDisplayRectangle(columnAsmSort.Index, e.RowIndex, False)
            rRTF4 = GetCellDisplayRectangle(columnAsmRTF.Index, e.RowIndex, False)

            rPaint4 = New Rectangle(pDraw3.X, pDraw3.Y, rSort4.Width + rRTF4.Width, rSort4.Height)

            RichTextPainter.Rtf = selGridRow.AsmRTF
            RichTextPainter.RtfDraw(rPaint4, memGraphics, False, True, False, False)
            memGraphics.DrawLine(penBlack2, rPaint4.Right, rPaint4.Top, rPaint4.Right, rPaint4.Bottom)

        End If

        ' The thin top line is drawn last, over the gradient and the boxes; the finished bitmap is
        ' then copied onto the row at rArray.
        memGraphics.DrawLine(penBlack1, Memr.Left, Memr.Top, Memr.Right, Memr.Top)
        dGraph.DrawImage(MemImage, rArray)

    End Sub

    Private Sub RowPostPaint_PaintRepeatedRows(ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs, ByVal selGridRow As GridRow)

        Dim boolVerSource As Boolean
        Dim backBrush As Brush
        Dim textBrush As SolidBrush
        Dim columnStructSort As DataGridViewColumn
        Dim columnStructRTF As DataGridViewColumn

        columnStructSort = Me.Columns("StructSort")
        columnStructRTF = Me.Columns("StructRTF")

        boolVerSource = True

        Dim rowHeadersWidth As Integer
        If Me.RowHeadersVisible Then rowHeadersWidth = Me.RowHeadersWidth


        Dim intTop As Integer = e.RowBounds.Top

        Dim rAll As New Rectangle(rowHeadersWidth, intTop, VisibleColumnsWidth() - Me.HorizontalScrollingOffset + 1, e.RowBounds.Height)
        Dim rRTF, rSort As Rectangle
        Dim SortFont As Font
        Dim stringFormat As New StringFormat()

        rAll.X += 1

        ' Repeated purposes (RowType 2) and repeated outputs (RowType 3) get different fills
        ' across the whole row.
        If selGridRow.RowType = 2 Then
            backBrush = Brushes.CornflowerBlue
        Else
            backBrush = Brushes.LightSteelBlue
        End If


        e.Graphics.FillRectangle(backBrush, rAll)

        ' The Nr is drawn in bold, 2 pixels into the StructSort cell.
        rSort = GetCellDisplayRectangle(columnStructSort.Index, e.RowIndex, False)
        rSort.X += 2


        stringFormat.Alignment = StringAlignment.Near
        stringFormat.LineAlignment = StringAlignment.Near

        textBrush = New SolidBrush(Color.Black)
        SortFont = New Font(My.Settings.setDefaultFontUI.Name, My.Settings.setDefaultFontUI.Size, FontStyle.Bold)

        e.Graphics.DrawString(selGridRow.StructSort, SortFont, textBrush, rSort, stringFormat)

        rRTF = GetCellDisplayRectangle(columnStructRTF.Index, e.RowIndex, False)

        ' The struct text runs from the StructRTF cell to the end of the visible columns, whose
        ' total width is reduced by the Nr cell's width and the scroll offset, so one text spans
        ' all the pairs.
        Dim rPaint As New Rectangle(rRTF.X, rRTF.Y, VisibleColumnsWidth() - rSort.Width - Me.HorizontalScrollingOffset + 1, e.RowBounds.Height)


        RichTextPainter.Rtf = selGridRow.StructRTF
        RichTextPainter.RtfDraw(rPaint, e.Graphics, boolVerSource, False, False, False)

        ' A top line across the full row marks the start of the repeated block.
        e.Graphics.DrawLine(penBlack1, rAll.Left, rAll.Top, rAll.Right, rAll.Top)

    End Sub

    ''' <summary>
    ''' The width of all visible columns, as Columns.GetColumnsWidth gives it on the .NET Framework;
    ''' under Mono that method always returns 0.
    ''' </summary>
    Private Function VisibleColumnsWidth() As Integer
        ' The function name serves as the accumulator and starts at 0, so with no visible columns
        ' the result is 0.
        For Each col As DataGridViewColumn In Columns
            If col.Visible Then VisibleColumnsWidth += col.Width
        Next
    End Function
#End Region

#Region "Height calc"

#Region "Set height"
    ''' <summary>
    ''' Shows or hides row RowIndex and sets its height. Repeat rows are hidden when their repeat
    ''' setting is off; other rows get CalculateRowHeight's value. Any result of 0 or less, hidden
    ''' rows included, falls back to NewCellHeight().
    ''' </summary>
    Private Sub SetRowHeight(ByVal RowIndex As Integer)
        Dim r As DataGridViewRow
        Dim rowHeight As Integer
        Dim selGridRow As GridRow

        r = Rows(RowIndex)
        selGridRow = Grid(RowIndex)

        If selGridRow.RowType = 2 And Not My.Settings.setRepeatPurposes Then
            r.Visible = False

        ElseIf selGridRow.RowType = 3 And Not My.Settings.setRepeatOutputs Then
            r.Visible = False

        Else
            r.Visible = True

            rowHeight = CalculateRowHeight(RowIndex)

        End If

        If rowHeight > 0 Then
            r.Height = rowHeight
        Else
            r.Height = NewCellHeight()
        End If

    End Sub
    ''' <summary>
    ''' Applies SetRowHeight to every row in order. OnRowPostPaint calls it once after a width
    ''' change; SectionTitles_Protect does the same row by row on each load.
    ''' </summary>
    Public Sub ResetRowHeights()
        Dim r As DataGridViewRow

        For Each r In Rows
            SetRowHeight(r.Index)
        Next

    End Sub

#End Region

#Region "Auto set row heights"

    ' <summary>
    ' This function checks all columns to find the highest value
    ' </summary>
    ' <param name="RowIndex"></param>
    ' <returns>Integer: RowHeight (+ extra heights for colum headers...)</returns>
    Private Function CalculateRowHeight(ByVal RowIndex As Integer) As Integer

        ' Repeat rows measure their struct text. Data rows start from the Ind/Ver (or
        ' resource/budget) height, take the assumption height when it is larger, and then let the
        ' two merged-cell routines replace the value on the rows that close merged groups.
        Dim selGridRow As GridRow
        Dim boolASM As Boolean
        Dim intRowHeight As Integer
        Dim intHeightAsm As Integer
        selGridRow = Grid(RowIndex)

        ' Assumption height only counts when the Asm pair is shown and the row has assumption
        ' text.
        boolASM = My.Settings.setShowAsmColumn

        If selGridRow.RowType = 2 Or selGridRow.RowType = 3 Then
            ' The width starts as the visible columns' total but is then replaced by the control's
            ' width less column 0 and the vertical scroll bar.
            Dim c As New Rectangle(0, 0, Me.Columns.GetColumnsWidth(DataGridViewElementStates.Visible), NewCellHeight())

            c.Width = Me.Width - Me.Columns(0).Width - Me.VerticalScrollBar.Width

            ' The shared painter measures the struct's RTF at that width, and the result is
            ' returned without the data-row rules.
            intRowHeight = Me.RichTextPainter.GetHeight(c, selGridRow.StructRTF, True)

            Return intRowHeight

        End If

        If Not selGridRow.MeansBudget Then
            intRowHeight = CalculateRowHeight_HeightOfIndVer(intRowHeight, selGridRow)
        Else
            intRowHeight = CalculateRowHeight_HeightOfRscBud(intRowHeight, selGridRow)
        End If

        'Asm

        If boolASM And Not selGridRow.AsmRTF Is Nothing And Not selGridRow.AsmRTF = "" Then
            intHeightAsm = CInt(selGridRow.AsmHeight)
        End If

        If intHeightAsm > intRowHeight Then intRowHeight = intHeightAsm

        'Get highest merged cell: bottom row of Structs & IndVer

        intRowHeight = CalculateRowHeight_BottomRowOfMergedStruct(intRowHeight, selGridRow)

        ' Each merged-cell routine returns its input unchanged unless the row closes a merged
        ' group; when it does, it sets the height outright instead of taking a maximum. The
        ' indicator rule runs last and wins when both apply.
        intRowHeight = CalculateRowHeight_BottomRowOfMergedIndRsc(intRowHeight, selGridRow)

        Return intRowHeight

    End Function


    ' <summary>
    ' Ind/Ver cells can have several heights, depending on configuration.
    ' The sub identifies the highest cell and returns that.
    ' </summary>
    ' <param name="intRowHeight">Assuming that the calling sub calculated the highest row height, intRowHeight is used as initial value here</param>
    ' <param name="selGridRow">the selected DGV row, containing the Struct, Ind and Ver</param>
    ' <returns>The highest height, comparing cells</returns>
    Private Function CalculateRowHeight_HeightOfIndVer(ByVal intRowHeight As Integer, ByVal selGridRow As GridRow) As Integer

        ' The first shown column with text sets the height: verification, else indicator, else
        ' struct. The incoming value is returned unchanged when none of them has text.
        Dim boolIndShown, boolVerShown, boolEmptyCell As Boolean
        Dim intHeightCorrection As Integer

        boolIndShown = My.Settings.setShowIndColumn
        boolVerShown = My.Settings.setShowVerColumn
        boolEmptyCell = My.Settings.setHideEmptyCells

        If boolVerShown And Not selGridRow.VerRTF Is Nothing And Not selGridRow.VerRTF = "" Then

            intRowHeight = CInt(selGridRow.VerHeight)
            'Check if Indicator adjusted the row height
            If boolEmptyCell Then 'Strange fix for strange problem
                'In hideEmpty setting, Str/Ind/Ver with multiple rows may screw up formula row height. Must be solved here
                If selGridRow.VerificationSourceIndex = selGridRow.Indicator.VerificationSources.Count - 1 Then
                    ' On an indicator's last verification row, with empty cells hidden, a taller
                    ' indicator can stretch the row. A row holding indicator text takes the full
                    ' IndHeight; otherwise the measured heights of all the indicator's sources are
                    ' summed and the row gets the rest. Example: IndHeight 120 and three sources
                    ' of 30 each sum to 90, so the row becomes 30; a sum of 120 or more keeps
                    ' VerHeight.
                    If selGridRow.IndHeight > intRowHeight Then
                        If Not selGridRow.IndRTF = "" Then
                            intRowHeight = selGridRow.IndHeight
                        Else

                            For Each Ver As VerificationSource In selGridRow.Indicator.VerificationSources

                                intHeightCorrection += RichTextPainter.GetHeight(New Rectangle(0, 0, Me.Columns("VerRTF").Width, NewCellHeight()), Ver.RTF)

                            Next

                            If intHeightCorrection < selGridRow.IndHeight Then
                                intRowHeight = selGridRow.IndHeight - intHeightCorrection

                            Else
                                intRowHeight = CInt(selGridRow.VerHeight)
                            End If
                        End If

                    End If
                End If
            End If

            ' On the struct's last indicator row, a taller struct can stretch the row. The
            ' candidate is the full StructHeight when the row holds struct text, else StructHeight
            ' less VerHeight when that is positive, else IndHeight, and it is taken only if
            ' larger. Example: StructHeight 100, VerHeight 40 and no struct text give 60, which
            ' beats 40.
            If selGridRow.IndicatorIndex = selGridRow.Struct.Indicators.Count - 1 Then
                If selGridRow.StructHeight > intRowHeight Then
                    If Not selGridRow.StructRTF Is Nothing Then
                        intHeightCorrection = CInt(selGridRow.StructHeight)
                    ElseIf selGridRow.VerHeight < selGridRow.StructHeight Then
                        'dual merge...
                        intHeightCorrection = selGridRow.StructHeight - selGridRow.VerHeight
                    Else
                        intHeightCorrection = selGridRow.IndHeight
                    End If
                    If intHeightCorrection > intRowHeight Then
                        intRowHeight = intHeightCorrection
                    End If
                End If
            End If


            ' No Ver, but IndRTF
        ElseIf boolIndShown And Not selGridRow.IndRTF Is Nothing And Not selGridRow.IndRTF = "" Then
            ' Without verification text the indicator height sets the row, with the same struct
            ' stretch, which here applies only when empty cells are hidden.
            intRowHeight = selGridRow.IndHeight
            'Check if Indicator adjusted the row height
            If boolEmptyCell Then
                If selGridRow.IndicatorIndex = selGridRow.Struct.Indicators.Count - 1 Then
                    If selGridRow.StructHeight > intRowHeight Then
                        If Not selGridRow.StructRTF Is Nothing Then
                            intHeightCorrection = CInt(selGridRow.StructHeight)
                        ElseIf selGridRow.VerHeight < selGridRow.StructHeight Then
                            'dual merge...
                            intHeightCorrection = selGridRow.StructHeight - selGridRow.VerHeight
                        Else
                            intHeightCorrection = selGridRow.IndHeight
                        End If
                        If intHeightCorrection > intRowHeight Then
                            intRowHeight = intHeightCorrection
                        End If
                    End If
                End If
            End If

        ElseIf Not selGridRow.StructRTF Is Nothing And Not selGridRow.StructRTF = "" Then
            ' A row with only struct text takes the struct's height.
            intRowHeight = CInt(selGridRow.StructHeight)

        End If

        Return intRowHeight

    End Function

    Private Function CalculateRowHeight_HeightOfRscBud(ByVal intRowHeight As Integer, ByVal selGridRow As GridRow) As Integer

        Dim boolIndShown, boolVerShown, boolEmptyCell As Boolean
        Dim intHeightCorrection As Integer

        boolIndShown = My.Settings.setShowIndColumn
        boolVerShown = My.Settings.setShowVerColumn
        boolEmptyCell = My.Settings.setHideEmptyCells

        If boolVerShown AndAlso Not selGridRow.RscBudget Is Nothing AndAlso Not selGridRow.RscBudget = "" Then

            ' Budget rows start from the budget height and take the resource height when it is
            ' larger, because both share the row.
            intRowHeight = CInt(selGridRow.RscBudgetHeight)

            'Check if Rsc adjusted the row height
            If selGridRow.RscHeight > intRowHeight Then intRowHeight = selGridRow.RscHeight


            ' The struct stretch on the struct's last resource row, with empty cells hidden. The
            ' dual-merge case subtracts the budget height and adds back the resource height.
            ' Example: StructHeight 100, RscBudgetHeight 20 and RscHeight 30 give 110, which is
            ' taken because it beats 30.
            If boolEmptyCell Then
                If selGridRow.ResourceIndex = selGridRow.Struct.Resources.Count - 1 Then
                    If selGridRow.StructHeight > intRowHeight Then
                        If Not selGridRow.StructRTF Is Nothing Then
                            intHeightCorrection = CInt(selGridRow.StructHeight)
                        ElseIf selGridRow.RscBudgetHeight < selGridRow.StructHeight Then
                            'dual merge...
                            intHeightCorrection = selGridRow.StructHeight - selGridRow.RscBudgetHeight + selGridRow.RscHeight
                        Else
                            intHeightCorrection = CInt(selGridRow.RscBudgetHeight)
                        End If
                        If intHeightCorrection > intRowHeight Then
                            intRowHeight = intHeightCorrection
                        End If
                    End If
                End If
            End If

        ElseIf boolIndShown AndAlso Not selGridRow.RscRTF Is Nothing AndAlso Not selGridRow.RscRTF = "" Then
            ' Without budget text the resource height sets the row, with the same stretch rule.
            intRowHeight = selGridRow.RscHeight

            If boolEmptyCell Then
                If selGridRow.ResourceIndex = selGridRow.Struct.Resources.Count - 1 Then
                    If selGridRow.StructHeight > intRowHeight Then
                        If Not selGridRow.StructRTF Is Nothing Then
                            intHeightCorrection = CInt(selGridRow.StructHeight)
                        ElseIf selGridRow.RscHeight < selGridRow.StructHeight Then
                            'dual merge...
                            intHeightCorrection = selGridRow.StructHeight - selGridRow.RscHeight
                        Else
                            intHeightCorrection = selGridRow.RscHeight
                        End If
                        If intHeightCorrection > intRowHeight Then
                            intRowHeight = intHeightCorrection
                        End If
                    End If
                End If
            End If

        ElseIf Not selGridRow.StructRTF Is Nothing AndAlso Not selGridRow.StructRTF = "" Then
            intRowHeight = CInt(selGridRow.StructHeight)

        End If

        Return intRowHeight

    End Function


    ' Calculates a Struct that is merged through all rows of an indicator.
    ' If no ind/ver columns are shown, it clears the output from the ind/ver calcs.
    Private Function CalculateRowHeight_BottomRowOfMergedStruct(ByVal intRowHeight As Integer, ByVal selGridRow As GridRow) As Integer

        ' Applies to the row just past the struct's last indicator when it has no assumptions, or
        ' just past its last assumption when it has no indicators; And binds before Or. If the
        ' struct is no taller than the indicator block the row gets NewCellHeight(); otherwise it
        ' gets the surplus, at least NewCellHeight(). Example: StructHeight 150 and IndHeight 100
        ' give 50. Budget rows use resources and RscHeight the same way.
        If Not selGridRow.Struct Is Nothing Then

            If Not selGridRow.MeansBudget Then
                'Only works on the last (!) cell of a merged cell group.

                If selGridRow.IndicatorIndex = selGridRow.Struct.Indicators.Count _
                    And selGridRow.Struct.Assumptions.Count = 0 _
                    Or selGridRow.AssumptionIndex = selGridRow.Struct.Assumptions.Count _
                    And selGridRow.Struct.Indicators.Count = 0 Then

                    'If the Struct is higher then all other rows together
                    If selGridRow.StructHeight <= selGridRow.IndHeight Then
                        'assign the value of a single cell to the other cells
                        intRowHeight = NewCellHeight()
                    Else
                        'if not, assign the remaining height to the ind column.
                        intRowHeight = CInt(selGridRow.StructHeight - selGridRow.IndHeight)
                        'set intRowHeight at a minimum of ver cell height.

                        If intRowHeight < NewCellHeight() Then intRowHeight = NewCellHeight()

                    End If
                End If

            Else

                'Only works on the last (!) cell of a merged cell group.
                If selGridRow.ResourceIndex = selGridRow.Struct.Resources.Count _
                    And selGridRow.Struct.Assumptions.Count = 0 _
                    Or selGridRow.AssumptionIndex = selGridRow.Struct.Assumptions.Count _
                    And selGridRow.Struct.Resources.Count = 0 Then

                    'If the Struct is higher then all other rows together
                    If selGridRow.StructHeight <= selGridRow.RscHeight Then
                        'assign the value of a single cell to the other cells
                        intRowHeight = NewCellHeight()
                    Else
                        'if not, assign the remaining height to the ind column.
                        intRowHeight = CInt(selGridRow.StructHeight - selGridRow.RscHeight)
                        'set intRowHeight at a minimum of ver cell height.

                        If intRowHeight < NewCellHeight() Then intRowHeight = NewCellHeight()

                    End If
                End If

            End If
        End If

        Return intRowHeight

    End Function

    Private Function CalculateRowHeight_BottomRowOfMergedIndRsc(ByVal intRowHeight As Integer, ByVal selGridRow As GridRow) As Integer

        ' Applies to a non-budget row in the slot past its indicator's last verification source
        ' that has no assumption. If IndHeight(Nothing) does not exceed IndMergedHeight(False,
        ' Nothing), the row gets NewCellHeight(); otherwise it gets IndHeight less
        ' IndMergedHeight(True, Nothing), at least NewCellHeight().
        If Not selGridRow.MeansBudget AndAlso _
        Not selGridRow.Indicator Is Nothing AndAlso _
            (selGridRow.VerificationSourceIndex = selGridRow.Indicator.VerificationSources.Count And _
            selGridRow.Assumption Is Nothing) Then

            If selGridRow.IndHeight(Nothing) <= selGridRow.IndMergedHeight(False, Nothing) Then
                'assign the value of a single cell to the other cells
                intRowHeight = NewCellHeight()
            Else
                intRowHeight = selGridRow.IndHeight(Nothing) - selGridRow.IndMergedHeight(True, Nothing)

                If intRowHeight < NewCellHeight() Then
                    intRowHeight = NewCellHeight()
                End If

            End If

        End If

        Return intRowHeight

    End Function

#End Region

#End Region

#Region "Section titles & Select"
    ''' <summary>
    ''' Sets each cell's read-only state and then each row's visibility and height, in one pass over
    ''' all rows; ShowColumns and Reload call it after every rebuild.
    ''' </summary>
    Sub SectionTitles_Protect()
        Dim r As DataGridViewRow
        Dim cell As DataGridViewCell
        Dim objCell As Object


        For Each r In Rows
            Select Case Grid(r.Index).RowType
                ' Title and repeat rows are entirely read-only; data rows allow editing only in
                ' the four text columns.
                Case 1, 2, 3

                    For Each cell In r.Cells
                        cell.ReadOnly = True
                    Next

                Case Else
                    ' Cells are late-bound as Object here; only the column name decides.
                    For Each objCell In r.Cells

                        Select Case Columns.Item(objCell.ColumnIndex).Name
                            Case "StructSort", "IndSort", "VerSort", "AsmSort"
                                objCell.ReadOnly = True
                            Case Else
                                objCell.ReadOnly = False
                        End Select

                    Next

            End Select


            ' Heights are set in the same loop, so a rebuilt grid gets correct heights without
            ' waiting for a paint.
            SetRowHeight(r.Index)

        Next

    End Sub


#Region "Move Cursor to next cell"
    ''' <summary>
    ''' Puts the current cell on the text column and the top row of the merged cell at
    ''' (intColumnIndex, intRowIndex). Title and repeat rows are skipped in the direction of travel,
    ''' and the caret is placed at a stored click point.
    ''' </summary>
    Sub MoveCurrentCell(ByVal intColumnIndex As Integer, ByVal intRowIndex As Integer, ByVal boolShift As Boolean)

        If intColumnIndex >= 0 And intRowIndex >= 0 Then

            ' A Nr column is never the target: the cell steps to the text column, right normally
            ' and left with Shift. Shift from StructSort (0) wraps to AsmRTF (7) on the row above,
            ' but never above row 0.
            If Me.Columns(intColumnIndex).Name.Contains("Sort") Then
                If Not boolShift Then
                    intColumnIndex += 1
                Else
                    intColumnIndex -= 1
                    If intColumnIndex < 0 Then
                        intColumnIndex = 7
                        intRowIndex -= 1
                        If intRowIndex < 0 Then intRowIndex = 0
                    End If
                End If
            End If


            ' A title or repeat row is stepped over, down normally or up with Shift; the recursive
            ' call repeats the Nr and title checks from the new row.
            Select Case Grid(intRowIndex).RowType
                Case 1, 2, 3
                    If Not boolShift Then
                        intRowIndex += 1
                    Else
                        intRowIndex -= 1
                        If intRowIndex < 0 Then intRowIndex = 0
                    End If
            End Select

            Select Case Grid(intRowIndex).RowType
                Case 1, 2, 3
                    ' Recurses until a data row is reached; that call places the cell.
                    MoveCurrentCell(intColumnIndex, intRowIndex, boolShift)
                    Exit Sub
                Case Else
                    ' Moves the row up to the top of its merged cell, so a click anywhere in a
                    ' merged struct or indicator edits its first row.
                    MoveCurrentCell_MergedCell(intColumnIndex, intRowIndex)
            End Select

            CurrentCell = Me(intColumnIndex, intRowIndex)

            'Places the cursor at the right spot when the cell was clicked with the mouse
            If Not ClickPoint.IsEmpty Then
                ' With a stored click point, the editor is opened and the point converted to cell
                ' coordinates, and the caret goes to the nearest character. frmLogFrame's buttons
                ' are updated from the font at the caret, and the point is cleared.
                BeginEdit(False)

                Dim rtfCell As RTFeditingControlLogFrame
                rtfCell = EditingControl

                Dim rCurrentCell As Rectangle
                rCurrentCell = Me.GetCellDisplayRectangle(intColumnIndex, intRowIndex, False)

                ClickPoint.X -= rCurrentCell.X
                ClickPoint.Y -= rCurrentCell.Y
                If Not rtfCell Is Nothing Then
                    Dim intClickPosition As Integer
                    intClickPosition = rtfCell.GetCharIndexFromPosition(ClickPoint)
                    rtfCell.Select(intClickPosition, 0)

                    frmLogFrame.ButtonSelect(rtfCell.SelectionFont)
                    ClickPoint = Nothing

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Works out how many rows the cell at intRow lies below the top of its merged cell in this
    ''' column and moves intRow up by that many. A negative count is treated as 0, so the row never
    ''' moves down.
    ''' </summary>
    Private Sub MoveCurrentCell_MergedCell(ByRef intColumnIndex As Integer, ByRef intRow As Integer)

        Dim strColName As String
        Dim GridRow As GridRow
        Dim boolMergedGoByStruct As Boolean

        Dim intMergeType As Integer

        strColName = Columns(intColumnIndex).Name

        boolMergedGoByStruct = False

        'boolMergedGoByStruct = False: The indicator cell is leading. Go up to the first cell in the same indicator
        'boolMergedGoByStruct = True: The cell clicked isn't the struct cell. Go right, then up

        GridRow = Grid(intRow)

        Select Case strColName
            Case "StructRTF"
                If Not GridRow.Struct Is Nothing Then
                    If Not GridRow.MeansBudget Then
                        ' In struct cells the offset is what the struct's count routine returns
                        ' for the row's indicator (or resource), verification and assumption
                        ' indexes.
                        intMergeType = GridRow.Struct.CountIndicatorRowsFromStruct(GridRow.IndicatorIndex, GridRow.VerificationSourceIndex, GridRow.AssumptionIndex)
                    Else
                        intMergeType = GridRow.Struct.CountResourceRowsFromStruct(GridRow.ResourceIndex, GridRow.AssumptionIndex)
                    End If

                End If

            Case "IndRTF"
                If Not GridRow.MeansBudget Then
                    ' An Ind cell on a row past the indicators belongs to the stretched empty area
                    ' below them. The offset is AssumptionIndex less RowCountIV, plus one when
                    ' empty cells are shown and there are indicators. Example: RowCountIV 3 and
                    ' AssumptionIndex 5, with empty cells shown and indicators present, give 5 - 3
                    ' + 1 = 3 rows up.
                    If GridRow.IndicatorIndex = -1 And Not GridRow.Struct Is Nothing Then
                        intMergeType = GridRow.AssumptionIndex - GridRow.Struct.RowCountIV

                        If Not My.Settings.setHideEmptyCells Then
                            If GridRow.Struct.Indicators.Count > 0 Then intMergeType += 1
                        End If
                    ElseIf Me.ShowVerColumn Then
                        ' With the Ver column shown, an indicator spans its verification rows, so
                        ' the offset is VerificationSourceIndex; index 2 moves two rows up, to the
                        ' indicator's first row.
                        intMergeType = GridRow.VerificationSourceIndex
                    End If
                Else
                    If GridRow.ResourceIndex = -1 And Not GridRow.Struct Is Nothing Then
                        intMergeType = GridRow.AssumptionIndex - GridRow.Struct.RowCountRB

                        If Not My.Settings.setHideEmptyCells Then
                            If GridRow.Struct.Resources.Count > 0 Then intMergeType += 1
                        End If
                    End If
                End If


            Case "VerRTF"

                ' Ver cells move only on rows past the indicators (or resources), by the same rule
                ' as the Ind column.
                If Not GridRow.MeansBudget Then

                    If GridRow.IndicatorIndex = -1 And Not GridRow.Struct Is Nothing Then
                        intMergeType = GridRow.AssumptionIndex - GridRow.Struct.RowCountIV

                        If Not My.Settings.setHideEmptyCells Then
                            If GridRow.Struct.Indicators.Count > 0 Then intMergeType += 1
                        End If

                    End If
                Else
                    If GridRow.ResourceIndex = -1 And Not GridRow.Struct Is Nothing Then
                        intMergeType = GridRow.AssumptionIndex - GridRow.Struct.RowCountRB

                        If Not My.Settings.setHideEmptyCells Then
                            If GridRow.Struct.Resources.Count > 0 Then intMergeType += 1
                        End If

                    End If
                End If

            Case "AsmRTF"
                ' An Asm cell on a row without an assumption belongs to the area below the
                ' assumptions; the offset is the struct's row count for this row less its
                ' assumption count.
                If GridRow.AssumptionIndex = -1 And Not GridRow.Struct Is Nothing Then
                    If Not GridRow.MeansBudget Then
                        intMergeType = GridRow.Struct.CountIndicatorRowsFromStruct(GridRow.IndicatorIndex, GridRow.VerificationSourceIndex, GridRow.AssumptionIndex)
                    Else
                        intMergeType = GridRow.Struct.CountResourceRowsFromStruct(GridRow.ResourceIndex, GridRow.AssumptionIndex)
                    End If

                    intMergeType = intMergeType - GridRow.Struct.Assumptions.Count

                End If

        End Select

        If intMergeType < 0 Then intMergeType = 0
        intRow = intRow - intMergeType

    End Sub

#End Region

#End Region

#Region "Recalc cell images"
    ''' <summary>
    ''' Drops every cached image on every object in Grid, so each one is rendered again on its next
    ''' paint; callers use it after width, text or selection changes.
    ''' </summary>
    Sub RedrawCellImages()

        Dim selGridRow As GridRow

        For Each selGridRow In Grid

            If Not selGridRow.Struct Is Nothing Then
                If Not selGridRow.Struct.CellImage Is Nothing Then selGridRow.Struct.CellImage = Nothing
            End If

            If Not selGridRow.MeansBudget Then

                If Not selGridRow.Indicator Is Nothing Then
                    If Not selGridRow.Indicator.CellImage Is Nothing Then selGridRow.Indicator.CellImage = Nothing

                End If

                If Not selGridRow.VerificationSource Is Nothing Then
                    If Not selGridRow.VerificationSource.CellImage Is Nothing Then selGridRow.VerificationSource.CellImage = Nothing

                End If
            Else


                ' On budget rows the resource image and the budget image are dropped together, and
                ' only when the resource image is set.
                If Not selGridRow.Resource Is Nothing Then
                    If Not selGridRow.Resource.CellImage Is Nothing Then
                        selGridRow.Resource.CellImage = Nothing
                        selGridRow.Resource.CellImageBudget = Nothing
                    End If

                End If


            End If


            If Not selGridRow.Assumption Is Nothing Then
                If Not selGridRow.Assumption.CellImage Is Nothing Then selGridRow.Assumption.CellImage = Nothing
            End If


        Next
    End Sub
#End Region

#Region "Delete content"

#Region "Determine warning"

    ''' <summary>
    ''' Deletes the content of the selected block, in the kind of its first column, after an
    ''' optional warning, then reloads. The block is the one that SelectionRectangle last left in
    ''' rowStart, colStart and rowEnd.
    ''' </summary>
    Public Sub DeleteCells()
        Dim selCell As DataGridViewCell
        Dim boolShift, boolDelete As Boolean
        Dim strColName As String
        Dim intRow As Integer
        Dim boolUpdateGUI As Boolean

        selCell = Me(colStart, rowStart)

        ' Shift also removes purposes and outputs that still have children; without it they are
        ' only emptied (see DeleteStructs).
        If ModifierKeys = Keys.Shift Then boolShift = True

        strColName = Columns(colStart).Name

        ' One GridRow per selected row, with the repeated rows of merged cells included; each
        ' delete routine skips repeats of the previous row's object.
        For intRow = rowStart To rowEnd
            SelectedGridRows.Add(Grid(intRow))
        Next

        If My.Settings.setWarnLinkedObjDelete Then
            boolDelete = DeleteCells_Warning(strColName)
            ' True means the user chose No, and nothing is changed; the gathered rows are let go.
            If boolDelete Then SelectedGridRows.Clear() : Exit Sub
        End If

        Select Case strColName
            Case "StructSort", "StructRTF"
                DeleteStructs(boolShift)
            Case "IndSort", "IndRTF"
                ' Whether the Ind and Ver columns act on indicators or on resources is decided by
                ' the first selected row alone.
                If Not SelectedGridRows(0).MeansBudget Then
                    DeleteIndicators()
                Else
                    DeleteResources()
                End If
                boolUpdateGUI = True

            Case "VerSort", "VerRTF"
                If Not SelectedGridRows(0).MeansBudget Then
                    DeleteVerificationSources()
                    boolUpdateGUI = True
                Else
                    DeleteResourceBudgets()
                    RedrawCellImages()
                End If

            Case "AsmSort", "AsmRTF"
                DeleteAssumptions()

        End Select

        ' RowCount is set here, and Reload sets it again from the rebuilt Grid.
        RowCount = Grid.Count
        SelectedGridRows.Clear()

        ' Ind and Ver deletes take rows away, so the old cell selection is cleared.
        If boolUpdateGUI Then ClearSelection()

        Reload()

    End Sub

    ' <summary>
    ' The user is warned if he deletes objects to which other objects are linked
    ' </summary>
    ' <param name="strSourceColName">The column clicked to delete entries (so: Struct, Ind, Ver or Asm)</param>
    ' <returns>Returns True if the user clicked 'No' in a confirm message box</returns>
    Private Function DeleteCells_Warning(ByVal strSourceColName As String) As Boolean

        Dim intInd, intVer, intRsc, intBud, intAsm, intRows As Integer
        Dim intStructs As Integer
        Dim selInd, selIndPrevious As Indicator
        Dim selRscPrevious As Resource, selStructPrevious As Struct = Nothing
        selIndPrevious = Nothing
        selRscPrevious = Nothing
        Dim selRsc As Resource
        Dim selStruct As Struct
        Dim strWarning, strDescription, strSection As String
        Dim strConsequence As String = ""
        strSection = ""
        strDescription = ""

        Dim selGridRow As GridRow

        Dim intRowDel As Integer
        Dim strInd, strVer, strAsm, strResources, strBud As String
        Dim dlgWarning As DialogWarning

        ' Counts what would go with the deleted items: all indicators, verification sources,
        ' resources, budget items and assumptions of structs; the verification sources of
        ' indicators; the budget items of resources. An object that repeats the previous row's is
        ' counted once, and intRows counts distinct objects, which decides between singular and
        ' plural wording.
        For Each selGridRow In SelectedGridRows

            selStruct = selGridRow.Struct

            Select Case strSourceColName
                Case "StructSort", "StructRTF"
                    If Not selStruct Is selStructPrevious And Not selStruct Is Nothing Then
                        intInd += selStruct.Indicators.Count
                        intVer += selStruct.CountVerificationSources
                        intRsc += selStruct.Resources.Count
                        intBud += selStruct.CountBudgetItems
                        intAsm += selStruct.Assumptions.Count
                        intStructs += selStruct.RowCount
                        intRows += 1
                    End If
                Case "IndSort", "IndRTF"
                    If Not selGridRow.MeansBudget Then
                        selInd = selGridRow.Indicator
                        If Not selInd Is selIndPrevious And Not selInd Is Nothing Then
                            intVer += selGridRow.Indicator.VerificationSources.Count

                            intStructs = intVer
                            intRows += 1
                        End If
                        selIndPrevious = selInd
                    Else
                        selRsc = selGridRow.Resource
                        If Not selRsc Is selRscPrevious And Not selRsc Is Nothing Then
                            intBud += selGridRow.Resource.BudgetItems.Count

                            intStructs = intBud
                            intRows += 1
                        End If
                        selRscPrevious = selRsc
                    End If


            End Select

            selStructPrevious = selStruct
        Next

        ' With no linked items there is no dialog, and the function returns its default of False,
        ' so the delete goes ahead.
        If intInd > 0 _
            Or intVer > 0 _
            Or intRsc > 0 _
            Or intBud > 0 _
            Or intAsm > 0 Then

            strInd = ""
            strVer = ""
            strAsm = ""
            strResources = ""
            strBud = ""

            intRowDel = Grid.IndexOf(SelectedGridRows(SelectedGridRows.Count - 1))

            Select Case strSourceColName
                Case "StructSort", "StructRTF"
                    ' Selecting the AsmRTF (or VerRTF) cell of the last row widens the visible
                    ' selection over the columns that go with the delete, before the dialog shows.
                    Me("AsmRTF", intRowDel).Selected = True
                    Select Case SelectedGridRows(0).Section
                        Case 1
                            strSection = My.Settings.setStruct1sing.ToLower
                            strDescription = My.Settings.setStruct1.ToLower
                        Case 2
                            strSection = My.Settings.setStruct2sing.ToLower
                            strDescription = My.Settings.setStruct2.ToLower
                        Case 3
                            strSection = My.Settings.setStruct3sing.ToLower
                            strDescription = My.Settings.setStruct3.ToLower
                        Case 4
                            strSection = My.Settings.setStruct4sing.ToLower
                            strDescription = My.Settings.setStruct4.ToLower
                    End Select

                    strConsequence = "Indicators, Verification means and Assumptions will also be removed"

                Case "IndSort", "IndRTF"
                    Me("VerRTF", intRowDel).Selected = True
                    If Not SelectedGridRows(0).MeansBudget Then
                        strSection = "indicator"
                        strDescription = "indicators"
                        strConsequence = "Verification means will also be removed"
                    Else
                        strSection = "resource"
                        strDescription = "resources"
                        strConsequence = "Budget items will also be removed"
                    End If
            End Select

            Invalidate(rCurrentSel)

            ' Phrase parts get a plural s when the count exceeds 1; verification means has none.
            ' Example: 3 indicators and 1 assumption give the detail lines '  - 3 indicators' and
            ' '  - 1 assumption', each ending in a line feed.
            If intInd > 0 Then strInd = intInd.ToString & " indicator"
            If intInd > 1 Then strInd &= "s"

            If intVer > 0 Then strVer = intVer.ToString & " verification means"
            If intRsc > 0 Then strResources = intRsc.ToString & " resource"
            If intRsc > 1 Then strResources &= "s"

            If intBud > 0 Then strBud = intBud.ToString & " budget item"
            If intBud > 1 Then strBud &= "s"

            If intAsm > 0 Then strAsm = intAsm.ToString & " assumption"
            If intAsm > 1 Then strAsm &= "s"

            Dim strExtStruct As String = strInd & IIf(Not strInd = "" And Not strVer = "", " and ", "") & strVer
            Dim strExtObj As String = strResources & IIf(Not strResources = "" And Not strBud = "", " and ", "") & strBud
            Dim strRemainAsm As String = strAsm
            Dim strExtObjDetail As String = _
             IIf(Not strExtStruct = "", "  - " & strExtStruct & vbLf, "") _
           & IIf(Not strExtObj = "", "  - " & strExtObj & vbLf, "") _
           & IIf(Not strRemainAsm = "", "  - " & strRemainAsm & vbLf, "")

            ' One object gets 'This <singular> has' and several get 'These <plural> have a total
            ' of'; for structs, the section names come from the settings.
            If intRows = 1 Then
                strWarning = "This " & strSection & " has:" & vbLf & strExtObjDetail _
                    & vbLf & "When you remove the " & strSection & ", they will also be deleted." _
                    & vbLf & vbLf & "Do you wish to continue?"

            Else
                strWarning = "These " & strDescription & " have a total of:" & vbLf & strExtObjDetail _
                    & vbLf & "When you remove the " & strDescription & ", they will also be deleted." _
                    & vbLf & vbLf & "Do you wish to continue?"

            End If

            dlgWarning = New DialogWarning(strWarning, strConsequence)

            dlgWarning.Type = 0
            dlgWarning.ShowDialog()

            ' True only when the user answers No; any other result lets the delete run.
            If dlgWarning.DialogResult = DialogResult.No Then Return True

            Return False
        End If
    End Function

#End Region

#Region "Delete Cells"

    ''' <summary>
    ''' Removes or empties each distinct struct of the selection, recording undo for each, and fixes
    ''' up Grid for the emptied ones.
    ''' </summary>
    Private Sub DeleteStructs(ByVal boolShift As Boolean)
        Dim intIndex As Integer
        Dim intSection As Integer
        Dim selObject As Object
        Dim selStructCurrent As Struct

        Dim selStructPrevious As Struct = Nothing
        Dim selStructCleaned As Struct = Nothing
        Dim strSingularSection As String = ""
        Dim boolRemoveStruct As Boolean
        Dim boolFirstStruct As Boolean
        selObject = Nothing

        For Each selGridRow As GridRow In SelectedGridRows
            selStructCurrent = selGridRow.Struct

            If Not selStructCurrent Is selStructPrevious And Not selStructCurrent Is Nothing Then
                intSection = selStructCurrent.Section + 10

                'Only do stuff if the selected object is different from the previous
                selStructCleaned = Nothing

                ' A purpose with outputs, or an output with activities, is removed only with Shift
                ' and is emptied otherwise. Goals, activities and structs without children are
                ' always removed.
                If selStructCurrent.GetType Is GetType(Purpose) Then
                    With CType(selStructCurrent, Purpose)
                        If .Outputs.Count > 0 Then
                            If boolShift Then
                                boolRemoveStruct = True
                            Else
                                boolRemoveStruct = False
                            End If
                        Else
                            boolRemoveStruct = True
                        End If
                    End With
                ElseIf selStructCurrent.GetType Is GetType(Output) Then
                    With CType(selStructCurrent, Output)
                        If .Activities.Count > 0 Then
                            If boolShift Then
                                boolRemoveStruct = True
                            Else
                                boolRemoveStruct = False
                            End If
                        Else
                            boolRemoveStruct = True
                        End If
                    End With
                Else
                    boolRemoveStruct = True
                End If

                ' The undo label is the section's singular name from the settings followed by the
                ' row's StructSort.
                Select Case selStructCurrent.Section
                    Case 1
                        strSingularSection = My.Settings.setStruct1sing
                    Case 2
                        strSingularSection = My.Settings.setStruct2sing
                    Case 3
                        strSingularSection = My.Settings.setStruct3sing
                    Case 4
                        strSingularSection = My.Settings.setStruct4sing
                End Select

                strSingularSection &= " " & selGridRow.StructSort

                If boolRemoveStruct Then

                    ' The parent collection and the index are saved so that undo can put the
                    ' struct back; ObjectType is the section plus 10, so 11 to 14.
                    Select Case selStructCurrent.Section
                        Case 1
                            selObject = Goals
                        Case 2
                            selObject = Purposes
                        Case 3
                            selObject = LogFrame.GetParentOf(DirectCast(selStructCurrent, Output)).Outputs
                        Case 4
                            selObject = LogFrame.GetParentOf(DirectCast(selStructCurrent, Activity)).Activities
                    End Select
                    intIndex = selObject.IndexOf(selStructCurrent)

                    With frmLogFrame.UndoBuffer
                        .Guid = selStructCurrent.Guid
                        .ObjectType = intSection
                        .Item = strSingularSection
                        .ActionIndex = eUndoActionList.Remove
                        .NewValue = Nothing
                        .OldValue = selStructCurrent
                        .Parent = selObject
                        .Index = intIndex
                        .PropertyName = ""
                    End With
                    frmLogFrame.AddToUndoList()

                    'And remove object
                    Grid.RemoveStruct(selStructCurrent)

                Else
                    ' Emptying saves a copy taken before the clear as the old value and the
                    ' emptied struct as the new value. The text, indicators, resources and
                    ' assumptions are cleared, with a purpose's target groups or an output's key
                    ' moments, while its outputs or activities stay.
                    With frmLogFrame.UndoBuffer
                        Using co As New ObjectCopy
                            .Guid = selStructCurrent.Guid
                            .ObjectType = intSection
                            .Item = strSingularSection
                            .ActionIndex = eUndoActionList.EmptyBuffer
                            .OldValue = co.CopyObject(selStructCurrent)
                            .Parent = selObject
                            .Index = intIndex
                            .PropertyName = ""
                        End Using
                    End With
                    With selStructCurrent
                        .RTF = ""
                        .Indicators.Clear()
                        .Resources.Clear()
                        .Assumptions.Clear()
                        If selStructCurrent.GetType Is GetType(Purpose) Then DirectCast(selStructCurrent, Purpose).TargetGroups.Clear()
                        If selStructCurrent.GetType Is GetType(Output) Then DirectCast(selStructCurrent, Output).KeyMoments.Clear()

                        frmLogFrame.UndoBuffer.NewValue = selStructCurrent
                        frmLogFrame.AddToUndoList()
                        selStructCleaned = selStructCurrent
                        boolFirstStruct = True
                    End With

                End If

            End If

            ' For an emptied struct, its first selected row stays with all child indexes set to
            ' -1, leaving one clean row; the later rows of the same struct are removed from Grid.
            If Not selGridRow.Struct Is Nothing And selGridRow.Struct Is selStructCleaned Then
                If boolFirstStruct = False Then
                    Grid.Remove(selGridRow)
                Else
                    'Turn the next rows into clean structs
                    With selGridRow
                        .IndicatorIndex = -1
                        .VerificationSourceIndex = -1
                        .ResourceIndex = -1
                        .AssumptionIndex = -1
                    End With

                End If
                boolFirstStruct = False
            End If

            selStructPrevious = selStructCurrent

        Next

    End Sub

    ''' <summary>
    ''' Records an undo Remove (ObjectType 20) for each distinct indicator, then removes the
    ''' indicators from their structs by index.
    ''' </summary>
    Private Sub DeleteIndicators()
        Dim intArrIndex, intIndex As Integer
        Dim arrStructIndexs(,) As Object
        Dim strItemDescription As String

        Dim selInd, selIndPrevious As Indicator
        selIndPrevious = Nothing

        Dim selStruct As Struct
        Dim selGridRow As GridRow

        ' Sized for one entry per row; only the first intArrIndex entries get filled.
        ReDim arrStructIndexs(SelectedGridRows.Count - 1, 1)

        strItemDescription = "Indicator "

        For intRow As Integer = 0 To SelectedGridRows.Count - 1

            selGridRow = SelectedGridRows(intRow)
            selInd = selGridRow.Indicator
            selStruct = selGridRow.Struct

            If Not selInd Is selIndPrevious And Not selInd Is Nothing Then

                'Store indexes for later
                arrStructIndexs(intArrIndex, 0) = selStruct
                arrStructIndexs(intArrIndex, 1) = selGridRow.IndicatorIndex
                intArrIndex += 1

                With frmLogFrame.UndoBuffer
                    .Guid = selInd.Guid
                    .ObjectType = 20
                    .Item = strItemDescription & selGridRow.IndSort
                    .ActionIndex = eUndoActionList.Remove
                    .NewValue = Nothing
                    .OldValue = selInd
                    .Parent = selStruct.Indicators
                    .Index = selStruct.Indicators.IndexOf(selInd)
                    .PropertyName = ""
                End With
                frmLogFrame.AddToUndoList()


            End If
            selIndPrevious = selInd

        Next

        'Remove from back to front to prevent index shifts
        For intArr As Integer = intArrIndex - 1 To 0 Step -1
            ' Removed from last to first, so the indexes stored for earlier entries stay valid.
            ' Example: with indexes 1 and 3 of one struct, removing 3 first leaves 1 in place,
            ' whereas removing 1 first would shift the old 3 to 2.
            selStruct = arrStructIndexs(intArr, 0)
            intIndex = arrStructIndexs(intArr, 1)
            selStruct.Indicators.Remove(intIndex)

        Next

    End Sub

    ''' <summary>
    ''' Same pattern as DeleteIndicators, for resources, with ObjectType 40.
    ''' </summary>
    Private Sub DeleteResources()
        Dim intArrIndex, intIndex As Integer
        Dim arrStructIndexs(,) As Object
        Dim strItemDescription As String

        Dim selRsc, selRscPrevious As Resource
        selRscPrevious = Nothing

        Dim selStruct As Struct
        Dim selGridRow As GridRow

        ReDim arrStructIndexs(SelectedGridRows.Count - 1, 1)

        strItemDescription = "Resource "

        For intRow As Integer = 0 To SelectedGridRows.Count - 1

            selGridRow = SelectedGridRows(intRow)
            selRsc = selGridRow.Resource
            selStruct = selGridRow.Struct

            If Not selRsc Is selRscPrevious And Not selRsc Is Nothing Then

                'Store indexes for later
                arrStructIndexs(intArrIndex, 0) = selStruct
                arrStructIndexs(intArrIndex, 1) = selGridRow.ResourceIndex
                intArrIndex += 1

                With frmLogFrame.UndoBuffer
                    .Guid = selRsc.Guid
                    .ObjectType = 40
                    .Item = strItemDescription & selGridRow.RscSort
                    .ActionIndex = eUndoActionList.Remove
                    .NewValue = Nothing
                    .OldValue = selRsc
                    .Parent = selStruct.Resources
                    .Index = selStruct.Resources.IndexOf(selRsc)
                    .PropertyName = ""
                End With
                frmLogFrame.AddToUndoList()


            End If
            selRscPrevious = selRsc

        Next

        'Remove from back to front to prevent index shifts
        For intArr As Integer = intArrIndex - 1 To 0 Step -1
            selStruct = arrStructIndexs(intArr, 0)
            intIndex = arrStructIndexs(intArr, 1)
            selStruct.Resources.Remove(intIndex)

        Next

    End Sub


    ''' <summary>
    ''' Every row with a verification source contributes it, with no repeat check, since each source
    ''' has a row of its own. The struct, indicator index and source index are stored and removed
    ''' from last to first, so lower sources of the same indicator go first and the earlier indexes
    ''' hold.
    ''' </summary>
    Private Sub DeleteVerificationSources()
        Dim intArrIndex As Integer
        Dim intIndex, intIndexOfParentInd As Integer

        'Array with parent structs, parent indicator indexes and the index of the verificationsource to be deleted
        Dim arrStructIndexs(,) As Object
        Dim strItemDescription As String

        Dim selVer As VerificationSource

        Dim selInd, selIndPrevious As Indicator
        selIndPrevious = Nothing

        Dim selStruct As Struct
        Dim selGridRow As GridRow

        ReDim arrStructIndexs(SelectedGridRows.Count - 1, 2)

        strItemDescription = "Verification source "

        For intRow As Integer = 0 To SelectedGridRows.Count - 1

            selGridRow = SelectedGridRows(intRow)
            selVer = selGridRow.VerificationSource
            selInd = selGridRow.Indicator
            selStruct = selGridRow.Struct

            If Not selVer Is Nothing Then

                'Store indexes for later
                arrStructIndexs(intArrIndex, 0) = selStruct
                arrStructIndexs(intArrIndex, 1) = selGridRow.IndicatorIndex
                arrStructIndexs(intArrIndex, 2) = selGridRow.VerificationSourceIndex
                intArrIndex += 1

                With frmLogFrame.UndoBuffer
                    .Guid = selVer.Guid
                    .ObjectType = 30
                    .Item = strItemDescription & selGridRow.VerSort
                    .ActionIndex = eUndoActionList.Remove
                    .NewValue = Nothing
                    .OldValue = selVer
                    .Parent = selInd.VerificationSources
                    .Index = selInd.VerificationSources.IndexOf(selVer)
                    .PropertyName = ""
                End With
                frmLogFrame.AddToUndoList()

            End If

        Next

        'Remove from back to front to prevent index shifts
        For intArr As Integer = intArrIndex - 1 To 0 Step -1
            selStruct = arrStructIndexs(intArr, 0)
            intIndex = arrStructIndexs(intArr, 1)
            intIndexOfParentInd = arrStructIndexs(intArr, 2)

            selStruct.Indicators(intIndex).VerificationSources.Remove(intIndexOfParentInd)
        Next

    End Sub

    ''' <summary>
    ''' Clears the budget items and the value of each resource in the selection. The undo entry
    ''' (ObjectType 41) keeps the plain value when there are no items and a copy of the item
    ''' collection otherwise; no parent is recorded, and the resource itself stays in place.
    ''' </summary>
    Private Sub DeleteResourceBudgets()
        Dim intArrIndex, intIndex As Integer
        Dim arrStructIndexs(,) As Object
        Dim strItemDescription As String

        Dim selRsc, selRscPrevious As Resource
        selRscPrevious = Nothing

        Dim selStruct As Struct
        Dim selGridRow As GridRow
        Dim co As ObjectCopy

        ReDim arrStructIndexs(SelectedGridRows.Count - 1, 2)

        strItemDescription = "Budget "

        For intRow As Integer = 0 To SelectedGridRows.Count - 1

            selGridRow = SelectedGridRows(intRow)
            selRsc = selGridRow.Resource
            selStruct = selGridRow.Struct

            If Not selRsc Is Nothing Then

                'Store indexes for later
                arrStructIndexs(intArrIndex, 0) = selStruct
                arrStructIndexs(intArrIndex, 1) = selGridRow.ResourceIndex
                intArrIndex += 1

                With frmLogFrame.UndoBuffer
                    .Guid = selRsc.Guid
                    .ObjectType = 41
                    .Item = strItemDescription & selGridRow.RscSort
                    .ActionIndex = eUndoActionList.Remove
                    .NewValue = Nothing
                    If selRsc.BudgetItems.Count = 0 Then
                        .OldValue = selRsc.BudgetValue
                    Else
                        co = New ObjectCopy
                        .OldValue = co.CopyCollection(selRsc.BudgetItems)
                    End If
                    .Parent = Nothing
                    .Index = 0
                    .PropertyName = ""
                End With
                frmLogFrame.AddToUndoList()


            End If

        Next

        'Remove from back to front to prevent index shifts
        For intArr As Integer = intArrIndex - 1 To 0 Step -1
            selStruct = arrStructIndexs(intArr, 0)
            intIndex = arrStructIndexs(intArr, 1)
            selStruct.Resources(intIndex).BudgetItems.Clear()
            selStruct.Resources(intIndex).BudgetValue = 0

        Next

    End Sub

    ''' <summary>
    ''' Same pattern as DeleteIndicators, for assumptions, with ObjectType 60.
    ''' </summary>
    Private Sub DeleteAssumptions()
        Dim intArrIndex, intIndex As Integer
        Dim arrStructIndexs(,) As Object

        Dim selAsm, selAsmPrevious As Assumption
        selAsmPrevious = Nothing

        Dim selStruct As Struct
        Dim selGridRow As GridRow

        ReDim arrStructIndexs(SelectedGridRows.Count - 1, 1)
        Dim strItemDescription As String = "Assumption "

        For intRow As Integer = 0 To SelectedGridRows.Count - 1

            selGridRow = SelectedGridRows(intRow)
            selAsm = selGridRow.Assumption
            selStruct = selGridRow.Struct

            If Not selAsm Is selAsmPrevious And Not selAsm Is Nothing Then

                'Store indexes for later
                arrStructIndexs(intArrIndex, 0) = selStruct
                arrStructIndexs(intArrIndex, 1) = selGridRow.AssumptionIndex
                intArrIndex += 1

                With frmLogFrame.UndoBuffer
                    .Guid = selAsm.Guid
                    .ObjectType = 60
                    .Item = strItemDescription & selGridRow.AsmSort
                    .ActionIndex = eUndoActionList.Remove
                    .NewValue = Nothing
                    .OldValue = selAsm
                    .Parent = selStruct.Assumptions
                    .Index = selStruct.Assumptions.IndexOf(selAsm)
                    .PropertyName = ""
                End With
                frmLogFrame.AddToUndoList()


            End If
            selAsmPrevious = selAsm

        Next

        'Remove from back to front to prevent index shifts
        For intArr As Integer = intArrIndex - 1 To 0 Step -1
            selStruct = arrStructIndexs(intArr, 0)
            intIndex = arrStructIndexs(intArr, 1)
            selStruct.Assumptions.Remove(intIndex)

        Next

    End Sub


#End Region

#End Region

#Region "Move cell: mouse click, up/down, sroll"
    Protected Overrides Sub OnCellClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' The base class runs first, so CurrentCell is already the clicked cell. Outside edit mode
        ' the cell is moved onto its merged cell's text column and top row, and the undo buffer is
        ' primed for the object there.
        MyBase.OnCellClick(e)
        If Not CurrentCell.IsInEditMode Then
            MoveCurrentCell(e.ColumnIndex, e.RowIndex, False)
            SetUndoBuffer()

        End If

        ' After a click onto another row, the row left behind has its height recomputed, for
        ' example after its text was edited.
        PrevRowIndex = CurrentRowIndex
        CurrentRowIndex = CurrentRow.Index

        If PrevRowIndex <> CurrentRowIndex And (PrevRowIndex >= 0 And PrevRowIndex <= Rows.Count - 1) Then SetRowHeight(PrevRowIndex)

    End Sub

    ''' <summary>
    ''' Fills frmLogFrame.UndoBuffer with the identity of the object under the current cell and a
    ''' StartBuffer action. ObjectType follows the numbering used throughout this class: section +
    ''' 10 for structs, 20 indicator, 30 verification source, 40 resource, 41 budget, 60 assumption.
    ''' Cells without an object leave the Guid, type and label at their defaults.
    ''' </summary>
    Private Sub SetUndoBuffer()
        Dim intUndoObjectType As Integer
        Dim guidView As Guid
        Dim strItem As String
        Dim selGridRow As GridRow

        Dim strCurColName As String

        strCurColName = Columns(CurrentCell.ColumnIndex).Name
        selGridRow = Grid(CurrentCell.RowIndex)

        strItem = ""

        Select Case strCurColName
            Case "StructRTF"
                If Not selGridRow.Struct Is Nothing Then
                    guidView = selGridRow.Struct.Guid
                    intUndoObjectType = selGridRow.Section + 10
                    Select Case selGridRow.Section
                        Case 1
                            strItem = My.Settings.setStruct1sing

                        Case 2
                            strItem = My.Settings.setStruct2sing

                        Case 3
                            strItem = My.Settings.setStruct3sing

                        Case 4
                            strItem = My.Settings.setStruct4sing

                    End Select
                    strItem = strItem & " " & selGridRow.StructSort
                End If

            Case "IndRTF"
                If Not selGridRow.MeansBudget Then
                    If Not selGridRow.Indicator Is Nothing Then
                        guidView = selGridRow.Indicator.Guid
                        intUndoObjectType = 20
                        strItem = "Indicator " & selGridRow.IndSort
                    End If
                Else
                    If Not selGridRow.Resource Is Nothing Then
                        guidView = selGridRow.Resource.Guid
                        intUndoObjectType = 40
                        strItem = "Resource " & selGridRow.RscSort
                    End If
                End If

            Case "VerRTF"
                If Not selGridRow.MeansBudget Then

                    If Not selGridRow.VerificationSource Is Nothing Then
                        guidView = selGridRow.VerificationSource.Guid
                        intUndoObjectType = 30
                        strItem = "Verification source " & selGridRow.VerSort
                    End If
                Else
                    If Not selGridRow.Resource Is Nothing Then
                        guidView = selGridRow.Resource.Guid
                        intUndoObjectType = 41
                        strItem = "Resource: total budget" & selGridRow.RscSort
                    End If
                End If


            Case "AsmRTF"
                If Not selGridRow.Assumption Is Nothing Then
                    guidView = selGridRow.Assumption.Guid
                    intUndoObjectType = 60
                    strItem = "Assumption " & selGridRow.AsmSort
                End If

        End Select

        With frmLogFrame.UndoBuffer
            .Guid = guidView
            .ObjectType = intUndoObjectType
            .Item = strItem
            .ActionIndex = eUndoActionList.StartBuffer
        End With

    End Sub


    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Tab is handled on key up. The cell steps to a neighbouring row and back, so the grid
        ' leaves and re-enters the row; MoveCurrentCell then takes it onto the text column and the
        ' merged cell, with Shift reversing the direction.
        If e.KeyCode = Keys.Tab Then

            Dim intColumnIndex As Integer
            Dim intRowIndex As Integer
            Dim boolShift As Boolean

            intColumnIndex = CurrentCell.ColumnIndex
            intRowIndex = CurrentRow.Index

            boolShift = e.Shift

            If intRowIndex = Me.RowCount - 1 Then
                CurrentCell = Me(intColumnIndex, intRowIndex - 1)
            Else
                CurrentCell = Me(intColumnIndex, intRowIndex + 1)
            End If

            CurrentCell = Me(intColumnIndex, intRowIndex)

            MoveCurrentCell(intColumnIndex, intRowIndex, boolShift)

            CurrentCell.Selected = True


            Me.Invalidate(rCurrentSel)

        End If

        MyBase.OnKeyUp(e)

    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Releasing the right button ends a drag: with Ctrl the items are copied (DragOp 1),
        ' otherwise they move (0), and Drop works from the insert line that Drag drew last.
        Me.Invalidate(rCurrentSel)

        If e.Button = Windows.Forms.MouseButtons.Right Then
            If ModifierKeys = Keys.Control Then
                DragOp = 1
            Else
                DragOp = 0
            End If
            Drop(e.X, e.Y)
        End If

        dragBoxFromMouseDown = Rectangle.Empty

        MyBase.OnMouseUp(e)

    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pTopLeft As New Point(Me.Location.X, Me.Location.Y)
        Dim pBottomLeft As New Point(Me.Location.X, Me.Location.Y + Me.Height)

        ' Only movement with the right button held drags. Within 50 pixels of the top or the
        ' bottom, measured against the control's Location, the grid scrolls one row per move
        ' event, unless it is already at the first row or the last row is shown.
        If (e.Button And Windows.Forms.MouseButtons.Right) = Windows.Forms.MouseButtons.Right Then

            If e.Y < pTopLeft.Y + 50 And FirstDisplayedScrollingRowIndex > 0 Then
                Me.FirstDisplayedScrollingRowIndex = Me.FirstDisplayedScrollingRowIndex - 1
            End If
            If e.Y > pBottomLeft.Y - 50 And Not Me.Rows(RowCount - 1).Displayed Then
                Me.FirstDisplayedScrollingRowIndex = Me.FirstDisplayedScrollingRowIndex + 1
            End If


            ' The cursor shows the drop kind: HSplit for a copy with Ctrl, Hand for a move.
            If ModifierKeys = Keys.Control Then
                Cursor.Current = Cursors.HSplit
            Else
                Cursor.Current = Cursors.Hand
            End If

            Me.Drag(e.X, e.Y)
        End If

        MyBase.OnMouseMove(e)

    End Sub
    'You can use a PreviewKeyDown, but it only triggers the paint function if you click on another program first.
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        ' The outline area is repainted after each selection change, so the red outline follows
        ' the new block.
        MyBase.OnSelectionChanged(e)
        Me.Invalidate(rCurrentSel)


    End Sub

#End Region

#Region "Column width changes"
    Protected Overrides Sub OnColumnWidthChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)

        ' Width changes during an edit are ignored, the base event included. Otherwise the cached
        ' images are dropped, since they were rendered for the old width, and row heights are
        ' reset on the next row paint.
        If Not IsCurrentCellInEditMode Then
            MyBase.OnColumnWidthChanged(e)
            RedrawCellImages()

            Me.boolResetRowHeights = True

            Me.Invalidate()
            Me.Invalidate(rCurrentSel)

        End If

    End Sub


    Protected Overrides Sub OnRowHeightChanged(ByVal e As System.Windows.Forms.DataGridViewRowEventArgs)

        MyBase.OnRowHeightChanged(e)
        InvalidateRow(e.Row.Index)


        Me.Invalidate(rCurrentSel)

    End Sub

    Protected Overrides Sub OnScroll(ByVal e As System.Windows.Forms.ScrollEventArgs)
        MyBase.OnScroll(e)
        Dim intColIndex As Integer

        ' Step 2 visits columns 0, 2, 4 and 6, the Nr columns, so their DisplayedCells width fits
        ' the rows now in view.
        For intColIndex = 0 To Me.ColumnCount - 1 Step 2
            Me.AutoResizeColumn(intColIndex)

        Next

        Me.Invalidate()
        Me.Invalidate(rCurrentSel)

    End Sub


#End Region

#Region "Selection"

#Region "Rectangle"


    ''' <summary>
    ''' Computes the selection outline rCurrentSel from SelectedCells, after widening the block to
    ''' whole Nr/text pairs and merged cells.
    ''' </summary>
    Sub SelectionRectangle()

        Dim intW As Integer
        Dim intH As Integer
        Dim intX As Integer
        Dim intY As Integer

        If Me.SelectedCells.Count > 0 Then

            ' borders finds the raw bounds and modify widens them; the outline is measured only
            ' after both.
            SelectionRectangle_borders()
            SelectionRectangle_modify()

            rowStartSelection = rowStart

            rCurrentSelFirst = Me.GetCellDisplayRectangle(colStart, rowStart, False)
            rCurrentSelLast = Me.GetCellDisplayRectangle(colEnd, rowEnd, False)

            ' X and Width come from the column rectangles, Y and Height from the rectangles of the
            ' first and last cells.
            Dim intXFirst As Integer = Me.GetColumnDisplayRectangle(colStart, True).X
            Dim intYFirst As Integer = rCurrentSelFirst.Y
            Dim intWFirst As Integer = Me.GetColumnDisplayRectangle(colStart, True).Width
            Dim intHFirst As Integer = rCurrentSelFirst.Height

            Dim intXLast As Integer = Me.GetColumnDisplayRectangle(colEnd, True).X
            Dim intYLast As Integer = rCurrentSelLast.Y
            Dim intWLast As Integer = Me.GetColumnDisplayRectangle(colEnd, True).Width
            Dim intHLast As Integer = rCurrentSelLast.Height

            ' Each branch picks the top-left corner and spans to the opposite cell. Example:
            ' columns 2 to 3 and rows 4 to 6 give x from column 2, width X(3) + W(3) - X(2), y
            ' from row 4 and height Y(6) + H(6) - Y(4).
            If rowStart = rowEnd And colStart = colEnd Then
                intX = intXFirst
                intY = intYFirst
                intW = intWFirst
                intH = intHFirst

            ElseIf rowStart < rowEnd And colStart = colEnd Then
                intX = intXFirst
                intY = intYFirst

                intW = intWFirst
                intH = intYLast + intHLast - intYFirst

            ElseIf rowStart > rowEnd And colStart = colEnd Then
                intX = intXLast
                intY = intYLast

                intW = intWLast
                intH = intYFirst + intHFirst - intYLast


            ElseIf rowStart = rowEnd And colStart < colEnd Then
                intX = intXFirst
                intY = intYFirst

                intW = intXLast + intWLast - intXFirst
                intH = intHFirst

            ElseIf rowStart = rowEnd And colStart > colEnd Then

                intX = intXLast
                intY = intYLast

                intW = intXFirst + intWFirst - intXLast
                intH = intHLast

            ElseIf rowStart < rowEnd And colStart < colEnd Then

                intX = intXFirst
                intY = intYFirst

                intW = intXLast + intWLast - intXFirst
                intH = intYLast + intHLast - intYFirst

            ElseIf rowStart > rowEnd And colStart < colEnd Then

                intX = intXFirst
                intY = intYLast

                intW = intXLast + intWLast - intXFirst
                intH = intYFirst + intHFirst - intYLast

            ElseIf rowStart < rowEnd And colStart > colEnd Then

                intX = intXLast
                intY = intYFirst

                intW = intXFirst + intWFirst - intXLast
                intH = intYLast + intHLast - intYFirst

            ElseIf rowStart > rowEnd And colStart > colEnd Then

                intX = intXLast
                intY = intYLast

                intW = intXFirst + intWFirst - intXLast
                intH = intYFirst + intHFirst - intYLast

            End If

            rCurrentSel.X = intX
            rCurrentSel.Y = intY

            ' The outline is 2 pixels narrower than the columns it spans.
            rCurrentSel.Width = intW - 2
            rCurrentSel.Height = intH

            ' When the computed bottom is -1 and the block's end row is not above the first
            ' displayed row, the outline is stretched down to the control's bottom.
            If rCurrentSel.Bottom = -1 And rowEnd >= FirstDisplayedScrollingRowIndex Then rCurrentSel.Height = Me.Bottom - rCurrentSel.Y - 1

            Dim intDisplayedRowCount As Integer
            intDisplayedRowCount = DisplayedRowCount(True)

            ' A top at or above 0 means the block starts above the view. If its start row is still
            ' in the displayed range, the outline begins below the column headers and is shortened
            ' by their height; otherwise it is cleared to an empty rectangle.
            If rCurrentSel.Y <= 0 Then

                If rowStart <= FirstDisplayedScrollingRowIndex + intDisplayedRowCount - 1 Then
                    rCurrentSel.Y = ColumnHeadersHeight
                    rCurrentSel.Height -= ColumnHeadersHeight
                Else
                    rCurrentSel = Nothing
                End If

            End If

        End If

    End Sub

#End Region

#Region "Rectangle: directions"
    Sub SelectionRectangle_borders()

        Dim intMax As Integer

        ' intMax is the last index of SelectedCells, or 0 when there is none.
        intMax = SelectedCells.Count - 1
        If intMax < 0 Then intMax = 0

        ' The direction compares the first and the last entry of SelectedCells, not the bounds
        ' computed below.
        If SelectedCells(0).RowIndex >= SelectedCells(intMax).RowIndex Then
            Vdir = 1
        Else
            Vdir = -1
        End If

        If SelectedCells(0).ColumnIndex >= SelectedCells(intMax).ColumnIndex Then
            Hdir = 1
        Else
            Hdir = -1

        End If

        'rowStart is the index of the first RowIndex (where a cell was clicked)

        If SelectedCells.Count = 0 Then
            rowStart = CurrentCell.RowIndex
            colStart = CurrentCell.ColumnIndex
        Else
            rowStart = SelectedCells.Item(0).RowIndex
            colStart = SelectedCells.Item(0).ColumnIndex
        End If

        'rowEnd is the highest RowIndex

        rowEnd = rowStart
        colEnd = colStart

        Dim i As Integer

        ' Minimum and maximum over all selected cells, starting from the first cell's row and
        ' column, so the bounds never reach beyond the selection.
        For i = 0 To SelectedCells.Count - 1

            If SelectedCells.Item(i).RowIndex < rowStart Then
                rowStart = SelectedCells.Item(i).RowIndex
            End If

            If SelectedCells.Item(i).RowIndex > rowEnd Then
                rowEnd = SelectedCells.Item(i).RowIndex
            End If

            If SelectedCells.Item(i).ColumnIndex < colStart Then
                colStart = SelectedCells.Item(i).ColumnIndex
            End If

            If SelectedCells.Item(i).ColumnIndex > colEnd Then
                colEnd = SelectedCells.Item(i).ColumnIndex
            End If
        Next

    End Sub
    Sub SelectionRectangle_modify()

        'Adjusts the selection to the merge type of the objects

        If Me.Columns(colStart).Name.Contains("RTF") Then
            ' A block that starts in a text column extends to its Nr column, one to the left, and
            ' one that ends in a Nr column extends to its text column. Example: IndRTF (3) on its
            ' own becomes columns 2 to 3.
            colStart -= 1
        End If

        If Me.Columns(colEnd).Name.Contains("Sort") Then
            colEnd += 1
        End If

        Dim boolMajorBreak As Boolean
        Dim i As Integer

        ' A block may not cross a section title row (RowType 1). Scanning down, rowEnd stops just
        ' above the first title row found; scanning up from rowEnd, rowStart starts just below the
        ' first one found. Example: rows 5 to 9 with a title at row 7 and Vdir 1 give rowEnd 6.
        If Vdir = 1 Then
            For i = rowStart To rowEnd
                If Grid(i).RowType = 1 And Not boolMajorBreak Then
                    boolMajorBreak = True
                    rowEnd = i - 1
                End If
            Next
        Else
            For i = rowEnd To rowStart Step -1
                If Grid(i).RowType = 1 And Not boolMajorBreak Then
                    boolMajorBreak = True
                    rowStart = i + 1
                End If
            Next
        End If

        ' rowEnd is kept at 0 or above, for example when the title row is the block's first row
        ' and that row is 0.
        If rowEnd < 0 Then rowEnd = 0
        SelectionRectangle_modify_merged()

    End Sub

    Sub SelectionRectangle_modify_merged()
        Dim intCorrection As Integer

        Dim selGridRow, selGridRowEnd As GridRow
        Dim StructSelStart, StructSelEnd As Struct
        Dim intStructIndexSelEnd As Integer

        Dim intStructIndexSelStart As Integer


        Dim strColName As String
        ' The block's first column decides which merge rule applies.
        strColName = Columns(colStart).Name
        selGridRow = Grid(rowStart)
        selGridRowEnd = Grid(rowEnd)

        StructSelStart = Nothing
        StructSelEnd = Nothing

        If My.Settings.setHideEmptyCells Then
            intCorrection = 1
        End If


        ' The Grid index of the first row of each end's struct; when the block is a single row,
        ' the end reuses the start's index.
        If Grid(rowStart).Struct IsNot Nothing Then
            StructSelStart = Grid(rowStart).Struct
            intStructIndexSelStart = Grid.GetIndexOfFirstStruct(StructSelStart)
        End If

        If Not Grid(rowEnd).Struct Is Nothing Then
            StructSelEnd = Grid(rowEnd).Struct
            If rowEnd = rowStart Then
                intStructIndexSelEnd = intStructIndexSelStart
            Else
                intStructIndexSelEnd = Grid.GetIndexOfFirstStruct(StructSelEnd)
            End If
        End If

        ' Struct columns widen to whole structs; Ind and Ver columns share the indicator rule, and
        ' Asm columns use the assumption rule.
        If strColName.Contains("Struct") Then
            SelectionRectangle_modify_merged_Struct(StructSelStart, intStructIndexSelStart, StructSelEnd, intStructIndexSelEnd)

            'Different merge types: Ind & ver
        ElseIf strColName.Contains("Ind") Or strColName.Contains("Ver") Then
            SelectionRectangle_modify_merged_Indicator(selGridRow, StructSelStart, intStructIndexSelStart, selGridRowEnd, StructSelEnd, intStructIndexSelEnd, strColName)

        ElseIf strColName.Contains("Ver") Then
            SelectionRectangle_modify_merged_VerificationSource(selGridRow, StructSelStart, intStructIndexSelStart, selGridRowEnd, StructSelEnd, intStructIndexSelEnd)

        ElseIf strColName.Contains("Asm") Then
            SelectionRectangle_modify_merged_Assumption(selGridRow, StructSelStart, intStructIndexSelStart, selGridRowEnd, StructSelEnd, intStructIndexSelEnd)

        End If
    End Sub

    ''' <summary>
    ''' rowStart moves to the start struct's first row, and rowEnd to the end struct's last row: its
    ''' first row plus RowCount less 1, or the first row itself when RowCount is 0. Example: an end
    ''' struct starting at row 12 with RowCount 3 gives rowEnd 14.
    ''' </summary>
    Sub SelectionRectangle_modify_merged_Struct(ByVal StartStruct As Struct, ByVal StartStructIndex As Integer, ByVal EndStruct As Struct, ByVal EndStructIndex As Integer)

        'merge : if startStructIndex > 0, first position is in cell (ie merged)
        If Not StartStruct Is Nothing Then rowStart = StartStructIndex

        If Not EndStruct Is Nothing Then
            If EndStructIndex >= 0 Then
                'Select the last position in the cell: from top to bottom
                rowEnd = EndStructIndex + EndStruct.RowCount
                If EndStruct.RowCount > 0 Then rowEnd -= 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Widens the block to whole indicators, or to the stretched empty area below them, on
    ''' non-budget rows; budget rows are left as they are.
    ''' </summary>
    Sub SelectionRectangle_modify_merged_Indicator(ByVal selGridRowStart As GridRow, ByVal StartStruct As Struct, ByVal StartStructIndex As Integer, ByVal selGridRowEnd As GridRow, ByVal EndStruct As Struct, ByVal EndStructIndex As Integer, ByVal strColName As String)

        'merge : if startStructIndex > 0, first position is in cell (ie merged)
        If strColName.Contains("Ver") Then
            ' In the Ver columns, a start row that has its own indicator (or resource) is not
            ' widened at all.
            If Not selGridRowStart.MeansBudget Then
                If Not selGridRowStart.Indicator Is Nothing Then Exit Sub
            Else
                If Not selGridRowStart.Resource Is Nothing Then Exit Sub
            End If
        End If


        If Not selGridRowStart.MeansBudget Then

            ' A start row with an indicator moves to that indicator's first row, found from the
            ' struct's first row plus the struct's count routine.
            If Not selGridRowStart.Indicator Is Nothing Then
                rowStart = StartStructIndex + StartStruct.CountIndicatorRowsFromStruct(selGridRowStart.IndicatorIndex)
                If strColName.Contains("Ver") Then
                    rowStart += selGridRowStart.Indicator.VerificationSources.Count
                End If
            ElseIf Not StartStruct Is Nothing Then
                ' A start row past the indicators, in a struct with more assumption rows than
                ' indicator rows, moves to the start of the stretched area: the first row plus
                ' RowCountIV, one less when empty cells are shown and there are indicators.
                If StartStruct.RowCountIV < StartStruct.RowCountAsm Then
                    rowStart = StartStructIndex + StartStruct.RowCountIV
                    If Not My.Settings.setHideEmptyCells And StartStruct.Indicators.Count > 0 Then rowStart -= 1

                End If
            End If

            ' The end row moves to the indicator's last row: the struct's first row plus the count
            ' routine, plus its source count when Ver is shown, less one when empty cells are
            ' shown and it has sources. Example: first row 10, count 2, three sources, Ver shown
            ' and empty cells shown give 10 + 2 + 3 - 1 = 14.
            If Not selGridRowEnd.Indicator Is Nothing Then
                'Select the last position in the cell
                rowEnd = EndStructIndex + EndStruct.CountIndicatorRowsFromStruct(selGridRowEnd.IndicatorIndex)
                If ShowVerColumn Then rowEnd += selGridRowEnd.Indicator.VerificationSources.Count
                If Not My.Settings.setHideEmptyCells And selGridRowEnd.Indicator.VerificationSources.Count > 0 Then rowEnd -= 1

            ElseIf Not EndStruct Is Nothing Then
                ' Past the indicators, the end extends to the struct's last assumption row when
                ' the Asm pair is shown.
                If EndStruct.RowCountIV < EndStruct.RowCountAsm Then
                    If ShowAsmColumn Then rowEnd = EndStructIndex + EndStruct.RowCountAsm - 1
                End If

            End If

        End If

    End Sub

    Sub SelectionRectangle_modify_merged_VerificationSource(ByVal selGridRowStart As GridRow, ByVal StartStruct As Struct, ByVal StartStructIndex As Integer, ByVal selGridRowEnd As GridRow, ByVal EndStruct As Struct, ByVal EndStructIndex As Integer)

        'merge : if startStructIndex > 0, first position is in cell (ie merged)
        If Not StartStruct Is Nothing Then
            If Not StartStruct.MeansBudget Then
                If StartStruct.RowCountIV < StartStruct.RowCountAsm And selGridRowStart.VerificationSource Is Nothing Then
                    rowStart = StartStructIndex + StartStruct.CountIndicatorRowsFromStruct(selGridRowStart.IndicatorIndex)
                End If
            End If
        End If

        If Not EndStruct Is Nothing Then
            If Not EndStruct.MeansBudget Then
                If EndStruct.RowCountIV < EndStruct.RowCountAsm And selGridRowEnd.VerificationSource Is Nothing Then
                    rowEnd = EndStructIndex + EndStruct.RowCountAsm - 1
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Widens the block over the stretched area below the last assumption when the struct has more
    ''' indicator (or resource) rows than assumption rows.
    ''' </summary>
    Sub SelectionRectangle_modify_merged_Assumption(ByVal selGridRowStart As GridRow, ByVal StartStruct As Struct, ByVal StartStructIndex As Integer, ByVal selGridRowEnd As GridRow, ByVal EndStruct As Struct, ByVal EndStructIndex As Integer)

        If Not selGridRowStart.MeansBudget Then

            If Not StartStruct Is Nothing Then
                ' A start row without an assumption moves to the struct's first row plus
                ' RowCountAsm, one less when there are assumptions, which is the last assumption's
                ' row.
                If StartStruct.RowCountIV > StartStruct.RowCountAsm AndAlso selGridRowStart.Assumption Is Nothing Then
                    'Merge : If startStructIndex > 0, first position is in cell (ie merged)
                    rowStart = StartStructIndex + StartStruct.RowCountAsm
                    If StartStruct.Assumptions.Count > 0 Then rowStart -= 1
                End If
            End If

            If Not EndStruct Is Nothing Then
                ' The end moves to the struct's last indicator row; with empty cells hidden, it
                ' also does so when the end row holds the struct's last assumption.
                If EndStruct.RowCountIV > EndStruct.RowCountAsm Then
                    If selGridRowEnd.Assumption Is Nothing Then
                        'Select the last position in the cell

                        rowEnd = EndStructIndex + EndStruct.RowCountIV - 1
                    ElseIf My.Settings.setHideEmptyCells And EndStruct.Assumptions.Count > 0 Then
                        If EndStruct.Assumptions.IndexOf(selGridRowEnd.Assumption) = EndStruct.Assumptions.Count - 1 Then
                            'This enlarges the line when a column is hidden
                            rowEnd = EndStructIndex + EndStruct.RowCountIV - 1
                        End If

                    End If
                End If
            End If
        Else

            ' Budget rows use RowCountRB, and here the step back onto the last assumption's row
            ' happens only when empty cells are shown.
            If Not StartStruct Is Nothing Then
                If StartStruct.RowCountRB > StartStruct.RowCountAsm Then
                    If selGridRowStart.Assumption Is Nothing Then
                        'Merge : If startStructIndex > 0, first position is in cell (ie merged)
                        rowStart = StartStructIndex + StartStruct.RowCountAsm
                        If Not My.Settings.setHideEmptyCells And StartStruct.Assumptions.Count > 0 Then rowStart -= 1
                    End If
                End If
            End If

            If Not EndStruct Is Nothing Then
                If EndStruct.RowCountRB > EndStruct.RowCountAsm Then
                    If selGridRowEnd.Assumption Is Nothing Then


                        rowEnd = EndStructIndex + EndStruct.RowCountRB - 1

                    End If
                End If
            End If
        End If


    End Sub
#End Region

#End Region

#Region "Drag and drop"

#Region "Drag"

    ''' <summary>
    ''' Follows the mouse during a right-button drag (called from OnMouseMove). The first call of a
    ''' drag takes the selected block, as SelectionRectangle widens it, as the dragged cells; Drop
    ''' clears them again. Every call puts the insert line on top of the merged cell under the
    ''' mouse, across its Nr/text pair, and draws it: Drop hit-tests pStartInsertLine and inserts
    ''' the dragged items before the item there.
    ''' </summary>
    Sub Drag(ByVal x As Integer, ByVal y As Integer)
        Dim dragInfo As DataGridView.HitTestInfo = Me.HitTest(x, y)
        Dim intCol, intRow As Integer
        Dim rSort, rRTF As Rectangle

        ' First call of a drag: the outline is recomputed and the widened block saved as the
        ' dragged range; later calls keep it until Drop sets rowStartDrag back to -1.
        If rowStartDrag = -1 Then
            SelectionRectangle()
            rowStartDrag = rowStart
            rowEndDrag = rowEnd
            colStartDrag = colStart
            colEndDrag = colEnd
            strDragColName = Columns(colStartDrag).Name
        End If

        ' Outside the cells (headers, empty area) the insert line stays where it was.
        If dragInfo.Type <> DataGridViewHitTestType.Cell Then Exit Sub

        ' The Nr column of the pair comes first; on data rows the line goes up to the top of the
        ' merged cell, unless that row is scrolled out of view.
        intCol = dragInfo.ColumnIndex
        If Columns(intCol).Name.Contains("RTF") Then intCol -= 1
        intRow = dragInfo.RowIndex
        ' MoveCurrentCell_MergedCell keys on text column names, hence intCol + 1; it moves intRow
        ' to the top of the merged cell.
        If Grid(intRow).RowType = GridRow.enuRowType.rowNormal Then MoveCurrentCell_MergedCell(intCol + 1, intRow)

        rSort = GetCellDisplayRectangle(intCol, intRow, False)
        ' An empty rectangle means that top row is scrolled out of view; the line then goes on the
        ' row under the mouse.
        If rSort.IsEmpty Then
            intRow = dragInfo.RowIndex
            rSort = GetCellDisplayRectangle(intCol, intRow, False)
        End If
        rRTF = GetCellDisplayRectangle(intCol + 1, intRow, False)

        ' The line runs one pixel inside the top edge of the Nr cell, across to the right edge of
        ' its text cell.
        pStartInsertLine = New Point(rSort.Left + 1, rSort.Top + 1)
        pEndInsertLine = New Point(rRTF.Right - 1, rSort.Top + 1)

        If pStartInsertLine <> pStartInsertLineOld Or pEndInsertLine <> pEndInsertLineOld Then
            ' The strip of the old line is repainted before the new line is drawn.
            rClear = New Rectangle(pStartInsertLineOld.X - 1, pStartInsertLineOld.Y - 2, pEndInsertLineOld.X - pStartInsertLineOld.X + 2, 4)
            ' Update repaints the invalidated strip at once, before the new line is drawn on a
            ' Graphics from CreateGraphics. That line is not kept anywhere, so any later repaint
            ' of the area removes it.
            Invalidate(rClear)
            Update()

            Using g As Graphics = Me.CreateGraphics, penInsert As New Pen(Color.Red, 2)
                g.DrawLine(penInsert, pStartInsertLine, pEndInsertLine)
            End Using

            pStartInsertLineOld = pStartInsertLine
            pEndInsertLineOld = pEndInsertLine
        End If
    End Sub

#End Region

#Region "Drop"


    Sub Drop(ByVal mouseX As Integer, ByVal mouseY As Integer)

        Dim dropInfo As DataGridView.HitTestInfo
        Dim cellDrop As DataGridViewCell
        Dim rowDrop As DataGridViewRow
        Dim strDropColName As String

        ' The hit test uses the start of the insert line, not the mouse, so the drop goes where
        ' the line was shown.
        dropInfo = Me.HitTest(pStartInsertLine.X, pStartInsertLine.Y)

        If dropInfo.Type = DataGridViewHitTestType.Cell Then

            ' A hit on the grid's last row takes its cell from the row above; only the cell's
            ' column is read from it.
            If dropInfo.RowIndex < RowCount - 1 Then
                cellDrop = Me(dropInfo.ColumnIndex, dropInfo.RowIndex)
            Else
                cellDrop = Me(dropInfo.ColumnIndex, RowCount - 2)
            End If

            rowDrop = Rows(dropInfo.RowIndex)

            strDropColName = Columns(cellDrop.ColumnIndex).Name

            Dim selStruct As Struct

            Dim selInd As Indicator
            Dim selRsc As Resource
            Dim strSourceSort As String = ""

            Dim selGridRow As GridRow

            Dim alOtherTypes As New ArrayList
            Dim selStructs As New Structs

            selStruct = New Struct

            selInd = Nothing
            selRsc = Nothing

            Dim intNewIndex As Integer

            ' intNewIndex starts as the drop row and ends as the row that the current cell moves
            ' to after the reload.
            intNewIndex = dropInfo.RowIndex
            DropGridRow = Grid(intNewIndex)

            'If the sort type = titlerow or empty row, get the parent struct
            If DropGridRow.RowType <> 0 Then DropGridRow = Grid(intNewIndex - 1)

            ' The source kind is the kind of the dragged block's first column.
            strSourceSort = Columns(colStartDrag).Name

            ' The dragged rows are collected from the range saved on the first Drag call.
            For n As Integer = rowStartDrag To rowEndDrag
                selGridRow = Grid(n)
                SelectedGridRows.Add(selGridRow)
            Next

            If SelectedGridRows.Count > 0 Then

                ' All copies are inserted first; for a move the originals are removed after that.
                Drop_DropCells(strDropColName, strSourceSort)

                'Everything has been copied. Check whether anything must be removed before giving it a new address
                If DragOp = 0 AndAlso dropInfo.RowIndex > rowStart Then
                    ' A move below the start of the selection shifts the target up by the number
                    ' of dragged rows, since those rows are removed above it. Example: rows 4 and
                    ' 5 dropped on row 10 leave the current cell on row 8.
                    intNewIndex -= SelectedGridRows.Count
                End If

                Drop_RemoveDragged(strDropColName, DragOp)

                SelectedGridRows.Clear()
                ' Grid is rebuilt from the LogFrame, which now holds the copies and, after a move,
                ' no longer the originals.
                Reload()
                CurrentCell = Me(strDropColName, intNewIndex)

            Else
                Invalidate(rClear)
            End If

            Invalidate()

            ' Resetting the range makes the next Drag start a new block.
            rowStartDrag = -1
            rowEndDrag = -1
            colStartDrag = -1
            colEndDrag = -1

        End If

    End Sub

#Region "Drop: Duplicate cells"

    Private Sub Drop_DropCells(ByVal strDropColName As String, ByVal strSourceColName As String)
        Dim intParentIndex As Integer
        ' The drop row's grid index is the position at which the routines that insert GridRows put
        ' them.
        intParentIndex = Grid.IndexOf(DropGridRow)

        ' The drop column and the drop row's section or budget flag choose the target kind. The
        ' dragged column's kind is passed on, so each routine can tell a copy of the same kind
        ' from a text-only drop.
        Select Case strDropColName
            Case "StructSort", "StructRTF"
                Select Case DropGridRow.Section
                    Case 1
                        Drop_DropCells_DropGoal(strSourceColName, intParentIndex)

                    Case 2
                        Drop_DropCells_DropPurpose(strSourceColName, intParentIndex)

                    Case 3
                        Drop_DropCells_DropOutput(strSourceColName, intParentIndex)

                    Case 4
                        Drop_DropCells_DropActivity(strSourceColName, intParentIndex)

                End Select

            Case "IndSort", "IndRTF"
                If Not DropGridRow.MeansBudget Then
                    Drop_DropCells_DropIndicator(strSourceColName, intParentIndex)
                Else
                    Drop_DropCells_DropResource(strSourceColName, intParentIndex)
                End If

            Case "VerSort", "VerRTF"
                If Not DropGridRow.MeansBudget Then
                    Drop_DropCells_DropVerificationSource(strSourceColName, intParentIndex)
                Else
                    Drop_DropCells_DropBudgetItem(strSourceColName, intParentIndex)
                End If

            Case "AsmRTF", "AsmSort"
                Drop_DropCells_DropAssumption(strSourceColName, intParentIndex)

        End Select

    End Sub

    'Manage data when there is a type mismatch
    Private Function Drop_ListOtherTypes() As ArrayList
        ' Lists the distinct objects of the dragged column's kind, skipping rows without one and
        ' repeats of the previous row; budget rows in the Ver column add nothing. Callers use only
        ' each object's RTF, so any kind can be dropped into another as text.
        Dim alOtherTypes As New ArrayList

        Dim selStruct As Struct = Nothing
        Dim selInd As Indicator = Nothing
        Dim selVer As VerificationSource = Nothing
        Dim selRsc As Resource = Nothing
        Dim selBud As BudgetItem = Nothing
        Dim selAsm As Assumption = Nothing
        Dim selGridRow As GridRow

        For Each selGridRow In SelectedGridRows
            Select Case strDragColName
                Case "StructSort", "StructRTF"
                    If Not selGridRow.Struct Is selStruct Then
                        If Not selGridRow.Struct Is Nothing Then alOtherTypes.Add(selGridRow.Struct)
                        selStruct = selGridRow.Struct
                    End If
                Case "IndSort", "IndRTF"
                    If Not selGridRow.MeansBudget Then
                        If Not selGridRow.Indicator Is selInd Then
                            If Not selGridRow.Indicator Is Nothing Then alOtherTypes.Add(selGridRow.Indicator)
                            selInd = selGridRow.Indicator
                        End If
                    Else
                        If Not selGridRow.Resource Is selRsc Then
                            If Not selGridRow.Resource Is Nothing Then alOtherTypes.Add(selGridRow.Resource)
                            selRsc = selGridRow.Resource
                        End If
                    End If
                Case "VerSort", "VerRTF"
                    If Not selGridRow.MeansBudget Then
                        If Not selGridRow.VerificationSource Is selVer Then
                            If Not selGridRow.VerificationSource Is Nothing Then alOtherTypes.Add(selGridRow.VerificationSource)
                            selVer = selGridRow.VerificationSource
                        End If
                    End If

                Case "AsmSort", "AsmRTF"
                    If Not selGridRow.Assumption Is selAsm Then
                        If Not selGridRow.Assumption Is Nothing Then alOtherTypes.Add(selGridRow.Assumption)
                        selAsm = selGridRow.Assumption
                    End If

            End Select


        Next

        Return alOtherTypes

    End Function

#Region "Drop: goals"

    ''' <summary>
    ''' Inserts copies of the dragged goals into Goals, before the drop row's goal, or at the end
    ''' when the drop is on the title row or on a row whose struct is not in Goals.
    ''' </summary>
    Private Sub Drop_DropCells_DropGoal(ByVal strSourceColumn As String, ByVal intNewPos As Integer)
        Dim selGoalDropped As Goal
        Dim intIndexOfDropObject As Integer

        Dim objType As LogFrame.ObjectTypes = LogFrame.ObjectTypes.Goal

        If DropGridRow.RowType = 1 Then
            intIndexOfDropObject = Goals.Count
        Else
            intIndexOfDropObject = Goals.IndexOf(DropGridRow.Struct)
            If intIndexOfDropObject = -1 Then intIndexOfDropObject = Goals.Count
        End If

        Dim strObjName As String
        strObjName = My.Settings.setStruct1sing & " " & intIndexOfDropObject.ToString

        selGoalDropped = Nothing

        Dim alStructs As ArrayList

        ' The same-kind copy is used only when the block came from a Struct column and its first
        ' row holds a Goal.
        selGoalDropped = TryCast(SelectedGridRows(0).Struct, Goal)

        If strSourceColumn.Contains("Struct") And Not selGoalDropped Is Nothing Then

            Dim selGoalPrevious, selGoalSource As Goal

            Dim selGridRow As GridRow

            selGoalPrevious = Nothing
            selGoalSource = Nothing

            For Each selGridRow In SelectedGridRows
                selGoalDropped = TryCast(selGridRow.Struct, Goal)

                ' Each run of rows with the same goal yields one deep copy, set to section 1 and
                ' inserted at the advancing index, so the dragged order is kept; a run of rows
                ' without a goal yields a new empty goal. Example: two goals dropped before index
                ' 1 land at 1 and 2.
                If Not selGoalDropped Is selGoalPrevious Then

                    selGoalDropped = TryCast(selGridRow.Struct, Goal)

                    'First insert a goal (mandatory)

                    selGoalSource = New Goal
                    If Not selGoalDropped Is Nothing Then

                        Using c As New ObjectCopy
                            selGoalSource = DirectCast(c.CopyObject(selGoalDropped), Goal)
                        End Using

                    End If

                    selGoalSource.Section = 1
                    Goals.Insert(intIndexOfDropObject, selGoalSource)

                    strObjName = My.Settings.setStruct1sing & " " & intIndexOfDropObject.ToString

                    ' Each insert gets its own undo Insert entry, with Goals as the parent and the
                    ' index used.
                    frmLogFrame.SetUndoBuffer(selGoalSource.Guid, objType, strObjName, eUndoActionList.Insert, selGoalSource, Nothing, LogFrame.Goals, intIndexOfDropObject, "")
                    frmLogFrame.AddToUndoList()
                    intIndexOfDropObject += 1

                End If

                selGoalPrevious = selGoalDropped

            Next
        Else
            'Different type of selection, incl strings
            'Add struct first, then duplicate rows

            alStructs = Drop_ListOtherTypes()

            ' Otherwise each listed object becomes a new goal holding its text; a struct source
            ' also brings deep copies of its indicators and assumptions.
            For i As Integer = 0 To alStructs.Count - 1

                selGoalDropped = New Goal
                selGoalDropped.RTF = alStructs(i).RTF

                If TypeOf (alStructs(i)) Is Struct Then
                    With CType(alStructs(i), Struct)
                        'Clone the objects.
                        Using c As New ObjectCopy
                            selGoalDropped.Indicators = c.CopyCollection(.Indicators)
                            selGoalDropped.Assumptions = c.CopyCollection(.Assumptions)
                        End Using

                    End With

                End If

                Goals.Insert(intIndexOfDropObject, selGoalDropped)

                strObjName = My.Settings.setStruct1sing & " " & intIndexOfDropObject.ToString

                frmLogFrame.SetUndoBuffer(selGoalDropped.Guid, objType, strObjName, eUndoActionList.Insert, selGoalDropped, Nothing, LogFrame.Goals, intIndexOfDropObject, "")
                frmLogFrame.AddToUndoList()
                intIndexOfDropObject += 1
                intNewPos += 1

            Next
        End If
    End Sub

#End Region

#Region "Drop: purposes"

    ''' <summary>
    ''' Inserts purposes as DropGoal does, and also inserts one GridRow per dragged row at
    ''' intNewPos, each pointing at the new copy with the source row's indexes.
    ''' </summary>
    Private Sub Drop_DropCells_DropPurpose(ByVal strSourceColumn As String, ByVal intNewPos As Integer)
        Dim selPurposeDropped As Purpose
        Dim intIndexOfDropObject As Integer

        Dim objType As LogFrame.ObjectTypes = LogFrame.ObjectTypes.Purpose

        If DropGridRow.RowType = 1 Then
            intIndexOfDropObject = Purposes.Count
        Else
            intIndexOfDropObject = Purposes.IndexOf(DropGridRow.Struct)
            If intIndexOfDropObject = -1 Then intIndexOfDropObject = Purposes.Count
        End If

        Dim strObjName As String
        strObjName = My.Settings.setStruct2sing & " " & intIndexOfDropObject.ToString

        selPurposeDropped = Nothing

        Dim alStructs As ArrayList

        selPurposeDropped = TryCast(SelectedGridRows(0).Struct, Purpose)

        If strSourceColumn.Contains("Struct") And Not selPurposeDropped Is Nothing Then

            Dim selPurposePrevious, selPurposeSource As Purpose

            Dim selGridRowDestination As GridRow
            Dim selGridRow As GridRow

            selPurposePrevious = Nothing
            selPurposeSource = Nothing

            For Each selGridRow In SelectedGridRows
                selPurposeDropped = TryCast(selGridRow.Struct, Purpose)

                If Not selPurposeDropped Is selPurposePrevious Then

                    'First insert a purpose (mandatory)
                    selPurposeSource = New Purpose
                    If Not selPurposeDropped Is Nothing Then

                        Using c As New ObjectCopy
                            selPurposeSource = DirectCast(c.CopyObject(selPurposeDropped), Purpose)
                        End Using

                    End If

                    selPurposeSource.Section = 2
                    Purposes.Insert(intIndexOfDropObject, selPurposeSource)

                    strObjName = My.Settings.setStruct2sing & " " & intIndexOfDropObject.ToString
                    frmLogFrame.SetUndoBuffer(selPurposeSource.Guid, objType, strObjName, eUndoActionList.Insert, selPurposeSource, Nothing, LogFrame.Purposes, intIndexOfDropObject, "")
                End If

                ' The new row's StructSort is read below for the undo label, so the row is
                ' inserted before AddToUndoList.
                selGridRowDestination = New GridRow(2, selGridRow.IndicatorIndex, selGridRow.VerificationSourceIndex, selGridRow.AssumptionIndex, selPurposeSource)

                Grid.Insert(intNewPos, selGridRowDestination)
                If Not selPurposeDropped Is selPurposePrevious Then
                    ' A purpose with outputs is labelled with the new row's Nr, one without
                    ' outputs with the number before it, from GetPreviousSortNumber.
                    If selPurposeDropped.Outputs.Count > 0 Then
                        frmLogFrame.UndoBuffer.Item = "Purpose " & selGridRowDestination.StructSort
                    Else
                        frmLogFrame.UndoBuffer.Item = "Purpose " & LogFrame.GetPreviousSortNumber(selGridRowDestination.StructSort)

                    End If
                    frmLogFrame.AddToUndoList()
                    intIndexOfDropObject += 1
                End If
                selGridRowDestination = Nothing

                intNewPos += 1
                selPurposePrevious = selPurposeDropped

            Next
        Else

            alStructs = Drop_ListOtherTypes()

            For i As Integer = 0 To alStructs.Count - 1

                selPurposeDropped = New Purpose
                selPurposeDropped.RTF = alStructs(i).RTF

                If TypeOf (alStructs(i)) Is Struct Then
                    With CType(alStructs(i), Struct)
                        'Clone the objects.
                        Using c As New ObjectCopy
                            selPurposeDropped.Indicators = c.CopyCollection(.Indicators)
                            selPurposeDropped.Assumptions = c.CopyCollection(.Assumptions)
                        End Using

                    End With

                End If

                Purposes.Insert(intIndexOfDropObject, selPurposeDropped)

                strObjName = My.Settings.setStruct2sing & " " & intIndexOfDropObject.ToString
                frmLogFrame.SetUndoBuffer(selPurposeDropped.Guid, objType, strObjName, eUndoActionList.Insert, selPurposeDropped, Nothing, LogFrame.Purposes, intIndexOfDropObject, "")
                ' A text-only drop adds one GridRow per new purpose.
                Dim selGridRowDestination As New GridRow(2, selPurposeDropped)
                Grid.Insert(intNewPos, selGridRowDestination)
                If selPurposeDropped.Outputs.Count > 0 Then
                    frmLogFrame.UndoBuffer.Item = My.Settings.setStruct2sing & " " & selGridRowDestination.StructSort
                Else
                    frmLogFrame.UndoBuffer.Item = My.Settings.setStruct2sing & " " & LogFrame.GetPreviousSortNumber(selGridRowDestination.StructSort)
                End If
                frmLogFrame.AddToUndoList()
                intIndexOfDropObject += 1
                selGridRowDestination = Nothing
                intNewPos += 1

            Next
        End If
    End Sub


#End Region

#Region "Drop: outputs"
    ''' <summary>
    ''' Finds the parent purpose for the drop and inserts outputs into its Outputs, with GridRows,
    ''' as DropPurpose does.
    ''' </summary>
    Private Sub Drop_DropCells_DropOutput(ByVal strSourceColumn As String, ByVal intNewPos As Integer)
        Dim selParentPurpose As Purpose = Nothing
        Dim objType As LogFrame.ObjectTypes
        Dim intIndexOfDropObject As Integer
        Dim selOutputDropped As Output
        Dim strObjName As String
        Dim gr As GridRow

        ' The parent comes from the drop row's output. A row without one looks at the row above: a
        ' title row gives the first purpose, a purpose row (RowType 2) gives that purpose, and any
        ' other row the parent of its output. The last purpose is the fallback when none is found.
        If DropGridRow.Struct IsNot Nothing Then
            selParentPurpose = LogFrame.GetParentOf(DirectCast(DropGridRow.Struct, Output))

        Else
            gr = Grid(Grid.IndexOf(DropGridRow) - 1)

            If gr.RowType = 1 Then
                selParentPurpose = Purposes(0)
            ElseIf gr.RowType = 2 Then
                selParentPurpose = DirectCast(gr.Struct, Purpose)
            Else
                selParentPurpose = LogFrame.GetParentOf(DirectCast(gr.Struct, Output))
            End If

        End If

        If selParentPurpose Is Nothing Then selParentPurpose = Purposes(Purposes.Count - 1)

        objType = LogFrame.ObjectTypes.Output

        ' Inserted before the drop row's output in the parent, or at the end.
        intIndexOfDropObject = selParentPurpose.Outputs.IndexOf(DropGridRow.Struct)
        If intIndexOfDropObject = -1 Then intIndexOfDropObject = selParentPurpose.Outputs.Count

        strObjName = My.Settings.setStruct3sing & " " & intIndexOfDropObject.ToString

        selOutputDropped = Nothing
        Dim alStructs As ArrayList

        selOutputDropped = TryCast(SelectedGridRows(0).Struct, Output)

        If strSourceColumn.Contains("Struct") And Not selOutputDropped Is Nothing Then

            Dim selOutputPrevious, selOutputSource As Output
            Dim selGridRowDestination As GridRow
            Dim selGridRow As GridRow

            selOutputPrevious = Nothing
            selOutputSource = Nothing

            For Each selGridRow In SelectedGridRows
                selOutputDropped = TryCast(selGridRow.Struct, Output)

                If Not selOutputDropped Is selOutputPrevious Then

                    selOutputSource = New Output
                    If Not selOutputDropped Is Nothing Then

                        Using c As New ObjectCopy
                            selOutputSource = DirectCast(c.CopyObject(selOutputDropped), Output)
                        End Using

                    End If

                    selOutputSource.Section = 3
                    selParentPurpose.Outputs.Insert(intIndexOfDropObject, selOutputSource)

                    strObjName = My.Settings.setStruct3sing & " " & intIndexOfDropObject.ToString
                    frmLogFrame.SetUndoBuffer(selOutputSource.Guid, objType, strObjName, eUndoActionList.Insert, selOutputSource, Nothing, selParentPurpose.Outputs, intIndexOfDropObject, "")
                End If

                selGridRowDestination = New GridRow(3, selGridRow.IndicatorIndex, selGridRow.VerificationSourceIndex, selGridRow.AssumptionIndex, selOutputSource)

                Grid.Insert(intNewPos, selGridRowDestination)
                If Not selOutputDropped Is selOutputPrevious Then
                    If selOutputDropped.Activities.Count > 0 Then
                        frmLogFrame.UndoBuffer.Item = My.Settings.setStruct3sing & " " & selGridRowDestination.StructSort
                    Else
                        frmLogFrame.UndoBuffer.Item = My.Settings.setStruct3sing & " " & LogFrame.GetPreviousSortNumber(selGridRowDestination.StructSort)

                    End If
                    frmLogFrame.AddToUndoList()
                    intIndexOfDropObject += 1
                End If
                selGridRowDestination = Nothing

                intNewPos += 1
                selOutputPrevious = selOutputDropped

            Next
        Else
            'Different type of selection, incl strings
            'Add struct first, then duplicate rows

            alStructs = Drop_ListOtherTypes()

            For i As Integer = 0 To alStructs.Count - 1

                selOutputDropped = New Output
                selOutputDropped.RTF = alStructs(i).RTF

                If TypeOf (alStructs(i)) Is Struct Then
                    With CType(alStructs(i), Struct)
                        'Clone the objects.
                        Using c As New ObjectCopy
                            selOutputDropped.Indicators = c.CopyCollection(.Indicators)
                            selOutputDropped.Assumptions = c.CopyCollection(.Assumptions)
                        End Using

                    End With

                End If

                selParentPurpose.Outputs.Insert(intIndexOfDropObject, selOutputDropped)

                ' In a text-only drop the undo label first uses the number before the drop row's
                ' Nr; it is replaced below once the new GridRow exists.
                strObjName = My.Settings.setStruct3sing & " " & LogFrame.GetPreviousSortNumber(DropGridRow.StructSort)
                frmLogFrame.SetUndoBuffer(selOutputDropped.Guid, objType, strObjName, eUndoActionList.Insert, selOutputDropped, Nothing, selParentPurpose.Outputs, intIndexOfDropObject, "")
                Dim selGridRowDestination As New GridRow(3, selOutputDropped)
                Grid.Insert(intNewPos, selGridRowDestination)
                If selOutputDropped.Activities.Count > 0 Then
                    frmLogFrame.UndoBuffer.Item = My.Settings.setStruct3sing & " " & selGridRowDestination.StructSort
                Else
                    frmLogFrame.UndoBuffer.Item = My.Settings.setStruct3sing & " " & LogFrame.GetPreviousSortNumber(selGridRowDestination.StructSort)
                End If
                frmLogFrame.AddToUndoList()
                intIndexOfDropObject += 1
                selGridRowDestination = Nothing
                intNewPos += 1

            Next
        End If
    End Sub

#End Region

#Region "Drop: activities"
    ''' <summary>
    ''' Finds the parent output and inserts activities into its Activities, with GridRows, as
    ''' DropOutput does.
    ''' </summary>
    Private Sub Drop_DropCells_DropActivity(ByVal strSourceColumn As String, ByVal intNewPos As Integer)
        Dim selParentStruct As Struct = DropGridRow.Struct
        Dim selParentOutput As Output = Nothing
        Dim objType As LogFrame.ObjectTypes
        Dim intIndexOfDropObject As Integer
        Dim selActivityDropped As Activity
        Dim strObjName As String
        Dim gr As GridRow
        Dim oSel As Struct
        Dim pSel As Purpose

        If selParentStruct IsNot Nothing Then
            selParentOutput = LogFrame.GetParentOf(DirectCast(selParentStruct, Activity))

        Else
            ' When the drop row has no activity, the row above decides: a purpose gives its first
            ' output, one being created if it has none; an output is used itself; an activity
            ' gives its parent.
            gr = Grid(Grid.IndexOf(DropGridRow) - 1)
            oSel = gr.Struct
            If oSel IsNot Nothing Then
                If oSel.GetType Is GetType(Purpose) Then
                    pSel = CType(oSel, Purpose)
                    If pSel.Outputs.Count = 0 Then pSel.Outputs.Add(New Output)
                    selParentOutput = DirectCast(oSel, Purpose).Outputs(0)
                ElseIf oSel.GetType Is GetType(Output) Then
                    selParentOutput = CType(oSel, Output)
                Else
                    selParentOutput = LogFrame.GetParentOf(DirectCast(oSel, Activity))
                End If

            End If

        End If

        objType = LogFrame.ObjectTypes.Activity
        ' Inserted before the drop row's activity, or at the end when the row has none.
        intIndexOfDropObject = -1
        If Not selParentStruct Is Nothing Then intIndexOfDropObject = selParentOutput.Activities.IndexOf(DirectCast(selParentStruct, Activity))
        If intIndexOfDropObject = -1 Then intIndexOfDropObject = selParentOutput.Activities.Count

        strObjName = My.Settings.setStruct4sing & " " & intIndexOfDropObject.ToString

        selActivityDropped = Nothing
        Dim alStructs As ArrayList

        selActivityDropped = TryCast(SelectedGridRows(0).Struct, Activity)

        If strSourceColumn.Contains("Struct") And Not selActivityDropped Is Nothing Then

            Dim selActivityPrevious, selActivitySource As Activity

            Dim selGridRowDestination As GridRow
            Dim selGridRow As GridRow

            selActivityPrevious = Nothing
            selActivitySource = Nothing

            For Each selGridRow In SelectedGridRows
                selActivityDropped = TryCast(selGridRow.Struct, Activity)

                If Not selActivityDropped Is selActivityPrevious Then

                    selActivitySource = New Activity
                    If Not selActivityDropped Is Nothing Then

                        Using c As New ObjectCopy
                            selActivitySource = DirectCast(c.CopyObject(selActivityDropped), Activity)
                        End Using

                    End If

                    selActivitySource.Section = 4
                    selParentOutput.Activities.Insert(intIndexOfDropObject, selActivitySource)

                    frmLogFrame.SetUndoBuffer(selActivitySource.Guid, objType, strObjName, eUndoActionList.Insert, selActivitySource, Nothing, selParentOutput.Activities, intIndexOfDropObject, "")
                End If

                ' GridRows in section 4 also carry the resource index, because rows of that
                ' section can hold resources.
                selGridRowDestination = New GridRow(4, selGridRow.IndicatorIndex, selGridRow.VerificationSourceIndex, selGridRow.ResourceIndex, selGridRow.AssumptionIndex, selActivitySource)
                Grid.Insert(intNewPos, selGridRowDestination)
                If Not selActivityDropped Is selActivityPrevious Then
                    frmLogFrame.UndoBuffer.Item = My.Settings.setStruct4sing & " " & LogFrame.GetPreviousSortNumber(selGridRowDestination.StructSort)
                    frmLogFrame.AddToUndoList()

                    intIndexOfDropObject += 1
                End If
                selGridRowDestination = Nothing

                intNewPos += 1
                selActivityPrevious = selActivityDropped

            Next
        Else
            'Different type of selection, incl strings
            'Add struct first, then duplicate rows

            alStructs = Drop_ListOtherTypes()

            For i As Integer = 0 To alStructs.Count - 1
                selActivityDropped = New Activity
                selActivityDropped.RTF = alStructs(i).RTF

                If TypeOf (alStructs(i)) Is Struct Then
                    With CType(alStructs(i), Struct)
                        'Clone the objects.
                        Using c As New ObjectCopy
                            selActivityDropped.Indicators = c.CopyCollection(.Indicators)
                            selActivityDropped.Assumptions = c.CopyCollection(.Assumptions)
                        End Using

                    End With

                End If

                selParentOutput.Activities.Insert(intIndexOfDropObject, selActivityDropped)

                strObjName = My.Settings.setStruct3sing & " " & LogFrame.GetPreviousSortNumber(DropGridRow.StructSort)
                frmLogFrame.SetUndoBuffer(selActivityDropped.Guid, objType, strObjName, eUndoActionList.Insert, selActivityDropped, Nothing, selParentOutput.Activities, intIndexOfDropObject, "")

                Dim selGridRowDestination As New GridRow(4, selActivityDropped)
                Grid.Insert(intNewPos, selGridRowDestination)
                frmLogFrame.UndoBuffer.Item = My.Settings.setStruct4sing & " " & LogFrame.GetPreviousSortNumber(selGridRowDestination.StructSort)
                frmLogFrame.AddToUndoList()

                intIndexOfDropObject += 1
                selGridRowDestination = Nothing
                intNewPos += 1
            Next
        End If
    End Sub
#End Region

#Region "Drop: indicators"

    ''' <summary>
    ''' Inserts indicators into the drop row's struct, before the drop row's indicator or at the
    ''' end, then has Drop_DropCells_Renumber add grid rows and rewrite the indexes.
    ''' </summary>
    Private Sub Drop_DropCells_DropIndicator(ByVal strSourceColName As String, ByVal intNewPos As Integer)

        ' Resources dragged onto indicators are taken as text only.
        If SelectedGridRows(0).MeansBudget Then strSourceColName = ""

        'If the drop row has no struct: add a new struct.
        If DropGridRow.Struct Is Nothing Then
            ' A drop row without a struct gets a new struct in its section, and an empty row is
            ' inserted below it.
            DropGridRow.Struct = LogFrame.AddNewStruct(DropGridRow.Section)
            Grid.Insert(intNewPos + 1, New GridRow(DropGridRow.Section))
        End If

        Dim intIndexOfDropObject As Integer
        Dim eObjectType As LogFrame.ObjectTypes
        Dim strObjName As String
        Dim strItemDescription As String

        eObjectType = LogFrame.ObjectTypes.Indicator
        intIndexOfDropObject = DropGridRow.Struct.Indicators.IndexOf(DropGridRow.Indicator)

        If intIndexOfDropObject = -1 Then intIndexOfDropObject = DropGridRow.Struct.Indicators.Count
        ' The row count before the insert; Renumber compares it with the count after to know how
        ' many rows to add.
        Dim intRowCount As Integer = DropGridRow.Struct.RowCount
        strItemDescription = "Indicator " & LogFrame.GetStructSortNumber(DropGridRow.Struct) & "."

        Select Case strSourceColName
            Case "IndSort", "IndRTF"
                Dim selIndCurrent, selIndSource, selIndPrevious As Indicator
                selIndPrevious = Nothing
                selIndSource = Nothing


                For Each selGridRow As GridRow In SelectedGridRows
                    selIndCurrent = selGridRow.Indicator

                    ' Distinct indicators are deep-copied and inserted at the advancing index, in
                    ' the dragged order.
                    If Not selIndCurrent Is selIndPrevious AndAlso Not selIndCurrent Is Nothing Then
                        Using c As New ObjectCopy
                            selIndSource = DirectCast(c.CopyObject(selIndCurrent), Indicator)
                        End Using
                        DropGridRow.Struct.Indicators.Insert(intIndexOfDropObject, selIndSource)
                        strObjName = strItemDescription & intIndexOfDropObject.ToString

                        frmLogFrame.SetUndoBuffer(selIndSource.Guid, eObjectType, strObjName, eUndoActionList.Insert, selIndSource, Nothing, DropGridRow.Struct.Indicators, intIndexOfDropObject, "")
                        frmLogFrame.AddToUndoList()

                        intIndexOfDropObject += 1

                    End If

                    selIndPrevious = selIndCurrent

                Next

                Drop_DropCells_Renumber(DropGridRow.Struct, intRowCount, intNewPos)

            Case Else

                Dim alOtherTypes As ArrayList
                Dim selInd As Indicator

                alOtherTypes = Drop_ListOtherTypes()
                ' Objects of other kinds become new indicators holding only their text.
                For intRow As Integer = 0 To alOtherTypes.Count - 1
                    selInd = New Indicator

                    selInd.RTF = alOtherTypes(intRow).RTF
                    DropGridRow.Struct.Indicators.Insert(intIndexOfDropObject, selInd)
                    strObjName = "Indicator " & DropGridRow.StructSort & "." & (intIndexOfDropObject + 1).ToString
                    frmLogFrame.SetUndoBuffer(selInd.Guid, eObjectType, strObjName, eUndoActionList.Insert, selInd, Nothing, DropGridRow.Struct.Indicators, intIndexOfDropObject, "")
                    frmLogFrame.AddToUndoList()
                    intIndexOfDropObject += 1
                Next

                Drop_DropCells_Renumber(DropGridRow.Struct, intRowCount, intNewPos)

        End Select


    End Sub

    ''' <summary>
    ''' Works like DropIndicator, for resources; dragged indicators are taken as text only.
    ''' </summary>
    Private Sub Drop_DropCells_DropResource(ByVal strSourceColName As String, ByVal intNewPos As Integer)
        If Not SelectedGridRows(0).MeansBudget Then strSourceColName = ""
        If DropGridRow.Struct Is Nothing Then
            DropGridRow.Struct = LogFrame.AddNewStruct(DropGridRow.Section)
            Grid.Insert(intNewPos + 1, New GridRow(DropGridRow.Section))
        End If

        Dim intIndexOfDropObject As Integer
        Dim eObjectType As LogFrame.ObjectTypes
        Dim strObjName As String

        eObjectType = LogFrame.ObjectTypes.Resource
        intIndexOfDropObject = DropGridRow.Struct.Resources.IndexOf(DropGridRow.Resource)

        If intIndexOfDropObject = -1 Then intIndexOfDropObject = DropGridRow.Struct.Resources.Count
        Dim intRowCount As Integer = DropGridRow.Struct.RowCount

        Select Case strSourceColName

            Case "IndSort", "IndRTF"
                Dim selRscSource, selRscPrevious, selRscCurrent As Resource
                selRscPrevious = Nothing
                selRscSource = Nothing

                For Each selGridRow As GridRow In SelectedGridRows
                    selRscCurrent = selGridRow.Resource

                    If Not selRscCurrent Is selRscPrevious AndAlso Not selRscCurrent Is Nothing Then
                        Using c As New ObjectCopy
                            selRscSource = DirectCast(c.CopyObject(selRscCurrent), Resource)
                        End Using
                        DropGridRow.Struct.Resources.Insert(intIndexOfDropObject, selRscSource)
                        strObjName = "Resource " & DropGridRow.StructSort & "." & (intIndexOfDropObject + 1).ToString
                        frmLogFrame.SetUndoBuffer(selRscSource.Guid, eObjectType, strObjName, eUndoActionList.Insert, selRscSource, Nothing, DropGridRow.Struct.Resources, intIndexOfDropObject, "")
                        frmLogFrame.AddToUndoList()
                        intIndexOfDropObject += 1

                    End If

                Next

                Drop_DropCells_Renumber(DropGridRow.Struct, intRowCount, intNewPos)

            Case Else

                Dim alOtherTypes As ArrayList
                Dim selRsc As Resource

                alOtherTypes = Drop_ListOtherTypes()

                For intRow As Integer = 0 To alOtherTypes.Count - 1
                    selRsc = New Resource

                    selRsc.RTF = alOtherTypes(intRow).RTF
                    DropGridRow.Struct.Resources.Insert(intIndexOfDropObject, selRsc)
                    strObjName = "Resource " & DropGridRow.StructSort & "." & (intIndexOfDropObject + 1).ToString
                    frmLogFrame.SetUndoBuffer(selRsc.Guid, eObjectType, strObjName, eUndoActionList.Insert, selRsc, Nothing, DropGridRow.Struct.Resources, intIndexOfDropObject, "")
                    frmLogFrame.AddToUndoList()
                    intIndexOfDropObject += 1

                Next

                Drop_DropCells_Renumber(DropGridRow.Struct, intRowCount, intNewPos)
        End Select


    End Sub
#End Region

#Region "Drop: verifications"

    ''' <summary>
    ''' Inserts verification sources into the drop row's indicator, first creating a struct and an
    ''' indicator when the row has neither.
    ''' </summary>
    Private Sub Drop_DropCells_DropVerificationSource(ByVal strSourceColName As String, ByVal intNewPos As Integer)
        If SelectedGridRows(0).MeansBudget Then strSourceColName = ""
        Dim intIndexOfDropObject As Integer
        Dim intRowCount As Integer

        If DropGridRow.Struct Is Nothing Then
            DropGridRow.Struct = LogFrame.AddNewStruct(DropGridRow.Section)
            Grid.Insert(intNewPos + 1, New GridRow(DropGridRow.Section))
        End If

        If DropGridRow.Indicator Is Nothing Then
            ' A new empty indicator is appended and the drop row pointed at it, with a grid row
            ' for it inserted below.
            DropGridRow.Struct.Indicators.Add(New Indicator)
            DropGridRow.IndicatorIndex = DropGridRow.Struct.Indicators.Count - 1
            Grid.Insert(intNewPos + 1, New GridRow(DropGridRow.Section, DropGridRow.Struct.Indicators.Count, -1, -1, DropGridRow.Struct))
        End If

        Dim eObjectType As LogFrame.ObjectTypes
        Dim strObjName As String

        eObjectType = LogFrame.ObjectTypes.VerificationSource
        intIndexOfDropObject = DropGridRow.Indicator.VerificationSources.IndexOf(DropGridRow.VerificationSource)

        If intIndexOfDropObject = -1 Then intIndexOfDropObject = DropGridRow.Indicator.VerificationSources.Count
        intRowCount = DropGridRow.Struct.RowCount

        Dim strItemDescription As String = "Verification source " & LogFrame.GetStructSortNumber(DropGridRow.Struct) & "."

        Select Case strSourceColName

            Case "VerSort", "VerRTF"
                Dim selVerCurrent, selVerSource, selVerPrevious As VerificationSource
                selVerPrevious = Nothing
                selVerSource = Nothing

                For Each selGridRow As GridRow In SelectedGridRows
                    selVerCurrent = selGridRow.VerificationSource

                    If Not selVerCurrent Is selVerPrevious AndAlso Not selVerCurrent Is Nothing Then
                        Using c As New ObjectCopy
                            selVerSource = DirectCast(c.CopyObject(selVerCurrent), VerificationSource)
                        End Using
                        DropGridRow.Indicator.VerificationSources.Insert(intIndexOfDropObject, selVerSource)
                        strObjName = "Verification source " & DropGridRow.IndSort & "." & (intIndexOfDropObject + 1).ToString
                        frmLogFrame.SetUndoBuffer(selVerSource.Guid, eObjectType, strObjName, eUndoActionList.Insert, selVerSource, Nothing, DropGridRow.Indicator.VerificationSources, intIndexOfDropObject, "")
                        frmLogFrame.AddToUndoList()
                        intIndexOfDropObject += 1

                    End If

                    selVerPrevious = selVerCurrent
                Next

                Drop_DropCells_Renumber(DropGridRow.Struct, intRowCount, intNewPos)

            Case Else

                Dim alOtherTypes As ArrayList
                Dim selVer As VerificationSource

                alOtherTypes = Drop_ListOtherTypes()

                For intRow As Integer = 0 To alOtherTypes.Count - 1
                    selVer = New VerificationSource

                    selVer.RTF = alOtherTypes(intRow).RTF
                    DropGridRow.Indicator.VerificationSources.Insert(intIndexOfDropObject, selVer)
                    strObjName = "Verification source " & DropGridRow.IndSort & "." & (intIndexOfDropObject + 1).ToString
                    frmLogFrame.SetUndoBuffer(selVer.Guid, eObjectType, strObjName, eUndoActionList.Insert, selVer, Nothing, DropGridRow.Indicator.VerificationSources, intIndexOfDropObject, "")
                    frmLogFrame.AddToUndoList()
                    intIndexOfDropObject += 1

                Next

                Drop_DropCells_Renumber(DropGridRow.Struct, intRowCount, intNewPos)

        End Select

    End Sub


    Private Sub Drop_DropCells_DropBudgetItem(ByVal strSourceColName As String, ByVal intNewPos As Integer)


    End Sub


#End Region

#Region "Drop: assumptions"

    ''' <summary>
    ''' Inserts assumptions into the drop row's struct, filling the undo buffer field by field with
    ''' ObjectType 60.
    ''' </summary>
    Private Sub Drop_DropCells_DropAssumption(ByVal strSourceColName As String, ByVal intNewPos As Integer)
        Dim selStruct As Struct = DropGridRow.Struct

        If SelectedGridRows(0).MeansBudget Then strSourceColName = ""
        'If the drop row has no struct: add a new struct.
        If selStruct Is Nothing Then
            selStruct = LogFrame.AddNewStruct(DropGridRow.Section)
            DropGridRow.Struct = selStruct
            Grid.Insert(intNewPos + 1, New GridRow(DropGridRow.Section))
        End If

        Dim intIndexOfDropObject As Integer
        intIndexOfDropObject = selStruct.Assumptions.IndexOf(DropGridRow.Assumption)
        If intIndexOfDropObject = -1 Then intIndexOfDropObject = selStruct.Assumptions.Count

        Dim intRowCount As Integer = selStruct.RowCount


        Select Case strSourceColName
            Case "AsmSort", "AsmRTF"
                Dim selAsmCurrent, selAsmSource, selAsmPrevious As Assumption
                selAsmPrevious = Nothing
                selAsmSource = Nothing


                For Each selGridRow As GridRow In SelectedGridRows
                    selAsmCurrent = selGridRow.Assumption

                    If Not selAsmCurrent Is selAsmPrevious AndAlso Not selAsmCurrent Is Nothing Then
                        Using c As New ObjectCopy
                            selAsmSource = DirectCast(c.CopyObject(selAsmCurrent), Assumption)
                        End Using
                        DropGridRow.Struct.Assumptions.Insert(intIndexOfDropObject, selAsmSource)
                        With frmLogFrame.UndoBuffer
                            .Guid = selAsmSource.Guid
                            .ObjectType = 60
                            .Item = "Assumption " & DropGridRow.StructSort & "." & (intIndexOfDropObject + 1).ToString
                            .ActionIndex = eUndoActionList.Insert
                            .NewValue = selAsmSource
                            .OldValue = Nothing
                            .Parent = DropGridRow.Struct.Assumptions
                            .Index = intIndexOfDropObject
                            .PropertyName = ""
                        End With
                        frmLogFrame.AddToUndoList()
                        intIndexOfDropObject += 1

                    End If

                    selAsmPrevious = selAsmCurrent
                Next

                Drop_DropCells_Renumber(selStruct, intRowCount, intNewPos)

            Case Else

                Dim alOtherTypes As ArrayList
                Dim selAsm As Assumption

                alOtherTypes = Drop_ListOtherTypes()
                For intRow As Integer = 0 To alOtherTypes.Count - 1
                    selAsm = New Assumption

                    selAsm.RTF = alOtherTypes(intRow).RTF
                    selStruct.Assumptions.Insert(intIndexOfDropObject, selAsm)
                    With frmLogFrame.UndoBuffer
                        .Guid = selAsm.Guid
                        .ObjectType = 60
                        .Item = "Assumption " & DropGridRow.StructSort & "." & (intIndexOfDropObject + 1).ToString
                        .ActionIndex = eUndoActionList.Insert
                        .NewValue = selAsm
                        .OldValue = Nothing
                        .Parent = DropGridRow.Struct.Assumptions
                        .Index = intIndexOfDropObject
                        .PropertyName = ""
                    End With
                    frmLogFrame.AddToUndoList()
                    intIndexOfDropObject += 1

                Next

                Drop_DropCells_Renumber(selStruct, intRowCount, intNewPos)

        End Select


    End Sub

#End Region


    ''' <summary>
    ''' Brings the struct's rows in Grid in line with its new RowCount, then rewrites each row's
    ''' indicator (or resource), verification and assumption indexes, from the struct's first row
    ''' down.
    ''' </summary>
    Private Sub Drop_DropCells_Renumber(ByVal selStruct As Struct, _
                                    ByVal intOldRowCount As Integer, _
                                    ByVal intNewPos As Integer)
        If selStruct Is Nothing Then Exit Sub

        Dim intNewRowCount, intVer, intAsm As Integer
        Dim intCorrectCounter As Integer

        intNewRowCount = selStruct.RowCount

        ' The number of rows to add or remove is the difference of the counts, one less for a
        ' clean struct. Example: old count 2 and new count 4, not clean, insert two GridRows at
        ' intNewPos; a shrink removes rows at intNewPos instead.
        intCorrectCounter = Math.Abs(intNewRowCount - intOldRowCount)
        If selStruct.IsCleanStruct Then intCorrectCounter -= 1

        If intNewRowCount > intOldRowCount Then

            For intInsert As Integer = 1 To intCorrectCounter

                Dim gr As GridRow
                gr = New GridRow(DropGridRow.Section, selStruct)

                Grid.Insert(intNewPos, gr)
                intNewPos += 1
                gr = Nothing
            Next
        ElseIf intNewRowCount < intOldRowCount And intNewPos > -1 Then
            'Rows must be removed
            For intInsert As Integer = 1 To intCorrectCounter
                Grid.Remove(intNewPos)

            Next

        End If

        Dim i As Integer
        Dim intIndexOfGridRow As Integer
        Dim intIndexOfFirstStruct As Integer
        ' Relabelling starts at the struct's first row; when there is no such row, nothing is
        ' relabelled.
        intIndexOfFirstStruct = Grid.GetIndexOfFirstStruct(selStruct, selStruct.Section)
        'If the list is empty...
        If intIndexOfFirstStruct = -1 Then Exit Sub
        intIndexOfGridRow = intIndexOfFirstStruct
        Dim intInd As Integer
        'Relabel each object
        If Not selStruct.MeansBudget Then

            If selStruct.Indicators.Count > 0 Then

                Dim j, k As Integer
                Dim indImal As Indicator

                ' Both loops run one pass past the last item. For each indicator the inner loop
                ' labels one row per source plus one, and the outer loop's extra pass reaches the
                ' row after the last indicator. Example: an indicator with 2 sources labels three
                ' rows with source indexes 0, 1 and 2.
                For i = 0 To selStruct.Indicators.Count
                    indImal = selStruct.Indicators(i)
                    Grid(intIndexOfGridRow).IndicatorIndex = intInd
                    If Not indImal Is Nothing AndAlso indImal.VerificationSources.Count > 0 Then
                        j = 0


                        For k = 0 To indImal.VerificationSources.Count
                            Grid(intIndexOfGridRow).IndicatorIndex = intInd
                            Grid(intIndexOfGridRow).VerificationSourceIndex = j
                            Grid(intIndexOfGridRow).AssumptionIndex = -1
                            j += 1
                            intIndexOfGridRow += 1
                        Next

                    Else

                        j = -1
                        Grid(intIndexOfGridRow).VerificationSourceIndex = j
                        Grid(intIndexOfGridRow).AssumptionIndex = -1
                        intIndexOfGridRow += 1
                    End If

                    intInd += 1
                Next

            Else
                Grid(intIndexOfGridRow).IndicatorIndex = -1
                Grid(intIndexOfGridRow).VerificationSourceIndex = -1
                Grid(intIndexOfGridRow).AssumptionIndex = -1

            End If

            ' intVer is the number of indicator/verification rows; below it marks where the rows
            ' that hold only an assumption begin.
            intVer = selStruct.RowCountIV

        Else

            Dim rscRemain As Resource

            If selStruct.Resources.Count > 0 Then


                ' Budget structs label one row per resource, again with one pass past the last.
                For i = 0 To selStruct.Resources.Count
                    rscRemain = selStruct.Resources(i)
                    Grid(intIndexOfGridRow).ResourceIndex = intInd
                    intIndexOfGridRow += 1


                    intInd += 1
                Next

                If selStruct.RowCountRB > selStruct.RowCountAsm Then

                    If selStruct.Assumptions.Count - 1 < intCorrectCounter Then
                        Grid(intIndexOfGridRow).AssumptionIndex = -1

                    End If
                End If

            Else
                Grid(intIndexOfGridRow).ResourceIndex = -1
                Grid(intIndexOfGridRow).AssumptionIndex = -1

            End If

            intVer = selStruct.RowCountRB
        End If

        intIndexOfGridRow = intIndexOfFirstStruct
        intAsm = 0
        'Relabel assumptions
        If selStruct.Assumptions.Count > 0 Then

            ' Assumptions are labelled from the first row again, one per row, plus one extra pass.
            ' The counter is compared after its increment, so rows from intVer - 1 on lose their
            ' indicator and verification indexes. Example: intVer 2 with three assumptions labels
            ' four rows, and rows 1, 2 and 3 get -1.
            For i = 0 To selStruct.Assumptions.Count
                Grid(intIndexOfGridRow).AssumptionIndex = intAsm
                intAsm += 1

                'Repeat the assumption for each row
                If intAsm > intVer - 1 Then
                    Grid(intIndexOfGridRow).IndicatorIndex = -1
                    Grid(intIndexOfGridRow).VerificationSourceIndex = -1
                End If

                intIndexOfGridRow += 1

            Next


        Else
            Grid(intIndexOfGridRow).AssumptionIndex = -1

        End If

    End Sub

#End Region

#Region "Drop: cleanup"

    ''' <summary>
    ''' Removes the originals of the dragged items, for a move only. The kind follows the dragged
    ''' column, and the Ind column is split by the drop row's budget flag.
    ''' </summary>
    Private Sub Drop_RemoveDragged(ByVal strDropColName As String, ByVal DragOp As Byte)

        If DragOp = 0 Then
            'Remove the rows that were dragged

            Select Case strDragColName
                Case "StructRTF", "StructSort"
                    Drop_RemoveDragged_Struct(strDropColName)

                Case "IndRTF", "IndSort"
                    If Not DropGridRow.MeansBudget Then
                        Drop_RemoveDragged_Indicator(strDropColName)
                    Else
                        Drop_RemoveDragged_Resource(strDropColName)
                    End If

                Case "VerSort", "VerRTF"
                    Drop_RemoveDragged_VerificationSource(strDropColName)

                Case "AsmSort", "AsmRTF"
                    Drop_RemoveDragged_Assumption(strDropColName)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Removes or empties the dragged structs, walking the rows from last to first and skipping
    ''' repeats of the struct just handled.
    ''' </summary>
    Private Sub Drop_RemoveDragged_Struct(ByVal strDropColName As String)
        'Cleanup procedures
        Dim selStructCurrent, selStructPrevious As Struct
        selStructPrevious = Nothing
        Dim i, intUndoObjType, intIndex As Integer
        Dim boolClean As Boolean
        Dim strItem As String = ""
        Dim selGridRow As GridRow

        ' Dropped into a Struct column: goals and activities are removed (DragRemove). Purposes
        ' with outputs and outputs with activities are only emptied, with a copy saved for undo
        ' (DragEmpty), and those without children are removed.
        If strDropColName.Contains("Struct") Then

            For i = SelectedGridRows.Count - 1 To 0 Step -1

                selGridRow = SelectedGridRows(i)
                selStructCurrent = SelectedGridRows(i).Struct

                If Not selStructPrevious Is Nothing Then boolClean = selStructPrevious.IsCleanStruct
                If Not selStructCurrent Is selStructPrevious Then
                    Dim intRowCount As Integer = selStructCurrent.RowCount

                    Select Case selStructCurrent.Section
                        Case 1
                            intUndoObjType = 11
                            strItem = My.Settings.setStruct1sing & " " & LogFrame.GetStructSortNumber(selStructCurrent)
                            Dim Goal As Goal = DirectCast(selStructCurrent, Goal)
                            frmLogFrame.SetUndoBuffer(Goal.Guid, intUndoObjType, strItem, eUndoActionList.DragRemove, Nothing, selStructCurrent, LogFrame.Goals, LogFrame.Goals.IndexOf(Goal), "")
                            frmLogFrame.AddToUndoList()
                            LogFrame.RemoveStruct(Goal)

                        Case 2
                            Dim Purpose As Purpose = CType(selStructCurrent, Purpose)
                            intUndoObjType = 12
                            strItem = My.Settings.setStruct2sing & " " & LogFrame.GetStructSortNumber(selStructCurrent)

                            If Purpose.Outputs.Count > 0 Then
                                'Only empty it
                                Using c As New ObjectCopy
                                    Dim p As Purpose = DirectCast(c.CopyObject(Purpose), Purpose)
                                    frmLogFrame.SetUndoBuffer(Purpose.Guid, intUndoObjType, strItem, eUndoActionList.DragEmpty, Nothing, p, LogFrame.Purposes, LogFrame.Purposes.IndexOf(Purpose), "")
                                End Using


                                Purpose.Indicators.Clear()
                                Purpose.Assumptions.Clear()
                                Purpose.TargetGroups.Clear()
                                Purpose.RTF = ""

                                frmLogFrame.UndoBuffer.NewValue = selStructCurrent
                                frmLogFrame.AddToUndoList()

                            Else
                                frmLogFrame.SetUndoBuffer(Purpose.Guid, intUndoObjType, strItem, eUndoActionList.DragRemove, Nothing, selStructCurrent, LogFrame.Purposes, LogFrame.Purposes.IndexOf(Purpose), "")
                                frmLogFrame.AddToUndoList()
                                LogFrame.RemoveStruct(Purpose)
                            End If

                        Case 3
                            Dim Output As Output = CType(selStructCurrent, Output)
                            Dim Purpose As Purpose = LogFrame.GetParentOf(Output)
                            intUndoObjType = 13
                            strItem = My.Settings.setStruct3sing & " " & LogFrame.GetStructSortNumber(selStructCurrent)

                            If Output.Activities.Count > 0 Then
                                Using c As New ObjectCopy
                                    Dim p As Output = DirectCast(c.CopyObject(Output), Output)
                                    frmLogFrame.SetUndoBuffer(Output.Guid, intUndoObjType, strItem, eUndoActionList.DragEmpty, Nothing, p, Purpose.Outputs, Purpose.Outputs.IndexOf(Output), "")
                                End Using

                                Output.Indicators.Clear()
                                Output.Assumptions.Clear()
                                Output.KeyMoments.Clear()
                                Output.RTF = ""

                                frmLogFrame.UndoBuffer.NewValue = selStructCurrent
                                frmLogFrame.AddToUndoList()

                            Else
                                frmLogFrame.SetUndoBuffer(Output.Guid, intUndoObjType, strItem, eUndoActionList.DragRemove, Nothing, selStructCurrent, Purpose.Outputs, Purpose.Outputs.IndexOf(Output), "")
                                frmLogFrame.AddToUndoList()
                                LogFrame.RemoveStruct(Output)
                            End If


                        Case 4
                            Dim Activity As Activity = CType(selStructCurrent, Activity)
                            Dim Output As Output = LogFrame.GetParentOf(Activity)
                            intUndoObjType = 14
                            strItem = My.Settings.setStruct4sing & " " & LogFrame.GetStructSortNumber(selStructCurrent)

                            frmLogFrame.SetUndoBuffer(Activity.Guid, intUndoObjType, strItem, eUndoActionList.DragRemove, Nothing, selStructCurrent, Output.Activities, Output.Activities.IndexOf(Activity), "")
                            frmLogFrame.AddToUndoList()
                            LogFrame.RemoveStruct(Activity)

                    End Select

                End If

                selStructPrevious = selStructCurrent


            Next

        Else
            ' Dropped into another column, only the text moved: a struct with other content keeps
            ' that content and loses its text, and a clean struct is removed.
            For i = SelectedGridRows.Count - 1 To 0 Step -1

                selStructCurrent = SelectedGridRows(i).Struct

                Dim objY As Structs = Nothing

                Select Case selStructCurrent.Section
                    Case 1
                        intUndoObjType = 11
                        strItem = My.Settings.setStruct1sing & " " & LogFrame.GetStructSortNumber(selStructCurrent)
                        objY = LogFrame.Goals
                        intIndex = LogFrame.Goals.IndexOf(selStructCurrent)
                    Case 2
                        intUndoObjType = 12
                        strItem = My.Settings.setStruct2sing & " " & LogFrame.GetStructSortNumber(selStructCurrent)
                        objY = LogFrame.Purposes
                        intIndex = LogFrame.Purposes.IndexOf(selStructCurrent)
                    Case 3
                        intUndoObjType = 13
                        strItem = My.Settings.setStruct3sing & " " & LogFrame.GetStructSortNumber(selStructCurrent)
                        objY = LogFrame.GetParentOf(DirectCast(selStructCurrent, Output)).Outputs
                        intIndex = objY.IndexOf(selStructCurrent)
                    Case 4
                        intUndoObjType = 14
                        strItem = My.Settings.setStruct4sing & " " & LogFrame.GetStructSortNumber(selStructCurrent)
                        objY = LogFrame.GetParentOf(DirectCast(selStructCurrent, Activity)).Activities
                        intIndex = objY.IndexOf(selStructCurrent)

                End Select

                If Not selStructCurrent.IsCleanStruct Then
                    Using c As New ObjectCopy
                        Dim s As Struct = DirectCast(c.CopyObject(selStructCurrent), Struct)
                        frmLogFrame.SetUndoBuffer(selStructCurrent.Guid, intUndoObjType, strItem, eUndoActionList.DragEmpty, Nothing, s, objY, intIndex, "")
                    End Using

                    selStructCurrent.RTF = ""
                Else
                    frmLogFrame.SetUndoBuffer(selStructCurrent.Guid, intUndoObjType, strItem, eUndoActionList.DragRemove, Nothing, selStructCurrent, objY, intIndex, "")
                    LogFrame.RemoveStruct(selStructCurrent)
                End If

            Next
        End If

    End Sub
    ''' <summary>
    ''' Removes the dragged indicators, after thinning SelectedGridRows to one row per indicator.
    ''' </summary>
    Private Sub Drop_RemoveDragged_Indicator(ByVal strDropColName As String)
        Dim selStructPrevious As Struct = Nothing
        Dim selIndCurrent As Indicator = Nothing
        Dim selStructCurrent As Struct = Nothing
        Dim selIndPrevious As Indicator = Nothing
        Dim selGridRow As GridRow
        Dim i As Integer

        Drop_RemoveDragged_Indicator_RemoveDoubles()

        ' In an Ind column the indicator itself moved: each one whose row index lies within its
        ' struct's list is removed, with a DragRemove undo entry holding that index.
        If strDropColName.Contains("Ind") Then

            For i = SelectedGridRows.Count - 1 To 0 Step -1

                selGridRow = SelectedGridRows(i)
                selStructCurrent = selGridRow.Struct
                selIndCurrent = selGridRow.Indicator
                If Not selIndCurrent Is selIndPrevious AndAlso (selGridRow.IndicatorIndex > -1 And selGridRow.IndicatorIndex <= selStructCurrent.Indicators.Count - 1) Then
                    With frmLogFrame.UndoBuffer
                        .Guid = selIndCurrent.Guid
                        .ObjectType = 20
                        .Item = "Indicator " & selGridRow.IndSort
                        .ActionIndex = eUndoActionList.DragRemove
                        .NewValue = Nothing
                        .OldValue = selIndCurrent
                        .Parent = selStructCurrent.Indicators
                        .Index = selGridRow.IndicatorIndex
                        .PropertyName = ""
                    End With
                    frmLogFrame.AddToUndoList()
                    selStructCurrent.Indicators.Remove(selIndCurrent)

                End If

                selIndPrevious = selIndCurrent
                selStructPrevious = selStructCurrent

            Next
        Else
            'Delete each indicator cell
            For i = SelectedGridRows.Count - 1 To 0 Step -1

                ' In another column only the text moved: indicators with other content lose their
                ' text, and clean ones are removed.
                selIndCurrent = SelectedGridRows(i).Indicator
                If Not selIndCurrent.IsCleanIndicator Then
                    selIndCurrent.RTF = ""
                Else
                    selGridRow = SelectedGridRows(i)
                    selStructCurrent = selGridRow.Struct
                    selIndCurrent = selGridRow.Indicator
                    selStructCurrent.Indicators.Remove(selIndCurrent)
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Drops each row whose indicator is the same object as the previous row's, leaving one row per
    ''' run. The comparison starts from Nothing, so leading rows without an indicator are dropped,
    ''' while a later run of them keeps its first row.
    ''' </summary>
    Private Sub Drop_RemoveDragged_Indicator_RemoveDoubles()
        Dim selRemove As New List(Of GridRow)
        Dim selGridRow As GridRow
        Dim selIndCurrent As Indicator = Nothing
        Dim selIndPrevious As Indicator = Nothing
        Dim i As Integer

        For i = 0 To SelectedGridRows.Count - 1
            selGridRow = SelectedGridRows(i)
            selIndCurrent = selGridRow.Indicator
            If selIndCurrent Is selIndPrevious Then
                selRemove.Add(selGridRow)
            End If

            selIndPrevious = selIndCurrent

        Next

        For Each selGridRow In selRemove
            SelectedGridRows.Remove(selGridRow)
        Next

    End Sub

    ''' <summary>
    ''' Removes each dragged verification source by its row's index, from the last row up, so the
    ''' indexes of the rows above stay valid, then renumbers a struct.
    ''' </summary>
    Private Sub Drop_RemoveDragged_VerificationSource(ByVal strDropColName As String)

        Dim i As Integer
        Dim intRowCount, intIndCount As Integer

        Dim selStructCurrent As Struct = Nothing
        Dim selStructPrevious As Struct = Nothing
        Dim selGridRow As GridRow
        For i = SelectedGridRows.Count - 1 To 0 Step -1

            selGridRow = SelectedGridRows(i)
            selStructCurrent = selGridRow.Struct


            If Not selGridRow.MeansBudget Then

                If Not selGridRow.Indicator Is Nothing AndAlso (selGridRow.VerificationSourceIndex > -1 And selGridRow.VerificationSourceIndex <= selGridRow.Indicator.VerificationSources.Count - 1) Then
                    With frmLogFrame.UndoBuffer
                        .Guid = selGridRow.VerificationSource.Guid
                        .ObjectType = 30
                        .Item = "Verification source " & selGridRow.VerSort
                        .ActionIndex = eUndoActionList.DragRemove
                        .NewValue = Nothing
                        .OldValue = selGridRow.VerificationSource
                        .Parent = selGridRow.Indicator.VerificationSources
                        .Index = selGridRow.VerificationSourceIndex
                        .PropertyName = ""
                    End With


                    frmLogFrame.AddToUndoList()


                    selGridRow.Indicator.VerificationSources.Remove(selGridRow.VerificationSourceIndex)

                End If
            End If

            selStructPrevious = selStructCurrent

        Next

        ' The struct renumbered is the first dragged row's, the last one handled by the backward
        ' walk; both counts are passed as 0.
        Drop_DropCells_Renumber(selStructCurrent, intRowCount, intIndCount)


    End Sub

    ''' <summary>
    ''' Same as the indicator removal, for resources: the rows are thinned to one per resource, and
    ''' the walk ends with a renumber of the first dragged row's struct.
    ''' </summary>
    Private Sub Drop_RemoveDragged_Resource(ByVal strDropColName As String)

        Dim i As Integer
        Dim intRowCount, intIndCount As Integer

        Dim selStructCurrent As Struct = Nothing
        Dim selStructPrevious As Struct = Nothing
        Dim selRscCurrent As Resource = Nothing
        Dim selRscPrevious As Resource = Nothing
        Dim selGridRow As GridRow

        Drop_RemoveDragged_Resource_RemoveDoubles()

        For i = SelectedGridRows.Count - 1 To 0 Step -1

            selGridRow = SelectedGridRows(i)
            selStructCurrent = selGridRow.Struct
            selRscCurrent = selGridRow.Resource

            If Not selRscCurrent Is selRscPrevious AndAlso (selGridRow.ResourceIndex > -1 And selGridRow.ResourceIndex <= selStructCurrent.Resources.Count - 1) Then

                With frmLogFrame.UndoBuffer
                    .Guid = selRscCurrent.Guid
                    .ObjectType = 40
                    .Item = "Resource " & selGridRow.RscSort
                    .ActionIndex = eUndoActionList.DragRemove
                    .NewValue = Nothing
                    .OldValue = selRscCurrent
                    .Parent = selStructCurrent.Resources
                    .Index = selGridRow.ResourceIndex
                    .PropertyName = ""
                End With

                frmLogFrame.AddToUndoList()
                selStructCurrent.Resources.Remove(selRscCurrent)

            End If

            selRscPrevious = selRscCurrent
            selStructPrevious = selStructCurrent

        Next

        Drop_DropCells_Renumber(selStructCurrent, intRowCount, intIndCount)

    End Sub

    ''' <summary>
    ''' Keeps one row per run of rows sharing a resource; leading rows without a resource match the
    ''' initial Nothing and are dropped.
    ''' </summary>
    Private Sub Drop_RemoveDragged_Resource_RemoveDoubles()
        Dim selRemove As New List(Of GridRow)
        Dim selGridRow As GridRow
        Dim selRscCurrent As Resource = Nothing
        Dim selRscPrevious As Resource = Nothing
        Dim i As Integer

        For i = 0 To SelectedGridRows.Count - 1
            selGridRow = SelectedGridRows(i)
            selRscCurrent = selGridRow.Resource
            If selRscCurrent Is selRscPrevious Then
                selRemove.Add(selGridRow)
            End If

            selRscPrevious = selRscCurrent

        Next

        For Each selGridRow In selRemove
            SelectedGridRows.Remove(selGridRow)
        Next
    End Sub

    ''' <summary>
    ''' Removes each dragged assumption by index, from the last row up, after thinning the rows to
    ''' one per assumption.
    ''' </summary>
    Private Sub Drop_RemoveDragged_Assumption(ByVal strDropColName As String)

        Dim i As Integer
        Dim intRowCount, intIndCount As Integer

        Dim selStructCurrent As Struct = Nothing
        Dim selStructPrevious As Struct = Nothing
        Dim selGridRow As GridRow

        Drop_RemoveDragged_Assumption_RemoveDoubles()

        For i = SelectedGridRows.Count - 1 To 0 Step -1
            selGridRow = SelectedGridRows(i)
            selStructCurrent = selGridRow.Struct

            If selGridRow.AssumptionIndex > -1 And selGridRow.AssumptionIndex <= selStructCurrent.Assumptions.Count - 1 Then

                With frmLogFrame.UndoBuffer
                    .Guid = selGridRow.Assumption.Guid
                    .ObjectType = 60
                    .Item = "Assumption " & selGridRow.AsmSort
                    .ActionIndex = eUndoActionList.DragRemove
                    .NewValue = Nothing
                    .OldValue = selGridRow.Assumption
                    .Parent = selStructCurrent.Assumptions
                    .Index = selGridRow.AssumptionIndex
                    .PropertyName = ""
                End With

                frmLogFrame.AddToUndoList()
                selStructCurrent.Assumptions.Remove(selGridRow.AssumptionIndex)

            End If
            selStructPrevious = selStructCurrent


        Next

        Drop_DropCells_Renumber(selStructCurrent, intRowCount, intIndCount)


    End Sub

    ''' <summary>
    ''' Keeps one row per run of rows sharing an assumption; leading rows without an assumption
    ''' match the initial Nothing and are dropped.
    ''' </summary>
    Private Sub Drop_RemoveDragged_Assumption_RemoveDoubles()
        Dim selRemove As New List(Of GridRow)
        Dim selAsmCurrent As Assumption = Nothing
        Dim selGridRow As GridRow
        Dim selAsmPrevious As Assumption = Nothing
        Dim i As Integer

        For i = 0 To SelectedGridRows.Count - 1
            selGridRow = SelectedGridRows(i)
            selAsmCurrent = selGridRow.Assumption
            If selAsmCurrent Is selAsmPrevious Then
                selRemove.Add(selGridRow)
            End If
            selAsmPrevious = selAsmCurrent
        Next

        For Each selGridRow In selRemove
            SelectedGridRows.Remove(selGridRow)
        Next

    End Sub

#End Region

#End Region

#End Region

    ''' <summary>
    ''' Names the two DragOp values: Move removes the originals after the copy, and Copy keeps them.
    ''' </summary>
    Public Enum DragOpValues As Integer
        Move = 0
        Copy = 1
    End Enum

End Class
