''' <summary>
''' Shows an indicator's responses in a virtual-mode grid. Each response class gets a checkbox
''' column, next to an optional label column and, except for most/least-important indicators, a
''' read-only target column. LoadColumns builds the columns from CurrentIndicator.ResponseClasses,
''' and CellValueNeeded reads each cell from its row's Response and that response's BooleanResponses
''' list, whose positions line up with the class columns after the label column. Clicks and edits
''' come back through OnCellValuePushed, which creates a Response when the new row is first edited,
''' fills frmLogFrame.UndoBuffer and calls AddToUndoList. Adding, removing or renaming a class keeps
''' the class list, each response's BooleanResponses and the grid columns at the same index, and
''' EditBox with EditHeaderIndex carries a header rename from EditClassName to EditBox_Leave.
''' </summary>
Public Class DataGridViewResponsesBoolean
    Inherits DataGridViewResponses

    ''' <summary>
    ''' One TextBox is reused for every header rename: EditClassName places it over the header and
    ''' adds it to the grid, and its Leave handler commits the text and removes it again.
    ''' </summary>
    Friend WithEvents EditBox As New TextBox
    ''' <summary>
    ''' Column index of the header being renamed, set by EditClassName and read by EditBox_Leave to
    ''' find both the class and its column.
    ''' </summary>
    Private EditHeaderIndex As Integer
    Private indCurrentIndicator As Indicator

#Region "General Members"

    Public Sub New()
        MyBase.New()
        ' In virtual mode the cells hold no values of their own; the grid asks CellValueNeeded for
        ' each value and hands edits to OnCellValuePushed.
        Me.VirtualMode = True
        ' Auto-sized, wrapping headers leave room for the second header line that LoadColumns adds
        ' when the classes carry values.
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.ScrollBars = System.Windows.Forms.ScrollBars.Both
    End Sub

    ''' <summary>
    ''' Setting an indicator also sets its Responses.ValueName to "pop."; assigning Nothing fails on
    ''' that line with a NullReferenceException.
    ''' </summary>
    Public Overrides Property CurrentIndicator() As Indicator
        Get
            Return indCurrentIndicator
        End Get
        Set(ByVal value As Indicator)
            indCurrentIndicator = value
            indCurrentIndicator.Responses.ValueName = "pop."
        End Set
    End Property

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Clears and rebuilds every column from CurrentIndicator and resets RowCount; class and target
    ''' columns appear only for the four boolean response types. With ShowLabels and three classes
    ''' the order is Label, Class1, Class2, Class3, Target; for most/least important it is Most
    ''' important, Options, Least important, because the label column is inserted at index 1 and no
    ''' target column is made.
    ''' </summary>
    Public Overrides Sub LoadColumns()
        Dim intCounter As Integer

        ' Mono empties the rows before it moves the current cell off them, and fails on the
        ' row it no longer has; without a current cell there is nothing to move.
        If RunsOnMono Then CurrentCell = Nothing
        Me.Columns.Clear()
        ' Built before the ShowLabels test so that the most/least-important branch below can
        ' insert it between its two checkbox columns.
        Dim columnLabel1 As New RTFcolumnLogFrame
        If ShowLabels Then
            With columnLabel1
                .Name = "Label1"
                .HeaderText = "Label"
                .MinimumWidth = 200
                .FillWeight = 100
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .DataPropertyName = "Label1"
            End With
            If CurrentIndicator.ResponseType <> ResponseTypes.MostOrLeastImportant Then Columns.Add(columnLabel1)
        End If

        If ResponseType = ResponseTypes.YesOrNo Or ResponseType = ResponseTypes.YesOrNoOrPartially Or _
            ResponseType = ResponseTypes.ListNotExhaustive Or ResponseType = ResponseTypes.MostOrLeastImportant Then
            ' Default classes are made only for an indicator that has none: Yes and No, Most and
            ' Least important, or Class1 to Class3 for the other two types.
            If CurrentIndicator.ResponseClasses.Count = 0 Then
                If ResponseType = ResponseTypes.YesOrNo Then
                    With CurrentIndicator.ResponseClasses
                        .Add(New ResponseClass("Yes"))
                        .Add(New ResponseClass("No"))
                    End With
                ElseIf ResponseType = ResponseTypes.MostOrLeastImportant Then
                    With CurrentIndicator.ResponseClasses
                        .Add(New ResponseClass("Most important"))
                        .Add(New ResponseClass("Least important"))
                    End With
                Else
                    With CurrentIndicator.ResponseClasses
                        For intCounter = 1 To 3
                            .Add(New ResponseClass("Class" & intCounter.ToString))
                        Next
                    End With
                End If
            End If
            ' Responses written before the classes existed get an answer for each class, as a new
            ' response does, so that ticking one finds its entry.
            For Each resp As Response In CurrentIndicator.Responses
                ' The loop starts at the response's current count, so a response that already has
                ' an answer per class gets nothing, while one with 1 answer and 3 classes gets two
                ' more.
                For intCounter = resp.BooleanResponses.Count To CurrentIndicator.ResponseClasses.Count - 1
                    resp.BooleanResponses.Add(New BooleanResponse)
                Next
            Next

            Dim blnClassValuesSet As Boolean
            blnClassValuesSet = CurrentIndicator.ResponseClasses.ClassValuesSet

            Dim column As DataGridViewCheckBoxColumn
            Dim rc As ResponseClass
            Dim strHeaderText As String
            For Each rc In CurrentIndicator.ResponseClasses
                column = New DataGridViewCheckBoxColumn
                strHeaderText = rc.ClassName
                ' A class "Yes" with value 1 gets the header "Yes", then " (1)" on the next line.
                If blnClassValuesSet Then strHeaderText &= vbLf & " (" & rc.Value.ToString & ")"
                With column
                    .Name = rc.ClassName
                    .HeaderText = strHeaderText
                    .MinimumWidth = 120
                    .FillWeight = 60
                End With
                Me.Columns.Add(column)
                column.Dispose()
            Next

            ' The most/least layout puts Options at column 1 and the two checkboxes at 0 and 2;
            ' OnCellClick, CellValueNeeded and OnCellValuePushed all count on those positions.
            If CurrentIndicator.ResponseType = ResponseTypes.MostOrLeastImportant Then
                columnLabel1.HeaderText = "Options"
                Columns.Insert(1, columnLabel1)
            Else
                Dim columnTarget As New DataGridViewTextBoxColumn
                With columnTarget
                    .Name = "Target"
                    .HeaderText = "Target"
                    .MinimumWidth = 200
                    .FillWeight = 100
                    .ReadOnly = True
                End With
                Me.Columns.Add(columnTarget)
                ' The target column sizes to its displayed text while the first column (the label,
                ' or the first class when labels are hidden) fills the remaining width.
                columnTarget.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
                Me.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If

        End If

        ' One row per response plus the new row at the end, which has no Response until
        ' OnCellValuePushed makes one.
        RowCount = CurrentIndicator.Responses.Count + 1

    End Sub

    ''' <summary>
    ''' Makes checkbox clicks act as choices by writing Item values, which in virtual mode go
    ''' through OnCellValuePushed and so into the response and the undo list.
    ''' </summary>
    Protected Overrides Sub OnCellClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        Dim intColIndex As Integer = e.ColumnIndex
        Dim intRowIndex As Integer = e.RowIndex

        MyBase.OnCellClick(e)

        ' For most/least important, a click on either checkbox column clears that column in every
        ' row but the new row, so the column keeps no tick from another row; the Options column
        ' and the row-header column (-1) are left alone.
        If ResponseType = ResponseTypes.MostOrLeastImportant Then
            If intColIndex = 1 OrElse intColIndex < 0 Then Exit Sub

            For intRowCounter As Integer = 0 To Rows.Count - 2
                Me.Item(intColIndex, intRowCounter).Value = False
            Next
            Exit Sub
        End If

        Dim intStart As Integer
        If ShowLabels Then intStart = 1
        ' Class columns run from intStart to intEnd: with labels shown and three classes that is 1
        ' to 3, so clicks on the label and target columns are ignored.
        Dim intEnd As Integer = intStart + CurrentIndicator.ResponseClasses.Count - 1

        If intColIndex < intStart Then Exit Sub
        If intColIndex > intEnd Then Exit Sub
        If intRowIndex < 0 Then Exit Sub

        ' Read before any clearing, since the old state of the clicked cell decides the toggle
        ' below.
        Dim blnIsChecked As Boolean = Item(intColIndex, intRowIndex).Value

        ' Except for yes/no/partially, where each class toggles on its own, the row's ticks are
        ' cleared first so at most one class stays ticked. Clicking an unticked column 2 while
        ' column 1 is ticked leaves only column 2 ticked; clicking a ticked column 2 leaves none.
        If ResponseType <> ResponseTypes.YesOrNoOrPartially Then
            For intColCounter As Integer = intStart To intEnd
                Item(intColCounter, intRowIndex).Value = False
            Next
        End If

        If blnIsChecked = False Then
            Item(intColIndex, intRowIndex).Value = True
        Else
            Item(intColIndex, intRowIndex).Value = False
        End If

    End Sub

    ''' <summary>
    ''' A double click on the header row (row -1) starts a class rename; on a data row it opens the
    ''' range dialog, which acts only on columns named "Range" or "Target".
    ''' </summary>
    Protected Overrides Sub OnCellDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then
            EditClassName(e.ColumnIndex)
        Else
            Dim strColumnName As String = Columns(e.ColumnIndex).Name
            SetRanges(strColumnName, e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Lets the user edit a response's value range or target in ucDialogRange, storing the old
    ''' bounds in the undo buffer first so the finished entry holds both sides. A Nothing response
    ''' or any other column name returns without change.
    ''' </summary>
    Public Overrides Sub SetRanges(ByVal strColName As String, ByVal intRowIndex As Integer)

        Dim r As Response = CurrentIndicator.Responses(intRowIndex)
        If r Is Nothing Then Exit Sub

        Dim vr As ValueRange
        Select Case strColName
            Case "Range"
                vr = r.ValueRange
            Case "Target"
                vr = r.Target
            Case Else
                Exit Sub
        End Select

        With frmLogFrame.UndoBuffer
            .ObjectType = UndoObjects.ValueRange
            .PropertyName = strColName
            .ActionIndex = UndoActionIndexes.EditProperty
            ' A new ValueRange is built from the bounds, so later changes to vr do not alter the
            ' stored old value.
            .OldValue = New ValueRange(vr.OpMin, vr.MinValue, vr.OpMax, vr.MaxValue)
        End With


        Dim dlgRange As New ucDialogRange
        With dlgRange
            If strColName = "Target" Then
                .Text = "Target"
                .lblMinValue.Text = "Min. condition for success"
                .lblMinValueDescription.Text = "Minimum percentage of the population that has to respond to the criteria that you've defined. Leave empty if you do not want to set a minimum percentage."
                .lblMaxValue.Text = "Max. condition for success"
                .lblMaxValueDescription.Text = "Maximum percentage of the population that has to respond to the criteria that you've defined.Leave empty if you do not want to set a maximum percentage."
                ' For the target, the response's unit, decimals and own ValueRange are reset to a
                ' 0 to 100 percent range each time the dialog opens, and those bounds are passed
                ' to the dialog's Range properties.
                With r
                    .Unit = "%"
                    .NrDecimals = 2
                    .ValueRange.MinValue = 0
                    .ValueRange.OpMin = ">="
                    .ValueRange.MaxValue = 100
                    .ValueRange.OpMax = "<="
                End With
                .RangeMinValue = r.ValueRange.MinValue
                .RangeOpMin = r.ValueRange.OpMin
                .RangeMaxValue = r.ValueRange.MaxValue
                .RangeOpMax = r.ValueRange.OpMax
            End If
            With .cmbOpMin
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                ' Only the target's lower bound offers "=".
                If strColName = "Target" Then .Items.Add("=")
                .Items.Add(">")
                .Items.Add(">=")
                ' A bound with no operator leaves its combo and box empty, and an empty box clears
                ' that bound again on OK.
                If vr.OpMin <> "" Then .SelectedItem = vr.OpMin
            End With
            With .tbMinValue
                .Unit = r.Unit
                .NrDecimals = r.NrDecimals
                If vr.OpMin <> "" Then
                    .Text = vr.MinValue
                    .DisplayAsUnit()
                End If
            End With
            With .cmbOpMax
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .Items.Add("<")
                .Items.Add("<=")
                If vr.OpMax <> "" Then .SelectedItem = vr.OpMax
            End With
            With .tbMaxValue
                .Unit = r.Unit
                .NrDecimals = r.NrDecimals
                If vr.OpMax <> "" Then
                    .Text = vr.MaxValue
                    .DisplayAsUnit()
                End If
            End With
        End With
        ' Cancel leaves vr unchanged and adds no undo entry.
        If dlgRange.ShowDialog(Me) = DialogResult.OK Then
            With vr
                ' An empty box clears that bound.
                If dlgRange.tbMinValue.Text <> "" Then
                    .OpMin = dlgRange.cmbOpMin.SelectedItem
                    Dim strMinValue As String = dlgRange.tbMinValue.Text
                    Dim strUnit As String = dlgRange.tbMinValue.Unit
                    ' With unit "%", the text "75 %" ends with the unit, Replace gives "75 " and
                    ' Trim "75", so MinValue becomes 75; text that is still not a number makes
                    ' Convert.ToSingle throw a FormatException.
                    If strMinValue.EndsWith(dlgRange.tbMinValue.Unit) Then strMinValue = Trim(strMinValue.Replace(strUnit, ""))
                    .MinValue = Convert.ToSingle(strMinValue)
                Else
                    .OpMin = ""
                End If

                If dlgRange.tbMaxValue.Text <> "" Then
                    .OpMax = dlgRange.cmbOpMax.SelectedItem
                    Dim strMaxValue As String = dlgRange.tbMaxValue.Text
                    Dim strUnit As String = dlgRange.tbMaxValue.Unit
                    If strMaxValue.EndsWith(dlgRange.tbMaxValue.Unit) Then strMaxValue = Trim(strMaxValue.Replace(strUnit, ""))
                    .MaxValue = Convert.ToSingle(strMaxValue)
                Else
                    .OpMax = ""
                End If
            End With

            ' The new bounds complete the entry whose old bounds were stored before the dialog
            ' opened.
            With frmLogFrame.UndoBuffer
                .ActionIndex = UndoActionIndexes.EditProperty
                .NewValue = New ValueRange(vr.OpMin, vr.MinValue, vr.OpMax, vr.MaxValue)
            End With
            frmLogFrame.AddToUndoList()
        End If
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        ' Registers this grid as frmLogFrame's current grid whenever it gains focus, skipping the
        ' assignment when it already is.
        If frmLogFrame.CurrentDataGridView Is Me Then Exit Sub
        frmLogFrame.CurrentDataGridView = Me
    End Sub

    ''' <summary>
    ''' Opens EditBox over a class column's header; columns whose name contains "Label" are not
    ''' renamed here. The box takes the header cell's size and the column's top-left corner, and the
    ''' column is kept in EditHeaderIndex for EditBox_Leave.
    ''' </summary>
    Public Sub EditClassName(ByVal intColumnIndex As Integer)

        Dim strColumnName As String = Columns(intColumnIndex).Name
        If strColumnName.Contains("Label") Then Exit Sub

        Dim ptColTopLeft As New Point((Me.GetColumnDisplayRectangle(intColumnIndex, False).X), Me.GetColumnDisplayRectangle(intColumnIndex, False).Y)
        Dim rc As RectangleF = Me.GetCellDisplayRectangle(intColumnIndex, -1, True)
        Dim strOldText As String = Columns(intColumnIndex).HeaderText
        EditHeaderIndex = intColumnIndex

        With EditBox
            .Multiline = True
            .WordWrap = True
            .Size = New System.Drawing.Size(rc.Width, rc.Height)
            .Location = ptColTopLeft
            ' "Class3" opens as an empty box, while "Class" (only five characters) or "Classic"
            ' (no number after "Class") keep their text.
            If strOldText.Length > 5 AndAlso strOldText.StartsWith("Class") AndAlso IsNumeric(strOldText.Substring(5)) Then
                'do nothing if the column header is a class name (which is filled automatically)
                'other columns may require a unique label however, so in those cases the cell's value is used as the textbox's text
                .Clear()
            Else
                .Text = strOldText
                .SelectionStart = .Text.Length
            End If
        End With
        Me.Controls.Add(EditBox)
        EditBox.Focus()
    End Sub

    ''' <summary>
    ''' Commits the rename when the box loses focus; a text equal to the current header just removes
    ''' the box.
    ''' </summary>
    Private Sub EditBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditBox.Leave

        Try
            If EditBox.Text = Columns(EditHeaderIndex).HeaderText Then Me.Controls.Remove(EditBox) : Exit Sub

            Dim intLabelCount As Integer
            If ShowLabels Then intLabelCount = 1

            If EditBox.Text <> "" Then
                Dim strNewText As String = Trim(EditBox.Text)
                ' The class index is the column minus the label column: with labels shown, column
                ' 2 is class 1.
                Dim intIndex As Integer = EditHeaderIndex - intLabelCount
                Dim rc As ResponseClass = CurrentIndicator.ResponseClasses(intIndex)
                ' The undo entry is filled before the rename, so OldValue still holds the previous
                ' class name.
                With frmLogFrame.UndoBuffer
                    .Guid = rc.Guid
                    .ObjectType = UndoObjects.ResponseClass
                    .Item = rc.ClassName
                    .ActionIndex = UndoActionIndexes.EditText
                    .NewValue = strNewText
                    .OldValue = rc.ClassName
                    .Parent = CurrentIndicator.ResponseClasses
                    .Index = intIndex
                    .PropertyName = "ClassName"
                End With
                frmLogFrame.AddToUndoList()
                rc.ClassName = strNewText
                Columns(EditHeaderIndex).HeaderText = strNewText
            Else
                ' An emptied box resets only the header to its default name (column 2 with labels
                ' gives "Class2"); the class keeps its name and no undo entry is made.
                Dim intCounter As Integer = EditHeaderIndex - intLabelCount + 1
                Columns(EditHeaderIndex).HeaderText = "Class" & intCounter.ToString
            End If
            AutoResizeColumnHeadersHeight()
        Catch ex As Exception
        End Try
        ' Any exception in the steps above is swallowed, and the box is removed either way.
        Me.Controls.Remove(EditBox)
    End Sub


    ''' <summary>
    ''' Inserts a new class at the current cell's column, shifting that class and the ones after it
    ''' right. The cell may also sit one past the last class, on the target column, which appends:
    ''' with labels and two classes, a current cell in column 3 gives class index 2.
    ''' </summary>
    Public Sub AddClass()

        If CurrentCell Is Nothing Then Exit Sub
        Dim intLabelCount As Integer
        If ShowLabels Then intLabelCount = 1
        If CurrentCell.ColumnIndex < intLabelCount Then Exit Sub
        If CurrentCell.ColumnIndex > intLabelCount + CurrentIndicator.ResponseClasses.Count Then Exit Sub

        Dim intClassIndex As Integer = CurrentCell.ColumnIndex - intLabelCount
        ' The name counts classes rather than position, so adding to two classes yields "Class3"
        ' wherever it is inserted.
        Dim intClassNumber As Integer = CurrentIndicator.ResponseClasses.Count + 1
        Dim rc As New ResponseClass("Class" & intClassNumber.ToString)

        'insert new responseclass to the responseclasses collection
        CurrentIndicator.ResponseClasses.Insert(intClassIndex, rc)

        'insert new response to every response in the indicator
        Dim intCounter As Integer
        ' Each response gets an answer at the same index so its BooleanResponses stays aligned
        ' with the classes; each answer gets its own undo entry, counted in intCounter.
        For Each resp As Response In CurrentIndicator.Responses
            resp.BooleanResponses.Insert(intClassIndex, New BooleanResponse)
            Dim br As BooleanResponse = resp.BooleanResponses(intClassIndex)
            With frmLogFrame.UndoBuffer
                .Guid = br.Guid
                .ObjectType = UndoObjects.Response
                .Item = "Response " & IndSort & "." & (intClassIndex + 1).ToString
                .ActionIndex = UndoActionIndexes.AddRow
                .NewValue = br
                .OldValue = Nothing
                .Parent = resp.BooleanResponses
                .Index = intClassIndex
                .PropertyName = ""
            End With
            frmLogFrame.AddToUndoList()
            intCounter += 1
        Next

        'add new column
        Dim column As New DataGridViewCheckBoxColumn
        With column
            .Name = rc.ClassName
            .HeaderText = rc.ClassName
            .MinimumWidth = 120
            .FillWeight = 60
        End With
        ' Mono inserts the column without a cell in the rows there already, and fails on them;
        ' there the columns are built again from the classes.
        If RunsOnMono Then LoadColumns() Else Me.Columns.Insert(CurrentCell.ColumnIndex, column)

        ' The class entry is recorded last, with IncludeNext set to the number of answer entries
        ' just recorded.
        With frmLogFrame.UndoBuffer
            .Guid = rc.Guid
            .ObjectType = UndoObjects.ResponseClass
            .Item = rc.ClassName
            .ActionIndex = UndoActionIndexes.AddRow
            .NewValue = rc
            .OldValue = Nothing
            .Parent = CurrentIndicator
            .Index = intClassIndex
            .PropertyName = ""
            .IncludeNext = intCounter
        End With
        frmLogFrame.AddToUndoList()

    End Sub

    ''' <summary>
    ''' Removes the class under the current cell, together with its answer in every response and its
    ''' column. The cell must be on a class column, not on the label or target column.
    ''' </summary>
    Public Sub RemoveClass()

        If CurrentCell Is Nothing Then Exit Sub

        Dim intLabelCount As Integer
        If ShowLabels Then intLabelCount = 1

        If CurrentCell.ColumnIndex < intLabelCount Then Exit Sub
        If CurrentCell.ColumnIndex >= intLabelCount + CurrentIndicator.ResponseClasses.Count Then Exit Sub

        If CurrentIndicator.ResponseClasses.Count <= 0 Then Exit Sub

        Dim intClassIndex As Integer = CurrentCell.ColumnIndex - intLabelCount
        Dim intClassNumber As Integer = CurrentIndicator.ResponseClasses.Count + 1

        Dim rc As ResponseClass
        Dim br As BooleanResponse
        Dim resp As Response
        Dim intCounter As Integer
        ' Each answer's undo entry is filled before that answer is removed, so OldValue still
        ' holds it.
        For Each resp In CurrentIndicator.Responses
            br = resp.BooleanResponses(intClassIndex)
            With frmLogFrame.UndoBuffer
                .Guid = br.Guid
                .ObjectType = UndoObjects.Response
                .Item = "Response " & IndSort & "." & (intClassIndex + 1).ToString
                .ActionIndex = UndoActionIndexes.RemoveRow
                .NewValue = Nothing
                .OldValue = br
                .Parent = resp.BooleanResponses
                .Index = intClassIndex
                .PropertyName = ""
            End With
            frmLogFrame.AddToUndoList()
            intCounter += 1
            resp.BooleanResponses.Remove(intClassIndex)
        Next

        'remove the class itself
        rc = CurrentIndicator.ResponseClasses(intClassIndex)
        ' The class is read before its removal for the same reason; IncludeNext carries the count
        ' of answer entries recorded above.
        With frmLogFrame.UndoBuffer
            .Guid = rc.Guid
            .ObjectType = UndoObjects.ResponseClass
            .Item = rc.ClassName
            .ActionIndex = UndoActionIndexes.RemoveRow
            .NewValue = Nothing
            .OldValue = rc
            .Parent = CurrentIndicator
            .Index = intClassIndex
            .PropertyName = ""
            .IncludeNext = intCounter
        End With
        frmLogFrame.AddToUndoList()

        CurrentIndicator.ResponseClasses.Remove(intClassIndex)

        ' The column goes last, at the current cell's column, which still equals the class index
        ' plus the label count.
        Me.Columns.RemoveAt(CurrentCell.ColumnIndex)

    End Sub

#End Region

#Region "Data Pushing/Pulling"

    ''' <summary>
    ''' Supplies each virtual cell from its row's response; the new row, whose index equals the
    ''' response count, gets no value. Class columns map to answers by position: with labels shown,
    ''' column 3 reads BooleanResponses(2).Target.
    ''' </summary>
    Private Sub DataGridViewResponsesBoolean_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles Me.CellValueNeeded

        Dim strColumnName As String = Me.Columns(e.ColumnIndex).Name

        Dim resp As Response = Nothing
        Dim intStart As Integer
        If ShowLabels Then intStart = 1

        If e.RowIndex < CurrentIndicator.Responses.Count Then
            resp = CurrentIndicator.Responses(e.RowIndex)
        End If

        If resp IsNot Nothing Then
            Select Case strColumnName
                Case "Label1"
                    e.Value = resp.Label1
                Case "Label2"
                    e.Value = resp.Label2
                Case "Target"
                    e.Value = resp.TargetField
                Case Else
                    ' In the most/least layout, columns 0 and 2 read answers 0 and 1; the Options
                    ' column at 1 is served as Label1 above.
                    If ResponseType = ResponseTypes.MostOrLeastImportant Then
                        If e.ColumnIndex = 0 Then
                            e.Value = resp.BooleanResponses(0).Target
                        ElseIf e.ColumnIndex = 2 Then
                            e.Value = resp.BooleanResponses(1).Target
                        End If
                    Else
                        ' The count check leaves a class cell blank when a response has fewer
                        ' answers than there are class columns.
                        If e.ColumnIndex - intStart < resp.BooleanResponses.Count Then
                            e.Value = resp.BooleanResponses(e.ColumnIndex - intStart).Target
                        End If
                    End If
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Writes an edited cell back to its response and builds the undo entry. Editing the new row
    ''' first creates a Response with one answer per class and fills an AddRow entry; that push
    ''' records no separate property entry.
    ''' </summary>
    Protected Overrides Sub OnCellValuePushed(ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)

        Dim strColumnName As String = Me.Columns(e.ColumnIndex).Name

        Dim resp As Response = Nothing
        Dim objOldValue As Object = Nothing
        Dim objNewValue As Object = Nothing
        Dim strUndoListItem As String = ""
        Dim guid As Guid
        Dim intObjectType As Integer
        Dim strPropertyName As String = ""
        Dim objCurrentValue As Object = Nothing
        Dim intStart As Integer
        If ShowLabels Then intStart = 1
        Dim blnIsNew As Boolean

        If e.RowIndex < CurrentIndicator.Responses.Count Then
            resp = CurrentIndicator.Responses(e.RowIndex)
        End If

        If resp Is Nothing Then

            'if resp is nothing, create a new response
            Dim newResp As New Response
            CurrentIndicator.Responses.Add(newResp)

            Dim newBR As BooleanResponse
            For intCounter As Integer = 0 To CurrentIndicator.ResponseClasses.Count - 1
                newBR = New BooleanResponse
                newResp.BooleanResponses.Add(newBR)
            Next

            resp = newResp
            With frmLogFrame.UndoBuffer
                .Guid = resp.Guid
                .ObjectType = UndoObjects.Indicator
                .Item = "Response " & IndSort & "." & (e.RowIndex + 1).ToString
                .ActionIndex = UndoActionIndexes.AddRow
                .NewValue = resp
                .OldValue = Nothing
                .Parent = CurrentIndicator
                .Index = 0
                .PropertyName = ""
            End With
            blnIsNew = True
            ' A new yes/no response starts with its first class ticked before the pushed value is
            ' applied.
            If ResponseType = ResponseTypes.YesOrNo Then resp.BooleanResponses(0).Target = True
        End If

        Select Case strColumnName
            Case "Label1"
                If blnIsNew = False Then frmLogFrame.UndoBuffer.PropertyName = "Label1"
                resp.Label1 = e.Value.ToString
            Case "Label2"
                If blnIsNew = False Then frmLogFrame.UndoBuffer.PropertyName = "Label2"
                resp.Label2 = e.Value.ToString
            Case "Target"   'do nothing, the range will be pushed in OnCellDoubleClick
            Case Else
                Dim br As BooleanResponse
                Dim intCounter As Integer = 1
                If ResponseType = ResponseTypes.MostOrLeastImportant Then
                    If e.ColumnIndex = 0 Then
                        br = resp.BooleanResponses(0)
                        If blnIsNew = False Then
                            strUndoListItem = "Response " & IndSort & "." & (e.RowIndex + 1).ToString & " --> "
                            guid = br.Guid
                            intObjectType = UndoObjects.Response
                            strPropertyName = "Target"
                            objOldValue = resp.BooleanResponses(0).Target
                        End If
                        ' A row can't be both most and least important: while answer 1 is ticked,
                        ' a push to answer 0 stores False and the undo text ends in "False".
                        If resp.BooleanResponses(1).Target = True Then
                            resp.BooleanResponses(0).Target = False
                            strUndoListItem &= "False"
                        Else
                            resp.BooleanResponses(0).Target = e.Value
                            strUndoListItem &= e.Value
                        End If
                        objCurrentValue = resp.BooleanResponses(0).Target
                    ElseIf e.ColumnIndex = 2 Then
                        br = resp.BooleanResponses(1)
                        If blnIsNew = False Then
                            strUndoListItem = "Response " & IndSort & "." & (e.RowIndex + 1).ToString & " --> "
                            guid = br.Guid
                            intObjectType = UndoObjects.Response
                            strPropertyName = "Target"
                            objOldValue = resp.BooleanResponses(1).Target
                        End If
                        ' The same rule the other way round: while answer 0 is ticked, answer 1
                        ' stays False.
                        If resp.BooleanResponses(0).Target = True Then
                            resp.BooleanResponses(1).Target = False
                            strUndoListItem &= "False"
                        Else
                            resp.BooleanResponses(1).Target = e.Value
                            strUndoListItem &= e.Value
                        End If
                        objCurrentValue = resp.BooleanResponses(1).Target
                    End If
                Else
                    ' For the other types the column maps to an answer by subtracting the label
                    ' column.
                    br = resp.BooleanResponses(e.ColumnIndex - intStart)
                    If blnIsNew = False Then
                        strUndoListItem = "Response " & IndSort & "." & (e.RowIndex + 1).ToString & " --> "
                        strUndoListItem &= e.Value
                        guid = br.Guid
                        intObjectType = UndoObjects.Response
                        strPropertyName = "Target"
                        objOldValue = br.Target
                        objCurrentValue = e.Value
                    End If
                    br.Target = e.Value
                End If
                ' An edit entry is written only for an existing row whose old and new values are
                ' both set; in the most/least layout the new value is what was stored, which can
                ' differ from e.Value.
                If blnIsNew = False AndAlso (objOldValue IsNot Nothing And objCurrentValue IsNot Nothing) Then
                    With frmLogFrame.UndoBuffer
                        .Guid = guid
                        .ObjectType = UndoObjects.Response
                        .Item = strUndoListItem
                        .ActionIndex = UndoActionIndexes.EditProperty
                        .NewValue = objCurrentValue
                        .OldValue = objOldValue
                        .PropertyName = strPropertyName
                    End With
                End If
        End Select

        ' AddToUndoList runs for every push with whatever the buffer now holds, such as the AddRow
        ' entry of a new response or the label property name set above.
        frmLogFrame.AddToUndoList()

    End Sub


    ''' <summary>
    ''' Removes the current row's response and its grid row; the new row has no response and is
    ''' skipped.
    ''' </summary>
    Public Overrides Sub RemoveRow()

        Dim rowIndex As Integer = CurrentRow.Index

        If rowIndex = NewRowIndex Then Exit Sub

        Dim resp As Response = CurrentIndicator.Responses(rowIndex)
        If resp Is Nothing Then Exit Sub

        With frmLogFrame.UndoBuffer
            .Guid = resp.Guid
            .ObjectType = UndoObjects.Indicator
            ' The undo entry is labelled with the plain text of the RTF label, read through a
            ' RichTextPainter.
            Using painter As New RichTextPainter
                painter.Rtf = resp.Label1
                .Item = painter.Text
            End Using
            .ActionIndex = UndoActionIndexes.RemoveRow
            .NewValue = Nothing
            .OldValue = resp
            .Parent = CurrentIndicator.Responses
            .Index = rowIndex
            .PropertyName = ""
        End With
        ' Recorded before removal, so OldValue and Index still describe the response where it was.
        frmLogFrame.AddToUndoList()

        CurrentIndicator.Responses.Remove(rowIndex)
        Rows.Remove(CurrentRow)

    End Sub

    Protected Overrides Sub OnCellBeginEdit(ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)
        MyBase.OnCellBeginEdit(e)
    End Sub

    Protected Overrides Sub OnCellValidated(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Once an Options cell in the most/least layout is validated, the whole label RTF is
        ' re-aligned to center and stored back before the base handler runs.
        If CurrentIndicator.ResponseType = ResponseTypes.MostOrLeastImportant AndAlso e.ColumnIndex = 1 Then
            Dim r As Response = CurrentIndicator.Responses(e.RowIndex)
            If r IsNot Nothing Then
                Using painter As New RichTextPainter
                    painter.Rtf = r.Label1
                    painter.SelectAll()
                    painter.SelectionAlignment = HorizontalAlignment.Center
                    r.Label1 = painter.Rtf
                End Using
            End If
        End If
        MyBase.OnCellValidated(e)
    End Sub

    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)

        ' The exception is suppressed only when the context is exactly Formatting with Display or
        ' Formatting with PreferredSize; any other context, Formatting alone included, goes to the
        ' base handler.
        If e.Context = (DataGridViewDataErrorContexts.Formatting Or DataGridViewDataErrorContexts.Display) Then
            e.ThrowException = False
        ElseIf e.Context = (DataGridViewDataErrorContexts.Formatting Or DataGridViewDataErrorContexts.PreferredSize) Then
            e.ThrowException = False
        Else
            MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
        End If

    End Sub

#End Region

End Class
