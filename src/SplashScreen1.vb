Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Version.Text = System.String.Format(Version.Text, _
                    My.Application.Info.Version.Major, _
                    My.Application.Info.Version.Minor)

        Copyright.Text = My.Application.Info.Copyright
    End Sub

End Class
