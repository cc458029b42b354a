''' <summary>
''' Fills the list with every saved layout name from AllLayouts when the dialog loads. OK with
''' nothing selected does nothing. Otherwise it removes every layout with that name, serializes the
''' remaining set into the Layouts setting, saves it and closes with OK. Cancel closes without
''' changes.
''' </summary>
Public Class DlgDeleteLayout
    ''' <summary>
    ''' The name of the layout that OK removed from the saved layouts.
    ''' </summary>
    Public ItemToDelete As String = ""

    Private Sub DlgDeleteLayout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each l As clslayout_item In AllLayouts.layout_list
            LstLayouts.Items.Add(l.layout_name)
        Next
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If LstLayouts.SelectedItem Is Nothing Then Exit Sub
        ItemToDelete = LstLayouts.SelectedItem
        AllLayouts.layout_list.RemoveAll(Function(l) l.layout_name = ItemToDelete)
        My.Settings.Layouts = json.Serialize(AllLayouts)
        My.Settings.Save()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
