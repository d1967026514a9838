Imports Infragistics.Win.UltraWinEditors

Partial Public Class frmDefterWorkFlow

    Inherits Windows.Forms.Form

#Region "Fields and Properties"

    ''' <summary>
    ''' The form only reads _RunSilent through the public RunSilent property. When it is True, the
    ''' form shows no message boxes in FormClosing, toolCancel_Click or EDefterService, and the
    ''' refusals and failures in those places happen without telling the user.
    ''' </summary>
    Private _signController As New SignController

    Private Property _RunSilent As Boolean

    ''' <summary>
    ''' Step buttons get these colors to show their state. The running color is applied in the click
    ''' handlers right after the worker is started.
    ''' </summary>
    Private _buttonColorRunning As Drawing.Color = Drawing.Color.LightGoldenrodYellow
    Private _buttonColorCompleted As Drawing.Color = Drawing.Color.SpringGreen
    Private _buttonColorFailed As Drawing.Color = Drawing.Color.Red

    ''' <summary>
    ''' Starts as True, so the first toolPauseResume click takes the resume branch: it calls
    ''' ResumeWorkFlow and then immediately runs the step chosen by TestActivityStep.
    ''' </summary>
    Private _workFlowPaused As Boolean = True
    ''' <summary>
    ''' Set to True at the start of Load_DefterWorkFlow and back to False at its end. If any load
    ''' step throws, it stays True because there is no Try/Finally around the load.
    ''' </summary>
    Private _formLoading As Boolean = False
    ''' <summary>
    ''' Only checked in the Shown handler, so a close requested while the form is being built takes
    ''' effect once the form is visible.
    ''' </summary>
    Private _doCloseForm As Boolean = False

    Private _completedSteps As New ArrayList
    Private _pendingSteps As New ArrayList
    ''' <summary>
    ''' Backing store for EDefter_CloudErrorMessages. Its getter empties this field on every read.
    ''' </summary>
    Private _EDefter_CloudErrorMessages As String = String.Empty

    Private tmpYear As Integer = 0
    Private tmpMonth As Integer = 0

#End Region
    ''' <summary>
    ''' CheckForIllegalCrossThreadCalls is a shared setting, so setting it to False turns off the
    ''' cross-thread check for every control in the process. That lets code called from
    ''' bgWorker_DoWork touch controls without the framework raising InvalidOperationException.
    ''' </summary>
    Public Sub New()

        ' Bu çağrı tasarımcı için gereklidir.
        InitializeComponent()

        ' InitializeComponent() çağrısından sonra gerekli başlangıç işlemlerini 
        ' yapın.
        Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

    End Sub

#Region "Form Interactions"

    ''' <summary>
    ''' Callers set this before showing the form to suppress its message boxes. The form itself does
    ''' not change it.
    ''' </summary>
    Public Property RunSilent As Boolean
        Get
            Return _RunSilent
        End Get
        Set(value As Boolean)
            _RunSilent = value
        End Set
    End Property

    ''' <summary>
    ''' A read-once value. After "X" is assigned, the first Get returns "X" and resets the field to
    ''' empty, so a second Get returns String.Empty until something is assigned again.
    ''' </summary>
    Private Property EDefter_CloudErrorMessages As String
        Get
            Dim tmpError As String = _EDefter_CloudErrorMessages
            _EDefter_CloudErrorMessages = String.Empty
            Return tmpError
        End Get
        Set(value As String)
            _EDefter_CloudErrorMessages = value
        End Set
    End Property

    Private _akilliKartPin As String
    ''' <summary>
    ''' Created lazily on first Get. Unless a caller assigns its own delegate first, the default
    ''' points at GetSmartCardPin, so invoking it throws instead of returning a PIN.
    ''' </summary>
    Public Property SmartCardPinProc As Utils.Defter.SmartCardPinDelegate
        Get
            If _smartCardPinProc Is Nothing Then _smartCardPinProc = New Utils.Defter.SmartCardPinDelegate(AddressOf GetSmartCardPin)
            Return _smartCardPinProc
        End Get
        Set(value As Utils.Defter.SmartCardPinDelegate)
            _smartCardPinProc = value
        End Set
    End Property

    ''' <summary>
    ''' Always throws a DefterException with E_GENERAL_ERROR. It never returns a value.
    ''' </summary>
    Private Function GetSmartCardPin() As String
        Throw New Utils.DefterException(Utils.DefterExceptions.E_GENERAL_ERROR, "Akıllı kart pin numarası girilmemiş!")
    End Function

