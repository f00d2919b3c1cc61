''' <summary>
''' Help > About: the product name, version and copyright from the assembly information.
''' </summary>
Public NotInheritable Class AboutLogframer

    Private Sub AboutLogframer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With My.Application.Info
            Me.Text = String.Format("About {0}", .ProductName)
            Me.LabelProductName.Text = .ProductName
            Me.LabelVersion.Text = String.Format("Version {0}", .Version.ToString)
            Me.LabelCopyright.Text = .Copyright
        End With

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
