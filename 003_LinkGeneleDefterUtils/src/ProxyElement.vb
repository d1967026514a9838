Imports System.Net
Imports System.Xml

' The HTTP proxy of the xml-signature settings file (ns:http/ns:proxy-*), read once.
Public Class ProxyElement

    Public UseProxy As Boolean
    Public Host As String = ""
    Public Port As Integer
    Public UserName As String = ""
    Public Password As String = ""

    ''' <summary>
    ''' One cached instance is shared by every caller in the process.
    ''' </summary>
    Private Shared _item As ProxyElement

    ' Set to Nothing after the settings file changes, to have it read again.
    Public Shared Property ProxyItem As ProxyElement
        Get
            ' Read runs only while the cache is empty. A result read after a failure is cached
            ' too, and is not read again until the setter clears it.
            If _item Is Nothing Then _item = Read()
            Return _item
        End Get
        Set(value As ProxyElement)
            _item = value
        End Set
    End Property

    Private Shared Function Read() As ProxyElement
        Dim p As New ProxyElement
        Try
            Dim doc = Generics.LoadSafeXMLFile(Generics.ConfigPath & Link.Genel.Signature.SignatureHelper.CONFIG_FILE)
            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("ns", "http://uekae.tubitak.gov.tr/xml/signature#")
            ' This returns the trimmed text of the named element under ns:http, or an empty string
            ' when that element is absent.
            Dim v = Function(n As String)
                        Dim x = doc.SelectSingleNode("/ns:xml-signature-config/ns:http/ns:" & n, ns)
                        Return If(x Is Nothing, "", x.InnerText.Trim)
                    End Function
            p.Host = v("proxy-host")
            ' A missing or non-numeric port leaves Port at 0.
            Integer.TryParse(v("proxy-port"), p.Port)
            p.UserName = v("proxy-username")
            p.Password = v("proxy-password")
            ' Only the host decides UseProxy. A port or user without a host still gives False.
            p.UseProxy = Not String.IsNullOrEmpty(p.Host)
        Catch ex As Exception
            Generics.WriteLog("Vekil sunucu ayarı okunamadı: " & ex.Message, Enums.LogType.Err)
        End Try
        Return p
    End Function

    ' A proxy for the given host/port/user, or the one of the settings file when host is empty.
    Public Shared Function GetWebProxy(ByVal host As String, ByVal port As Integer, ByVal user As String, ByVal password As String, ByVal domain As String) As IWebProxy
        ' The settings' port wins only when it is positive. With a caller port of 8080, a settings
        ' port of 3128 gives 3128, and a settings port of 0 keeps 8080. User and password are
        ' always taken from the settings, even when empty, but the caller's domain is kept.
        If String.IsNullOrEmpty(host) Then
            Dim i = ProxyItem
            host = i.Host : port = If(i.Port > 0, i.Port, port) : user = i.UserName : password = i.Password
        End If
        Dim proxy As New WebProxy(host, port)
        ' With no user name, the proxy gets no credentials.
        If Not String.IsNullOrEmpty(user) Then proxy.Credentials = New NetworkCredential(user, password, domain)
        Return proxy
    End Function

End Class
