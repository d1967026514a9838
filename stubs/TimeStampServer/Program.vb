' Stand-in for the time-stamp server: an RFC 3161 time-stamp authority over HTTP on 127.0.0.1, signing with its own test key.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports Org.BouncyCastle.Asn1.Cmp
Imports Org.BouncyCastle.Asn1.X509
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Math
Imports Org.BouncyCastle.OpenSsl
Imports Org.BouncyCastle.Security
Imports Org.BouncyCastle.Tsp
Imports Org.BouncyCastle.X509
Imports Org.BouncyCastle.X509.Store

Module Program
    Private DataDir As String
    Private ReadOnly Users As New Dictionary(Of String, String)
    Private Credit As Long
    ' stamps given per user, kept in issued.txt of the data folder
    Private ReadOnly Issued As New Dictionary(Of String, Long)
    Private TokenGenerator As TimeStampTokenGenerator
    Private ReadOnly Gate As New Object

    ' Arguments: [--port N] [--data DIR] [--users user=password;...] [--credit N]; defaults from app.config.
    ' POST application/timestamp-query answers application/timestamp-reply; GET ?credit answers the user's remaining credit.
    Function Main(args As String()) As Integer
        Dim port = CInt(If(ConfigurationManager.AppSettings("Port"), "18702"))
        ' the config's folder is relative to the program, a command-line one to the current folder
        DataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(ConfigurationManager.AppSettings("DataFolder"), "data"))
        Dim userList = If(ConfigurationManager.AppSettings("Users"), "")
        Credit = CLng(If(ConfigurationManager.AppSettings("Credit"), "1000"))
        For i = 0 To args.Length - 2
            Select Case args(i).ToLowerInvariant
                Case "--port" : i += 1 : port = CInt(args(i))
                Case "--data" : i += 1 : DataDir = args(i)
                Case "--users" : i += 1 : userList = args(i)
                Case "--credit" : i += 1 : Credit = CLng(args(i))
            End Select
        Next
        DataDir = Path.GetFullPath(DataDir)
        Directory.CreateDirectory(DataDir)
        For Each pair In userList.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim p = pair.IndexOf("="c)
            If p > 0 Then Users(pair.Substring(0, p).Trim()) = pair.Substring(p + 1)
        Next
        If File.Exists(IssuedFile) Then
            For Each line In File.ReadAllLines(IssuedFile)
                Dim p = line.LastIndexOf(ControlChars.Tab)
                If p >= 0 Then Issued(line.Substring(0, p)) = CLng(line.Substring(p + 1))
            Next
        End If

        Dim key As AsymmetricKeyParameter = Nothing
        Dim cert = LoadOrMakeCertificate(key)
        TokenGenerator = New TimeStampTokenGenerator(key, cert, TspAlgorithms.Sha256, "2.999.3161")
        TokenGenerator.SetCertificates(X509StoreFactory.Create("Certificate/Collection", New X509CollectionStoreParameters({cert})))

        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Prefixes.Add(String.Format("http://localhost:{0}/", port))
        listener.Start()
        Console.WriteLine("time-stamp server stand-in on http://127.0.0.1:{0}/, certificate {1}", port, Path.Combine(DataDir, "tsa-cert.pem"))
        While True
            Dim ctx = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
        End While
        Return 0
    End Function

    Private ReadOnly Property IssuedFile As String
        Get
            Return Path.Combine(DataDir, "issued.txt")
        End Get
    End Property

    ' The authority's key and certificate (extended key usage time stamping, critical), made on first start.
    Private Function LoadOrMakeCertificate(ByRef key As AsymmetricKeyParameter) As X509Certificate
        Dim keyFile = Path.Combine(DataDir, "tsa-key.pem"), certFile = Path.Combine(DataDir, "tsa-cert.pem")
        If Not File.Exists(keyFile) OrElse Not File.Exists(certFile) Then
            Dim kpg As New Org.BouncyCastle.Crypto.Generators.RsaKeyPairGenerator()
            kpg.Init(New KeyGenerationParameters(New SecureRandom(), 2048))
            Dim kp = kpg.GenerateKeyPair()
            Dim name As New X509Name("CN=Test Time-Stamp Authority,O=e-Defter stand-in")
            Dim g As New X509V3CertificateGenerator()
            g.SetSerialNumber(BigInteger.ValueOf(DateTime.UtcNow.Ticks))
            g.SetIssuerDN(name)
            g.SetSubjectDN(name)
            g.SetNotBefore(DateTime.UtcNow.AddDays(-1))
            g.SetNotAfter(DateTime.UtcNow.AddYears(10))
            g.SetPublicKey(kp.Public)
            g.AddExtension(X509Extensions.ExtendedKeyUsage, True, New ExtendedKeyUsage(KeyPurposeID.IdKPTimeStamping))
            g.AddExtension(X509Extensions.KeyUsage, True, New KeyUsage(KeyUsage.DigitalSignature Or KeyUsage.NonRepudiation))
            Dim made = g.Generate(New Org.BouncyCastle.Crypto.Operators.Asn1SignatureFactory("SHA256WithRSA", kp.Private))
            WritePem(keyFile, kp.Private)
            WritePem(certFile, made)
        End If
        Using r As New StreamReader(keyFile)
            key = DirectCast(New PemReader(r).ReadObject(), AsymmetricCipherKeyPair).Private
        End Using
        Using r As New StreamReader(certFile)
            Return DirectCast(New PemReader(r).ReadObject(), X509Certificate)
        End Using
    End Function

    Private Sub WritePem(file As String, value As Object)
        Using w As New StreamWriter(file)
            Dim pem As New PemWriter(w)
            pem.WriteObject(value)
        End Using
    End Sub

    Private Sub Serve(ctx As HttpListenerContext)
        Try
            Dim user = ""
            If Not Authorized(ctx.Request, user) Then
                ctx.Response.AddHeader("WWW-Authenticate", "Basic realm=""tsa""")
                Write(ctx, 401, "text/plain", Text.Encoding.UTF8.GetBytes("unauthorized"))
                Return
            End If
            If ctx.Request.HttpMethod = "GET" Then
                Dim asksCredit = ctx.Request.Url.Query.TrimStart("?"c).Split("&"c).Contains("credit")
                Write(ctx, 200, "text/plain", Text.Encoding.UTF8.GetBytes(If(asksCredit, Remaining(user).ToString(), "RFC 3161 time-stamp authority")))
                Return
            End If
            Dim body As New MemoryStream()
            ctx.Request.InputStream.CopyTo(body)
            Dim req As New TimeStampRequest(body.ToArray())
            Dim resp As TimeStampResponse
            SyncLock Gate
                ' a response generator keeps the status texts of its answers, so each request gets its own
                Dim generator As New TimeStampResponseGenerator(TokenGenerator, TspAlgorithms.Allowed)
                If Remaining(user) <= 0 Then
                    resp = generator.GenerateFailResponse(PkiStatus.Rejection, PkiFailureInfo.SystemFailure, "no time-stamp credit left")
                Else
                    resp = generator.Generate(req, BigInteger.ValueOf(Issued.Values.Sum() + 1), DateTime.UtcNow)
                    If resp.Status = PkiStatus.Granted Then
                        Issued(user) = Given(user) + 1
                        File.WriteAllLines(IssuedFile, Issued.Select(Function(kv) kv.Key & ControlChars.Tab & kv.Value))
                    End If
                End If
            End SyncLock
            Console.WriteLine("{0:HH:mm:ss} {1} stamp for '{2}': {3}", DateTime.Now, req.MessageImprintAlgOid, user, resp.GetStatusString())
            Write(ctx, 200, "application/timestamp-reply", resp.GetEncoded())
        Catch ex As Exception
            Write(ctx, 400, "text/plain", Text.Encoding.UTF8.GetBytes(ex.Message))
        End Try
    End Sub

    ' The credit left to a user: the starting credit less the stamps given.
    Private Function Remaining(user As String) As Long
        Return Credit - Given(user)
    End Function

    Private Function Given(user As String) As Long
        Dim n As Long = 0
        Issued.TryGetValue(user, n)
        Return n
    End Function

    ' Basic authentication: the user sent, checked against the list when the list is set.
    Private Function Authorized(request As HttpListenerRequest, ByRef user As String) As Boolean
        Dim password = ""
        Dim header = If(request.Headers("Authorization"), "")
        If header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
            Dim pair = Text.Encoding.UTF8.GetString(Convert.FromBase64String(header.Substring(6).Trim()))
            Dim p = pair.IndexOf(":"c)
            user = If(p < 0, pair, pair.Substring(0, p))
            password = If(p < 0, "", pair.Substring(p + 1))
        End If
        If Users.Count = 0 Then Return True
        Dim known As String = Nothing
        Return Users.TryGetValue(user, known) AndAlso known = password
    End Function

    Private Sub Write(ctx As HttpListenerContext, status As Integer, contentType As String, bytes As Byte())
        ctx.Response.StatusCode = status
        ctx.Response.ContentType = contentType
        ctx.Response.ContentLength64 = bytes.Length
        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
        ctx.Response.Close()
    End Sub
End Module
