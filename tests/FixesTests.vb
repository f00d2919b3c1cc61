Imports System.Reflection
Imports BrareDex.LogFramer

''' <summary>
''' Redo through frmLogFrame.Redo: a list change redone leaves the list as the user left it, and a
''' text edit redone gives back the new text.
''' </summary>
Public Class FixesTests

    Private Shared Function MainForm() As frmLogFrame
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' A new log frame in the main form: a goal with one indicator and one assumption.
    ''' </summary>
    Private Shared Function NewLogFrame(ByVal frm As frmLogFrame) As LogFrame
        BrareDex.LogFramer.My.MySettings.Default.setShowDetails = True
        BrareDex.LogFramer.My.MySettings.Default.setShowMeansBudget = False
        frm.ClearUndo()
        frm.LogFrame = New LogFrame
        frm.dgLogFrame.LogFrame = frm.LogFrame
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText("Health improves")
        frm.LogFrame.Goals(0).Indicators.Add(New Indicator("Fewer cases of cholera"))
        frm.LogFrame.Goals(0).Assumptions.Add(New Assumption("{\rtf1\ansi Rain falls\par}"))
        frm.dgLogFrame.Reload()
        Return frm.LogFrame
    End Function

    ''' <summary>
    ''' Makes the cell of the column in the object's first row the current cell.
    ''' </summary>
    Private Shared Sub SelectCell(ByVal frm As frmLogFrame, ByVal strColumn As String, ByVal obj As Object)
        With frm.dgLogFrame
            For i As Integer = 0 To .Grid.Count - 1
                If .Grid(i).Indicator Is obj Or .Grid(i).Assumption Is obj Then
                    .CurrentCell = .Item(strColumn, i)
                    Exit For
                End If
            Next
        End With
    End Sub

    Private Shared Sub Raise(ByVal ctl As Control, ByVal strMethod As String, ByVal e As EventArgs)
        ctl.GetType.GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {e})
    End Sub

    <Fact>
    Public Sub ResponseAddedAndResponseRemoved_AreRedoneAsTheUserDidThem()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objIndicator As Indicator = lf.Goals(0).Indicators(0)
        objIndicator.ResponseType = 31 'most or least important
        SelectCell(frm, "IndRTF", objIndicator)
        frm.ShowDetail()

        ' The user ticks "Most important" in the new row of the response grid.
        Dim e As New DataGridViewCellValueEventArgs(0, 0)
        e.Value = True
        Raise(DirectCast(frm.CurrentDetail, DetailIndicator).dgvResponses, "OnCellValuePushed", e)
        Dim objResponse As Response = objIndicator.Responses(0)

        frm.Undo(0)
        Assert.Equal(0, objIndicator.Responses.Count)
        frm.Redo(0)
        Assert.Equal(1, objIndicator.Responses.Count)
        Assert.Same(objResponse, objIndicator.Responses(0))

        ' The user removes the response again.
        Dim dgv As DataGridViewResponsesBoolean = DirectCast(frm.CurrentDetail, DetailIndicator).dgvResponses
        dgv.CurrentCell = dgv.Item(0, 0)
        dgv.RemoveRow()
        Assert.Equal(0, objIndicator.Responses.Count)

        frm.Undo(0)
        Assert.Same(objResponse, objIndicator.Responses(0))
        frm.Redo(0)
        Assert.Equal(0, objIndicator.Responses.Count)
    End Sub

    <Fact>
    Public Sub AssumptionTextEdit_IsRedoneWithTheNewText()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm)
        Dim objAssumption As Assumption = lf.Goals(0).Assumptions(0)

        ' The user clicks the assumption's cell in the log frame grid and writes in it.
        SelectCell(frm, "AsmRTF", objAssumption)
        With frm.dgLogFrame.CurrentCell
            Raise(frm.dgLogFrame, "OnCellClick", New DataGridViewCellEventArgs(.ColumnIndex, .RowIndex))
        End With
        frm.dgLogFrame.BeginEdit(False)
        Dim ctlEdit As RTFeditingControlLogFrame = frm.dgLogFrame.EditingControl
        Raise(ctlEdit, "OnEnter", EventArgs.Empty)
        ctlEdit.Rtf = "{\rtf1\ansi Rain falls in time\par}"
        frm.dgLogFrame.EndEdit()
        frm.dgLogFrame.CurrentCell = frm.dgLogFrame.Item("AsmRTF", frm.dgLogFrame.CurrentCell.RowIndex + 1)
        Dim strNew As String = objAssumption.RTF
        Assert.Contains("Rain falls in time", strNew)

        frm.Undo(0)
        Assert.DoesNotContain("in time", objAssumption.RTF)
        frm.Redo(0)
        Assert.Equal(strNew, objAssumption.RTF)
    End Sub

End Class
