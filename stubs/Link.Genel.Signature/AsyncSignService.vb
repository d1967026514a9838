' Stand-in for a remote sign server reached asynchronously: it signs "x.xml.unsigned" into "x.xml" locally with the same card,
' using the PIN saved to that server (SignService.SavePIN2Service), and reports through the callback.
Imports System.IO
Imports System.Threading

Namespace Link.Genel.Signature

    Public Class AsyncSignService
        Public Delegate Sub SignServiceResultCallBack(ByVal sender As AsyncSignService, ByVal completed As Boolean)

        Public Const MISSING_PIN_MESSAGE As String = "PIN bilgisi Web.Config'den alınamadı."

        Private ReadOnly _callBack As SignServiceResultCallBack

        Public Property XbrlIdentifier As String
        Public ReadOnly Property EndPointAddress As String
        Public Property Busy As Boolean
        Public Property IsInitializeDevice As Boolean
        Public Property Quarantined As Boolean
        Public Property QuarantineStart As DateTime
        Public Property QuarantineProcessCountingDown As Boolean
        Public Property SigningTime As TimeSpan
        Public Property Message As String = ""
        Public Property FileNameOnService As String = ""

        ' binding is the web-service binding of the real client; the stand-in needs none.
        Public Sub New(ByVal binding As Object, ByVal address As String, ByVal callBack As SignServiceResultCallBack, ByVal userName As String, ByVal password As String)
            EndPointAddress = address
            _callBack = callBack
        End Sub

        Public Sub InitializeDeviceSync(ByVal reinitialize As Boolean)
            IsInitializeDevice = SignService.IsReachable(EndPointAddress) AndAlso SmartCardManager.getAvailableCertificateSerials(False).Length > 0
        End Sub

        Public Function CreatedFileExist(ByVal path As String) As Boolean
            Return Not String.IsNullOrEmpty(path) AndAlso File.Exists(path)
        End Function

        Public Function CertificateValidityPeriodSync(ByVal now As DateTime) As String
            Dim cert = SmartCardManager.getInstance(XbrlIdentifier)
            Return Codec.Serialize_CompressedBase64Data(KeyOrSmartCardSignManager.CertificateValidityInfo.FromCertificate(cert?.Manager.Certificate, now))
        End Function

        Public Function CertificateValidityPeriodHSMSync(ByVal cardType As Integer, ByVal libraryName As String, ByVal now As DateTime) As String
            Return CertificateValidityPeriodSync(now)
        End Function

        Public Sub CloseConnection()
        End Sub

        ' Returns at once; the result comes through the callback. The signed file is the unsigned name without ".unsigned".
        Public Sub SignXBRL(ByVal unsignedPath As String, ByVal validateSignature As Boolean, ByVal withTimeStamp As Boolean)
            Busy = True
            FileNameOnService = unsignedPath
            Message = ""
            Dim worker As New Thread(Sub() Run(unsignedPath, validateSignature, withTimeStamp)) With {.IsBackground = True}
            worker.Start()
        End Sub

        Private Sub Run(ByVal unsignedPath As String, ByVal validate As Boolean, ByVal withTimeStamp As Boolean)
            Dim watch = Stopwatch.StartNew()
            Dim completed As Boolean = False
            Try
                Dim msg As String = ""
                Dim encryptedPin As String = SignService.ReadValue(EndPointAddress, "pin", XbrlIdentifier, msg)
                Dim pin As String = If(String.IsNullOrEmpty(encryptedPin), Nothing, DecryptPin(encryptedPin))
                If String.IsNullOrEmpty(pin) Then
                    Message = MISSING_PIN_MESSAGE
                Else
                    ' The time-stamp server is the one sent to this sign server (SaveTimeStamp2Service).
                    Dim signer As New XadesSigner With {.smartCardPin = pin,
                        .TimeStampHost = SignService.ReadValue(EndPointAddress, "timestamp", "host", msg),
                        .TimeStampUserId = SignService.ReadValue(EndPointAddress, "timestamp", "userid", msg),
                        .TimeStampPassword = SignService.ReadValue(EndPointAddress, "timestamp", "password", msg)}
                    Dim signedPath As String = unsignedPath.Remove(unsignedPath.IndexOf(".unsigned"), ".unsigned".Length)
                    signer.SignFile(unsignedPath, signedPath, XbrlIdentifier, withTimeStamp)
                    If validate Then signer.validateSignature(signedPath)
                    Message = "İmzalandı."
                    completed = True
                End If
            Catch ex As Exception
                Message = "İmzalama hatası: " & ex.Message
            End Try
            SigningTime = watch.Elapsed
            If _callBack Is Nothing Then
                Busy = False
            Else
                _callBack(Me, completed)
            End If
        End Sub

        ' The saved PIN is encrypted by the program's framework (Link.Common.Security.Cryptography.Tools); the server reads it back through it.
        Private Shared Function DecryptPin(ByVal encryptedPin As String) As String
            Dim tools As Type = Type.GetType("Link.Common.Security.Cryptography.Tools, Link.Common")
            If tools Is Nothing Then Return Nothing
            Dim method = tools.GetMethod("DencryptText", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static, Nothing, {GetType(String)}, Nothing)
            If method Is Nothing Then Return Nothing
            Return method.Invoke(Nothing, {encryptedPin})?.ToString()
        End Function
    End Class

End Namespace
