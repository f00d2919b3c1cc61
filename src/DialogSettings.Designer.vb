<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSettings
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TabControlSettings = New System.Windows.Forms.TabControl()
        Me.TabPageOptions = New System.Windows.Forms.TabPage()
        Me.TabPageCustomize = New System.Windows.Forms.TabPage()
        Me.lblDefaultFont = New System.Windows.Forms.Label()
        Me.tbDefaultFont = New System.Windows.Forms.TextBox()
        Me.btnDefaultFont = New System.Windows.Forms.Button()
        Me.lblDefaultFontUI = New System.Windows.Forms.Label()
        Me.tbDefaultFontUI = New System.Windows.Forms.TextBox()
        Me.btnDefaultFontUI = New System.Windows.Forms.Button()
        Me.lblDefaultCurrency = New System.Windows.Forms.Label()
        Me.cmbDefaultCurrency = New System.Windows.Forms.ComboBox()
        Me.lblDefaultIndType = New System.Windows.Forms.Label()
        Me.cmbDefaultIndType = New System.Windows.Forms.ComboBox()
        Me.chkWarnLinkedObjDelete = New System.Windows.Forms.CheckBox()
        Me.lblSingular = New System.Windows.Forms.Label()
        Me.lblPlural = New System.Windows.Forms.Label()
        Me.lblStruct1 = New System.Windows.Forms.Label()
        Me.tbStruct1sing = New System.Windows.Forms.TextBox()
        Me.tbStruct1 = New System.Windows.Forms.TextBox()
        Me.lblStruct2 = New System.Windows.Forms.Label()
        Me.tbStruct2sing = New System.Windows.Forms.TextBox()
        Me.tbStruct2 = New System.Windows.Forms.TextBox()
        Me.lblStruct3 = New System.Windows.Forms.Label()
        Me.tbStruct3sing = New System.Windows.Forms.TextBox()
        Me.tbStruct3 = New System.Windows.Forms.TextBox()
        Me.lblStruct4 = New System.Windows.Forms.Label()
        Me.tbStruct4sing = New System.Windows.Forms.TextBox()
        Me.tbStruct4 = New System.Windows.Forms.TextBox()
        Me.FontDialogSettings = New System.Windows.Forms.FontDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControlSettings.SuspendLayout()
        Me.TabPageOptions.SuspendLayout()
        Me.TabPageCustomize.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(310, 262)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 1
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
        'TabControlSettings
        '
        Me.TabControlSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlSettings.Controls.Add(Me.TabPageOptions)
        Me.TabControlSettings.Controls.Add(Me.TabPageCustomize)
        Me.TabControlSettings.Location = New System.Drawing.Point(12, 12)
        Me.TabControlSettings.Name = "TabControlSettings"
        Me.TabControlSettings.SelectedIndex = 0
        Me.TabControlSettings.Size = New System.Drawing.Size(444, 244)
        Me.TabControlSettings.TabIndex = 0
        '
        'TabPageOptions
        '
        Me.TabPageOptions.Controls.Add(Me.lblDefaultFont)
        Me.TabPageOptions.Controls.Add(Me.tbDefaultFont)
        Me.TabPageOptions.Controls.Add(Me.btnDefaultFont)
        Me.TabPageOptions.Controls.Add(Me.lblDefaultFontUI)
        Me.TabPageOptions.Controls.Add(Me.tbDefaultFontUI)
        Me.TabPageOptions.Controls.Add(Me.btnDefaultFontUI)
        Me.TabPageOptions.Controls.Add(Me.lblDefaultCurrency)
        Me.TabPageOptions.Controls.Add(Me.cmbDefaultCurrency)
        Me.TabPageOptions.Controls.Add(Me.lblDefaultIndType)
        Me.TabPageOptions.Controls.Add(Me.cmbDefaultIndType)
        Me.TabPageOptions.Controls.Add(Me.chkWarnLinkedObjDelete)
        Me.TabPageOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOptions.Name = "TabPageOptions"
        Me.TabPageOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOptions.Size = New System.Drawing.Size(436, 218)
        Me.TabPageOptions.TabIndex = 0
        Me.TabPageOptions.Text = "Options"
        Me.TabPageOptions.UseVisualStyleBackColor = True
        '
        'TabPageCustomize
        '
        Me.TabPageCustomize.Controls.Add(Me.lblSingular)
        Me.TabPageCustomize.Controls.Add(Me.lblPlural)
        Me.TabPageCustomize.Controls.Add(Me.lblStruct1)
        Me.TabPageCustomize.Controls.Add(Me.tbStruct1sing)
        Me.TabPageCustomize.Controls.Add(Me.tbStruct1)
        Me.TabPageCustomize.Controls.Add(Me.lblStruct2)
        Me.TabPageCustomize.Controls.Add(Me.tbStruct2sing)
        Me.TabPageCustomize.Controls.Add(Me.tbStruct2)
        Me.TabPageCustomize.Controls.Add(Me.lblStruct3)
        Me.TabPageCustomize.Controls.Add(Me.tbStruct3sing)
        Me.TabPageCustomize.Controls.Add(Me.tbStruct3)
        Me.TabPageCustomize.Controls.Add(Me.lblStruct4)
        Me.TabPageCustomize.Controls.Add(Me.tbStruct4sing)
        Me.TabPageCustomize.Controls.Add(Me.tbStruct4)
        Me.TabPageCustomize.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCustomize.Name = "TabPageCustomize"
        Me.TabPageCustomize.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCustomize.Size = New System.Drawing.Size(436, 218)
        Me.TabPageCustomize.TabIndex = 1
        Me.TabPageCustomize.Text = "Customize"
        Me.TabPageCustomize.UseVisualStyleBackColor = True
        '
        'lblDefaultFont
        '
        Me.lblDefaultFont.AutoSize = True
        Me.lblDefaultFont.Location = New System.Drawing.Point(6, 19)
        Me.lblDefaultFont.Name = "lblDefaultFont"
        Me.lblDefaultFont.Size = New System.Drawing.Size(108, 13)
        Me.lblDefaultFont.TabIndex = 0
        Me.lblDefaultFont.Text = "Default text font:"
        '
        'tbDefaultFont
        '
        Me.tbDefaultFont.ReadOnly = True
        Me.tbDefaultFont.Location = New System.Drawing.Point(150, 16)
        Me.tbDefaultFont.Name = "tbDefaultFont"
        Me.tbDefaultFont.Size = New System.Drawing.Size(240, 20)
        Me.tbDefaultFont.TabIndex = 1
        '
        'btnDefaultFont
        '
        Me.btnDefaultFont.Location = New System.Drawing.Point(396, 15)
        Me.btnDefaultFont.Name = "btnDefaultFont"
        Me.btnDefaultFont.Size = New System.Drawing.Size(30, 22)
        Me.btnDefaultFont.TabIndex = 2
        Me.btnDefaultFont.Text = "..."
        Me.btnDefaultFont.UseVisualStyleBackColor = True
        '
        'lblDefaultFontUI
        '
        Me.lblDefaultFontUI.AutoSize = True
        Me.lblDefaultFontUI.Location = New System.Drawing.Point(6, 49)
        Me.lblDefaultFontUI.Name = "lblDefaultFontUI"
        Me.lblDefaultFontUI.Size = New System.Drawing.Size(120, 13)
        Me.lblDefaultFontUI.TabIndex = 3
        Me.lblDefaultFontUI.Text = "User interface font:"
        '
        'tbDefaultFontUI
        '
        Me.tbDefaultFontUI.ReadOnly = True
        Me.tbDefaultFontUI.Location = New System.Drawing.Point(150, 46)
        Me.tbDefaultFontUI.Name = "tbDefaultFontUI"
        Me.tbDefaultFontUI.Size = New System.Drawing.Size(240, 20)
        Me.tbDefaultFontUI.TabIndex = 4
        '
        'btnDefaultFontUI
        '
        Me.btnDefaultFontUI.Location = New System.Drawing.Point(396, 45)
        Me.btnDefaultFontUI.Name = "btnDefaultFontUI"
        Me.btnDefaultFontUI.Size = New System.Drawing.Size(30, 22)
        Me.btnDefaultFontUI.TabIndex = 5
        Me.btnDefaultFontUI.Text = "..."
        Me.btnDefaultFontUI.UseVisualStyleBackColor = True
        '
        'lblDefaultCurrency
        '
        Me.lblDefaultCurrency.AutoSize = True
        Me.lblDefaultCurrency.Location = New System.Drawing.Point(6, 79)
        Me.lblDefaultCurrency.Name = "lblDefaultCurrency"
        Me.lblDefaultCurrency.Size = New System.Drawing.Size(102, 13)
        Me.lblDefaultCurrency.TabIndex = 6
        Me.lblDefaultCurrency.Text = "Default currency:"
        '
        'cmbDefaultCurrency
        '
        Me.cmbDefaultCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefaultCurrency.FormattingEnabled = True
        Me.cmbDefaultCurrency.Location = New System.Drawing.Point(150, 76)
        Me.cmbDefaultCurrency.Name = "cmbDefaultCurrency"
        Me.cmbDefaultCurrency.Size = New System.Drawing.Size(276, 21)
        Me.cmbDefaultCurrency.TabIndex = 7
        '
        'lblDefaultIndType
        '
        Me.lblDefaultIndType.AutoSize = True
        Me.lblDefaultIndType.Location = New System.Drawing.Point(6, 109)
        Me.lblDefaultIndType.Name = "lblDefaultIndType"
        Me.lblDefaultIndType.Size = New System.Drawing.Size(138, 13)
        Me.lblDefaultIndType.TabIndex = 8
        Me.lblDefaultIndType.Text = "Default indicator type:"
        '
        'cmbDefaultIndType
        '
        Me.cmbDefaultIndType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefaultIndType.FormattingEnabled = True
        Me.cmbDefaultIndType.Location = New System.Drawing.Point(150, 106)
        Me.cmbDefaultIndType.Name = "cmbDefaultIndType"
        Me.cmbDefaultIndType.Size = New System.Drawing.Size(276, 21)
        Me.cmbDefaultIndType.TabIndex = 9
        '
        'chkWarnLinkedObjDelete
        '
        Me.chkWarnLinkedObjDelete.AutoSize = True
        Me.chkWarnLinkedObjDelete.Location = New System.Drawing.Point(9, 141)
        Me.chkWarnLinkedObjDelete.Name = "chkWarnLinkedObjDelete"
        Me.chkWarnLinkedObjDelete.Size = New System.Drawing.Size(300, 17)
        Me.chkWarnLinkedObjDelete.TabIndex = 10
        Me.chkWarnLinkedObjDelete.Text = "Warn before deleting items that have linked items"
        Me.chkWarnLinkedObjDelete.UseVisualStyleBackColor = True
        '
        'lblSingular
        '
        Me.lblSingular.AutoSize = True
        Me.lblSingular.Location = New System.Drawing.Point(100, 12)
        Me.lblSingular.Name = "lblSingular"
        Me.lblSingular.Size = New System.Drawing.Size(48, 13)
        Me.lblSingular.TabIndex = 0
        Me.lblSingular.Text = "Singular"
        '
        'lblPlural
        '
        Me.lblPlural.AutoSize = True
        Me.lblPlural.Location = New System.Drawing.Point(260, 12)
        Me.lblPlural.Name = "lblPlural"
        Me.lblPlural.Size = New System.Drawing.Size(36, 13)
        Me.lblPlural.TabIndex = 1
        Me.lblPlural.Text = "Plural"
        '
        'lblStruct1
        '
        Me.lblStruct1.AutoSize = True
        Me.lblStruct1.Location = New System.Drawing.Point(6, 35)
        Me.lblStruct1.Name = "lblStruct1"
        Me.lblStruct1.Size = New System.Drawing.Size(48, 13)
        Me.lblStruct1.TabIndex = 2
        Me.lblStruct1.Text = "Level 1:"
        '
        'tbStruct1sing
        '
        Me.tbStruct1sing.Location = New System.Drawing.Point(100, 32)
        Me.tbStruct1sing.Name = "tbStruct1sing"
        Me.tbStruct1sing.Size = New System.Drawing.Size(150, 20)
        Me.tbStruct1sing.TabIndex = 3
        '
        'tbStruct1
        '
        Me.tbStruct1.Location = New System.Drawing.Point(260, 32)
        Me.tbStruct1.Name = "tbStruct1"
        Me.tbStruct1.Size = New System.Drawing.Size(150, 20)
        Me.tbStruct1.TabIndex = 4
        '
        'lblStruct2
        '
        Me.lblStruct2.AutoSize = True
        Me.lblStruct2.Location = New System.Drawing.Point(6, 65)
        Me.lblStruct2.Name = "lblStruct2"
        Me.lblStruct2.Size = New System.Drawing.Size(48, 13)
        Me.lblStruct2.TabIndex = 5
        Me.lblStruct2.Text = "Level 2:"
        '
        'tbStruct2sing
        '
        Me.tbStruct2sing.Location = New System.Drawing.Point(100, 62)
        Me.tbStruct2sing.Name = "tbStruct2sing"
        Me.tbStruct2sing.Size = New System.Drawing.Size(150, 20)
        Me.tbStruct2sing.TabIndex = 6
        '
        'tbStruct2
        '
        Me.tbStruct2.Location = New System.Drawing.Point(260, 62)
        Me.tbStruct2.Name = "tbStruct2"
        Me.tbStruct2.Size = New System.Drawing.Size(150, 20)
        Me.tbStruct2.TabIndex = 7
        '
        'lblStruct3
        '
        Me.lblStruct3.AutoSize = True
        Me.lblStruct3.Location = New System.Drawing.Point(6, 95)
        Me.lblStruct3.Name = "lblStruct3"
        Me.lblStruct3.Size = New System.Drawing.Size(48, 13)
        Me.lblStruct3.TabIndex = 8
        Me.lblStruct3.Text = "Level 3:"
        '
        'tbStruct3sing
        '
        Me.tbStruct3sing.Location = New System.Drawing.Point(100, 92)
        Me.tbStruct3sing.Name = "tbStruct3sing"
        Me.tbStruct3sing.Size = New System.Drawing.Size(150, 20)
        Me.tbStruct3sing.TabIndex = 9
        '
        'tbStruct3
        '
        Me.tbStruct3.Location = New System.Drawing.Point(260, 92)
        Me.tbStruct3.Name = "tbStruct3"
        Me.tbStruct3.Size = New System.Drawing.Size(150, 20)
        Me.tbStruct3.TabIndex = 10
        '
        'lblStruct4
        '
        Me.lblStruct4.AutoSize = True
        Me.lblStruct4.Location = New System.Drawing.Point(6, 125)
        Me.lblStruct4.Name = "lblStruct4"
        Me.lblStruct4.Size = New System.Drawing.Size(48, 13)
        Me.lblStruct4.TabIndex = 11
        Me.lblStruct4.Text = "Level 4:"
        '
        'tbStruct4sing
        '
        Me.tbStruct4sing.Location = New System.Drawing.Point(100, 122)
        Me.tbStruct4sing.Name = "tbStruct4sing"
        Me.tbStruct4sing.Size = New System.Drawing.Size(150, 20)
        Me.tbStruct4sing.TabIndex = 12
        '
        'tbStruct4
        '
        Me.tbStruct4.Location = New System.Drawing.Point(260, 122)
        Me.tbStruct4.Name = "tbStruct4"
        Me.tbStruct4.Size = New System.Drawing.Size(150, 20)
        Me.tbStruct4.TabIndex = 13
        '
        'DialogSettings
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(468, 303)
        Me.Controls.Add(Me.TabControlSettings)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControlSettings.ResumeLayout(False)
        Me.TabPageOptions.ResumeLayout(False)
        Me.TabPageOptions.PerformLayout()
        Me.TabPageCustomize.ResumeLayout(False)
        Me.TabPageCustomize.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents TabControlSettings As System.Windows.Forms.TabControl
    Friend WithEvents TabPageOptions As System.Windows.Forms.TabPage
    Friend WithEvents TabPageCustomize As System.Windows.Forms.TabPage
    Friend WithEvents lblDefaultFont As System.Windows.Forms.Label
    Friend WithEvents tbDefaultFont As System.Windows.Forms.TextBox
    Friend WithEvents btnDefaultFont As System.Windows.Forms.Button
    Friend WithEvents lblDefaultFontUI As System.Windows.Forms.Label
    Friend WithEvents tbDefaultFontUI As System.Windows.Forms.TextBox
    Friend WithEvents btnDefaultFontUI As System.Windows.Forms.Button
    Friend WithEvents lblDefaultCurrency As System.Windows.Forms.Label
    Friend WithEvents cmbDefaultCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultIndType As System.Windows.Forms.Label
    Friend WithEvents cmbDefaultIndType As System.Windows.Forms.ComboBox
    Friend WithEvents chkWarnLinkedObjDelete As System.Windows.Forms.CheckBox
    Friend WithEvents lblSingular As System.Windows.Forms.Label
    Friend WithEvents lblPlural As System.Windows.Forms.Label
    Friend WithEvents lblStruct1 As System.Windows.Forms.Label
    Friend WithEvents tbStruct1sing As System.Windows.Forms.TextBox
    Friend WithEvents tbStruct1 As System.Windows.Forms.TextBox
    Friend WithEvents lblStruct2 As System.Windows.Forms.Label
    Friend WithEvents tbStruct2sing As System.Windows.Forms.TextBox
    Friend WithEvents tbStruct2 As System.Windows.Forms.TextBox
    Friend WithEvents lblStruct3 As System.Windows.Forms.Label
    Friend WithEvents tbStruct3sing As System.Windows.Forms.TextBox
    Friend WithEvents tbStruct3 As System.Windows.Forms.TextBox
    Friend WithEvents lblStruct4 As System.Windows.Forms.Label
    Friend WithEvents tbStruct4sing As System.Windows.Forms.TextBox
    Friend WithEvents tbStruct4 As System.Windows.Forms.TextBox
    Friend WithEvents FontDialogSettings As System.Windows.Forms.FontDialog

End Class
