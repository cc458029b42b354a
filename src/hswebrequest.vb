Public Class hswebrequest
    ''' <summary>
    ''' Sends the request and returns the answer's text, or Nothing when the request fails.
    ''' </summary>
    Public Function URLAction(ByVal url As String, ByVal method As String, ByVal data As String, ByVal headers As String, ByVal flag As Boolean) As String
        Try
            Using wc As New WebClient
                If method = "GET" Then Return wc.DownloadString(url)
                wc.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                Return wc.UploadString(url, method, data)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
