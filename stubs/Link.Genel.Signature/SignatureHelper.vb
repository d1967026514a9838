' Stand-in for the signature library's card settings and card access: the "card" is a PKCS#12 file (its password is the PIN) with its public certificate beside it (same name, .cer), made by MakeTestCard.
Imports System.IO
Imports System.Configuration
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions

Namespace Link.Genel.Signature

    Public Class SignatureHelper
        ' The xml-signature settings file (time-stamp server host, user id, password) under Generics.ConfigPath.
        Public Const CONFIG_FILE As String = "xmlsignature-config.xml"
        ' Where the card is: the environment variable, else this appSettings key, else SmartCard.pfx beside the program.
        ' Several files or folders (each .pfx in them a card) may be given, separated by ';'.
        Public Const CARD_ENVIRONMENT_VARIABLE As String = "EDEFTER_CARD_PFX"
        Public Const CARD_SETTING As String = "SmartCardPfx"

        Public Shared Property CardType As KeyOrSmartCardSignManager.KeyCardType = KeyOrSmartCardSignManager.KeyCardType.AKIS
        Public Shared Property CardLibrary As String = ""

        ' The signing library here needs no licence file of its own; callers still call this before using the card.
        Public Shared Sub loadLicense()
        End Sub

        Public Shared Function getKeyOrSmartCardSignManager(ByVal vkn As String) As KeyOrSmartCardSignManager
            For Each pfx In CardFiles(CardType, CardLibrary)
                Dim cert = ReadCardCertificate(pfx)
                If cert IsNot Nothing AndAlso VknOf(cert) = If(vkn, "").Trim() Then Return New KeyOrSmartCardSignManager(pfx, cert)
            Next
            Throw New CryptographicException("'" & vkn & "' vergi kimlik numaralı sertifika takılı kartta bulunamadı.")
        End Function

        Friend Shared Function IsPfxType(ByVal type As KeyOrSmartCardSignManager.KeyCardType) As Boolean
            Return type = KeyOrSmartCardSignManager.KeyCardType.MaliMuhurPFX
        End Function

        ' The card files: a PFX card type's own file when it exists, else the setting's files.
        Friend Shared Function CardFiles(ByVal type As KeyOrSmartCardSignManager.KeyCardType, ByVal library As String) As List(Of String)
            Dim files As New List(Of String)
            If IsPfxType(type) AndAlso Not String.IsNullOrWhiteSpace(library) AndAlso File.Exists(library.Trim()) Then
                files.Add(Path.GetFullPath(library.Trim()))
                Return files
            End If
            Dim setting As String = Environment.GetEnvironmentVariable(CARD_ENVIRONMENT_VARIABLE)
            If String.IsNullOrWhiteSpace(setting) Then setting = ConfigurationManager.AppSettings(CARD_SETTING)
            If String.IsNullOrWhiteSpace(setting) Then setting = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SmartCard.pfx")
            For Each p As String In setting.Split(";"c).Select(Function(x) x.Trim())
                If p = "" Then Continue For
                If Directory.Exists(p) Then files.AddRange(Directory.GetFiles(p, "*.pfx").OrderBy(Function(f) f).Select(Function(f) Path.GetFullPath(f)))
                If File.Exists(p) Then files.Add(Path.GetFullPath(p))
            Next
            Return files
        End Function

        ' The card shows its certificate without the PIN, as a reader does: the .cer file beside the .pfx.
        Friend Shared Function ReadCardCertificate(ByVal pfxPath As String) As X509Certificate2
            Dim cer As String = Path.ChangeExtension(pfxPath, ".cer")
            If Not File.Exists(cer) Then Return Nothing
            Return New X509Certificate2(File.ReadAllBytes(cer))
        End Function

        ' The tax number (VKN) is the subject's serialNumber attribute (2.5.4.5).
        Public Shared Function VknOf(ByVal cert As X509Certificate2) As String
            Dim m = Regex.Match(cert.Subject, "(?:SERIALNUMBER|OID\.2\.5\.4\.5|2\.5\.4\.5)\s*=\s*([^,+]+)", RegexOptions.IgnoreCase)
            Return If(m.Success, m.Groups(1).Value.Trim(), "")
        End Function

        ' Makes the test card: an RSA key and a self-signed certificate whose subject carries the VKN, in a PKCS#12 file
        ' protected by the PIN, and the certificate beside it (.cer).
        Public Shared Sub MakeTestCard(ByVal pfxPath As String, ByVal vkn As String, ByVal pin As String, Optional ByVal validDays As Integer = 3650)
            Dim random As New Org.BouncyCastle.Security.SecureRandom()
            Dim keyGen As New Org.BouncyCastle.Crypto.Generators.RsaKeyPairGenerator()
            keyGen.Init(New Org.BouncyCastle.Crypto.KeyGenerationParameters(random, 2048))
            Dim keys = keyGen.GenerateKeyPair()

            Dim oids As New List(Of Org.BouncyCastle.Asn1.DerObjectIdentifier) From {
                Org.BouncyCastle.Asn1.X509.X509Name.C, Org.BouncyCastle.Asn1.X509.X509Name.O,
                Org.BouncyCastle.Asn1.X509.X509Name.CN, Org.BouncyCastle.Asn1.X509.X509Name.SerialNumber}
            Dim values As New List(Of String) From {"TR", "Test Mali Mühür", "Test Şirketi " & vkn, vkn}
            Dim name As New Org.BouncyCastle.Asn1.X509.X509Name(oids, values)

            Dim gen As New Org.BouncyCastle.X509.X509V3CertificateGenerator()
            gen.SetSerialNumber(Org.BouncyCastle.Math.BigInteger.ProbablePrime(64, random))
            gen.SetIssuerDN(name)
            gen.SetSubjectDN(name)
            gen.SetNotBefore(DateTime.UtcNow.Date.AddDays(-1))
            gen.SetNotAfter(DateTime.UtcNow.Date.AddDays(validDays))
            gen.SetPublicKey(keys.Public)
            gen.AddExtension(Org.BouncyCastle.Asn1.X509.X509Extensions.KeyUsage, True,
                             New Org.BouncyCastle.Asn1.X509.KeyUsage(Org.BouncyCastle.Asn1.X509.KeyUsage.DigitalSignature Or Org.BouncyCastle.Asn1.X509.KeyUsage.NonRepudiation))
            Dim cert = gen.Generate(New Org.BouncyCastle.Crypto.Operators.Asn1SignatureFactory("SHA256WITHRSA", keys.Private, random))

            Dim store = New Org.BouncyCastle.Pkcs.Pkcs12StoreBuilder().Build()
            Dim entry As New Org.BouncyCastle.Pkcs.X509CertificateEntry(cert)
            store.SetKeyEntry(vkn, New Org.BouncyCastle.Pkcs.AsymmetricKeyEntry(keys.Private), {entry})
            Dim dir As String = Path.GetDirectoryName(Path.GetFullPath(pfxPath))
            If Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            Using fs As New FileStream(pfxPath, FileMode.Create, FileAccess.Write)
                store.Save(fs, pin.ToCharArray(), random)
            End Using
            File.WriteAllBytes(Path.ChangeExtension(pfxPath, ".cer"), cert.GetEncoded())
        End Sub
    End Class

End Namespace
