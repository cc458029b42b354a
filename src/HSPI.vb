Public Class HSPI
    ''' <summary>
    ''' Links to the HS named in the settings; False when it cannot be reached or refuses the login.
    ''' </summary>
    Public Shared Function Link_To_HS() As Boolean
        host = HomeSeerAPI.HSConnection.Connect(My.Settings.Host, My.Settings.UserName, My.Settings.Password)
        Return host IsNot Nothing
    End Function
End Class
