' Stand-in for the maker's framework part Link.Common.Admin.Tools: the reversible encryption of
' stored values and the SQL that sets up logins and database rights.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports CG = Link.Common.Utils.Generics.CommonGenerics

Namespace Link.Common.Admin

    Public Module Tools

        ' The program's own fixed key: AES-256 from a passphrase and salt of this stand-in.
        Private ReadOnly KeySource As New Rfc2898DeriveBytes("eDefter-stand-in-key-2026", Encoding.UTF8.GetBytes("eDefterSalt"), 1000)
        Private ReadOnly Key As Byte() = KeySource.GetBytes(32)

        ' AES-CBC with a random IV written before the cipher text; the result is Base64.
        Public Function EncryptText(ByVal text As String) As String
            Using aes As Aes = Aes.Create()
                aes.Key = Key
                aes.GenerateIV()
                Using ms As New MemoryStream()
                    ms.Write(aes.IV, 0, aes.IV.Length)
                    Using cs As New CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write)
                        Dim data As Byte() = Encoding.UTF8.GetBytes(If(text, String.Empty))
                        cs.Write(data, 0, data.Length)
                    End Using
                    Return Convert.ToBase64String(ms.ToArray())
                End Using
            End Using
        End Function

        Public Function DencryptText(ByVal text As String) As String
            Dim data As Byte() = Convert.FromBase64String(text)
            Using aes As Aes = Aes.Create()
                aes.Key = Key
                Dim iv(15) As Byte
                Array.Copy(data, iv, 16)
                aes.IV = iv
                Using ms As New MemoryStream(data, 16, data.Length - 16), cs As New CryptoStream(ms, aes.CreateDecryptor(), CryptoStreamMode.Read), reader As New StreamReader(cs, Encoding.UTF8)
                    Return reader.ReadToEnd()
                End Using
            End Using
        End Function

        ' An empty address passes: the caller checks a required field's blank itself.
        Public Function EmailAddressCheck(ByVal address As String) As Boolean
            Return String.IsNullOrEmpty(address) OrElse Text.RegularExpressions.Regex.IsMatch(address, "^[^@\s]+@[^@\s]+\.[^@\s]+$")
        End Function

        ' Runs each statement with its parameters (name, value pairs) on one connection.
        Private Sub Run(ByVal connectionString As String, ByVal ParamArray statements As Object()())
            Using conn As New SqlConnection(connectionString)
                conn.Open()
                For Each s As Object() In statements
                    Using cmd As New SqlCommand(CStr(s(0)), conn)
                        For i As Integer = 1 To s.Length - 1 Step 2
                            cmd.Parameters.AddWithValue(CStr(s(i)), s(i + 1))
                        Next
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
        End Sub

        Private Function UserExists(ByVal connectionString As String, ByVal userName As String) As Boolean
            Using conn As New SqlConnection(connectionString), cmd As New SqlCommand("SELECT COUNT(*) FROM sysusers WHERE name=@name", conn)
                cmd.Parameters.AddWithValue("@name", userName)
                conn.Open()
                Return CInt(cmd.ExecuteScalar()) > 0
            End Using
        End Function

        ' Gives login a user in the database of connectionString, unless it has one.
        Private Sub GrantAccess(ByVal connectionString As String, ByVal login As String)
            If Not UserExists(connectionString, login) Then
                Run(connectionString, New Object() {"EXEC sp_grantdbaccess @loginame=@login", "@login", login})
            End If
        End Sub

        ' Creates the weak login of weakconn with its password on the master database and gives
        ' it a user there.
        Public Sub CreateWeakLogin()
            Dim weak As New SqlConnectionStringBuilder(CG.ConnectionStrings("weakconn"))
            Dim master As New SqlConnectionStringBuilder(CG.ConnectionStrings("masterconn"))
            master.InitialCatalog = CG.MasterDbName
            Run(master.ConnectionString, New Object() {"EXEC sp_addlogin @loginame=@login, @passwd=@password, @defdb=@db", "@login", weak.UserID, "@password", weak.Password, "@db", CG.MasterDbName})
            GrantAccess(master.ConnectionString, weak.UserID)
        End Sub

        ' Signs in to dbName as user and gives the weak login a user in that database.
        Public Sub GrantWeakUser(ByVal dbName As String, ByVal user As String, ByVal password As String)
            Dim b As New SqlConnectionStringBuilder(CG.ConnectionStrings("masterconn"))
            b.InitialCatalog = dbName
            b.UserID = user
            b.Password = password
            GrantAccess(b.ConnectionString, CG.WeakDbUser)
        End Sub

        ' Through the master connection, makes the company database's login (named as the
        ' database) an owner of the master database.
        Public Sub GrantDbOwner2User(ByVal masterConnectionString As String, ByVal masterDbName As String, ByVal detailDbName As String)
            Dim b As New SqlConnectionStringBuilder(masterConnectionString)
            b.InitialCatalog = masterDbName
            GrantAccess(b.ConnectionString, detailDbName)
            Run(b.ConnectionString, New Object() {"EXEC sp_addrolemember @rolename=@role, @membername=@login", "@role", "db_owner", "@login", detailDbName})
        End Sub

        ' Installs the ASP.NET membership, role and profile objects in dbName.
        Public Sub CreateAspnetObjects(ByVal dbName As String, ByVal user As String, ByVal password As String)
            System.Web.Management.SqlServices.Install(CG.DbServerName, user, password, dbName, System.Web.Management.SqlFeatures.All)
        End Sub

    End Module

    Public Class MembershipProfile
        ' The e-Defter user level; the ERP stores 0 to 3.
        Public Enum ProfileLevels
            None = 0
            Reader = 1
            [Operator] = 2
            Muhasebeci = 2
            Administrator = 3
            Master = 4
            Admin = 5
            User = 6
            YMM = 7
        End Enum
    End Class

End Namespace
