' Prints and previews the logframe, risk register and planning through their print document
' classes and the standard print dialogs, and keeps page layout choices on LogFrame. It also runs
' multi-step undo and redo. A pending edit is staged in UndoBuffer by SetUndoBuffer and
' SetUndoAction, and AddToUndoList pushes it onto the front of UndoList. Undo moves entries from
' the front of UndoList to the front of RedoList after calling a per-type handler chosen by
' ObjectType, and Redo does the reverse. Each handler returns whether the grid must be rebuilt.
' While a grid cell is being edited, both commands go to that cell's rich text control instead.
Partial Public Class frmLogFrame
  Inherits Form

#Region "Print functions"
  ''' <summary>
  ''' Opens a maximised preview of the PMF document, restricted to the section given by
  ''' intPrintLevel. Nothing is sent to a printer from here except through the preview window's own
  ''' controls.
  ''' </summary>
  Private Sub PrintPreviewPMF(ByVal intPrintLevel As Integer)

    Dim theDoc As New PrintPMF(LogFrame)
    ' The section must be set before the preview is shown, because the preview renders the
    ' document as soon as it opens.
    theDoc.PrintSection = intPrintLevel

    Dim objPrintPreviewDialog As New PrintPreviewDialog()
    With objPrintPreviewDialog
      ' The client size only matters while the window is restored, since it is maximised right
      ' after.
      .ClientSize = New Size(600, 800)
      .Document = theDoc
      .WindowState = System.Windows.Forms.FormWindowState.Maximized
      ' ShowDialog is modal, so the Dispose calls below run only after the user closes the
      ' preview.
      .ShowDialog()
    End With
    objPrintPreviewDialog.Dispose()
    theDoc.Dispose()
  End Sub

  ''' <summary>
  ''' Prints the risk register after a print dialog. Nothing is printed if the user cancels.
  ''' </summary>
  Private Sub PrintRiskRegister()

    Dim theDoc As New PrintRiskRegister(LogFrame)

    Dim objPrintDialog As New PrintDialog()
    With objPrintDialog
      ' AllowSomePages lets the user pick a page range; the range ends up in the document's
      ' printer settings, which the document itself must honour.
      .AllowSomePages = True
      .Document = theDoc
      ' UseEXDialog requests the newer Windows print dialog style.
      .UseEXDialog = True
    End With

    If objPrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
      theDoc.Print()
    End If
  End Sub
  ''' <summary>
  ''' Same preview window as PrintPreviewPMF but for the risk register, with no section selection.
  ''' </summary>
  Private Sub PrintPreviewRiskRegister()

    Dim theDoc As New PrintRiskRegister(LogFrame)

    Dim objPrintPreviewDialog As New PrintPreviewDialog()
    With objPrintPreviewDialog
      .ClientSize = New Size(600, 800)
      .Document = theDoc
      .WindowState = System.Windows.Forms.FormWindowState.Maximized
      .ShowDialog()
    End With
    objPrintPreviewDialog.Dispose()
  End Sub

  ''' <summary>
  ''' Prints the planning view for the given elements, period view and date range after a print
  ''' dialog.
  ''' </summary>
  Private Sub PrintPlanning(ByVal intPlanningElements As Integer, ByVal intPeriodView As Integer, ByVal datPeriodFrom As Date, ByVal datPeriodUntil As Date, ByVal objOutputGuid As System.Guid)

    Dim theDoc As New PrintPlanning(LogFrame)
    With theDoc
      .PlanningElements = intPlanningElements
      .PeriodView = intPeriodView
      .PeriodFrom = datPeriodFrom
      .PeriodUntil = datPeriodUntil
      ' The Guid is only overridden when a different one is passed; passing LogFrame.Guid leaves
      ' the document's own Guid value untouched.
      If objOutputGuid <> LogFrame.Guid Then .Guid = objOutputGuid
    End With

    Dim objPrintDialog As New PrintDialog()
    With objPrintDialog
      .AllowSomePages = True
      .Document = theDoc
      .UseEXDialog = True
    End With

    If objPrintDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
      theDoc.Print()
    End If
  End Sub

  ''' <summary>
  ''' Preview counterpart of PrintPlanning. The document is set up the same way, so the preview and
  ''' the printout show the same planning selection.
  ''' </summary>
  Private Sub PrintPreviewPlanning(ByVal intPlanningElements As Integer, ByVal intPeriodView As Integer, ByVal datPeriodFrom As Date, ByVal datPeriodUntil As Date, ByVal objOutputGuid As System.Guid)

    Dim theDoc As New PrintPlanning(LogFrame)
    With theDoc
      .PlanningElements = intPlanningElements
      .PeriodView = intPeriodView
      .PeriodFrom = datPeriodFrom
      .PeriodUntil = datPeriodUntil
      If objOutputGuid <> LogFrame.Guid Then .Guid = objOutputGuid
    End With

    Dim objPrintPreviewDialog As New PrintPreviewDialog()
    With objPrintPreviewDialog
      .ClientSize = New Size(600, 800)
      .Document = theDoc
      .WindowState = System.Windows.Forms.FormWindowState.Maximized
      .ShowDialog()
    End With
    objPrintPreviewDialog.Dispose()
  End Sub
  ''' <summary>
  ''' Lets the user edit the logframe page layout. A new PageSettings is seeded from the four values
  ''' stored on LogFrame, so the dialog opens with the last saved choices rather than printer
  ''' defaults.
  ''' </summary>
  Private Sub PageLayoutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageLayoutToolStripMenuItem.Click
    Dim PageSetupDialog1 As New PageSetupDialog
    PageSetupDialog1.PageSettings = New System.Drawing.Printing.PageSettings
    With PageSetupDialog1
      ' EnableMetric makes the dialog show margins in millimetres when the regional settings are
      ' metric.
      .EnableMetric = True
      With .PageSettings
        .Color = LogFrame.PrintLogFrameColor
        .Landscape = LogFrame.PrintLogFrameLandScape
        .Margins = LogFrame.PrintLogFrameMargins
        .PaperSize = LogFrame.PrintLogFramePaperSize
      End With
      With .PrinterSettings
      End With

      ' The values are copied back only on OK, so Cancel leaves LogFrame's stored layout
      ' unchanged.
      If .ShowDialog() = DialogResult.OK Then
        With .PageSettings
          LogFrame.PrintLogFrameColor = .Color
          LogFrame.PrintLogFrameLandScape = .Landscape
          LogFrame.PrintLogFrameMargins = .Margins
          LogFrame.PrintLogFramePaperSize = .PaperSize
        End With

      End If
    End With
  End Sub

