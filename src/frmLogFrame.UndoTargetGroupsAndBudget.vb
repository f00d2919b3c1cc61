' Reverses and reapplies recorded edits to emails, websites, target groups, target group
' properties, key moments and budget items, with one Undo_ and Redo_ pair per type. Each function
' receives an UndoListItem and looks its object up in LogFrame by the stored Guid. It then takes
' one of two paths: an empty PropertyName marks a change to a parent collection, handled by
' removing the item or by inserting a stored value at the recorded Index, while a non-empty
' PropertyName names a single property that is found through reflection and handed to
' Undo_SetPropertyValue. Undo writes OldValue and Redo writes NewValue, and the two ActionIndex
' cases swap roles between the pair, so a redo after an undo brings the list back to its state
' before the undo. Some paths then reload the list shown in NewDetail, but only when that detail
' is of the matching type. Option Strict is off for the file, although the collection casts here
' are written out with CType.
Option Strict Off

Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Runtime.InteropServices

Partial Public Class frmLogFrame
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Signed vertical offset for text: the positive value raises text as superscript and the
    ''' negative value lowers it as subscript, so the sign alone gives the direction.
    ''' </summary>
    Public Enum TextOffSetValues As Integer
        SuperScript = 1
        SubScript = -1
    End Enum

    ''' <summary>
    ''' Which group of elements a text selection covers. SelectNothing is 0 and SelectAll is 1, and
    ''' each value from 2 to 8 stands for one element kind.
    ''' </summary>
    Public Enum TextSelectionValues As Integer
        SelectNothing = 0
        SelectAll = 1
        SelectStructs = 2
        SelectIndicators = 3
        SelectVerificationSources = 4
        SelectResources = 5
        SelectBudgetItems = 6
        SelectAssumptions = 7
        SelectResponses = 8
    End Enum

    ''' <summary>
    ''' Reverses one recorded email change. The Guid lookup runs on every path, but only the remove
    ''' and property paths use the object it finds; restoring a deletion inserts the Email kept in
    ''' OldValue instead.
    ''' </summary>
    Private Function Undo_Email(selUndoListItem As UndoListItem) As Boolean
        Dim selEmail As Email = LogFrame.GetEmailByGuid(selUndoListItem.Guid)
        Dim ParentEmailList As Emails
        Dim EmailIndex As Integer
        Dim EmailList As Emails

        ' An empty PropertyName means the step changed which items the parent list holds, rather
        ' than the value of one property.
        If selUndoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selUndoListItem.ActionIndex
                ' Removed undoes an addition, so the item is taken back out of the Emails list
                ' stored as Parent. A Nothing Parent ends the function with nothing changed.
                Case UndoActionKey.Removed
                    ParentEmailList = CType(selUndoListItem.Parent, Emails)
                    If ParentEmailList Is Nothing Then Exit Function
                    ParentEmailList.Remove(selEmail)
                    ' The partner list view is reloaded only when the open detail is a DetailGoal,
                    ' so the removal shows there at once.
                    If NewDetail.GetType Is GetType(DetailGoal) Then
                        CType(NewDetail, DetailGoal).lvPartners.LoadItems()
                    End If
                ' Deleted undoes a deletion by putting the saved object back at its old position.
                ' Example: an email deleted from index 2 of a four-item list returns at index 2,
                ' and the items then at 2 and 3 move to 3 and 4. Unlike the Removed case, Parent
                ' is not checked for Nothing here.
                Case UndoActionKey.Deleted
                    EmailList = CType(selUndoListItem.Parent, Emails)
                    EmailIndex = selUndoListItem.Index
                    EmailList.Insert(EmailIndex, CType(selUndoListItem.OldValue, Email))
            End Select
        Else
            ' GetProperty matches the stored name against the public properties of Email, so the
            ' name recorded with the change must match a property of that type exactly.
            Dim PropInfo As PropertyInfo = GetType(Email).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selEmail, selUndoListItem.OldValue)
        End If
    End Function

    ''' <summary>
    ''' Applies NewValue where Undo_Email applies OldValue. A redone addition (Removed) puts NewValue
    ''' back at Index; a redone deletion (Deleted) takes the item out of its parent list again.
    ''' </summary>
    Private Function Redo_Email(selRedoListItem As UndoListItem) As Boolean
        ' The object found by Guid is what a redone deletion removes again; a redone addition
        ' inserts NewValue and does not use it.
        Dim selEmail As Email = LogFrame.GetEmailByGuid(selRedoListItem.Guid)

        Dim ParentEmailList As Emails
        Dim EmailIndex As Integer
        Dim EmailList As Emails

        If selRedoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selRedoListItem.ActionIndex
                ' Repeats the deletion that Undo_Email reversed. A Nothing Parent ends the
                ' function before anything is removed.
                Case UndoActionKey.Deleted
                    ParentEmailList = CType(selRedoListItem.Parent, Emails)
                    If ParentEmailList Is Nothing Then Exit Function
                    ParentEmailList.Remove(selEmail)
                    If NewDetail.GetType Is GetType(DetailGoal) Then
                        CType(NewDetail, DetailGoal).lvPartners.LoadItems()
                    End If
                Case UndoActionKey.Removed
                    EmailList = CType(selRedoListItem.Parent, Emails)
                    EmailIndex = selRedoListItem.Index
                    ' The index recorded for the original addition is reused, so after an undo and
                    ' a redo the item sits where it was first added, as long as the list did not
                    ' change between the two steps.
                    EmailList.Insert(EmailIndex, CType(selRedoListItem.NewValue, Email))
            End Select
        Else
            Dim PropInfo As PropertyInfo = GetType(Email).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selEmail, selRedoListItem.NewValue)
        End If
    End Function

    ''' <summary>
    ''' Reverses one website change in the same way Undo_Email handles emails, with Websites as the
    ''' parent list and the DetailGoal partner list view reloaded after a removal.
    ''' </summary>
    Private Function Undo_Website(selUndoListItem As UndoListItem) As Boolean
        Dim selWebsite As Website = LogFrame.GetWebsiteByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selUndoListItem.ActionIndex
                Case UndoActionKey.Removed
                    Dim ParentWebsiteList As Websites = CType(selUndoListItem.Parent, Websites)
                    If ParentWebsiteList Is Nothing Then Exit Function
                    ParentWebsiteList.Remove(selWebsite)
                    If NewDetail.GetType Is GetType(DetailGoal) Then
                        CType(NewDetail, DetailGoal).lvPartners.LoadItems()
                    End If
                ' Restores the deleted Website kept in OldValue at the index it had, so the order
                ' of the other websites is the same as before the deletion.
                Case UndoActionKey.Deleted
                    Dim WebsiteList As Websites = CType(selUndoListItem.Parent, Websites)
                    Dim WebsiteIndex As Integer = selUndoListItem.Index
                    WebsiteList.Insert(WebsiteIndex, CType(selUndoListItem.OldValue, Website))
            End Select
        Else
            If selUndoListItem.PropertyName = "" Then Exit Function
            ' The property path sets OldValue on the website found by Guid; unlike the removal
            ' path, it reloads no view afterwards.
            Dim PropInfo As PropertyInfo = GetType(Website).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selWebsite, selUndoListItem.OldValue)

        End If
    End Function

    ''' <summary>
    ''' Mirror of Undo_Website: Deleted takes the website out of its list again, Removed reinserts
    ''' NewValue at the recorded index, and a property change writes NewValue.
    ''' </summary>
    Private Function Redo_Website(selRedoListItem As UndoListItem) As Boolean
        Dim selWebsite As Website = LogFrame.GetWebsiteByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selRedoListItem.ActionIndex
                Case UndoActionKey.Deleted
                    Dim ParentWebsiteList As Websites = CType(selRedoListItem.Parent, Websites)
                    If ParentWebsiteList Is Nothing Then Exit Function
                    ' With a DetailGoal open, the partner list view is reloaded so the website
                    ' removed again no longer shows.
                    ParentWebsiteList.Remove(selWebsite)
                    If NewDetail.GetType Is GetType(DetailGoal) Then
                        CType(NewDetail, DetailGoal).lvPartners.LoadItems()
                    End If
                Case UndoActionKey.Removed
                    Dim WebsiteList As Websites = CType(selRedoListItem.Parent, Websites)
                    Dim WebsiteIndex As Integer = selRedoListItem.Index

                    WebsiteList.Insert(WebsiteIndex, CType(selRedoListItem.NewValue, Website))
            End Select
        Else
            If selRedoListItem.PropertyName = "" Then Exit Function
            Dim PropInfo As PropertyInfo = GetType(Website).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selWebsite, selRedoListItem.NewValue)

        End If
    End Function

    ''' <summary>
    ''' The Guid lookup result is used by the remove and property paths; the restore path inserts
    ''' the stored OldValue.
    ''' </summary>
    Private Function Undo_TargetGroup(selUndoListItem As UndoListItem) As Boolean
        ' function undoes whatever action has been going on with the TargetGroup
        Dim selTargetGroup As TargetGroup = LogFrame.GetTargetGroupByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selUndoListItem.ActionIndex
                Case UndoActionKey.Removed
                    Dim ParentTargetGroupList As TargetGroups = CType(selUndoListItem.Parent, TargetGroups)
                    If ParentTargetGroupList Is Nothing Then Exit Function
                    ParentTargetGroupList.Remove(selTargetGroup)
                    ' ListViewTargetGroups is a member of DetailPurpose, so it is reloaded only
                    ' when NewDetail is of that type.
                    If NewDetail.GetType Is GetType(DetailPurpose) Then
                        CType(NewDetail, DetailPurpose).ListViewTargetGroups.LoadItems()
                    End If
                ' Insertion at the saved index restores the deleted target group. This path does
                ' not reload the DetailPurpose list view, as the other two paths do.
                Case UndoActionKey.Deleted
                    Dim TargetGroupList As TargetGroups = CType(selUndoListItem.Parent, TargetGroups)
                    Dim TargetGroupIndex As Integer = selUndoListItem.Index
                    TargetGroupList.Insert(TargetGroupIndex, CType(selUndoListItem.OldValue, TargetGroup))
            End Select
        Else
            Dim PropInfo As PropertyInfo = GetType(TargetGroup).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selTargetGroup, selUndoListItem.OldValue)
            ' The property path reloads the view too, so the rows shown match the restored value.
            If NewDetail.GetType Is GetType(DetailPurpose) Then
                CType(NewDetail, DetailPurpose).ListViewTargetGroups.LoadItems()
            End If
        End If
    End Function

    Private Function Redo_TargetGroup(selRedoListItem As UndoListItem) As Boolean
        ' function redoes whatever action has been going on with the TargetGroup
        Dim selTargetGroup As TargetGroup = LogFrame.GetTargetGroupByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selRedoListItem.ActionIndex
                ' Redo of a deletion removes the target group again and reloads the purpose list
                ' view when a DetailPurpose is open.
                Case UndoActionKey.Deleted
                    Dim ParentTargetGroupList As TargetGroups = CType(selRedoListItem.Parent, TargetGroups)
                    If ParentTargetGroupList Is Nothing Then Exit Function
                    ParentTargetGroupList.Remove(selTargetGroup)
                    If NewDetail.GetType Is GetType(DetailPurpose) Then
                        CType(NewDetail, DetailPurpose).ListViewTargetGroups.LoadItems()
                    End If
                Case UndoActionKey.Removed
                    Dim TargetGroupList As TargetGroups = CType(selRedoListItem.Parent, TargetGroups)
                    Dim TargetGroupIndex As Integer = selRedoListItem.Index

                    ' A redone addition puts NewValue back at the index of the original addition,
                    ' with no view reload on this path.
                    TargetGroupList.Insert(TargetGroupIndex, CType(selRedoListItem.NewValue, TargetGroup))
            End Select
        Else
            Dim PropInfo As PropertyInfo = GetType(TargetGroup).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selTargetGroup, selRedoListItem.NewValue)
            If NewDetail.GetType Is GetType(DetailPurpose) Then
                CType(NewDetail, DetailPurpose).ListViewTargetGroups.LoadItems()
            End If
        End If
    End Function

    ''' <summary>
    ''' Reverses a change to a target group property by the same two paths as Undo_TargetGroup, but
    ''' none of its paths reloads a view.
    ''' </summary>
    Private Function Undo_TargetGroupProperty(selUndoListItem As UndoListItem) As Boolean
        ' function undoes whatever action has been going on with the TargetGroupProperty
        Dim selTargetGroupProperty As TargetGroupProperty = LogFrame.GetTargetGroupPropertyByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selUndoListItem.ActionIndex
                Case UndoActionKey.Removed
                    Dim ParentTargetGroupPropertyList As TargetGroupProperties = CType(selUndoListItem.Parent, TargetGroupProperties)
                    ' A Nothing Parent leaves the property list untouched.
                    If ParentTargetGroupPropertyList Is Nothing Then Exit Function
                    ParentTargetGroupPropertyList.Remove(selTargetGroupProperty)
                Case UndoActionKey.Deleted
                    Dim TargetGroupPropertyList As TargetGroupProperties = CType(selUndoListItem.Parent, TargetGroupProperties)
                    Dim TargetGroupPropertyIndex As Integer = selUndoListItem.Index
                    TargetGroupPropertyList.Insert(TargetGroupPropertyIndex, CType(selUndoListItem.OldValue, TargetGroupProperty))
            End Select
        Else
            Dim PropInfo As PropertyInfo = GetType(TargetGroupProperty).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selTargetGroupProperty, selUndoListItem.OldValue)

        End If
    End Function

    Private Function Redo_TargetGroupProperty(selRedoListItem As UndoListItem) As Boolean
        ' function redoes whatever action has been going on with the TargetGroupProperty
        Dim selTargetGroupProperty As TargetGroupProperty = LogFrame.GetTargetGroupPropertyByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selRedoListItem.ActionIndex
                ' Deleted removes the property from its parent list again after a Nothing check;
                ' Removed below reinserts NewValue at the recorded index.
                Case UndoActionKey.Deleted
                    Dim ParentTargetGroupPropertyList As TargetGroupProperties = CType(selRedoListItem.Parent, TargetGroupProperties)
                    If ParentTargetGroupPropertyList Is Nothing Then Exit Function
                    ParentTargetGroupPropertyList.Remove(selTargetGroupProperty)
                Case UndoActionKey.Removed
                    Dim TargetGroupPropertyList As TargetGroupProperties = CType(selRedoListItem.Parent, TargetGroupProperties)
                    Dim TargetGroupPropertyIndex As Integer = selRedoListItem.Index

                    TargetGroupPropertyList.Insert(TargetGroupPropertyIndex, CType(selRedoListItem.NewValue, TargetGroupProperty))
            End Select
        Else
            Dim PropInfo As PropertyInfo = GetType(TargetGroupProperty).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selTargetGroupProperty, selRedoListItem.NewValue)
        End If
    End Function

    ''' <summary>
    ''' Reverses one key moment change. Only the property path reloads the DetailOutput key moment
    ''' list; adding or restoring a key moment changes the KeyMoments list without a reload here.
    ''' </summary>
    Private Function Undo_KeyMoment(selUndoListItem As UndoListItem) As Boolean
        Dim selKeyMoment As KeyMoment = LogFrame.GetKeyMomentByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selUndoListItem.ActionIndex
                Case UndoActionKey.Removed
                    Dim ParentKeyMomentList As KeyMoments = CType(selUndoListItem.Parent, KeyMoments)
                    If ParentKeyMomentList Is Nothing Then Exit Function
                    ParentKeyMomentList.Remove(selKeyMoment)
                Case UndoActionKey.Deleted
                    Dim KeyMomentList As KeyMoments = CType(selUndoListItem.Parent, KeyMoments)
                    Dim KeyMomentIndex As Integer = selUndoListItem.Index
                    ' Example: a key moment deleted from index 1 comes back at index 1, and the
                    ' one that had moved up to index 1 moves back to 2.
                    KeyMomentList.Insert(KeyMomentIndex, CType(selUndoListItem.OldValue, KeyMoment))
            End Select
        Else
            Dim PropInfo As PropertyInfo = GetType(KeyMoment).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selKeyMoment, selUndoListItem.OldValue)
            If NewDetail.GetType Is GetType(DetailOutput) Then
                CType(NewDetail, DetailOutput).ListViewKeyMoments.LoadItems()
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirror of Undo_KeyMoment using NewValue. As in the undo, only a property change reloads the
    ''' key moment list view.
    ''' </summary>
    Private Function Redo_KeyMoment(selRedoListItem As UndoListItem) As Boolean
        Dim selKeyMoment As KeyMoment = LogFrame.GetKeyMomentByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selRedoListItem.ActionIndex
                Case UndoActionKey.Deleted
                    Dim ParentKeyMomentList As KeyMoments = CType(selRedoListItem.Parent, KeyMoments)
                    If ParentKeyMomentList Is Nothing Then Exit Function
                    ParentKeyMomentList.Remove(selKeyMoment)
                Case UndoActionKey.Removed
                    Dim KeyMomentList As KeyMoments = CType(selRedoListItem.Parent, KeyMoments)
                    Dim KeyMomentIndex As Integer = selRedoListItem.Index

                    KeyMomentList.Insert(KeyMomentIndex, CType(selRedoListItem.NewValue, KeyMoment))
            End Select
        Else
            Dim PropInfo As PropertyInfo = GetType(KeyMoment).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selKeyMoment, selRedoListItem.NewValue)
            If NewDetail.GetType Is GetType(DetailOutput) Then
                CType(NewDetail, DetailOutput).ListViewKeyMoments.LoadItems()
            End If
        End If
    End Function

    ''' <summary>
    ''' Reverses one budget item change. The property path first checks that the Guid still found a
    ''' budget item, then uses reflection, and afterwards reloads the budget grid when a
    ''' DetailResource is open.
    ''' </summary>
    Private Function Undo_BudgetItem(selUndoListItem As UndoListItem) As Boolean
        Dim selBudgetItem As BudgetItem = LogFrame.GetBudgetItemByGuid(selUndoListItem.Guid)

        If selUndoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selUndoListItem.ActionIndex
                Case UndoActionKey.Removed
                    Dim ParentBudgetItemList As BudgetItems = CType(selUndoListItem.Parent, BudgetItems)
                    If ParentBudgetItemList Is Nothing Then Exit Function
                    ParentBudgetItemList.Remove(selBudgetItem)
                Case UndoActionKey.Deleted
                    Dim BudgetItemList As BudgetItems = CType(selUndoListItem.Parent, BudgetItems)
                    Dim BudgetItemIndex As Integer = selUndoListItem.Index
                    ' Example: a budget item deleted from index 0 is put back first, moving each
                    ' other item in that BudgetItems list one index higher.
                    BudgetItemList.Insert(BudgetItemIndex, CType(selUndoListItem.OldValue, BudgetItem))
            End Select
        Else
            ' If the lookup by Guid found no budget item, the function ends here, so no property
            ' is set on Nothing and the grid is not reloaded.
            If selBudgetItem Is Nothing Then Exit Function
            Dim PropInfo As PropertyInfo = GetType(BudgetItem).GetProperty(selUndoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selBudgetItem, selUndoListItem.OldValue)
            If NewDetail.GetType Is GetType(DetailResource) Then
                CType(NewDetail, DetailResource).dgvBudgetItems.LoadItems()
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirror of Undo_BudgetItem using NewValue: Deleted removes the item again, Removed reinserts
    ''' it at the recorded index, and a property change is written and then shown in the budget grid
    ''' when a DetailResource is open.
    ''' </summary>
    Private Function Redo_BudgetItem(selRedoListItem As UndoListItem) As Boolean
        Dim selBudgetItem As BudgetItem = LogFrame.GetBudgetItemByGuid(selRedoListItem.Guid)

        If selRedoListItem.PropertyName = "" Then
            ' this is a remove action 
            Select Case selRedoListItem.ActionIndex
                Case UndoActionKey.Deleted
                    Dim ParentBudgetItemList As BudgetItems = CType(selRedoListItem.Parent, BudgetItems)
                    If ParentBudgetItemList Is Nothing Then Exit Function
                    ParentBudgetItemList.Remove(selBudgetItem)
                Case UndoActionKey.Removed
                    Dim BudgetItemList As BudgetItems = CType(selRedoListItem.Parent, BudgetItems)
                    Dim BudgetItemIndex As Integer = selRedoListItem.Index

                    BudgetItemList.Insert(BudgetItemIndex, CType(selRedoListItem.NewValue, BudgetItem))
            End Select
        Else
            ' Same guard as in Undo_BudgetItem: when no budget item was found for the Guid,
            ' nothing is set or reloaded.
            If selBudgetItem Is Nothing Then Exit Function
            Dim PropInfo As PropertyInfo = GetType(BudgetItem).GetProperty(selRedoListItem.PropertyName)
            Undo_SetPropertyValue(PropInfo, selBudgetItem, selRedoListItem.NewValue)
            If NewDetail.GetType Is GetType(DetailResource) Then
                CType(NewDetail, DetailResource).dgvBudgetItems.LoadItems()
            End If
        End If
    End Function
End Class
