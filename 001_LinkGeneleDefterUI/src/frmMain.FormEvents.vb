' Handles the main form's startup and login events, which differ by application type. The
' constructor checks that the master server is configured. For YMM it tests the SOLAR6 master
' connection, asking for a password if needed, then shows frmLogin modally. While that dialog is
' open, its BeforeLoginClick, CompanyIdSelected and AfterLoginClick events authenticate the user,
' load the periods, bind the company database and call LoadOperations. For YNS the interactive
' startup runs in Load instead: splash screen, smart card PIN, company choice and licence check.
' Any step that aborts calls Application.Exit and sets isFormClosingOnStart, so Load skips its
' work and Shown closes the form.
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Security
Imports System.ServiceModel
Imports System.Web
Imports System.Web.Security
Imports System.Xml
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinDock
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinToolbars
Imports Ionic.Zip
Imports Link.Common.Admin
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Common.Metabase
Imports Link.Common.Res
Imports Link.Common.Security
Imports Link.Common.UI
Imports Link.Common.UI.General
Imports Link.Common.Utils
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below receive the login form's events while
    ''' its ShowDialog call in the constructor is blocking.
    ''' </summary>
    Private WithEvents frmLogin As New frmLoginBase2
    ''' <summary>
    ''' Set on every aborted startup path, because Application.Exit does not stop the constructor or
    ''' the Load and Shown events that follow.
    ''' </summary>
    Private isFormClosingOnStart As Boolean = False
    ''' <summary>
    ''' This flag and the next one are checked by Load and Shown in the same way as
    ''' isFormClosingOnStart.
    ''' </summary>
    Private isFormClosingOnRuntime As Boolean = False
    Private isFormClosingAfterSilentProcess As Boolean = False
    ''' <summary>
    ''' False only while Shown copies the saved TABGORUNUM and MASAUSTURESMI settings into the
    ''' toolbar; True otherwise.
    ''' </summary>
    Private isFormShown As Boolean = True
    Private archiveFoldersChanging As Boolean = False
    Private runSilent As Boolean = False
    Public AspNetObjectsVersion As String = "1"

    Public Sub New()
        InitializeComponent()
        InitializeEsyaApi()
        InitializeDefter()
        EncryptAppConfig()
        ' An empty DataSource in masterconn, read after EncryptAppConfig, means the server is not
        ' configured yet, so SetConfigFile is run on the executable's own path and the user must
        ' restart.
        Dim builder As New SqlConnectionStringBuilder(Common.Utils.Generics.Config.ConnectionStrings.ConnectionStrings("masterconn").ConnectionString)
        If String.IsNullOrEmpty(builder.DataSource) Then
            SetConfigFile(My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe")
            LinkMessageBox.Show("Program ilk defa çalışma aşamasında sunucu ayarlarını tamamladı. Lütfen e-Defter uygulamasını yeniden başlatın!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Application.Exit()
            isFormClosingOnStart = True
            Exit Sub
        End If
        ' Read once here and reused later as the login form's Version caption.
        Utils.Generics.ApplicationVersion = DefterFactory.GetVersion(False)
        If Utils.Generics.EBookApplication = Utils.Enums.EBookApplicationType.YMM Then
            ' For YMM the master database name and user are fixed before Set_SolarMaster_Encrypted
            ' and the connection test run.
            Common.Utils.Generics.MasterDbName = "SOLAR6"
            Common.Utils.Generics.MasterDbUser = "SOLAR6"
            Set_SolarMaster_Encrypted()
            Try
                Utils.Generics.MasterDal.TestConnection()
            Catch ex As Exception
                ' Only a failure whose message contains this text opens the password dialog. Any
                ' other failure, and any failure of the retry after OK, is swallowed, so
                ' construction continues either way.
                If ex.Message.Contains("SOLAR şifresi girilmeli") Then
                    Dim frmPwd As New frmSolarPwd
                    frmPwd.StartPosition = FormStartPosition.CenterScreen
                    frmPwd.ShowInTaskbar = False
                    If frmPwd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Try
                            Utils.Generics.MasterDal.TestConnection()
                        Catch ex2 As Exception
                        End Try
                    End If
                End If
            End Try
            ' The password is read back from MasterDal's connection string after the tests, so it
            ' reflects anything the password dialog changed.
            builder = New SqlConnectionStringBuilder(Utils.Generics.MasterDal.ConnectionString)
            Common.Utils.Generics.MasterDbPassword = builder.Password
        End If
        KullaniciVeTablolariOlustur()
        ' For YMM the login dialog is configured and shown modally. Its event handlers below do
        ' the real login work before ShowDialog returns.
        If Utils.Generics.EBookApplication = Utils.Enums.EBookApplicationType.YMM Then
            Common.Controls.UI.AddF1KeyFilter()
            frmLogin.DoUpdates = False
            frmLogin.LoginText = DefterFactory.GetApplicationName()
            frmLogin.Version = "V " & Utils.Generics.ApplicationVersion
            frmLogin.Company = Common.Res.UI.GetString("Link_Common_UI_Filter_frmFilterDialog_lblCompList.Text")
            frmLogin.Branch = "Mali Yıl"
            frmLogin.LoginStyle = frmLoginBase2.enumLoginColors.Blue
            frmLogin.SolidAppearance = True
            frmLogin.LockAppearance = True
            frmLogin.ApplicationImage = My.Resources.defter
            frmLogin.CreateUserOnMasterDB = False
            frmLogin.ProductId = GetProductId()
            frmLogin.ShowDialog()
            ' Set by the login form when it has just written the server settings. This gives the
            ' same restart message as an unconfigured DataSource.
            If frmLogin.NeedRestart Then
                LinkMessageBox.Show("Program ilk defa çalışma aşamasında sunucu ayarlarını tamamladı. Lütfen e-Defter uygulamasını yeniden başlatın!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Application.Exit()
                isFormClosingOnStart = True
                Exit Sub
            End If
            ' A licence failure sets the flag without Exit Sub, because nothing else follows in
            ' the constructor.
            Try
                LisansSunucuKontrolu()
            Catch ex As Exception
                LinkMessageBox.Show("Lisans Hatası!" & vbCrLf & ex.Message, "Hata!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Application.Exit()
                isFormClosingOnStart = True
            End Try
        ElseIf Utils.Generics.EBookApplication = Utils.Enums.EBookApplicationType.YNS Then
            ' YNS shows no login form here; its startup dialogs run in Load.
            Change_YNSProductID(True)
        End If
    End Sub

    Private Sub frmMain_ProcessExit(sender As Object, e As EventArgs)
        ' Logging failures are shown to the user instead of being thrown from the process exit
        ' handler.
        If IsNumeric(Environment.ExitCode) = False Then Exit Sub
        Try
            Utils.Generics.Logger.Debug("Main Process Ended on Code:" & Environment.ExitCode.ToString)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        If isFormClosingOnStart Then Exit Sub
        If isFormClosingOnRuntime Then Exit Sub
        If isFormClosingAfterSilentProcess Then Exit Sub
        ' Only YNS does startup work in Load. The form stays hidden until a company is chosen and
        ' is made visible only on the success path.
        If Utils.Generics.EBookApplication = Utils.Enums.EBookApplicationType.YNS Then
            Me.Visible = False
            ShowSplashScreen()
            ' When DefaultDatabase exists, its value becomes the userconn DbName and
            ' InitialCatalog. The value from the third character on becomes the password: a value
            ' "ABxyz" gives "xyz". Substring(2) throws if the value has fewer than two characters.
            Dim ReferenceDBSetting As KeyValueConfigurationElement = Common.Utils.Generics.Config.AppSettings.Settings.Item("DefaultDatabase")
            If ReferenceDBSetting IsNot Nothing Then
                Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.DbName, ReferenceDBSetting.Value, False)
                Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.InitialCatalog, ReferenceDBSetting.Value, False)
                Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.Password, ReferenceDBSetting.Value.Substring(2), False)
            End If
            Dim frmSNC As New frmSmartCardPin
            ' The card type is loaded before the PIN. UseSignServer then picks whether the PIN
            ' comes from the services or from local storage.
            LoadCardType()
            If Utils.Generics.JournalObject.UseSignServer Then
                frmSNC.LoadPINFromServices()
            Else
                frmSNC.LoadPIN()
            End If
            frmSNC.StartPosition = FormStartPosition.CenterScreen
            frmSNC.ShowInTaskbar = False
            frmSNC.TopMost = True
            frmSNC.ShowReadOnly = True
            ' Any result other than OK, such as closing the PIN dialog, ends the application.
            If frmSNC.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Application.Exit()
                isFormClosingOnStart = True
                Exit Sub
            End If
            Dim frmSirketSec As New frmSirketSec
            frmSirketSec.StartPosition = FormStartPosition.CenterScreen
            frmSirketSec.ShowInTaskbar = False
            frmSirketSec.InitialDbName = ""
            If frmSirketSec.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The operations are loaded before the licence check, and they stay loaded if the
                ' check then aborts startup.
                LoadOperations()
                Try
                    LisansSunucuKontrolu()
                Catch ex As TimeoutException
                    LinkMessageBox.Show("Lisans sunucusu bağlantısı zaman aşımına uğradı. Lisans sunucusu tanımında hata veya programın eski sürüm olması durumlarını kontrol edin." & vbCrLf & ex.Message, "Hata!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                    isFormClosingOnStart = True
                    Exit Sub
                Catch ex As Exception
                    LinkMessageBox.Show("Lisans Hatası!!" & vbCrLf & ex.Message, "Hata!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                    isFormClosingOnStart = True
                    Exit Sub
                End Try
                ' If the master connection test fails, a login is created and granted on
                ' DetailDbName. The third argument is "PSW" plus the name from the fourth
                ' character: a name "ABC123" gives "PSW123". This needs a name of at least three
                ' characters.
                If TestDBConnection(ConnectionTypes.MasterDB) = False Then
                    Common.Admin.Tools.CreateWeakLogin()
                    Common.Admin.Tools.GrantWeakUser(Common.Utils.Generics.DetailDbName, Common.Utils.Generics.DetailDbName, "PSW" & Common.Utils.Generics.DetailDbName.Substring(3))
                End If
                ' The table versions of the detail database are updated before the company is
                ' shown as active.
                MetaBase.UpdateTableVersions(ConnectionTypes.DetailDB, False, MetaBase.WaitingType.None)
                SetActiveCompanyName(frmSirketSec.SelectedCompanyName)
                If Utils.Generics.EBookApplication = Utils.Enums.EBookApplicationType.YNS Then
                    SetActiveCompanyKey(frmSirketSec.SelectedCompanyKey)
                End If
                ' Status text is Windows user, extension user and profile number. For example,
                ' profile 2 ends with "2. Seviye Kullanıcı".
                statusBarAdmin.Panels.Item("User").Text = My.User.Name & " - " & Utils.Generics.ExtensionObject.UserName & " - " & CInt(Utils.Generics.ExtensionObject.UserProfile).ToString() & ". Seviye Kullanıcı"
                Me.Visible = True
            Else
                Application.Exit()
                isFormClosingOnStart = True
                Exit Sub
            End If
        End If
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close, including the ones that Shown triggers on aborted startup, goes through
        ' CloseMainForm.
        Me.CloseMainForm()
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Aborted startups are actually closed here, once the form's message loop is running.
        If isFormClosingOnStart Then
            Me.Close()
            Exit Sub
        End If
        If isFormClosingOnRuntime Then
            Me.Close()
            Exit Sub
        End If
        If isFormClosingAfterSilentProcess Then
            Me.Close()
            Exit Sub
        End If
        isFormShown = False
        ' The toolbar manager and its tools may be absent. Each tool is checked with Exists before
        ' it is cast to StateButtonTool.
        If IsNothing(tbmMain) = False AndAlso IsNothing(tbmMain.Tools) = False Then
            If tbmMain.Tools.Exists("TABGORUNUM") Then
                CType(tbmMain.Tools("TABGORUNUM"), StateButtonTool).Checked = My.Settings.TABGORUNUM
                ' The saved tab setting both checks the button and turns the tabbed MDI manager on
                ' or off.
                tabbedMdiMananger.Enabled = My.Settings.TABGORUNUM
            End If
            If tbmMain.Tools.Exists("MASAUSTURESMI") Then
                CType(tbmMain.Tools("MASAUSTURESMI"), StateButtonTool).Checked = My.Settings.MASAUSTURESMI
                If My.Settings.MASAUSTURESMI = True Then
                    Me.BackgroundImage = My.Resources.linkbackblue
                Else
                    Me.BackgroundImage = Nothing
                End If
            End If
        End If
        isFormShown = True

    End Sub

    Private Sub frmLogin_AfterLoginClick(Logged As Boolean, CompanyID As String, CompanyName As String, BranchID As String, BranchName As String) Handles frmLogin.AfterLoginClick
        ' A failed or cancelled login returns without changing any state.
        If Not Logged Then Exit Sub
        Try
            ' With Active Directory, the AD user is first matched to an ERP user. The paired ERP
            ' ID and encrypted password are then used to create the user. A failure at either step
            ' aborts startup with errorMessage.
            If Utils.Generics.UseActiveDirectoryAuthentication Then
                Dim errorMessage As String = String.Empty
                Dim isAuthenticated As Boolean = Me.AuthenticatedUser_ERPCheck(Utils.Generics.ActiveDirectoryUserID, errorMessage)
                If isAuthenticated Then
                    Dim isUserCreated As Boolean = CreateUser_AfterAuthentication(Utils.Generics.ERPUserID_Paired, Utils.Generics.ERPPadw_Crypted, errorMessage, False)
                    If Not isUserCreated Then
                        LinkMessageBox.Show("ActiveDirectory - ERP Kullanıcı yetkileri atanamadı. Hata Açıklaması : " & errorMessage, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Application.Exit()
                        isFormClosingOnStart = True
                        Exit Sub
                    End If
                Else
                    LinkMessageBox.Show("ActiveDirectory - ERP Kullanıcısı doğrulanamadı. Hata Açıklaması : " & errorMessage, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.Exit()
                    isFormClosingOnStart = True
                    Exit Sub
                End If
            End If
            ' Binds the extension object to the chosen company, passing BranchName. The login form
            ' labels the branch field "Mali Yıl" for YMM.
            Utils.Generics.ExtensionObject.SetCompanyDb(CompanyID, BranchName)
            Select Case Utils.Generics.EBookApplication
                Case Utils.Enums.EBookApplicationType.YMM
                    Try
                        ' For YMM the company connection is tested and its password stored. On
                        ' exactly this message, the user is asked for a password for the detail
                        ' database's user ID and the test is retried. Other failures are ignored,
                        ' and LoadOperations runs regardless.
                        Utils.Generics.MuhasebeDal.TestConnection()
                        Dim builder As New SqlConnectionStringBuilder(Utils.Generics.MuhasebeDal.ConnectionString)
                        Utils.Generics.MuhasebePwd = builder.Password
                    Catch ex As Exception
                        If ex.Message = "Şirket veritabanına bağlanılamadı" Then
                            Dim detailDal As New DAL(ConnectionTypes.DetailDB, False, False, False)
                            Dim detailBuilder As New SqlConnectionStringBuilder(detailDal.ConnectionString)
                            Dim frmPwd As New frmSolarPwd(1, detailBuilder.UserID)
                            frmPwd.StartPosition = FormStartPosition.CenterScreen
                            frmPwd.ShowInTaskbar = False
                            If frmPwd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                                Try
                                    Utils.Generics.MuhasebeDal = Nothing
                                    Utils.Generics.MuhasebeDal.TestConnection()
                                    Dim newBuilder As New SqlConnectionStringBuilder(Utils.Generics.MuhasebeDal.ConnectionString)
                                    Utils.Generics.MuhasebePwd = newBuilder.Password
                                Catch ex2 As Exception
                                End Try
                            End If
                        End If
                    End Try
                    LoadOperations()
                ' Every application type ends this block with LoadOperations. Only YMM tests the
                ' company connection first.
                Case Utils.Enums.EBookApplicationType.YNS
                    LoadOperations()
                Case Else
                    LoadOperations()
            End Select
        Catch ex As Utils.DefterException
            ' DefterException 31 shows only its message. Other errors show the full exception
            ' text, and all of them abort startup.
            If ex.ExceptionId = 31 Then
                LinkMessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                LinkMessageBox.Show("Program başlatılırken hata oluştu. Hata Açıklaması : " & vbCrLf & ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Application.Exit()
            isFormClosingOnStart = True
            Exit Sub
        Catch ex As Exception
            LinkMessageBox.Show("Program başlatılırken hata oluştu. Hata Açıklaması : " & vbCrLf & ex.ToString(), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
            isFormClosingOnStart = True
            Exit Sub
        End Try
        ' Reached only when the try block finished without aborting. The company key is set only
        ' for YMM.
        SetActiveCompanyName(CompanyName)
        If Utils.Generics.EBookApplication = Utils.Enums.EBookApplicationType.YMM Then
            SetActiveCompanyKey(CompanyID)
        End If
        ' Unlike the YNS path in Load, the status bar here uses the security principal's name
        ' rather than the Windows user name.
        statusBarAdmin.Panels.Item("User").Text = Common.Security.Generics.Principal.Identity.Name & " - " & Utils.Generics.ExtensionObject.UserName & " - " & CInt(Utils.Generics.ExtensionObject.UserProfile).ToString() & ". Seviye Kullanıcı"
    End Sub

    Private Sub frmLogin_BeforeLoginClick(Username As String, strPadw As String) Handles frmLogin.BeforeLoginClick
        Try
            ' Any existing membership user is deleted first. It is recreated from the typed
            ' credentials only if AuthenticateUser succeeds.
            DeleteExistedMembershipUser(Username, False, True)
            Dim securePadw As SecureString = Utils.GeneralSecurity.GetSecureString(strPadw)
            Dim isAuthenticated As Boolean = AuthenticateUser(Username, securePadw)
            If isAuthenticated Then
                Me.CreateUser_AfterAuthentication(Username, securePadw, "", True)
            End If
            ' The secure copy of the password is cleared once user creation has finished with it.
            Utils.GeneralSecurity.UnSetSecureString(securePadw)
            Dim restartSetting As KeyValueConfigurationElement = Common.Utils.Generics.Config.AppSettings.Settings.Item("ReStartingPwd")
            ' When ReStartingPwd exists, userconn's catalog and password are reset from
            ' DefaultDatabase with the same Substring(2) rule used in Load. DbName is not changed
            ' here.
            If restartSetting IsNot Nothing Then
                restartSetting = Nothing
                Dim dbSetting As KeyValueConfigurationElement = Common.Utils.Generics.Config.AppSettings.Settings.Item("DefaultDatabase")
                If dbSetting IsNot Nothing Then
                    Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.InitialCatalog, dbSetting.Value, False)
                    Common.Utils.Generics.ChangeConnectionStringSetting("userconn", Common.Utils.Generics.ConnectionStringSectionType.Password, dbSetting.Value.Substring(2), False)
                End If
            End If
        Catch ex As Exception
            ' Errors are only displayed and do not cancel the login that follows.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frmLogin_CompanyIdSelected(CompanyId As String, ByRef XmlDoc As XmlDocument) Handles frmLogin.CompanyIdSelected
        ' The periods XML is returned to the login form through the ByRef XmlDoc. It is loaded for
        ' the company with the login name derived from the typed user name.
        Dim loginName As String = GetLoginName_ForCompany(frmLogin.Username)
        XmlDoc = Utils.Generics.ExtensionObject.LoadPeriods(CompanyId, loginName, False)
    End Sub

End Class