#Region "IIS (Active Directory) Authentication"

    Private ReadOnly Property TheUseOfActiveDirectoryAuthentication As Boolean
        Get
            Return GetInformation_TheUseOfActiveDirectoryAuthentication()
        End Get
    End Property

    ''' <summary>
    ''' Both branches end with the value of Utils.Generics.UseActiveDirectoryAuthentication: True
    ''' stays True, and False is set to False. The result is re-read on every access to
    ''' TheUseOfActiveDirectoryAuthentication.
    ''' </summary>
    Private Function GetInformation_TheUseOfActiveDirectoryAuthentication() As Boolean
        Dim useActDir As Boolean = False
        If Utils.Generics.UseActiveDirectoryAuthentication Then
            useActDir = Utils.Generics.UseActiveDirectoryAuthentication
        Else
            useActDir = False
        End If
        Return useActDir
    End Function

    Private ReadOnly Property WebServiceAuthentication_UserName As String
        Get
            Return GetUserID()
        End Get
    End Property

    Private ReadOnly Property WebServiceAuthentication_CrptedPadv As String
        Get
            Return GetActiveDirectoryCrptedPadv()
        End Get
    End Property

    ''' <summary>
    ''' In Active Directory mode the user name comes from Utils.Generics.ActiveDirectoryUserID.
    ''' Otherwise it is the name of the current principal's identity.
    ''' </summary>
    Private Function GetUserID() As String
        If TheUseOfActiveDirectoryAuthentication Then
            Return Utils.Generics.ActiveDirectoryUserID
        Else
            Return Common.Security.Generics.Principal.Identity.Name
        End If
    End Function

    ''' <summary>
    ''' Despite its name, this returns String.Empty in Active Directory mode and
    ''' Utils.Generics.CryptedPassword in the other mode. It is used as the second credential sent
    ''' to the web service.
    ''' </summary>
    Private Function GetActiveDirectoryCrptedPadv() As String
        If TheUseOfActiveDirectoryAuthentication Then
            Return String.Empty
        Else
            Return Utils.Generics.CryptedPassword
        End If
    End Function

    ''' <summary>
    ''' Returns False without calling the service when no client is given. Otherwise it sends the
    ''' same user name and password pair to AuthenticateUserAd or AuthenticateUser, and in Active
    ''' Directory mode that password is empty.
    ''' </summary>
    Private Function WebService_AuthenticateUser(serviceEDefter As eBookService.DefterSoapClient) As Boolean

        Dim result As Boolean = False

        If IsNothing(serviceEDefter) Then Return result

        If TheUseOfActiveDirectoryAuthentication Then
            result = serviceEDefter.AuthenticateUserAd(WebServiceAuthentication_UserName, WebServiceAuthentication_CrptedPadv)
        Else
            result = serviceEDefter.AuthenticateUser(WebServiceAuthentication_UserName, WebServiceAuthentication_CrptedPadv)
        End If

        Return result
    End Function

#End Region

    ''' <summary>
    ''' Closing is cancelled while the worker is busy. SaveLastActivityStep(True) still runs even
    ''' when the close is cancelled, so it executes on every close attempt.
    ''' </summary>
    Private Sub frmDefterWorkFlow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If bgWorker.IsBusy Then
            If Not RunSilent Then
                Common.Controls.LinkMessageBox.Show(Me, "e-Defter işlemleri devam ediyor, ekran kapatılamaz!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            e.Cancel = True
        End If

        SaveLastActivityStep(True)

    End Sub

    Private Sub frmDefterWorkFlow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Load_DefterWorkFlow()
    End Sub

    ''' <summary>
    ''' Loads the period before the activity steps. The timestamp checkboxes, certificate validity
    ''' and logo follow, all while _formLoading is True.
    ''' </summary>
    Private Sub Load_DefterWorkFlow()
        _formLoading = True

        lblTitle.Text = Utils.Generics.JournalObject.Entity_Information.OrganizationIdentifier.OrganizationDescription

        LoadJournalPeriod(0)

        LoadActivitySteps()

        chkUseTimeStampDefter.Checked = Utils.Generics.DefterCreatedWithTimeStamp
        chkUseTimeStampBerat.Checked = Utils.Generics.BeratCreatedWithTimeStamp

        CertificateValidityPeriod()

        picLogo.ImageLocation = GetCompanyLogo()

        _formLoading = False

    End Sub

    ''' <summary>
    ''' Closing from Shown rather than from Load lets the form finish its first display before any
    ''' close requested during loading is carried out.
    ''' </summary>
    Private Sub frmDefterWorkFlow_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If _doCloseForm Then Me.Close()
    End Sub

    ''' <summary>
    ''' While a step is running, the button only warns (unless RunSilent is set) and keeps the form
    ''' open. Otherwise the form closes with DialogResult.Abort, and FormClosing still runs
    ''' SaveLastActivityStep(True).
    ''' </summary>
    Private Sub toolCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolCancel.Click
        If bgWorker.IsBusy Then
            If Not RunSilent Then
                Common.Controls.LinkMessageBox.Show(Me, "e-Defter işlemleri devam ediyor, ekran kapatılamaz!", Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            DialogResult = Windows.Forms.DialogResult.Abort
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Pausing only calls PauseWorkFlow. Resuming also starts a step, so one click can begin
    ''' background work.
    ''' </summary>
    Private Sub toolPauseResume_Click(sender As Object, e As EventArgs) Handles toolPauseResume.Click
        If _workFlowPaused Then
            ResumeWorkFlow()
            RunActivitiy(TestActivityStep())
        Else
            PauseWorkFlow()
        End If
    End Sub

    ''' <summary>
    ''' Shared by six step buttons, each identified by its Tag, which is compared as an Integer with
    ''' DefterSteps values. Clicks are ignored while the worker is busy or the button is passive.
    ''' Only SaveCheck and UploadBerat run pre-checks, and any failing check exits before the worker
    ''' starts.
    ''' </summary>
    Private Sub btnActivityClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApprove.Click, btnValidate.Click, btnCreateBook.Click, btnSignBook.Click, btnUploadBerat.Click, btnCreateBerat.Click
        Dim btn As Button = CType(sender, Button)

        If bgWorker.IsBusy = False Then

            If IsButtonPassive(btn) Then Exit Sub

            ' The SaveCheck checks run in sequence and each returns False to stop. Later checks,
            ' including the confirmation prompts, run only after every earlier one has passed.
            ' Some failures explain themselves through lblFlowStatus; others exit silently.
            If CInt(btn.Tag) = Utils.Defter.DefterSteps.SaveCheck Then

                If Not YevmiyeKebirEkraniCalismaKontrolu() Then
                    lblFlowStatus.Visible = True
                    lblFlowStatus.Text = "Yevmiye Dönemi e-Defter oluşturma işlemleri için Yevmiye / Kebir Defteri ekranı kullanıldığından bu işleme """ & Me.Text & """ üzerinden devam edilemez."
                    Exit Sub
                End If

                ' Fatura entegrasyon programından defter aktarılmış ancak fatura programı tarafından defter kayıtlarını
                ' gerçekleştireceğinden dolayı defterin yev/kebir üzerinden defter oluşturulması kontrol ediliyor.

                If Not CheckRowCounts() Then Exit Sub

                If Not CloudUsage_CrossCheck() Then
                    lblFlowStatus.Visible = True
                    lblFlowStatus.Text = "e-Defter Saklama kontrolü sonrası defter oluşturma işlemi iptal edildi."
                    Exit Sub
                End If

                ' Kdv'ye tabi olmayan işletmenin vergi detay hareketleri yoksa defter oluşturma işlemine devam edilir...
                If Not KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt() Then
                    Exit Sub
                End If

                ' KDV oranı dolu gelmişse vergi detay hareketleri yoksa devam ediyor...
                If Not KDVyeTabiIsletmenin_VergiDetayHareketleri_YoksaDevamEt() Then Exit Sub

                ' Kdv'ye tabi işletmekler defter oluşturma öncesi e-Defter içerisindeki vergi detay hareketlerini gösterip onaylatmak gerekiyor.
                If Not KDVyeTabiIsletmenin_VergiDetayHareketlerini_Onayla() Then
                    lblFlowStatus.Visible = True
                    lblFlowStatus.Text = "Vergi Detay hareketleri onaylanmadığından defter oluşturma işlemi iptal edildi."
                    Exit Sub
                End If

                If Not DefterKayitSayisi_Onayla() Then
                    lblFlowStatus.Visible = True
                    lblFlowStatus.Text = "Defter Kayıt Sayısı kontrolü onaylanmadığından defter oluşturma işlemi iptal edildi."
                    Exit Sub
                End If

                ' Unlike the checks above, a True result cancels here.
                If JournalDataDecimal_DiffersInDigits(2) Then
                    lblFlowStatus.Visible = True
                    lblFlowStatus.Text = "Yevmiye kayıtlarında kuruş hanesi kontrolü sağlanamadığından işlem iptal edildi."
                    Exit Sub
                End If

            ElseIf CInt(btn.Tag) = Utils.Defter.DefterSteps.UploadBerat Then

                ' For UploadBerat, book consistency, empty books, file names, the balance-sheet
                ' cross-check and the final tax-detail check all have to pass in this order before
                ' the upload can start.
                If Not CheckBookConsistency() Then Exit Sub

                If Not CheckEmptyBooks() Then Exit Sub

                ' Defterler arasında dosya ismi organizasyon identifier kısmında tutarsızlık olup olmadığını kontrol eder.
                Dim ilgiliDefterStatuleri() As Utils.Defter.DefterStatus = Nothing

                ' These lists name GİB's book operation types, which no book row holds as its
                ' status, so the consistency check below covers every book of the period.
                If Utils.Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_periodYear, _periodMonth) Then
                    ' 9. Maddeye göre 2019/01 yevmiyeye ait berat içerisindeki defterişlemetürü "1"" Kebir defteri
                    ' "2" Yevmiye defteri, "3" Envanter defteri, "4" Büyükdefter, "5" Yevmiye defterine yeni açılış kaydı,
                    ' "6" Yevmiye defterine yeni kapanış kaydı, "7" Kebir defterini proje deposuna göndermeden önceki son versiyonu.
                    ' "8" Kebire kıymetli evrak oluşturulduktan sonra e - defter içerisine acilis kapanis kayitlari eklenmemis kebir defteri
                    ' "11" Envantere kıymetli evrak oluşturulduktan sonra envanter defteri, "12" Envanter defterinin ilk versiyonu
                    ilgiliDefterStatuleri = New Utils.Defter.DefterStatus() {Utils.Defter.DefterStatus.YevmiyeYeniAcilisKapanisTeyidli, Utils.Defter.DefterStatus.YevmiyeSonHali, Utils.Defter.DefterStatus.Kebir, Utils.Defter.DefterStatus.EnvanterDonemSonuVersiyonu, Utils.Defter.DefterStatus.EnvanterSonHali}
                Else
                    ' 9. Maddeye göre 2019/01 yevmiyeden önceki bir döneme ait berat içerisindeki defterişlemetürü “1” Kebir defteri
                    ' “2” Yevmiye defteri, “3” Envanter defteri, “4” Büyük defter, “5” Yevmiye Defterine Yeni Açılış Kaydı
                    ' “6” Yevmiye defterine Yeni Kapanış kaydı, “7” Kebir defterini proje deposuna göndermeden önceki son versiyonu
                    ilgiliDefterStatuleri = New Utils.Defter.DefterStatus() {Utils.Defter.DefterStatus.YevmiyeYeniAcilisKapanisTeyidli, Utils.Defter.DefterStatus.YevmiyeSonHali, Utils.Defter.DefterStatus.Kebir}
                End If


                If Not FileNameConsistency(Utils.DefterExceptions.E_FILE_NAME_INCONSISTENCY, Nothing) Then Exit Sub

                If Not CrossCheck_BalanceSheetAndJournalEntries() Then Exit Sub

                If Not KDVyeTabiIsletmenin_VergiDetayHareketlerini_BeratGonderimOncesi_SonKezKontrolEt() Then Exit Sub

            End If

            ' ResumeWorkFlow runs before the worker starts. The button's Tag travels as the worker
            ' argument and is cast back to DefterSteps in bgWorker_DoWork.
            ResumeWorkFlow()

            ' RunWorkerAsync throws if the worker is already running. The IsBusy test at the top
            ' of the handler prevents that.
            bgWorker.RunWorkerAsync(btn.Tag)

            ShowProgress(btn)

            btn.BackColor = _buttonColorRunning

        End If
    End Sub

    ''' <summary>
    ''' Downloading the berat skips every pre-check and does not call ResumeWorkFlow. It passes
    ''' DownloadBerat directly as the worker argument.
    ''' </summary>
    Private Sub btnDownloadBerat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownloadBerat.Click
        If bgWorker.IsBusy = False Then
            If IsButtonPassive(btnDownloadBerat) Then Exit Sub

            bgWorker.RunWorkerAsync(Utils.Defter.DefterSteps.DownloadBerat)

            ShowProgress(btnDownloadBerat)

            btnDownloadBerat.BackColor = _buttonColorRunning
        End If
    End Sub

    ''' <summary>
    ''' Runs the SaveDocument step with the same busy and passive guards as the download button, and
    ''' no pre-checks.
    ''' </summary>
    Private Sub btnArchieve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnArchieve.Click
        If bgWorker.IsBusy = False Then
            If IsButtonPassive(btnArchieve) Then Exit Sub

            bgWorker.RunWorkerAsync(Utils.Defter.DefterSteps.SaveDocument)

            ShowProgress(btnArchieve)

            btnArchieve.BackColor = _buttonColorRunning
        End If
    End Sub

#End Region

#Region "Validations"

    ''' <summary>
    ''' Built on first use and cached. The URL is read from the SIN table with SSection =
    ''' "EDefterServices" and SEntry = "0". When no URL is found, the code shows a message (unless
    ''' RunSilent) and throws. When authentication fails, the client is closed, nothing is cached
    ''' and Nothing is returned, so callers must handle Nothing and the next access retries from the
    ''' start.
    ''' </summary>
    Private ReadOnly Property EDefterService As eBookService.DefterSoapClient
        Get
            If _eDefterService Is Nothing Then

                Utils.Generics.MasterDal_Helper.Parameters("SSection") = "EDefterServices"
                Utils.Generics.MasterDal_Helper.Parameters("SEntry") = "0"
                Dim WebServiceURL As Object = Utils.Generics.MasterDal_Helper.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")

                If WebServiceURL Is Nothing Then
                    If Not RunSilent Then Common.Controls.LinkMessageBox.Show(Me, "e-Defter servis tanımlamaları yapılmamış, işleme devam edilemiyor!", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Throw New Utils.DefterException(Utils.DefterExceptions.E_MISSING_EDEFTER_SERVICE_CONFIG, "e-Defter Tanımları'ndan e-Defter servis tanımlamalarını yapınız yapınız!")
                End If

                Dim myBinding As New ServiceModel.BasicHttpBinding
                Dim myEndpointAddress As New ServiceModel.EndpointAddress(WebServiceURL.ToString())

                ' httpbinding konfigurasyonu
                myBinding.ReceiveTimeout = New TimeSpan(60, 0, 0)
                myBinding.SendTimeout = New TimeSpan(60, 0, 0)
                myBinding.BypassProxyOnLocal = True

                _eDefterService = New eBookService.DefterSoapClient(myBinding, myEndpointAddress)

                ' authentication for eDefter Web Service
                If Not WebService_AuthenticateUser(_eDefterService) Then
                    If Not RunSilent Then Common.Controls.LinkMessageBox.Show(Me, "Kullanıcı doğrulaması yapılamadı, işleme devam edilemiyor!", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _eDefterService.Close()
                    _eDefterService = Nothing
                    Return Nothing
                End If

            End If

            Return _eDefterService

        End Get
    End Property

#End Region

#Region "Background Worker"

    ''' <summary>
    ''' Runs on the worker thread. The step is recorded and SaveLastActivityStep(False) is called
    ''' before the work starts, so the step is saved even if it then fails. CreateEDefterNormal
    ''' builds the journal and then the ledger. On failure, Result is set to False and the exception
    ''' is rethrown, so RunWorkerCompleted receives it as Error, and reading Result there throws.
    ''' </summary>
    Private Sub bgWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork

        Dim activityStep As Utils.Defter.DefterSteps = CType(e.Argument, Utils.Defter.DefterSteps)

        _lastActivityStep = activityStep

        SaveLastActivityStep(False)

        Try

            Select Case activityStep

                Case Utils.Defter.DefterSteps.SaveCheck
                    ValidateData()

                Case Utils.Defter.DefterSteps.FinalizeSaveCheck
                    Approve()

                Case Utils.Defter.DefterSteps.CreateEDefterNormal

                    CreateJournal()
                    CreateLedger()

                Case Utils.Defter.DefterSteps.CreateBerat
                    CreateBerat()

                Case Utils.Defter.DefterSteps.SignBook
                    SignBooks()

                Case Utils.Defter.DefterSteps.UploadBerat
                    UploadBerat()

                Case Utils.Defter.DefterSteps.DownloadBerat
                    DownloadBerat()
                Case Utils.Defter.DefterSteps.SaveDocument
                    ArchieveDocument(0, 0)

            End Select

            e.Result = True

        Catch ex As Exception
            e.Result = False
            Throw ex
        End Try

    End Sub

#End Region

End Class
