''' <summary>
''' Combo box that records a change of its text as one undo entry in the form-wide undo buffer. On
''' entry it captures the bound object's Guid, type code, a readable label and the text. On
''' validation, after an entry, it queues the entry only if the text changed. Text covers both
''' picked list items and typed input.
''' </summary>
Public Class ComboBoxText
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

        ' Label example: cmbTargetGroup on an Indicator object gives Indicator - Target group; a
        ' name that is only the prefix leaves nothing to capitalise.
        Dim item As String = System.Text.RegularExpressions.Regex.Replace(propName, "([A-Z])", " $1", System.Text.RegularExpressions.RegexOptions.Compiled).Trim()
        item = item.Substring(0, 1) + item.Substring(1).ToLower()
        item = source + " - " + item

        With frmLogFrame.UndoBuffer
            .Guid = o.Guid
            .IsRtf = False
            .ObjectType = objectType
            .Item = item
            .ActionIndex = -1
            .OldValue = Me.Text
            .PropertyName = propName
        End With
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectedIndexChanged(e)

        With frmLogFrame.UndoBuffer
            ' This box sets 0 where the index and value boxes set 1; OnEnter resets it to -1
            ' first.
            .ActionIndex = 0
        End With

    End Sub

    Protected Overrides Sub OnValidated(ByVal e As System.EventArgs)
        MyBase.OnValidated(e)
        If Not entered Then Exit Sub
        entered = False
        With frmLogFrame
            .UndoBuffer.NewValue = Me.Text
            If .UndoBuffer.OldValue <> .UndoBuffer.NewValue Then .AddToUndoList()
        End With
    End Sub

End Class
