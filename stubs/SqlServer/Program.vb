' Stand-in for SQL Server: listens on 127.0.0.1 (port and data folder are settings) and serves each connection on its own thread.
Imports System.Configuration
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    ' Arguments: [--port N] [--data DIR] [--seed] [--seed-only]; defaults from app.config (Port, DataFolder).
    Function Main(args As String()) As Integer
        Dim port = CInt(If(ConfigurationManager.AppSettings("Port"), "14330"))
        ' the config's folder is relative to the program, a command-line one to the current folder
        Dim dataDir = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(ConfigurationManager.AppSettings("DataFolder"), "data"))
        Dim seed = False, seedOnly = False
        For i = 0 To args.Length - 1
            Select Case args(i).ToLowerInvariant
                Case "--port" : i += 1 : port = CInt(args(i))
                Case "--data" : i += 1 : dataDir = args(i)
                Case "--seed" : seed = True
                Case "--seed-only" : seed = True : seedOnly = True
            End Select
        Next
        Session.DataDir = IO.Path.GetFullPath(dataDir)
        Funcs.Register()
        If seed OrElse Not IO.Directory.Exists(Session.DataDir) OrElse IO.Directory.GetFiles(Session.DataDir, "*.db").Length = 0 Then
            SeedData.Load(port)
            Console.WriteLine("seeded {0}", Session.DataDir)
        End If
        If seedOnly Then Return 0
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1,{0}, data in {1}", port, Session.DataDir)
        Dim n = 50
        While True
            Dim c = listener.AcceptTcpClient()
            c.NoDelay = True
            n += 1
            Dim conn As New TdsConnection(c, n)
            Dim t As New Thread(AddressOf conn.Run) With {.IsBackground = True}
            t.Start()
        End While
        Return 0
    End Function
End Module
