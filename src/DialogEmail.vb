''' <summary>
''' Edits one e-mail address. The fields are bound to the object itself, so the *LF
''' controls write into it and record their undo entries as they are edited.
''' </summary>
Public Class DialogEmail

    Private EmailBindingSource As New BindingSource

    Public Sub New(ByVal selEmail As Email)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        EmailBindingSource.DataSource = selEmail
        tbEmailAddress.DataBindings.Add(New Binding("Text", EmailBindingSource, "EmailAddress"))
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
