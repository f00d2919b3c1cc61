' Edits one indicator. It binds the indicator's text, target group and score bounds to the form's
' controls, and shows its responses in a grid whose class depends on the response type. The
' constructor that receives an indicator runs LoadItems, which sets up the bindings and calls
' ResponseTypeChanged; each question-type menu entry that picks a different type also calls it.
' ResponseTypeChanged swaps dgvResponses among three grid classes, passes the indicator, sort
' value and label setting to the grid, and updates the toolbar through
' ResponseTypeChanged_Toolstrip. The toolbar buttons then forward to the current grid, casting it
' where a command exists only on some grid classes.
Imports System.Data.OleDb

Public Class DetailIndicator

    ''' <summary>
    ''' Takes CurrentIndicator as its data source in LoadItems. The text boxes and the combo box
    ''' bind through it, and dgvResponses_RowValidated resets its item 0 so those controls re-read
    ''' the indicator.
    ''' </summary>
    Dim IndicatorBindingSource As New BindingSource()
    ''' <summary>
    ''' Wraps CurrentIndicator.Responses. ResponseTypeChanged reassigns its DataSource on every
    ''' call, but only the plain DataGridViewResponses grid is given it as DataSource.
    ''' </summary>
    Dim ResponsesBindingSource As New BindingSource()

    ''' <summary>
    ''' Starts as a plain DataGridViewResponses. ResponseTypeChanged replaces it with a
    ''' DataGridViewResponsesBoolean or DataGridViewResponsesScales when the response type needs
    ''' one, so no code should hold on to an earlier instance.
    ''' </summary>
    Friend WithEvents dgvResponses As New DataGridViewResponses

    ''' <summary>
    ''' This constructor only docks the control. CurrentIndicator stays Nothing, and no bindings or
    ''' grid exist until a caller assigns the indicator and calls LoadItems.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Dock = DockStyle.Fill
    End Sub

    ''' <summary>
    ''' The indicator and sort value are set before LoadItems runs. LoadItems does nothing while
    ''' CurrentIndicator is Nothing, and ResponseTypeChanged hands IndSort on to the grid.
    ''' </summary>
    Public Sub New(ByVal indicator As Indicator, ByVal indSortValue As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        CurrentIndicator = indicator
        IndSort = indSortValue
        Me.Dock = DockStyle.Fill
        LoadItems()
    End Sub

    Private indCurrentIndicator As Indicator
    Public Property CurrentIndicator() As Indicator
        Get
            Return indCurrentIndicator
        End Get
        Set(ByVal value As Indicator)
            indCurrentIndicator = value
        End Set
    End Property

    Private strIndSort As String
    ''' <summary>
    ''' Sort value passed unchanged to each grid that ResponseTypeChanged configures; nothing else
    ''' in this class reads it.
    ''' </summary>
    Public Property IndSort() As String
        Get
            Return strIndSort
        End Get
        Set(ByVal value As String)
            strIndSort = value
        End Set
    End Property

    Private boolTypeChanged As Boolean

    Private boolTextSelected As Boolean
    ''' <summary>
    ''' Setting this repaints the control at once through Refresh.
    ''' </summary>
    Public Property TextSelected() As Boolean
        Get
            Return boolTextSelected
        End Get
        Set(ByVal value As Boolean)
            boolTextSelected = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Adds the data bindings on every call, so it is meant to run once per control. A second call
    ''' would bind the same control properties again, which WinForms rejects with an exception.
    ''' </summary>
    Public Sub LoadItems()

        If CurrentIndicator IsNot Nothing Then
            ' Binding through a BindingSource, not the indicator itself, lets one ResetItem call
            ' refresh every bound control.
            IndicatorBindingSource.DataSource = CurrentIndicator
            tbIndicator.DataBindings.Add("Text", IndicatorBindingSource, "Text")

            ' DropDownList limits the choice to the log frame's target group names. The Text
            ' binding writes the selected name back to TargetGroupName.
            With cmbTargetGroupName
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDownList
                .DataSource = frmLogFrame.LogFrame.TargetGroupNames
                .DataBindings.Add("Text", IndicatorBindingSource, "TargetGroupName")
            End With

            ' The score boxes stay bound for every response type; ResponseTypeChanged_Toolstrip
            ' only hides or shows them.
            tbMinScore.DataBindings.Add("Text", IndicatorBindingSource, "MinimumScore")
            tbMaxScore.DataBindings.Add("Text", IndicatorBindingSource, "MaximumScore")

            ' Leaves margins of 11 on the left, 9 on the right, 80 at the top and 12 at the
            ' bottom. For example, a 600 by 400 control gives a 580 by 308 grid ending at x 591
            ' and y 388, and the four anchors keep those margins on resize.
            With dgvResponses
                .Location = New Drawing.Point(11, 80)
                .Size = New System.Drawing.Size(Me.Width - 20, Me.Height - 92)
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
            End With
            Me.Controls.Add(dgvResponses)
            ' Passing True keeps the indicator's stored response classes and integer answers,
            ' which a user-driven type change would clear.
            ResponseTypeChanged(True)
        End If


    End Sub

    ''' <summary>
    ''' Each menu handler below sets its type code and rebuilds only when the code differs. Picking
    ''' the type already in use therefore keeps the stored classes and answers.
    ''' </summary>
    Private Sub ToolStripMenuItemOpenEnded_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOpenEnded.Click
        If CurrentIndicator.ResponseType <> 10 Then
            CurrentIndicator.ResponseType = 10
            ResponseTypeChanged()
        End If
    End Sub

    ''' <summary>
    ''' Shares code 50 with ToolStripMenuItemMetricValues; when the drop-down opens, both entries
    ''' are checked.
    ''' </summary>
    Private Sub ToolStripMenuItemValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemValues.Click
        If CurrentIndicator.ResponseType <> 50 Then
            CurrentIndicator.ResponseType = 50
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemYesNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemYesNo.Click
        If CurrentIndicator.ResponseType <> 20 Then
            CurrentIndicator.ResponseType = 20
            ResponseTypeChanged()
        End If
    End Sub

    ''' <summary>
    ''' Shares code 21 with ToolStripMenuItemNomMultipleOption; both are checked together when the
    ''' menu opens.
    ''' </summary>
    Private Sub ToolStripMenuItemMultipleOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMultipleOptions.Click
        If CurrentIndicator.ResponseType <> 21 Then
            CurrentIndicator.ResponseType = 21
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemNomMultipleOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNomMultipleOption.Click
        If CurrentIndicator.ResponseType <> 21 Then
            CurrentIndicator.ResponseType = 21
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemNomMultipleChoice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNomMultipleChoice.Click
        If CurrentIndicator.ResponseType <> 22 Then
            CurrentIndicator.ResponseType = 22
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemNomYesNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNomYesNo.Click
        If CurrentIndicator.ResponseType <> 20 Then
            CurrentIndicator.ResponseType = 20
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemOrdRanking_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOrdRanking.Click
        If CurrentIndicator.ResponseType <> 30 Then
            CurrentIndicator.ResponseType = 30
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemOrdMaxDiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemOrdMaxDiff.Click
        If CurrentIndicator.ResponseType <> 31 Then
            CurrentIndicator.ResponseType = 31
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemIntervalCategories_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If CurrentIndicator.ResponseType <> 40 Then
            CurrentIndicator.ResponseType = 40
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemMetricValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMetricValues.Click
        If CurrentIndicator.ResponseType <> 50 Then
            CurrentIndicator.ResponseType = 50
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemMetricPercentages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMetricPercentages.Click
        If CurrentIndicator.ResponseType <> 51 Then
            CurrentIndicator.ResponseType = 51
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemScale.Click
        If CurrentIndicator.ResponseType <> 33 Then
            CurrentIndicator.ResponseType = 33
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemSummativeScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSummativeScale.Click
        If CurrentIndicator.ResponseType <> 34 Then
            CurrentIndicator.ResponseType = 34
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemCumulativeScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCumulativeScale.Click
        If CurrentIndicator.ResponseType <> 35 Then
            CurrentIndicator.ResponseType = 35
            ResponseTypeChanged()
        End If
    End Sub

    Private Sub ToolStripMenuItemSemanticDifferential_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSemanticDifferential.Click
        If CurrentIndicator.ResponseType <> 32 Then
            CurrentIndicator.ResponseType = 32
            ResponseTypeChanged()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the grid from CurrentIndicator.ResponseType. Codes 10, 50 and 51 use
    ''' DataGridViewResponses; 20, 21, 22 and 31 use DataGridViewResponsesBoolean; every other code,
    ''' including 30 and 32 to 35, uses DataGridViewResponsesScales. A new grid is built only when
    ''' the current one is of another class; otherwise the existing grid gets the new type and
    ''' reloads its columns. CurrentIndicator must be set before this is called.
    ''' </summary>
    Public Sub ResponseTypeChanged(Optional ByVal boolLoads As Boolean = False)
        ' On a real type change, the classes and each response's integer answers are cleared, so
        ' nothing recorded under the previous type remains. LoadItems passes True to skip this
        ' step.
        If boolLoads = False Then
            CurrentIndicator.ResponseClasses.Clear()
            For Each selResponse As Response In CurrentIndicator.Responses
                selResponse.IntegerResponses.Clear()
            Next
        End If

        ' Relabels the question-type button and enables only the commands that the new type
        ' supports.
        ResponseTypeChanged_Toolstrip()
        ResponsesBindingSource.DataSource = CurrentIndicator.Responses

        Select Case CurrentIndicator.ResponseType
            Case 10, 50, 51
                ' GetType compares exact classes, so the plain grid replaces any Boolean or Scales
                ' grid. For example, changing from 34 to 50 removes the Scales grid and builds a
                ' new DataGridViewResponses.
                If dgvResponses.GetType IsNot GetType(DataGridViewResponses) Then
                    ' The old grid comes off the control before the field points to a new one.
                    ' Otherwise it would stay on screen beside the new grid.
                    Me.Controls.Remove(dgvResponses)
                    dgvResponses = New DataGridViewResponses
                    Me.Controls.Add(dgvResponses)
                    With dgvResponses
                        .ResponseType = CurrentIndicator.ResponseType
                        .CurrentIndicator = CurrentIndicator
                        .IndSort = IndSort
                        .Location = New Drawing.Point(11, 80)
                        .Size = New System.Drawing.Size(Me.Width - 20, Me.Height - 92)
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or _
                                               AnchorStyles.Bottom
                        ' DataSource and ShowLabels are set before LoadColumns, so the columns are
                        ' built for the current data and label setting.
                        .DataSource = ResponsesBindingSource
                        If ToolStripButtonShowLabels.Checked = True Then
                            .ShowLabels = True
                        Else
                            .ShowLabels = False
                        End If
                        .LoadColumns()
                    End With
                Else
                    ' A reused plain grid gets every setting again, including the binding source
                    ' whose DataSource was just reassigned.
                    With dgvResponses
                        .ResponseType = CurrentIndicator.ResponseType
                        .CurrentIndicator = CurrentIndicator
                        .IndSort = IndSort
                        .DataSource = ResponsesBindingSource
                        If ToolStripButtonShowLabels.Checked = True Then
                            .ShowLabels = True
                        Else
                            .ShowLabels = False
                        End If
                        .LoadColumns()
                    End With
                End If
            ' For these codes no DataSource is assigned here; the grid receives the indicator
            ' through CurrentIndicator.
            Case 20, 21, 22, 31 'Multiple options
                If dgvResponses.GetType IsNot GetType(DataGridViewResponsesBoolean) Then
                    Me.Controls.Remove(dgvResponses)
                    dgvResponses = New DataGridViewResponsesBoolean
                    Me.Controls.Add(dgvResponses)
                    With dgvResponses
                        .ResponseType = CurrentIndicator.ResponseType
                        .CurrentIndicator = CurrentIndicator
                        .IndSort = IndSort
                        .Location = New Drawing.Point(11, 80)
                        .Size = New System.Drawing.Size(Me.Width - 20, Me.Height - 92)
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or _
                                               AnchorStyles.Bottom
                        If ToolStripButtonShowLabels.Checked = True Then
                            .ShowLabels = True
                        Else
                            .ShowLabels = False
                        End If
                        .LoadColumns()
                    End With
                Else
                    ' A reused Boolean grid only gets the new type, as when moving from 20 to 22.
                    ' Its indicator, sort value and label setting stay as they were.
                    dgvResponses.ResponseType = CurrentIndicator.ResponseType
                    dgvResponses.LoadColumns()
                End If
            Case Else
                ' Reached for 30, 32 to 35, 40 and any code not listed above.
                If dgvResponses.GetType IsNot GetType(DataGridViewResponsesScales) Then
                    Me.Controls.Remove(dgvResponses)
                    dgvResponses = New DataGridViewResponsesScales
                    Me.Controls.Add(dgvResponses)
                    With dgvResponses
                        .ResponseType = CurrentIndicator.ResponseType
                        .CurrentIndicator = CurrentIndicator
                        .IndSort = IndSort
                        .Location = New Drawing.Point(11, 80)
                        .Size = New System.Drawing.Size(Me.Width - 20, Me.Height - 92)
                        .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or _
                                               AnchorStyles.Bottom
                        If ToolStripButtonShowLabels.Checked = True Then
                            .ShowLabels = True
                        Else
                            .ShowLabels = False
                        End If
                        ' The handler is attached once, when a Scales grid is created. A reused
                        ' Scales grid keeps it, and the other grid classes never receive it.
                        AddHandler .RowValidated, AddressOf dgvResponses_RowValidated
                        .LoadColumns()
                    End With
                Else
                    ' As in the Boolean case: a change from 33 to 34 keeps the grid and only
                    ' rebuilds its columns.
                    dgvResponses.ResponseType = CurrentIndicator.ResponseType
                    dgvResponses.LoadColumns()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Sets the toolbar from the response type alone, with each Select covering one group of
    ''' commands. The reverse, class and class value commands are enabled only for types served by
    ''' the Scales or Boolean grids, which is what the casts in their click handlers depend on.
    ''' </summary>
    Private Sub ResponseTypeChanged_Toolstrip()
        Dim strQuestionType As String
        ' Starts empty, so a type without a label, such as 40, leaves the button reading just
        ' "Question type".
        strQuestionType = ""
        Select Case CurrentIndicator.ResponseType
            Case 10
                strQuestionType = "Open ended question(s)"
            Case 20
                strQuestionType = "Yes/no question(s)"
            Case 21
                strQuestionType = "Multiple options"
            Case 22
                strQuestionType = "Multiple choice"
            Case 30
                strQuestionType = "Ranking"
            Case 31
                strQuestionType = "Best/worst scaling (Max Diff)"
            Case 40
            Case 32
                strQuestionType = "Semantic differential"
            Case 33
                strQuestionType = "Scale (Thurstone)"
            Case 34
                strQuestionType = "Summative scale (Likert)"
            Case 35
                strQuestionType = "Cumulative scale (Guttman)"
            Case 50
                strQuestionType = "Value(s)"
            Case 51
                strQuestionType = "Percentage(s)"
        End Select
        ' The colon is added only when a label was found; for 30 the button reads "Question type:
        ' Ranking".
        If strQuestionType <> "" Then strQuestionType = ": " & strQuestionType
        strQuestionType = "Question type" & strQuestionType
        ToolStripDropDownButtonQuestionType.Text = strQuestionType

        Select Case CurrentIndicator.ResponseType
            Case 50, 51
                ToolStripButtonRange.Enabled = True
            Case Else
                ToolStripButtonRange.Enabled = False
        End Select
        Select Case CurrentIndicator.ResponseType
            Case 50, 51, 20, 21, 22, 30
                ToolStripButtonTargetCriteria.Enabled = True
            Case Else
                ToolStripButtonTargetCriteria.Enabled = False
        End Select
        ' The reverse button and the minimum score appear only for 32 and 34, and both of those
        ' types get a DataGridViewResponsesScales.
        Select Case CurrentIndicator.ResponseType
            Case 32, 34
                ToolStripButtonReverse.Enabled = True
                lblMinScore.Visible = True
                tbMinScore.Visible = True
            Case Else
                ToolStripButtonReverse.Enabled = False
                lblMinScore.Visible = False
                tbMinScore.Visible = False
        End Select
        ' For 35 the maximum score box is shown without the minimum box.
        Select Case CurrentIndicator.ResponseType
            Case 32, 34, 35
                lblMaxScore.Visible = True
                tbMaxScore.Visible = True
            Case Else
                lblMaxScore.Visible = False
                tbMaxScore.Visible = False
        End Select
        ' Adding and removing classes is enabled for 21 and 22 on the Boolean grid, and for 30, 32
        ' and 34 on the Scales grid.
        Select Case CurrentIndicator.ResponseType
            Case 21, 22, 30, 32, 34
                ToolStripButtonAddClass.Enabled = True
                ToolStripButtonRemoveClass.Enabled = True
            Case Else
                ToolStripButtonAddClass.Enabled = False
                ToolStripButtonRemoveClass.Enabled = False
        End Select
        Select Case CurrentIndicator.ResponseType
            Case 21, 22, 30, 31, 32, 33, 34, 35
                ToolStripButtonEditClass.Enabled = True
            Case Else
                ToolStripButtonEditClass.Enabled = False
        End Select
        ' Only 21 and 22 enable class values, and both use the Boolean grid.
        Select Case CurrentIndicator.ResponseType
            Case 21, 22
                ToolStripButtonSetClassValue.Enabled = True
            Case Else
                ToolStripButtonSetClassValue.Enabled = False
        End Select
        ' For 31 the labels toggle is disabled, but its Checked state is still passed to the
        ' Boolean grid when one is built.
        If CurrentIndicator.ResponseType = 31 Then
            ToolStripButtonShowLabels.Enabled = False
        Else
            ToolStripButtonShowLabels.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Attached only to Scales grids. Resetting item 0, the indicator itself, makes the controls
    ''' bound through IndicatorBindingSource re-read its values after a row is committed.
    ''' </summary>
    Private Sub dgvResponses_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        IndicatorBindingSource.ResetItem(0)
    End Sub
    ''' <summary>
    ''' Moves the selection to the grid's new-row slot in the same column so a response can be
    ''' typed. With no current cell, nothing happens.
    ''' </summary>
    Private Sub ToolStripButtonNewResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewResponse.Click
        If dgvResponses.CurrentCell IsNot Nothing Then
            dgvResponses.CurrentCell = dgvResponses.Item(dgvResponses.CurrentCell.ColumnIndex, dgvResponses.NewRowIndex)
        End If
    End Sub

    Private Sub ToolStripButtonDeleteResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDeleteResponse.Click
        ' Deletion is left to the current grid's RemoveRow, whichever grid class is in place.
        dgvResponses.RemoveRow()
    End Sub

    ''' <summary>
    ''' The direct cast holds because this button is enabled only for 32 and 34, which
    ''' ResponseTypeChanged always pairs with DataGridViewResponsesScales.
    ''' </summary>
    Private Sub ToolStripButtonReverse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonReverse.Click
        With CType(dgvResponses, DataGridViewResponsesScales)
            .RevertValues()
        End With
    End Sub

    ''' <summary>
    ''' Columns are rebuilt after the flag changes so the grid shows or hides labels at once.
    ''' </summary>
    Private Sub ToolStripButtonShowLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonShowLabels.Click
        If ToolStripButtonShowLabels.Checked = True Then
            dgvResponses.ShowLabels = True
        Else
            dgvResponses.ShowLabels = False
        End If
        dgvResponses.LoadColumns()
    End Sub

    ''' <summary>
    ''' Class commands exist only on the Boolean and Scales grids. With the plain grid the click
    ''' does nothing, and the button is disabled for those types anyway.
    ''' </summary>
    Private Sub ToolStripButtonAddClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonAddClass.Click
        If dgvResponses.GetType Is GetType(DataGridViewResponsesBoolean) Then
            DirectCast(dgvResponses, DataGridViewResponsesBoolean).AddClass()
        ElseIf dgvResponses.GetType Is GetType(DataGridViewResponsesScales) Then
            DirectCast(dgvResponses, DataGridViewResponsesScales).AddClass()
        End If
    End Sub
    Private Sub ToolStripButtonRemoveClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveClass.Click
        If dgvResponses.GetType Is GetType(DataGridViewResponsesBoolean) Then
            DirectCast(dgvResponses, DataGridViewResponsesBoolean).RemoveClass()
        ElseIf dgvResponses.GetType Is GetType(DataGridViewResponsesScales) Then
            DirectCast(dgvResponses, DataGridViewResponsesScales).RemoveClass()
        End If
    End Sub

    ''' <summary>
    ''' Picks the column whose class name is edited: 0 by default, 1 when labels are shown, and the
    ''' current cell's column whenever a cell is selected. For example, labels shown with no
    ''' selection gives 1, while a selection in column 3 gives 3 in either case.
    ''' </summary>
    Private Sub ToolStripButtonEditClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditClass.Click
        Dim intColumn As Integer

        If ToolStripButtonShowLabels.Checked = True Then
            intColumn = 1
        End If
        If dgvResponses.CurrentCell IsNot Nothing Then
            intColumn = dgvResponses.CurrentCell.ColumnIndex
        End If
        If dgvResponses.GetType Is GetType(DataGridViewResponsesBoolean) Then
            DirectCast(dgvResponses, DataGridViewResponsesBoolean).EditClassName(intColumn)
        ElseIf dgvResponses.GetType Is GetType(DataGridViewResponsesScales) Then
            DirectCast(dgvResponses, DataGridViewResponsesScales).EditClassName(intColumn)
        End If
    End Sub

    Private Sub ToolStripButtonSetClassValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSetClassValue.Click
        If dgvResponses.GetType Is GetType(DataGridViewResponsesBoolean) Or dgvResponses.GetType Is GetType(DataGridViewResponsesScales) Then
            ' The dialog edits CurrentIndicator.ResponseClasses in place, and the columns are
            ' reloaded afterwards to show the new values.
            Dim dialogClassValues As New DialogResponseClassValues(CurrentIndicator.ResponseClasses)
            dialogClassValues.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            dialogClassValues.Dispose()
            dgvResponses.LoadColumns()
        End If
    End Sub

    ''' <summary>
    ''' Row 0 is used when no row is current. The "Range" key tells SetRanges which setting to edit,
    ''' and this button is enabled only for 50 and 51.
    ''' </summary>
    Private Sub ToolStripButtonRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRange.Click
        Dim intRow As Integer
        If dgvResponses.CurrentRow IsNot Nothing Then
            intRow = dgvResponses.CurrentRow.Index
        End If
        dgvResponses.SetRanges("Range", intRow)
    End Sub

    ''' <summary>
    ''' Works like the range button with the "Target" key. It is enabled for 20, 21, 22, 30, 50 and
    ''' 51, so it can reach any of the three grid classes.
    ''' </summary>
    Private Sub ToolStripButtonTargetCriteria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonTargetCriteria.Click
        Dim intRow As Integer
        If dgvResponses.CurrentRow IsNot Nothing Then
            intRow = dgvResponses.CurrentRow.Index
        End If
        dgvResponses.SetRanges("Target", intRow)
    End Sub

    Private Sub ToolStripDropDownButtonQuestionType_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButtonQuestionType.DropDownOpening
        If CurrentIndicator IsNot Nothing Then
            ' Only menu items carry a check state. All entries and submenus are reset, then the
            ' Select checks every entry for the current type. For 20, 21 and 50 that is one
            ' top-level and one submenu entry.
            UncheckMenuItems(ToolStripDropDownButtonQuestionType.DropDownItems)
            Select Case CurrentIndicator.ResponseType
                Case 10 'Open
                    ToolStripMenuItemOpenEnded.CheckState = CheckState.Checked
                Case 20
                    ToolStripMenuItemYesNo.CheckState = CheckState.Checked
                    ToolStripMenuItemNomYesNo.CheckState = CheckState.Checked
                Case 21
                    ToolStripMenuItemMultipleOptions.CheckState = CheckState.Checked
                    ToolStripMenuItemNomMultipleOption.CheckState = CheckState.Checked
                Case 22
                    ToolStripMenuItemNomMultipleChoice.CheckState = CheckState.Checked
                Case 30
                    ToolStripMenuItemOrdRanking.CheckState = CheckState.Checked
                Case 31
                    ToolStripMenuItemOrdMaxDiff.CheckState = CheckState.Checked
                Case 50
                    ToolStripMenuItemValues.CheckState = CheckState.Checked
                    ToolStripMenuItemMetricValues.CheckState = CheckState.Checked
                Case 51
                    ToolStripMenuItemMetricPercentages.CheckState = CheckState.Checked
                Case 33
                    ToolStripMenuItemScale.CheckState = CheckState.Checked
                Case 34
                    ToolStripMenuItemSummativeScale.CheckState = CheckState.Checked
                Case 35
                    ToolStripMenuItemCumulativeScale.CheckState = CheckState.Checked
                Case 32
                    ToolStripMenuItemSemanticDifferential.CheckState = CheckState.Checked
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Recurses into each submenu so that nested type entries are cleared too. Items that are not
    ''' ToolStripMenuItem are passed over.
    ''' </summary>
    Private Sub UncheckMenuItems(ByVal items As ToolStripItemCollection)
        For Each item As ToolStripItem In items
            If TypeOf item Is ToolStripMenuItem Then
                DirectCast(item, ToolStripMenuItem).CheckState = CheckState.Unchecked
                UncheckMenuItems(DirectCast(item, ToolStripMenuItem).DropDownItems)
            End If
        Next
    End Sub

End Class
