''' <summary>
''' Confirms an export to Word: OK sets the OK result, closes the dialog, and then has WordIO write
''' the main form's log frame grid into a new document, while Cancel only closes.
''' </summary>
Public Class DialogExportToWord

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'close dialog
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

        'do actual writing
        Dim objWordIO As New WordIO
        objWordIO.ExportLogFrameToNewDocument(frmLogFrame.dgLogFrame.Grid)

        objWordIO = Nothing
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
