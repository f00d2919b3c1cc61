''' <summary>
''' Listview showing the addresses of an organisation (DialogOrganisation). New, edit
''' and remove open DialogAddress and record the additions and removals for undo.
''' </summary>
Public Class ucListViewAddresses
    Inherits ListViewSortable

    Private objAddresses As Addresses

    ''' <summary>
    ''' Assigning a collection reloads the rows at once.
    ''' </summary>
    Public Property Addresses() As Addresses
        Get
            Return objAddresses
        End Get
        Set(ByVal value As Addresses)
            objAddresses = value
            LoadItems()
        End Set
    End Property

    Public Sub New()
        With Me
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("Street", 200, HorizontalAlignment.Left)
            .Columns.Add("Postal code", 80, HorizontalAlignment.Left)
            .Columns.Add("Town", 150, HorizontalAlignment.Left)
            .Columns.Add("Country", 120, HorizontalAlignment.Left)
        End With
    End Sub

    Public ReadOnly Property SelectedAddress() As Address
        Get
            If Me.SelectedItems.Count > 0 Then
                Return Me.Addresses.GetAddressByGuid(SelectedGuid)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub LoadItems()
        Me.Items.Clear()
        If objAddresses IsNot Nothing Then
            For Each objAddress As Address In Me.Addresses
                Dim objItem As New ListViewItem(objAddress.Street)
                ' The Guid is stored as the item key so a row can be mapped back to its object.
                objItem.Name = objAddress.Guid.ToString
                objItem.SubItems.Add(objAddress.PostalCode)
                objItem.SubItems.Add(objAddress.Town)
                objItem.SubItems.Add(objAddress.Country)
                Me.Items.Add(objItem)
            Next
        End If

        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        EditAddressDetails()
    End Sub

    Public Sub NewAddressDetails()
        PopUpAddress(Nothing)
    End Sub

    Public Sub EditAddressDetails()
        If SelectedAddress IsNot Nothing Then
            PopUpAddress(SelectedAddress)
        End If
    End Sub

    Public Sub RemoveAddressDetails()
        If SelectedAddress Is Nothing Then Exit Sub

        If MsgBox("Remove the selected address?", MsgBoxStyle.OkCancel, "Remove") = MsgBoxResult.Ok Then
            ' Buffered before the removal, while IndexOf still finds it.
            Dim objAddress As Address = SelectedAddress
            With frmLogFrame
                .SetUndoBuffer(objAddress.Guid, LogFrame.ObjectTypes.Address, "Address " & objAddress.FullAddress, UndoActions.RemoveAddress, Nothing, objAddress, Me.Addresses, Me.Addresses.IndexOf(objAddress), "")
                .AddToUndoList()
            End With

            Me.Addresses.Remove(objAddress)
            LoadItems()
        End If
    End Sub

    ''' <summary>
    ''' DialogAddress edits the object it is given. A new one is added to the list only when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub PopUpAddress(ByVal selAddress As Address)
        Dim boolNew As Boolean
        Dim objAddress As New Address

        If selAddress Is Nothing Then
            boolNew = True
        Else
            objAddress = selAddress
        End If

        Dim dlgAddress As New DialogAddress(objAddress)
        dlgAddress.ShowDialog()

        If dlgAddress.DialogResult = DialogResult.OK Then
            If boolNew Then
                Me.Addresses.Add(objAddress)

                With frmLogFrame
                    .SetUndoBuffer(objAddress.Guid, LogFrame.ObjectTypes.Address, "Address " & objAddress.FullAddress, UndoActions.AddAddress, objAddress, Nothing, Me.Addresses, Me.Addresses.IndexOf(objAddress), "")
                    .AddToUndoList()
                End With
            End If
        End If
        ' An edit is written to the object while the dialog is open, so the list is reloaded
        ' whatever the dialog returns.
        LoadItems()
    End Sub

End Class
