''' <summary>
''' Listview showing the key moments of an output
''' </summary>
Public Class ListViewKeyMoments
    Inherits ListViewSortable

    Private objKeyMoments As KeyMoments
    Private strOutputText As String

    ''' <summary>
    ''' Assigning a collection reloads the rows at once.
    ''' </summary>
    Public Property KeyMoments() As KeyMoments
        Get
            Return objKeyMoments
        End Get
        Set(ByVal value As KeyMoments)
            objKeyMoments = value
            LoadItems()
        End Set
    End Property

    ''' <summary>
    ''' Text of the output, shown in DialogKeyMoment.
    ''' </summary>
    Public Property OutputText() As String
        Get
            Return strOutputText
        End Get
        Set(ByVal value As String)
            strOutputText = value
        End Set
    End Property

    Public Sub New()
        With Me
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("Description", 250, HorizontalAlignment.Left)
            .Columns.Add("Date", 150, HorizontalAlignment.Left)
        End With
    End Sub

    Public ReadOnly Property SelectedKeyMoment() As KeyMoment
        Get
            If Me.SelectedItems.Count > 0 Then
                Return Me.KeyMoments.GetKeyMomentByGuid(SelectedGuid)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub LoadItems()
        Me.Items.Clear()
        If objKeyMoments IsNot Nothing Then
            For Each objKeyMoment As KeyMoment In Me.KeyMoments
                Dim objItem As New ListViewItem(objKeyMoment.Description)
                ' The Guid is stored as the item key so a row can be mapped back to its key moment.
                objItem.Name = objKeyMoment.Guid.ToString
                objItem.SubItems.Add(objKeyMoment.ExactDateKeyMoment.ToShortDateString)
                Me.Items.Add(objItem)
            Next
        End If

        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        EditKeyMoment()
    End Sub

    Public Sub NewKeyMoment()
        PopUpKeyMoment(Nothing)
    End Sub

    Public Sub EditKeyMoment()
        If SelectedKeyMoment IsNot Nothing Then
            PopUpKeyMoment(SelectedKeyMoment)
        End If
    End Sub

    Public Sub RemoveKeyMoment()
        If SelectedKeyMoment Is Nothing Then Exit Sub

        If MsgBox("Remove the selected key moment?", MsgBoxStyle.OkCancel, "Remove") = MsgBoxResult.Ok Then
            ' Buffered before the removal, while IndexOf still finds the key moment.
            With frmLogFrame
                .SetUndoBuffer(SelectedKeyMoment.Guid, LogFrame.ObjectTypes.KeyMoment, SelectedKeyMoment.Description, 17, Nothing, SelectedKeyMoment, Me.KeyMoments, Me.KeyMoments.IndexOf(SelectedKeyMoment), "")
                .AddToUndoList()
            End With

            Me.KeyMoments.Remove(SelectedKeyMoment)
            LoadItems()
        End If
    End Sub

    ''' <summary>
    ''' DialogKeyMoment edits the key moment it is given and records its own undo entries. A new key
    ''' moment is added to the list only when the dialog returns OK.
    ''' </summary>
    Private Sub PopUpKeyMoment(ByVal selKeyMoment As KeyMoment)
        Dim boolNew As Boolean
        Dim objKeyMoment As New KeyMoment

        If selKeyMoment Is Nothing Then
            boolNew = True
        Else
            objKeyMoment = selKeyMoment
        End If

        Dim dlgKeyMoment As New DialogKeyMoment(objKeyMoment, Me.OutputText)
        dlgKeyMoment.ShowDialog()

        If dlgKeyMoment.DialogResult = DialogResult.OK Then
            If boolNew Then
                Me.KeyMoments.Add(objKeyMoment)

                With frmLogFrame
                    .SetUndoBuffer(objKeyMoment.Guid, LogFrame.ObjectTypes.KeyMoment, objKeyMoment.Description, 16, objKeyMoment, Nothing, Me.KeyMoments, Me.KeyMoments.IndexOf(objKeyMoment), "")
                    .AddToUndoList()
                End With
            End If
        End If
        ' An edit is written to the key moment while the dialog is open, so the list is reloaded
        ' whatever the dialog returns.
        LoadItems()
    End Sub

End Class
