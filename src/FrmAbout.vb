Public Class FrmAbout
    Private Sub FrmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblTitle.Text = My.Application.Info.ProductName
        LblVersion.Text = "Version " & My.Application.Info.Version.ToString
        LblCopyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
