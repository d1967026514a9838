Imports LSCFClientApp

' The licence check of the product through the licence client. The client refuses every call, so
' no check passes: each failed call throws with the client's reason.
Public MustInherit Class Lisans

    ''' <summary>
    ''' These four values are copied into the client only when it is first built, so setting them
    ''' after any licence call has no effect on that client.
    ''' </summary>
    Protected _companyCode As String = ""
    Protected _applicationId As Integer
    Protected _productCode As Integer
    Protected _productFamily As UrunAileleri

    Private _client As LSCFClient

    Private ReadOnly Property Client As LSCFClient
        Get
            ' The client is created once, on first use, with the LicenceServer setting as its
            ' address, or an empty string when that setting is absent.
            If _client Is Nothing Then
                Dim node = Link.Common.Utils.Generics.Config.AppSettings.Settings.Item("LicenceServer")
                _client = New LSCFClient(If(node Is Nothing, "", node.Value))
                _client.ApplicationId = _applicationId
                _client.ProductCode = _productCode
                _client.ProductFamily = _productFamily
                _client.CompanyCode = _companyCode
            End If
            Return _client
        End Get
    End Property

    ''' <summary>
    ''' A False result becomes a DefterException that carries the client's LastError. Callers of the
    ''' wrapped calls therefore get either True or an exception, never False.
    ''' </summary>
    Private Function Check(ByVal ok As Boolean) As Boolean
        If Not ok Then Throw New DefterException(DefterException.ErrorType.LisansHatasi, Client.LastError)
        Return True
    End Function

    Public Function ClientIntialize() As Boolean
        Return Check(Client.ClientInitialize())
    End Function

    Public Function CheckProduct() As Boolean
        Return Check(Client.CheckProduct())
    End Function

    Public Function LoginProduct() As Boolean
        Return Check(Client.LoginProduct())
    End Function

    Public Function PingToServer() As Boolean
        Return Check(Client.PingToServer())
    End Function

    ''' <summary>
    ''' Logout and release skip Check, so a failure here comes back as False instead of throwing.
    ''' </summary>
    Public Function LogoutProduct() As Boolean
        Return Client.LogoutProduct()
    End Function

    Public Function ClientRelease() As Boolean
        Return Client.ClientRelease()
    End Function

End Class
