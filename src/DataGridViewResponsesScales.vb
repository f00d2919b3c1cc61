''' <summary>
''' A virtual-mode DataGridView that edits an indicator's response classes and the integer targets
''' each response holds for them, with one column per ResponseClass placed between optional label
''' columns and, for type 30, a read-only Target column. LoadColumns builds the columns from
''' CurrentIndicator, adding default classes and starting each response's IntegerResponses when they
''' are empty. CellValueNeeded and CellValuePushed then read and write the model by row and column
''' index, with ShowLabels shifting every class index by one. Double-clicking a header places a
''' shared TextBox over it for renaming, and its Leave handler finishes the rename through
''' EditHeaderIndex; AddClass, RemoveClass, RemoveRow and RevertValues change the model and the
''' columns together. Changes are written to frmLogFrame.UndoBuffer and pushed with AddToUndoList,
''' and CellValuePushed keeps the before and after of a type 33 first-class edit in intOldValue and
''' intNewValue for the CellValidated handler.
''' </summary>
Public Class DataGridViewResponsesScales
    Inherits DataGridViewResponses
    ''' <summary>
    ''' One TextBox is reused for every header rename: EditClassName sizes it and adds it over the
    ''' header, and EditBox_Leave removes it again.
    ''' </summary>
    Friend WithEvents EditBox As New TextBox
    ''' <summary>
    ''' Column index of the header being renamed, set by EditClassName and read by EditBox_Leave,
    ''' which subtracts the label offset to find the class.
    ''' </summary>
    Private EditHeaderIndex As Integer
    Private indCurrentIndicator As Indicator
    Private boolRevert As Boolean
    ''' <summary>
    ''' Target of the first class before a type 33 edit; together with intNewValue it is set in
    ''' CellValuePushed and read by the CellValidated handler, so both only mean something between
    ''' those two events.
    ''' </summary>
    Private intOldValue As Integer
    Private intNewValue As Integer


    Public Sub New()
        MyBase.New()
        ' In virtual mode the cells hold no values; each one is read through CellValueNeeded and
        ' written through CellValuePushed against CurrentIndicator.
        VirtualMode = True
        ' Auto-sized, wrapping headers make room for the two-line headers LoadColumns builds when
        ' class values are set.
        Me.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.ScrollBars = ScrollBars.Both
    End Sub

    Public Overrides Property CurrentIndicator() As Indicator
        Get
            Return indCurrentIndicator
        End Get
        Set(ByVal value As Indicator)
            ' The value must not be Nothing, since its Responses are used at once; every indicator
            ' assigned here gets its responses' value name set to "pop.".
            indCurrentIndicator = value
            indCurrentIndicator.Responses.ValueName = "pop."
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds every column from CurrentIndicator and sets the row count. It also changes the
    ''' model: it adds default classes when there are none and starts IntegerResponses for responses
    ''' that have none, so CurrentIndicator and ResponseType must be set first.
    ''' </summary>
    Public Overrides Sub LoadColumns()
        Dim objCol As RTFcolumnLogFrame
        Dim objColLabel2 As RTFcolumnLogFrame
        Dim rangecol As DataGridViewTextBoxColumn
        Dim iterRespCls As ResponseClass
        Dim intCounter As Integer
        ' Mono empties the rows before it moves the current cell off them, and fails on the
        ' row it no longer has; without a current cell there is nothing to move.
        If RunsOnMono Then CurrentCell = Nothing
        ' Clearing first means each call builds from scratch; AddClass relies on this on Mono.
        Columns.Clear()
        objCol = New RTFcolumnLogFrame
        ' Label1 comes first when ShowLabels is on, which is why the class handlers subtract an
        ' offset of one.
        If ShowLabels Then
            With objCol
                .Name = "Label1"
                .HeaderText = "Label"
                .MinimumWidth = 200
                .FillWeight = 100
                .DataPropertyName = "Label1"
            End With
            Columns.Add(objCol)
        End If

        If ResponseType = 30 Then
            ' With cumulative responses, the responseclasses (columns) are fixed
            Dim dtgCol As DataGridViewComboBoxColumn
            ' A type 30 indicator without classes gets Class1, Class2 and Class3.
            If CurrentIndicator.ResponseClasses.Count = 0 Then
                With CurrentIndicator.ResponseClasses
                    For intCounter = 1 To 3
                        .Add(New ResponseClass("Class" & intCounter.ToString))
                    Next
                End With
            End If
            ' When class values are set, each header gets a second line with the value, e.g.
            ' "Class1", a line feed, then " (5)".
            Dim blnShowClassValues As Boolean = CurrentIndicator.ResponseClasses.ClassValuesSet
            For Each iterRespCls In CurrentIndicator.ResponseClasses
                dtgCol = New DataGridViewComboBoxColumn
                Dim strHeader As String = iterRespCls.ClassName
                If blnShowClassValues Then
                    strHeader += vbLf & " (" & iterRespCls.Value.ToString & ")"
                End If
                With dtgCol
                    .Name = iterRespCls.ClassName
                    .HeaderText = strHeader
                    .MinimumWidth = 120
                    .FillWeight = 60
                    .ValueType = GetType(Integer)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' The choices run from 0 to the class count inclusive: with three classes the
                    ' list is 0, 1, 2, 3.
                    For intCounter = 0 To CurrentIndicator.ResponseClasses.Count
                        .Items.Add(intCounter)
                    Next
                End With

                Columns.Add(dtgCol)
                dtgCol.Dispose()
            Next
        ElseIf ResponseType = 33 Or ResponseType = 34 Or ResponseType = 35 Or ResponseType = 32 Then
            ' The default classes depend on the type, two for 33 and 35 and five for 34 and 32;
            ' classes that already exist are kept as they are.
            If CurrentIndicator.ResponseClasses.Count = 0 Then
                Select Case ResponseType
                    Case 33, 35
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Agree"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Disagree"))
                    Case 34
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Strongly disagree"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Disagree"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Undecided"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Agree"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Strongly agree"))
                    Case 32
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Very much"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Somewhat"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Neither"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Somewhat"))
                        CurrentIndicator.ResponseClasses.Add(New ResponseClass("Very much"))
                End Select
            End If
            Dim blnShowClassValues As Boolean = CurrentIndicator.ResponseClasses.ClassValuesSet
            For Each iterRespCls In CurrentIndicator.ResponseClasses
                rangecol = New DataGridViewTextBoxColumn
                Dim strHeader As String = iterRespCls.ClassName
                If blnShowClassValues Then
                    strHeader += vbLf & " (" & iterRespCls.Value.ToString & ")"
                End If
                With rangecol
                    .Name = iterRespCls.ClassName
                    .HeaderText = strHeader
                    .MinimumWidth = 120
                    .FillWeight = 60
                    .ValueType = GetType(Integer)
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    'Code below sets readonly when the max. value
                    If ResponseType = 35 And CurrentIndicator.ResponseClasses.IndexOf(iterRespCls) > 0 Then
                        .ReadOnly = True
                    End If
                End With
                Columns.Add(rangecol)
                rangecol.Dispose()
            Next

            'Code below sets readonly when the min. value
            If ResponseType = 33 Then
                ' At this point type 33 has only label and class columns, because Label2 needs
                ' type 32 and Target needs type 30, so the last column is the last class.
                Columns(ColumnCount - 1).ReadOnly = True
            End If
        End If

        If ShowLabels Then
            ' Only type 32 gets a second label column after the classes, and it fills the
            ' remaining width.
            If ResponseType = 32 Then
                objColLabel2 = New RTFcolumnLogFrame
                With objColLabel2
                    .Name = "Label2"
                    .HeaderText = "Label"
                    .MinimumWidth = 200
                    .FillWeight = 100
                    .DataPropertyName = "Label2"
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End With
                Columns.Add(objColLabel2)
            End If
        End If

        ' Type 30 gets a read-only Target column after the classes; it shows TargetField and
        ' changes only through SetRanges on a double-click.
        If ResponseType = 30 Then
            Dim objColRange As New DataGridViewTextBoxColumn
            With objColRange
                .Name = "Target"
                .HeaderText = "Target"
                .MinimumWidth = 200
                .FillWeight = 100
                .ReadOnly = True
            End With
            Columns.Add(objColRange)
            objColRange.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
        End If
        ' Column 0 is Label1 when labels are shown, otherwise the first class column.
        Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Responses written under another question type have no answers for these classes yet;
        ' they get them as a new response does.
        For Each objResp As Response In CurrentIndicator.Responses
            If objResp.IntegerResponses.Count = 0 Then AddIntegerResponses(objResp)
        Next
        ' One row beyond the responses serves as the new row; CellValuePushed turns an edit there
        ' into a new Response.
        RowCount = CurrentIndicator.Responses.Count + 1
    End Sub

    ''' <summary>
    ''' The answers a response starts with under the current type, one per class or a pair.
    ''' </summary>
    Private Sub AddIntegerResponses(ByVal objResp As Response)
        ' Type 30 gives each class a default-constructed IntegerResponse, and CellValueNeeded
        ' shows a target of zero or less as an empty cell. Types not named in these branches get
        ' no entries.
        If CurrentIndicator.ResponseType = 30 Then
            For intIndex As Integer = 0 To CurrentIndicator.ResponseClasses.Count - 1
                Dim objIntResp As New IntegerResponse
                objResp.IntegerResponses.Add(objIntResp)
            Next
        ElseIf CurrentIndicator.ResponseType = 33 Then
            ' The first target is the response's one-based position: a third response starts as
            ' (3, 0).
            objResp.IntegerResponses.Add(New IntegerResponse(CurrentIndicator.Responses.IndexOf(objResp) + 1))
            objResp.IntegerResponses.Add(New IntegerResponse(0))
        ElseIf CurrentIndicator.ResponseType = 34 _
               Or CurrentIndicator.ResponseType = 32 Then
            ' Types 34 and 32 number the classes from one: five classes give the targets 1, 2, 3,
            ' 4, 5.
            For intIndex As Integer = 0 To CurrentIndicator.ResponseClasses.Count - 1
                Dim objIntResp As New IntegerResponse
                objIntResp.Target = intIndex + 1
                objResp.IntegerResponses.Add(objIntResp)
            Next
        ElseIf CurrentIndicator.ResponseType = 35 Then
            ' Type 35 starts as (1, 0), which matches its two default classes.
            objResp.IntegerResponses.Add(New IntegerResponse(1))
            objResp.IntegerResponses.Add(New IntegerResponse(0))
        End If
    End Sub

    Protected Overrides Sub OnCellClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        MyBase.OnCellClick(e)
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        ' Makes this grid frmLogFrame.CurrentDataGridView whenever it gets focus, and only assigns
        ' it when it is not already the current one.
        If frmLogFrame.CurrentDataGridView IsNot Me Then
            frmLogFrame.CurrentDataGridView = Me
        End If
    End Sub

    Protected Overrides Sub OnCellDoubleClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Row index -1 is the header row, where a double-click renames the class. On a cell the
        ' column name goes to SetRanges, which acts only on Range and Target.
        If e.RowIndex < 0 Then
            EditClassName(e.ColumnIndex)
        Else
            Dim strColName As String = Me.Columns(e.ColumnIndex).Name
            SetRanges(strColName, e.RowIndex)
        End If
    End Sub

    ''' <summary>
    ''' Opens ucDialogRange for the Range or Target of the response in the given row and writes the
    ''' result back into that ValueRange; any other column name leaves everything unchanged.
    ''' </summary>
    Public Overrides Sub SetRanges(ByVal strColName As String, ByVal intRowIndex As Integer)
        Dim objResponse As Response = CurrentIndicator.Responses(intRowIndex)
        ' A row without a response leaves without touching the undo buffer.
        If objResponse Is Nothing Then
            Exit Sub
        End If
        Dim objRange As ValueRange
        Select Case strColName
            Case "Range", "Target"
                If strColName = "Range" Then
                    objRange = objResponse.ValueRange
                Else
                    objRange = objResponse.Target
                End If
                With frmLogFrame.UndoBuffer
                    .ObjectType = 24
                    .PropertyName = strColName
                    .ActionIndex = 1
                    ' The old value is a new ValueRange copied from the four fields, so the
                    ' dialog's edits to objRange do not reach the snapshot in the undo buffer.
                    .OldValue = New ValueRange(objRange.OpMin, objRange.MinValue, objRange.OpMax, objRange.MaxValue)
                End With
                Dim dlgRange As New ucDialogRange
                With dlgRange
                    If strColName = "Target" Then
                        .Text = "Target"
                        .lblMinValue.Text = "Min. condition for success"
                        .lblMinValueDescription.Text = "Minimum percentage of the population that has to respond to the criteria that you've defined. Leave empty if you do not want to set a minimum percentage."
                        .lblMaxValue.Text = "Max. condition for success"
                        .lblMaxValueDescription.Text = "Maximum percentage of the population that has to respond to the criteria that you've defined.Leave empty if you do not want to set a maximum percentage."

                        ' Each time the Target dialog opens, the response's unit is reset to "%"
                        ' with two decimals and its ValueRange to >= 0 and <= 100. These values
                        ' are then passed to the dialog's Range properties.
                        With objResponse
                            .Unit = "%"
                            .NrDecimals = 2
                            .ValueRange.MinValue = 0
                            .ValueRange.OpMin = ">="
                            .ValueRange.MaxValue = 100
                            .ValueRange.OpMax = "<="
                        End With

                        .RangeMinValue = objResponse.ValueRange.MinValue
                        .RangeOpMin = objResponse.ValueRange.OpMin
                        .RangeMaxValue = objResponse.ValueRange.MaxValue
                        .RangeOpMax = objResponse.ValueRange.OpMax
                    End If

                    With .cmbOpMin
                        .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                        .DropDownStyle = ComboBoxStyle.DropDownList
                        ' Only Target offers "=" as a minimum operator; Range offers only ">" and
                        ' ">=".
                        If strColName = "Target" Then
                            .Items.Add("=")
                        End If
                        .Items.Add(">")
                        .Items.Add(">=")
                        ' Operators and values are filled in only for bounds that are set, so an
                        ' empty OpMin leaves both minimum controls blank.
                        If objRange.OpMin <> "" Then
                            .SelectedItem = objRange.OpMin
                        End If
                    End With
                    With .tbMinValue
                        .Unit = objResponse.Unit
                        .NrDecimals = objResponse.NrDecimals
                        If objRange.OpMin <> "" Then
                            .Text = objRange.MinValue
                            .DisplayAsUnit()
                        End If
                    End With
                    With .cmbOpMax
                        .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                        .DropDownStyle = ComboBoxStyle.DropDownList
                        .Items.Add("<")
                        .Items.Add("<=")
                        If objRange.OpMax <> "" Then
                            .SelectedItem = objRange.OpMax
                        End If
                    End With
                    With .tbMaxValue
                        .Unit = objResponse.Unit
                        .NrDecimals = objResponse.NrDecimals
                        If objRange.OpMax <> "" Then
                            .Text = objRange.MaxValue
                            .DisplayAsUnit()
                        End If
                    End With

                    If dlgRange.ShowDialog(Me) = DialogResult.OK Then
                        With objRange
                            ' An empty box clears that bound.
                            If dlgRange.tbMinValue.Text <> "" Then
                                .OpMin = dlgRange.cmbOpMin.SelectedItem
                                Dim strValue As String = dlgRange.tbMinValue.Text
                                Dim strUnit As String = dlgRange.tbMinValue.Unit
                                ' A trailing unit is removed before conversion: "45.5 %" with unit
                                ' "%" becomes "45.5" and then 45.5. Convert.ToSingle follows the
                                ' current culture and throws on text that is not a number.
                                If strValue.EndsWith(dlgRange.tbMinValue.Unit) Then
                                    strValue = Trim(strValue.Replace(strUnit, ""))
                                End If
                                .MinValue = Convert.ToSingle(strValue)
                            Else
                                .OpMin = ""
                            End If
                            If dlgRange.tbMaxValue.Text <> "" Then
                                .OpMax = dlgRange.cmbOpMax.SelectedItem
                                Dim strValue As String = dlgRange.tbMaxValue.Text
                                Dim strUnit As String = dlgRange.tbMaxValue.Unit
                                If strValue.EndsWith(dlgRange.tbMaxValue.Unit) Then
                                    strValue = Trim(strValue.Replace(strUnit, ""))
                                End If
                                .MaxValue = Convert.ToSingle(strValue)
                            Else
                                .OpMax = ""
                            End If
                        End With
                        ' Only a confirmed dialog adds an undo record; on Cancel nothing goes to
                        ' the undo list.
                        With frmLogFrame.UndoBuffer
                            .ActionIndex = 1
                            .NewValue = New ValueRange(objRange.OpMin, objRange.MinValue, objRange.OpMax, objRange.MaxValue)
                        End With
                        frmLogFrame.AddToUndoList()
                    End If
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Places EditBox over the header of the given column; label columns cannot be renamed and are
    ''' skipped.
    ''' </summary>
    Public Sub EditClassName(ByVal intColumnIndex As Integer)
        Dim strColName As String = Me.Columns(intColumnIndex).Name
        If strColName.Contains("Label") Then
            Exit Sub
        End If
        ' The box takes its top-left corner from the column's display rectangle and its size from
        ' the header cell, so it covers the header.
        Dim ptlTopLeft As Point = New Point(GetColumnDisplayRectangle(intColumnIndex, False).X, GetColumnDisplayRectangle(intColumnIndex, False).Y)
        Dim rectEditBox As RectangleF = CType(GetCellDisplayRectangle(intColumnIndex, -1, True), RectangleF)
        Dim strHeader As String = Me.Columns(intColumnIndex).HeaderText
        EditHeaderIndex = intColumnIndex
        With EditBox
            .Multiline = True
            .WordWrap = True
            .Size = New Size(CInt(rectEditBox.Width), CInt(rectEditBox.Height))
            .Location = ptlTopLeft
            ' A generated name such as "Class2" (longer than five characters and numeric after
            ' "Class") opens empty. "Classic" or "Agree" open with the full header text and the
            ' caret at its end.
            If strHeader.Length > 5 AndAlso _
               strHeader.StartsWith("Class") AndAlso _
               IsNumeric(strHeader.Substring(5)) Then
                .Clear()
            Else
                .Text = strHeader
                .SelectionStart = .Text.Length
            End If
        End With
        ' Leaving the box fires EditBox_Leave, which commits the name and removes the box.
        Me.Controls.Add(EditBox)
        EditBox.Focus()
    End Sub

    Private Sub EditBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditBox.Leave
        Dim intCounter As Integer
        Dim intColumnOffset As Integer
        Try
            ' An unchanged header commits nothing.
            If EditBox.Text <> Me.Columns(EditHeaderIndex).HeaderText Then
                If ShowLabels Then intColumnOffset = 1
                If EditBox.Text <> "" Then
                    Dim strClassName As String = Trim(EditBox.Text)
                    'Perform assignment
                    intCounter = EditHeaderIndex - intColumnOffset
                    ' Subtracting the label offset maps the column to its class: with labels
                    ' shown, column 2 is class index 1.
                    Dim objResponseClass As ResponseClass = CurrentIndicator.ResponseClasses(intCounter)
                    With frmLogFrame.UndoBuffer
                        .Guid = objResponseClass.Guid
                        .ObjectType = 25
                        .Item = objResponseClass.ClassName
                        .ActionIndex = 0
                        .NewValue = strClassName
                        .OldValue = objResponseClass.ClassName
                        .Parent = CurrentIndicator.ResponseClasses
                        .Index = intCounter
                        .PropertyName = "ClassName"
                    End With
                    ' The undo record is added before the rename, while the old name is still in
                    ' the class.
                    frmLogFrame.AddToUndoList()
                    objResponseClass.ClassName = strClassName
                    ' The column's Name stays as it was; only the header shows the new class name.
                    Me.Columns(EditHeaderIndex).HeaderText = strClassName
                Else
                    'Get index of column
                    intCounter = EditHeaderIndex - intColumnOffset + 1
                    ' An emptied box resets only the header, to a generated name from the class's
                    ' one-based position (column 2 with labels gives "Class2"); the model's class
                    ' name and the undo list stay unchanged.
                    Me.Columns(EditHeaderIndex).HeaderText = "Class" & intCounter.ToString
                End If
                ' The header height is measured again because the new text may wrap differently.
                Me.AutoResizeColumnHeadersHeight()
            End If
        Catch ex As Exception

        End Try
        ' This is reached even after an exception above, which the empty Catch discards, so the
        ' box is always taken off the grid.
        Me.Controls.Remove(EditBox)
    End Sub

    ''' <summary>
    ''' Inserts a new class before the current column, one IntegerResponse for it in every response
    ''' and the matching column, and records each insertion for undo.
    ''' </summary>
    Public Sub AddClass()
        Dim intCounter As Integer
        Dim intColumnOffset As Integer
        If Me.CurrentCell Is Nothing Then
            Exit Sub
        End If
        If ShowLabels Then
            intColumnOffset = 1
        End If
        ' Columns from the offset up to one past the last class are accepted, so a current cell
        ' just after the classes appends at the end; with labels and three classes, columns 1 to 4
        ' qualify.
        If Me.CurrentCell.ColumnIndex < intColumnOffset Or Me.CurrentCell.ColumnIndex > intColumnOffset + CurrentIndicator.ResponseClasses.Count Then
            Exit Sub
        Else
            Dim intClassIndex As Integer = Me.CurrentCell.ColumnIndex - intColumnOffset
            ' The name comes from the count plus one, not from the position: inserting at the
            ' front of three classes still gives "Class4".
            Dim intNewClassIndex As Integer = CurrentIndicator.ResponseClasses.Count + 1
            Dim objRespCls As New ResponseClass("Class" & intNewClassIndex.ToString)
            CurrentIndicator.ResponseClasses.Insert(intClassIndex, objRespCls)
            Dim objIntResp As IntegerResponse
            For Each objResp As Response In CurrentIndicator.Responses
                ' Every type gets the new entry here, while RemoveClass drops entries only for
                ' types 34, 30 and 32.
                objResp.IntegerResponses.Insert(intClassIndex, New IntegerResponse)
                If CurrentIndicator.ResponseType = 34 Then
                    Dim boolReverseList As Boolean
                    ' Type 34 renumbers all targets after the insert. A list whose first target is
                    ' not 1 is treated as running downwards, so four entries become 4, 3, 2, 1;
                    ' otherwise they become 1, 2, 3, 4.
                    If objResp.IntegerResponses(0).Target <> 1 Then
                        boolReverseList = True
                    End If
                    For intIndex As Integer = 0 To objResp.IntegerResponses.Count - 1
                        If Not boolReverseList Then
                            objResp.IntegerResponses(intIndex).Target = intIndex + 1
                        Else
                            objResp.IntegerResponses(intIndex).Target = objResp.IntegerResponses.Count - intIndex
                        End If
                    Next
                End If
                objIntResp = objResp.IntegerResponses(intClassIndex)
                With frmLogFrame.UndoBuffer
                    .Guid = objIntResp.Guid
                    .ObjectType = 23
                    .Item = "Response " & IndSort & "." & (intClassIndex + 1).ToString
                    .ActionIndex = 16
                    .NewValue = objIntResp
                    .OldValue = Nothing
                    .Parent = objResp.IntegerResponses
                    .Index = intClassIndex
                    .PropertyName = ""
                End With
                frmLogFrame.AddToUndoList()
                ' intCounter counts the per-response records that were just added.
                intCounter += 1
            Next
            Dim rangecol As New DataGridViewTextBoxColumn
            With rangecol
                .Name = objRespCls.ClassName
                .HeaderText = objRespCls.ClassName
                .MinimumWidth = 120
                .FillWeight = 60
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With
            ' The column goes in front of the current one, matching the model's Insert at
            ' intClassIndex.
            ' Mono inserts the column without a cell in the rows there already, and fails on them;
            ' there the columns are built again from the classes.
            If RunsOnMono Then LoadColumns() Else Me.Columns.Insert(Me.CurrentCell.ColumnIndex, rangecol)
            ' The class record comes last, and its IncludeNext holds the count of per-response
            ' records added just before it.
            With frmLogFrame.UndoBuffer
                .Guid = objRespCls.Guid
                .ObjectType = 25
                .Item = objRespCls.ClassName
                .ActionIndex = 16
                .NewValue = objRespCls
                .OldValue = Nothing
                .Parent = CurrentIndicator
                .Index = intClassIndex
                .PropertyName = ""
                .IncludeNext = intCounter
            End With
            frmLogFrame.AddToUndoList()
        End If
    End Sub

    ''' <summary>
    ''' Removes the class under the current cell and its column. For the types that keep the
    ''' response lists aligned, it first records and removes each response's matching entry.
    ''' </summary>
    Public Sub RemoveClass()
        Dim intCounter As Integer
        Dim intColumnOffset As Integer
        If Me.CurrentCell Is Nothing Then
            Exit Sub
        End If
        If ShowLabels Then
            intColumnOffset = 1
        End If
        ' Unlike in AddClass the upper bound is exclusive, so only an actual class column can be
        ' removed.
        If Me.CurrentCell.ColumnIndex < intColumnOffset Or Me.CurrentCell.ColumnIndex >= intColumnOffset + CurrentIndicator.ResponseClasses.Count Then
            Exit Sub
        End If
        If CurrentIndicator.ResponseClasses.Count > 0 Then
            Dim intClassIndex As Integer = Me.CurrentCell.ColumnIndex - intColumnOffset
            Dim intNewClassIndex As Integer = CurrentIndicator.ResponseClasses.Count + 1
            ' Likert, ranking and semantic differential indicators drop the matching
            ' IntegerResponse from each response; for other types the response lists keep their
            ' length.
            If CurrentIndicator.ResponseType = 34 Or CurrentIndicator.ResponseType = 30 Or CurrentIndicator.ResponseType = 32 Then
                'Remove integer responses from the associated indicators
                For Each objResp As Response In CurrentIndicator.Responses
                    ' Each record is added before its entry is removed, so OldValue holds the live
                    ' IntegerResponse.
                    Dim objIntResp As IntegerResponse = objResp.IntegerResponses(intClassIndex)
                    With frmLogFrame.UndoBuffer
                        .Guid = objIntResp.Guid
                        .ObjectType = 23
                        .Item = "Response " & IndSort & "." & (intClassIndex + 1).ToString
                        .ActionIndex = 17
                        .NewValue = Nothing
                        .OldValue = objIntResp
                        .Parent = objResp.IntegerResponses
                        .Index = intClassIndex
                        .PropertyName = ""
                    End With
                    frmLogFrame.AddToUndoList()
                    intCounter += 1
                    objResp.IntegerResponses.Remove(intClassIndex)
                    ' ResetSumativeValues runs after each removal, once per response.
                    CurrentIndicator.ResetSumativeValues()
                Next
            End If
            ' As in AddClass, the class record follows the per-response ones.
            Dim objRespCls As ResponseClass = CurrentIndicator.ResponseClasses(intClassIndex)
            With frmLogFrame.UndoBuffer
                .Guid = objRespCls.Guid
                .ObjectType = 25
                .Item = objRespCls.ClassName
                .ActionIndex = 17
                .NewValue = Nothing
                .OldValue = objRespCls
                .Parent = CurrentIndicator
                .Index = intClassIndex
                .PropertyName = ""
                ' Zero for types other than 34, 30 and 32, since no per-response entries were
                ' recorded.
                .IncludeNext = intCounter
            End With
            frmLogFrame.AddToUndoList()
            CurrentIndicator.ResponseClasses.Remove(intClassIndex)
            ' The model class is removed first, then the grid column under the current cell.
            Me.Columns.RemoveAt(Me.CurrentCell.ColumnIndex)
        End If
    End Sub


    ''' <summary>
    ''' Calls RevertValues on the current row's IntegerResponses and repaints the row; on the new
    ''' row there is no response and nothing happens.
    ''' </summary>
    Public Sub RevertValues()
        If Me.CurrentCell Is Nothing Then
            Exit Sub
        End If
        Dim intRow As Integer = CurrentRow.Index
        Dim objResp As Response = Nothing
        If intRow < CurrentIndicator.Responses.Count Then
            objResp = CurrentIndicator.Responses(intRow)
        End If
        If objResp IsNot Nothing Then
            objResp.IntegerResponses.RevertValues()
            ' InvalidateRow makes the grid fetch the reverted targets again through
            ' CellValueNeeded.
            Me.InvalidateRow(intRow)
        End If
        If objResp Is Nothing Then Exit Sub
        With frmLogFrame.UndoBuffer
            .Guid = objResp.Guid
            .ObjectType = 21
            ' RichTextPainter turns the RTF label into plain text for the undo item's name.
            Using rtrStripper As New RichTextPainter
                rtrStripper.Rtf = objResp.Label1
                .Item = rtrStripper.Text
            End Using
            .ActionIndex = 22
            .NewValue = Nothing
            .OldValue = Nothing
            .Parent = Nothing
            .Index = 0
            .PropertyName = ""
            ' This record carries no values: NewValue, OldValue and Parent are Nothing.
            .IncludeNext = 0
        End With
        frmLogFrame.AddToUndoList()
    End Sub

    ''' <summary>
    ''' For type 33, after an edit in the first class column, finds the first response whose first
    ''' target equals the value from before the edit, sets it to the new value and stops. Both
    ''' values come from CellValuePushed, which runs before this event.
    ''' </summary>
    Private Sub DataGridViewResponsesScales_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Me.CellValidated
        'This code makes sure the Ordinal 3 and 4 column's target is always updated.
        Dim intColumnOffset As Integer
        If ShowLabels Then intColumnOffset = 1
        ' A column index equal to the offset is the first class column.
        If e.ColumnIndex = intColumnOffset And _
           CurrentIndicator.ResponseType = 33 Then
            For Each objResp As Response In CurrentIndicator.Responses
                Dim objIntResp As IntegerResponse = objResp.IntegerResponses(0)
                If objIntResp.Target = intOldValue Then
                    objIntResp.Target = intNewValue
                    Exit Sub
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Supplies each cell's value from the response in its row; rows past the last response,
    ''' including the new row, stay empty.
    ''' </summary>
    Private Sub DataGridViewResponsesScales_CellValueNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles Me.CellValueNeeded
        Dim strColName As String = Me.Columns(e.ColumnIndex).Name
        Dim objResp As Response = Nothing
        Dim intIndex As Integer
        Dim intOffset As Integer
        If ShowLabels Then intOffset = 1
        If e.RowIndex < CurrentIndicator.Responses.Count Then
            objResp = CurrentIndicator.Responses(e.RowIndex)
        End If

        If Not objResp Is Nothing Then
            Select Case strColName
                Case "Label1"
                    e.Value = objResp.Label1
                Case "Label2"
                    e.Value = objResp.Label2
                Case "Target"
                    e.Value = objResp.TargetField
                Case Else
                    ' Class columns map to IntegerResponses by column minus offset; a column past
                    ' the classes that is not Label2 or Target shows nothing.
                    If e.ColumnIndex - intOffset < CurrentIndicator.ResponseClasses.Count Then
                        intIndex = e.ColumnIndex - intOffset
                        ' A negative index is raised to 0, the first class.
                        If intIndex < 0 Then intIndex = 0
                        Dim intTarget As Integer = objResp.IntegerResponses(intIndex).Target
                        ' Type 30 shows a target of zero or less as an empty cell, so an unset
                        ' combo stays blank; other types show 0 as it is.
                        If CurrentIndicator.ResponseType = 30 Then
                            If intTarget > 0 Then
                                e.Value = intTarget
                            End If
                        Else
                            e.Value = intTarget
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes an edited cell back into the model and records the edit for undo; an edit on the new
    ''' row first creates a Response.
    ''' </summary>
    Private Sub DataGridViewResponsesScales_CellValuePushed(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles Me.CellValuePushed
        Dim boolNew As Boolean
        Dim strColName As String = Me.Columns(e.ColumnIndex).Name
        Dim objResp As Response = Nothing
        Dim enumObjType As Integer
        Dim guidUndoItem As System.Guid
        Dim strPropertyName As String = ""
        Dim objOldValue As Object = Nothing
        Dim objNewValue As Object = Nothing
        Dim strItem As String = ""
        Dim intColumnOffset As Integer
        If ShowLabels Then intColumnOffset = 1
        If e.RowIndex < CurrentIndicator.Responses.Count Then
            objResp = CurrentIndicator.Responses(e.RowIndex)
        End If
        ' A row past the responses is the new row. The response is added to the list before
        ' AddIntegerResponses so that type 33 can read its position, and the undo buffer is filled
        ' with the addition.
        If objResp Is Nothing Then
            'Add new response
            Dim objNewResp As New Response
            CurrentIndicator.Responses.Add(objNewResp)
            AddIntegerResponses(objNewResp)
            objResp = objNewResp
            With frmLogFrame.UndoBuffer
                .Guid = objResp.Guid
                .ObjectType = 21
                .Item = "Response " & IndSort & "." & (e.RowIndex + 1).ToString
                .ActionIndex = 16
                .NewValue = objResp
                .OldValue = Nothing
                .Parent = CurrentIndicator
                .Index = 0
                .PropertyName = ""
            End With
            ' boolNew skips the property-level undo fields below, so the single AddToUndoList at
            ' the end records the new response rather than the edit.
            boolNew = True
        End If
        Select Case strColName
            Case "Label1"
                If Not boolNew Then
                    ' A label edit sets only PropertyName on the buffer.
                    frmLogFrame.UndoBuffer.PropertyName = "Label1"
                End If
                objResp.Label1 = e.Value.ToString
            Case "Label2"
                If Not boolNew Then
                    frmLogFrame.UndoBuffer.PropertyName = "Label2"
                End If
                objResp.Label2 = e.Value.ToString
            Case "Target"
                'Do nothing
            Case Else
                Dim objIntResp As IntegerResponse
                ' Column minus the label offset gives the IntegerResponse: with labels on, column
                ' 3 is entry 2.
                objIntResp = objResp.IntegerResponses(e.ColumnIndex - intColumnOffset)
                If Not boolNew Then
                    strItem = "Response " & IndSort & "." & (e.RowIndex + 1).ToString & " --> " & e.Value
                    guidUndoItem = objIntResp.Guid
                    enumObjType = 23
                    strPropertyName = "Target"
                    objOldValue = objIntResp.Target
                    objNewValue = e.Value
                End If
                ' For a type 33 edit in the first class column, the before and after values are
                ' kept for the CellValidated handler.
                If Me.CurrentCell.ColumnIndex = intColumnOffset And _
                   CurrentIndicator.ResponseType = 33 Then
                    intOldValue = objIntResp.Target
                    intNewValue = CInt(e.Value)

                End If
                ' An emptied cell gives Nothing, which CInt turns into 0.
                objIntResp.Target = CInt(e.Value)
                If Not boolNew AndAlso objOldValue IsNot Nothing And objNewValue IsNot Nothing Then
                    ' SetUndoBuffer fills the buffer for an existing cell's edit with the old and
                    ' new target.
                    frmLogFrame.SetUndoBuffer(guidUndoItem, enumObjType, strItem, 1, objNewValue, objOldValue, Nothing, 0, strPropertyName)
                End If
        End Select
        ' This runs for every column, including Target, where the model was not changed.
        frmLogFrame.AddToUndoList()
    End Sub

    ''' <summary>
    ''' Deletes the current row's response and records it with its position and parent list; the new
    ''' row is ignored.
    ''' </summary>
    Public Overrides Sub RemoveRow()
        Dim intRow As Integer = CurrentRow.Index
        If intRow <> NewRowIndex Then
            Dim objResp As Response = CurrentIndicator.Responses(intRow)
            If objResp IsNot Nothing Then
                With frmLogFrame.UndoBuffer
                    .Guid = objResp.Guid
                    .ObjectType = 21
                    ' Label1 holds RTF, and its plain text becomes the undo item's name.
                    Using rtrStripper As New RichTextPainter
                        rtrStripper.Rtf = objResp.Label1
                        .Item = rtrStripper.Text
                    End Using
                    .ActionIndex = 17
                    .NewValue = Nothing
                    .OldValue = objResp
                    .Parent = CurrentIndicator.Responses
                    .Index = intRow
                    .PropertyName = ""
                End With
                frmLogFrame.AddToUndoList()
                ' The response leaves the model before the grid row is removed, which keeps
                ' Responses and the rows aligned.
                CurrentIndicator.Responses.Remove(intRow)
                Rows.Remove(CurrentRow)
            End If
        End If
    End Sub


    Protected Overrides Sub OnCellBeginEdit(ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)

    End Sub

    Protected Overrides Sub OnCellValidated(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Formatting errors raised while painting or measuring a cell are dropped without an
    ''' exception; every other context, such as a commit or a parse failure, goes to the base
    ''' handler.
    ''' </summary>
    Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs)
        ' The context must equal the combined flags exactly, so a context with any further flag
        ' falls through to the base handler.
        If e.Context = (DataGridViewDataErrorContexts.Formatting Or DataGridViewDataErrorContexts.Display) Then
            e.ThrowException = False
        ElseIf e.Context = (DataGridViewDataErrorContexts.Formatting Or DataGridViewDataErrorContexts.PreferredSize) Then
            e.ThrowException = False
        Else
            MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
        End If
    End Sub

End Class
