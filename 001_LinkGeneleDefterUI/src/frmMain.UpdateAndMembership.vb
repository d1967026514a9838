' Runs the startup version gate and the membership account chores of the main form.
' LinkUpdateCheck loops until the update service answers or the user gives up. It then compares
' the installed version with the latest one. Each failure calls Application.Exit, sets
' isFormClosingOnStart and returns False. The membership helpers look up, delete and recreate the
' user behind the login. CreateUser_AfterAuthentication ties them together: with directory login
' it swaps the current principal, then calls itself to create the membership user. Runs with three
' or more command line entries log fatal messages instead of showing dialogs.
Imports Link.Common.Admin
Imports Link.Common.Controls
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinListView
Imports Ionic.Zip
Imports System.Web.Security

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the update service was reached and no newer version is required, or
    ''' when the bypass flag is set. Every False return has already asked the application to exit
    ''' and set isFormClosingOnStart, so the caller should stop loading the form.
    ''' </summary>
    Private Function LinkUpdateCheck() As Boolean
        Dim blnConnected As Boolean
        Dim blnUpdateNeeded As Boolean
        Dim strLastVersion As String = String.Empty
        Dim serviceStatus As Link.Genel.eDefter.Utils.ServiceStatus
        serviceStatus = New ServiceStatus("www.novaupdate.example", 80, ServiceStatus.AddressSection.Host)
        ' With the bypass flag the connection is still probed, but its result and any exception
        ' are ignored and the check passes.
        If Generics.ByPassLinkUpdateCheck = True Then
            Dim OBJ As Boolean = False
            Try
                OBJ = serviceStatus.Connected
            Catch ex As Exception

            End Try
            Return True
        End If

        blnConnected = False
        Dim strLinkUpdateConnectionErrorString As String = "Versiyon kontrolü için Nova Güncelleme Servisi 'www.novaupdate.example' adresine bağlanılamıyor. Lütfen bağlantı ayarlarınızı kontrol edip yeniden deneyiniz!"
        ' Repeats until Connected is True. Each pass that fails either ends the application or
        ' lets the user edit proxy settings before probing again.
        While Not blnConnected
            blnConnected = serviceStatus.Connected
            If blnConnected Then
                Exit While
            End If
            Dim strMsg As String = String.Empty
            ' The exception text from the probe is added when one was recorded; otherwise a
            ' generic reason is shown.
            If Not IsNothing(serviceStatus.Exception) Then
                strMsg = strLinkUpdateConnectionErrorString & vbNewLine &
                    vbNewLine & serviceStatus.Exception.Message
            Else
                strMsg = strLinkUpdateConnectionErrorString & vbNewLine &
                    vbNewLine & "Bilinmeyen bir sebepten ötürü servise erişilemiyor!"
            End If
            ' GetCommandLineArgs includes the executable path, so "app.exe a b" gives a count of
            ' 3. That case is treated as a run without a user: the message is logged as fatal and
            ' the application exits instead of prompting.
            If System.Environment.GetCommandLineArgs.Count >= 3 Then
                If ProxyElement.ProxyItem.UseProxy Then
                    strMsg = strMsg & vbNewLine & "Lütfen Proxy ayarlarınızı kontrol ediniz!"
                Else
                    strMsg = strMsg & vbNewLine & "Lütfen 'www.novaupdate.example' adresine bağlanmayı kontrol ediniz ve varsa Proxy ayarlarınızı düzeltiniz!"
                End If
                Generics.WriteLog(strMsg, Enums.LogType.Fatal)
                Application.Exit()
                isFormClosingOnStart = True
                Return False
            End If
            ' The prompt's wording depends on whether a proxy is already enabled, but both
            ' versions offer to open the definitions screen.
            If ProxyElement.ProxyItem.UseProxy Then
                strMsg = strMsg & vbNewLine & vbNewLine & "Tanımlar ekranından Proxy ayarlarınızı düzeltmek ister misiniz?"
            Else
                strMsg = strMsg & vbNewLine & vbNewLine & "Lütfen 'www.novaupdate.example' adresine bağlanmayı kontrol ediniz ve varsa Proxy ayarlarınızı düzeltiniz!" & vbNewLine & vbNewLine &
                "Tanımlar ekranından Proxy ayarlarınızı düzeltmek ister misiniz?"
            End If

            If LinkMessageBox.Show(strMsg,
                                   "Nova Güncelleme Servisi - Bağlantı Hatası!",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                ' In read-only mode the settings screen cannot be opened, so the only path left is
                ' to exit.
                If Defter.RunReadOnly Then
                    LinkMessageBox.Show("Uygulamaya (Salt Okunur) girdiğiniz için Proxy ayarlarınızı değiştiremezsiniz!", "Nova Güncelleme Servisi - Bağlantı Hatası!",
                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Application.Exit()
                    isFormClosingOnStart = True
                    Return False
                End If
                ' The definitions form is modal and disposed after closing; the loop then probes
                ' the service again with whatever settings were saved.
                Dim frm As New frmDefinitions
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.ShowInTaskbar = False
                frm.ShowDialog(Me)
                frm.Dispose()
            Else
                Application.Exit()
                isFormClosingOnStart = True
                Return False
            End If
        End While
        blnUpdateNeeded = False
        Try
            ' The application version is read once and cached in Generics, so later calls skip the
            ' factory lookup.
            If String.IsNullOrEmpty(Generics.ApplicationVersion) Then
                Generics.ApplicationVersion = DefterFactory.GetVersion(False)
            End If
            ' strLastVersion is passed in here and later shown to the user as the newer release
            ' number.
            blnUpdateNeeded = Generics.InstallationNeedsUpdate(Generics.ApplicationVersion, strLastVersion)
        Catch ex As Exception
            If System.Environment.GetCommandLineArgs.Count >= 3 Then
                Generics.WriteLog(ex.ToString, Enums.LogType.Fatal)
            Else
                LinkMessageBox.Show(ex.Message, Me.Text,
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Application.Exit()
            isFormClosingOnStart = True
            Return False
        End Try

        ' A required update blocks the application entirely; there is no option to continue on the
        ' old version.
        If blnUpdateNeeded Then
            Dim strUpdateMessage As String = String.Empty
            strUpdateMessage = "Nova e-Defter uygulamasının yeni sürümü (" & strLastVersion & ") çıkmıştır. Lütfen güncelleme yapınız. Uygulamaya devam edilemiyor!"

            If System.Environment.GetCommandLineArgs.Count >= 3 Then
                Generics.WriteLog(strUpdateMessage, Enums.LogType.Fatal)
            Else
                LinkMessageBox.Show(strUpdateMessage, Me.Text,
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Application.Exit()
            isFormClosingOnStart = True
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Returns Nothing when the lookup fails and is not rethrown. bThrowException rethrows as a
    ''' plain Exception carrying only the message, and bShowMessageBox shows that message. Both
    ''' flags can apply, but a throw happens before the message box.
    ''' </summary>
    Private Function GetMembershipUser(strUserName As String, Optional bThrowException As Boolean = False, Optional bShowMessageBox As Boolean = True) As MembershipUser
        Dim user As MembershipUser = Nothing
        Try
            user = Membership.GetUser(strUserName)
        Catch ex As System.Data.SqlClient.SqlException
            If ex.Number = 4060 Then     ' database is not accessible
                ' After GrantWeakUser, the lookup is retried for the master database user name
                ' rather than strUserName, so the returned user may not be the one requested.
                Tools.GrantWeakUser(Link.Common.Utils.Generics.MasterDbName, Link.Common.Utils.Generics.MasterDbUser, Link.Common.Utils.Generics.MasterDbPassword)
                user = Membership.GetUser(Link.Common.Utils.Generics.MasterDbUser)
            Else
                ' Other SQL errors follow the two flags as in the general handler. A null user is
                ' returned unless the error is rethrown.
                Generics.Logger.Debug(ex.Message)
                If bThrowException Then
                    Throw New Exception(ex.Message)
                End If
                If bShowMessageBox Then
                    System.Windows.Forms.MessageBox.Show(ex.Message)
                End If
            End If
        Catch ex As Exception
            Generics.Logger.Debug(ex.Message)
            If bThrowException Then
                Throw New Exception(ex.Message)
            End If
            If bShowMessageBox Then
                MessageBox.Show(ex.Message)
            End If
        End Try

        Return user
    End Function
    ''' <summary>
    ''' Does nothing when msUser is Nothing. A failed delete is only logged, so callers cannot tell
    ''' whether the user still exists.
    ''' </summary>
    Private Sub DeleteMembershipUser(strUserName As String, msUser As MembershipUser, Optional bThrowException As Boolean = False, Optional bShowMessageBox As Boolean = True)
        If IsNothing(msUser) Then Return
        Try
            Membership.DeleteUser(strUserName)
        Catch ex As Exception
            Generics.Logger.Debug(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fetches the user first so that deleting a name with no account is skipped. Callers pass
    ''' False for both flags when they only want to clear the way before CreateUser.
    ''' </summary>
    Private Sub DeleteExistedMembershipUser(strUserName As String, Optional bThrowException As Boolean = False, Optional bShowMessageBox As Boolean = True)
        Dim msUser As MembershipUser = GetMembershipUser(strUserName, bThrowException, bShowMessageBox)
        DeleteMembershipUser(strUserName, msUser, bThrowException, bShowMessageBox)

    End Sub


    ''' <summary>
    ''' Removes the membership account of the current principal, if there is one, and then clears
    ''' the principal. Every exception is swallowed. If GetUser or DeleteUser throws, the principal
    ''' is left in place.
    ''' </summary>
    Private Sub DeleteUser()

        If IsNothing(Link.Common.Security.Generics.Principal) Then Return
        If IsNothing(Link.Common.Security.Generics.Principal.Identity) Then Return

        Try
            Dim user As MembershipUser
            user = Membership.GetUser(Link.Common.Security.Generics.Principal.Identity.Name)
            If Not IsNothing(user) Then
                Membership.DeleteUser(Link.Common.Security.Generics.Principal.Identity.Name)
            End If
            Link.Common.Security.Generics.Principal = Nothing
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Without directory login, the given name is returned unchanged. With directory login, a name
    ''' is returned only when the directory user ID is empty and a paired ERP user ID exists. In
    ''' that case the paired ID is returned. In every other case the result is an empty string.
    ''' </summary>
    Private Function GetLoginName_ForCompany(strInitialUserName As String) As String
        Dim strUserName As String = String.Empty

        If Not Generics.UseActiveDirectoryAuthentication Then
            strUserName = strInitialUserName
        Else
            If String.IsNullOrEmpty(Generics.ActiveDirectoryUserID) AndAlso String.IsNullOrEmpty(Generics.ERPUserID_Paired) Then
                If String.IsNullOrEmpty(Generics.ERPUserID_Paired) Then
                    strUserName = String.Empty
                    Return strUserName
                End If
                strUserName = String.Empty
            ElseIf String.IsNullOrEmpty(Generics.ActiveDirectoryUserID) Then
                strUserName = Generics.ERPUserID_Paired
            Else
                strUserName = String.Empty
            End If
        End If

        Return strUserName
    End Function

    ''' <summary>
    ''' Always succeeds when directory login is off. Otherwise the ERP mapping for the authenticated
    ''' name is checked. If no mapping is found, the mapping screen from modMain is shown over
    ''' frmLogin and its result decides. strMessage carries the reason from whichever step ran last.
    ''' </summary>
    Private Function AuthenticatedUser_ERPCheck(ByRef strUsername_Authenticated As String, ByRef strMessage As String) As Boolean
        If Not Generics.UseActiveDirectoryAuthentication Then
            Return True
        End If
        Dim bReturnValue_1stCheck As Boolean
        Dim bSuccess As Boolean = True
        Generics.Logger.Debug("AuthenticatedUser_ERPCheck ERP UserMapping is checking for the first time.")
        bReturnValue_1stCheck = Generics.ERPUserMappingExists(strUsername_Authenticated, strMessage, False)
        If bReturnValue_1stCheck Then
            bSuccess = True
            Generics.Logger.Debug("AuthenticatedUser_ERPCheck ERP UserMapping is found at the first check.")
        Else
            bSuccess = False
            Generics.Logger.Debug("AuthenticatedUser_ERPCheck No ERP UserMapping is found at the first check!")
            Generics.Logger.Debug(strMessage)
            ' The screen result overwrites the first check's value, so the second If reflects the
            ' final outcome of either step.
            bReturnValue_1stCheck = modMain.ERPUserMappingScreenResult(strUsername_Authenticated, strMessage, frmLogin)
        End If
        If bReturnValue_1stCheck Then
            bSuccess = True
            Generics.Logger.Debug("AuthenticatedUser_ERPCheck ERP UserMapping is found.")
        Else
            bSuccess = False
            Generics.Logger.Debug("AuthenticatedUser_ERPCheck ERP UserMapping was not found.")
            Generics.Logger.Debug(strMessage)
        End If
        If Not bSuccess Then
            Generics.Logger.Debug(strMessage)
        End If
        Return bSuccess
    End Function


    ''' <summary>
    ''' With bRegularUserCreation, a membership user is created and the password is stored in
    ''' Generics.CryptedPassword. Without directory login, it is also stored on frmLogin. Otherwise,
    ''' directory login builds a new principal for strUsername and then calls this function again in
    ''' its default regular mode.
    ''' </summary>
    Private Function CreateUser_AfterAuthentication(strUsername As String, sstrPassword As System.Security.SecureString, Optional ByRef strMessage As String = "", Optional bRegularUserCreation As Boolean = True) As Boolean
        Dim bSuccess As Boolean = False
        If bRegularUserCreation Then
            bSuccess = True
            ' The text returned by GetNSecureString decides between two branches. One passes the
            ' password through CryptoCall before creating the user and storing it; the other uses
            ' it as returned.
            If String.IsNullOrEmpty(GeneralSecurity.GetNSecureString(sstrPassword)) Then
                Try
                    Membership.CreateUser(strUsername, CryptoCall(GeneralSecurity.GetNSecureString(sstrPassword)))
                Catch ex As Exception
                    DeleteExistedMembershipUser(strUsername, False, False)
                    Membership.CreateUser(strUsername, CryptoCall(GeneralSecurity.GetNSecureString(sstrPassword)))
                End Try
                Generics.CryptedPassword = CryptoCall(GeneralSecurity.GetNSecureString(sstrPassword))
                Try
                    If Generics.UseActiveDirectoryAuthentication Then
                    Else
                        frmLogin.Password = CryptoCall(GeneralSecurity.GetNSecureString(sstrPassword))
                    End If
                Catch ex As Exception

                End Try
            Else
                Try
                    Membership.CreateUser(strUsername, GeneralSecurity.GetNSecureString(sstrPassword))
                Catch ex As Exception
                    DeleteExistedMembershipUser(strUsername, False, False)
                    Membership.CreateUser(strUsername, GeneralSecurity.GetNSecureString(sstrPassword))
                End Try
                Generics.CryptedPassword = GeneralSecurity.GetNSecureString(sstrPassword)
                Try
                    If Generics.UseActiveDirectoryAuthentication Then
                    Else
                        frmLogin.Password = GeneralSecurity.GetNSecureString(sstrPassword)
                    End If
                Catch ex As Exception

                End Try
            End If
            ' The secure password is handed to UnSetSecureString only after every use above has
            ' read it.
            GeneralSecurity.UnSetSecureString(sstrPassword)
        Else
            bSuccess = False
            ' The non-regular path is only meaningful with directory login; otherwise it fails
            ' with a fixed message.
            If Not Generics.UseActiveDirectoryAuthentication Then
                bSuccess = False
                strMessage = "Unexpected error in authenticaton definition!"
            Else
                ' The previous principal's membership account is removed first, so the new
                ' principal starts without a leftover user.
                Me.DeleteUser()
                Try
                    Link.Common.Security.Generics.Principal = Link.Common.Security.FireWall.createPrincipal(strUsername)
                    ' The principal is cached under the upper-case invariant name, so "ayse" and
                    ' "AYSE" share one entry, and a repeat login replaces the earlier principal.
                    Link.Common.Security.Generics.UserNameVersusPrincipalDictionary(strUsername.ToUpperInvariant()) = Link.Common.Security.Generics.Principal
                    bSuccess = True
                Catch ex As Exception
                    strMessage = "ERP UserMapping yetkileri alınamadı!" & vbNewLine & "Hata Detayı:" & ex.Message
                    bSuccess = False
                End Try
                If bSuccess Then
                    ' The recursive call uses the default regular mode, so it runs the
                    ' create-and-retry branch above with the same password.
                    bSuccess = CreateUser_AfterAuthentication(strUsername, sstrPassword)
                    GeneralSecurity.UnSetSecureString(sstrPassword)
                    If Not bSuccess Then
                        strMessage = strMessage & "Yetkilendirme sonrası ERP UserMapping bilgileri alınamadı!"
                    End If
                End If
                If Not bSuccess Then
                    Generics.Logger.Debug(strMessage)
                End If
            End If
        End If
        Return bSuccess
    End Function


    ''' <summary>
    ''' Holds the outcome of an operation on an existing ledger archive. It has a success flag, a
    ''' message, an optional exception and two folder lists. A new instance reports failure with an
    ''' empty message. Ex and both lists start as Nothing, so callers must create the lists before
    ''' adding folders.
    ''' </summary>
    Public Class ChangeExistingDefterArsivResult
        Public Sub New()
            Result = False
            Message = String.Empty 'burada Empty veya vbnullstring olabilir
        End Sub
        Public Result As Boolean
        Public Message As String
        Public Ex As Exception
        Public OldFoldersToBeClearedIfSuccession As List(Of String)
        Public NewFoldersToBeClearedIfFailure As List(Of String)
    End Class

End Class
