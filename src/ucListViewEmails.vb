''' <summary>
''' Listview showing the e-mail addresses of an organisation (DialogOrganisation). New, edit
''' and remove open DialogEmail and record the additions and removals for undo.
''' </summary>
Public Class ucListViewEmails
    Inherits ListViewSortable

    Private objEmails As Emails

    ''' <summary>
    ''' Assigning a collection reloads the rows at once.
    ''' </summary>
    Public Property Emails() As Emails
        Get
            Return objEmails
        End Get
        Set(ByVal value As Emails)
            objEmails = value
            LoadItems()
        End Set
    End Property

    Public Sub New()
        With Me
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("E-mail address", 300, HorizontalAlignment.Left)
        End With
    End Sub

    Public ReadOnly Property SelectedEmail() As Email
        Get
            If Me.SelectedItems.Count > 0 Then
                Return Me.Emails.GetEmailByGuid(SelectedGuid)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub LoadItems()
        Me.Items.Clear()
        If objEmails IsNot Nothing Then
            For Each objEmail As Email In Me.Emails
                Dim objItem As New ListViewItem(objEmail.EmailAddress)
                ' The Guid is stored as the item key so a row can be mapped back to its object.
                objItem.Name = objEmail.Guid.ToString
                Me.Items.Add(objItem)
            Next
        End If

        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        EditEmailDetails()
    End Sub

    Public Sub NewEmailDetails()
        PopUpEmail(Nothing)
    End Sub

    Public Sub EditEmailDetails()
        If SelectedEmail IsNot Nothing Then
            PopUpEmail(SelectedEmail)
        End If
    End Sub

    Public Sub RemoveEmailDetails()
        If SelectedEmail Is Nothing Then Exit Sub

        If MsgBox("Remove the selected e-mail address?", MsgBoxStyle.OkCancel, "Remove") = MsgBoxResult.Ok Then
            ' Buffered before the removal, while IndexOf still finds it.
            Dim objEmail As Email = SelectedEmail
            With frmLogFrame
                .SetUndoBuffer(objEmail.Guid, LogFrame.ObjectTypes.Email, "E-mail address " & objEmail.EmailAddress, eUndoActionList.Remove, Nothing, objEmail, Me.Emails, Me.Emails.IndexOf(objEmail), "")
                .AddToUndoList()
            End With

            Me.Emails.Remove(objEmail)
            LoadItems()
        End If
    End Sub

    ''' <summary>
    ''' Hands the selected address to the system's mail program as a mailto: address.
    ''' </summary>
    Public Sub SendEmail()
        If SelectedEmail IsNot Nothing Then
            ' The system opens the address; a machine without a mail client or browser says so.
            Try
                Process.Start("mailto:" & SelectedEmail.EmailAddress)
            Catch ex As System.ComponentModel.Win32Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' DialogEmail edits the object it is given. A new one is added to the list only when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub PopUpEmail(ByVal selEmail As Email)
        Dim boolNew As Boolean
        Dim objEmail As New Email

        If selEmail Is Nothing Then
            boolNew = True
        Else
            objEmail = selEmail
        End If

        Dim dlgEmail As New DialogEmail(objEmail)
        dlgEmail.ShowDialog()

        If dlgEmail.DialogResult = DialogResult.OK Then
            If boolNew Then
                Me.Emails.Add(objEmail)

                With frmLogFrame
                    .SetUndoBuffer(objEmail.Guid, LogFrame.ObjectTypes.Email, "E-mail address " & objEmail.EmailAddress, eUndoActionList.Insert, objEmail, Nothing, Me.Emails, Me.Emails.IndexOf(objEmail), "")
                    .AddToUndoList()
                End With
            End If
        End If
        ' An edit is written to the object while the dialog is open, so the list is reloaded
        ' whatever the dialog returns.
        LoadItems()
    End Sub

End Class
