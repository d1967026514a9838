' Stand-in for the ASP.NET membership store the program signs users into (App.config's membership
' provider): the users of this process, with their passwords kept as SHA-256 hashes.
Imports System.Web.Security

Namespace Link.Common.Security
    Public Class MembershipStore
        Inherits MembershipProvider

        Private Shared ReadOnly Users As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Private Shared Function Hash(ByVal password As String) As String
            Using sha = System.Security.Cryptography.SHA256.Create()
                Return Convert.ToBase64String(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(If(password, ""))))
            End Using
        End Function

        Private Shared Function Member(ByVal name As String) As MembershipUser
            Return New MembershipUser("MasterDbMembershipProvider", name, name, Nothing, Nothing, Nothing, True, False, Date.Now, Date.Now, Date.Now, Date.Now, Date.MinValue)
        End Function

        ''' <summary>
        ''' This stub ignores the email, question, answer, isApproved and providerUserKey arguments
        ''' and returns a user that is always approved with the name as its key, whereas a
        ''' membership provider built on MembershipProvider stores these values and honours
        ''' isApproved.
        ''' </summary>
        Public Overrides Function CreateUser(username As String, password As String, email As String, passwordQuestion As String, passwordAnswer As String, isApproved As Boolean, providerUserKey As Object, ByRef status As MembershipCreateStatus) As MembershipUser
            SyncLock Users
                If Users.ContainsKey(username) Then status = MembershipCreateStatus.DuplicateUserName : Return Nothing
                Users(username) = Hash(password)
            End SyncLock
            status = MembershipCreateStatus.Success
            Return Member(username)
        End Function

        ''' <summary>
        ''' Only the stored hash is compared, so failed attempts are never counted and no user is
        ''' ever locked out. MaxInvalidPasswordAttempts and PasswordAttemptWindow below still report
        ''' 5 and 10, and a provider that honours those settings locks a user out after that many
        ''' failures.
        ''' </summary>
        Public Overrides Function ValidateUser(username As String, password As String) As Boolean
            SyncLock Users
                Return Users.ContainsKey(username) AndAlso Users(username) = Hash(password)
            End SyncLock
        End Function

        Public Overrides Function GetUser(username As String, userIsOnline As Boolean) As MembershipUser
            SyncLock Users
                Return If(Users.ContainsKey(username), Member(username), Nothing)
            End SyncLock
        End Function

        Public Overrides Function DeleteUser(username As String, deleteAllRelatedData As Boolean) As Boolean
            SyncLock Users
                Return Users.Remove(username)
            End SyncLock
        End Function

        ' Not called by the program.
        Public Overrides Property ApplicationName As String = "eDefter"
        Public Overrides ReadOnly Property EnablePasswordRetrieval As Boolean = False
        Public Overrides ReadOnly Property EnablePasswordReset As Boolean = False
        Public Overrides ReadOnly Property RequiresQuestionAndAnswer As Boolean = False
        Public Overrides ReadOnly Property MaxInvalidPasswordAttempts As Integer = 5
        Public Overrides ReadOnly Property PasswordAttemptWindow As Integer = 10
        Public Overrides ReadOnly Property RequiresUniqueEmail As Boolean = False
        Public Overrides ReadOnly Property PasswordFormat As MembershipPasswordFormat = MembershipPasswordFormat.Hashed
        Public Overrides ReadOnly Property MinRequiredPasswordLength As Integer = 0
        Public Overrides ReadOnly Property MinRequiredNonAlphanumericCharacters As Integer = 0
        Public Overrides ReadOnly Property PasswordStrengthRegularExpression As String = ""
        Public Overrides Function ChangePasswordQuestionAndAnswer(username As String, password As String, newPasswordQuestion As String, newPasswordAnswer As String) As Boolean
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetPassword(username As String, answer As String) As String
            Throw New NotSupportedException()
        End Function
        Public Overrides Function ChangePassword(username As String, oldPassword As String, newPassword As String) As Boolean
            Throw New NotSupportedException()
        End Function
        Public Overrides Function ResetPassword(username As String, answer As String) As String
            Throw New NotSupportedException()
        End Function
        Public Overrides Sub UpdateUser(user As MembershipUser)
            Throw New NotSupportedException()
        End Sub
        Public Overrides Function UnlockUser(userName As String) As Boolean
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetUser(providerUserKey As Object, userIsOnline As Boolean) As MembershipUser
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetUserNameByEmail(email As String) As String
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetAllUsers(pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function
        Public Overrides Function GetNumberOfUsersOnline() As Integer
            Throw New NotSupportedException()
        End Function
        Public Overrides Function FindUsersByName(usernameToMatch As String, pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function
        Public Overrides Function FindUsersByEmail(emailToMatch As String, pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function
    End Class
End Namespace
