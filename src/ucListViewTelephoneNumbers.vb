''' <summary>
''' Listview showing the telephone numbers of an organisation (DialogOrganisation). New, edit
''' and remove open DialogTelephoneNumber and record the additions and removals for undo.
''' </summary>
Public Class ucListViewTelephoneNumbers
    Inherits ListViewSortable

    Private objTelephoneNumbers As TelephoneNumbers

    ''' <summary>
    ''' Assigning a collection reloads the rows at once.
    ''' </summary>
    Public Property TelephoneNumbers() As TelephoneNumbers
        Get
            Return objTelephoneNumbers
        End Get
        Set(ByVal value As TelephoneNumbers)
            objTelephoneNumbers = value
            LoadItems()
        End Set
    End Property

    Public Sub New()
        With Me
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("Number", 200, HorizontalAlignment.Left)
            .Columns.Add("Type", 100, HorizontalAlignment.Left)
        End With
    End Sub

    Public ReadOnly Property SelectedTelephoneNumber() As TelephoneNumber
        Get
            If Me.SelectedItems.Count > 0 Then
                Return Me.TelephoneNumbers.GetTelephoneNumberByGuid(SelectedGuid)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub LoadItems()
        Me.Items.Clear()
        If objTelephoneNumbers IsNot Nothing Then
            For Each objTelephoneNumber As TelephoneNumber In Me.TelephoneNumbers
                Dim objItem As New ListViewItem(objTelephoneNumber.Number)
                ' The Guid is stored as the item key so a row can be mapped back to its object.
                objItem.Name = objTelephoneNumber.Guid.ToString
                objItem.SubItems.Add(TelephoneNumber.TypesList(objTelephoneNumber.Type))
                Me.Items.Add(objItem)
            Next
        End If

        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        EditTelephoneNumberDetails()
    End Sub

    Public Sub NewTelephoneNumberDetails()
        PopUpTelephoneNumber(Nothing)
    End Sub

    Public Sub EditTelephoneNumberDetails()
        If SelectedTelephoneNumber IsNot Nothing Then
            PopUpTelephoneNumber(SelectedTelephoneNumber)
        End If
    End Sub

    Public Sub RemoveTelephoneNumberDetails()
        If SelectedTelephoneNumber Is Nothing Then Exit Sub

        If MsgBox("Remove the selected telephone number?", MsgBoxStyle.OkCancel, "Remove") = MsgBoxResult.Ok Then
            ' Buffered before the removal, while IndexOf still finds it.
            Dim objTelephoneNumber As TelephoneNumber = SelectedTelephoneNumber
            With frmLogFrame
                .SetUndoBuffer(objTelephoneNumber.Guid, LogFrame.ObjectTypes.TelephoneNumber, "Telephone number " & objTelephoneNumber.Number, UndoActions.RemoveTelephoneNumber, Nothing, objTelephoneNumber, Me.TelephoneNumbers, Me.TelephoneNumbers.IndexOf(objTelephoneNumber), "")
                .AddToUndoList()
            End With

            Me.TelephoneNumbers.Remove(objTelephoneNumber)
            LoadItems()
        End If
    End Sub

    ''' <summary>
    ''' DialogTelephoneNumber edits the object it is given. A new one is added to the list only when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub PopUpTelephoneNumber(ByVal selTelephoneNumber As TelephoneNumber)
        Dim boolNew As Boolean
        Dim objTelephoneNumber As New TelephoneNumber

        If selTelephoneNumber Is Nothing Then
            boolNew = True
        Else
            objTelephoneNumber = selTelephoneNumber
        End If

        Dim dlgTelephoneNumber As New DialogTelephoneNumber(objTelephoneNumber)
        dlgTelephoneNumber.ShowDialog()

        If dlgTelephoneNumber.DialogResult = DialogResult.OK Then
            If boolNew Then
                Me.TelephoneNumbers.Add(objTelephoneNumber)

                With frmLogFrame
                    .SetUndoBuffer(objTelephoneNumber.Guid, LogFrame.ObjectTypes.TelephoneNumber, "Telephone number " & objTelephoneNumber.Number, UndoActions.AddTelephoneNumber, objTelephoneNumber, Nothing, Me.TelephoneNumbers, Me.TelephoneNumbers.IndexOf(objTelephoneNumber), "")
                    .AddToUndoList()
                End With
            End If
        End If
        ' An edit is written to the object while the dialog is open, so the list is reloaded
        ' whatever the dialog returns.
        LoadItems()
    End Sub

End Class
