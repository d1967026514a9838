' Stand-in for the maker's framework part Link.Common.Security: the signed-in principal, the rule
' provider the program hands in, and the encryption entry under Security.Cryptography.
Imports System.Security.Principal

Namespace Link.Common.Security.Generics
    Public Module SecurityGenerics
        Public Principal As IPrincipal
        Public RuleProvider As Object
        Public ReadOnly UserNameVersusPrincipalDictionary As New Dictionary(Of String, IPrincipal)
    End Module
End Namespace

Namespace Link.Common.Security
    Public Class FireWall
        ' The principal of a signed-in user, with the roles of the configured role provider.
        Public Shared Function createPrincipal(ByVal userName As String) As IPrincipal
            Dim roles As String() = New String() {}
            If System.Web.Security.Roles.Enabled Then roles = System.Web.Security.Roles.GetRolesForUser(userName)
            Return New GenericPrincipal(New GenericIdentity(userName), roles)
        End Function
    End Class
End Namespace

Namespace Link.Common.Security.Cryptography
    Public Class Tools
        Public Shared Function EncryptText(ByVal text As String) As String
            Return Admin.Tools.EncryptText(text)
        End Function

        Public Shared Function DencryptText(ByVal text As String) As String
            Return Admin.Tools.DencryptText(text)
        End Function
    End Class
End Namespace
