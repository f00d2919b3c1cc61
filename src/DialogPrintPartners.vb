Public Class DialogPrintPartners

    ' Provides public properties and methods to the Form that allow other classes
    ' working with this form to retrieve information that it gathers from the user.

    Private intIndex As Integer


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        With cmbSelectPartner
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            ' List-only style stops free typing, so the selection is always a listed entry.
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' Item i holds Partners(i), so the combo index doubles as the partner index.
            For i As Integer = 0 To frmLogFrame.LogFrame.Partners.Count - 1
                .Items.Add(frmLogFrame.LogFrame.Partners(i).FullName)
            Next
            .Items.Add("- all -")
            ' Setting this raises SelectedIndexChanged, so PartnerIndex starts at Partners.Count,
            ' the "- all -" entry; with 3 partners it starts at 3.
            .SelectedIndex = .Items.Count - 1
        End With

    End Sub

    Public Property PartnerIndex() As Integer
        Get
            Return intIndex
        End Get
        Set(ByVal value As Integer)
            intIndex = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub cmbSelectPartner_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSelectPartner.SelectedIndexChanged

        PartnerIndex = cmbSelectPartner.SelectedIndex

    End Sub
End Class
