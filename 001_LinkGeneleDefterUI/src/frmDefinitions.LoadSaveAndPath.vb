' Edits and persists the e-ledger definitions and provides a lazily created, authenticated SOAP
' client for the ledger web service. On Load, each Load* routine fills the controls from stored
' settings. LoadPath also caches the archive root and the kirilim levels per ledger type in
' _rootPath and _k1 to _k4, and raises _kirilimChanged when those levels differ from the default
' tokens. On OK, ValidateEntry checks and normalises the inputs, and then SaveSettings calls the
' Save* routines. SavePath reads _kirilimChanged to decide whether to offer copying the archive.
' Read-only mode hides every tab except CardType and skips most validation and saving.
Imports System.IO
Imports System.ServiceProcess
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32
Imports Link.Common.Admin
Imports System.Security.AccessControl
Imports Link.Common.Utils
Imports Link.Common.Data.SQL
Imports System.Web.Services.Protocols
Imports System.DirectoryServices.AccountManagement
Imports System.Net
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports System.ServiceModel
Imports Link.Common.Controls
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Generics

Partial Public Class frmDefinitions

    Inherits System.Windows.Forms.Form

    Private WithEvents bgTestCloud As AbortableBackgroundWorker
    Private WithEvents bgStatCloud As AbortableBackgroundWorker
#Region "Web Service Instances"

    ''' <summary>
    ''' Built once and cached, but only after a successful login. The endpoint URL comes from the
    ''' SIN row with section EDefterServices and entry 0, and a missing or empty URL returns
    ''' Nothing. A failed login closes the client and returns Nothing, so the next access builds the
    ''' client again.
    ''' </summary>
    Private ReadOnly Property EDefterService As eBookService.DefterSoapClient
        Get
            If _eDefterService Is Nothing Then

                MasterDal_Helper.Parameters("SSection") = "EDefterServices"
                MasterDal_Helper.Parameters("SEntry") = "0"
                Dim wsUrl As Object = MasterDal_Helper.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")

                If wsUrl Is Nothing OrElse String.IsNullOrEmpty(CStr(wsUrl)) Then
                    Return Nothing
                End If

                Dim basicBind As New System.ServiceModel.BasicHttpBinding()
                Dim endPoint As New System.ServiceModel.EndpointAddress(wsUrl.ToString())
                ' TimeSpan(60, 0, 0) is sixty hours, which allows very long service calls before
                ' the binding times out.
                basicBind.ReceiveTimeout = New TimeSpan(60, 0, 0)
                basicBind.SendTimeout = New TimeSpan(60, 0, 0)
                basicBind.BypassProxyOnLocal = True
                _eDefterService = New eBookService.DefterSoapClient(basicBind, endPoint)

                Dim loggedIn As Boolean
                Try
                    loggedIn = WebService_AuthenticateUser(_eDefterService)
                Catch
                    ' Abort is used here because Close on a faulted WCF channel can itself throw.
                    ' Clearing the field before rethrowing keeps a half-initialised client out of
                    ' the cache.
                    _eDefterService.Abort()
                    _eDefterService = Nothing
                    Throw
                End Try
                If Not loggedIn Then
                    _eDefterService.Close()
                    _eDefterService = Nothing
                    Return Nothing
                End If

            End If
            Return _eDefterService
        End Get
    End Property

    Private ReadOnly Property TheUseOfActiveDirectoryAuthentication() As Boolean
        Get
            Return GetInformation_TheUseOfActiveDirectoryAuthentication()
        End Get
    End Property

    ''' <summary>
    ''' Both branches yield the current value of Generics.UseActiveDirectoryAuthentication. The
    ''' property above calls this on every access, so a changed flag takes effect at once.
    ''' </summary>
    Private Function GetInformation_TheUseOfActiveDirectoryAuthentication() As Boolean

        Dim performAdAuth As Boolean = False
        If Generics.UseActiveDirectoryAuthentication Then
            performAdAuth = Generics.UseActiveDirectoryAuthentication
        Else
            performAdAuth = False
        End If
        Return performAdAuth

    End Function

    Private ReadOnly Property WebServiceAuthentication_UserName() As String
        Get
            Dim userName As String = GetUserID()
            Return userName
        End Get
    End Property

    Private ReadOnly Property WebServiceAuthentication_CrptedPadv() As String
        Get
            Dim cryptedPadv As String = GetActiveDirectoryCrptedPadv()
            Return cryptedPadv
        End Get
    End Property

    ''' <summary>
    ''' In Active Directory mode this returns the stored AD user ID, otherwise the name of the
    ''' current security principal.
    ''' </summary>
    Private Function GetUserID() As String


        If TheUseOfActiveDirectoryAuthentication Then
            Return Generics.ActiveDirectoryUserID
        Else
            Return Link.Common.Security.Generics.Principal.Identity.Name
        End If

    End Function

    ''' <summary>
    ''' In Active Directory mode the password argument is an empty string. Otherwise it is the
    ''' already encrypted password from Generics, which is passed on unchanged.
    ''' </summary>
    Private Function GetActiveDirectoryCrptedPadv() As String

        If TheUseOfActiveDirectoryAuthentication Then
            Return String.Empty
        Else
            Return Generics.CryptedPassword
        End If

    End Function

    ''' <summary>
    ''' Returns False for a null client without calling the service. Otherwise the login method is
    ''' chosen by the same AD flag that chose the user name and password.
    ''' </summary>
    Private Function WebService_AuthenticateUser(ByVal serviceEDefter As eBookService.DefterSoapClient) As Boolean

        Dim performLogin As Boolean = False

        If IsNothing(serviceEDefter) Then Return performLogin

        If TheUseOfActiveDirectoryAuthentication Then
            performLogin = serviceEDefter.AuthenticateUserAd(WebServiceAuthentication_UserName, WebServiceAuthentication_CrptedPadv)
        Else
            performLogin = serviceEDefter.AuthenticateUser(WebServiceAuthentication_UserName, WebServiceAuthentication_CrptedPadv)
        End If

        Return performLogin

    End Function

