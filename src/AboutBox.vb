Public NotInheritable Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set up the dialog text at runtime according to the application's assembly information.
        With My.Application.Info
            Me.Text = .Title
            ' The format gets the title as {0} and major, minor and build as {1} to {3}, so the
            ' revision number never appears.
            ApplicationTitle.Text = String.Format(My.Resources.AboutX0, .Title, .Version.Major, .Version.Minor, .Version.Build)
            Version.Text = String.Format(My.Resources.VersionX0, .Version.Major, .Version.Minor, .Version.Build)
            Copyright.Text = .Copyright
        End With
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
