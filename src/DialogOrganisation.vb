''' <summary>
''' A dialog for editing one Organisation object. The constructor wraps the object in a
''' BindingSource, binds the name, abbreviation, type, role, bank account and Swift fields to it,
''' and gives its address, telephone, e-mail, website and contact collections to five list-view user
''' controls. Those controls are docked into tab pages beside their toolbars. Each toolbar button
''' passes its action on to the matching list control. The print button previews a PrintPartners
''' document built from the same organisation, and OK/Cancel only set DialogResult before closing.
''' </summary>
Public Class DialogOrganisation

#Region "Fields"
    Private objOrganisation As Organisation
    ''' <summary>
    ''' All field bindings share this one BindingSource, so they track the same object through a
    ''' single currency manager.
    ''' </summary>
    Private bindOrganisation As New BindingSource
#End Region


#Region "Properties"
    Public Property Organisation() As Organisation
        Get
            Return objOrganisation
        End Get
        Set(ByVal value As Organisation)
            objOrganisation = value
        End Set
    End Property
#End Region


#Region "Constructors"
    Public Sub New(ByVal organisation As Organisation)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Organisation = organisation
        ' This must be set before the DataBindings.Add calls below, because each Binding names
        ' this source and a property of the object it wraps.
        bindOrganisation.DataSource = Me.Organisation

        ' Each list control is handed its collection before it is added to a tab page, so it has
        ' its data when first shown.
        lvAddresses.Addresses = Me.Organisation.Addresses
        lvTelephoneNumbers.TelephoneNumbers = Me.Organisation.TelephoneNumbers
        lvEmails.Emails = Me.Organisation.Emails
        lvWebsites.Websites = Me.Organisation.WebSites
        lvContacts.Contacts = Me.Organisation.Contacts

        ' The same steps are repeated for each of the five tab pages, with only the control and
        ' toolbar changing.
        With lvAddresses
            .Dock = DockStyle.Fill
            With Me.TabPageAddresses.Controls
                .Add(lvAddresses)
                ' WinForms docks controls from the highest child index down to 0. Putting the Fill
                ' list at 0 and the toolbar at 1 docks the toolbar first at its edge, and the list
                ' then fills the space left over. With the order reversed, the list would sit
                ' under the toolbar.
                .SetChildIndex(lvAddresses, 0)
                .SetChildIndex(ToolStripAddresses, 1)
                ' The toolbar is hidden until its list control is in place.
                ToolStripAddresses.Visible = True
            End With
        End With

        With lvTelephoneNumbers
            .Dock = DockStyle.Fill
            With Me.TabPageTelephoneNumbers.Controls
                .Add(lvTelephoneNumbers)
                .SetChildIndex(lvTelephoneNumbers, 0)
                .SetChildIndex(ToolStripTelephoneNumbers, 1)
                ToolStripTelephoneNumbers.Visible = True
            End With
        End With

        With lvEmails
            .Dock = DockStyle.Fill
            With Me.TabPageEmails.Controls
                .Add(lvEmails)
                .SetChildIndex(lvEmails, 0)
                .SetChildIndex(ToolStripEmails, 1)
                ToolStripEmails.Visible = True
            End With
        End With

        With lvWebsites
            .Dock = DockStyle.Fill
            With Me.TabPageWebsites.Controls
                .Add(lvWebsites)
                .SetChildIndex(lvWebsites, 0)
                .SetChildIndex(ToolStripWebsites, 1)
                ToolStripWebsites.Visible = True
            End With
        End With

        With lvContacts
            .Dock = DockStyle.Fill
            With Me.TabPageContacts.Controls
                .Add(lvContacts)
                .SetChildIndex(lvContacts, 0)
                .SetChildIndex(ToolStripContacts, 1)
                ToolStripContacts.Visible = True
            End With
        End With

        With tbName
            .DataBindings.Add(New Binding("Text", bindOrganisation, "Name"))
        End With

        With tbAbreviation
            .DataBindings.Add(New Binding("Text", bindOrganisation, "Abreviation"))
        End With

        With cmbType
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' The order of these entries matters because the binding below stores the position,
            ' not the text. Inserting or reordering entries changes the meaning of values already
            ' held in Type.
            .Items.AddRange(New Object() _
            {"Not-for-profit organisation", _
            "Non-governmental organisation (NGO)", _
            "Governmental organisation", _
            "Multilateral organisation", _
            "Company", _
            "Bank", _
            "Educational institute", _
            "Medical institute", _
            "Religious organisation", _
            "Other" _
            })
            ' Binding to SelectedIndex keeps Type as an integer position. For example, a Type of 4
            ' selects "Company", and choosing "Bank" writes 5 back. DropDownList allows no free
            ' text, so the index always points to an item in this list.
            .DataBindings.Add(New Binding("SelectedIndex", bindOrganisation, "Type"))
        End With

        With cmbRole
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.AddRange(New Object() _
            {"Lead organisation", _
            "Partner", _
            "Implementing partner", _
            "Donor", _
            "Financial institution", _
            "Supplier", _
            "Service provider", _
            "Auditor", _
            "Network", _
            "Other" _
            })
            ' This works like Type. A stored Role of 3 shows "Donor", and picking "Auditor" writes
            ' 7.
            .DataBindings.Add(New Binding("SelectedIndex", bindOrganisation, "Role"))
        End With

        With tbBankAccount
            .DataBindings.Add(New Binding("Text", bindOrganisation, "BankAccount"))
        End With

        With tbSwift
            .DataBindings.Add(New Binding("Text", bindOrganisation, "Swift"))
        End With

    End Sub
