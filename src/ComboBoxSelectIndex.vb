''' <summary>
''' Combo box that records a change of its selected index as one undo entry in the form-wide undo
''' buffer. OnEnter fills the buffer from the first data binding: the bound object's Guid, its type
''' code, a readable label and the index on entry. OnSelectedIndexChanged marks the buffer, and
''' OnValidated stores the index on exit. All such boxes share one buffer, so a box's validation
''' must follow its own entry.
''' </summary>
Public Class ComboBoxSelectIndex
    Inherits ComboBox
    ' Mono validates every child on close: only a box entered since its last validation records undo.
    Private entered As Boolean

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        MyBase.OnEnter(e)
        entered = True

        If Not Me.DataBindings.Count > 0 Then Exit Sub

        Dim binding As Binding

        binding = Me.DataBindings(0)

        Dim bindingSource As BindingSource

        bindingSource = binding.DataSource

        Dim o As Object

        o = bindingSource.DataSource

        Dim objectType As Integer
        Dim source As String

        source = o.GetType.Name
        objectType = frmLogFrame.LogFrame.GetObjectType(source)

        Dim propName As String

        propName = Me.Name
        If propName.StartsWith("cmb") Then
            propName = propName.Substring(3)
        End If

        ' Label example: a box named cmbTargetGroup bound to an object of type Indicator gives
        ' TargetGroup, then Target Group, then Target group, then Indicator - Target group. The
        ' name must keep at least one character after the prefix.
        Dim item As String = System.Text.RegularExpressions.Regex.Replace(propName, "([A-Z])", " $1", System.Text.RegularExpressions.RegexOptions.Compiled).Trim()
        item = item.Substring(0, 1) + item.Substring(1).ToLower()
        item = source + " - " + item

        With frmLogFrame.UndoBuffer
            .Guid = o.Guid
            .IsRtf = False
            .ObjectType = objectType
            .Item = item
            ' OnSelectedIndexChanged raises this to 1, so it shows whether the selection moved
            ' during this visit.
            .ActionIndex = -1
            .OldValue = Me.SelectedIndex
            .PropertyName = propName
        End With
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectedIndexChanged(e)

        With frmLogFrame.UndoBuffer
            .ActionIndex = 1
        End With

    End Sub

    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)
        If Me.DataBindings.Count = 0 Then Return
        If Not entered Then Exit Sub
        entered = False
        With frmLogFrame
            .UndoBuffer.NewValue = Me.SelectedIndex
            ' Leaving the box with the index it had on entry adds nothing.
            If .UndoBuffer.OldValue <> .UndoBuffer.NewValue Then .AddToUndoList()
        End With
    End Sub

End Class
