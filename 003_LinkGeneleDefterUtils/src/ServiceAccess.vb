Imports System.ComponentModel
Imports System.Net.Sockets

' A service address the program must reach, and whether a connection to it opens.
Public Class ServiceStatus

    ''' <summary>
    ''' The Description texts are what GetEnumDescriptionAttribute returns for these members.
    ''' </summary>
    Public Enum AddressType
        <Description("Web adresi")> URL = 0
        <Description("IP adresi")> IPAddress = 1
    End Enum

    Public Enum AddressSection
        <Description("Kullanıcı tanımlı")> CustomerDefined = 0
        <Description("e-Defter sunucusu")> EDefterServerAddress = 1
        <Description("Güncelleme sunucusu")> Host = 2
    End Enum

    Public ID As Integer
    Public Address As String = ""
    Public Port As Integer = 80
    Public Address_Type As AddressType
    Public Address_Section As AddressSection
    ''' <summary>
    ''' This holds the failure of the last Connected check, and is reset to Nothing after a check
    ''' that raised nothing.
    ''' </summary>
    Public Exception As Object
    ''' <summary>
    ''' This stays empty until Connected is read at least once.
    ''' </summary>
    Private _connected As Boolean?

    Public Sub New()
    End Sub

    Public Sub New(ByVal address As String, ByVal port As Integer, ByVal section As AddressSection)
        Me.Address = address
        Me.Port = port
        Address_Section = section
    End Sub

    ' The result of the first check, made on demand.
    Public ReadOnly Property InitialConnection As Boolean
        Get
            ' This is False both before any check and after a failed one. Each Connected read
            ' overwrites _connected, so the value follows the latest check.
            Return _connected.HasValue AndAlso _connected.Value
        End Get
    End Property

    ' Opens a TCP connection to the address (host of a URL) and its port.
    Public ReadOnly Property Connected As Boolean
        Get
            ' Each read makes a fresh connection attempt and can block for up to 3 seconds.
            Try
                Dim host = Address
                Dim port = Me.Port
                Dim u As Uri = Nothing
                ' For an absolute URL, its host and the URL's own port replace Address and Port,
                ' so an https URL uses 443 even when Port is 80. A bare host name or IP literal
                ' does not parse as absolute and is used with Port.
                If Uri.TryCreate(Address, UriKind.Absolute, u) AndAlso Not String.IsNullOrEmpty(u.Host) Then
                    host = u.Host
                    port = u.Port
                End If
                ' A setting HostAddress:<host> = "ip:port" points a named host at another address.
                Dim mapped = Configuration.ConfigurationManager.AppSettings("HostAddress:" & host)
                If Not String.IsNullOrEmpty(mapped) Then
                    host = mapped.Split(":"c)(0)
                    If mapped.Contains(":") Then port = CInt(mapped.Split(":"c)(1))
                End If
                Using c As New TcpClient
                    Dim r = c.BeginConnect(host, port, Nothing, Nothing)
                    ' The handle is False when the attempt has not finished within 3000 ms.
                    ' c.Connected is False when the attempt ended without a connection. Disposing
                    ' the client closes any connection that was opened.
                    _connected = r.AsyncWaitHandle.WaitOne(3000) AndAlso c.Connected
                End Using
                Exception = Nothing
            Catch ex As System.Exception
                Exception = ex
                _connected = False
            End Try
            Return _connected.Value
        End Get
    End Property

    Public Shared Function GetEnumDescriptionAttribute(ByVal value As [Enum], ByVal index As Integer) As DescriptionAttribute
        Dim f = value.GetType.GetField(value.ToString)
        Dim a = If(f Is Nothing, Nothing, f.GetCustomAttributes(GetType(DescriptionAttribute), False))
        ' When the value is not a declared member, or has no attribute at index, a new attribute
        ' holding the member's name is returned. For example, index 0 on AddressType.URL gives
        ' "Web adresi".
        If a Is Nothing OrElse a.Length <= index Then Return New DescriptionAttribute(value.ToString)
        Return DirectCast(a(index), DescriptionAttribute)
    End Function

End Class

' The addresses checked on the service access screen.
Public Class ServiceAccess

    ''' <summary>
    ''' IDs are Count + 1 at the time of adding, so they run 1..n in the order added, and start
    ''' again at 1 after ClearServiceAddresses.
    ''' </summary>
    Public Shared ReadOnly ServiceAddresses As New List(Of ServiceStatus)

    Public Shared Sub ClearServiceAddresses()
        ServiceAddresses.Clear()
    End Sub

    Public Shared Sub AppendServiceItem(ByVal address As String, ByVal section As ServiceStatus.AddressSection)
        Dim port = 80
        Dim u As Uri = Nothing
        ' An absolute URL supplies its own port, or its scheme's default port. Anything else gets
        ' 80.
        If Uri.TryCreate(address, UriKind.Absolute, u) Then port = u.Port
        AppendServiceItem(address, port, section)
    End Sub

    Public Shared Sub AppendServiceItem(ByVal address As String, ByVal port As Integer, ByVal section As ServiceStatus.AddressSection)
        Dim ip As Net.IPAddress = Nothing
        ' The address counts as IPAddress only when it parses as an IP literal. Anything else,
        ' host names included, is URL.
        ServiceAddresses.Add(New ServiceStatus With {.ID = ServiceAddresses.Count + 1, .Address = address, .Port = port, .Address_Section = section,
                             .Address_Type = If(Net.IPAddress.TryParse(address, ip), ServiceStatus.AddressType.IPAddress, ServiceStatus.AddressType.URL)})
    End Sub

End Class
