' Stand-in for the signature library's smart-card listing: the card files that SignatureHelper finds, each a device.
Imports System.IO
Imports System.Security.Cryptography.X509Certificates

Namespace Link.Genel.Signature

    Public Class SmartCardManager

        Public Class Device
            Public Property Name As String
            Public Property CardType As String
            Public Property Certificates As New List(Of String)
            Public Property ValidityPeriod As New List(Of String)
            Public Property Messages As New List(Of String)
            Public Property ExpirationDate As DateTime = DateTime.MinValue
        End Class

        Public ReadOnly Property Manager As KeyOrSmartCardSignManager

        Private Sub New(ByVal manager As KeyOrSmartCardSignManager)
            Me.Manager = manager
        End Sub

        ' Nothing when no card carries a certificate for the VKN.
        Public Shared Function getInstance(ByVal vkn As String) As SmartCardManager
            Try
                Return New SmartCardManager(SignatureHelper.getKeyOrSmartCardSignManager(vkn))
            Catch ex As System.Security.Cryptography.CryptographicException
                Return Nothing
            End Try
        End Function

        ' The VKNs of the card certificates; onlyValid leaves out those outside their validity period.
        Public Shared Function getAvailableCertificateSerials(ByVal onlyValid As Boolean) As String()
            Dim vkns As New List(Of String)
            For Each pfx In SignatureHelper.CardFiles(SignatureHelper.CardType, SignatureHelper.CardLibrary)
                Dim cert = SignatureHelper.ReadCardCertificate(pfx)
                If cert Is Nothing Then Continue For
                If onlyValid AndAlso (DateTime.Now < cert.NotBefore OrElse DateTime.Now > cert.NotAfter) Then Continue For
                Dim vkn = SignatureHelper.VknOf(cert)
                If vkn <> "" AndAlso Not vkns.Contains(vkn) Then vkns.Add(vkn)
            Next
            Return vkns.ToArray()
        End Function

        Public Shared Function GetAvailableDevices() As List(Of Device)
            Return ListDevices(SignatureHelper.CardType, SignatureHelper.CardLibrary, DateTime.Now)
        End Function

        Friend Shared Function ListDevices(ByVal cardType As KeyOrSmartCardSignManager.KeyCardType, ByVal library As String, ByVal now As DateTime) As List(Of Device)
            Dim devices As New List(Of Device)
            For Each pfx In SignatureHelper.CardFiles(cardType, library)
                Dim d As New Device With {.Name = Path.GetFileName(pfx), .CardType = cardType.ToString()}
                Dim cert = SignatureHelper.ReadCardCertificate(pfx)
                If cert Is Nothing Then
                    d.Messages.Add("Kartta sertifika bulunamadı.")
                Else
                    d.Certificates.Add(SignatureHelper.VknOf(cert))
                    d.ValidityPeriod.Add(cert.NotBefore.ToShortDateString() & " - " & cert.NotAfter.ToShortDateString())
                    d.ExpirationDate = cert.NotAfter
                    If now < cert.NotBefore Then d.Messages.Add("Sertifika henüz geçerli değil.")
                End If
                devices.Add(d)
            Next
            Return devices
        End Function
    End Class

End Namespace
