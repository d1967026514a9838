' Stand-in for GİB's e-Defter service: keeps the berat packages (zips of berats) sent to it, answers their status, and
' returns each approved berat counter-signed with its own test key. Plain HTTP on 127.0.0.1:
'   POST /berat?vkn=V&name=N.zip (body: the zip)  -> <durum paketKimligi=".." durumKodu=".." durumAciklama=".."/>
'   GET  /durum?vkn=V&name=N.zip                  -> the same answer (durumKodu -1 when no such package)
'   GET  /indir?vkn=V&name=N.zip                  -> GIB-N.zip, the counter-signed berats (404 with the answer otherwise)
'   GET  /paketler?vkn=V&donem=yyyyMM             -> <paketler><durum name=".." .../>...</paketler>
' durumKodu: 0 approved, 2 refused (durumAciklama says why).
Imports System.Configuration
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports Link.Genel.Signature

Module Program
    Private Const XADES As String = "http://uri.etsi.org/01903/v1.3.2#"
    Private DataDir As String
    Private Key As X509Certificate2
    Private ReadOnly Gate As New Object

    ' Arguments: [--port N] [--data DIR]; defaults from app.config.
    Function Main(args As String()) As Integer
        Dim port = CInt(If(ConfigurationManager.AppSettings("Port"), "18704"))
        DataDir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, If(ConfigurationManager.AppSettings("DataFolder"), "data"))
        For i = 0 To args.Length - 2
            Select Case args(i).ToLowerInvariant
                Case "--port" : i += 1 : port = CInt(args(i))
                Case "--data" : i += 1 : DataDir = args(i)
            End Select
        Next
        DataDir = Path.GetFullPath(DataDir)
        Directory.CreateDirectory(DataDir)
        ' its own key and certificate (gib.pfx, gib.cer), made on first start
        Dim pfx = Path.Combine(DataDir, "gib.pfx")
        If Not File.Exists(pfx) Then SignatureHelper.MakeTestCard(pfx, "GIB", "gib")
        Key = New X509Certificate2(pfx, "gib", X509KeyStorageFlags.Exportable)

        Dim listener As New HttpListener()
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
        listener.Prefixes.Add(String.Format("http://localhost:{0}/", port))
        listener.Start()
        Console.WriteLine("GİB e-Defter service stand-in on http://127.0.0.1:{0}/, certificate {1}", port, Path.ChangeExtension(pfx, ".cer"))
        While True
            Dim ctx = listener.GetContext()
            Threading.ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
        End While
        Return 0
    End Function

    Private Sub Serve(ctx As HttpListenerContext)
        Try
            Dim q = ctx.Request.QueryString
            Dim vkn = If(q("vkn"), "").Trim()
            Dim name = Path.GetFileName(If(q("name"), ""))
            If vkn = "" OrElse vkn.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
                Write(ctx, 400, Reply("", -1, "vkn eksik"))
                Return
            End If
            Dim folder = Path.Combine(DataDir, vkn)
            Directory.CreateDirectory(folder)
            Dim answer As XElement
            SyncLock Gate
                Select Case ctx.Request.Url.AbsolutePath.Trim("/"c).ToLowerInvariant
                    Case "berat"
                        Dim body As New MemoryStream()
                        ctx.Request.InputStream.CopyTo(body)
                        answer = Receive(folder, vkn, name, body.ToArray())
                    Case "durum"
                        answer = Status(folder, name)
                    Case "indir"
                        answer = Status(folder, name)
                        Dim zip = Path.Combine(folder, "GIB-" & name)
                        If CInt(answer.@durumKodu) = 0 AndAlso File.Exists(zip) Then
                            Write(ctx, 200, File.ReadAllBytes(zip), "application/zip")
                            Return
                        End If
                        Write(ctx, 404, answer)
                        Return
                    Case "paketler"
                        Dim donem = "-" & If(q("donem"), "") & "-"
                        answer = New XElement("paketler",
                            Directory.GetFiles(folder, "*.durum").Where(Function(f) Path.GetFileName(f).Contains(donem)).OrderBy(Function(f) f).
                                Select(Function(f) XElement.Load(f)))
                    Case Else
                        answer = Reply("", -1, "bilinmeyen işlem")
                End Select
            End SyncLock
            Console.WriteLine("{0:HH:mm:ss} {1} {2} {3}: {4}", DateTime.Now, ctx.Request.Url.AbsolutePath, vkn, name, answer.@durumAciklama)
            Write(ctx, 200, answer)
        Catch ex As Exception
            Console.WriteLine(ex)
            Try
                Write(ctx, 500, Reply("", -1, ex.Message))
            Catch
            End Try
        End Try
    End Sub

    Private Function Reply(id As String, code As Integer, text As String) As XElement
        Return New XElement("durum", New XAttribute("paketKimligi", id), New XAttribute("durumKodu", code), New XAttribute("durumAciklama", text))
    End Function

    Private Function Status(folder As String, name As String) As XElement
        Dim f = Path.Combine(folder, name & ".durum")
        If name = "" OrElse Not File.Exists(f) Then Return Reply("", -1, "Paket bulunamadı")
        Return XElement.Load(f)
    End Function

    ' Keeps the package, checks each berat in it (signed, by the taxpayer's certificate) and makes GIB-<name>.
    Private Function Receive(folder As String, vkn As String, name As String, zipBytes As Byte()) As XElement
        Dim old = Status(folder, name)
        If CInt(old.@durumKodu) = 0 Then Return old
        Dim answer As XElement
        Dim id = Guid.NewGuid().ToString()
        Try
            If Not name.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) OrElse Not name.StartsWith(vkn & "-") Then
                Throw New InvalidDataException("Paket adı '" & vkn & "-...zip' biçiminde olmalı.")
            End If
            File.WriteAllBytes(Path.Combine(folder, name), zipBytes)
            Dim signedZip As New MemoryStream()
            Using input As New ZipArchive(New MemoryStream(zipBytes), ZipArchiveMode.Read), output As New ZipArchive(signedZip, ZipArchiveMode.Create, True)
                Dim count = 0
                For Each entry In input.Entries.Where(Function(x) x.Name.EndsWith(".xml", StringComparison.OrdinalIgnoreCase))
                    Dim doc As New XmlDocument With {.PreserveWhitespace = True}
                    Using s = entry.Open()
                        doc.Load(s)
                    End Using
                    CheckBerat(doc, vkn, entry.Name)
                    CounterSign(doc)
                    Using s = output.CreateEntry("GIB-" & entry.Name).Open()
                        doc.Save(s)
                    End Using
                    count += 1
                Next
                If count = 0 Then Throw New InvalidDataException("Pakette berat bulunamadı.")
            End Using
            File.WriteAllBytes(Path.Combine(folder, "GIB-" & name), signedZip.ToArray())
            answer = Reply(id, 0, "Berat onaylandı")
        Catch ex As Exception When TypeOf ex Is InvalidDataException OrElse TypeOf ex Is XmlException OrElse TypeOf ex Is System.Security.Cryptography.CryptographicException
            answer = Reply(id, 2, "Paket reddedildi: " & ex.Message)
        End Try
        answer.Add(New XAttribute("name", name), New XAttribute("zaman", DateTime.Now.ToString("s")))
        answer.Save(Path.Combine(folder, name & ".durum"))
        Return answer
    End Function

    ' Every signature must hold; the berat's own (outermost) one must be the taxpayer's.
    Private Sub CheckBerat(doc As XmlDocument, vkn As String, entryName As String)
        Dim sigs = doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
        If sigs.Count = 0 Then Throw New InvalidDataException(entryName & " imzalı değil.")
        For i = 0 To sigs.Count - 1
            Dim signed As New SignedXml(doc)
            signed.LoadXml(CType(sigs(i), XmlElement))
            Dim cert = signed.KeyInfo.OfType(Of KeyInfoX509Data).SelectMany(Function(d) d.Certificates.Cast(Of X509Certificate2)).FirstOrDefault()
            If cert Is Nothing OrElse Not signed.CheckSignature(cert, True) Then Throw New InvalidDataException(entryName & " imzası doğrulanamadı.")
            If i = 0 AndAlso SignatureHelper.VknOf(cert) <> vkn Then Throw New InvalidDataException(entryName & " '" & vkn & "' VKN'li sertifika ile imzalanmamış.")
        Next
    End Sub

    ' An enveloped signature of the whole berat with GİB's key, kept as the XAdES CounterSignature of the taxpayer's
    ' signature (inside it, so that signature still verifies).
    Private Sub CounterSign(doc As XmlDocument)
        Dim target = CType(doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement)
        Dim holder = target.AppendChild(doc.CreateElement("ds", "Object", SignedXml.XmlDsigNamespaceUrl)) _
                           .AppendChild(doc.CreateElement("xades", "QualifyingProperties", XADES)) _
                           .AppendChild(doc.CreateElement("xades", "UnsignedProperties", XADES)) _
                           .AppendChild(doc.CreateElement("xades", "UnsignedSignatureProperties", XADES)) _
                           .AppendChild(doc.CreateElement("xades", "CounterSignature", XADES))
        Dim signed As New SignedXml(doc) With {.SigningKey = Key.PrivateKey}
        signed.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA256Url
        signed.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigC14NTransformUrl
        Dim ref As New Reference("") With {.DigestMethod = SignedXml.XmlDsigSHA256Url}
        ref.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        signed.AddReference(ref)
        signed.KeyInfo = New KeyInfo()
        signed.KeyInfo.AddClause(New KeyInfoX509Data(New X509Certificate2(Key.RawData)))
        signed.ComputeSignature()
        holder.AppendChild(doc.ImportNode(signed.GetXml(), True))
    End Sub

    Private Sub Write(ctx As HttpListenerContext, code As Integer, answer As XElement)
        Write(ctx, code, Text.Encoding.UTF8.GetBytes(answer.ToString()), "text/xml; charset=utf-8")
    End Sub

    Private Sub Write(ctx As HttpListenerContext, code As Integer, body As Byte(), type As String)
        ctx.Response.StatusCode = code
        ctx.Response.ContentType = type
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
        ctx.Response.Close()
    End Sub
End Module
