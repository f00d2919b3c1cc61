Imports BrareDex.LogFramer

''' <summary>
''' A response written before its indicator gets a question type with classes holds an answer for
''' each class once that type is chosen in the indicator pane, as a new response does.
''' </summary>
Public Class QADetailsTests

    Private Shared Function IndicatorPane(ByVal objIndicator As Indicator) As DetailIndicator
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        Return New DetailIndicator(objIndicator, "1.1")
    End Function

    <Fact>
    Public Sub MultipleOptions_GiveEarlierResponsesAnAnswerPerClass()
        Dim objIndicator As New Indicator
        objIndicator.Responses.Add(New Response)
        Dim pane As DetailIndicator = IndicatorPane(objIndicator)

        pane.ToolStripMenuItemMultipleOptions.PerformClick()

        Assert.Equal(3, objIndicator.ResponseClasses.Count)
        Assert.Equal(3, objIndicator.Responses(0).BooleanResponses.Count)
    End Sub

    <Fact>
    Public Sub SummativeScale_GivesEarlierResponsesTheStartingTargets()
        Dim objIndicator As New Indicator
        objIndicator.Responses.Add(New Response)
        Dim pane As DetailIndicator = IndicatorPane(objIndicator)

        pane.ToolStripMenuItemSummativeScale.PerformClick()

        Dim objAnswers As IntegerResponses = objIndicator.Responses(0).IntegerResponses
        Assert.Equal(5, objAnswers.Count)
        Assert.Equal(1, objAnswers(0).Target)
        Assert.Equal(5, objAnswers(4).Target)
    End Sub

    <Fact>
    Public Sub SemanticDifferential_RemovedClass_TakesItsAnswersAlong()
        Dim objIndicator As New Indicator
        objIndicator.Responses.Add(New Response)
        Dim pane As DetailIndicator = IndicatorPane(objIndicator)
        pane.ToolStripMenuItemSemanticDifferential.PerformClick()

        ' The user selects the second class and removes it.
        Dim dgv As DataGridViewResponsesScales = CType(pane.dgvResponses, DataGridViewResponsesScales)
        dgv.CurrentCell = dgv.Item(If(dgv.ShowLabels, 2, 1), 0)
        pane.ToolStripButtonRemoveClass.PerformClick()

        Dim objAnswers As IntegerResponses = objIndicator.Responses(0).IntegerResponses
        Assert.Equal(4, objAnswers.Count)
        Assert.Equal(3, objAnswers(1).Target)

        ' The user then changes that answer and undoes the change only.
        dgv.Item(If(dgv.ShowLabels, 2, 1), 0).Value = 2
        BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame.Undo(0)
        Assert.Equal(4, objIndicator.ResponseClasses.Count)
    End Sub

End Class
