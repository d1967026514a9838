' Stand-in for the remote sign servers (their web-service clients): the "server" signs locally with the same card and keeps
' what it is sent (PIN, proxy, time-stamp settings) in a file of its own per address, under SignServerFolder.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Configuration

Namespace Link.Genel.Signature

    Public Class SignService
        ' The folder where each sign server keeps its settings: environment variable, else appSettings key, else beside the program.
        Public Const FOLDER_ENVIRONMENT_VARIABLE As String = "EDEFTER_SIGNSERVER_DIR"
        Public Const FOLDER_SETTING As String = "SignServerFolder"

        Private Shared _address As String

        ' A server is reached when its address is an http(s) address of this machine.
        Public Shared Function Initialize(ByVal address As String) As Boolean
            If Not IsReachable(address) Then Return False
            _address = address
            Return True
        End Function

        Public Shared Function InitializeDevice() As Boolean
            Return _address IsNot Nothing AndAlso SmartCardManager.getAvailableCertificateSerials(False).Length > 0
        End Function

        Public Shared Function VerifyPIN(ByVal vkn As String, ByVal pin As String, ByRef message As String) As Boolean
            Try
                If SignatureHelper.getKeyOrSmartCardSignManager(vkn).verifyPin(pin) Then Return True
                message = "PIN doğrulanamadı."
            Catch ex As Exception
                message = ex.Message
            End Try
            Return False
        End Function

        ' The PIN arrives encrypted by the program and is kept so.
        Public Shared Function SavePIN2Service(ByVal vkn As String, ByVal encryptedPin As String, ByRef message As String) As Boolean
            Return SaveValue(_address, "pin", vkn, encryptedPin, message)
        End Function

        Public Shared Function ReadPINFromService(ByVal vkn As String, ByRef message As String) As String
            Return ReadValue(_address, "pin", vkn, message)
        End Function

        Public Shared Function ReadVKNsFromService(ByRef message As String) As String()
            If _address Is Nothing Then message = "İmza sunucusu başlatılmadı." : Return Nothing
            Return SmartCardManager.getAvailableCertificateSerials(False)
        End Function

        Public Shared Function SaveProxy2Service(ByVal address As String, ByVal port As String, ByVal user As String, ByVal password As String, ByRef message As String) As Boolean
            Return SaveValue(_address, "proxy", "address", address, message) AndAlso SaveValue(_address, "proxy", "port", port, message) AndAlso
                   SaveValue(_address, "proxy", "user", user, message) AndAlso SaveValue(_address, "proxy", "password", password, message)
        End Function

        Public Shared Function SaveTimeStamp2Service(ByVal address As String, ByVal user As String, ByVal password As String, ByRef message As String) As Boolean
            Return SaveValue(_address, "timestamp", "host", address, message) AndAlso SaveValue(_address, "timestamp", "userid", user, message) AndAlso
                   SaveValue(_address, "timestamp", "password", password, message)
        End Function

        Friend Shared Function IsReachable(ByVal address As String) As Boolean
            Dim uri As Uri = Nothing
            If String.IsNullOrWhiteSpace(address) OrElse Not Uri.TryCreate(address.Trim(), UriKind.Absolute, uri) Then Return False
            If uri.Scheme <> Uri.UriSchemeHttp AndAlso uri.Scheme <> Uri.UriSchemeHttps Then Return False
            If uri.IsLoopback OrElse String.Equals(uri.Host, Dns.GetHostName(), StringComparison.OrdinalIgnoreCase) Then Return True
            Try
                Dim local = Dns.GetHostAddresses(Dns.GetHostName())
                Return Dns.GetHostAddresses(uri.Host).Any(Function(a) local.Contains(a))
            Catch
                Return False
            End Try
        End Function

        Private Shared Function StoreFile(ByVal address As String) As String
            Dim folder As String = Environment.GetEnvironmentVariable(FOLDER_ENVIRONMENT_VARIABLE)
            If String.IsNullOrWhiteSpace(folder) Then folder = ConfigurationManager.AppSettings(FOLDER_SETTING)
            If String.IsNullOrWhiteSpace(folder) Then folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SignServer")
            Directory.CreateDirectory(folder)
            Dim name As String = address.Trim().ToLowerInvariant()
            For Each c In Path.GetInvalidFileNameChars().Concat({":"c, "/"c, "\"c, "?"c})
                name = name.Replace(c, "_"c)
            Next
            Return Path.Combine(folder, name & ".xml")
        End Function

        Private Shared ReadOnly _fileLock As New Object

        Friend Shared Function SaveValue(ByVal address As String, ByVal section As String, ByVal key As String, ByVal value As String, ByRef message As String) As Boolean
            If address Is Nothing Then message = "İmza sunucusu başlatılmadı." : Return False
            SyncLock _fileLock
                Dim file As String = StoreFile(address)
                Dim doc As New XmlDocument()
                If IO.File.Exists(file) Then doc.Load(file) Else doc.AppendChild(doc.CreateElement("signserver"))
                Dim node = CType(doc.DocumentElement.SelectSingleNode(section & "[@key='" & key.Replace("'", "") & "']"), XmlElement)
                If node Is Nothing Then
                    node = doc.CreateElement(section)
                    node.SetAttribute("key", key.Replace("'", ""))
                    doc.DocumentElement.AppendChild(node)
                End If
                node.InnerText = If(value, "")
                doc.Save(file)
            End SyncLock
            Return True
        End Function

        Friend Shared Function ReadValue(ByVal address As String, ByVal section As String, ByVal key As String, ByRef message As String) As String
            If address Is Nothing Then message = "İmza sunucusu başlatılmadı." : Return Nothing
            SyncLock _fileLock
                Dim file As String = StoreFile(address)
                If Not IO.File.Exists(file) Then message = "Kayıt bulunamadı." : Return Nothing
                Dim doc As New XmlDocument()
                doc.Load(file)
                Dim node = doc.DocumentElement.SelectSingleNode(section & "[@key='" & key.Replace("'", "") & "']")
                If node Is Nothing Then message = "Kayıt bulunamadı." : Return Nothing
                Return node.InnerText
            End SyncLock
        End Function
    End Class

End Namespace
