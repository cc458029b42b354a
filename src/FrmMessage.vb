Public Class FrmMessage
    ''' <summary>
    ''' Shows the window without waiting for it, so the caller goes on working.
    ''' </summary>
    Public Sub ShowMessage(ByVal txt As String)
        LblMessage.Text = txt
        Show()
        Refresh()
    End Sub
End Class
