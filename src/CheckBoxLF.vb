''' <summary>
''' Checkbox that, on gaining focus, prepares an undo entry for the toggle about to be made.
''' </summary>
Public Class CheckBoxLF
    Inherits CheckBox
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        If Me.DataBindings.Count > 0 Then
            Dim currBinding As Binding = Me.DataBindings(0)
            ' The first binding's source must be a BindingSource whose data object exposes Guid,
            ' which is read late-bound. Otherwise the cast or the lookup throws.
            Dim currBindingSource As BindingSource = CType(currBinding.DataSource, BindingSource)
            Dim currData As Object = currBindingSource.DataSource
            Dim intObjectType As Integer
            Dim strControlName As String
            Dim strData As String = currData.GetType.Name
            ' Create the intObjectType value from the strDataType
            intObjectType = frmLogFrame.LogFrame.GetObjectType(strData)

            ' Create the checkbox name from the Control name
            strControlName = Me.Name
            If strControlName.StartsWith("chk") Then
                strControlName = strControlName.Substring(3)
            End If

            ' Create the checkbox title for the undolist (callup)
            Dim strName As String = System.Text.RegularExpressions.Regex.Replace(strControlName, "([A-Z])", " $1", System.Text.RegularExpressions.RegexOptions.Compiled).Trim
            strName = strName.Substring(0, 1) + strName.Substring(1).ToLower

            ' Recreate the strData with the frame number
            strData = strData & " - " & strName

            With frmLogFrame.UndoBuffer
                .Guid = currData.Guid
                .IsRtf = False
                .ObjectType = intObjectType
                .Item = strData
                .ActionIndex = 1
                If Me.Checked Then
                    ' NewValue is the opposite of the current state, predicting the toggle.
                    .NewValue = False
                Else
                    .NewValue = True
                End If
                .OldValue = Me.Checked
                .PropertyName = strControlName
            End With
        End If

        MyBase.OnEnter(e)

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)

        ' add new value to undolist once the toggle has actually happened (bound checkboxes only)
        If Me.DataBindings.Count > 0 Then
            With frmLogFrame
                .UndoBuffer.OldValue = Not Me.Checked
                .UndoBuffer.NewValue = Me.Checked
                .AddToUndoList()
            End With
        End If

    End Sub
End Class
