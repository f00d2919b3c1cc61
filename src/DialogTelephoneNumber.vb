''' <summary>
''' Edits one telephone number. The fields are bound to the object itself, so the *LF
''' controls write into it and record their undo entries as they are edited.
''' </summary>
Public Class DialogTelephoneNumber

    Private TelephoneNumberBindingSource As New BindingSource

    Public Sub New(ByVal selTelephoneNumber As TelephoneNumber)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TelephoneNumberBindingSource.DataSource = selTelephoneNumber
        tbNumber.DataBindings.Add(New Binding("Text", TelephoneNumberBindingSource, "Number"))
        With cmbType
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' Type is an index into TypesList, so the list goes in before the binding.
            .DataSource = TelephoneNumber.TypesList
            .DataBindings.Add(New Binding("SelectedIndex", TelephoneNumberBindingSource, "Type"))
        End With
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
