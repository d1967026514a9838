' Stand-in for the licence server client (LSCFClientApp): no licence server is reachable here and none grants anything, so every call refuses.
Namespace LSCFClientApp

    Public Enum UrunAileleri
        Bilinmiyor = 0
        EDefter = 89
    End Enum

    Public Class LSCFClient
        Public Const RefusalMessage As String = "Lisans sunucusuna ulaşılamadı; ürün için lisans verilmedi."

        Public Sub New(ByVal serverAddress As String)
            Me.ServerAddress = serverAddress
        End Sub

        Public ReadOnly Property ServerAddress As String
        Public Property ApplicationId As Integer
        Public Property ProductCode As Integer
        Public Property ProductFamily As UrunAileleri
        Public Property CompanyCode As String
        Public ReadOnly Property LastError As String = ""
        Public ReadOnly Property IsLoggedIn As Boolean = False

        Private Function Refuse(ByVal call_ As String) As Boolean
            _LastError = call_ & ": " & RefusalMessage & If(String.IsNullOrEmpty(ServerAddress), "", " (" & ServerAddress & ")")
            Return False
        End Function

        Public Function ClientInitialize() As Boolean
            Return Refuse("ClientInitialize")
        End Function

        Public Function CheckProduct() As Boolean
            Return Refuse("CheckProduct")
        End Function

        Public Function LoginProduct() As Boolean
            Return Refuse("LoginProduct")
        End Function

        Public Function PingToServer() As Boolean
            Return Refuse("PingToServer")
        End Function

        Public Function LogoutProduct() As Boolean
            Return Refuse("LogoutProduct")
        End Function

        Public Function ClientRelease() As Boolean
            Return Refuse("ClientRelease")
        End Function
    End Class

End Namespace
