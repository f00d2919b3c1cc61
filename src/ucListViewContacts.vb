''' <summary>
''' Listview showing the contacts of an organisation (DialogOrganisation). New, edit
''' and remove open DialogContact and record the additions and removals for undo.
''' </summary>
Public Class ucListViewContacts
    Inherits ListViewSortable

    Private objContacts As Contacts

    ''' <summary>
    ''' Assigning a collection reloads the rows at once.
    ''' </summary>
    Public Property Contacts() As Contacts
        Get
            Return objContacts
        End Get
        Set(ByVal value As Contacts)
            objContacts = value
            LoadItems()
        End Set
    End Property

    Public Sub New()
        With Me
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("Name", 200, HorizontalAlignment.Left)
            .Columns.Add("Job title", 150, HorizontalAlignment.Left)
        End With
    End Sub

    Public ReadOnly Property SelectedContact() As Contact
        Get
            If Me.SelectedItems.Count > 0 Then
                Return Me.Contacts.GetContactByGuid(SelectedGuid)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub LoadItems()
        Me.Items.Clear()
        If objContacts IsNot Nothing Then
            For Each objContact As Contact In Me.Contacts
                Dim objItem As New ListViewItem(objContact.FullName)
                ' The Guid is stored as the item key so a row can be mapped back to its object.
                objItem.Name = objContact.Guid.ToString
                objItem.SubItems.Add(objContact.JobTitle)
                Me.Items.Add(objItem)
            Next
        End If

        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        EditContactDetails()
    End Sub

    Public Sub NewContactDetails()
        PopUpContact(Nothing)
    End Sub

    Public Sub EditContactDetails()
        If SelectedContact IsNot Nothing Then
            PopUpContact(SelectedContact)
        End If
    End Sub

    Public Sub RemoveContactDetails()
        If SelectedContact Is Nothing Then Exit Sub

        If MsgBox("Remove the selected contact?", MsgBoxStyle.OkCancel, "Remove") = MsgBoxResult.Ok Then
            ' Buffered before the removal, while IndexOf still finds it.
            Dim objContact As Contact = SelectedContact
            With frmLogFrame
                .SetUndoBuffer(objContact.Guid, LogFrame.ObjectTypes.Contact, "Contact " & objContact.FullName, UndoActions.RemoveContact, Nothing, objContact, Me.Contacts, Me.Contacts.IndexOf(objContact), "")
                .AddToUndoList()
            End With

            Me.Contacts.Remove(objContact)
            LoadItems()
        End If
    End Sub

    ''' <summary>
    ''' DialogContact edits the object it is given. A new one is added to the list only when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub PopUpContact(ByVal selContact As Contact)
        Dim boolNew As Boolean
        Dim objContact As New Contact

        If selContact Is Nothing Then
            boolNew = True
        Else
            objContact = selContact
        End If

        Dim dlgContact As New DialogContact(objContact)
        dlgContact.ShowDialog()

        If dlgContact.DialogResult = DialogResult.OK Then
            If boolNew Then
                Me.Contacts.Add(objContact)

                With frmLogFrame
                    .SetUndoBuffer(objContact.Guid, LogFrame.ObjectTypes.Contact, "Contact " & objContact.FullName, UndoActions.AddContact, objContact, Nothing, Me.Contacts, Me.Contacts.IndexOf(objContact), "")
                    .AddToUndoList()
                End With
            End If
        End If
        ' An edit is written to the object while the dialog is open, so the list is reloaded
        ' whatever the dialog returns.
        LoadItems()
    End Sub

End Class
