''' <summary>
''' Listview showing the target groups of a purpose
''' </summary>
Public Class ListViewTargetGroups
    Inherits ListViewSortable

    Private objTargetGroups As TargetGroups

    ''' <summary>
    ''' Assigning a collection reloads the rows at once.
    ''' </summary>
    Public Property TargetGroups() As TargetGroups
        Get
            Return objTargetGroups
        End Get
        Set(ByVal value As TargetGroups)
            objTargetGroups = value
            LoadItems()
        End Set
    End Property

    Public Sub New()
        With Me
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("Name", 250, HorizontalAlignment.Left)
        End With
    End Sub

    Public ReadOnly Property SelectedTargetGroup() As TargetGroup
        Get
            If Me.SelectedItems.Count > 0 Then
                Return Me.TargetGroups.GetTargetGroupByGuid(SelectedGuid)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub LoadItems()
        Me.Items.Clear()
        If objTargetGroups IsNot Nothing Then
            For Each objTargetGroup As TargetGroup In Me.TargetGroups
                Dim objItem As New ListViewItem(objTargetGroup.Name)
                ' The Guid is stored as the item key so a row can be mapped back to its target group.
                objItem.Name = objTargetGroup.Guid.ToString
                Me.Items.Add(objItem)
            Next
        End If

        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    ''' <summary>
    ''' Adds a target group with a default name and selects it, so that its name can be written.
    ''' </summary>
    Public Sub NewTargetGroup()
        Dim objTargetGroup As New TargetGroup
        objTargetGroup.Name = "New target group"
        Me.TargetGroups.Add(objTargetGroup)

        With frmLogFrame
            .SetUndoBuffer(objTargetGroup.Guid, LogFrame.ObjectTypes.TargetGroup, objTargetGroup.Name, 16, objTargetGroup, Nothing, Me.TargetGroups, Me.TargetGroups.IndexOf(objTargetGroup), "")
            .AddToUndoList()
        End With

        LoadItems()
        Me.Items(objTargetGroup.Guid.ToString).Selected = True
    End Sub

    Public Sub RemoveTargetGroup()
        If SelectedTargetGroup Is Nothing Then Exit Sub

        If MsgBox("Remove the selected target group?", MsgBoxStyle.OkCancel, "Remove") = MsgBoxResult.Ok Then
            ' Buffered before the removal, while IndexOf still finds the target group.
            With frmLogFrame
                .SetUndoBuffer(SelectedTargetGroup.Guid, LogFrame.ObjectTypes.TargetGroup, SelectedTargetGroup.Name, 17, Nothing, SelectedTargetGroup, Me.TargetGroups, Me.TargetGroups.IndexOf(SelectedTargetGroup), "")
                .AddToUndoList()
            End With

            Me.TargetGroups.Remove(SelectedTargetGroup)
            LoadItems()
        End If
    End Sub

End Class
