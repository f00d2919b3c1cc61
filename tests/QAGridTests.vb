Imports BrareDex.LogFramer

''' <summary>
''' Hands-on QA of the log-frame grid: a removal that is undone and redone leaves the grid with as
''' many rows as its sections hold; deleting from the Edit menu, the repeated rows of the Layout
''' menu, an editor only entered and left, text styles chosen on an Edit > Select selection, and
''' Enter on the grid's last row.
''' </summary>
Public Class QAGridTests

    <Fact>
    Public Sub GoalRemoval_RedoneAfterUndo_LeavesTheGridRowsInLineWithItsSections()
        ' The main form is shared between tests, so MainFormWithGoals gives each test a fresh
        ' frame and an empty undo list.
        Dim frm As frmLogFrame = MainFormWithGoals("Health improves", "Schools open")
        Dim objGoal As Goal = frm.LogFrame.Goals(1)

        ' The user deletes the second goal; the deletion is recorded as DeleteCells records it.
        frm.SetUndoBuffer(objGoal.Guid, 11, "Goal 2", eUndoActionList.Remove, Nothing, objGoal, frm.LogFrame.Goals, 1, "")
        ' The recorded entry is added to the undo list before the goal is removed and the grid
        ' rebuilt.
        frm.AddToUndoList()
        frm.dgLogFrame.Grid.RemoveStruct(objGoal)
        frm.dgLogFrame.Reload()

        frm.Undo(0)
        Assert.Equal(2, frm.LogFrame.Goals.Count)
        frm.Redo(0)
        Assert.Equal(1, frm.LogFrame.Goals.Count)
        ' The grid's row model and the DataGridView's rows must stay the same length after Redo,
        ' or row indexes in the grid would point at the wrong structs.
        Assert.Equal(frm.dgLogFrame.Grid.Count, frm.dgLogFrame.RowCount)
    End Sub

    <Fact>
    Public Sub HideEmptyCellsMenu_ShowsTheRebuiltRowsInTheGrid()
        Dim frm As frmLogFrame = MainFormWithGoals("Health improves")
        ' The repeated menu clicks below switch shared settings. The Finally blocks click them
        ' again so later tests find the grid as it was.
        frm.buttonHideNew_Set()
        Dim intShown As Integer = frm.dgLogFrame.RowCount

        frm.HideEmptyCellsToolStripMenuItem.PerformClick()
        Try
            Assert.True(BrareDex.LogFramer.My.MySettings.Default.setHideEmptyCells)
            Assert.Equal(frm.dgLogFrame.Grid.Count, frm.dgLogFrame.RowCount)
            Assert.True(frm.dgLogFrame.RowCount < intShown)
        Finally
            frm.HideEmptyCellsToolStripMenuItem.PerformClick()
        End Try
        ' The second click has to restore the original row count exactly.
        Assert.Equal(intShown, frm.dgLogFrame.RowCount)
    End Sub

    ''' <summary>
    ''' Each goal is added through AddNewStruct and then given its text with SetText. Reload builds
    ''' the rows once, after all goals are in place.
    ''' </summary>
    Private Shared Function MainFormWithGoals(ByVal ParamArray strGoals As String()) As frmLogFrame
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        frm.ClearUndo()
        frm.LogFrame = New LogFrame
        frm.dgLogFrame.LogFrame = frm.LogFrame
        For Each strGoal As String In strGoals
            frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText(strGoal)
        Next
        frm.dgLogFrame.Reload()
        Return frm
    End Function

    ''' <summary>
    ''' Selects the cell of the column in the first row of the goal, or in the goals' empty row.
    ''' </summary>
    Private Shared Sub SelectGoalCell(ByVal frm As frmLogFrame, ByVal strColumn As String, ByVal objGoal As Goal)
        With frm.dgLogFrame
            ' The search starts at row 1, so row 0 is never chosen. Passing Nothing matches the
            ' first row whose Struct is Nothing, which is the goals' empty row. If no row matches,
            ' the current cell stays where it was.
            For i As Integer = 1 To .Grid.Count - 1
                If .Grid(i).Struct Is objGoal Then
                    .CurrentCell = .Item(strColumn, i)
                    Exit For
                End If
            Next
            .SelectionRectangle()
        End With
    End Sub

    <Fact>
    Public Sub EditDelete_OnTheEmptyRow_ChangesNothing_AndAnUndoneRemovalComesBackAtItsPlace()
        Dim frm As frmLogFrame = MainFormWithGoals("Health improves", "Schools open", "Roads built")
        BrareDex.LogFramer.My.MySettings.Default.setWarnLinkedObjDelete = True

        ' Deleting on the empty row must leave all three goals in place.
        SelectGoalCell(frm, "StructRTF", Nothing)
        frm.DeleteToolStripMenuItem.PerformClick()
        Assert.Equal(3, frm.LogFrame.Goals.Count)

        Dim objGoal As Goal = frm.LogFrame.Goals(2)
        SelectGoalCell(frm, "StructRTF", objGoal)
        frm.DeleteToolStripMenuItem.PerformClick()
        Assert.Equal(2, frm.LogFrame.Goals.Count)
        frm.Undo(0)
        ' Undo must put back the same goal object, and at index 2, where it was before.
        Assert.Same(objGoal, frm.LogFrame.Goals(2))
    End Sub

    <Fact>
    Public Sub RepeatPurposesMenu_ShowsAndHidesTheRepeatedRows()
        Dim frm As frmLogFrame = MainFormWithGoals("Health improves")
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.PurposesSection).SetText("Clean water")
        frm.LogFrame.Purposes(0).Outputs.Add(New Output("Wells dug"))
        frm.dgLogFrame.Reload()
        Dim intShown As Integer = frm.dgLogFrame.RowCount

        frm.RepeatPurposesToolStripMenuItem.PerformClick()
        Try
            Assert.True(BrareDex.LogFramer.My.MySettings.Default.setRepeatPurposes)
            ' The purpose is repeated above its outputs and above its activities.
            Assert.Equal(intShown + 2, frm.dgLogFrame.RowCount)
            Assert.Equal(frm.dgLogFrame.Grid.Count, frm.dgLogFrame.RowCount)
        Finally
            frm.RepeatPurposesToolStripMenuItem.PerformClick()
        End Try
        Assert.Equal(intShown, frm.dgLogFrame.RowCount)
    End Sub

    <Fact>
    Public Sub ClickOnTheOutputsTitle_WithRepeatedPurposes_GoesToTheFirstOutput()
        Dim frm As frmLogFrame = MainFormWithGoals("Health improves")
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.OutputsSection).SetText("Wells built")
        frm.RepeatPurposesToolStripMenuItem.PerformClick()
        Try
            Dim dgv As DataGridViewLF = frm.dgLogFrame
            Dim intTitle As Integer
            ' intTitle starts at 0 and moves to the first grid row whose Section is 3 or more.
            ' That row is the title row the test clicks on.
            While dgv.Grid(intTitle).Section < 3
                intTitle += 1
            End While
            dgv.MoveCurrentCell(dgv.Columns("StructRTF").Index, intTitle, False)
            ' Moving onto the title row leaves the current cell on the first output's row.
            Assert.Same(frm.LogFrame.Purposes(0).Outputs(0), dgv.Grid(dgv.CurrentCell.RowIndex).Struct)
        Finally
            frm.RepeatPurposesToolStripMenuItem.PerformClick()
        End Try
    End Sub

    <Fact>
    Public Sub EditorOfAnEmptyCell_EnteredAndLeft_AddsNoItem()
        Dim frm As frmLogFrame = MainFormWithGoals("Health improves")
        Dim objGoal As Goal = frm.LogFrame.Goals(0)

        ' Entering the empty assumption cell's editor and leaving it without typing anything must
        ' create neither an assumption nor an undo entry.
        SelectGoalCell(frm, "AsmRTF", objGoal)
        frm.dgLogFrame.BeginEdit(False)
        frm.dgLogFrame.EndEdit()
        SelectGoalCell(frm, "StructRTF", objGoal)
        Assert.Equal(0, objGoal.Assumptions.Count)
        Assert.Equal(0, frm.UndoList.Count)
    End Sub

    <Fact>
    Public Sub StylesChosenOnSelectAllAssumptions_ReachEveryAssumption()
        Dim frm As frmLogFrame = MainFormWithGoals("Health improves", "Schools open")
        For Each objGoal As Goal In frm.LogFrame.Goals
            objGoal.Assumptions.Add(New Assumption("{\rtf1\ansi Rain falls\par}"))
        Next
        frm.dgLogFrame.Reload()
        ' The style buttons are reset to the default regular font first, so each click below turns
        ' its style on rather than off.
        frm.ButtonSelect(New Font(BrareDex.LogFramer.My.MySettings.Default.setDefaultFont, FontStyle.Regular))

        frm.ToolStripMenuItemSelectAllAssumptions.PerformClick()
        Try
            frm.buttonTextBold.PerformClick()
            frm.buttonTextItalics.PerformClick()
            frm.buttonTextUnderlined.PerformClick()
            frm.buttonTextStrikeThrough.PerformClick()
            For Each objGoal As Goal In frm.LogFrame.Goals
                For Each strWord As String In {"b", "i", "ul", "strike"}
                    ' The lookahead stops a control word from matching a longer one: "\b" matches
                    ' in "\b Rain" but not in "\bin".
                    Assert.Matches("\\" & strWord & "(?![a-z])", objGoal.Assumptions(0).RTF)
                Next
            Next
        Finally
            ' The selection and the style buttons are reset so that later tests start without bold
            ' or any other style applied.
            frm.TextSelected = 0
            frm.ButtonSelect(New Font(BrareDex.LogFramer.My.MySettings.Default.setDefaultFont, FontStyle.Regular))
        End Try
    End Sub

    <Fact>
    Public Sub EnterOnTheLastRow_WritesEachActivityTypedThere()
        Dim frm As frmLogFrame = MainFormWithGoals("Health improves")
        Dim dgv As DataGridViewLF = frm.dgLogFrame
        ' OnKeyDown is protected on DataGridView, so it is called through reflection to send Enter
        ' as the grid itself would receive it.
        Dim keyDown As Reflection.MethodInfo = GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        ' The user types in the empty activity row, the grid's last, and presses Enter after each
        ' activity, the last time on the empty row again.
        dgv.CurrentCell = dgv("StructRTF", dgv.RowCount - 1)
        For Each strActivity As String In {"Act one", "Act two", ""}
            dgv.BeginEdit(False)
            dgv.EditingControl.Text = strActivity
            ' DoEvents lets the messages posted by Enter run before the next activity is typed.
            keyDown.Invoke(dgv, New Object() {New KeyEventArgs(Keys.Enter)})
            Application.DoEvents()
        Next

        Dim objActivities As Activities = frm.LogFrame.Purposes(0).Outputs(0).Activities
        ' Only the two typed activities are added: pressing Enter on the row left empty adds
        ' nothing. The last assertion checks that the cursor ends up back on the grid's last row.
        Assert.Equal(2, objActivities.Count)
        Assert.Equal("Act one", objActivities(0).Text)
        Assert.Equal("Act two", objActivities(1).Text)
        Assert.Equal(dgv.RowCount - 1, dgv.CurrentCell.RowIndex)
    End Sub

End Class
