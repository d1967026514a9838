' Stand-in for the signature library's card manager: one PKCS#12 "card" file, its PIN being the file's password.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Namespace Link.Genel.Signature

    Public Class KeyOrSmartCardSignManager

        ' Names of one meaning share one value: the smart card (AKIS), the PFX file (the definitions' "PFX Dosya" = 13),
        ' a card reached through a typed library (the definitions' "Gelişmiş (Elle Giriş)" = 100).
        Public Enum KeyCardType
            AKIS = 0
            SmartCard = 0
            MaliMuhurPFX = 13
            PFX = 13
            SoftPFX = 13
            SOFTWARE_KEYSTORE = 13
            SMARTCARD_GENERIC_PKCS11 = 100
            OtherSmartCard = 100
            PublicKey = 101
            EIMZA = 102
            Ky_Denetmen = 103
            SystemGlobal = 200
        End Enum

        <Serializable>
        Public Class CertificateValidityInfo
            Public Property isValidityInfoTaken As Boolean
            Public Property isValidityExpiredByDate As Boolean
            Public Property isValidityExpiresIn30DaysByDate As Boolean
            Public Property isValidityExpiresIn90DaysByDate As Boolean
            Public Property EffectiveDate As DateTime
            Public Property ExpirationDate As DateTime

            Public Shared Function FromCertificate(ByVal cert As X509Certificate2, ByVal now As DateTime) As CertificateValidityInfo
                Dim info As New CertificateValidityInfo
                If cert Is Nothing Then Return info
                info.isValidityInfoTaken = True
                info.EffectiveDate = cert.NotBefore
                info.ExpirationDate = cert.NotAfter
                info.isValidityExpiredByDate = now < cert.NotBefore OrElse now > cert.NotAfter
                info.isValidityExpiresIn30DaysByDate = Not info.isValidityExpiredByDate AndAlso cert.NotAfter <= now.AddDays(30)
                info.isValidityExpiresIn90DaysByDate = Not info.isValidityExpiredByDate AndAlso cert.NotAfter <= now.AddDays(90)
                Return info
            End Function
        End Class

        Public ReadOnly Property PfxPath As String
        Public ReadOnly Property Certificate As X509Certificate2

        Friend Sub New(ByVal pfxPath As String, ByVal certificate As X509Certificate2)
            Me.PfxPath = pfxPath
            Me.Certificate = certificate
        End Sub

        Public ReadOnly Property VKN As String
            Get
                Return SignatureHelper.VknOf(Certificate)
            End Get
        End Property

        ' The PIN is right when the PKCS#12 file opens with it.
        Public Function verifyPin(ByVal pin As String) As Boolean
            Try
                Return OpenWithPin(pin).HasPrivateKey
            Catch ex As CryptographicException
                Return False
            End Try
        End Function

        ' The certificate with its private key; a wrong PIN throws.
        Public Function OpenWithPin(ByVal pin As String) As X509Certificate2
            If pin Is Nothing Then Throw New CryptographicException("Akıllı kart PIN bilgisi girilmedi.")
            Dim all As New X509Certificate2Collection()
            all.Import(File.ReadAllBytes(PfxPath), pin, X509KeyStorageFlags.Exportable)
            For Each c As X509Certificate2 In all
                If c.HasPrivateKey AndAlso c.Thumbprint = Certificate.Thumbprint Then Return c
            Next
            Throw New CryptographicException("Kartta sertifikaya ait özel anahtar bulunamadı.")
        End Function

        Public Sub validateCertificate()
            Dim info = CertificateValidityInfo.FromCertificate(Certificate, DateTime.Now)
            If info.isValidityExpiredByDate Then
                Throw New CryptographicException("Sertifika geçerli değil (geçerlilik: " & Certificate.NotBefore.ToShortDateString() & " - " & Certificate.NotAfter.ToShortDateString() & ").")
            End If
        End Sub

        Public Shared Function GetAvailableDevices_ForWCFDeviceListing(ByVal cardType As KeyCardType, ByVal libraryName As String, ByVal now As DateTime) As List(Of SmartCardManager.Device)
            Return SmartCardManager.ListDevices(cardType, libraryName, now)
        End Function
    End Class

End Namespace