#End Region

#Region "Undo procedures"
  ''' <summary>
  ''' The button itself undoes index 0, the most recent entry, plus any entries grouped with it
  ''' through IncludeNext.
  ''' </summary>
  Private Sub ToolStripSplitButtonUndo_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitButtonUndo.ButtonClick
    Undo(0)
  End Sub

  Private Sub ToolStripSplitButtonUndo_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripSplitButtonUndo.DropDownItemClicked
    ' The dropdown is rebuilt from UndoList on every opening, so an item's position equals its
    ' index in UndoList. Clicking item n undoes entries 0 through n.
    Dim ndx As Integer = ToolStripSplitButtonUndo.DropDownItems.IndexOf(e.ClickedItem)
    Undo(ndx)
  End Sub

  Private Sub ToolStripSplitButtonUndo_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitButtonUndo.DropDownOpening
    Dim anItem As UndoListItem
    With ToolStripSplitButtonUndo
      ' Clearing first keeps the menu exactly in step with the list. Stale items would make the
      ' clicked index point at the wrong entry.
      .DropDownItems.Clear()
      For Each anItem In UndoList
        .DropDownItems.Add(anItem.ToString)
      Next
    End With
  End Sub

  Private Sub ToolStripSplitButtonRedo_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitButtonRedo.ButtonClick
    Redo(0)
  End Sub

  Private Sub ToolStripSplitButtonRedo_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripSplitButtonRedo.DropDownItemClicked
    ' As with undo, the clicked position is the RedoList index, and everything from the front
    ' through that index is redone.
    Dim ndx As Integer = ToolStripSplitButtonRedo.DropDownItems.IndexOf(e.ClickedItem)
    Redo(ndx)
  End Sub

  Private Sub ToolStripSplitButtonRedo_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSplitButtonRedo.DropDownOpening
    Dim anItem As UndoListItem
    With ToolStripSplitButtonRedo
      .DropDownItems.Clear()
      For Each anItem In RedoList
        .DropDownItems.Add(anItem.ToString)
      Next
    End With
  End Sub

  ''' <summary>
  ''' Commits the staged UndoBuffer as a new entry at the front of UndoList, so the list is ordered
  ''' newest first. An empty Guid means nothing is staged, and no entry is added.
  ''' </summary>
  Public Sub AddToUndoList()
    If UndoBuffer.Guid <> System.Guid.Empty Then
      ' Actions 17, 20 and 22 are recorded only when NewValue is Nothing, and every other action
      ' only when NewValue is set. For example, ActionIndex 17 with no NewValue gives True Xor
      ' False and is recorded. ActionIndex 5 with no NewValue gives False Xor False and is
      ' skipped.
      If (UndoBuffer.ActionIndex = 17 Or UndoBuffer.ActionIndex = 20 Or UndoBuffer.ActionIndex = 22) Xor (UndoBuffer.NewValue IsNot Nothing) Then
        Dim anItem As New UndoListItem(UndoBuffer.Guid, UndoBuffer.ObjectType _
                          , UndoBuffer.Item, UndoBuffer.ActionIndex _
                          , UndoBuffer.OldValue, UndoBuffer.NewValue _
                          , UndoBuffer.IsRtf, UndoBuffer.PropertyName, UndoBuffer.Parent _
                          , UndoBuffer.Index, UndoBuffer.IncludeNext)
        ' Inserting at 0 is what lets Undo always take UndoList(0) as the most recent change.
        UndoList.Insert(0, anItem)
        ' A group count belongs to this entry alone, not to the ones recorded after it.
        UndoBuffer.IncludeNext = 0
      End If
    End If
  End Sub

  ''' <summary>
  ''' Starts a new action on the object already staged in UndoBuffer. If an action is already
  ''' pending, it is committed first, and its new value becomes the old value of the next one, so
  ''' consecutive edits chain into separate undo steps.
  ''' </summary>
  Public Sub SetUndoAction(ByVal intActionIndex As Integer)
    With UndoBuffer
      If .Guid <> System.Guid.Empty Then
        ' An ActionIndex of -1 means there is no pending action to flush, so only the new index is
        ' stored.
        If .ActionIndex <> -1 Then
          Dim NewValue As Object = .NewValue 'preserves the new value
          AddToUndoList() 'saves the previous changes
          UndoBuffer.OldValue = NewValue 'the previous new value becomes the old value
        End If
        ' If the buffer has an empty Guid, even the action index is left unchanged.
        .ActionIndex = intActionIndex
      End If
    End With
  End Sub

  ''' <summary>
  ''' Stages a change without recording it; AddToUndoList or SetUndoAction must follow to put it on
  ''' the list. Note the new value comes before the old one in the arguments. IsRtf and IncludeNext
  ''' are not touched here and keep whatever the buffer held.
  ''' </summary>
  Public Sub SetUndoBuffer(ByVal objGuid As Guid, ByVal intObjectType As Integer, ByVal strItem As String, _
                           ByVal intActionIndex As Integer, _
                           ByVal objNewValue As Object, ByVal objOldValue As Object, _
                           ByVal objParent As Object, ByVal intIndex As Integer, ByVal strPropertyName As String)
    With UndoBuffer
      .Guid = objGuid
      .ObjectType = intObjectType
      .Item = strItem
      .ActionIndex = intActionIndex
      .NewValue = objNewValue
      .OldValue = objOldValue
      .Parent = objParent
      .Index = intIndex
      .PropertyName = strPropertyName
    End With
  End Sub

  ''' <summary>
  ''' Empties both histories and replaces the buffer, discarding any staged change that has not yet
  ''' been committed.
  ''' </summary>
  Public Sub ClearUndo()
    UndoList.Clear()
    RedoList.Clear()
    UndoBuffer = New UndoListItem
  End Sub

  ''' <summary>
  ''' Undoes entries from the front of UndoList through ItemIndex and moves each onto the front of
  ''' RedoList. An ItemIndex outside the list does nothing.
  ''' </summary>
  Public Sub Undo(ByVal ItemIndex As Integer)
    'Restores the goal structure from the top of the undo list
    Dim Result As Boolean = True 'Flag that indicates whether the form must be redrawn

    'Do this if a cell in the datagrid is being edited
    If dgLogFrame.EditingControl IsNot Nothing Then
      ' Every editing control in dgLogFrame is expected to be an RTFeditingControlLogFrame;
      ' DirectCast throws for any other type. The text control's own undo is used, and the lists
      ' are left alone.
      Dim RTFcontrol As RTFeditingControlLogFrame = DirectCast(dgLogFrame.EditingControl, RTFeditingControlLogFrame)
      If RTFcontrol.CanUndo Then RTFcontrol.Undo()
    Else

      If ItemIndex >= 0 And ItemIndex <= UndoList.Count - 1 Then
        'first remove item from the list for any actions that have IncludeNext >0
        Dim i As Integer = ItemIndex
        Dim anItem As UndoListItem
        ' The loop exits when UndoList runs empty or the counter drops below zero. With ItemIndex
        ' 1 and no groups, i goes 1 then 0 then -1, so two entries are undone.
        Do While (1)
          anItem = UndoList(0)
          ' A grouped entry resets the counter relative to ItemIndex. With ItemIndex 0 and
          ' IncludeNext 2, i becomes 2, and three entries are undone before i reaches -1.
          If anItem.IncludeNext > 0 Then i = ItemIndex + anItem.IncludeNext

          ' An ObjectType with no case here still moves to RedoList, and Result keeps its previous
          ' value, which starts as True.
          Select Case anItem.ObjectType
            Case 1
              Result = Undo_LogFrame(anItem)
            Case 11
              Result = Undo_Goal(anItem)
            Case 12
              Result = Undo_Purpose(anItem)
            Case 13
              Result = Undo_Output(anItem)
            Case 14
              Result = Undo_Activity(anItem)
            Case 20
              Result = Undo_Indicator(anItem)
            Case 30
              Result = Undo_VerificationSource(anItem)
            Case 40
              Result = Undo_Resource(anItem)
            Case 41
              Result = Undo_ResourceBudget(anItem)
            Case 60
              Result = Undo_Assumption(anItem)
            Case 21
              Result = Undo_Response(anItem)
            Case 22
              Result = Undo_BooleanResponse(anItem)
            Case 23
              Result = Undo_IntegerResponse(anItem)
            Case 25
              Result = Undo_ResponseClass(anItem)
            Case 24
              Result = Undo_ValueRange(anItem)
            Case 2
              Result = Undo_Organisation(anItem)
            Case 3
              Result = Undo_Contact(anItem)
            Case 70
              Result = Undo_Address(anItem)
            Case 71
              Result = Undo_TelephoneNumber(anItem)
            Case 72
              Result = Undo_Email(anItem)
            Case 73
              Result = Undo_Website(anItem)
            Case 80
              Result = Undo_TargetGroup(anItem)
            Case 81
              Result = Undo_TargetGroupProperty(anItem)
            Case 90
              Result = Undo_KeyMoment(anItem)
            Case 50
              Result = Undo_BudgetItem(anItem)
          End Select

          ' Because Result is overwritten on each pass, only the last entry handled decides
          ' whether the grid is reloaded.
          RedoList.Insert(0, anItem)
          anItem = RedoList(0)
          UndoList.RemoveAt(0)
          If UndoList.Count = 0 Then Exit Do

          i -= 1
          If i < 0 Then Exit Do
        Loop

        ' Undo rebuilds the grid with Reload, while Redo rebuilds sections explicitly. The detail
        ' window is refreshed either way, because property-only undos return False but still
        ' change what it shows.
        If Result Then dgLogFrame.Reload()
        ReloadDetailWindow()
      End If
    End If

  End Sub

  ''' <summary>
  ''' Mirror of Undo. It takes entries from the front of RedoList through ItemIndex, applies their
  ''' new values, and pushes them back onto the front of UndoList, using the same counter and
  ''' IncludeNext grouping.
  ''' </summary>
  Public Sub Redo(ByVal ItemIndex As Integer)
    Dim Result As Boolean = True 'Flag that indicates whether the form must be redrawn

    'Do this if a cell in the datagrid is being edited
    If dgLogFrame.EditingControl IsNot Nothing Then
      Dim RTFcontrol As RTFeditingControlLogFrame = DirectCast(dgLogFrame.EditingControl, RTFeditingControlLogFrame)
      If RTFcontrol.CanRedo Then RTFcontrol.Redo()
    Else
      If ItemIndex >= 0 And ItemIndex <= RedoList.Count - 1 Then
        Dim i As Integer = ItemIndex
        Dim anItem As UndoListItem
        Do While (1)
          anItem = RedoList(0)
          ' The same reset rule as Undo applies, so a redone group spans exactly as many entries
          ' as were undone together.
          If anItem.IncludeNext > 0 Then i = ItemIndex + anItem.IncludeNext
          Select Case anItem.ObjectType
            Case 1
              Result = Redo_LogFrame(anItem)
            Case 11
              Result = Redo_Goal(anItem)
            Case 12
              Result = Redo_Purpose(anItem)
            Case 13
              Result = Redo_Output(anItem)
            Case 14
              Result = Redo_Activity(anItem)
            Case 20
              Result = Redo_Indicator(anItem)
            Case 30
              Result = Redo_VerificationSource(anItem)
            Case 40
              Result = Redo_Resource(anItem)
            Case 41
              Result = Redo_ResourceBudget(anItem)
            Case 60
              Result = Redo_Assumption(anItem)
            Case 21
              Result = Redo_Response(anItem)
            Case 22
              Result = Redo_BooleanResponse(anItem)
            Case 23
              Result = Redo_IntegerResponse(anItem)
            Case 25
              Result = Redo_ResponseClass(anItem)
            Case 24
              Result = Redo_ValueRange(anItem)
            Case 2
              Result = Redo_Organisation(anItem)
            Case 3
              Result = Redo_Contact(anItem)
            Case 70
              Result = Redo_Address(anItem)
            Case 71
              Result = Redo_TelephoneNumber(anItem)
            Case 72
              Result = Redo_Email(anItem)
            Case 73
              Result = Redo_Website(anItem)
            Case 80
              Result = Redo_TargetGroup(anItem)
            Case 81
              Result = Redo_TargetGroupProperty(anItem)
            Case 90
              Result = Redo_KeyMoment(anItem)
            Case 50
              Result = Redo_BudgetItem(anItem)
          End Select

          ' Putting the entry back at the front of UndoList makes an immediate Undo reverse this
          ' redo first.
          UndoList.Insert(0, anItem)
          anItem = UndoList(0)

          RedoList.RemoveAt(0)
          If RedoList.Count = 0 Then Exit Do

          i -= 1
          If i < 0 Then Exit Do
        Loop
        If Result Then
          With dgLogFrame
            ' Rebuilds the grid's section structure from the logframe before the row count is
            ' matched to it.
            .Grid.LoadSections()
            ' The rows must match the rebuilt sections before their titles are protected.
            .RowCount = .Grid.Count
            .RedrawCellImages()
            .SectionTitles_Protect()
          End With

        End If
        ReloadDetailWindow()
      End If
    End If

  End Sub

  ''' <summary>
  ''' Sets a property by reflection. If the property, the target or the value is Nothing, it
  ''' silently does nothing, so a property whose earlier value was Nothing cannot be restored this
  ''' way.
  ''' </summary>
  Private Sub Undo_SetPropertyValue(ByVal PropInfo As Reflection.PropertyInfo, _
                                              ByVal selObject As Object, ByVal selValue As Object)
    If PropInfo IsNot Nothing And selObject IsNot Nothing And selValue IsNot Nothing Then
      ' Integer and Single targets are converted explicitly, because SetValue needs the exact type
      ' and the stored value may be boxed as another numeric type. Other types are passed through
      ' unchanged.
      If PropInfo.PropertyType Is GetType(Integer) Then PropInfo.SetValue(selObject, CInt(selValue), Nothing) _
        Else If PropInfo.PropertyType Is GetType(Single) Then PropInfo.SetValue(selObject, CSng(selValue), Nothing) _
          Else PropInfo.SetValue(selObject, selValue, Nothing)
    End If
  End Sub

  ''' <summary>
  ''' PropertyName names a LogFrame property. An unknown name makes GetProperty return Nothing and
  ''' nothing is set. The value is converted to the property's type as Undo_SetPropertyValue does.
  ''' </summary>
  Private Function Undo_LogFrame(ByVal selUndoListItem As UndoListItem) As Boolean
    If selUndoListItem.PropertyName <> "" Then
      Dim PropInfo As Reflection.PropertyInfo = GetType(LogFrame).GetProperty(selUndoListItem.PropertyName)

      Undo_SetPropertyValue(PropInfo, LogFrame, selUndoListItem.OldValue)
      ' Resetting the binding makes an open goal detail pane show the restored project value.
      If TypeOf NewDetail Is DetailGoal Then DirectCast(NewDetail, DetailGoal).ProjectBindingSource.ResetBindings(False)

      'Extra instruction in case the PropertyName is the project duration
      If selUndoListItem.PropertyName.Contains("Duration") And NewDetail.GetType Is GetType(DetailGoal) Then
        DirectCast(NewDetail, DetailGoal).ModifyEndDate()
        DirectCast(NewDetail, DetailGoal).ProjectBindingSource.ResetBindings(False)
      End If
    End If

    Return False 'datagrid does not need to be redrawn
  End Function

  Private Function Redo_LogFrame(ByVal selRedoListItem As UndoListItem) As Boolean
    If selRedoListItem.PropertyName <> "" Then
      Dim PropInfo As Reflection.PropertyInfo = GetType(LogFrame).GetProperty(selRedoListItem.PropertyName)

      Undo_SetPropertyValue(PropInfo, LogFrame, selRedoListItem.NewValue)
      If TypeOf NewDetail Is DetailGoal Then DirectCast(NewDetail, DetailGoal).ProjectBindingSource.ResetBindings(False)

      'Extra instruction in case the PropertyName is the project duration
      If selRedoListItem.PropertyName.Contains("Duration") And NewDetail.GetType Is GetType(DetailGoal) Then
        DirectCast(NewDetail, DetailGoal).ModifyEndDate()
        DirectCast(NewDetail, DetailGoal).ProjectBindingSource.ResetBindings(False)
      End If
    End If

    Return False 'datagrid does not need to be redrawn
  End Function

  ''' <summary>
  ''' ActionIndex 16 or 19 marks an entry whose undo removes the goal from the grid. 17 or 20 marks
  ''' one whose undo reinserts OldValue into the stored parent collection at the stored Index. Any
  ''' other action restores the goal's RTF text.
  ''' </summary>
  Private Function Undo_Goal(ByVal selUndoListItem As UndoListItem) As Boolean
    Dim SelGoal As Goal = LogFrame.GetGoalByGuid(selUndoListItem.Guid)
    Select Case selUndoListItem.ActionIndex
      Case 16, 19 'delete the goal
        dgLogFrame.Grid.RemoveStruct(SelGoal)
      Case 17, 20 'restore the goal at the same position as before
        Dim Parent As Goals = selUndoListItem.Parent
        Dim itmIndex As Integer = selUndoListItem.Index
        ' Parent and Index must be the collection and position captured when the entry was
        ' recorded; the insert puts back the stored object itself.
        Parent.Insert(itmIndex, selUndoListItem.OldValue)
      Case Else
        If SelGoal IsNot Nothing Then SelGoal.RTF = selUndoListItem.OldValue 'set the last value
    End Select
    Undo_Goal = True 'datagrid needs to be redrawn
  End Function

  ''' <summary>
  ''' Inverse of Undo_Goal: 16 and 19 reinsert NewValue at the stored position, 17 and 20 remove the
  ''' goal, and other actions set the text to NewValue.
  ''' </summary>
  Private Function Redo_Goal(ByVal selRedoListItem As UndoListItem) As Boolean
    Dim SelGoal As Goal = LogFrame.GetGoalByGuid(selRedoListItem.Guid)
    Select Case selRedoListItem.ActionIndex
      Case 16, 19 'restore the goal at the same position as before
        Dim Parent As Goals = selRedoListItem.Parent
        Dim itmIndex As Integer = selRedoListItem.Index
        Parent.Insert(itmIndex, selRedoListItem.NewValue)
      Case 17, 20 'delete the goal
        dgLogFrame.Grid.RemoveStruct(SelGoal)
      Case Else
        If SelGoal IsNot Nothing Then SelGoal.RTF = selRedoListItem.NewValue 'set the last value
    End Select
    Redo_Goal = True 'datagrid needs to be redrawn
  End Function

  Private Function Undo_Purpose(ByVal selUndoListItem As UndoListItem) As Boolean
    Dim SelPurpose As Purpose = LogFrame.GetPurposeByGuid(selUndoListItem.Guid)
    Select Case selUndoListItem.ActionIndex
      Case 16, 19 'delete the purpose
        dgLogFrame.Grid.RemoveStruct(SelPurpose)
      Case 17, 20 'restore the purposes at the same position as before
        Dim ItmParent As Purposes = selUndoListItem.Parent
        Dim itmIndex As Integer = selUndoListItem.Index
        ItmParent.Insert(itmIndex, selUndoListItem.OldValue)
      ' Actions 18 and 21 swap the current purpose object for the saved copy in OldValue, at the
      ' current object's position in LogFrame.Purposes.
      Case 18, 21
        Dim itmIndex As Integer = LogFrame.Purposes.IndexOf(SelPurpose)
        LogFrame.Purposes.Remove(SelPurpose)
        LogFrame.Purposes.Insert(itmIndex, selUndoListItem.OldValue)
        ' The entry is pointed at the restored object's Guid so that a later Redo finds the
        ' purpose that is now in the list.
        selUndoListItem.Guid = DirectCast(selUndoListItem.OldValue, Purpose).Guid
      Case Else
        If SelPurpose IsNot Nothing Then SelPurpose.RTF = selUndoListItem.OldValue 'set the last value
    End Select
    Undo_Purpose = True 'datagrid needs to be redrawn
  End Function

  ''' <summary>
  ''' Follows the same action numbering as Undo_Purpose, with insert and remove reversed.
  ''' </summary>
  Private Function Redo_Purpose(ByVal selRedoListItem As UndoListItem) As Boolean
    Dim SelPurpose As Purpose = LogFrame.GetPurposeByGuid(selRedoListItem.Guid)

    Select Case selRedoListItem.ActionIndex
      Case 16, 19 'add the purpose to its original position
        Dim ItmParent As Purposes = selRedoListItem.Parent
        Dim itmIndex As Integer = selRedoListItem.Index
        ItmParent.Insert(itmIndex, selRedoListItem.NewValue)

      Case 17, 20 'remove the purpose from the datagrid
        dgLogFrame.Grid.RemoveStruct(SelPurpose)

      ' Redo of 18 or 21 ignores the stored values. It empties the live purpose and rewrites the
      ' entry so that the next Undo can swap the saved copy back in.
      Case 18, 21 'promote or detach
        Using objCopy As New ObjectCopy
          ' The copy is taken before clearing, so OldValue holds the indicators, assumptions,
          ' target groups and text that the following lines remove.
          Dim SavedPurpose As Purpose = objCopy.CopyObject(SelPurpose)
          SelPurpose.Indicators.Clear()
          SelPurpose.Assumptions.Clear()
          SelPurpose.TargetGroups.Clear()
          SelPurpose.RTF = ""

          ' The Guid and Index are refreshed from the live object, matching what Undo_Purpose
          ' looks up for actions 18 and 21.
          selRedoListItem.Guid = SelPurpose.Guid
          selRedoListItem.NewValue = Nothing
          selRedoListItem.OldValue = SavedPurpose
          selRedoListItem.Index = LogFrame.Purposes.IndexOf(SelPurpose)
        End Using
      Case Else
        If SelPurpose IsNot Nothing Then SelPurpose.RTF = selRedoListItem.NewValue 'set the last value
    End Select
    Redo_Purpose = True 'datagrid needs to be redrawn
  End Function

  ''' <summary>
  ''' Same action scheme as Undo_Purpose. For 18 and 21 the swap happens inside the parent purpose's
  ''' Outputs collection, found through GetParentOf.
  ''' </summary>
  Private Function Undo_Output(ByVal selUndoListItem As UndoListItem) As Boolean
    Dim SelOutput As Output = LogFrame.GetOutputByGuid(selUndoListItem.Guid)
    Select Case selUndoListItem.ActionIndex
      Case 16, 19 'delete the output
        dgLogFrame.Grid.RemoveStruct(SelOutput)
      Case 17, 20 'restore the output at the same position as before
        Dim itmParent As Outputs = selUndoListItem.Parent
        Dim itmIndex As Integer = selUndoListItem.Index
        itmParent.Insert(itmIndex, selUndoListItem.OldValue)
      Case 18, 21
        Dim Parentpurpose As Purpose = LogFrame.GetParentOf(SelOutput)
        Dim itmIndex As Integer = Parentpurpose.Outputs.IndexOf(SelOutput)
        Parentpurpose.Outputs.Remove(SelOutput)
        Parentpurpose.Outputs.Insert(itmIndex, selUndoListItem.OldValue)
        selUndoListItem.Guid = DirectCast(selUndoListItem.OldValue, Output).Guid
      Case Else
        If SelOutput IsNot Nothing Then SelOutput.RTF = selUndoListItem.OldValue 'set the last value
    End Select
    Undo_Output = True 'datagrid needs to be redrawn
  End Function

  ''' <summary>
  ''' Redo of 18 or 21 saves a copy of the output and empties it. It clears key moments where a
  ''' purpose clears target groups, then rewrites the entry for a later Undo.
  ''' </summary>
  Private Function Redo_Output(ByVal selRedoListItem As UndoListItem) As Boolean
    Dim SelOutput As Output = LogFrame.GetOutputByGuid(selRedoListItem.Guid)
    Select Case selRedoListItem.ActionIndex
      Case 16, 19 'restore the output at the same position as before
        Dim itmParent As Outputs = selRedoListItem.Parent
        Dim itmIndex As Integer = selRedoListItem.Index
        itmParent.Insert(itmIndex, selRedoListItem.NewValue)
      Case 17, 20 'delete the output
        dgLogFrame.Grid.RemoveStruct(SelOutput)
      Case 18, 21
        Dim Parentpurpose As Purpose = LogFrame.GetParentOf(SelOutput)
        Using objCopy As New ObjectCopy
          Dim SavedOutput As Output = objCopy.CopyObject(SelOutput)
          SelOutput.Indicators.Clear()
          SelOutput.Assumptions.Clear()
          SelOutput.KeyMoments.Clear()
          SelOutput.RTF = ""

          selRedoListItem.Guid = SelOutput.Guid
          selRedoListItem.NewValue = Nothing
          selRedoListItem.OldValue = SavedOutput
          ' The index is taken from the parent purpose's Outputs, which is the collection
          ' Undo_Output swaps within.
          selRedoListItem.Index = Parentpurpose.Outputs.IndexOf(SelOutput)
        End Using
      Case Else
        If SelOutput IsNot Nothing Then SelOutput.RTF = selRedoListItem.NewValue 'set the last value
    End Select
    Redo_Output = True 'datagrid needs to be redrawn
  End Function

  ''' <summary>
  ''' An empty PropertyName means a structural or text change, which needs a grid redraw. A named
  ''' property is set by reflection and only refreshes the activity detail pane.
  ''' </summary>
  Private Function Undo_Activity(ByVal selUndoListItem As UndoListItem) As Boolean
    Dim SelActivity As Activity = LogFrame.GetActivityByGuid(selUndoListItem.Guid)
    If selUndoListItem.PropertyName = "" Then
      Select Case selUndoListItem.ActionIndex
        Case 16, 19 'delete the activity
          dgLogFrame.Grid.RemoveStruct(SelActivity)
        Case 17, 20 'restore the activity at the same position as before
          Dim itmParent As Activities = selUndoListItem.Parent
          Dim itmIndex As Integer = selUndoListItem.Index
          itmParent.Insert(itmIndex, selUndoListItem.OldValue)
        Case Else
          If SelActivity IsNot Nothing Then SelActivity.RTF = selUndoListItem.OldValue 'set the last value
      End Select
      Undo_Activity = True 'datagrid needs to be redrawn
    Else 'undo a current property
      Dim PropInfo As Reflection.PropertyInfo = GetType(Activity).GetProperty(selUndoListItem.PropertyName)
      Undo_SetPropertyValue(PropInfo, SelActivity, selUndoListItem.OldValue)
      ' The binding reset runs only when the open detail view is exactly DetailActivity, so other
      ' detail views are not refreshed.
      If NewDetail.GetType Is GetType(DetailActivity) Then DirectCast(NewDetail, DetailActivity).ActivityBindingSource.ResetBindings(False)

      Undo_Activity = False 'datagrid does not need to be redrawn
    End If
  End Function

  ''' <summary>
  ''' Inverse of Undo_Activity, applying NewValue. It follows the same split between structural
  ''' changes and single property changes.
  ''' </summary>
  Private Function Redo_Activity(ByVal selRedoListItem As UndoListItem) As Boolean
    Dim SelActivity As Activity = LogFrame.GetActivityByGuid(selRedoListItem.Guid)
    If selRedoListItem.PropertyName = "" Then
      Select Case selRedoListItem.ActionIndex
        Case 16, 19 'restore the activity at the same position as before
          Dim itmParent As Activities = selRedoListItem.Parent
          Dim itmIndex As Integer = selRedoListItem.Index
          itmParent.Insert(itmIndex, selRedoListItem.NewValue)
        Case 17, 20 'delete the activity
          dgLogFrame.Grid.RemoveStruct(SelActivity)
        Case Else
          If SelActivity IsNot Nothing Then SelActivity.RTF = selRedoListItem.NewValue 'set the last value
      End Select
      Redo_Activity = True 'datagrid needs to be redrawn
    Else 'Redo a current property
      Dim PropInfo As Reflection.PropertyInfo = GetType(Activity).GetProperty(selRedoListItem.PropertyName)
      Undo_SetPropertyValue(PropInfo, SelActivity, selRedoListItem.NewValue)
      If NewDetail.GetType Is GetType(DetailActivity) Then DirectCast(NewDetail, DetailActivity).ActivityBindingSource.ResetBindings(False)

      Redo_Activity = False 'datagrid does not need to be redrawn
    End If
  End Function

  ''' <summary>
  ''' Unlike goals and activities, an indicator is removed from the parent collection stored on the
  ''' entry instead of through the grid. A missing parent leaves the removal out.
  ''' </summary>
  Private Function Undo_Indicator(ByVal selUndoListItem As UndoListItem) As Boolean
    Dim SelIndicator As Indicator = LogFrame.GetIndicatorByGuid(selUndoListItem.Guid)
    If selUndoListItem.PropertyName = "" Then
      Select Case selUndoListItem.ActionIndex
        Case 16, 19 'delete the indicator
          Dim itmParent As Indicators = selUndoListItem.Parent
          If itmParent IsNot Nothing Then itmParent.Remove(SelIndicator)
        Case 17, 20 'restore the indicator at the same position as before
          Dim itmParent As Indicators = selUndoListItem.Parent
          Dim itmIndex As Integer = selUndoListItem.Index
          itmParent.Insert(itmIndex, selUndoListItem.OldValue)
        Case Else
          If SelIndicator IsNot Nothing Then SelIndicator.RTF = selUndoListItem.OldValue 'set the last value
      End Select
      Undo_Indicator = True 'datagrid should be redrawn
    Else 'undo a current property
      ' The property path refreshes no binding source, so an open indicator detail pane is updated
      ' only by ReloadDetailWindow in Undo.
      Dim PropInfo As Reflection.PropertyInfo = GetType(Indicator).GetProperty(selUndoListItem.PropertyName)
      Undo_SetPropertyValue(PropInfo, SelIndicator, selUndoListItem.OldValue)

      Undo_Indicator = False 'datagrid should not be redrawn
    End If
  End Function

  ''' <summary>
  ''' Inverse of Undo_Indicator, applying NewValue. Removal again goes through the stored parent
  ''' collection.
  ''' </summary>
  Private Function Redo_Indicator(ByVal selRedoListItem As UndoListItem) As Boolean
    Dim SelIndicator As Indicator = LogFrame.GetIndicatorByGuid(selRedoListItem.Guid)
    If selRedoListItem.PropertyName = "" Then
      Select Case selRedoListItem.ActionIndex
        Case 16, 19 'restore the indicator at the same position as before
          Dim itmParent As Indicators = selRedoListItem.Parent
          Dim itmIndex As Integer = selRedoListItem.Index
          itmParent.Insert(itmIndex, selRedoListItem.NewValue)
        Case 17, 20 'delete the indicator
          Dim itmParent As Indicators = selRedoListItem.Parent
          If itmParent IsNot Nothing Then itmParent.Remove(SelIndicator)
        Case Else
          If SelIndicator IsNot Nothing Then SelIndicator.RTF = selRedoListItem.NewValue 'set the last value
      End Select
      Redo_Indicator = True 'datagrid should be redrawn
    Else 'redo a current property
      Dim PropInfo As Reflection.PropertyInfo = GetType(Indicator).GetProperty(selRedoListItem.PropertyName)
      Undo_SetPropertyValue(PropInfo, SelIndicator, selRedoListItem.NewValue)

      Redo_Indicator = False 'datagrid should not be redrawn
    End If
  End Function

  ''' <summary>
  ''' Same pattern as Undo_Indicator. The whole object is removed, restored or retexted when
  ''' PropertyName is empty; otherwise one property is reset by reflection.
  ''' </summary>
  Private Function Undo_VerificationSource(ByVal selUndoListItem As UndoListItem) As Boolean
    Dim SelVerificationSource As VerificationSource = LogFrame.GetVerificationSourceByGuid(selUndoListItem.Guid)
    If selUndoListItem.PropertyName = "" Then 'whole object
      Select Case selUndoListItem.ActionIndex
        Case 16, 19 'delete the verification source
          Dim itmParent As VerificationSources = selUndoListItem.Parent
          If itmParent IsNot Nothing Then itmParent.Remove(SelVerificationSource)
        Case 17, 20 'restore the verification source at the same position as before
          Dim itmParent As VerificationSources = selUndoListItem.Parent
          Dim itmIndex As Integer = selUndoListItem.Index
          itmParent.Insert(itmIndex, selUndoListItem.OldValue)
        Case Else
          If SelVerificationSource IsNot Nothing Then SelVerificationSource.RTF = selUndoListItem.OldValue 'set the last value
      End Select

      Undo_VerificationSource = True 'datagrid should be redrawn
    Else 'undo a current property
      Dim PropInfo As Reflection.PropertyInfo = GetType(VerificationSource).GetProperty(selUndoListItem.PropertyName)
      Undo_SetPropertyValue(PropInfo, SelVerificationSource, selUndoListItem.OldValue)
      ' The verification source binding is reset only when that exact detail view is open, so its
      ' fields show the restored value at once.
      If NewDetail.GetType Is GetType(DetailVerificationSource) Then DirectCast(NewDetail, DetailVerificationSource).VerificationSourceBindingSource.ResetBindings(False)

      Undo_VerificationSource = False 'datagrid should not be redrawn
    End If
  End Function
#End Region
End Class
