''' <summary>
''' Tools > Options (tab 0) and Tools > Customize (tab 1). The options page edits the default
''' fonts, currency and indicator type and the warning before linked items are deleted; the
''' customize page edits the singular and plural names of the four levels. OK writes them to
''' My.Settings. Reload is True after OK when a changed setting shows in the grid (fonts, currency,
''' level names), so the caller rebuilds the section titles and the grid.
''' </summary>
Public Class DialogSettings

    Private boolReload As Boolean
    Private fntDefault As Font
    Private fntDefaultUI As Font

    Public Property Reload() As Boolean
        Get
            Return boolReload
        End Get
        Set(ByVal value As Boolean)
            boolReload = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LoadItems()

    End Sub

    Public Sub LoadItems()

        fntDefault = My.Settings.setDefaultFont
        fntDefaultUI = My.Settings.setDefaultFontUI
        tbDefaultFont.Text = FontText(fntDefault)
        tbDefaultFontUI.Text = FontText(fntDefaultUI)

        With cmbDefaultCurrency
            .DataSource = frmLogFrame.LogFrame.CurrencyCodesList
            .ValueMember = "Id"
            .DisplayMember = "Value"
            .SelectedValue = My.Settings.setDefaultCurrency
        End With

        ' The same response-type codes that Indicator.ResponseType takes.
        With cmbDefaultIndType
            .DataSource = New Indicator().ListResponseTypes
            .ValueMember = "Id"
            .DisplayMember = "Value"
            .SelectedValue = My.Settings.setDefaultIndType
        End With

        chkWarnLinkedObjDelete.Checked = My.Settings.setWarnLinkedObjDelete

        tbStruct1sing.Text = My.Settings.setStruct1sing
        tbStruct2sing.Text = My.Settings.setStruct2sing
        tbStruct3sing.Text = My.Settings.setStruct3sing
        tbStruct4sing.Text = My.Settings.setStruct4sing
        tbStruct1.Text = My.Settings.setStruct1
        tbStruct2.Text = My.Settings.setStruct2
        tbStruct3.Text = My.Settings.setStruct3
        tbStruct4.Text = My.Settings.setStruct4

    End Sub

    Private Function FontText(ByVal fnt As Font) As String
        If fnt Is Nothing Then Return ""
        Return fnt.Name & ", " & fnt.SizeInPoints.ToString & " pt"
    End Function

    Private Function SelectFont(ByVal fnt As Font) As Font
        With FontDialogSettings
            If fnt IsNot Nothing Then .Font = fnt
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Return .Font
            End If
        End With
        Return fnt
    End Function

    Private Sub btnDefaultFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultFont.Click
        fntDefault = SelectFont(fntDefault)
        tbDefaultFont.Text = FontText(fntDefault)
    End Sub

    Private Sub btnDefaultFontUI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaultFontUI.Click
        fntDefaultUI = SelectFont(fntDefaultUI)
        tbDefaultFontUI.Text = FontText(fntDefaultUI)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        With My.Settings
            If fntDefault IsNot .setDefaultFont Or fntDefaultUI IsNot .setDefaultFontUI Then Reload = True
            If cmbDefaultCurrency.SelectedValue IsNot Nothing AndAlso cmbDefaultCurrency.SelectedValue <> .setDefaultCurrency Then Reload = True
            If tbStruct1sing.Text <> .setStruct1sing Or tbStruct2sing.Text <> .setStruct2sing Or _
                tbStruct3sing.Text <> .setStruct3sing Or tbStruct4sing.Text <> .setStruct4sing Or _
                tbStruct1.Text <> .setStruct1 Or tbStruct2.Text <> .setStruct2 Or _
                tbStruct3.Text <> .setStruct3 Or tbStruct4.Text <> .setStruct4 Then Reload = True

            .setDefaultFont = fntDefault
            .setDefaultFontUI = fntDefaultUI
            If cmbDefaultCurrency.SelectedValue IsNot Nothing Then .setDefaultCurrency = cmbDefaultCurrency.SelectedValue
            If cmbDefaultIndType.SelectedValue IsNot Nothing Then .setDefaultIndType = cmbDefaultIndType.SelectedValue
            .setWarnLinkedObjDelete = chkWarnLinkedObjDelete.Checked

            .setStruct1sing = tbStruct1sing.Text
            .setStruct2sing = tbStruct2sing.Text
            .setStruct3sing = tbStruct3sing.Text
            .setStruct4sing = tbStruct4sing.Text
            .setStruct1 = tbStruct1.Text
            .setStruct2 = tbStruct2.Text
            .setStruct3 = tbStruct3.Text
            .setStruct4 = tbStruct4.Text
        End With

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
