''' <summary>
''' Shown by the application model (My.Application) while the main form loads. The splash image
''' is the form's background; the product name and version come from the assembly information.
''' </summary>
Public NotInheritable Class SplashScreenLF

    Private Sub SplashScreenLF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        With My.Application.Info
            lblApplicationTitle.Text = .ProductName

            lblVersion.Text = String.Format(lblVersion.Text, .Version.Major, .Version.Minor)
        End With

    End Sub

End Class