#End Region

    ''' <summary>
    ''' In read-only mode the loop hides every tab except CardType, so only card types can be
    ''' edited.
    ''' </summary>
    Private Sub frmPath_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load


        'Herhangi bir nedenle defter oluşturulamadı ise tanımlar aktif olmalı
        If Defter.RunReadOnly Then
            Dim tb As UltraWinTabControl.UltraTab
            For Each tb In tbDefs.Tabs
                If tb.Key <> "CardType" Then tb.Visible = False
            Next
        End If


        ' Each LoadPath call overwrites txtEBookArchieve and _defTip. Because YevmiyeDefteri loads
        ' second, the text box and the folder browser's starting point reflect that type.
        LoadPath(Defter.DefterType.Kebir)
        LoadPath(Defter.DefterType.YevmiyeDefteri)

        LoadSecondaryFolderPath()

        LoadCloudSettings()

        LoadTimeStampServerSettings()
        LoadServicesSettings()
        LoadEDefterSettings()

        LoadCardTypeSettings()
        LoadAdvancedSettings()

        LoadProxyServerSettings()

    End Sub

    Private Sub frmDefinitions_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        ' This flag turns True only when Shown fires, which is after Load and all its Load* calls
        ' have finished.
        _formShown = True
    End Sub

    Private Sub toolOk_Click(sender As Object, e As System.EventArgs) Handles toolOk.Click

        Dim activeTab As String = "Directories"

        ' ValidateEntry sets activeTab ByRef to the tab of the control that failed. The code then
        ' switches to that tab and focuses the control so the user sees what to fix.
        Dim modalControl As Control = ValidateEntry(activeTab)
        If Not modalControl Is Nothing Then
            tbDefs.ActiveTab = tbDefs.Tabs(activeTab)
            tbDefs.SelectedTab = tbDefs.Tabs(activeTab)
            modalControl.Focus()
            Return
        End If

        If LinkMessageBox.Show("Tanımlar kaydedilecek. Onaylıyor musunuz?", Text, _
                               System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
            Return
        End If

        Try
            ' If SaveSettings sets _isFormClosingOnRuntime, this returns without setting OK or
            ' closing. An exception keeps the form open with DialogResult None, which cancels any
            ' OK set during saving.
            SaveSettings()
            'Return değeri çekilen tanımalar değiştikten sonra uyarı verip kaydedice çıkman için
            If _isFormClosingOnRuntime Then Return
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.None
            Return
        End Try
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns the first invalid control, or Nothing when every check passes, and in read-only mode
    ''' checks nothing. It also normalises input: trailing backslashes are stripped from both
    ''' archive boxes, and the record-limit and partial-approval fields get default values.
    ''' </summary>
    Private Function ValidateEntry(ByRef activeTab As String) As Control

        Dim modalControl As Control = Nothing

        If Defter.RunReadOnly Then Return modalControl

        activeTab = "EDefter"

        If String.IsNullOrWhiteSpace(txtEBookArchieve.Text) Then
            LinkMessageBox.Show(Me, "E-Defter dosyalarının saklanacağı Arşiv Dizini'ni giriniz!", Me.Text, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return txtEBookArchieve
        End If

        RemoveTrailingBackSlash(txtEBookArchieve)
        RemoveTrailingBackSlash(txtEBookArchieveSecondaryFolder)

        If Not String.IsNullOrWhiteSpace(txtEBookArchieveSecondaryFolder.Text) Then

            ' This is an exact string comparison after the trailing backslashes have been removed,
            ' so paths that differ only in spelling form are not caught here.
            If txtEBookArchieve.Text = txtEBookArchieveSecondaryFolder.Text Then

                LinkMessageBox.Show(Me, "e-Defter Arşiv Dizini ile GİB e-Defter Bildirim Uygulaması'nda belirtilen İkincil Kopya Arşiv Dizini aynı olmamalıdır!" & vbCrLf & vbCrLf _
                                    & "e-Defter Oluşturma süreçlerinde yaşanabilecek çakışmaların önüne geçilebilmesi için, lütfen farklı bir dosya lokasyonu seçiniz!", Me.Text, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Return txtEBookArchieveSecondaryFolder
            Else

                Dim mainPath As New DirectoryInfo(txtEBookArchieve.Text)
                Dim secondaryPath As New DirectoryInfo(txtEBookArchieveSecondaryFolder.Text)

                Dim secondaryParent As DirectoryInfo = secondaryPath.Parent

                ' This rejects a secondary folder that is a direct child of the main archive and
                ' whose name is up to 11 characters and parses as a Long. Example: main C:\Arsiv
                ' with secondary C:\Arsiv\1234567890 has a matching parent, a 10-character name
                ' and a numeric parse, so it is rejected. C:\Arsiv\Yedek fails the parse and is
                ' accepted.
                If Not IsNothing(secondaryParent) AndAlso secondaryParent.FullName = mainPath.FullName AndAlso secondaryPath.Name.Length <= 11 Then

                    Dim vkn As Long = 0
                    If Long.TryParse(secondaryPath.Name, vkn) Then

                        LinkMessageBox.Show(Me, "e-Defter Arşiv Dizini altına tanımlanacak ve GİB e-Defter Bildirim Uygulaması'nda belirtilen İkincil Kopya Arşiv Dizini içerisinde VKN kısmı yer almamalıdır!" & vbCrLf & vbCrLf _
                                            & "e-Defter Oluşturma süreçlerinde yaşanabilecek çakışmaların önüne geçilebilmesi için, lütfen farklı bir dosya lokasyonu seçiniz!", Me.Text, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        Return txtEBookArchieveSecondaryFolder
                    End If

                End If

            End If

        End If

        ' A blank, DBNull or non-numeric value is silently replaced by 50000. Otherwise 120001 or
        ' more is rejected, and 50001 to 120000 needs a Yes confirmation. For example, 80000
        ' prompts and 120000 still prompts, while 50000 passes silently.
        If String.IsNullOrWhiteSpace(txtMaxDefterKayitSayisi.Text) OrElse IsDBNull(txtMaxDefterKayitSayisi.Value) OrElse Not IsNumeric(txtMaxDefterKayitSayisi.Value) Then
            txtMaxDefterKayitSayisi.Value = 50000L
        Else
            Dim DefterKayitSayisi As Integer = CInt(txtMaxDefterKayitSayisi.Value)

            If DefterKayitSayisi > 120000 Then
                LinkMessageBox.Show(Me, "Deftere Alınabilecek Maksimum Kayıt Sayısı değeri üst limit olan [" & 120000.ToString & "]'i geçmemelidir!", Me.Text, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return txtMaxDefterKayitSayisi
            ElseIf DefterKayitSayisi > 50000 Then
                If LinkMessageBox.Show(Me, "e-Defter oluşturma süreçlerinizde, bir defter içerisinde yer alabilecek en fazla kayıt sayısı [" & DefterKayitSayisi.ToString & "] şeklinde olup, bu sayı önerilen [" & 50000.ToString & "] kaydın üzerindedir." & vbCrLf &
                                    "Bu şartlarda defter boyutunuz büyük olabileceğinden, e-Defter görüntülemede veya e-Defter Saklama'da sorun oluşabilir." & vbCrLf & vbCrLf &
                                    "Defter Kayıt Sayısını bu şekilde tutmak istediğinize emin misiniz?", Me.Text, System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then
                    Return txtMaxDefterKayitSayisi
                End If
            End If

        End If

        ' When partial approval is selected but left empty, it defaults to 2 * 1000 * 1000 =
        ' 2,000,000.
        If optApprovePartial.Checked AndAlso IsDBNull(txtApprovePartial.Value) Then
            txtApprovePartial.Value = 2 * 1000 * 1000
        End If

        activeTab = "TimeStamp"

        If String.IsNullOrWhiteSpace(txtServer.Text) Then
            LinkMessageBox.Show(Me, "Lütfen zaman damgası sunucusunu giriniz!", Me.Text, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return txtServer
        End If

        activeTab = "CardType"

        activeTab = "Advanced"

        ' Reaching this line means every check passed. The caller ignores activeTab when Nothing
        ' is returned.
        Return modalControl

    End Function

    ''' <summary>
    ''' Read-only mode saves only the card types and service settings. CheckRestart runs last, after
    ''' every save has been attempted. SavePath catches and shows its own errors, so those never
    ''' reach toolOk_Click.
    ''' </summary>
    Private Sub SaveSettings()

        If Not Defter.RunReadOnly Then
            SavePath()
            SaveSecondaryFolderPath()

            SaveCloudSettings()

            SaveTimeStampServerSettings()
            SaveEDefterSettings()
            SaveAdvancedSettings()

            SaveProxyServerSettings()

        End If

        SaveCardType()
        SaveServicesSettings()
        CheckRestart()

    End Sub

    Private Sub toolCancel_Click(sender As Object, e As System.EventArgs) Handles toolCancel.Click
        ' Pending cloud changes are discarded before closing. DialogResult is not set here.
        DiscardCloudSettings()
        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens a Control Panel applet from srchadmin.dll through rundll32. WaitForExit blocks this
    ''' form's UI thread until the applet closes.
    ''' </summary>
    Private Sub lblDocumentSearch_Click(sender As System.Object, e As System.EventArgs)

        Try

            Dim hProcess As System.Diagnostics.Process = New System.Diagnostics.Process()
            hProcess.StartInfo.FileName = "rundll32.exe"
            hProcess.StartInfo.Arguments = "shell32.dll,Control_RunDLL srchadmin.dll"
            hProcess.StartInfo.ErrorDialog = True
            hProcess.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
            hProcess.Start()
            hProcess.WaitForExit()
            hProcess.Close()
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.ToString, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub txtEBookArchieve_EditorButtonClick(sender As System.Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs) Handles txtEBookArchieve.EditorButtonClick

        Dim fb As New FolderBrowserDialog

        ' The dialog starts at the cached root for _defTip, which is YevmiyeDefteri after Load.
        If _rootPath(_defTip) IsNot Nothing Then fb.SelectedPath = _rootPath(_defTip)
        If fb.ShowDialog = Windows.Forms.DialogResult.OK Then txtEBookArchieve.Text = fb.SelectedPath

    End Sub

    Private Sub txtLibName_EditorButtonClick(sender As System.Object, e As Infragistics.Win.UltraWinEditors.EditorButtonEventArgs)

        Dim ofd As New OpenFileDialog
        ' The initial directory is used only when the box holds the path of an existing file.
        ' RestoreDirectory puts the process's current directory back after the dialog closes.
        If Not String.IsNullOrWhiteSpace(txtLibName.Text) AndAlso File.Exists(txtLibName.Text) Then
            ofd.InitialDirectory = Path.GetDirectoryName(txtLibName.Text)
        End If
        ofd.Filter = "Sertifika dosyaları (*.pfx)|*.pfx|Tüm dosyalar (*.*)|*.*"
        ofd.FilterIndex = 1
        ofd.RestoreDirectory = True
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then txtLibName.Text = ofd.FileName

    End Sub


    Private Sub LoadPath(ByVal defterTip As Defter.DefterType)

        MasterDal_Helper.Parameters("SSection") = "EDefterPath_" & defterTip.ToString
        Dim dtSIN As DataTable = MasterDal_Helper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection", "")

        _defTip = defterTip

        ' The cache and the text box are cleared before the early return, so a type with no rows
        ' ends with Nothing entries and an empty box.
        _rootPath(defterTip) = Nothing
        _k1(defterTip) = Nothing
        _k2(defterTip) = Nothing
        _k3(defterTip) = Nothing
        _k4(defterTip) = Nothing

        txtEBookArchieve.Text = ""

        If dtSIN.Rows.Count = 0 Then Return

        ' If an entry appears more than once, only the first matching row is used.
        Dim row() As DataRow = dtSIN.Select("SEntry='root'")
        If row.Length > 0 AndAlso Not String.IsNullOrWhiteSpace(row(0)("SValue").ToString) Then
            txtEBookArchieve.Text = row(0)("SValue").ToString
            _rootPath(defterTip) = row(0)("SValue").ToString

            row = dtSIN.Select("SEntry='kirilim1'")
            If row.Length > 0 AndAlso Not String.IsNullOrWhiteSpace(row(0)("SValue").ToString) Then
                _k1(defterTip) = row(0)("SValue").ToString
                If _k1(defterTip) <> "@entityIdentifier" Then _kirilimChanged = True

                row = dtSIN.Select("SEntry='kirilim2'")
                If row.Length > 0 AndAlso Not String.IsNullOrWhiteSpace(row(0)("SValue").ToString) Then
                    _k2(defterTip) = row(0)("SValue").ToString
                    If _k2(defterTip) <> "@fiscalYear" Then _kirilimChanged = True

                    row = dtSIN.Select("SEntry='kirilim3'")
                    If row.Length > 0 AndAlso Not String.IsNullOrWhiteSpace(row(0)("SValue").ToString) Then
                        _k3(defterTip) = row(0)("SValue").ToString
                        If _k3(defterTip) <> "@journalPeriodMonth" Then _kirilimChanged = True

                        row = dtSIN.Select("SEntry='kirilim4'")
                        If row.Length > 0 AndAlso Not String.IsNullOrWhiteSpace(row(0)("SValue").ToString) Then
                            _kirilimChanged = True
                            _k4(defterTip) = row(0)("SValue").ToString
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Saves the definitions for both ledger types, YevmiyeDefteri first. If the kirilim levels
    ''' were non-default at load time and a ledger exists, it offers to copy the current fiscal
    ''' year's archive. Errors are shown and swallowed, so SaveSettings still runs the remaining
    ''' saves.
    ''' </summary>
    Private Sub SavePath()

        Try

            SavePathDefinitions(Defter.DefterType.YevmiyeDefteri)
            SavePathDefinitions(Defter.DefterType.Kebir)

            If _kirilimChanged AndAlso DefterExist() Then
                If LinkMessageBox.Show(Me, "e-Defter arşiv dizini değişti. " & Generics.JournalObject.Entity_Information.FiscalYear & " mali yılına ait önceki arşiv dizininde bulunan dosyaları yeni dizine kopyalamak istiyor musunuz?", _
                                       Me.Text, System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                    CopyArchieve()
                    ' An owning frmMain's archive list is refreshed to show the copied files.
                    TryCast(Me.Owner, frmMain)?.PopulateDefterArsiv()
                    LinkMessageBox.Show(Me, "e-Defter arşiv başarıyla yeni dizine kopyalandı!", Me.Text, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If

            CopyXslt()

            ' On a modally shown form, any DialogResult other than None ends the dialog once
            ' control returns to the message loop. toolOk_Click resets it to None if a later save
            ' throws.
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


End Class
