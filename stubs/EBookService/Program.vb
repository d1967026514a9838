' Stand-in for the e-Defter SOAP service (DefterSoap): answers the program's BasicHttpBinding client on 127.0.0.1.
Imports System.Configuration
Imports System.IO
Imports System.IO.Compression
Imports System.Net

Module Program
    Private ReadOnly Tns As XNamespace = "http://tempuri.org/"
    Private ReadOnly Soap11 As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly Soap12 As XNamespace = "http://www.w3.org/2003/05/soap-envelope"
    Private DataDir As String
    Private ReadOnly Users As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ' Arguments: [--port N] [--data DIR] [--users user=password;...]; defaults from app.config (Port, DataFolder, Users).
    Function Main(args As String()) As Integer
        Dim port = CInt(If(ConfigurationManager.AppSettings("Port"), "18701"))
        ' the config's folder is relative to the program, a command-line one to the current folder
        DataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(ConfigurationManager.AppSettings("DataFolder"), "data"))
        Dim userList = If(ConfigurationManager.AppSettings("Users"), "")
        For i = 0 To args.Length - 2
            Select Case args(i).ToLowerInvariant
                Case "--port" : i += 1 : port = CInt(args(i))
                Case "--data" : i += 1 : DataDir = args(i)
                Case "--users" : i += 1 : userList = args(i)
            End Select
        Next
        DataDir = Path.GetFullPath(DataDir)
        Directory.CreateDirectory(Path.Combine(DataDir, "files"))
        For Each pair In userList.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim p = pair.IndexOf("="c)
            If p > 0 Then Users(pair.Substring(0, p).Trim()) = pair.Substring(p + 1)
        Next
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Prefixes.Add(String.Format("http://localhost:{0}/", port))
        listener.Start()
        Console.WriteLine("e-Defter service stand-in on http://127.0.0.1:{0}/, data in {1}", port, DataDir)
        While True
            Dim ctx = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
        End While
        Return 0
    End Function

    Private Sub Serve(ctx As HttpListenerContext)
        Dim soapNs = Soap11
        Dim status = 200
        Dim reply As XElement
        Try
            If ctx.Request.HttpMethod <> "POST" Then
                Write(ctx, 200, "text/plain; charset=utf-8", Text.Encoding.UTF8.GetBytes("DefterSoap"))
                Return
            End If
            Dim envelope As XDocument
            Using s = ctx.Request.InputStream
                envelope = XDocument.Load(s)
            End Using
            soapNs = envelope.Root.Name.Namespace
            Dim op = envelope.Root.Element(soapNs + "Body").Elements().First()
            Console.WriteLine("{0:HH:mm:ss} {1}", DateTime.Now, op.Name.LocalName)
            reply = Answer(op.Name.LocalName, Function(n) CStr(op.Element(Tns + n)))
        Catch ex As Exception
            status = 500
            reply = Fault(soapNs, ex.Message)
        End Try
        Dim doc As New XElement(soapNs + "Envelope", New XAttribute(XNamespace.Xmlns + "s", soapNs), New XElement(soapNs + "Body", reply))
        Dim bytes = Text.Encoding.UTF8.GetBytes(doc.ToString(SaveOptions.DisableFormatting))
        Write(ctx, status, If(soapNs = Soap12, "application/soap+xml; charset=utf-8", "text/xml; charset=utf-8"), bytes)
    End Sub

    ' The operation's response element, as the client's response body data contract reads it.
    Private Function Answer(op As String, arg As Func(Of String, String)) As XElement
        Select Case op
            Case "AuthenticateUser", "AuthenticateUserAd"
                Dim known As String = Nothing
                Dim ok = Users.TryGetValue(If(arg("userID"), ""), known)
                ' an Active Directory user is sent with no password: being on the list is enough
                If op = "AuthenticateUser" Then ok = ok AndAlso known = If(arg("padw"), "")
                Return Response(op, ok, New XElement(Tns + "padw", arg("padw")))
            Case "SaveProxy2Service"
                Return Response(op, Save("proxy.xml", arg, "ProxyAddress", "ProxyPort", "ProxyUser", "ProxyPad"))
            Case "SaveTimeStamp2Service"
                Return Response(op, Save("timestamp.xml", arg, "TimeStampAddress", "TimeStampUser", "TimeStampPad"))
            Case "GetFileFromServer"
                Dim content = ReadHeldFile(If(arg("FileName"), ""))
                Return New XElement(Tns + (op & "Response"), If(content Is Nothing, Nothing, New XElement(Tns + (op & "Result"), Convert.ToBase64String(content))))
        End Select
        Throw New NotSupportedException("The stand-in does not serve " & op & ".")
    End Function

    Private Function Response(op As String, result As Boolean, ParamArray more As Object()) As XElement
        Return New XElement(Tns + (op & "Response"), New XElement(Tns + (op & "Result"), If(result, "true", "false")), more)
    End Function

    ' Keeps the values sent, one element each, in a file of the data folder.
    Private Function Save(file As String, arg As Func(Of String, String), ParamArray names As String()) As Boolean
        Dim x As New XElement("settings", names.Select(Function(n) New XElement(n, arg(n))))
        x.Save(Path.Combine(DataDir, file))
        Return True
    End Function

    ' A file under data/files, by its path with the drive and root left off, else by its name; a zip asked for and
    ' held only as its .xml comes zipped.
    Private Function ReadHeldFile(name As String) As Byte()
        Dim rel = name.Replace("\"c, "/"c)
        If rel.Length > 1 AndAlso rel(1) = ":"c Then rel = rel.Substring(2)
        rel = rel.TrimStart("/"c)
        Dim filesDir = Path.Combine(DataDir, "files")
        For Each candidate In {Path.Combine(filesDir, rel), Path.Combine(filesDir, Path.GetFileName(rel))}
            Dim full = Path.GetFullPath(candidate)
            If Not full.StartsWith(filesDir & Path.DirectorySeparatorChar) Then Continue For
            If File.Exists(full) Then Return File.ReadAllBytes(full)
            Dim xml = Path.ChangeExtension(full, ".xml")
            If full.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) AndAlso File.Exists(xml) Then
                Using ms As New MemoryStream()
                    Using zip As New ZipArchive(ms, ZipArchiveMode.Create, True)
                        Using w = zip.CreateEntry(Path.GetFileName(xml)).Open()
                            Dim b = File.ReadAllBytes(xml)
                            w.Write(b, 0, b.Length)
                        End Using
                    End Using
                    Return ms.ToArray()
                End Using
            End If
        Next
        Return Nothing
    End Function

    Private Function Fault(soapNs As XNamespace, message As String) As XElement
        If soapNs = Soap12 Then
            Return New XElement(soapNs + "Fault",
                New XElement(soapNs + "Code", New XElement(soapNs + "Value", "s:Receiver")),
                New XElement(soapNs + "Reason", New XElement(soapNs + "Text", New XAttribute(XNamespace.Xml + "lang", "en"), message)))
        End If
        Return New XElement(soapNs + "Fault", New XElement("faultcode", "s:Server"), New XElement("faultstring", message))
    End Function

    Private Sub Write(ctx As HttpListenerContext, status As Integer, contentType As String, bytes As Byte())
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub
End Module
