' Stand-in for the address service behind the plug-in's URL setting, which can't be reached here:
' it listens on the prefix given as its first argument (for example http://127.0.0.1:8080/) and
' answers every request with the caller's address, as the listener sees it, as plain text.
Module Program
    Sub Main(ByVal args() As String)
        Dim listener As New System.Net.HttpListener()
        listener.Prefixes.Add(args(0))
        listener.Start()
        Console.WriteLine("Listening on " & args(0))
        Do
            Dim context As System.Net.HttpListenerContext = listener.GetContext()
            Dim body As Byte() = System.Text.Encoding.ASCII.GetBytes(context.Request.RemoteEndPoint.Address.ToString())
            context.Response.ContentType = "text/plain"
            context.Response.ContentLength64 = body.Length
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub
End Module
