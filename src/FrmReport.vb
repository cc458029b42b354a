''' <summary>
''' Report dialog with a type drop-down that opens preselected on its first entry; OK and Cancel
''' only set DialogResult and close.
''' </summary>
Public Class FrmReport

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmReport_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Index 0 needs at least one item in CmbType, otherwise this throws.
        CmbType.SelectedIndex = 0
    End Sub

    Private Sub ButHelp_Click(sender As Object, e As EventArgs)
        LaunchHelp()
    End Sub
End Class
