Public Class FrmSplash
    Public Clicked As Boolean

    Private Sub FrmSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LblCopyright.Text = My.Application.Info.Copyright
        ' The label's designer text serves as the format string, with slots 0 to 3 receiving
        ' major, minor, build and revision.
        LblVersion.Text = String.Format(LblVersion.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)
    End Sub

    ''' <summary>
    ''' Clicks landing on either label never raise this.
    ''' </summary>
    Private Sub FrmSplash_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick
        ' Nothing in this form resets the flag.
        Clicked = True
    End Sub
End Class
