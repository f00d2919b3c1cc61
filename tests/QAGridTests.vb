Imports BrareDex.LogFramer

''' <summary>
''' Hands-on QA of the log-frame grid: a removal that is undone and redone leaves the grid with as
''' many rows as its sections hold; text styles chosen on an Edit > Select selection reach its items.
''' </summary>
Public Class QAGridTests

    <Fact>
    Public Sub GoalRemoval_RedoneAfterUndo_LeavesTheGridRowsInLineWithItsSections()
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        frm.ClearUndo()
        frm.LogFrame = New LogFrame
        frm.dgLogFrame.LogFrame = frm.LogFrame
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText("Health improves")
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText("Schools open")
        frm.dgLogFrame.Reload()
        Dim objGoal As Goal = frm.LogFrame.Goals(1)

        ' The user deletes the second goal; the deletion is recorded as DeleteCells records it.
        frm.SetUndoBuffer(objGoal.Guid, 11, "Goal 2", eUndoActionList.Remove, Nothing, objGoal, frm.LogFrame.Goals, 1, "")
        frm.AddToUndoList()
        frm.dgLogFrame.Grid.RemoveStruct(objGoal)
        frm.dgLogFrame.Reload()

        frm.Undo(0)
        Assert.Equal(2, frm.LogFrame.Goals.Count)
        frm.Redo(0)
        Assert.Equal(1, frm.LogFrame.Goals.Count)
        Assert.Equal(frm.dgLogFrame.Grid.Count, frm.dgLogFrame.RowCount)
    End Sub

    <Fact>
    Public Sub HideEmptyCellsMenu_ShowsTheRebuiltRowsInTheGrid()
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        frm.LogFrame = New LogFrame
        frm.dgLogFrame.LogFrame = frm.LogFrame
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText("Health improves")
        frm.dgLogFrame.Reload()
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
        Assert.Equal(intShown, frm.dgLogFrame.RowCount)
    End Sub

    <Fact>
    Public Sub StylesChosenOnSelectAllAssumptions_ReachEveryAssumption()
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        frm.LogFrame = New LogFrame
        frm.dgLogFrame.LogFrame = frm.LogFrame
        For Each strGoal As String In {"Health improves", "Schools open"}
            frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText(strGoal)
            frm.LogFrame.Goals(frm.LogFrame.Goals.Count - 1).Assumptions.Add(New Assumption("{\rtf1\ansi Rain falls\par}"))
        Next
        frm.dgLogFrame.Reload()
        frm.ButtonSelect(New Font(BrareDex.LogFramer.My.MySettings.Default.setDefaultFont, FontStyle.Regular))

        frm.ToolStripMenuItemSelectAllAssumptions.PerformClick()
        Try
            frm.buttonTextBold.PerformClick()
            frm.buttonTextItalics.PerformClick()
            frm.buttonTextUnderlined.PerformClick()
            frm.buttonTextStrikeThrough.PerformClick()
            For Each objGoal As Goal In frm.LogFrame.Goals
                For Each strWord As String In {"b", "i", "ul", "strike"}
                    Assert.Matches("\\" & strWord & "(?![a-z])", objGoal.Assumptions(0).RTF)
                Next
            Next
        Finally
            frm.TextSelected = 0
            frm.ButtonSelect(New Font(BrareDex.LogFramer.My.MySettings.Default.setDefaultFont, FontStyle.Regular))
        End Try
    End Sub

End Class
