' Records undo entries for a data-bound date picker through the shared frmLogFrame.UndoBuffer.
' OnEnter captures the bound object's Guid, type, a readable label and the current date as the old
' value. OnValueChanged marks the action as a change. OnValidated, once per entry, stores the new
' date and adds an undo entry only if it differs.
Imports System.Text.RegularExpressions
Imports BrareDex.LogFramer.frmLogFrame

Public Class DateTimePickerLF
    Inherits DateTimePicker
    ' Mono validates every child on close: only a picker entered since its last validation records undo.
    Private boolEntered As Boolean

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)

        MyBase.OnEnter(e)
        boolEntered = True


        If Me.DataBindings.Count > 0 Then

            Dim bndCurrent As Binding = Me.DataBindings(0)
            ' The first binding's data source must be a BindingSource, or this cast throws.
            Dim bsCurrent As BindingSource = CType(bndCurrent.DataSource, BindingSource)
            Dim objCurrent As Object = bsCurrent.DataSource
            Dim strCurType As String = objCurrent.GetType.Name
            Dim intObjectType As Integer = frmLogFrame.LogFrame.GetObjectType(strCurType)


            Dim strPropertyName As String = Me.Name
            If strPropertyName.StartsWith("ntb") Then strPropertyName = strPropertyName.Substring(3)

            ' Splits capitals into words: StartDate becomes Start Date, then Start date below,
            ' prefixed with the type name.
            Dim strUndoItem As String = Regex.Replace(strPropertyName, "([A-Z])", " $1", RegexOptions.Compiled).Trim
            strUndoItem = strUndoItem.Substring(0, 1) + strUndoItem.Substring(1).ToLower
            strUndoItem = strCurType & " - " & strUndoItem

            With frmLogFrame.UndoBuffer
                .Guid = objCurrent.Guid
                .IsRtf = False
                .ObjectType = intObjectType
                .Item = strUndoItem
                ' Stays -1 until OnValueChanged sets it to Change.
                .ActionIndex = -1
                .OldValue = Me.Value
                .PropertyName = strPropertyName
            End With

        End If

    End Sub

    Protected Overrides Sub OnValueChanged(ByVal eventargs As System.EventArgs)
        MyBase.OnValueChanged(eventargs)
        With frmLogFrame.UndoBuffer
            .ActionIndex = UndoAction.Change
        End With

    End Sub

    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)

        MyBase.OnValidated(e)
        If Me.DataBindings.Count = 0 Then Return
        ' Validation without a preceding OnEnter records nothing.
        If Not boolEntered Then Exit Sub
        boolEntered = False

        With frmLogFrame
            'Add value to undo buffer
            .UndoBuffer.NewValue = Me.Value
            If .UndoBuffer.OldValue <> .UndoBuffer.NewValue Then .AddToUndoList()
        End With

    End Sub

End Class
