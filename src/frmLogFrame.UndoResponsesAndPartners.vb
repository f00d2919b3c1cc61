' Reverses or reapplies recorded edits to the logframe model: verification sources, resources and
' their budgets, assumptions, responses with their boolean and integer items, response classes,
' value ranges, organisations, contacts, addresses and telephone numbers. Most methods come in
' Undo_/Redo_ pairs that each take an UndoListItem. Its Guid finds the affected object through a
' LogFrame lookup. An empty PropertyName marks a structural change, chosen by ActionIndex, that
' inserts into or removes from the Parent collection at the recorded Index. A non-empty
' PropertyName marks a single property edit, written through Undo_SetPropertyValue with OldValue
' on undo and NewValue on redo. Afterwards the detail panel held in NewDetail is refreshed when it
' is the matching editor, so each undo and its redo leave the model and the screen in mirrored
' states.
Imports BrareDex.FgTools
Imports BrareDex.FgTools.Commonfunctions
Imports BrareDex.FgTools.FormFunctions
Imports BrareDex.FgTools.CollectionFunctions
Imports System.Reflection
Partial Public Class frmLogFrame
    Inherits Form

#Region "Undo/ Redo"

#Region "Verification Source"
    ''' <summary>
    ''' Reapplies a recorded verification-source change. Returns True after a structural or RTF text
    ''' change and False after a single-property change, so the two paths can be told apart by the
    ''' caller.
    ''' </summary>
    Private Function Redo_VerificationSource(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newVerificationSource As VerificationSource
        Dim AddVSources As VerificationSources

        ' Looked up before branching because the remove, text and property paths all act on the
        ' live object. The add path ignores this result and inserts the object kept in NewValue
        ' instead.
        newVerificationSource = LogFrame.GetVerificationSourceByGuid(selRedoListItem.Guid)

        ' An empty PropertyName means the whole object or its rich text changed. Any other value
        ' names the one property that was edited.
        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                ' Redo of an add puts the stored object back at the position it had after the
                ' original add. For example, Index 2 in a list of four makes it the third entry
                ' and shifts the old third and fourth down.
                Case UndoActions.AddVerificationSource, UndoActions.NewVerificationSource
                    AddVSources = CType(selRedoListItem.Parent, VerificationSources)
                    index = selRedoListItem.Index
                    AddVSources.Insert(index, CType(selRedoListItem.NewValue, VerificationSource))
                ' Redo of a removal takes the object out by reference, not by position. A Nothing
                ' Parent is skipped rather than raising an error.
                Case UndoActions.RemoveVerificationSource, UndoActions.DeleteVerificationSource
                    AddVSources = CType(selRedoListItem.Parent, VerificationSources)
                    If AddVSources IsNot Nothing Then
                        AddVSources.Remove(newVerificationSource)
                    End If
                ' Any other action is treated as a rich-text edit. NewValue is converted to String
                ' and written to RTF, and a source that cannot be found is skipped.
                Case Else
                    If newVerificationSource IsNot Nothing Then newVerificationSource.RTF = CStr(selRedoListItem.NewValue)
            End Select

            Return True
        Else

            ' GetProperty matches the recorded name against the public properties of
            ' VerificationSource. The name must be spelled exactly as the property is declared, or
            ' the lookup yields Nothing.
            Dim selProperty As PropertyInfo = GetType(VerificationSource).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selProperty, newVerificationSource, selRedoListItem.NewValue)

            ' NewDetail holds whichever detail panel is showing, so the exact type check limits
            ' the refresh to the verification-source editor. ResetBindings(False) makes the bound
            ' controls re-read their values without signalling a change in the data's structure.
            If NewDetail.GetType Is GetType(DetailVerificationSource) Then
                DirectCast(NewDetail, DetailVerificationSource).VerificationSourceBindingSource.ResetBindings(False)
            End If
        End If

        Return False
    End Function
#End Region

#Region "Resouces"
    ''' <summary>
    ''' Undoes a resource change. Unlike the other entity handlers, it has no property-name branch:
    ''' each item is treated as an add, a removal or an RTF text edit. It returns True whenever it
    ''' completes.
    ''' </summary>
    Private Function Undo_Resource(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newResource As Resource
        Dim AddResources As Resources

        ' The Guid lookup supplies the object to remove, or the object whose text is restored.
        newResource = LogFrame.GetResourceByGuid(selUndoListItem.Guid)

        Select Case selUndoListItem.ActionIndex
            ' Undo of an add takes the resource back out of its recorded parent collection by
            ' reference. A Nothing Parent is skipped.
            Case UndoActions.AddResource, UndoActions.NewResource
                AddResources = CType(selUndoListItem.Parent, Resources)
                If AddResources IsNot Nothing Then
                    AddResources.Remove(newResource)
                End If
            ' Undo of a removal reinserts the saved OldValue at its old Index, so neighbouring
            ' resources return to their original order.
            Case UndoActions.RemoveResource, UndoActions.DeleteResource
                AddResources = CType(selUndoListItem.Parent, Resources)
                index = selUndoListItem.Index
                AddResources.Insert(index, CType(selUndoListItem.OldValue, Resource))
            ' Other actions restore the previous rich text from OldValue. A resource that cannot
            ' be found is skipped.
            Case Else
                If newResource IsNot Nothing Then newResource.RTF = CStr(selUndoListItem.OldValue)
        End Select

        Return True
    End Function


    ''' <summary>
    ''' Mirror of Undo_Resource. An add is reapplied by inserting NewValue at Index, a removal by
    ''' taking the object out again, and other actions by rewriting RTF from NewValue.
    ''' </summary>
    Private Function Redo_Resource(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newResource As Resource
        Dim AddResources As Resources

        newResource = LogFrame.GetResourceByGuid(selRedoListItem.Guid)

        Select Case selRedoListItem.ActionIndex
            Case UndoActions.AddResource, UndoActions.NewResource
                AddResources = CType(selRedoListItem.Parent, Resources)
                index = selRedoListItem.Index
                AddResources.Insert(index, CType(selRedoListItem.NewValue, Resource))
            Case UndoActions.RemoveResource, UndoActions.DeleteResource
                AddResources = CType(selRedoListItem.Parent, Resources)
                If AddResources IsNot Nothing Then
                    AddResources.Remove(newResource)
                End If
            Case Else
                If newResource IsNot Nothing Then newResource.RTF = CStr(selRedoListItem.NewValue)
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Restores a resource's budget. With no Return statement, the function yields the Boolean
    ''' default False. For the Budget action, OldValue holds either a full BudgetItems list or a
    ''' single numeric figure, and it must not be Nothing because its type is inspected.
    ''' </summary>
    Private Function Undo_ResourceBudget(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim newResource As Resource = LogFrame.GetResourceByGuid(selUndoListItem.Guid)
        Select Case selUndoListItem.ActionIndex
            Case UndoActions.Budget
                ' When a whole item list was recorded, the list is restored and BudgetValue is
                ' recomputed from its total so the two agree. For example, items totalling 1500
                ' set BudgetValue to 1500. Otherwise only the single figure is written back.
                If selUndoListItem.OldValue.GetType Is GetType(BudgetItems) Then
                    newResource.BudgetItems = CType(selUndoListItem.OldValue, BudgetItems)
                    newResource.BudgetValue = CType(newResource.BudgetItems.TotalBudget.Amount, Single)
                Else
                    newResource.BudgetValue = CType(selUndoListItem.OldValue, Single)
                End If
            ' Any other action restores the Budget text from OldValue. A resource that cannot be
            ' found is skipped.
            Case Else
                If newResource IsNot Nothing Then newResource.Budget = CStr(selUndoListItem.OldValue)
        End Select
    End Function

    ''' <summary>
    ''' Mirror of Undo_ResourceBudget using NewValue. A recorded BudgetItems list replaces the items
    ''' and resets BudgetValue to their total, while a plain value sets BudgetValue alone. Like the
    ''' undo, it returns the Boolean default False.
    ''' </summary>
    Private Function Redo_ResourceBudget(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim newResource As Resource = LogFrame.GetResourceByGuid(selRedoListItem.Guid)
        Select Case selRedoListItem.ActionIndex
            Case UndoActions.Budget
                If selRedoListItem.NewValue.GetType Is GetType(BudgetItems) Then
                    newResource.BudgetItems = CType(selRedoListItem.NewValue, BudgetItems)
                    newResource.BudgetValue = CType(newResource.BudgetItems.TotalBudget.Amount, Single)
                Else
                    newResource.BudgetValue = CType(selRedoListItem.NewValue, Single)
                End If
            Case Else
                If newResource IsNot Nothing Then newResource.Budget = CStr(selRedoListItem.NewValue)
        End Select
    End Function

#End Region

#Region "Assumptions"
    ''' <summary>
    ''' Undoes an assumption change. The structural and text path returns True, and the
    ''' single-property path returns False.
    ''' </summary>
    Private Function Undo_Assumption(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newAssumption As Assumption
        Dim AddAssumption As Assumptions

        newAssumption = LogFrame.GetAssumptionByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                ' Undo of an add removes the assumption from its Parent collection by reference. A
                ' Nothing Parent is skipped.
                Case UndoActions.AddAssumption, UndoActions.NewAssumption
                    AddAssumption = CType(selUndoListItem.Parent, Assumptions)
                    If AddAssumption IsNot Nothing Then
                        AddAssumption.Remove(newAssumption)
                    End If
                ' Undo of a removal reinserts OldValue at the recorded Index, restoring the
                ' assumption's original position.
                Case UndoActions.RemoveAssumption, UndoActions.DeleteAssumption
                    AddAssumption = CType(selUndoListItem.Parent, Assumptions)
                    index = selUndoListItem.Index
                    AddAssumption.Insert(index, CType(selUndoListItem.OldValue, Assumption))
                ' Other actions without a property name restore the rich text. A missing
                ' assumption is skipped.
                Case Else
                    If newAssumption IsNot Nothing Then newAssumption.RTF = CStr(selUndoListItem.OldValue)
            End Select
            Return True
        Else
            'undo property value
            Dim selProperty As PropertyInfo = GetType(Assumption).GetProperty(selUndoListItem.PropertyName)
            ' The same helper serves undo and redo; only the value passed differs, with OldValue
            ' here and NewValue in Redo_Assumption.
            Undo_SetPropertyValue(selProperty, newAssumption, selUndoListItem.OldValue)

            ' Refreshes the assumption editor's bindings only when it is the panel currently
            ' shown, so its fields display the restored value.
            If NewDetail.GetType Is GetType(DetailAssumption) Then
                DirectCast(NewDetail, DetailAssumption).AssumptionBindingSource.ResetBindings(False)
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Mirror of Undo_Assumption. It returns True after structural or text changes and False after
    ''' a property change.
    ''' </summary>
    Private Function Redo_Assumption(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newAssumption As Assumption
        Dim AddAssumption As Assumptions

        newAssumption = LogFrame.GetAssumptionByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                Case UndoActions.AddAssumption, UndoActions.NewAssumption
                    'this creates a new assumption
                    AddAssumption = CType(selRedoListItem.Parent, Assumptions)
                    ' The assumption is reinserted from NewValue at Index, the position it held
                    ' after the original add.
                    index = selRedoListItem.Index
                    AddAssumption.Insert(index, CType(selRedoListItem.NewValue, Assumption))
                ' Redo of a removal removes by reference the object found through the Guid.
                Case UndoActions.RemoveAssumption, UndoActions.DeleteAssumption
                    AddAssumption = CType(selRedoListItem.Parent, Assumptions)
                    If AddAssumption IsNot Nothing Then
                        AddAssumption.Remove(newAssumption)
                    End If
                Case Else
                    If newAssumption IsNot Nothing Then newAssumption.RTF = CStr(selRedoListItem.NewValue)
            End Select
            Return True
        Else
            ' The property is resolved by name on Assumption, and NewValue is written to it.
            Dim selProperty As PropertyInfo = GetType(Assumption).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selProperty, newAssumption, selRedoListItem.NewValue)

            If NewDetail.GetType Is GetType(DetailAssumption) Then
                DirectCast(NewDetail, DetailAssumption).AssumptionBindingSource.ResetBindings(False)
            End If
        End If
        Return False
    End Function


#End Region

#Region "Responses "
    ''' <summary>
    ''' Undoes a response change and returns False on every path. For adds, Parent holds the owning
    ''' Indicator; for deletions, it holds the Responses collection itself.
    ''' </summary>
    Private Function Undo_Response(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newResponse As Response
        Dim AddResponses As Responses

        newResponse = LogFrame.GetResponseByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                ' Because Parent is the Indicator here, removal goes through that indicator's
                ' Responses list. A Nothing Parent is skipped.
                Case UndoActions.AddResponse, UndoActions.NewResponse
                    Dim selIndicator As Indicator = CType(selUndoListItem.Parent, Indicator)
                    If selIndicator IsNot Nothing Then
                        selIndicator.Responses.Remove(newResponse)
                    End If
                ' Deletion is undone by reinserting OldValue at the recorded Index in the
                ' Responses collection.
                Case UndoActions.DeleteResponse
                    AddResponses = CType(selUndoListItem.Parent, Responses)
                    index = selUndoListItem.Index
                    AddResponses.Insert(index, CType(selUndoListItem.OldValue, Response))
                ' REmoveIntegerResponse is the same enum member as RemoveIntegerResponse, because
                ' Visual Basic identifiers ignore case. For these integer-response and
                ' response-class actions the response's IntegerResponses.RevertValues is called.
                ' Redo_Response makes the identical call, so the direction is left to
                ' IntegerResponses.
                Case UndoActions.REmoveIntegerResponse, UndoActions.AddIntegerResponse, UndoActions.TransferIntegerResponse, UndoActions.RemoveResponseClass, UndoActions.AddResponseClass
                    newResponse.IntegerResponses.RevertValues()
            End Select
        Else
            ' Property edits are applied only when the Guid lookup found the response.
            If newResponse IsNot Nothing Then
                Dim selproperty As PropertyInfo = GetType(Response).GetProperty(selUndoListItem.PropertyName)
                Undo_SetPropertyValue(selproperty, newResponse, selUndoListItem.OldValue)

                ' Invalidate only repaints the responses grid, so the cell shows the restored
                ' value without rebuilding its columns.
                If NewDetail.GetType Is GetType(DetailIndicator) Then
                    DirectCast(NewDetail, DetailIndicator).dgvResponses.Invalidate()
                End If
            End If


        End If

        Return False
    End Function


    ''' <summary>
    ''' Mirror of Undo_Response. It returns False on every path.
    ''' </summary>
    Private Function Redo_Response(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newResponse As Response
        Dim AddResponses As Responses

        newResponse = LogFrame.GetResponseByGuid(selRedoListItem.Guid)


        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                ' Redo of an add appends NewValue with Add, so the response goes to the end of the
                ' indicator's list rather than to the recorded Index.
                Case UndoActions.AddResponse, UndoActions.NewResponse
                    Dim selIndicator As Indicator = CType(selRedoListItem.Parent, Indicator)
                    If selIndicator IsNot Nothing Then
                        selIndicator.Responses.Add(CType(selRedoListItem.NewValue, Response))
                    End If
                ' Redo of a deletion removes the response found by Guid, by reference, from the
                ' Responses collection held in Parent.
                Case UndoActions.DeleteResponse
                    AddResponses = CType(selRedoListItem.Parent, Responses)
                    index = selRedoListItem.Index
                    AddResponses.Remove(newResponse)
                ' These actions make the same RevertValues call as the undo path.
                Case UndoActions.REmoveIntegerResponse, UndoActions.AddIntegerResponse, UndoActions.TransferIntegerResponse, UndoActions.AddResponseClass, UndoActions.RemoveResponseClass
                    newResponse.IntegerResponses.RevertValues()
            End Select
        Else
            ' Property edits are skipped when no response matches the Guid.
            If newResponse IsNot Nothing Then
                Dim selproperty As PropertyInfo = GetType(Response).GetProperty(selRedoListItem.PropertyName)
                Undo_SetPropertyValue(selproperty, newResponse, selRedoListItem.NewValue)

                If NewDetail.GetType Is GetType(DetailIndicator) Then
                    DirectCast(NewDetail, DetailIndicator).dgvResponses.Invalidate()
                End If
            End If
        End If

        Return False
    End Function

#End Region

#Region "Boolean Responses"
    ''' <summary>
    ''' Undoes a boolean-response change and returns False. Both structural cases work by position
    ''' in the Parent collection, so Index must still point at the same slot it was recorded for.
    ''' </summary>
    Private Function Undo_BooleanResponse(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newBooleanResponse As BooleanResponse
        Dim BooleanResponses As BooleanResponses

        newBooleanResponse = LogFrame.GetBooleanResponseByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                ' Undo of an add removes whatever sits at Index rather than the object found by
                ' Guid. This depends on undo steps being replayed in reverse order, so the added
                ' item is still at that position.
                Case UndoActions.AddBooleanResponse
                    BooleanResponses = CType(selUndoListItem.Parent, BooleanResponses)
                    index = selUndoListItem.Index
                    BooleanResponses.RemoveAt(selUndoListItem.Index)
                ' Undo of a removal reinserts OldValue at its former Index.
                Case UndoActions.RemoveBooleanResponse
                    BooleanResponses = CType(selUndoListItem.Parent, BooleanResponses)
                    index = selUndoListItem.Index
                    BooleanResponses.Insert(index, CType(selUndoListItem.OldValue, BooleanResponse))
            End Select
        Else
            ' Property edits use the Guid lookup to find the boolean response to change.
            Dim selproperty As PropertyInfo = GetType(BooleanResponse).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(selproperty, newBooleanResponse, selUndoListItem.OldValue)

            ' Reloads the grid's columns rather than only repainting it, unlike the Response and
            ' ValueRange handlers.
            If NewDetail.GetType Is GetType(DetailIndicator) Then
                DirectCast(NewDetail, DetailIndicator).dgvResponses.LoadColumns()
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Mirror of Undo_BooleanResponse: a removal is redone by RemoveAt(Index), and an add by
    ''' inserting NewValue at Index.
    ''' </summary>
    Private Function Redo_BooleanResponse(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newBooleanResponse As BooleanResponse
        Dim BooleanResponses As BooleanResponses

        newBooleanResponse = LogFrame.GetBooleanResponseByGuid(selRedoListItem.Guid)


        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                ' Redo of a removal deletes by position, so the item must sit at Index again after
                ' its undo reinserted it there.
                Case UndoActions.RemoveBooleanResponse
                    BooleanResponses = CType(selRedoListItem.Parent, BooleanResponses)
                    index = selRedoListItem.Index
                    BooleanResponses.RemoveAt(selRedoListItem.Index)
                ' Redo of an add reinserts NewValue at the recorded Index.
                Case UndoActions.AddBooleanResponse
                    BooleanResponses = CType(selRedoListItem.Parent, BooleanResponses)
                    index = selRedoListItem.Index
                    BooleanResponses.Insert(index, CType(selRedoListItem.NewValue, BooleanResponse))
            End Select
        Else
            ' The named BooleanResponse property is set back to NewValue.
            Dim selproperty As PropertyInfo = GetType(BooleanResponse).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selproperty, newBooleanResponse, selRedoListItem.NewValue)

            If NewDetail.GetType Is GetType(DetailIndicator) Then
                DirectCast(NewDetail, DetailIndicator).dgvResponses.LoadColumns()
            End If
        End If

        Return False
    End Function
#End Region

#Region "Integer Responses"

    ''' <summary>
    ''' Undoes an integer-response change, with the same shape as the boolean handler. Adds and
    ''' removals work by position in the Parent collection, property edits go through the Guid
    ''' lookup, and it returns False.
    ''' </summary>
    Private Function Undo_IntegerResponse(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newIntegerResponse As IntegerResponse
        Dim IntegerResponses As IntegerResponses

        newIntegerResponse = LogFrame.GetIntegerResponseByGuid(selUndoListItem.Guid)


        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                ' Undo of an add removes the entry at Index, so that position must still hold the
                ' added item.
                Case UndoActions.AddIntegerResponse
                    IntegerResponses = CType(selUndoListItem.Parent, IntegerResponses)
                    index = selUndoListItem.Index
                    IntegerResponses.RemoveAt(selUndoListItem.Index)
                ' Undo of a removal reinserts OldValue at Index.
                Case UndoActions.RemoveIntegerResponse
                    IntegerResponses = CType(selUndoListItem.Parent, IntegerResponses)
                    index = selUndoListItem.Index
                    IntegerResponses.Insert(index, CType(selUndoListItem.OldValue, IntegerResponse))
            End Select
        Else
            ' The named IntegerResponse property is set back to OldValue, and then the grid's
            ' columns are reloaded.
            Dim selproperty As PropertyInfo = GetType(IntegerResponse).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(selproperty, newIntegerResponse, selUndoListItem.OldValue)

            If NewDetail.GetType Is GetType(DetailIndicator) Then
                DirectCast(NewDetail, DetailIndicator).dgvResponses.LoadColumns()
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Mirror of Undo_IntegerResponse using NewValue. It returns False.
    ''' </summary>
    Private Function Redo_IntegerResponse(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newIntegerResponse As IntegerResponse
        Dim IntegerResponses As IntegerResponses

        newIntegerResponse = LogFrame.GetIntegerResponseByGuid(selRedoListItem.Guid)


        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                ' Redo of a removal deletes the entry at Index again.
                Case UndoActions.RemoveIntegerResponse
                    IntegerResponses = CType(selRedoListItem.Parent, IntegerResponses)
                    index = selRedoListItem.Index
                    IntegerResponses.RemoveAt(selRedoListItem.Index)
                ' Redo of an add reinserts NewValue at its recorded Index.
                Case UndoActions.AddIntegerResponse
                    IntegerResponses = CType(selRedoListItem.Parent, IntegerResponses)
                    index = selRedoListItem.Index
                    IntegerResponses.Insert(index, CType(selRedoListItem.NewValue, IntegerResponse))
            End Select
        Else
            ' The named IntegerResponse property is set to NewValue.
            Dim selproperty As PropertyInfo = GetType(IntegerResponse).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selproperty, newIntegerResponse, selRedoListItem.NewValue)

            If NewDetail.GetType Is GetType(DetailIndicator) Then
                DirectCast(NewDetail, DetailIndicator).dgvResponses.LoadColumns()
            End If
        End If

        Return False
    End Function

#End Region

#Region "Redo ResponseClass"
    ''' <summary>
    ''' Undoes a response-class change and returns False. For structural actions Parent holds the
    ''' owning Indicator, while for property edits it holds the ResponseClasses collection. Classes
    ''' are located by Index throughout, not by Guid.
    ''' </summary>
    Private Function Undo_ResponseClass(ByVal selUndoListItem As UndoListItem) As Boolean
        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                ' Undo of an add removes the class at Index from the indicator's list. A Nothing
                ' Parent is skipped.
                Case UndoActions.AddResponseClass
                    Dim currentResponseClasses As Indicator = DirectCast(selUndoListItem.Parent, Indicator)
                    If currentResponseClasses IsNot Nothing Then
                        currentResponseClasses.ResponseClasses.RemoveAt(selUndoListItem.Index)
                    End If
                ' Undo of a removal reinserts OldValue at Index and then calls the indicator's
                ' ResetSumativeValues after the class list has changed.
                Case UndoActions.RemoveResponseClass
                    Dim currentResponseClasses As Indicator = DirectCast(selUndoListItem.Parent, Indicator)
                    Dim index As Integer = selUndoListItem.Index
                    currentResponseClasses.ResponseClasses.Insert(index, CType(selUndoListItem.OldValue, ResponseClass))
                    currentResponseClasses.ResetSumativeValues()
            End Select

        Else
            ' For property edits the class is taken by position. For example, Index 1 selects the
            ' second class, so Index must lie within the collection's bounds.
            Dim currentResponseClass As ResponseClass = CType(selUndoListItem.Parent, ResponseClasses)(selUndoListItem.Index)
            Dim selproperty As PropertyInfo = GetType(ResponseClass).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(selproperty, currentResponseClass, selUndoListItem.OldValue)
        End If
        Return False
    End Function


    ''' <summary>
    ''' Mirror of Undo_ResponseClass. A removal is redone by RemoveAt(Index), and an add by
    ''' inserting NewValue followed by ResetSumativeValues.
    ''' </summary>
    Private Function Redo_ResponseClass(ByVal selRedoListItem As UndoListItem) As Boolean
        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                Case UndoActions.RemoveResponseClass
                    Dim currentResponseClasses As Indicator = DirectCast(selRedoListItem.Parent, Indicator)
                    If currentResponseClasses IsNot Nothing Then
                        currentResponseClasses.ResponseClasses.RemoveAt(selRedoListItem.Index)
                    End If
                Case UndoActions.AddResponseClass
                    Dim currentResponseClasses As Indicator = DirectCast(selRedoListItem.Parent, Indicator)
                    Dim index As Integer = selRedoListItem.Index
                    currentResponseClasses.ResponseClasses.Insert(index, CType(selRedoListItem.NewValue, ResponseClass))
                    currentResponseClasses.ResetSumativeValues()
            End Select
        Else
            ' The class is again found by its position in the ResponseClasses collection held in
            ' Parent, and NewValue is written to the named property.
            Dim currentResponseClass As ResponseClass = CType(selRedoListItem.Parent, ResponseClasses)(selRedoListItem.Index)
            Dim selproperty As PropertyInfo = GetType(ResponseClass).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selproperty, currentResponseClass, selRedoListItem.NewValue)
        End If
        Return False
    End Function

#End Region

#Region "Undo/Redo ValueRange"
    ''' <summary>
    ''' Restores a response's value range and returns False. The PropertyName chooses the target:
    ''' "Range" means the response's ValueRange, and any other non-empty name means its Target. An
    ''' empty name, or a response that cannot be found, changes nothing.
    ''' </summary>
    Private Function Undo_ValueRange(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim valRangeResponse As Response = LogFrame.GetResponseByGuid(selUndoListItem.Guid)
        If valRangeResponse IsNot Nothing Then
            If selUndoListItem.PropertyName <> "" Then
                Dim selValueRange As ValueRange
                ' Only the exact name "Range" selects ValueRange; every other recorded name falls
                ' through to Target.
                If selUndoListItem.PropertyName = "Range" Then
                    selValueRange = valRangeResponse.ValueRange
                Else
                    selValueRange = valRangeResponse.Target
                End If
                ' OldValue must hold a ValueRange. Its MaxValue, MinValue, OpMax and OpMin are
                ' copied one by one into the object returned by the chosen property, and these
                ' four fields are all that are restored.
                selValueRange.MaxValue = CType(selUndoListItem.OldValue, ValueRange).MaxValue
                selValueRange.MinValue = CType(selUndoListItem.OldValue, ValueRange).MinValue
                selValueRange.OpMax = CType(selUndoListItem.OldValue, ValueRange).OpMax
                selValueRange.OpMin = CType(selUndoListItem.OldValue, ValueRange).OpMin

                ' Repaints the responses grid so the restored bounds appear.
                If NewDetail.GetType Is GetType(DetailIndicator) Then
                    DirectCast(NewDetail, DetailIndicator).dgvResponses.Invalidate()
                End If
            End If

        End If
        Return False
    End Function

    ''' <summary>
    ''' Mirror of Undo_ValueRange that copies the four range fields from NewValue into ValueRange or
    ''' Target, again chosen by whether PropertyName is "Range".
    ''' </summary>
    Private Function Redo_ValueRange(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim valRangeResponse As Response = LogFrame.GetResponseByGuid(selRedoListItem.Guid)

        If valRangeResponse IsNot Nothing Then
            If selRedoListItem.PropertyName <> "" Then
                Dim selValueRange As ValueRange
                If selRedoListItem.PropertyName = "Range" Then
                    selValueRange = valRangeResponse.ValueRange
                Else
                    selValueRange = valRangeResponse.Target
                End If
                selValueRange.MaxValue = CType(selRedoListItem.NewValue, ValueRange).MaxValue
                selValueRange.MinValue = CType(selRedoListItem.NewValue, ValueRange).MinValue
                selValueRange.OpMax = CType(selRedoListItem.NewValue, ValueRange).OpMax
                selValueRange.OpMin = CType(selRedoListItem.NewValue, ValueRange).OpMin

                If NewDetail.GetType Is GetType(DetailIndicator) Then
                    DirectCast(NewDetail, DetailIndicator).dgvResponses.Invalidate()
                End If
            End If

        End If
        Return False
    End Function
#End Region

#Region "Undo/Redo Partners"
    ''' <summary>
    ''' Undoes a partner-organisation change and returns False. An add is undone by removing the
    ''' organisation from LogFrame.Partners directly, while a removal is undone through the Parent
    ''' collection. The goal panel's partner list is reloaded after removals and property edits.
    ''' </summary>
    Private Function Undo_Organisation(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newOrganisation As Organisation
        Dim AddOrganisations As Organisations

        newOrganisation = LogFrame.GetOrganisationByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                ' AddOrganisaion and RemoveOrganisaion are the enum members' names as declared.
                ' Undo of an add removes the organisation found by Guid from LogFrame.Partners
                ' rather than from Parent.
                Case UndoActions.AddOrganisaion, UndoActions.NewOrganisation
                    LogFrame.Partners.Remove(newOrganisation)
                    ' Reloads the partner list when the goal panel is showing, so the removed
                    ' organisation disappears.
                    If NewDetail.GetType Is GetType(DetailGoal) Then
                        DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
                    End If
                ' Undo of a removal reinserts OldValue at Index in the Organisations collection
                ' held in Parent.
                Case UndoActions.RemoveOrganisaion, UndoActions.DeleteOrganisation
                    AddOrganisations = CType(selUndoListItem.Parent, Organisations)
                    index = selUndoListItem.Index
                    AddOrganisations.Insert(index, CType(selUndoListItem.OldValue, Organisation))
            End Select
        Else
            'undo property value
            Dim selProperty As PropertyInfo = GetType(Organisation).GetProperty(selUndoListItem.PropertyName)
            ' Writes OldValue back to the named property, then reloads the partner list if the
            ' goal panel is showing.
            Undo_SetPropertyValue(selProperty, newOrganisation, selUndoListItem.OldValue)
            If NewDetail.GetType Is GetType(DetailGoal) Then
                DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
            End If
        End If

        Return False
    End Function


    ''' <summary>
    ''' Mirror of Undo_Organisation. A removal is redone through LogFrame.Partners, and an add by
    ''' inserting NewValue into Parent at Index.
    ''' </summary>
    Private Function Redo_Organisation(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newOrganisation As Organisation
        Dim AddOrganisations As Organisations

        newOrganisation = LogFrame.GetOrganisationByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                Case UndoActions.RemoveOrganisaion, UndoActions.DeleteOrganisation
                    ' The organisation found by Guid is taken out of LogFrame.Partners, and the
                    ' goal panel's partner list is reloaded if it is shown.
                    LogFrame.Partners.Remove(newOrganisation)
                    If NewDetail.GetType Is GetType(DetailGoal) Then
                        DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
                    End If
                ' Reinserts NewValue at the recorded Index so the partner regains its post-add
                ' position.
                Case UndoActions.AddOrganisaion, UndoActions.NewOrganisation
                    AddOrganisations = CType(selRedoListItem.Parent, Organisations)
                    index = selRedoListItem.Index
                    AddOrganisations.Insert(index, CType(selRedoListItem.NewValue, Organisation))
            End Select
        Else
            'redo property value
            Dim selProperty As PropertyInfo = GetType(Organisation).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selProperty, newOrganisation, selRedoListItem.NewValue)
            If NewDetail.GetType Is GetType(DetailGoal) Then
                DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Undoes a contact change and returns False. Adds are removed by reference from Parent,
    ''' removals are reinserted at Index, and property edits are set back to OldValue. No panel is
    ''' refreshed on any of these paths.
    ''' </summary>
    Private Function Undo_Contact(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newContact As Contact
        Dim AddContacts As Contacts

        newContact = LogFrame.GetContactByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                ' A Nothing Parent is skipped when removing the added contact.
                Case UndoActions.AddContact, UndoActions.NewContact
                    AddContacts = CType(selUndoListItem.Parent, Contacts)
                    If AddContacts IsNot Nothing Then
                        AddContacts.Remove(newContact)
                    End If
                ' The saved contact in OldValue goes back to its former Index.
                Case UndoActions.RemoveContact, UndoActions.DeleteContact
                    AddContacts = CType(selUndoListItem.Parent, Contacts)
                    index = selUndoListItem.Index
                    AddContacts.Insert(index, CType(selUndoListItem.OldValue, Contact))
            End Select
        Else
            'undo property value
            Dim selProperty As PropertyInfo = GetType(Contact).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(selProperty, newContact, selUndoListItem.OldValue)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Mirror of Undo_Contact. A removal is redone by reference, an add by inserting NewValue at
    ''' Index, and property edits take NewValue.
    ''' </summary>
    Private Function Redo_Contact(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newContact As Contact
        Dim AddContacts As Contacts

        newContact = LogFrame.GetContactByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                Case UndoActions.RemoveContact, UndoActions.DeleteContact
                    AddContacts = CType(selRedoListItem.Parent, Contacts)
                    If AddContacts IsNot Nothing Then
                        AddContacts.Remove(newContact)
                    End If
                Case UndoActions.AddContact, UndoActions.NewContact
                    AddContacts = CType(selRedoListItem.Parent, Contacts)
                    index = selRedoListItem.Index
                    AddContacts.Insert(index, CType(selRedoListItem.NewValue, Contact))
            End Select
        Else
            'redo property value
            Dim selProperty As PropertyInfo = GetType(Contact).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selProperty, newContact, selRedoListItem.NewValue)
        End If
        Return False
    End Function

#Region "Undo/redo Address"

    ''' <summary>
    ''' Undoes an address change and returns False. Removals of added addresses and property edits
    ''' reload the goal panel's partner list. Reinsertion of a removed address does not reload it.
    ''' </summary>
    Private Function Undo_Address(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newAddress As Address
        Dim AddAddresses As Addresses

        newAddress = LogFrame.GetAddressByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                Case UndoActions.AddAddress, UndoActions.NewAddress
                    AddAddresses = CType(selUndoListItem.Parent, Addresses)
                    If AddAddresses IsNot Nothing Then
                        ' Removes the added address by reference. The partner list is reloaded
                        ' only when Parent was found and the goal panel is showing.
                        AddAddresses.Remove(newAddress)
                        If NewDetail.GetType Is GetType(DetailGoal) Then
                            DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
                        End If
                    End If
                ' Undo of a removal reinserts OldValue at Index in the Addresses collection held
                ' in Parent.
                Case UndoActions.RemoveAddress, UndoActions.DeleteAddress
                    AddAddresses = CType(selUndoListItem.Parent, Addresses)
                    index = selUndoListItem.Index
                    AddAddresses.Insert(index, CType(selUndoListItem.OldValue, Address))
            End Select
        Else
            'undo property value
            Dim selProperty As PropertyInfo = GetType(Address).GetProperty(selUndoListItem.PropertyName)
            ' Writes OldValue back to the named address property, then reloads the partner list if
            ' the goal panel is showing.
            Undo_SetPropertyValue(selProperty, newAddress, selUndoListItem.OldValue)
            If NewDetail.GetType Is GetType(DetailGoal) Then
                DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Mirror of Undo_Address: a removal is redone by reference with a partner-list reload, an add
    ''' by inserting NewValue at Index, and property edits take NewValue.
    ''' </summary>
    Private Function Redo_Address(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newAddress As Address
        Dim AddAddresses As Addresses

        newAddress = LogFrame.GetAddressByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                Case UndoActions.RemoveAddress, UndoActions.DeleteAddress
                    AddAddresses = CType(selRedoListItem.Parent, Addresses)
                    If AddAddresses IsNot Nothing Then
                        AddAddresses.Remove(newAddress)
                        If NewDetail.GetType Is GetType(DetailGoal) Then
                            DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
                        End If
                    End If
                Case UndoActions.AddAddress, UndoActions.NewAddress
                    AddAddresses = CType(selRedoListItem.Parent, Addresses)
                    index = selRedoListItem.Index
                    AddAddresses.Insert(index, CType(selRedoListItem.NewValue, Address))
            End Select
        Else
            'redo property value
            Dim selProperty As PropertyInfo = GetType(Address).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selProperty, newAddress, selRedoListItem.NewValue)
            If NewDetail.GetType Is GetType(DetailGoal) Then
                DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
            End If
        End If

        Return False
    End Function
#End Region

#Region "Undo/Redo Phonenumbers"

    ''' <summary>
    ''' Undoes a telephone-number change and returns False. It follows the address handler, except
    ''' that property edits do not reload the partner list.
    ''' </summary>
    Private Function Undo_TelephoneNumber(ByVal selUndoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newTelephoneNumber As TelephoneNumber
        Dim AddTelephoneNumbers As TelephoneNumbers

        newTelephoneNumber = LogFrame.GetTelephoneNumberByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            Select Case selUndoListItem.ActionIndex
                Case UndoActions.AddTelephoneNumber, UndoActions.NewTelephoneNumber
                    AddTelephoneNumbers = CType(selUndoListItem.Parent, TelephoneNumbers)
                    If AddTelephoneNumbers IsNot Nothing Then
                        ' Removes the added number by reference and reloads the partner list when
                        ' the goal panel is showing. A Nothing Parent skips both steps.
                        AddTelephoneNumbers.Remove(newTelephoneNumber)
                        If NewDetail.GetType Is GetType(DetailGoal) Then
                            DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
                        End If
                    End If
                ' Undo of a removal reinserts OldValue at the recorded Index.
                Case UndoActions.RemoveTelephoneNumber, UndoActions.DeleteTelephoneNumber
                    AddTelephoneNumbers = CType(selUndoListItem.Parent, TelephoneNumbers)
                    index = selUndoListItem.Index
                    AddTelephoneNumbers.Insert(index, CType(selUndoListItem.OldValue, TelephoneNumber))
            End Select
        Else
            'undo property value
            Dim selProperty As PropertyInfo = GetType(TelephoneNumber).GetProperty(selUndoListItem.PropertyName)
            ' Restores the named TelephoneNumber property from OldValue.
            Undo_SetPropertyValue(selProperty, newTelephoneNumber, selUndoListItem.OldValue)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Mirror of Undo_TelephoneNumber. A removal is redone by reference with a possible
    ''' partner-list reload, an add by inserting NewValue at Index, and property edits take
    ''' NewValue.
    ''' </summary>
    Private Function Redo_TelephoneNumber(ByVal selRedoListItem As UndoListItem) As Boolean
        Dim index As Integer
        Dim newTelephoneNumber As TelephoneNumber
        Dim AddTelephoneNumbers As TelephoneNumbers

        newTelephoneNumber = LogFrame.GetTelephoneNumberByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            Select Case selRedoListItem.ActionIndex
                Case UndoActions.RemoveTelephoneNumber, UndoActions.DeleteTelephoneNumber
                    AddTelephoneNumbers = CType(selRedoListItem.Parent, TelephoneNumbers)
                    If AddTelephoneNumbers IsNot Nothing Then
                        AddTelephoneNumbers.Remove(newTelephoneNumber)
                        If NewDetail.GetType Is GetType(DetailGoal) Then
                            DirectCast(NewDetail, DetailGoal).lvPartners.LoadItems()
                        End If
                    End If
                Case UndoActions.AddTelephoneNumber, UndoActions.NewTelephoneNumber
                    AddTelephoneNumbers = CType(selRedoListItem.Parent, TelephoneNumbers)
                    index = selRedoListItem.Index
                    AddTelephoneNumbers.Insert(index, CType(selRedoListItem.NewValue, TelephoneNumber))
            End Select
        Else
            'redo property value
            Dim selProperty As PropertyInfo = GetType(TelephoneNumber).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(selProperty, newTelephoneNumber, selRedoListItem.NewValue)
        End If
        Return False
    End Function
#End Region
#End Region

#End Region
End Class
