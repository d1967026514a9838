' Stand-in for the cloud storage of the archived books: a small SOAP 1.1 service over HTTP on 127.0.0.1 that keeps each
' account's files under <data>/<company code>/<user>/ (its password kept there on first use) and answers its quota.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Xml

Module Program
    Private DataDir As String
    Private QuotaMB As Long
    Private ReadOnly Gate As New Object
    Private Const NS As String = "urn:edefter:cloud"

    ' Arguments: [--port N] [--data DIR] [--quota MB]; defaults from app.config.
    ' POST <soap:Envelope><soap:Body><Operation xmlns="urn:edefter:cloud"><company/><user/><password/>...</Operation>;
    ' operations: Test, Quota, Upload (path, data base64), Download (path), Delete (path, archive), Move (source, target, overwrite).
    Function Main(args As String()) As Integer
        Dim port = CInt(If(ConfigurationManager.AppSettings("Port"), "18705"))
        DataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(ConfigurationManager.AppSettings("DataFolder"), "data"))
        QuotaMB = CLng(If(ConfigurationManager.AppSettings("QuotaMB"), "1024"))
        For i = 0 To args.Length - 2
            Select Case args(i).ToLowerInvariant
                Case "--port" : i += 1 : port = CInt(args(i))
                Case "--data" : i += 1 : DataDir = args(i)
                Case "--quota" : i += 1 : QuotaMB = CLng(args(i))
            End Select
        Next
        DataDir = Path.GetFullPath(DataDir)
        Directory.CreateDirectory(DataDir)
        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Prefixes.Add(String.Format("http://localhost:{0}/", port))
        listener.Start()
        Console.WriteLine("cloud storage stand-in on http://127.0.0.1:{0}/, files in {1}", port, DataDir)
        While True
            Dim ctx = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
        End While
        Return 0
    End Function

    Private Sub Serve(ctx As HttpListenerContext)
        Dim op = "Fault", result = "", fault = ""
        Try
            Dim doc As New XmlDocument With {.XmlResolver = Nothing}
            doc.Load(ctx.Request.InputStream)
            Dim req = CType(doc.GetElementsByTagName("Body", "http://schemas.xmlsoap.org/soap/envelope/")(0).FirstChild, XmlElement)
            op = req.LocalName
            Dim arg = Function(n As String) If(req(n, NS)?.InnerText, "")
            SyncLock Gate
                Dim account = OpenAccount(arg("company"), arg("user"), arg("password"))
                Select Case op
                    Case "Test"
                        result = "OK"
                    Case "Quota"
                        result = QuotaMB.ToString & " " & Math.Ceiling(Used(account) / 1048576.0).ToString
                    Case "Upload"
                        Dim data = Convert.FromBase64String(arg("data"))
                        If Used(account) + data.Length > QuotaMB * 1048576 Then Throw New Exception("Kota aşıldı.")
                        Dim f = FileOf(account, arg("path"))
                        Directory.CreateDirectory(Path.GetDirectoryName(f))
                        File.WriteAllBytes(f, data)
                        result = "OK"
                    Case "Download"
                        Dim f = FileOf(account, arg("path"))
                        If Not File.Exists(f) Then Throw New FileNotFoundException("Dosya bulunamadı: " & arg("path"))
                        result = Convert.ToBase64String(File.ReadAllBytes(f))
                    Case "Delete"
                        Dim f = FileOf(account, arg("path"))
                        If Not File.Exists(f) Then Throw New FileNotFoundException("Dosya bulunamadı: " & arg("path"))
                        If arg("archive") = "true" Then
                            MoveTo(f, FileOf(account, "_silinenler/" & arg("path")), True)
                        Else
                            File.Delete(f)
                        End If
                        result = "OK"
                    Case "Move"
                        Dim f = FileOf(account, arg("source"))
                        If Not File.Exists(f) Then Throw New FileNotFoundException("Dosya bulunamadı: " & arg("source"))
                        MoveTo(f, FileOf(account, arg("target")), arg("overwrite") = "true")
                        result = "OK"
                    Case Else
                        Throw New Exception("Bilinmeyen işlem: " & op)
                End Select
            End SyncLock
        Catch ex As Exception
            fault = ex.Message
        End Try
        Dim body = "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
            If(fault = "", "<" & op & "Response xmlns=""" & NS & """><result>" & System.Security.SecurityElement.Escape(result) & "</result></" & op & "Response>",
               "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>" & System.Security.SecurityElement.Escape(fault) & "</faultstring></soap:Fault>") &
            "</soap:Body></soap:Envelope>"
        Dim bytes = Text.Encoding.UTF8.GetBytes(body)
        Try
            ctx.Response.StatusCode = If(fault = "", 200, 500)
            ctx.Response.ContentType = "text/xml; charset=utf-8"
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
        Catch
        End Try
    End Sub

    ' The account's folder; its password is kept on first use and must match afterwards.
    Private Function OpenAccount(company As String, user As String, password As String) As String
        If company = "" OrElse user = "" Then Throw New UnauthorizedAccessException("Kurum kodu ve kullanıcı adı gerekli.")
        Dim folder = FileOf(DataDir, company & "/" & user)
        Directory.CreateDirectory(folder)
        Dim pwFile = Path.Combine(folder, ".password")
        If Not File.Exists(pwFile) Then File.WriteAllText(pwFile, password)
        If File.ReadAllText(pwFile) <> password Then Throw New UnauthorizedAccessException("Kullanıcı adı veya şifre hatalı.")
        Return folder
    End Function

    ' A path inside the folder; names that would leave it are refused.
    Private Function FileOf(folder As String, relative As String) As String
        Dim full = Path.GetFullPath(Path.Combine(folder, relative.Replace("\"c, "/"c).TrimStart("/"c)))
        If Not full.StartsWith(Path.GetFullPath(folder), StringComparison.Ordinal) OrElse full.Contains(Path.DirectorySeparatorChar & ".password") Then Throw New UnauthorizedAccessException("Geçersiz yol: " & relative)
        Return full
    End Function

    Private Function Used(account As String) As Long
        Return New DirectoryInfo(account).GetFiles("*", SearchOption.AllDirectories).Where(Function(f) f.Name <> ".password").Sum(Function(f) f.Length)
    End Function

    Private Sub MoveTo(source As String, target As String, overwrite As Boolean)
        If File.Exists(target) Then
            If Not overwrite Then Throw New IOException("Hedef dosya var: " & Path.GetFileName(target))
            File.Delete(target)
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(target))
        File.Move(source, target)
    End Sub
End Module
