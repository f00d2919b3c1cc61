<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogOrganisation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogOrganisation))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.tbName = New BrareDex.LogFramer.TextBoxLF()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblAbreviation = New System.Windows.Forms.Label()
        Me.tbAbreviation = New BrareDex.LogFramer.TextBoxLF()
        Me.cmbType = New BrareDex.LogFramer.ComboBoxSelectIndex()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblRole = New System.Windows.Forms.Label()
        Me.cmbRole = New BrareDex.LogFramer.ComboBoxSelectIndex()
        Me.TabControlDetails = New System.Windows.Forms.TabControl()
        Me.TabPageAddresses = New System.Windows.Forms.TabPage()
        Me.ToolStripAddresses = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNewAddress = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditAddress = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRemoveAddress = New System.Windows.Forms.ToolStripButton()
        Me.TabPageTelephoneNumbers = New System.Windows.Forms.TabPage()
        Me.ToolStripTelephoneNumbers = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNewTelephoneNumber = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditTelephoneNumber = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRemoveTelephoneNumber = New System.Windows.Forms.ToolStripButton()
        Me.TabPageEmails = New System.Windows.Forms.TabPage()
        Me.ToolStripEmails = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNewEmail = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditEmail = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRemoveEmail = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonSendEmail = New System.Windows.Forms.ToolStripButton()
        Me.TabPageWebsites = New System.Windows.Forms.TabPage()
        Me.ToolStripWebsites = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNewWebsite = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditWebsite = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRemoveWebsite = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonVisitWebsite = New System.Windows.Forms.ToolStripButton()
        Me.TabPageContacts = New System.Windows.Forms.TabPage()
        Me.ToolStripContacts = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonNewContact = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditContact = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonRemoveContact = New System.Windows.Forms.ToolStripButton()
        Me.TabPageBank = New System.Windows.Forms.TabPage()
        Me.lblSwift = New System.Windows.Forms.Label()
        Me.tbSwift = New BrareDex.LogFramer.TextBoxLF()
        Me.lblBankAccount = New System.Windows.Forms.Label()
        Me.tbBankAccount = New BrareDex.LogFramer.TextBoxLF()
        Me.ToolStripOrganisation = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonPrint = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControlDetails.SuspendLayout()
        Me.TabPageAddresses.SuspendLayout()
        Me.ToolStripAddresses.SuspendLayout()
        Me.TabPageTelephoneNumbers.SuspendLayout()
        Me.ToolStripTelephoneNumbers.SuspendLayout()
        Me.TabPageEmails.SuspendLayout()
        Me.ToolStripEmails.SuspendLayout()
        Me.TabPageWebsites.SuspendLayout()
        Me.ToolStripWebsites.SuspendLayout()
        Me.TabPageContacts.SuspendLayout()
        Me.ToolStripContacts.SuspendLayout()
        Me.TabPageBank.SuspendLayout()
        Me.ToolStripOrganisation.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(261, 360)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'tbName
        '
        Me.tbName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbName.Location = New System.Drawing.Point(114, 28)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(293, 20)
        Me.tbName.TabIndex = 1
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 31)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "Name:"
        '
        'lblAbreviation
        '
        Me.lblAbreviation.AutoSize = True
        Me.lblAbreviation.Location = New System.Drawing.Point(12, 57)
        Me.lblAbreviation.Name = "lblAbreviation"
        Me.lblAbreviation.Size = New System.Drawing.Size(63, 13)
        Me.lblAbreviation.TabIndex = 4
        Me.lblAbreviation.Text = "Abreviation:"
        '
        'tbAbreviation
        '
        Me.tbAbreviation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAbreviation.Location = New System.Drawing.Point(114, 54)
        Me.tbAbreviation.Name = "tbAbreviation"
        Me.tbAbreviation.Size = New System.Drawing.Size(293, 20)
        Me.tbAbreviation.TabIndex = 3
        '
        'cmbType
        '
        Me.cmbType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(114, 80)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(293, 21)
        Me.cmbType.TabIndex = 5
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(12, 83)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(34, 13)
        Me.lblType.TabIndex = 6
        Me.lblType.Text = "Type:"
        '
        'lblRole
        '
        Me.lblRole.AutoSize = True
        Me.lblRole.Location = New System.Drawing.Point(12, 110)
        Me.lblRole.Name = "lblRole"
        Me.lblRole.Size = New System.Drawing.Size(96, 13)
        Me.lblRole.TabIndex = 8
        Me.lblRole.Text = "Role in the project:"
        '
        'cmbRole
        '
        Me.cmbRole.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRole.FormattingEnabled = True
        Me.cmbRole.Location = New System.Drawing.Point(114, 107)
        Me.cmbRole.Name = "cmbRole"
        Me.cmbRole.Size = New System.Drawing.Size(293, 21)
        Me.cmbRole.TabIndex = 7
        '
        'TabControlDetails
        '
        Me.TabControlDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlDetails.Controls.Add(Me.TabPageAddresses)
        Me.TabControlDetails.Controls.Add(Me.TabPageTelephoneNumbers)
        Me.TabControlDetails.Controls.Add(Me.TabPageEmails)
        Me.TabControlDetails.Controls.Add(Me.TabPageWebsites)
        Me.TabControlDetails.Controls.Add(Me.TabPageContacts)
        Me.TabControlDetails.Controls.Add(Me.TabPageBank)
        Me.TabControlDetails.Location = New System.Drawing.Point(12, 134)
        Me.TabControlDetails.Name = "TabControlDetails"
        Me.TabControlDetails.SelectedIndex = 0
        Me.TabControlDetails.Size = New System.Drawing.Size(395, 220)
        Me.TabControlDetails.TabIndex = 13
        '
        'TabPageAddresses
        '
        Me.TabPageAddresses.Controls.Add(Me.ToolStripAddresses)
        Me.TabPageAddresses.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAddresses.Name = "TabPageAddresses"
        Me.TabPageAddresses.Size = New System.Drawing.Size(387, 194)
        Me.TabPageAddresses.TabIndex = 2
        Me.TabPageAddresses.Text = "Addresses"
        Me.TabPageAddresses.UseVisualStyleBackColor = True
        '
        'ToolStripAddresses
        '
        Me.ToolStripAddresses.BackgroundImage = My.Resources.Resources.Background
        Me.ToolStripAddresses.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripAddresses.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewAddress, Me.ToolStripButtonEditAddress, Me.ToolStripButtonRemoveAddress})
        Me.ToolStripAddresses.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripAddresses.Name = "ToolStripAddresses"
        Me.ToolStripAddresses.Size = New System.Drawing.Size(387, 27)
        Me.ToolStripAddresses.TabIndex = 6
        Me.ToolStripAddresses.Text = "ToolStripPartners"
        '
        'ToolStripButtonNewAddress
        '
        Me.ToolStripButtonNewAddress.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewAddress.Font = New System.Drawing.Font("Wingdings 3", 8.25!)
        Me.ToolStripButtonNewAddress.Image = CType(resources.GetObject("ToolStripButtonNewAddress.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewAddress.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonNewAddress.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewAddress.Name = "ToolStripButtonNewAddress"
        Me.ToolStripButtonNewAddress.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonNewAddress.Text = "u"
        Me.ToolStripButtonNewAddress.ToolTipText = "New address..."
        '
        'ToolStripButtonEditAddress
        '
        Me.ToolStripButtonEditAddress.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditAddress.Image = CType(resources.GetObject("ToolStripButtonEditAddress.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditAddress.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonEditAddress.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditAddress.Name = "ToolStripButtonEditAddress"
        Me.ToolStripButtonEditAddress.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonEditAddress.Text = "Edit..."
        Me.ToolStripButtonEditAddress.ToolTipText = "Edit address..."
        '
        'ToolStripButtonRemoveAddress
        '
        Me.ToolStripButtonRemoveAddress.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRemoveAddress.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolStripButtonRemoveAddress.Image = CType(resources.GetObject("ToolStripButtonRemoveAddress.Image"), System.Drawing.Image)
        Me.ToolStripButtonRemoveAddress.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonRemoveAddress.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRemoveAddress.Name = "ToolStripButtonRemoveAddress"
        Me.ToolStripButtonRemoveAddress.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonRemoveAddress.Text = "û"
        Me.ToolStripButtonRemoveAddress.ToolTipText = "Remove address..."
        '
        'TabPageTelephoneNumbers
        '
        Me.TabPageTelephoneNumbers.Controls.Add(Me.ToolStripTelephoneNumbers)
        Me.TabPageTelephoneNumbers.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTelephoneNumbers.Name = "TabPageTelephoneNumbers"
        Me.TabPageTelephoneNumbers.Size = New System.Drawing.Size(387, 194)
        Me.TabPageTelephoneNumbers.TabIndex = 3
        Me.TabPageTelephoneNumbers.Text = "Telephone"
        Me.TabPageTelephoneNumbers.UseVisualStyleBackColor = True
        '
        'ToolStripTelephoneNumbers
        '
        Me.ToolStripTelephoneNumbers.BackgroundImage = My.Resources.Resources.Background
        Me.ToolStripTelephoneNumbers.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripTelephoneNumbers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewTelephoneNumber, Me.ToolStripButtonEditTelephoneNumber, Me.ToolStripButtonRemoveTelephoneNumber})
        Me.ToolStripTelephoneNumbers.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripTelephoneNumbers.Name = "ToolStripTelephoneNumbers"
        Me.ToolStripTelephoneNumbers.Size = New System.Drawing.Size(387, 27)
        Me.ToolStripTelephoneNumbers.TabIndex = 6
        Me.ToolStripTelephoneNumbers.Text = "ToolStripTelephoneNumbers"
        '
        'ToolStripButtonNewTelephoneNumber
        '
        Me.ToolStripButtonNewTelephoneNumber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewTelephoneNumber.Font = New System.Drawing.Font("Wingdings 3", 8.25!)
        Me.ToolStripButtonNewTelephoneNumber.Image = CType(resources.GetObject("ToolStripButtonNewTelephoneNumber.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewTelephoneNumber.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonNewTelephoneNumber.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewTelephoneNumber.Name = "ToolStripButtonNewTelephoneNumber"
        Me.ToolStripButtonNewTelephoneNumber.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonNewTelephoneNumber.Text = "u"
        Me.ToolStripButtonNewTelephoneNumber.ToolTipText = "New telephone number..."
        '
        'ToolStripButtonEditTelephoneNumber
        '
        Me.ToolStripButtonEditTelephoneNumber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditTelephoneNumber.Image = CType(resources.GetObject("ToolStripButtonEditTelephoneNumber.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditTelephoneNumber.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonEditTelephoneNumber.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditTelephoneNumber.Name = "ToolStripButtonEditTelephoneNumber"
        Me.ToolStripButtonEditTelephoneNumber.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonEditTelephoneNumber.Text = "Edit..."
        Me.ToolStripButtonEditTelephoneNumber.ToolTipText = "Edit telephone number..."
        '
        'ToolStripButtonRemoveTelephoneNumber
        '
        Me.ToolStripButtonRemoveTelephoneNumber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRemoveTelephoneNumber.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolStripButtonRemoveTelephoneNumber.Image = CType(resources.GetObject("ToolStripButtonRemoveTelephoneNumber.Image"), System.Drawing.Image)
        Me.ToolStripButtonRemoveTelephoneNumber.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonRemoveTelephoneNumber.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRemoveTelephoneNumber.Name = "ToolStripButtonRemoveTelephoneNumber"
        Me.ToolStripButtonRemoveTelephoneNumber.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonRemoveTelephoneNumber.Text = "û"
        Me.ToolStripButtonRemoveTelephoneNumber.ToolTipText = "Remove telephone number"
        '
        'TabPageEmails
        '
        Me.TabPageEmails.Controls.Add(Me.ToolStripEmails)
        Me.TabPageEmails.Location = New System.Drawing.Point(4, 22)
        Me.TabPageEmails.Name = "TabPageEmails"
        Me.TabPageEmails.Size = New System.Drawing.Size(387, 194)
        Me.TabPageEmails.TabIndex = 4
        Me.TabPageEmails.Text = "E-mail"
        Me.TabPageEmails.UseVisualStyleBackColor = True
        '
        'ToolStripEmails
        '
        Me.ToolStripEmails.BackgroundImage = My.Resources.Resources.Background
        Me.ToolStripEmails.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripEmails.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewEmail, Me.ToolStripButtonEditEmail, Me.ToolStripButtonRemoveEmail, Me.ToolStripSeparator2, Me.ToolStripButtonSendEmail})
        Me.ToolStripEmails.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripEmails.Name = "ToolStripEmails"
        Me.ToolStripEmails.Size = New System.Drawing.Size(387, 27)
        Me.ToolStripEmails.TabIndex = 6
        Me.ToolStripEmails.Text = "ToolStripEmails"
        '
        'ToolStripButtonNewEmail
        '
        Me.ToolStripButtonNewEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewEmail.Font = New System.Drawing.Font("Wingdings 3", 8.25!)
        Me.ToolStripButtonNewEmail.Image = CType(resources.GetObject("ToolStripButtonNewEmail.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewEmail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonNewEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewEmail.Name = "ToolStripButtonNewEmail"
        Me.ToolStripButtonNewEmail.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonNewEmail.Text = "u"
        Me.ToolStripButtonNewEmail.ToolTipText = "New e-mail address..."
        '
        'ToolStripButtonEditEmail
        '
        Me.ToolStripButtonEditEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditEmail.Image = CType(resources.GetObject("ToolStripButtonEditEmail.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditEmail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonEditEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditEmail.Name = "ToolStripButtonEditEmail"
        Me.ToolStripButtonEditEmail.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonEditEmail.Text = "Edit..."
        Me.ToolStripButtonEditEmail.ToolTipText = "Edit e-mail address..."
        '
        'ToolStripButtonRemoveEmail
        '
        Me.ToolStripButtonRemoveEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRemoveEmail.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolStripButtonRemoveEmail.Image = CType(resources.GetObject("ToolStripButtonRemoveEmail.Image"), System.Drawing.Image)
        Me.ToolStripButtonRemoveEmail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonRemoveEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRemoveEmail.Name = "ToolStripButtonRemoveEmail"
        Me.ToolStripButtonRemoveEmail.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonRemoveEmail.Text = "û"
        Me.ToolStripButtonRemoveEmail.ToolTipText = "Remove e-mail address..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripButtonSendEmail
        '
        Me.ToolStripButtonSendEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSendEmail.Image = My.Resources.Resources.DetailMail
        Me.ToolStripButtonSendEmail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonSendEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSendEmail.Name = "ToolStripButtonSendEmail"
        Me.ToolStripButtonSendEmail.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonSendEmail.Text = "New message..."
        Me.ToolStripButtonSendEmail.ToolTipText = "Send a new e-mail message"
        '
        'TabPageWebsites
        '
        Me.TabPageWebsites.Controls.Add(Me.ToolStripWebsites)
        Me.TabPageWebsites.Location = New System.Drawing.Point(4, 22)
        Me.TabPageWebsites.Name = "TabPageWebsites"
        Me.TabPageWebsites.Size = New System.Drawing.Size(387, 194)
        Me.TabPageWebsites.TabIndex = 5
        Me.TabPageWebsites.Text = "Web sites"
        Me.TabPageWebsites.UseVisualStyleBackColor = True
        '
        'ToolStripWebsites
        '
        Me.ToolStripWebsites.BackgroundImage = My.Resources.Resources.Background
        Me.ToolStripWebsites.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripWebsites.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewWebsite, Me.ToolStripButtonEditWebsite, Me.ToolStripButtonRemoveWebsite, Me.ToolStripSeparator1, Me.ToolStripButtonVisitWebsite})
        Me.ToolStripWebsites.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripWebsites.Name = "ToolStripWebsites"
        Me.ToolStripWebsites.Size = New System.Drawing.Size(387, 27)
        Me.ToolStripWebsites.TabIndex = 6
        Me.ToolStripWebsites.Text = "ToolStripWebsites"
        '
        'ToolStripButtonNewWebsite
        '
        Me.ToolStripButtonNewWebsite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewWebsite.Font = New System.Drawing.Font("Wingdings 3", 8.25!)
        Me.ToolStripButtonNewWebsite.Image = CType(resources.GetObject("ToolStripButtonNewWebsite.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewWebsite.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonNewWebsite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewWebsite.Name = "ToolStripButtonNewWebsite"
        Me.ToolStripButtonNewWebsite.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonNewWebsite.Text = "u"
        Me.ToolStripButtonNewWebsite.ToolTipText = "New website..."
        '
        'ToolStripButtonEditWebsite
        '
        Me.ToolStripButtonEditWebsite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditWebsite.Image = CType(resources.GetObject("ToolStripButtonEditWebsite.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditWebsite.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonEditWebsite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditWebsite.Name = "ToolStripButtonEditWebsite"
        Me.ToolStripButtonEditWebsite.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonEditWebsite.Text = "Edit..."
        Me.ToolStripButtonEditWebsite.ToolTipText = "Edit website..."
        '
        'ToolStripButtonRemoveWebsite
        '
        Me.ToolStripButtonRemoveWebsite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRemoveWebsite.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolStripButtonRemoveWebsite.Image = CType(resources.GetObject("ToolStripButtonRemoveWebsite.Image"), System.Drawing.Image)
        Me.ToolStripButtonRemoveWebsite.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonRemoveWebsite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRemoveWebsite.Name = "ToolStripButtonRemoveWebsite"
        Me.ToolStripButtonRemoveWebsite.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonRemoveWebsite.Text = "û"
        Me.ToolStripButtonRemoveWebsite.ToolTipText = "Remove website..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripButtonVisitWebsite
        '
        Me.ToolStripButtonVisitWebsite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonVisitWebsite.Image = My.Resources.Resources.Detailweb
        Me.ToolStripButtonVisitWebsite.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonVisitWebsite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonVisitWebsite.Name = "ToolStripButtonVisitWebsite"
        Me.ToolStripButtonVisitWebsite.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonVisitWebsite.Text = "Open website..."
        Me.ToolStripButtonVisitWebsite.ToolTipText = "Pressing this button will open your browser and show the website"
        '
        'TabPageContacts
        '
        Me.TabPageContacts.Controls.Add(Me.ToolStripContacts)
        Me.TabPageContacts.Location = New System.Drawing.Point(4, 22)
        Me.TabPageContacts.Name = "TabPageContacts"
        Me.TabPageContacts.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageContacts.Size = New System.Drawing.Size(387, 194)
        Me.TabPageContacts.TabIndex = 1
        Me.TabPageContacts.Text = "Contacts"
        Me.TabPageContacts.UseVisualStyleBackColor = True
        '
        'ToolStripContacts
        '
        Me.ToolStripContacts.BackgroundImage = My.Resources.Resources.Background
        Me.ToolStripContacts.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripContacts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonNewContact, Me.ToolStripButtonEditContact, Me.ToolStripButtonRemoveContact})
        Me.ToolStripContacts.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripContacts.Name = "ToolStripContacts"
        Me.ToolStripContacts.Size = New System.Drawing.Size(381, 27)
        Me.ToolStripContacts.TabIndex = 7
        Me.ToolStripContacts.Text = "ToolStripPartners"
        '
        'ToolStripButtonNewContact
        '
        Me.ToolStripButtonNewContact.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewContact.Font = New System.Drawing.Font("Wingdings 3", 8.25!)
        Me.ToolStripButtonNewContact.Image = CType(resources.GetObject("ToolStripButtonNewContact.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewContact.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonNewContact.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewContact.Name = "ToolStripButtonNewContact"
        Me.ToolStripButtonNewContact.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonNewContact.Text = "u"
        Me.ToolStripButtonNewContact.ToolTipText = "New contact..."
        '
        'ToolStripButtonEditContact
        '
        Me.ToolStripButtonEditContact.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditContact.Image = CType(resources.GetObject("ToolStripButtonEditContact.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditContact.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonEditContact.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditContact.Name = "ToolStripButtonEditContact"
        Me.ToolStripButtonEditContact.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonEditContact.Text = "Edit..."
        Me.ToolStripButtonEditContact.ToolTipText = "Edit contact..."
        '
        'ToolStripButtonRemoveContact
        '
        Me.ToolStripButtonRemoveContact.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonRemoveContact.Font = New System.Drawing.Font("Wingdings", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.ToolStripButtonRemoveContact.Image = CType(resources.GetObject("ToolStripButtonRemoveContact.Image"), System.Drawing.Image)
        Me.ToolStripButtonRemoveContact.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonRemoveContact.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonRemoveContact.Name = "ToolStripButtonRemoveContact"
        Me.ToolStripButtonRemoveContact.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonRemoveContact.Text = "û"
        Me.ToolStripButtonRemoveContact.ToolTipText = "Remove contact..."
        '
        'TabPageBank
        '
        Me.TabPageBank.Controls.Add(Me.lblSwift)
        Me.TabPageBank.Controls.Add(Me.tbSwift)
        Me.TabPageBank.Controls.Add(Me.lblBankAccount)
        Me.TabPageBank.Controls.Add(Me.tbBankAccount)
        Me.TabPageBank.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBank.Name = "TabPageBank"
        Me.TabPageBank.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBank.Size = New System.Drawing.Size(387, 194)
        Me.TabPageBank.TabIndex = 0
        Me.TabPageBank.Text = "Bank account"
        Me.TabPageBank.UseVisualStyleBackColor = True
        '
        'lblSwift
        '
        Me.lblSwift.AutoSize = True
        Me.lblSwift.Location = New System.Drawing.Point(6, 35)
        Me.lblSwift.Name = "lblSwift"
        Me.lblSwift.Size = New System.Drawing.Size(71, 13)
        Me.lblSwift.TabIndex = 16
        Me.lblSwift.Text = "SWIFT code:"
        '
        'tbSwift
        '
        Me.tbSwift.Location = New System.Drawing.Point(89, 32)
        Me.tbSwift.Name = "tbSwift"
        Me.tbSwift.Size = New System.Drawing.Size(120, 20)
        Me.tbSwift.TabIndex = 15
        '
        'lblBankAccount
        '
        Me.lblBankAccount.AutoSize = True
        Me.lblBankAccount.Location = New System.Drawing.Point(6, 9)
        Me.lblBankAccount.Name = "lblBankAccount"
        Me.lblBankAccount.Size = New System.Drawing.Size(77, 13)
        Me.lblBankAccount.TabIndex = 14
        Me.lblBankAccount.Text = "Bank account:"
        '
        'tbBankAccount
        '
        Me.tbBankAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbBankAccount.Location = New System.Drawing.Point(89, 6)
        Me.tbBankAccount.Name = "tbBankAccount"
        Me.tbBankAccount.Size = New System.Drawing.Size(292, 20)
        Me.tbBankAccount.TabIndex = 13
        '
        'ToolStripOrganisation
        '
        Me.ToolStripOrganisation.BackgroundImage = My.Resources.Resources.Background
        Me.ToolStripOrganisation.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripOrganisation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonPrint})
        Me.ToolStripOrganisation.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripOrganisation.Name = "ToolStripOrganisation"
        Me.ToolStripOrganisation.Size = New System.Drawing.Size(419, 27)
        Me.ToolStripOrganisation.TabIndex = 15
        Me.ToolStripOrganisation.Text = "ToolStripOrganisation"
        '
        'ToolStripButtonPrint
        '
        Me.ToolStripButtonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPrint.Image = CType(resources.GetObject("ToolStripButtonPrint.Image"), System.Drawing.Image)
        Me.ToolStripButtonPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPrint.Name = "ToolStripButtonPrint"
        Me.ToolStripButtonPrint.Size = New System.Drawing.Size(24, 24)
        Me.ToolStripButtonPrint.Text = "&Print"
        '
        'DialogOrganisation
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(419, 401)
        Me.Controls.Add(Me.ToolStripOrganisation)
        Me.Controls.Add(Me.TabControlDetails)
        Me.Controls.Add(Me.lblRole)
        Me.Controls.Add(Me.cmbRole)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.lblAbreviation)
        Me.Controls.Add(Me.tbAbreviation)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.tbName)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogOrganisation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Organisation"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControlDetails.ResumeLayout(False)
        Me.TabPageAddresses.ResumeLayout(False)
        Me.TabPageAddresses.PerformLayout()
        Me.ToolStripAddresses.ResumeLayout(False)
        Me.ToolStripAddresses.PerformLayout()
        Me.TabPageTelephoneNumbers.ResumeLayout(False)
        Me.TabPageTelephoneNumbers.PerformLayout()
        Me.ToolStripTelephoneNumbers.ResumeLayout(False)
        Me.ToolStripTelephoneNumbers.PerformLayout()
        Me.TabPageEmails.ResumeLayout(False)
        Me.TabPageEmails.PerformLayout()
        Me.ToolStripEmails.ResumeLayout(False)
        Me.ToolStripEmails.PerformLayout()
        Me.TabPageWebsites.ResumeLayout(False)
        Me.TabPageWebsites.PerformLayout()
        Me.ToolStripWebsites.ResumeLayout(False)
        Me.ToolStripWebsites.PerformLayout()
        Me.TabPageContacts.ResumeLayout(False)
        Me.TabPageContacts.PerformLayout()
        Me.ToolStripContacts.ResumeLayout(False)
        Me.ToolStripContacts.PerformLayout()
        Me.TabPageBank.ResumeLayout(False)
        Me.TabPageBank.PerformLayout()
        Me.ToolStripOrganisation.ResumeLayout(False)
        Me.ToolStripOrganisation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents tbName As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblAbreviation As System.Windows.Forms.Label
    Friend WithEvents tbAbreviation As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents cmbType As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblRole As System.Windows.Forms.Label
    Friend WithEvents cmbRole As BrareDex.LogFramer.ComboBoxSelectIndex
    Friend WithEvents TabControlDetails As System.Windows.Forms.TabControl
    Friend WithEvents TabPageBank As System.Windows.Forms.TabPage
    Friend WithEvents lblSwift As System.Windows.Forms.Label
    Friend WithEvents tbSwift As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents lblBankAccount As System.Windows.Forms.Label
    Friend WithEvents tbBankAccount As BrareDex.LogFramer.TextBoxLF
    Friend WithEvents TabPageContacts As System.Windows.Forms.TabPage
    Friend WithEvents TabPageAddresses As System.Windows.Forms.TabPage
    Friend WithEvents TabPageTelephoneNumbers As System.Windows.Forms.TabPage
    Friend WithEvents TabPageEmails As System.Windows.Forms.TabPage
    Friend WithEvents TabPageWebsites As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripAddresses As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewAddress As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditAddress As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveAddress As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripTelephoneNumbers As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewTelephoneNumber As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditTelephoneNumber As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveTelephoneNumber As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripEmails As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonSendEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripWebsites As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewWebsite As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditWebsite As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveWebsite As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonVisitWebsite As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContacts As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonNewContact As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonEditContact As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRemoveContact As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripOrganisation As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonPrint As System.Windows.Forms.ToolStripButton
End Class
