' A plain stand-in for the vendor's two web services (systems list and licence registration).
' It listens on loopback only (http://localhost:<port>/) and is meant for local testing.

Public Module WebStub

    Private _networkFile As String

    Public Function Start(port As Integer, networkFile As String) As HttpListener
        _networkFile = networkFile
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://localhost:" & port & "/")
        listener.Start()
        Dim worker As New Thread(Sub() Serve(listener))
        worker.IsBackground = True
        worker.Start()
        Return listener
    End Function

    Private Sub Serve(listener As HttpListener)
        While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch
                Exit While ' listener stopped
            End Try
            Try
                Handle(ctx)
            Catch ex As Exception
                Console.WriteLine("error: " & ex.Message)
                Try
                    ctx.Response.Abort()
                Catch
                End Try
            End Try
        End While
    End Sub

    Private Sub Handle(ctx As HttpListenerContext)
        Dim method As String = ctx.Request.HttpMethod
        Dim path As String = ctx.Request.Url.AbsolutePath
        Console.WriteLine(method & " " & path)

        If String.Equals(method, "GET", StringComparison.OrdinalIgnoreCase) AndAlso
           String.Equals(path, "/iplist", StringComparison.OrdinalIgnoreCase) Then
            Reply(ctx, 200, "application/json", SystemsJson())
        ElseIf String.Equals(method, "POST", StringComparison.OrdinalIgnoreCase) AndAlso
               String.Equals(path, "/reg/checklicense", StringComparison.OrdinalIgnoreCase) Then
            ' The licence stand-in always refuses: 100 = invalid licence ID/password.
            Reply(ctx, 200, "text/plain", "error|100")
        Else
            Reply(ctx, 404, "text/plain", "not found")
        End If
    End Sub

    Private Function SystemsJson() As String
        Dim jss As New JavaScriptSerializer()
        Dim network = jss.Deserialize(Of Dictionary(Of String, Object))(File.ReadAllText(_networkFile))
        Dim list As New List(Of Dictionary(Of String, Object))
        If network.ContainsKey("systems") AndAlso network("systems") IsNot Nothing Then
            For Each s As Dictionary(Of String, Object) In network("systems")
                Dim sys As New Dictionary(Of String, Object)
                sys("wanip") = ""
                sys("localip") = Field(s, "localip")
                sys("machine") = Field(s, "machine")
                sys("port_num") = 10400
                sys("port_num_tools") = 0
                sys("last_seen") = Now
                sys("licenseID") = ""
                sys("IsSystem") = True
                sys("IsTools") = False
                sys("device") = Field(s, "device")
                list.Add(sys)
            Next
        End If
        Dim result As New Dictionary(Of String, Object)
        result("Name") = "WebStub"
        result("Version") = "1.0"
        result("Systems") = list
        Return jss.Serialize(result)
    End Function

    Private Function Field(d As Dictionary(Of String, Object), key As String) As String
        If d.ContainsKey(key) AndAlso d(key) IsNot Nothing Then Return d(key).ToString()
        Return ""
    End Function

    Private Sub Reply(ctx As HttpListenerContext, status As Integer, contentType As String, body As String)
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType & "; charset=utf-8"
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.OutputStream.Close()
    End Sub

    Sub Main(args As String())
        Dim port As Integer = 8089
        If args.Length > 0 Then port = Integer.Parse(args(0))
        Dim networkFile As String
        If args.Length > 1 Then
            networkFile = args(1)
        Else
            networkFile = Path.Combine("stubs", "HS", "zwave_network.json")
            If Not File.Exists(networkFile) Then
                networkFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "zwave_network.json")
            End If
        End If
        Start(port, networkFile)
        Console.WriteLine("WebStub listening on http://localhost:" & port & "/")
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Module
