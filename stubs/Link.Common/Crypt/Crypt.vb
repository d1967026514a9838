' Stand-in for the maker's framework part Link.Common.Security.Cryptography.Crypt: the one-way
' form of a user's password, as kept in the master database's PWD.Sifre and compared there.
Imports System.Security.Cryptography
Imports System.Text

Namespace Link.Common.Security.Cryptography
    Public Class Crypt
        Public Function Crypto(ByVal text As String) As String
            Using sha As SHA256 = SHA256.Create()
                Return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(If(text, ""))))
            End Using
        End Function
    End Class
End Namespace
