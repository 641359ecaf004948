' Stand-in for the shard's web site (http://www.shardsite.example/), which can't be had here.
' Started with a folder and a local port, it answers GET requests for any host name from that
' folder by path: a folder's path answers with its index.html, a missing file with 404.
' The patcher reaches it through http_proxy=http://127.0.0.1:<port>/.
Public Module PatchServer

    Sub Main(ByVal args() As String)
        Start(args(0), CInt(args(1)))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Start(ByVal folder As String, ByVal port As Integer) As HttpListener
        Dim Listener As New HttpListener
        ' The "+" prefix takes requests for every host name, as a proxy receives them.
        Listener.Prefixes.Add("http://+:" & port & "/")
        Listener.Start()
        Dim Server As New Threading.Thread(Sub() Serve(Listener, folder))
        Server.IsBackground = True
        Server.Start()
        Return Listener
    End Function

    Private Sub Serve(ByVal listener As HttpListener, ByVal folder As String)
        Do While listener.IsListening
            Dim Context As HttpListenerContext
            Try
                Context = listener.GetContext()
            Catch ex As Exception
                Return ' the listener was stopped
            End Try
            Dim LocalPath As String = Path.Combine(folder, Uri.UnescapeDataString(Context.Request.Url.AbsolutePath).TrimStart("/"c))
            If Directory.Exists(LocalPath) Then LocalPath = Path.Combine(LocalPath, "index.html")
            If File.Exists(LocalPath) Then
                Dim Data() As Byte = File.ReadAllBytes(LocalPath)
                Context.Response.ContentLength64 = Data.Length
                Context.Response.OutputStream.Write(Data, 0, Data.Length)
            Else
                Context.Response.StatusCode = 404
            End If
            Context.Response.Close()
        Loop
    End Sub
End Module
