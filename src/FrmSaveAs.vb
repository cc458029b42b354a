''' <summary>
''' Lets the caller tell OK from Cancel: each button sets DialogResult, then closes the form.
''' </summary>
Public Class FrmSaveAs
    Private Sub ButCancel_Click(sender As Object, e As EventArgs) Handles ButCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
