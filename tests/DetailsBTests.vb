Imports System.ComponentModel
Imports System.Reflection
Imports BrareDex.LogFramer

''' <summary>
''' The activity, resource, verification source and indicator detail panes, shown by
''' frmLogFrame.ShowDetail for a selected cell of a small log frame in the main form's default
''' instance, and the two dialogs that the purpose and indicator panes open.
''' </summary>
Public Class DetailsBTests
    Implements IDisposable

    ''' <summary>
    ''' Other tests expect the default layout, without means and budget.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        BrareDex.LogFramer.My.MySettings.Default.setShowMeansBudget = False
    End Sub

    Private Shared Function MainForm() As frmLogFrame
        Dim frm As frmLogFrame = BrareDex.LogFramer.My.MyProject.Forms.frmLogFrame
        If Not frm.Visible Then frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Puts a new log frame with one activity in the main form.
    ''' </summary>
    Private Shared Function NewLogFrame(ByVal frm As frmLogFrame, ByVal boolMeansBudget As Boolean) As LogFrame
        BrareDex.LogFramer.My.MySettings.Default.setShowDetails = True
        BrareDex.LogFramer.My.MySettings.Default.setShowMeansBudget = boolMeansBudget
        frm.ClearUndo()
        frm.LogFrame = New LogFrame
        frm.dgLogFrame.LogFrame = frm.LogFrame
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.GoalsSection).SetText("Health improves")
        frm.LogFrame.AddNewStruct(LogFrame.SectionTypes.ActivitiesSection).SetText("Dig wells")
        Return frm.LogFrame
    End Function

    Private Shared Function FirstActivity(ByVal lf As LogFrame) As Activity
        Return lf.Purposes(0).Outputs(0).Activities(0)
    End Function

    ''' <summary>
    ''' Selects the cell of the given column in the first row that holds the object, as a click does,
    ''' and shows its detail.
    ''' </summary>
    Private Shared Function SelectCell(ByVal frm As frmLogFrame, ByVal strColumn As String, ByVal obj As Object) As UserControl
        frm.dgLogFrame.Reload()
        With frm.dgLogFrame
            For i As Integer = 0 To .Grid.Count - 1
                Dim selRow As GridRow = .Grid(i)
                If selRow.Struct Is obj Or selRow.Resource Is obj Or selRow.VerificationSource Is obj Then
                    .CurrentCell = .Item(strColumn, i)
                    Exit For
                End If
            Next
        End With
        frm.ShowDetail()
        Return frm.CurrentDetail
    End Function

    Private Shared Sub Raise(ByVal ctl As Control, ByVal strMethod As String, ByVal e As EventArgs)
        ctl.GetType.GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, New Object() {e})
    End Sub

    ''' <summary>
    ''' What focus does when the user enters a control, writes in it and leaves it.
    ''' </summary>
    Private Shared Sub WriteInto(ByVal ctl As Control, ByVal strText As String)
        Raise(ctl, "OnEnter", EventArgs.Empty)
        ctl.Text = strText
        Raise(ctl, "OnValidating", New CancelEventArgs)
        Raise(ctl, "OnValidated", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Runs the user's part in the next dialog of type T that opens, while the caller shows it.
    ''' </summary>
    Private Shared Function UserInDialog(Of T As Form)(ByVal actUser As Action(Of T)) As Timer
        Dim tmrUser As New Timer
        tmrUser.Interval = 100
        AddHandler tmrUser.Tick, Sub()
                                     For Each frmOpen As Form In Application.OpenForms
                                         If TypeOf frmOpen Is T Then
                                             tmrUser.Stop()
                                             actUser(CType(frmOpen, T))
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        tmrUser.Start()
        Return tmrUser
    End Function

    <Fact>
    Public Sub ActivityDetail_DurationEdit_MovesEndDate_AndIsUndone()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm, False)
        Dim objActivity As Activity = FirstActivity(lf)
        objActivity.StartDate = New Date(2026, 3, 1)
        objActivity.DurationUnit = 2 'weeks

        Dim detail As DetailActivity = SelectCell(frm, "StructRTF", objActivity)
        Assert.Equal("DetailActivity", detail.Name)
        Assert.Equal(New Date(2026, 3, 1), detail.ntbStartDate.Value)

        WriteInto(detail.ntbDuration, "2")
        Assert.Equal(2, objActivity.Duration)
        Assert.Equal(New Date(2026, 3, 15), objActivity.ExactEndDate)

        frm.Undo(0)
        Assert.Equal(0, objActivity.Duration)
        Assert.Equal("0", detail.ntbDuration.Text)
    End Sub

    <Fact>
    Public Sub ActivityDetail_ReferenceMoments_LeaveOutTheActivityItself()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm, False)
        Dim objActivity As Activity = FirstActivity(lf)
        Dim objOther As Activity = lf.AddNewStruct(LogFrame.SectionTypes.ActivitiesSection)

        Dim detail As DetailActivity = SelectCell(frm, "StructRTF", objActivity)
        Dim lstIds As New List(Of Object)
        For Each objPair As IdValuePair In detail.cmbGuidReferenceMoment.Items
            lstIds.Add(objPair.Id)
        Next
        Assert.DoesNotContain(CType(objActivity.Guid, Object), lstIds)
        Assert.Contains(CType(objOther.Guid, Object), lstIds)
    End Sub

    <Fact>
    Public Sub ActivityDetail_UnitEnteredAndLeftUnchanged_AddsNoUndoEntry()
        Dim frm As frmLogFrame = MainForm()
        Dim detail As DetailActivity = SelectCell(frm, "StructRTF", FirstActivity(NewLogFrame(frm, False)))

        Raise(detail.cmbDurationUnit, "OnEnter", EventArgs.Empty)
        Raise(detail.cmbDurationUnit, "OnValidating", New CancelEventArgs)
        Raise(detail.cmbDurationUnit, "OnValidated", EventArgs.Empty)
        Assert.Equal(0, frm.UndoList.Count)
    End Sub

    <Fact>
    Public Sub ActivityDetail_CopyInOrganisationWithNothingSelected_KeepsTheClipboard()
        Dim frm As frmLogFrame = MainForm()
        Dim detail As DetailActivity = SelectCell(frm, "StructRTF", FirstActivity(NewLogFrame(frm, False)))
        Clipboard.SetText("Rain")

        detail.cmbOrganisation.Focus()
        frm.CurrentControlName = detail.Name
        frm.CopyToolStripButton.PerformClick()
        frm.CutToolStripButton.PerformClick()
        Assert.Equal("Rain", Clipboard.GetText)
    End Sub

    <Fact>
    Public Sub VerificationSourceDetail_FrequencyEdit_ReachesSource_AndIsUndone()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm, False)
        Dim objIndicator As New Indicator("Wells in use")
        lf.Purposes(0).Outputs(0).Indicators.Add(objIndicator)
        Dim objSource As New VerificationSource("Survey")
        objIndicator.VerificationSources.Add(objSource)

        Dim detail As DetailVerificationSource = SelectCell(frm, "VerRTF", objSource)
        Assert.Equal("DetailVerificationSource", detail.Name)

        WriteInto(detail.tbFrequency, "Monthly")
        Assert.Equal("Monthly", objSource.Frequency)

        frm.Undo(0)
        Assert.Equal("", objSource.Frequency & "")
    End Sub

    ''' <summary>
    ''' Clicks the cell of the named column in the grid's first row, and gives the column's index.
    ''' </summary>
    Private Shared Function ClickFirstRowCell(ByVal dgv As DataGridView, ByVal strColumn As String) As Integer
        Dim intColumn As Integer = dgv.Columns(strColumn).Index
        dgv.CurrentCell = dgv.Item(intColumn, 0)
        Raise(dgv, "OnCellClick", New DataGridViewCellEventArgs(intColumn, 0))
        Return intColumn
    End Function

    ''' <summary>
    ''' A resource of the first activity with one budget item: 2 pieces at 100 each.
    ''' </summary>
    Private Shared Function ResourceWithOneItem(ByVal lf As LogFrame) As Resource
        Dim objResource As New Resource("Pumps")
        FirstActivity(lf).Resources.Add(objResource)
        Dim objItem As New BudgetItem("Hand pump")
        objItem.Number = 2
        objItem.NumberUnit = "pieces"
        objItem.UnitCost.Amount = 100
        objResource.BudgetItems.Add(objItem)
        Return objResource
    End Function

    <Fact>
    Public Sub ResourceDetail_BudgetItemEdit_ReachesItem_AndIsUndone()
        Dim frm As frmLogFrame = MainForm()
        Dim objResource As Resource = ResourceWithOneItem(NewLogFrame(frm, True))
        Dim objItem As BudgetItem = objResource.BudgetItems(0)

        Dim detail As DetailResource = SelectCell(frm, "IndRTF", objResource)
        Assert.Equal("DetailResource", detail.Name)
        Dim dgv As DataGridViewBudgetItems = detail.dgvBudgetItems
        Assert.Equal(2, dgv.RowCount)

        ' The user clicks the quantity of the first item, types 5 and leaves the row.
        Dim intColumn As Integer = ClickFirstRowCell(dgv, "NumberField")
        dgv.Item(intColumn, 0).Value = "5"
        Raise(dgv, "OnRowValidated", New DataGridViewCellEventArgs(intColumn, 0))
        Assert.Equal(5.0!, objItem.Number)
        ' The resource's budget in the log frame grid is the items' total.
        Assert.Equal(500.0!, objResource.BudgetValue)

        frm.Undo(0)
        Assert.Equal(2.0!, objItem.Number)
        Assert.Equal("2", dgv.Item(intColumn, 0).Value)
    End Sub

    <Fact>
    Public Sub ResourceDetail_BudgetItemWithoutUnit_KeepsItsQuantityWhenEdited()
        Dim frm As frmLogFrame = MainForm()
        Dim objResource As Resource = ResourceWithOneItem(NewLogFrame(frm, True))
        Dim objItem As BudgetItem = objResource.BudgetItems(0)
        objItem.NumberUnit = ""
        Dim dgv As DataGridViewBudgetItems = CType(SelectCell(frm, "IndRTF", objResource), DetailResource).dgvBudgetItems

        ' The user changes the cost/unit of the 2 hand pumps, whose quantity has no unit, to 150.
        Dim intColumn As Integer = ClickFirstRowCell(dgv, "UnitCost")
        dgv.Item(intColumn, 0).Value = "150"
        Raise(dgv, "OnRowValidated", New DataGridViewCellEventArgs(intColumn, 0))
        Assert.Equal(2.0!, objItem.Number)
        Assert.Equal(300.0!, objResource.BudgetValue)
    End Sub

    <Fact>
    Public Sub ResourceDetail_ToolbarOnAnEmptyUnitCell_ChangesNothing()
        Dim frm As frmLogFrame = MainForm()
        Dim objResource As Resource = ResourceWithOneItem(NewLogFrame(frm, True))
        objResource.BudgetItems(0).NumberUnit = ""
        Dim dgv As DataGridViewBudgetItems = CType(SelectCell(frm, "IndRTF", objResource), DetailResource).dgvBudgetItems
        Clipboard.SetText("Rain")

        ' The user clicks the empty unit next to the quantity, then the toolbar's buttons.
        ClickFirstRowCell(dgv, "NumberUnit")
        frm.CurrentControlName = "DetailResource"
        frm.CopyToolStripButton.PerformClick()
        frm.CutToolStripButton.PerformClick()
        frm.buttonTextSuperscript.PerformClick()
        frm.buttonParAlignCentre.PerformClick()
        Assert.Equal("Rain", Clipboard.GetText)
        Assert.Equal("", objResource.BudgetItems(0).NumberUnit)
    End Sub

    <Fact>
    Public Sub ResourceDetail_BudgetItemUnitChosen_ReachesItem_AndIsUndone()
        Dim frm As frmLogFrame = MainForm()
        Dim objResource As Resource = ResourceWithOneItem(NewLogFrame(frm, True))
        Dim objItem As BudgetItem = objResource.BudgetItems(0)
        Dim dgv As DataGridViewBudgetItems = CType(SelectCell(frm, "IndRTF", objResource), DetailResource).dgvBudgetItems

        ' The user clicks the unit next to the quantity, then its list, and picks "persons".
        Dim intColumn As Integer = ClickFirstRowCell(dgv, "NumberUnit")
        Dim cmbUnit As ComboBox = CType(dgv.EditingControl, ComboBox)
        Raise(cmbUnit, "OnEnter", EventArgs.Empty)
        cmbUnit.SelectedIndex = cmbUnit.FindStringExact("persons")
        dgv.EndEdit()
        Raise(dgv, "OnRowValidated", New DataGridViewCellEventArgs(intColumn, 0))
        Assert.Equal("persons", objItem.NumberUnit)
        Assert.Equal("persons", dgv.Item(intColumn, 0).FormattedValue)

        frm.Undo(0)
        Assert.Equal("pieces", objItem.NumberUnit)
    End Sub

    <Fact>
    Public Sub ResourceDetail_BudgetItemCostTyped_IsKeptWhenTheGridIsLeft()
        Dim frm As frmLogFrame = MainForm()
        Dim objResource As Resource = ResourceWithOneItem(NewLogFrame(frm, True))
        Dim dgv As DataGridViewBudgetItems = CType(SelectCell(frm, "IndRTF", objResource), DetailResource).dgvBudgetItems

        ' The user clicks the cost/unit of the item, types 150 and, with no Tab or Enter, clicks
        ' the log frame grid, where the keys go next.
        ClickFirstRowCell(dgv, "UnitCost")
        dgv.BeginEdit(False)
        dgv.EditingControl.Focus()
        dgv.EditingControl.Text = "150"
        frm.dgLogFrame.Select()
        Application.DoEvents()
        Assert.Equal(150.0!, objResource.BudgetItems(0).UnitCost.Amount)
        Assert.Equal(300.0!, objResource.BudgetValue)
        Assert.True(frm.dgLogFrame.Focused)
    End Sub

    ''' <summary>
    ''' A "Value(s)" indicator of the first goal with two responses, the first counted in pieces.
    ''' </summary>
    Private Shared Function IncomeIndicator(ByVal lf As LogFrame) As Indicator
        Dim objIndicator As New Indicator("Income per household")
        objIndicator.ResponseType = Response.ResponseTypes.NumericFloat
        objIndicator.Responses.Add(New Response("Monthly income", "", "", "pcs.", 0, ""))
        objIndicator.Responses.Add(New Response("Savings", "", "", "", 0, ""))
        lf.Goals(0).Indicators.Add(objIndicator)
        Return objIndicator
    End Function

    ''' <summary>
    ''' In the open unit list of the grid's current cell, the user picks the unit and clicks the log
    ''' frame grid.
    ''' </summary>
    Private Shared Sub PickUnitAndLeave(ByVal frm As frmLogFrame, ByVal dgv As DataGridView, ByVal strUnit As String)
        Dim cmbUnit As ComboBox = CType(dgv.EditingControl, ComboBox)
        cmbUnit.Focus()
        Application.DoEvents()
        cmbUnit.SelectedIndex = cmbUnit.FindStringExact(strUnit)
        frm.dgLogFrame.Select()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub IndicatorDetail_ResponseUnitChosen_ReachesResponse_AndIsUndone()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm, False)
        Dim objIndicator As Indicator = IncomeIndicator(lf)
        Dim dgv As DataGridViewResponses = CType(SelectCell(frm, "IndRTF", lf.Goals(0)), DetailIndicator).dgvResponses

        ' From the new row, the user clicks the unit of "Monthly income", then its list, picks
        ' "persons" and clicks the log frame grid.
        dgv.CurrentCell = dgv.Item(0, dgv.NewRowIndex)
        ClickFirstRowCell(dgv, "Unit")
        PickUnitAndLeave(frm, dgv, "persons")
        Assert.Equal(2, objIndicator.Responses.Count)
        Assert.Equal("pers.", objIndicator.Responses(0).Unit)

        frm.Undo(0)
        Assert.Equal("pcs.", objIndicator.Responses(0).Unit)
    End Sub

    <Fact>
    Public Sub IndicatorDetail_LastResponseUnitChosen_IsUndoneAsAnEdit()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm, False)
        Dim objIndicator As Indicator = IncomeIndicator(lf)
        Dim dgv As DataGridViewResponses = CType(SelectCell(frm, "IndRTF", lf.Goals(0)), DetailIndicator).dgvResponses

        ' The user clicks the unit of "Savings", the last response, picks "persons" and clicks the
        ' log frame grid.
        Dim intColumn As Integer = dgv.Columns("Unit").Index
        dgv.CurrentCell = dgv.Item(intColumn, 1)
        Raise(dgv, "OnCellClick", New DataGridViewCellEventArgs(intColumn, 1))
        PickUnitAndLeave(frm, dgv, "persons")
        Assert.Equal("pers.", objIndicator.Responses(1).Unit)

        frm.Undo(0)
        Assert.Equal(2, objIndicator.Responses.Count)
        Assert.NotEqual("pers.", objIndicator.Responses(1).Unit)
    End Sub

    <Fact>
    Public Sub IndicatorDetail_NewResponseRowLeftUnedited_AddsNoResponse()
        Dim frm As frmLogFrame = MainForm()
        Dim lf As LogFrame = NewLogFrame(frm, False)
        Dim objIndicator As Indicator = IncomeIndicator(lf)
        Dim dgv As DataGridViewResponses = CType(SelectCell(frm, "IndRTF", lf.Goals(0)), DetailIndicator).dgvResponses

        ' After Enter on "Savings" the user is on the new row, and clicks the log frame grid.
        dgv.Focus()
        dgv.CurrentCell = dgv.Item(0, dgv.NewRowIndex)
        Application.DoEvents()
        frm.dgLogFrame.Select()
        Application.DoEvents()
        Assert.Equal(2, objIndicator.Responses.Count)
    End Sub

    <Fact>
    Public Sub RangeDialog_NegativeMinimumTyped_IsReadAsItsValue()
        Dim dlg As New ucDialogRange
        ' The user types a minus sign, then 5.
        dlg.tbMinValue.Text = "-"
        dlg.tbMinValue.Text = "-5"
        Assert.Equal(-5.0!, dlg.tbMinValue.Value)
    End Sub

    <Fact>
    Public Sub RangeDialog_AmountWithCents_IsShownWithAllItsDigits()
        Dim dlg As New ucDialogRange
        dlg.tbMinValue.NrDecimals = 2
        dlg.tbMinValue.Text = "1234567.89"
        dlg.tbMinValue.DisplayAsUnit()
        Assert.Equal((1234567.89).ToString("#,##0.00"), dlg.tbMinValue.Text)
    End Sub

    <Fact>
    Public Sub ResponseClassValuesDialog_ValueEdit_ReachesClass_AndIsUndone()
        Dim frm As frmLogFrame = MainForm()
        NewLogFrame(frm, False)
        Dim objClasses As New ResponseClasses
        objClasses.Add(New ResponseClass("Yes"))
        objClasses.Add(New ResponseClass("No"))

        Dim dlg As New DialogResponseClassValues(objClasses)
        dlg.Show()
        With dlg.dgvClassValues
            .CurrentCell = .Item("Value", 1)
            .BeginEdit(False)
            .EditingControl.Text = "3"
            .EndEdit()
        End With
        dlg.Close()
        Assert.Equal(3.0!, objClasses(1).Value)

        frm.Undo(0)
        Assert.Equal(0.0!, objClasses(1).Value)
    End Sub

    <Fact>
    Public Sub TargetGroupPropertyDialog_NewListProperty_IsAddedWithItsValues()
        Dim frm As frmLogFrame = MainForm()
        NewLogFrame(frm, False)
        Dim lvProperties As New ListViewTargetGroupProperties
        lvProperties.TargetGroupProperties = New TargetGroupProperties

        Dim tmrUser As Timer = UserInDialog(Of DialogTargetGroupProperty)( _
            Sub(dlg)
                WriteInto(dlg.tbPropertyName, "Crop")
                Raise(dlg.cmbPropertyType, "OnEnter", EventArgs.Empty)
                dlg.cmbPropertyType.SelectedIndex = TargetGroupProperty.PropertyTypes.List
                Raise(dlg.cmbPropertyType, "OnValidating", New CancelEventArgs)
                Raise(dlg.cmbPropertyType, "OnValidated", EventArgs.Empty)
                dlg.tbPropertyValues.Lines = New String() {"Maize", "", "Beans"}
                dlg.OK_Button.PerformClick()
            End Sub)
        lvProperties.NewTargetGroupPropertyDetails()
        tmrUser.Dispose()

        Assert.Equal(1, lvProperties.TargetGroupProperties.Count)
        Dim objProperty As TargetGroupProperty = lvProperties.TargetGroupProperties(0)
        Assert.Equal("Crop", objProperty.PropertyName)
        Assert.Equal(CInt(TargetGroupProperty.PropertyTypes.List), objProperty.PropertyType)
        Assert.Equal(New String() {"Maize", "Beans"}, objProperty.PropertyValues.ToArray)
    End Sub

End Class
