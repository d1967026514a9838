' Stand-in for Enterprise Library's security block: named rule providers whose rules are expressions over the principal
' ("*" anyone, "?" anonymous, "I:name" identity, "R:role" role, NOT, AND, OR, parentheses).
Imports System.Security.Principal
Imports System.Text.RegularExpressions

Namespace Microsoft.Practices.EnterpriseLibrary.Security

    Public Interface IAuthorizationProvider
        Function Authorize(ByVal principal As IPrincipal, ByVal context As String) As Boolean
    End Interface

    Public Class AuthorizationFactory
        Public Const DefaultProviderName As String = "RuleProvider"
        Private Shared ReadOnly _providers As New Dictionary(Of String, AuthorizationRuleProvider)(StringComparer.OrdinalIgnoreCase)

        Public Shared Function GetAuthorizationProvider() As IAuthorizationProvider
            ' Here the default is fixed as "RuleProvider", while Enterprise Library uses the
            ' default provider named in its configuration.
            Return GetAuthorizationProvider(DefaultProviderName)
        End Function

        Public Shared Function GetAuthorizationProvider(ByVal name As String) As IAuthorizationProvider
            SyncLock _providers
                ' Any name gets a new, empty provider, while Enterprise Library fails for a
                ' provider that is not configured.
                If Not _providers.ContainsKey(name) Then _providers(name) = New AuthorizationRuleProvider(name)
                Return _providers(name)
            End SyncLock
        End Function
    End Class

    Public Class AuthorizationRuleProvider
        Implements IAuthorizationProvider

        Public ReadOnly Property Name As String
        ' Rule name -> expression (for the database provider, the rows of AuthorizationRules).
        Public ReadOnly Property Rules As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        ' A rule that is not defined grants nothing.
        Public Function Authorize(ByVal principal As IPrincipal, ByVal context As String) As Boolean Implements IAuthorizationProvider.Authorize
            Dim expression As String = Nothing
            ' Gives False for a null principal or an unknown rule, while Enterprise Library throws
            ' for either.
            If principal Is Nothing OrElse Not Rules.TryGetValue(context, expression) Then Return False
            Dim tokens = Regex.Matches(expression, "\(|\)|[^\s()]+").Cast(Of Match)().Select(Function(m) m.Value).ToList()
            Dim pos As Integer = 0
            Dim result = ParseOr(tokens, pos, principal)
            If pos <> tokens.Count Then Throw New FormatException("Yetki kuralı çözülemedi: " & expression)
            Return result
        End Function

        Private Function ParseOr(ByVal t As List(Of String), ByRef pos As Integer, ByVal p As IPrincipal) As Boolean
            Dim value = ParseAnd(t, pos, p)
            While pos < t.Count AndAlso t(pos).Equals("OR", StringComparison.OrdinalIgnoreCase)
                pos += 1
                value = ParseAnd(t, pos, p) Or value
            End While
            Return value
        End Function

        Private Function ParseAnd(ByVal t As List(Of String), ByRef pos As Integer, ByVal p As IPrincipal) As Boolean
            Dim value = ParseNot(t, pos, p)
            While pos < t.Count AndAlso t(pos).Equals("AND", StringComparison.OrdinalIgnoreCase)
                pos += 1
                value = ParseNot(t, pos, p) And value
            End While
            Return value
        End Function

        Private Function ParseNot(ByVal t As List(Of String), ByRef pos As Integer, ByVal p As IPrincipal) As Boolean
            If pos >= t.Count Then Throw New FormatException("Yetki kuralı eksik.")
            Dim token = t(pos)
            pos += 1
            If token.Equals("NOT", StringComparison.OrdinalIgnoreCase) Then Return Not ParseNot(t, pos, p)
            If token = "(" Then
                Dim value = ParseOr(t, pos, p)
                If pos >= t.Count OrElse t(pos) <> ")" Then Throw New FormatException("Yetki kuralında ')' eksik.")
                pos += 1
                Return value
            End If
            If token = "*" Then Return True
            If token = "?" Then Return Not p.Identity.IsAuthenticated
            If token.StartsWith("I:", StringComparison.OrdinalIgnoreCase) Then Return String.Equals(p.Identity.Name, token.Substring(2), StringComparison.OrdinalIgnoreCase)
            If token.StartsWith("R:", StringComparison.OrdinalIgnoreCase) Then Return p.IsInRole(token.Substring(2))
            Throw New FormatException("Yetki kuralında bilinmeyen terim: " & token)
        End Function
    End Class

End Namespace