#End Region


#Region "OK/Cancel events"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult lets a caller using ShowDialog read which button closed the form.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel only sets the result. Values the bindings have already pushed into the
        ' organisation are not changed here.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region


#Region "Manipulate ucListViewAddress"
    Private Sub ToolStripButtonNewAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewAddress.Click
        ' Each toolbar handler only calls the list control, which acts on its own list and current
        ' selection.
        lvAddresses.NewAddressDetails()
    End Sub

    Private Sub ToolStripButtonEditAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditAddress.Click
        lvAddresses.EditAddressDetails()
    End Sub

    Private Sub ToolStripButtonRemoveAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveAddress.Click
        lvAddresses.RemoveAddressDetails()
    End Sub
#End Region


#Region "Manipulate ucListViewTelephoneNumbers"
    Private Sub ToolStripButtonNewTelephoneNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewTelephoneNumber.Click
        lvTelephoneNumbers.NewTelephoneNumberDetails()
    End Sub

    Private Sub ToolStripButtonEditTelephoneNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditTelephoneNumber.Click
        lvTelephoneNumbers.EditTelephoneNumberDetails()
    End Sub

    Private Sub ToolStripButtonRemoveTelephoneNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveTelephoneNumber.Click
        lvTelephoneNumbers.RemoveTelephoneNumberDetails()
    End Sub
#End Region


#Region "Manipulate ucListViewEmails"
    Private Sub ToolStripButtonNewEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewEmail.Click
        lvEmails.NewEmailDetails()
    End Sub

    Private Sub ToolStripButtonEditEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditEmail.Click
        lvEmails.EditEmailDetails()
    End Sub

    Private Sub ToolStripButtonRemoveEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveEmail.Click
        lvEmails.RemoveEmailDetails()
    End Sub

    Private Sub ToolStripButtonSendEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSendEmail.Click
        ' The sending itself happens inside the e-mail list control, not in this form.
        lvEmails.SendEmail()
    End Sub
#End Region


#Region "Manipulate ucListViewWebsites"
    Private Sub ToolStripButtonNewWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewWebsite.Click
        lvWebsites.NewWebsiteDetails()
    End Sub

    Private Sub ToolStripButtonEditWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditWebsite.Click
        lvWebsites.EditWebsiteDetails()
    End Sub

    Private Sub ToolStripButtonRemoveWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveWebsite.Click
        lvWebsites.RemoveWebsiteDetails()
    End Sub

    Private Sub ToolStripButtonVisitWebsite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonVisitWebsite.Click
        ' The website list control opens the link itself.
        lvWebsites.OpenWebsite()
    End Sub
#End Region


#Region "Manipulate ucListViewContacts"
    Private Sub ToolStripButtonNewContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewContact.Click
        lvContacts.NewContactDetails()
    End Sub

    Private Sub ToolStripButtonEditContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditContact.Click
        lvContacts.EditContactDetails()
    End Sub

    Private Sub ToolStripButtonRemoveContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonRemoveContact.Click
        lvContacts.RemoveContactDetails()
    End Sub
#End Region


#Region "Controls"
    ''' <summary>
    ''' These fields are created here rather than by the designer, which is why the constructor adds
    ''' them to the tab pages in code.
    ''' </summary>
    Friend WithEvents lvAddresses As New ucListViewAddresses
    Friend WithEvents lvTelephoneNumbers As New ucListViewTelephoneNumbers
    Friend WithEvents lvEmails As New ucListViewEmails
    Friend WithEvents lvWebsites As New ucListViewWebsites
    Friend WithEvents lvContacts As New ucListViewContacts
#End Region

    Private Sub ToolStripButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonPrint.Click
        ' The print document is built from the object being edited, so the preview shows edits
        ' made so far in this dialog.
        Dim printSpec = New PrintPartners(Me.Organisation)
        ' ClientSize only applies if the window is restored, because WindowState opens the preview
        ' maximised.
        Dim previewDialog As New PrintPreviewDialog With {.ClientSize = New Size(600, 800), .Document = printSpec, .WindowState = FormWindowState.Maximized}
        previewDialog.ShowDialog()
        ' ShowDialog blocks until the preview closes, so both objects can be disposed right after
        ' it returns. The preview goes first because it still holds the document.
        previewDialog.Dispose()
        printSpec.Dispose()
    End Sub

End Class
