' Stand-in for the signature library's XAdES signer: an enveloped XML signature (System.Security.Cryptography.Xml, RSA-SHA256)
' with the card's certificate, and when asked an RFC 3161 time stamp of the signature value from the time-stamp server.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates

Namespace Link.Genel.Signature

    Public Class XadesSigner
        Public Const XADES_NAMESPACE As String = "http://uri.etsi.org/01903/v1.3.2#"
        Private Const CONFIG_NAMESPACE As String = "http://uekae.tubitak.gov.tr/xml/signature#"

        Public Property smartCardPin As String
        Public Property TimeStampHost As String
        Public Property TimeStampUserId As String
        Public Property TimeStampPassword As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal configFile As String)
            LoadTimeStampSettings(configFile)
        End Sub

        ' Reads the time-stamp server of the xml-signature settings file (Generics.ConfigPath + SignatureHelper.CONFIG_FILE).
        Public Sub LoadTimeStampSettings(ByVal configFile As String)
            If Not File.Exists(configFile) Then Return
            Dim doc As New XmlDocument()
            doc.Load(configFile)
            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("ns", CONFIG_NAMESPACE)
            TimeStampHost = doc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:host", ns)?.InnerText
            TimeStampUserId = doc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:userid", ns)?.InnerText
            TimeStampPassword = doc.SelectSingleNode("/ns:xml-signature-config/ns:timestamp-server/ns:password", ns)?.InnerText
        End Sub

        ' Signs the file with the certificate of the VKN and writes the signed document to outputPath.
        Public Sub SignFile(ByVal inputPath As String, ByVal outputPath As String, ByVal vkn As String, Optional ByVal withTimeStamp As Boolean = False)
            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
            doc.Load(inputPath)
            Sign(doc, vkn, withTimeStamp)
            doc.Save(outputPath)
        End Sub

        ' Adds an enveloped signature (reference URI "") under parent, by default the document element.
        Public Function Sign(ByVal doc As XmlDocument, ByVal vkn As String, Optional ByVal withTimeStamp As Boolean = False, Optional ByVal parent As XmlElement = Nothing) As XmlElement
            Dim manager = SignatureHelper.getKeyOrSmartCardSignManager(vkn)
            If Not manager.verifyPin(smartCardPin) Then Throw New CryptographicException("Akıllı kart PIN bilgisi hatalı.")
            manager.validateCertificate()
            Dim cert = manager.OpenWithPin(smartCardPin)

            ' The signature carries no XAdES SignedProperties (no signing time or
            ' signing-certificate digest referenced from SignedInfo), so it is a plain enveloped
            ' XML-DSig signature, unlike a XAdES-BES signature as the ETSI XAdES standard defines
            ' it.
            Dim signed As New SignedXml(doc)
            signed.SigningKey = cert.PrivateKey
            signed.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA256Url
            signed.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigC14NTransformUrl
            Dim ref As New Reference("") With {.DigestMethod = SignedXml.XmlDsigSHA256Url}
            ref.AddTransform(New XmlDsigEnvelopedSignatureTransform())
            signed.AddReference(ref)
            Dim keyInfo As New KeyInfo()
            keyInfo.AddClause(New KeyInfoX509Data(New X509Certificate2(cert.RawData)))
            signed.KeyInfo = keyInfo
            signed.Signature.Id = "Signature_" & Guid.NewGuid().ToString("N")
            signed.ComputeSignature()

            Dim sigElement As XmlElement = signed.GetXml()
            If withTimeStamp Then AddTimeStamp(doc, sigElement, signed.Signature.Id, signed.SignatureValue)
            If parent Is Nothing Then parent = doc.DocumentElement
            Return CType(parent.AppendChild(doc.ImportNode(sigElement, True)), XmlElement)
        End Function

        ' Verifies every signature of the file; throws when there is none or one fails. Returns True otherwise.
        ' A zip (a packed book or berat) is checked entry by entry.
        Public Function validateSignature(ByVal path As String) As Boolean
            Dim head(1) As Byte
            Using fs = File.OpenRead(path)
                fs.Read(head, 0, 2)
            End Using
            If head(0) = AscW("P"c) AndAlso head(1) = AscW("K"c) Then
                Using zip = IO.Compression.ZipFile.OpenRead(path)
                    For Each entry In zip.Entries.Where(Function(e) e.Name.EndsWith(".xml", StringComparison.OrdinalIgnoreCase))
                        Dim entryDoc As New XmlDocument With {.PreserveWhitespace = True}
                        Using s = entry.Open()
                            entryDoc.Load(s)
                        End Using
                        validateSignature(entryDoc)
                    Next
                End Using
                Return True
            End If
            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
            doc.Load(path)
            Return validateSignature(doc)
        End Function

        Public Function validateSignature(ByVal doc As XmlDocument) As Boolean
            Dim signatures = doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
            If signatures.Count = 0 Then Throw New CryptographicException("Belgede elektronik imza bulunamadı.")
            For Each sigElement As XmlElement In signatures
                Dim signed As New SignedXml(doc)
                signed.LoadXml(sigElement)
                Dim cert As X509Certificate2 = Nothing
                For Each clause In signed.KeyInfo
                    If TypeOf clause Is KeyInfoX509Data AndAlso CType(clause, KeyInfoX509Data).Certificates.Count > 0 Then
                        cert = CType(CType(clause, KeyInfoX509Data).Certificates(0), X509Certificate2)
                    End If
                Next
                If cert Is Nothing Then Throw New CryptographicException("İmzada sertifika bulunamadı.")
                If Not signed.CheckSignature(cert, True) Then
                    Throw New CryptographicException("Elektronik imza doğrulanamadı: belge imzalandıktan sonra değiştirilmiş ya da imza geçersiz.")
                End If
                CheckTimeStamp(sigElement, signed.SignatureValue)
            Next
            Return True
        End Function

        ' Asks the time-stamp server for the remaining credit of the user (HTTP GET <host>?credit with basic authentication).
        Public Function GetRemainingTimeStampCredit(ByVal server As String, ByVal userId As Integer, ByVal password As String) As Long
            Using wc As New WebClient()
                SetAuthorization(wc, userId.ToString(), password)
                Dim address As String = server & If(server.Contains("?"), "&", "?") & "credit"
                Return Long.Parse(wc.DownloadString(address).Trim())
            End Using
        End Function

        Private Shared Sub SetAuthorization(ByVal wc As WebClient, ByVal user As String, ByVal password As String)
            If String.IsNullOrEmpty(user) Then Return
            wc.Headers(HttpRequestHeader.Authorization) = "Basic " & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(user & ":" & password))
        End Sub

        ' The time stamp of the signature value, kept as the XAdES SignatureTimeStamp of an unsigned ds:Object.
        Private Sub AddTimeStamp(ByVal doc As XmlDocument, ByVal sigElement As XmlElement, ByVal sigId As String, ByVal signatureValue As Byte())
            Dim x = sigElement.OwnerDocument
            Dim obj = x.CreateElement("ds", "Object", SignedXml.XmlDsigNamespaceUrl)
            Dim qp = x.CreateElement("xades", "QualifyingProperties", XADES_NAMESPACE)
            qp.SetAttribute("Target", "#" & sigId)
            Dim e = qp.AppendChild(x.CreateElement("xades", "UnsignedProperties", XADES_NAMESPACE)) _
                      .AppendChild(x.CreateElement("xades", "UnsignedSignatureProperties", XADES_NAMESPACE)) _
                      .AppendChild(x.CreateElement("xades", "SignatureTimeStamp", XADES_NAMESPACE)) _
                      .AppendChild(x.CreateElement("xades", "EncapsulatedTimeStamp", XADES_NAMESPACE))
            ' The stamp's imprint is the SHA-256 of the raw signature bytes, whereas the XAdES
            ' standard stamps the canonicalized ds:SignatureValue element; CheckTimeStamp expects
            ' this same raw-byte form.
            e.InnerText = Convert.ToBase64String(GetTimeStampToken(SHA256.Create().ComputeHash(signatureValue)))
            obj.AppendChild(qp)
            sigElement.AppendChild(obj)
        End Sub

        ' The RFC 3161 time-stamp token (DER) of a SHA-256 hash from the time-stamp server.
        Public Function GetTimeStampToken(ByVal hash As Byte()) As Byte()
            If String.IsNullOrWhiteSpace(TimeStampHost) Then Throw New InvalidOperationException("Zaman damgası sunucusu tanımlı değil.")
            Dim reqGen As New Org.BouncyCastle.Tsp.TimeStampRequestGenerator()
            reqGen.SetCertReq(True)
            Dim nonce As New Org.BouncyCastle.Math.BigInteger(64, New Org.BouncyCastle.Security.SecureRandom())
            Dim req = reqGen.Generate(Org.BouncyCastle.Tsp.TspAlgorithms.Sha256, hash, nonce)
            Dim replyBytes As Byte()
            Using wc As New WebClient()
                wc.Headers(HttpRequestHeader.ContentType) = "application/timestamp-query"
                SetAuthorization(wc, TimeStampUserId, TimeStampPassword)
                replyBytes = wc.UploadData(TimeStampHost, "POST", req.GetEncoded())
            End Using
            Dim reply As New Org.BouncyCastle.Tsp.TimeStampResponse(replyBytes)
            reply.Validate(req)
            If reply.TimeStampToken Is Nothing Then Throw New CryptographicException("Zaman damgası alınamadı: " & reply.GetStatusString())
            Return reply.TimeStampToken.GetEncoded()
        End Function

        ' A time stamp, when present, must be over this signature value and signed by the time-stamp server's certificate.
        Private Shared Sub CheckTimeStamp(ByVal sigElement As XmlElement, ByVal signatureValue As Byte())
            Dim stamps = sigElement.GetElementsByTagName("EncapsulatedTimeStamp", XADES_NAMESPACE)
            For Each stamp As XmlElement In stamps
                Dim token As New Org.BouncyCastle.Tsp.TimeStampToken(New Org.BouncyCastle.Cms.CmsSignedData(Convert.FromBase64String(stamp.InnerText)))
                Dim hash As Byte() = SHA256.Create().ComputeHash(signatureValue)
                If Not Org.BouncyCastle.Utilities.Arrays.AreEqual(hash, token.TimeStampInfo.GetMessageImprintDigest()) Then
                    Throw New CryptographicException("Zaman damgası bu imzaya ait değil.")
                End If
                Dim found As Boolean = False
                For Each c As Org.BouncyCastle.X509.X509Certificate In token.GetCertificates("Collection").GetMatches(token.SignerID)
                    token.Validate(c)
                    found = True
                Next
                If Not found Then Throw New CryptographicException("Zaman damgasında sunucu sertifikası bulunamadı.")
            Next
        End Sub
    End Class

End Namespace
