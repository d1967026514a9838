' Stand-in for the update server the program probes at start: accepts connections on 127.0.0.1 and answers each HTTP request.
Imports System.Configuration
Imports System.Net

Module Program
    ' Arguments: [--port N]; default from app.config (Port).
    Function Main(args As String()) As Integer
        Dim port = CInt(If(ConfigurationManager.AppSettings("Port"), "18703"))
        For i = 0 To args.Length - 2
            If args(i).ToLowerInvariant = "--port" Then i += 1 : port = CInt(args(i))
        Next
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Prefixes.Add(String.Format("http://localhost:{0}/", port))
        listener.Start()
        Console.WriteLine("update server stand-in on http://127.0.0.1:{0}/", port)
        While True
            Dim ctx = listener.GetContext()
            Console.WriteLine("{0:HH:mm:ss} {1} {2}", DateTime.Now, ctx.Request.HttpMethod, ctx.Request.RawUrl)
            Dim bytes = Text.Encoding.UTF8.GetBytes("update server")
            ctx.Response.ContentType = "text/plain; charset=utf-8"
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        End While
        Return 0
    End Function
End Module
