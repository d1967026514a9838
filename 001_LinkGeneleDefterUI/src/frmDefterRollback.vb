' Rolls back the latest closed e-ledger month for the current company. It works out the target
' month from the shared journal object and, when berats exist for that month, asks GIB for their
' status so that only drafts or unsent berats allow the rollback. It then deletes or archives the
' month's e-ledger and berat files, locally and in the cloud. It removes the month's
' documentInformation, journalLog, balance-sheet and workflow rows and resets entityInformation to
' the previous month. LoadJournalPeriod must run first because it fills _periodYear and
' _periodMonth, which ClearData, GetDocumentInfoData and the trial-balance berat deletion read.
' Interactively, btnRollback_Click starts bgWorker, whose DoWork calls DoRollback and whose
' completion hands any error to HideProgress; SilentRollback runs DoRollback on the calling thread
' and then ends the process with exit code 110.
Imports System.IO
Imports Link.Common.Controls


''' <summary>
''' Dialog that drives one rollback; it works almost entirely on the journal and ledger objects held
''' in Utils.Generics, so any change here also affects the rest of the program that shares them.
''' </summary>
Public Class frmDefterRollback

#Region " Member Variables "

    ''' <summary>
    ''' Cached SOAP client built on first access of EDefterService; it stays Nothing until an
    ''' endpoint is configured and authentication succeeds.
    ''' </summary>
    Private _eDefterService As eBookService.DefterSoapClient = Nothing
    ''' <summary>
    ''' Year of the month being rolled back, taken from
    ''' JournalObject.Document_Info.PeriodCoveredStart by LoadJournalPeriod; ClearData,
    ''' GetDocumentInfoData and DeleteBerat_ForTrialBalance depend on it being set before they run.
    ''' </summary>
    Private _periodYear As Integer
    ''' <summary>
    ''' Month (1-12) of the period being rolled back, set together with _periodYear in
    ''' LoadJournalPeriod.
    ''' </summary>
    Private _periodMonth As Integer
    ''' <summary>
    ''' Backing field for RunSilent; False by default, so message boxes are shown unless a caller
    ''' turns it on.
    ''' </summary>
    Private _RunSilent As Boolean

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' When True, the message boxes guarded by this flag are skipped and some failures end the
    ''' process instead of being reported; the calls not guarded by it still show their dialogs.
    ''' </summary>
    Public Property RunSilent() As Boolean
        Get
            Return _RunSilent
        End Get
        Set(value As Boolean)
            _RunSilent = value
        End Set
    End Property

#End Region

#Region " Form Events "

    ''' <summary>
    ''' While bgWorker is busy the close is cancelled, because DoWork is still changing the database
    ''' and the shared journal objects, and RunWorkerCompleted writes to this form's controls when
    ''' it finishes.
    ''' </summary>
    Private Sub frmDefterRollback_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Eğer background worker metod çalıştırıyorsa, işlem bitmeden form kapatılamaz.
        If bgWorker.IsBusy Then
            If Not RunSilent Then
                Call LinkMessageBox.Show("e-Defter geri alma işlemi devam ediyor, ekran kapatılamaz!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' LoadJournalPeriod must run before the period label is set, because it overwrites
    ''' Document_Info.PeriodCoveredStart. The label text it writes matches what the next assignment
    ''' writes.
    ''' </summary>
    Private Sub frmDefterRollback_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' İşletme ünvanını ayarla
        lblTitle.Text = Utils.Generics.JournalObject.Entity_Information.OrganizationIdentifier.OrganizationDescription

        ' Yevmiye defteri dönemini yükle
        LoadJournalPeriod()

        ' Dönem bilgisini ayarla
        lblJournalPeriod.Text = Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy")

        ' Varsa şirket logosunu göster
        picLogo.ImageLocation = GetCompanyLogo()

    End Sub

    ''' <summary>
    ''' Abort is returned to the caller of ShowDialog so it can tell that no rollback happened;
    ''' while the worker runs, the button only warns and leaves the form open.
    ''' </summary>
    Private Sub toolCancel_Click(sender As System.Object, e As System.EventArgs) Handles toolCancel.Click
        If bgWorker.IsBusy Then
            Call LinkMessageBox.Show("e-Defter geri alma işlemi devam ediyor, ekran kapatılamaz!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The busy check stops a second click from calling RunWorkerAsync again, which a
    ''' BackgroundWorker rejects with InvalidOperationException while it is still running.
    ''' </summary>
    Private Sub btnRollback_Click(sender As System.Object, e As System.EventArgs) Handles btnRollback.Click
        If bgWorker.IsBusy Then Exit Sub
        If LinkMessageBox.Show("Bu işlem, ilgili aya ait tüm yevmiye kayıtlarını ve oluşturulmuş olan defterleri silecektir! Devam etmek istiyor musunuz?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

            ' Filled by reference by CheckAndWarn_BeratSentToGIBExist; it starts False and becomes
            ' True only if journal or ledger documents of the period exist in one of the listed
            ' statuses.
            Dim bBeratSentToGIBExist As Boolean = False
            ' BatchID is passed as the branch code used to filter documentInformation. The check
            ' also reloads entityInformation into both journal and ledger objects before it
            ' queries.
            If CheckAndWarn_BeratSentToGIBExist(Utils.Generics.JournalObject.Entity_Information.BatchID, bBeratSentToGIBExist) Then
                ' Kullanıcı iptal etmişse geri alma işlemi iptal edilir.
                Call LinkMessageBox.Show("Geri alma işlemi iptal edildi.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' A smart-card PIN is gathered only when berats exist. This happens on the UI
                ' thread, before the worker starts, so the later GIB status queries run with the
                ' PIN already stored.
                If bBeratSentToGIBExist Then
                    Try
                        Dim XadesSmartCardPin As String = String.Empty

                        ' Eğer sertifika bir akıllı kart ise ve PIN bilgisi girilmemiş ise kullanıcıdan PIN bilgisi girilmesi beklenir
                        If String.IsNullOrWhiteSpace(Utils.Generics.JournalObject.XadesSigner.smartCardPin) Then
                            Try
                                XadesSmartCardPin = Utils.Generics.JournalObject.SmartCardPinProc.Invoke
                            Catch
                                ' Delegate tarafından fırlatılan hata görmezden geliniyor
                            End Try

                            ' The value is stored even when empty. An empty PIN still counts as
                            ' missing, so the delegate is asked again on the next rollback
                            ' attempt.
                            Utils.Generics.JournalObject.XadesSigner.smartCardPin = XadesSmartCardPin
                        Else
                            ' The existing PIN is copied so that the ledger signer below gets the
                            ' same one.
                            XadesSmartCardPin = Utils.Generics.JournalObject.XadesSigner.smartCardPin
                        End If

                        ' Kebir defteri işlemlerinde XADES imzası için kullanılacak PIN bilgisi
                        Utils.Generics.LedgerObject.XadesSigner.smartCardPin = XadesSmartCardPin

                    Catch ex As Exception
                        ' Delegate tarafından fırlatılan hata görmezden geliniyor
                    End Try
                End If

                ' RunWorkerAsync returns at once; DoRollback then runs on a pool thread, and
                ' ShowProgress updates the UI only after the worker has started.
                bgWorker.RunWorkerAsync()
                ShowProgress("e-Defter işlemleri geri alınıyor, lütfen bekleyiniz...")
            End If

        End If
    End Sub

#End Region

#Region "E-Defter Servis"

    ''' <summary>
    ''' Builds the client on first use. It reads the endpoint from the SIN row with section
    ''' EDefterServices and entry "0", sets a basic HTTP binding with long send and receive
    ''' timeouts, and authenticates before caching the client.
    ''' </summary>
    Private ReadOnly Property EDefterService() As eBookService.DefterSoapClient
        Get
            If IsNothing(_eDefterService) Then
                ' Ayarlanan zaman aşımı süresi: 6 saat, 50 dakika, 10 saniye
                Utils.Generics.MasterDal_Helper.Parameters("SSection") = "EDefterServices"
                Utils.Generics.MasterDal_Helper.Parameters("SEntry") = "0"
                Dim EDefterServiceAdress = Utils.Generics.MasterDal_Helper.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
                ' ExecuteScalar gives Nothing when no SIN row matches, so without a configured
                ' endpoint no client is created and Nothing is returned.
                If EDefterServiceAdress Is Nothing Then
                    If Not RunSilent Then Call LinkMessageBox.Show("e-Defter servis tanımlamaları yapılmamış, işleme devam edilemiyor!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return Nothing
                End If
                Dim EDefterServiceObj As New System.ServiceModel.BasicHttpBinding
                Dim address As New System.ServiceModel.EndpointAddress(EDefterServiceAdress.ToString)
                EDefterServiceObj.ReceiveTimeout = New TimeSpan(6, 50, 10)
                EDefterServiceObj.SendTimeout = New TimeSpan(6, 50, 10)
                ' Local addresses skip any configured proxy.
                EDefterServiceObj.BypassProxyOnLocal = True

                ' The client is kept only if authentication succeeds. On failure it is closed and
                ' the field is reset, so the next access tries again from scratch.
                _eDefterService = New eBookService.DefterSoapClient(EDefterServiceObj, address)
                If Not WebService_AuthenticateUser(_eDefterService) Then
                    If Not RunSilent Then Call LinkMessageBox.Show("Kullanıcı doğrulaması yapılamadı, işleme devam edilemiyor!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    _eDefterService.Close()
                    _eDefterService = Nothing
                    Return Nothing
                End If
            End If
            Return _eDefterService
        End Get
    End Property

    ''' <summary>
    ''' Read afresh on every access, so a change to the global setting takes effect on the next
    ''' authentication call.
    ''' </summary>
    Private ReadOnly Property TheUseOfActiveDirectoryAuthentication() As Boolean
        Get
            Return GetInformation_TheUseOfActiveDirectoryAuthentication()
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when Utils.Generics.UseActiveDirectoryAuthentication is True; every other
    ''' case gives False.
    ''' </summary>
    Private Function GetInformation_TheUseOfActiveDirectoryAuthentication() As Boolean
        Dim TheUseOfActiveDirectoryAuthentication As Boolean = False

        If Utils.Generics.UseActiveDirectoryAuthentication Then
            TheUseOfActiveDirectoryAuthentication = Utils.Generics.UseActiveDirectoryAuthentication
        Else
            TheUseOfActiveDirectoryAuthentication = False
        End If

        Return TheUseOfActiveDirectoryAuthentication
    End Function

    Private ReadOnly Property WebServiceAuthentication_UserName() As String
        Get
            Return GetUserID()
        End Get
    End Property

    Private ReadOnly Property WebServiceAuthentication_CrptedPadv() As String
        Get
            Return GetActiveDirectoryCrptedPadv()
        End Get
    End Property

    ''' <summary>
    ''' User name sent to the service: the Active Directory user ID in AD mode, otherwise the name
    ''' of the current principal's identity.
    ''' </summary>
    Private Function GetUserID() As String
        If TheUseOfActiveDirectoryAuthentication Then
            Return Utils.Generics.ActiveDirectoryUserID
        Else
            Return Link.Common.Security.Generics.Principal.Identity.Name
        End If
    End Function

    ''' <summary>
    ''' In AD mode no password is sent (empty string); otherwise the stored encrypted password is
    ''' passed as it is.
    ''' </summary>
    Private Function GetActiveDirectoryCrptedPadv() As String
        If TheUseOfActiveDirectoryAuthentication Then
            Return String.Empty
        Else
            Return Utils.Generics.CryptedPassword
        End If
    End Function

    ''' <summary>
    ''' Picks AuthenticateUserAd or AuthenticateUser to match the authentication mode, so user name
    ''' and password always come from the same mode. A Nothing client gives False without any call.
    ''' </summary>
    Private Function WebService_AuthenticateUser(serviceEDefter As eBookService.DefterSoapClient) As Boolean
        Dim bAuthenticated As Boolean = False
        If IsNothing(serviceEDefter) Then Return bAuthenticated

        Dim CrptedPadv As String
        If TheUseOfActiveDirectoryAuthentication Then
            CrptedPadv = WebServiceAuthentication_CrptedPadv
            bAuthenticated = serviceEDefter.AuthenticateUserAd(WebServiceAuthentication_UserName, CrptedPadv)
        Else
            CrptedPadv = WebServiceAuthentication_CrptedPadv
            bAuthenticated = serviceEDefter.AuthenticateUser(WebServiceAuthentication_UserName, CrptedPadv)
        End If
        Return bAuthenticated
    End Function

#End Region

#Region " Journal Period Methods "

    ''' <summary>
    ''' Each change of the period combo recomputes the rollback period. Errors are shown (unless
    ''' silent) instead of escaping the event handler.
    ''' </summary>
    Private Sub cboDonem_ValueChanged(sender As Object, e As System.EventArgs) Handles cboDonem.ValueChanged
        Try
            LoadJournalPeriod()
        Catch ex As Exception
            If Not RunSilent Then Call LinkMessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region " BackgroundWorker "

    ''' <summary>
    ''' DoRollback either returns True or throws. A throw ends DoWork, and the BackgroundWorker
    ''' passes the exception to RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Dim bResult As Boolean = DoRollback()
        e.Result = bResult
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. HideProgress gets the error first; on success it already shows the
    ''' completion message and asks the application to exit.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        HideProgress(e.Error)
        ' e.Result is read only when there is no error, because reading Result on a failed run
        ' throws a TargetInvocationException.
        If e.Error Is Nothing AndAlso CBool(e.Result) Then
            lblJournalPeriod.Text = Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy")
        End If
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Busy cursor, status text and the spinner panel stay visible until HideProgress resets them.
    ''' </summary>
    Private Sub ShowProgress(progressMessage As String)
        Me.Cursor = Cursors.WaitCursor
        lblFlowStatus.Text = progressMessage
        lblFlowStatus.Visible = True
        spFlowStatus.Visible = True
    End Sub

    ''' <summary>
    ''' Success and failure share the reset of cursor and spinner. After that, success notifies
    ''' listeners and closes the application, while failure leaves the message on screen.
    ''' </summary>
    Private Sub HideProgress(ex As System.Exception)
        Me.Cursor = Cursors.Default
        spFlowStatus.Visible = False
        If IsNothing(ex) Then
            lblFlowStatus.Visible = False
            ' Raises the journal object's EBookCreated event so subscribers can refresh before the
            ' application exits.
            Call Utils.Generics.JournalObject.RaiseEventEBookCreated()
            Call LinkMessageBox.Show(Me, "Geri alma işlemi başarıyla tamamlandı. Lütfen programı yeniden başlatınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The message asks the user to restart, and Application.Exit closes the forms right
            ' after the message box is dismissed.
            Application.Exit()
        Else
            ' Keeps the error visible in the status label. The full exception text, with stack and
            ' inner exceptions, is added only when there is an inner exception, for example the
            ' wrapped approval-panel error from DoRollbackLocal.
            lblFlowStatus.Text = ex.Message
            If Not IsNothing(ex.InnerException) Then
                lblFlowStatus.Text &= vbNewLine & "Hata Detayı:" & ex.ToString()
            End If
            Call LinkMessageBox.Show(Me, "Geri alma işleminde hata oluştu.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Finds a day number just before the period to roll back, then lets DefterBasTarih and
    ''' DefterBitTarih turn it into the period start and end for both journal and ledger.
    ''' ChangeLabel is False when called from the worker thread, so the label is not touched there.
    ''' </summary>
    Private Sub LoadJournalPeriod(Optional ChangeLabel As Boolean = True)
        ' Yevmiye defteri dönemini yükle
        Dim dtLastDefterAcik As Long
        ' Dönem sonu işlemlerinde işletmenin son yevmiyeleştirilen dönemi bir önceki dönemin sonudur. Bir sonraki
        ' dönem için fiş girişlerine müsade edilmelidir.
        If Utils.Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian = 0 Then
            ' A LastJournalPeriodEnd of 0 means no month has been closed yet, so the day before
            ' the fiscal year start is used.
            dtLastDefterAcik = Utils.Generics.JournalObject.Entity_Information.FiscalYearStart.ToJulian - 1
        Else
            ' Administrators pick the month from the combo. Other users always get the month after
            ' the last closed period, through the day before LastJournalPeriodStart.
            If Utils.Generics.ExtensionObject.UserProfile = Link.Common.Admin.MembershipProfile.ProfileLevels.Administrator Then
                Call LoadDonemCombo()
                ' Combo values are first-of-month dates. Their OLE Automation day number minus 1
                ' is the last day of the previous month; for example, a selected value with serial
                ' N gives N - 1.
                dtLastDefterAcik = CLng(CDate(cboDonem.SelectedItem.DataValue).ToOADate) - 1
            Else
                dtLastDefterAcik = Utils.Generics.JournalObject.Entity_Information.LastJournalPeriodStart.ToJulian - 1
            End If
        End If

        ' Journal
        Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart = New Utils.Defter.glDate(Utils.Defter.DefterBasTarih(dtLastDefterAcik))
        Utils.Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Utils.Defter.glDate(Utils.Defter.DefterBitTarih(dtLastDefterAcik))

        ' The ledger gets the same period as the journal, so both books are always rolled back for
        ' the same month.
        Utils.Generics.LedgerObject.Document_Info.PeriodCoveredStart = Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart
        Utils.Generics.LedgerObject.Document_Info.PeriodCoveredEnd = Utils.Generics.JournalObject.Document_Info.PeriodCoveredEnd

        ' Year and month are taken here as integers because ClearData and GetDocumentInfoData
        ' build DateTime values from them again.
        _periodYear = Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year
        _periodMonth = Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month

        If ChangeLabel Then lblJournalPeriod.Text = Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy")
    End Sub

    ''' <summary>
    ''' Resolves the logo path in two lookups: the company code from the detail database name with
    ''' its "MUHASEBE6" prefix removed is looked up in SDK to get SirketKod, which is then looked up
    ''' in SIR to get the Logo path.
    ''' </summary>
    Private Function GetCompanyLogo() As String
        Try
            Dim kod As String = Link.Common.Utils.Generics.DetailDbName.Substring("MUHASEBE6".Length)
            Utils.Generics.MasterDal_Helper.Parameters("Kod") = kod
            ' If no SDK row matches, ExecuteScalar gives Nothing and ToString throws. The Catch
            ' below turns that, and any other failure, into an empty path.
            Dim sirketKod As String = Utils.Generics.MasterDal_Helper.ExecuteScalar("SELECT SirketKod FROM SDK WHERE Kod=@Kod").ToString
            Utils.Generics.MasterDal_Helper.Parameters("Kod") = sirketKod
            Dim logoPath As String = Utils.Generics.MasterDal_Helper.ExecuteScalar("SELECT Logo FROM SIR WHERE Kod=@Kod").ToString()
            ' A path is returned only when the file exists; an empty string leaves the PictureBox
            ' without an image.
            If IO.File.Exists(logoPath) Then Return logoPath
        Catch ex As Exception
            ' Logo ayarlanmamis
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Opens its own DAL on the accounting database and returns the first entityInformation row, or
    ''' Nothing if the table is empty or the read fails.
    ''' </summary>
    Private Function GetEntityInfo() As DataRow
        Dim entityInformation As DataTable = Nothing
        Dim dal As New Link.Common.Data.DAL(Link.Common.Data.ConnectionTypes.Muhasebe, False, False, False)
        Try
            entityInformation = dal.GetDataTable("SELECT * FROM entityInformation", "entityInformation", Link.Common.Data.DAL.OpenTableOptions.KeyInfoOption)

            ' entityInformation bilgisini döndür
            If entityInformation.Rows.Count > 0 Then
                Return entityInformation.Rows(0)
            End If
        Catch ex As SqlClient.SqlException
            ' SQL errors are logged with their SQL error number; all other errors are logged with
            ' number 0.
            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.None, Utils.Defter.MessageType.Error, ex.Number, ex.ToString())
        Catch ex As Exception
            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.None, Utils.Defter.MessageType.Error, 0, ex.ToString())
        End Try
        If Not RunSilent Then Call LinkMessageBox.Show("İşletme bilgileri okunamadı! Hata: " & Link.Common.Utils.Generics.ExcelReportFolderPath.ToString)
        Return Nothing
    End Function

    Private Sub DeleteLastActivityStep()
        Dim sirDal As New Link.Common.Data.DAL(Link.Common.Data.ConnectionTypes.Muhasebe, False, False, False)
        Dim sirDalHelper As New Utils.DALHelper(sirDal)
        Try
            sirDalHelper.Parameters("SSection") = "EDefterWorkFlow"
            sirDalHelper.Parameters("SEntry") = "LastActivityStep"
            sirDalHelper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
        Catch ex As Exception
            Throw New Utils.DefterException(9, "Son durum bilgisi silinemedi! Hata: " & ex.Message)
        End Try
    End Sub

    ' Web servisi olmadan geri alma işlemini tamamlayacak
    Private Function DoRollback() As Boolean
        Try
            DoRollbackLocal()
            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Information, 0, "Geri Alma işlemi başarıyla tamamlandı.")
            Return True
        Catch ex As Exception
            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Error, 0, "Geri Alma Hatası!" & vbNewLine & ex.ToString())
            Throw ex
        End Try
    End Function

    ' Web servisi üzerinden geri alma işlemini tamamlayacak
    Private Sub DoRollbackViaService()
        Try
            If EDefterService.RollbackJournalPeriodApproval(_periodYear, _periodMonth) Then
                ' Son aktivite durumunu temizle
                DeleteLastActivityStep()
            Else
                Throw New Utils.DefterException(24, "Geri Alma işlemi tamamlanamadı.")
            End If
        Catch ex As Exception
            If RunSilent Then
                Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Error, 0, "Geri Alma Hatası! Hata: " & ex.ToString())
                Utils.Generics.EDefterSilentProcessRunning = False
                Environment.Exit(210)
            Else
                Throw ex
            End If
        End Try
    End Sub

    ' Geri alma işlemini yerel olarak tamamlayacak
    Private Sub DoRollbackLocal()
        Dim uniqueId As String = ClearData(_periodMonth, _periodYear)

        ' Runs on its own DAL after ClearData has committed, so a failure here (DefterException 9)
        ' leaves the cleared period in place.
        DeleteLastActivityStep(Utils.Generics.JournalObject.Entity_Information.BatchID)

        ' Yevmiye dönemi onayı iptal ediliyor...
        Dim exceptionOnaylat As Exception = Nothing

        ' A failure removing the approval is kept, not thrown, so the in-memory journal and ledger
        ' state below is still refreshed before the error is reported.
        Try
            Utils.Generics.JournalObject.DeleteOnayFromWorkFlowPanel(uniqueId)
        Catch ex As Exception
            exceptionOnaylat = New Exception("Muhasebe uygulamanızın son onaylanan yevmiye bilgisi güncellenirken hata oluştu.", ex)
        End Try

        ' Journal
        Call LoadJournalPeriod(False)
        ' Copies the last-journal markers from journal to ledger so both objects agree on where
        ' the next period starts.
        Utils.Generics.LedgerObject.Entity_Information.LastJournalPeriodStart = Utils.Generics.JournalObject.Entity_Information.LastJournalPeriodStart
        Utils.Generics.LedgerObject.Entity_Information.LastJournalPeriodEnd = Utils.Generics.JournalObject.Entity_Information.LastJournalPeriodEnd
        Utils.Generics.LedgerObject.Entity_Information.LastJournalUniqueId = Utils.Generics.JournalObject.Entity_Information.LastJournalUniqueId
        Utils.Generics.LedgerObject.Entity_Information.LastJournalLineNumber = Utils.Generics.JournalObject.Entity_Information.LastJournalLineNumber
        Utils.Generics.LedgerObject.Entity_Information.LastJournalLineNumberCounter = Utils.Generics.JournalObject.Entity_Information.LastJournalLineNumberCounter

        ' Thrown last, wrapping the original as InnerException, so HideProgress shows the detailed
        ' exception text.
        If Not IsNothing(exceptionOnaylat) Then Throw exceptionOnaylat

    End Sub

    ''' <summary>
    ''' Stores closing markers in TTK rows with Kullanici 'KUL*' and MySection 831. MyEntry 1 gets
    ''' LastJournalPeriodEnd. MyEntry 2 and 3 get MaddeNo and FisNo of the MHI line whose
    ''' YevmiyeSiraNo equals LastJournalLineNumber.
    ''' </summary>
    Public Sub DeleteTTK()

        Try
            Dim dataTtkBellekData As DataTable = Nothing
            Dim rowTtkBellek As DataRow = Nothing
            Dim dtLastDefterKapali As Long = 0

            ' TTK tablosundan Kullanici="KUL*" ; MySection=831 kayıtlarını getir.
            dataTtkBellekData = Utils.Generics.MuhasebeDal.GetDataTable("SELECT * FROM TTK WHERE Kullanici = 'KUL*' AND MySection=831", "TTK", Link.Common.Data.DAL.OpenTableOptions.KeyInfoOption)

            ' entityInformation bilgilerinden defter kapanış tarihini al
            dtLastDefterKapali = Utils.Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian

            '  Önce son kapanan defterin dönem kapanış tarihini tanımla
            If dataTtkBellekData.Select("MyEntry=1").Length > 0 Then
                rowTtkBellek = dataTtkBellekData.Select("MyEntry=1")(0)
            Else
                ' Yoksa kayıt ekle
                rowTtkBellek = NewYevmiyeTanim(dataTtkBellekData, 1)
            End If
            rowTtkBellek("MyValue") = dtLastDefterKapali


            Dim FisSubeNo As String = "0"
            Dim strMaddeNo As String = "0"
            ' Son yevmiye sıra numarasına ait fiş ve madde numaralarını al
            If dtLastDefterKapali > 0 Then
                Utils.Generics.MuhasebeDal_Helper.Parameters("YevmiyeSiraNo") = Utils.Generics.JournalObject.Entity_Information.LastJournalLineNumber
                Dim strSql As String = "SELECT FisNo,MaddeNo FROM MHI WHERE YevmiyeSiraNo=@YevmiyeSiraNo"
                Dim dtKayit As DataTable = Utils.Generics.MuhasebeDal_Helper.ExecuteDataTable(strSql, "MHS004")
                Dim RecKayit As DataRow = dtKayit.Rows(0)
                FisSubeNo = RecKayit("FisNo").ToString
                strMaddeNo = RecKayit("MaddeNo").ToString
            End If

            '   Fis numaralarını tanımla
            If dataTtkBellekData.Select("MyEntry=2").Length > 0 Then
                rowTtkBellek = dataTtkBellekData.Select("MyEntry=2")(0)
            Else
                ' Yoksa kayıt ekle
                rowTtkBellek = NewYevmiyeTanim(dataTtkBellekData, 2)
            End If
            rowTtkBellek("MyValue") = strMaddeNo
            If dataTtkBellekData.Select("MyEntry=3").Length > 0 Then
                rowTtkBellek = dataTtkBellekData.Select("MyEntry=3")(0)
            Else
                ' Yoksa kayıt ekle
                rowTtkBellek = NewYevmiyeTanim(dataTtkBellekData, 3)
            End If
            rowTtkBellek("MyValue") = FisSubeNo


            ' A single Update writes both the new and the changed TTK rows back through the
            ' DataTable's row states.
            Utils.Generics.MuhasebeDal.Update(dataTtkBellekData)
            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Information, 0, Utils.Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.LongValue & " yevmiye defteri onayı iptal edildi.")
        Catch ex As SqlClient.SqlException
            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Error, ex.Number, ex.ToString())
            Throw ex
        Catch ex As Exception
            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Error, 0, ex.ToString())
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds a TTK row with the fixed Kullanici and MySection values to the table and returns it.
    ''' MyValue starts as a single space, and callers always overwrite it.
    ''' </summary>
    Private Function NewYevmiyeTanim(yemiyeData As DataTable, entryId As Long) As DataRow
        Dim rowTtkBellek = yemiyeData.NewRow
        rowTtkBellek("SirDKod") = Link.Common.Utils.Generics.DetailDbName.Substring(9) ' MUHASEBE6 ön ekinden sonraki şirket kodu
        rowTtkBellek("Kullanici") = "KUL*"
        rowTtkBellek("MySection") = 831
        rowTtkBellek("MyEntry") = entryId
        rowTtkBellek("MyValue") = " "
        yemiyeData.Rows.Add(rowTtkBellek)
        Return rowTtkBellek
    End Function

    ''' <summary>
    ''' Deletes the workflow step entry of the batch from SIN. The key is "LastActivityStep"
    ''' followed by batchId, or just "LastActivityStep" when batchId is empty; for batch "B1" the
    ''' entry is "LastActivityStepB1". Any failure becomes DefterException code 9.
    ''' </summary>
    Private Sub DeleteLastActivityStep(batchId As String)
        Dim sirDal As New Link.Common.Data.DAL(Link.Common.Data.ConnectionTypes.Muhasebe, False, False, False)
        Dim sirDalHelper As New Utils.DALHelper(sirDal)
        Try
            sirDalHelper.Parameters("SSection") = "EDefterWorkFlow"
            If String.IsNullOrEmpty(batchId) Then
                sirDalHelper.Parameters("SEntry") = "LastActivityStep"
            Else
                sirDalHelper.Parameters("SEntry") = "LastActivityStep" & batchId
            End If
            sirDalHelper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
        Catch ex As Exception
            Throw New Utils.DefterException(9, "Son durum bilgisi silinemedi! Hata: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' In silent mode nothing is checked and the flag keeps its incoming value. Otherwise
    ''' entityInformation is reloaded into both objects, which throws DefterException 7 if it cannot
    ''' be read, and the flag is set if either query returns rows.
    ''' </summary>
    Private Function CheckAndWarn_BeratSentToGIBExist(FisSubeNo As String, ByRef bBeratSentToGIBExist As Boolean) As Boolean
        If Not RunSilent Then
            Dim constataDocumentData As DataTable

            ' İşletme bilgileri
            Dim entityInformation = GetEntityInfo()
            If entityInformation Is Nothing Then Throw New Utils.DefterException(7, "İşletme bilgileri alınamadı, dönem geri alınamıyor!")
            Utils.Generics.JournalObject.Entity_Information.Load(entityInformation)
            Utils.Generics.LedgerObject.Entity_Information.Load(entityInformation)

            ' Journal documents of the period in any listed status count; the list covers every
            ' state from ready-to-send through approved or not approved.
            constataDocumentData = GetDocumentInfoData(subeKodu:=FisSubeNo, entriesType:=Utils.Defter.DefterType.Journal.ToString(), eBookStatuses:={Utils.Defter.DefterStatus.Ready_To_Send_To_Program, Utils.Defter.DefterStatus.Deleted, Utils.Defter.DefterStatus.Cancelled, Utils.Defter.DefterStatus.Ready_To_Send_TO_GIB, Utils.Defter.DefterStatus.Sent_To_GIB, Utils.Defter.DefterStatus.Approved, Utils.Defter.DefterStatus.Not_Approved})
            If constataDocumentData.Rows.Count > 0 Then bBeratSentToGIBExist = True
            constataDocumentData = GetDocumentInfoData(subeKodu:=FisSubeNo, entriesType:=Utils.Defter.DefterType.Ledger.ToString(), eBookStatuses:={Utils.Defter.DefterStatus.Ready_To_Send_To_Program, Utils.Defter.DefterStatus.Deleted, Utils.Defter.DefterStatus.Cancelled, Utils.Defter.DefterStatus.Ready_To_Send_TO_GIB, Utils.Defter.DefterStatus.Sent_To_GIB, Utils.Defter.DefterStatus.Approved, Utils.Defter.DefterStatus.Not_Approved})
            If constataDocumentData.Rows.Count > 0 Then bBeratSentToGIBExist = True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns documentInformation rows of one batch whose whole covered period lies inside the
    ''' rolled-back month. entriesType and the status list narrow the result only when they are
    ''' given.
    ''' </summary>
    Private Function GetDocumentInfoData(subeKodu As String,
                                         Optional entriesType As String = Nothing,
                                         Optional eBookStatuses As Utils.Defter.DefterStatus() = Nothing) As DataTable

        ' Geri alınmak istenen dönemin başlangıç ve bitiş tarihlerini tespit et
        Dim defterDonemiBaslangicTarihi As Utils.Defter.glDate
        Dim defterDonemiBitisTarihi As Utils.Defter.glDate
        Dim dtLastDefterAcik As Long
        ' The first day of _periodYear/_periodMonth minus one gives the same kind of day-before
        ' value that LoadJournalPeriod feeds to DefterBasTarih and DefterBitTarih.
        With New DateTime(_periodYear, _periodMonth, 1)
            dtLastDefterAcik = CLng(Int(.ToOADate) - 1)
        End With
        defterDonemiBaslangicTarihi = New Utils.Defter.glDate(Utils.Defter.DefterBasTarih(dtLastDefterAcik))
        defterDonemiBitisTarihi = New Utils.Defter.glDate(Utils.Defter.DefterBitTarih(dtLastDefterAcik))

        Dim sSQL As String

        ' documentInformation tablosundan döneme ait berat bilgisini çağır
        sSQL = "SELECT * FROM documentInformation WHERE batchID=@batchID AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd "

        ' These values go into the shared MuhasebeDal_Helper parameter collection, and the SQL
        ' below refers to them by name.
        Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = subeKodu
        Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = defterDonemiBaslangicTarihi.ToJulian
        Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = defterDonemiBitisTarihi.ToJulian

        If Not String.IsNullOrEmpty(entriesType) Then
            sSQL &= "AND entriesType=@entriesType "
            Utils.Generics.MuhasebeDal_Helper.Parameters("entriesType") = entriesType
        End If
        ' Berat durumu parametresi verilmiş ise, sorgulanan berat durumlarındaki kayıtları getirir
        If Not IsNothing(eBookStatuses) AndAlso eBookStatuses.Length > 0 Then
            Dim eBookStatusesStr As String = String.Empty
            Dim eBookStatus As Utils.Defter.DefterStatus
            For Each eBookStatus In eBookStatuses
                If eBookStatus <> Utils.Defter.DefterStatus.None Then
                    If Not String.IsNullOrEmpty(eBookStatusesStr) Then eBookStatusesStr &= ","
                    Utils.Generics.MuhasebeDal_Helper.Parameters("documentStatus_" & eBookStatus.ToString) = eBookStatus
                    eBookStatusesStr &= "@documentStatus_" & eBookStatus.ToString
                End If
            Next
            If Not String.IsNullOrEmpty(eBookStatusesStr) Then sSQL &= "AND documentStatus IN (" & eBookStatusesStr & ") "
        End If
        ' Rows come back in uniqueID order, so callers see documents in the order they were
        ' created.
        sSQL &= "ORDER BY uniqueID"
        Return Utils.Generics.MuhasebeDal_Helper.ExecuteDataTable(sSQL, "documentInformation")
    End Function

    Private Function IsOzelHesapDonemi() As Boolean
        Dim OzelHesapDonem As Boolean = False
        If IsNothing(Utils.Generics.JournalObject.Entity_Information) OrElse IsNothing(Utils.Generics.JournalObject.Entity_Information.FiscalYearStart) Then Return OzelHesapDonem

        If Utils.Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate.Month = 1 Then
            OzelHesapDonem = False
        Else
            OzelHesapDonem = True
        End If
        Return OzelHesapDonem
    End Function

    Private Function IsYevmiyeDonemi_MaliYilinIlkAyi() As Boolean
        Dim bMaliYilinIlkAyi As Boolean = True
        If IsNothing(Utils.Generics.JournalObject.Document_Info) OrElse IsNothing(Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart) Then Return bMaliYilinIlkAyi

        If IsOzelHesapDonemi() Then
            With Utils.Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate
                If .Year = Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year Then
                    If Utils.Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate.Month = Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month Then
                        bMaliYilinIlkAyi = True
                        Return bMaliYilinIlkAyi
                    End If
                End If
            End With

            bMaliYilinIlkAyi = False
        Else
            If Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month = 1 Then
                bMaliYilinIlkAyi = True
            Else
                bMaliYilinIlkAyi = False
            End If
        End If

        Return bMaliYilinIlkAyi
    End Function

    ''' <summary>
    ''' Validates, then deletes everything of the given month inside one transaction and resets
    ''' entityInformation to the previous month. It returns the month's journal uniqueId. GIB checks
    ''' and trial-balance berat deletion happen before the transaction, and deleted files are not
    ''' restored if the database work later rolls back.
    ''' </summary>
    Private Function ClearData(nMonth As Integer, nYear As Integer) As String
        Dim sSQL As String
        Dim sSQL1 As String
        Dim sSQL2 As String
        Dim dataDocumentInfo As DataTable
        Dim lBaslangicYevmiyeKodu As Long
        Dim lSonYevmiyeKodu As Long
        Dim lSonYevmiyeSatirNo As Long
        Dim lSonYevmiyeSatirNoSayaci As Long
        Dim lSonYevmiyeID As Long
        Dim sFilterStmt As String
        Dim rollbackPeriodStart As Utils.Defter.glDate
        Dim rollbackPeriodEnd As Utils.Defter.glDate
        Dim batchIdFilterStr As String
        Dim prevPeriodStart As Object
        Dim uniqueId As Object

        Dim dateBasTarih As DateTime
        Dim dateBitTarih As DateTime

        ' Silme işleminin hangi aya ait olduğunu bul
        dateBasTarih = New DateTime(nYear, nMonth, 1)
        ' The rollback period always starts on day 1 of nMonth, whatever day-before value
        ' LoadJournalPeriod used.
        rollbackPeriodStart = New Utils.Defter.glDate(dateBasTarih)

        batchIdFilterStr = String.Empty
        ' The batch filter is added only for entities that use batch IDs. The batchID parameter is
        ' set in all cases, so SQL without the filter simply ignores it.
        If Utils.Generics.EntityUsesBatchID Then
            batchIdFilterStr = " AND batchID=@batchID "
        End If

        ' Filtre SQL stmt oluştur
        If nMonth = 12 Then
            dateBasTarih = New DateTime(nYear + 1, 1, 1)
            dateBitTarih = dateBasTarih
            rollbackPeriodEnd = New Utils.Defter.glDate(CLng(dateBitTarih.ToOADate) - 1)
        Else
            dateBitTarih = New DateTime(nYear, nMonth + 1, 1)
            dateBasTarih = dateBitTarih
            ' For other months the end is the first of the next month minus one day; for nMonth 2
            ' that is the last day of February, leap year or not.
            rollbackPeriodEnd = New Utils.Defter.glDate(CLng(dateBasTarih.ToOADate) - 1)
        End If

        ' Matches documents whose start falls inside the month; unlike GetDocumentInfoData, this
        ' filter puts no limit on the end date.
        sFilterStmt = " periodCoveredStart>=@periodCoveredStart AND periodCoveredStart<=@periodCoveredEnd " & batchIdFilterStr

        ' Berat durumu kontrolleri yapılıyor...
        Call CheckBeratStatus(sFilterStmt, rollbackPeriodStart:=rollbackPeriodStart, rollbackPeriodEnd:=rollbackPeriodEnd)

        ' Zeros are written to entityInformation when no earlier period is found. A
        ' LastJournalPeriodEnd of 0 later sends LoadJournalPeriod to the fiscal-year-start case.
        lBaslangicYevmiyeKodu = 0
        lSonYevmiyeKodu = 0
        lSonYevmiyeSatirNo = 0
        lSonYevmiyeSatirNoSayaci = 0
        lSonYevmiyeID = 0

        ' Bir önceki yevmiye dönemini bul
        Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = rollbackPeriodStart.ToJulian
        Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
        ' Latest document, by uniqueID, that starts before the rollback month; its start becomes
        ' the new lastJournalPeriodStart.
        prevPeriodStart = Utils.Generics.MuhasebeDal_Helper.ExecuteScalar("SELECT TOP 1 periodCoveredStart FROM documentInformation WHERE periodCoveredStart < @periodCoveredStart " & batchIdFilterStr & " ORDER BY uniqueID DESC")

        ' Geri alınacak dönemin yevmiye kaydını bul
        Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = rollbackPeriodStart.ToJulian
        Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
        Utils.Generics.MuhasebeDal_Helper.Parameters("entriesType") = Utils.Defter.DefterType.Journal.ToString()
        ' The first journal document of the month by documentId. Its absence stops the rollback
        ' before any change is made.
        uniqueId = Utils.Generics.MuhasebeDal_Helper.ExecuteScalar("SELECT TOP 1 uniqueId FROM documentInformation WHERE periodCoveredStart = @periodCoveredStart " & batchIdFilterStr & " AND entriesType=@entriesType ORDER BY documentId")

        If uniqueId Is Nothing Then
            Throw New Exception("Geri alınmak istenilen yevmiye dönemi bulunamadı! İşleme devam edilemiyor...")
        End If

        ' The previous month's markers come from the document ending exactly one day before the
        ' rollback start; of several, the highest documentId wins.
        If Not prevPeriodStart Is Nothing Then
            Dim documentInfoLast As DataTable
            Dim documentInfoLastRow As DataRow
            sSQL1 = "SELECT TOP 1 periodCoveredEnd, lastJournalLineNumber, lastJournalLineNumberCounter, uniqueID FROM documentInformation WHERE periodCoveredEnd=@periodCoveredEnd " & batchIdFilterStr & " ORDER BY documentId DESC"
            Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = rollbackPeriodStart.ToJulian - 1
            Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
            documentInfoLast = Utils.Generics.MuhasebeDal_Helper.ExecuteDataTable(sSQL1, "")
            If documentInfoLast.Rows.Count > 0 Then
                lBaslangicYevmiyeKodu = CLng(prevPeriodStart)

                ' Bir önceki dönemin son yevmiye bilgileri
                documentInfoLastRow = documentInfoLast.Rows(0)

                lSonYevmiyeKodu = CLng(documentInfoLastRow("periodCoveredEnd"))
                lSonYevmiyeSatirNo = CLng(documentInfoLastRow("lastJournalLineNumber"))
                lSonYevmiyeSatirNoSayaci = CLng(documentInfoLastRow("lastJournalLineNumberCounter"))
                ' The uniqueID text is cut from the character at index 7 onward, and the rest must
                ' parse as a Long, or CLng throws and the rollback stops before the transaction.
                lSonYevmiyeID = CLng(documentInfoLastRow("uniqueID").ToString.Substring(7))

                documentInfoLastRow = Nothing
            End If
        End If

        Try
            ' Defter raporu beratları siliniyor...
            Utils.Generics.JournalObject.DeleteBerat_ForTrialBalance(_periodYear, _periodMonth)
            Utils.Generics.LedgerObject.DeleteBerat_ForTrialBalance(_periodYear, _periodMonth)
        Catch ex As Exception
            Throw New Exception("Defter Rapor Beratı silinirken hata oluştu." & vbNewLine & ex.Message)
        End Try

        Utils.Generics.MuhasebeDal.BeginTransaction()
        ' The command timeout is set to 0 before the long deletes of the period.
        Utils.Generics.MuhasebeDal.CommandTimeOut = 0
        Try
            ' Geri alınan dönemin verilerini temizle
            Utils.Generics.MuhasebeDal_Helper.Transaction = Utils.Generics.MuhasebeDal.Transaction
            Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = rollbackPeriodStart.ToJulian
            Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = rollbackPeriodEnd.ToJulian
            Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
            dataDocumentInfo = Utils.Generics.MuhasebeDal_Helper.ExecuteDataTable("SELECT documentPath,documentName,beratName,uniqueId,entriesType,documentId,sentToCloud FROM documentInformation WHERE " & sFilterStmt, "")
            ' Rows whose directory is missing or whose document name is empty have no files to
            ' remove; all others go through e-ledger and then berat file removal.
            For Each documentInfoRow As DataRow In dataDocumentInfo.Rows
                If Not IO.Directory.Exists(documentInfoRow("documentPath").ToString()) Then
                    ' Dizin yoksa silinecek dosya yok
                Else
                    If String.IsNullOrEmpty(documentInfoRow("documentName").ToString) Then
                        ' Döküman adı yoksa silinecek dosya yok
                    Else
                        ' Dönem içerisinde oluşturulan e-Defter dosyaları siliniyor
                        Call DeleteEBookFiles(documentInfoRow)

                        ' Dönem içerisinde oluşturulan berat dosyaları siliniyor
                        Call DeleteBeratFiles(documentInfoRow)
                    End If
                End If
            Next

            ' Dönem içerisine düşen döküman kayıtlarını sil
            sSQL = "DELETE FROM documentInformation WHERE " & sFilterStmt
            Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = rollbackPeriodStart.ToJulian
            Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = rollbackPeriodEnd.ToJulian
            Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
            Utils.Generics.MuhasebeDal_Helper.ExecuteNonQuery(sSQL)

            ' journalLog tablosundan dönem içerisine düşen kayıtları sil
            sSQL2 = "DELETE FROM journalLog where postingDate >= @periodCoveredStart AND postingDate <=@periodCoveredEnd "
            Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = rollbackPeriodStart.ToJulian
            Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = rollbackPeriodEnd.ToJulian
            Utils.Generics.MuhasebeDal_Helper.ExecuteNonQuery(sSQL2)

            ' entityInformation bilgilerinden defter kapanış tarihini ve dönemini güncelle
            sSQL = "UPDATE entityInformation set lastJournalPeriodStart = @lastJournalPeriodStart, lastJournalPeriodEnd = @lastJournalPeriodEnd, lastJournalLineNumber = @lastJournalLineNumber, lastJournalLineNumberCounter = @lastJournalLineNumberCounter, lastJournalUniqueId = @lastJournalUniqueId where batchID = @batchID "
            Utils.Generics.MuhasebeDal_Helper.Parameters("lastJournalPeriodStart") = lBaslangicYevmiyeKodu
            Utils.Generics.MuhasebeDal_Helper.Parameters("lastJournalPeriodEnd") = lSonYevmiyeKodu
            Utils.Generics.MuhasebeDal_Helper.Parameters("lastJournalLineNumber") = lSonYevmiyeSatirNo
            Utils.Generics.MuhasebeDal_Helper.Parameters("lastJournalLineNumberCounter") = lSonYevmiyeSatirNoSayaci
            Utils.Generics.MuhasebeDal_Helper.Parameters("lastJournalUniqueId") = lSonYevmiyeID
            Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
            Utils.Generics.MuhasebeDal_Helper.ExecuteNonQuery(sSQL)

            ' Son aktivite durumunu temizle
            sSQL = "DELETE FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry "
            Utils.Generics.MuhasebeDal_Helper.Parameters("SSection") = "EDefterWorkFlow"
            Utils.Generics.MuhasebeDal_Helper.Parameters("SEntry") = "LastActivityStep"
            Utils.Generics.MuhasebeDal_Helper.ExecuteNonQuery(sSQL)

            ' SIN tablosunda ExportedBalanceFiles bölümündeki döneme ait kayıtlar siliniyor...
            sSQL = "DELETE FROM SIN WHERE SSection=@SSection AND SEntry LIKE @SEntry AND SValue=@SValue "
            Utils.Generics.MuhasebeDal_Helper.Parameters("SSection") = "ExportedBalanceFiles"
            ' Matches entries like "<XbrlIdentifier>-<year><two-digit month>-%" plus "-<BatchID>"
            ' when one exists. Month 3 is written as "03", and with BatchID "B1" the pattern ends
            ' in "-%-B1". Only rows whose SValue is "1" are deleted.
            Utils.Generics.MuhasebeDal_Helper.Parameters("SEntry") = Utils.Generics.JournalObject.Entity_Information.XbrlIdentifier & "-" & nYear.ToString & CStr(IIf(nMonth.ToString.Length = 1, "0" & nMonth.ToString, nMonth.ToString)) & "-%" & CStr(IIf(String.IsNullOrEmpty(Utils.Generics.JournalObject.Entity_Information.BatchID), String.Empty, "-" & Utils.Generics.JournalObject.Entity_Information.BatchID))
            Utils.Generics.MuhasebeDal_Helper.Parameters("SValue") = "1"
            Utils.Generics.MuhasebeDal_Helper.ExecuteNonQuery(sSQL)

            ' Dönemin bilançolarını sil
            sSQL = "DELETE FROM BalanceSheet WHERE balanceDate >=@rollbackDatePeriodStart AND balanceDate <=@rollbackDatePeriodEnd " & batchIdFilterStr

            ' BalanceSheet stores real DATETIME values, so a plain SqlCommand with DateTime
            ' parameters is used. It must be given the DAL's transaction, because a SqlCommand on
            ' a connection with a pending transaction throws InvalidOperationException otherwise.
            With New SqlClient.SqlCommand(sSQL, CType(Utils.Generics.MuhasebeDal.Connection, SqlClient.SqlConnection))
                .Parameters.Add("@rollbackDatePeriodStart", SqlDbType.DateTime).Value = rollbackPeriodStart.ToDate
                .Parameters.Add("@rollbackDatePeriodEnd", SqlDbType.DateTime).Value = rollbackPeriodEnd.ToDate
                ' @batchID is always added, as an empty string when there is no batch, but the SQL
                ' only uses it when batchIdFilterStr was added.
                If String.IsNullOrEmpty(Utils.Generics.JournalObject.Entity_Information.BatchID) Then
                    .Parameters.Add("@batchID", SqlDbType.NVarChar).Value = ""
                Else
                    .Parameters.Add("@batchID", SqlDbType.NVarChar).Value = Utils.Generics.JournalObject.Entity_Information.BatchID
                End If

                .Transaction = CType(Utils.Generics.MuhasebeDal.Transaction, SqlClient.SqlTransaction)
                .ExecuteNonQuery()
            End With

        Catch ex As Exception
            ' Any failure undoes every database change in the transaction. Only the message of the
            ' original exception is passed on.
            Utils.Generics.MuhasebeDal.Rollback()
            Throw New Exception("Period temizlenirken hata oluştu. " & vbNewLine & "Hata=" & ex.Message)
        End Try
        ' Commit runs only when the Try block completed, because the Catch always throws.
        Utils.Generics.MuhasebeDal.Commit()

        Return uniqueId.ToString

    End Function

    ''' <summary>
    ''' Decides whether a signed file may be deleted or must be archived. It uses the period
    ''' ("yyyyMM") and documentId taken from the file name, finds the document in
    ''' documentInformation and asks Utils.Defter.DeletionPeriodCheck, which also fills strMessage.
    ''' The result is False unless that check allows deletion.
    ''' </summary>
    Private Function CheckIfBeratCanBeDeleted(ByVal period As String, ByVal documentId As String, ByVal strEntriesType As String, ByRef strMessage As String) As Boolean
        Dim dataDocumentInfo As DataTable
        Dim lDeleteDate As Date
        Dim entriesType As Utils.Defter.DefterType

        entriesType = Utils.Defter.DefterType.Journal
        Try
            ' An entries type that cannot be parsed falls back to Journal instead of failing.
            entriesType = CType([Enum].Parse(GetType(Utils.Defter.DefterType), strEntriesType, True), Utils.Defter.DefterType)
        Catch
            entriesType = Utils.Defter.DefterType.Journal
        End Try

        CheckIfBeratCanBeDeleted = False

        Dim endmusProcessLogPeriodDateUTC As Long
        Dim lLogProcessDate As Long
        Dim thisYear As Integer
        Dim thisMonth As Integer
        Dim currentPeriodDate As Long
        Dim sSQL As String
        Dim documentInfoUniqueID As String = String.Empty
        Dim objuniqueId As Object = Nothing

        ' documentId nümerik olmalıdır
        If Not IsNumeric(documentId) Then Throw New Exception("Dosya ismindeki döküman numarası bilgisi nümerik değil!")
        Dim iLogProcessID As Integer = CInt(documentId)

        ' period "200901" formatında (yıl+ay)
        If Not IsNumeric(period) Then Throw New Exception("Dosya ismindeki yıl / ay bilgisi nümerik değil!")
        ' period must have at least six digits; "200901" gives year 2009 and month 1, and shorter
        ' numeric text makes Substring throw.
        thisYear = CInt(period.Substring(0, 4))
        thisMonth = CInt(period.Substring(4, 2))

        ' Seçilen berata ait uniqueId bilgisini bul
        sSQL = "SELECT uniqueId FROM documentInformation WHERE documentId=@documentId "
        If Utils.Generics.EntityUsesBatchID Then
            sSQL &= " AND batchID=@batchID "
            Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
        End If

        lDeleteDate = New DateTime(thisYear, thisMonth, 1)
        lLogProcessDate = CLng(lDeleteDate.ToOADate)
        ' The day numbers of the first and last day of the month bound the search; the end is
        ' AddMonths(1).AddDays(-1) from the first.
        endmusProcessLogPeriodDateUTC = CLng(lDeleteDate.AddMonths(1).AddDays(-1).ToOADate)

        sSQL &= " AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd "
        Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = lLogProcessDate
        Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = endmusProcessLogPeriodDateUTC
        Utils.Generics.MuhasebeDal_Helper.Parameters("documentId") = iLogProcessID

        objuniqueId = Utils.Generics.MuhasebeDal_Helper.ExecuteScalar(sSQL)
        If IsNothing(objuniqueId) Then
            ' If no document with this documentId exists in the month, the error propagates and,
            ' from ClearData's file loop, rolls back the transaction.
            Throw New Exception("Dosya ismindeki döküman numarası ile uniqueId bilgisi alınamadı!")
        Else
            documentInfoUniqueID = CStr(objuniqueId)
        End If

        sSQL = "SELECT * FROM documentInformation WHERE uniqueID=@uniqueID "
        If Utils.Generics.EntityUsesBatchID Then
            sSQL &= " AND batchID=@batchID "
            Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
        End If
        Utils.Generics.MuhasebeDal_Helper.Parameters("uniqueID") = documentInfoUniqueID

        dataDocumentInfo = Utils.Generics.MuhasebeDal_Helper.ExecuteDataTable(sSQL, "")

        If Not IsNothing(dataDocumentInfo) AndAlso dataDocumentInfo.Rows.Count > 0 Then
            ' The stored periodCoveredStart decides deletability; the loading mode
            ' DefterYuklemeSekli is passed along with it.
            currentPeriodDate = CLng(dataDocumentInfo.Rows(0)("periodCoveredStart").ToString())

            CheckIfBeratCanBeDeleted = Utils.Defter.DeletionPeriodCheck(currentPeriodDate, strMessage, Utils.Generics.JournalObject.Entity_Information.DefterYuklemeSekli)
        Else
            ' Without a matching row, only Berat-type entries are checked, using the month's start
            ' day number; every other type stays False and is archived.
            Select Case entriesType
                Case Utils.Defter.DefterType.Berat
                    If lLogProcessDate > 0 Then
                        CheckIfBeratCanBeDeleted = Utils.Defter.DeletionPeriodCheck(lLogProcessDate, strMessage, Utils.Generics.JournalObject.Entity_Information.DefterYuklemeSekli)
                    End If
            End Select
        End If

    End Function

    ' Geri alınmak istenilen dönemin berat durumları GİB üzerinden kontrol ediliyor
    Private Sub CheckBeratStatus(periodStmt As String, rollbackPeriodStart As Utils.Defter.glDate, rollbackPeriodEnd As Utils.Defter.glDate)
        Dim bIsForceCalculation As Boolean = True
        Dim entityInformation As DataRow
        Dim constataDocumentData As DataTable
        Dim constataDocumentRow As DataRow
        Dim beratDurumGIBBilgileri, beratDurumGIBBilgileriLedger As Utils.Defter.BeratDurumGIB
        Dim eBookStatuses As Utils.Defter.DefterStatus() = {Utils.Defter.DefterStatus.Ready_To_Send_To_Program, Utils.Defter.DefterStatus.Deleted, Utils.Defter.DefterStatus.Cancelled, Utils.Defter.DefterStatus.Ready_To_Send_TO_GIB, Utils.Defter.DefterStatus.Sent_To_GIB, Utils.Defter.DefterStatus.Approved, Utils.Defter.DefterStatus.Not_Approved}

        ' Administrators query with bIsForceCalculation False; everyone else queries with True.
        If Utils.Generics.ExtensionObject.UserProfile = Link.Common.Admin.MembershipProfile.ProfileLevels.Administrator Then bIsForceCalculation = False

        Dim sSQL = "SELECT COUNT(*) FROM documentInformation WHERE " & periodStmt & " "
        Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = rollbackPeriodStart.ToJulian
        Utils.Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = rollbackPeriodEnd.ToJulian
        Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
        ' Berat durumu parametresi verilmiş ise, sorgulanan berat durumlarındaki kayıtları sayar
        If Not IsNothing(eBookStatuses) AndAlso eBookStatuses.Length > 0 Then
            Dim eBookStatusesStr As String = String.Empty
            Dim eBookStatus As Utils.Defter.DefterStatus
            For Each eBookStatus In eBookStatuses
                If eBookStatus <> Utils.Defter.DefterStatus.None Then
                    If Not String.IsNullOrEmpty(eBookStatusesStr) Then eBookStatusesStr &= ","
                    Utils.Generics.MuhasebeDal_Helper.Parameters("documentStatus_" & eBookStatus.ToString) = eBookStatus
                    eBookStatusesStr &= "@documentStatus_" & eBookStatus.ToString
                End If
            Next
            If Not String.IsNullOrEmpty(eBookStatusesStr) Then sSQL &= "AND documentStatus IN (" & eBookStatusesStr & ") "
        End If
        Dim objDocSayisi As Object = Utils.Generics.MuhasebeDal_Helper.ExecuteScalar(sSQL)

        ' Dönemde berat oluşmamış olabilir, o yüzden berat yoksa devam et
        If IsNothing(objDocSayisi) Then Exit Sub
        If IsDBNull(objDocSayisi) Then Exit Sub

        If CInt(objDocSayisi.ToString) <= 0 Then Exit Sub

        ' İşletme bilgileri
        entityInformation = GetEntityInfo()
        If entityInformation Is Nothing Then Throw New Utils.DefterException(7, "İşletme bilgileri alınamadı, dönem geri alınamıyor!")
        Utils.Generics.JournalObject.Entity_Information.Load(entityInformation)
        Utils.Generics.LedgerObject.Entity_Information.Load(entityInformation)

        ' documentInformation tablosundan döneme ait yevmiye berat bilgilerini çağır
        constataDocumentData = GetDocumentInfoData(Utils.Generics.JournalObject.Entity_Information.BatchID, Utils.Defter.DefterType.Journal.ToString(), eBookStatuses)

        ' Each row is loaded into JournalObject.Document_Info because BeratDurumSorgulaGIB works
        ' on that state. The last row's values stay there until DoRollbackLocal calls
        ' LoadJournalPeriod again.
        For Each constataDocumentRow In constataDocumentData.Rows
            Utils.Generics.JournalObject.Document_Info.PeriodCoveredStart = New Utils.Defter.glDate(CLng(constataDocumentRow("periodCoveredStart")))
            Utils.Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Utils.Defter.glDate(CLng(constataDocumentRow("periodCoveredEnd")))
            Utils.Generics.JournalObject.Document_Info.UniqueID = CInt(constataDocumentRow("uniqueID").ToString.Substring(7))
            Utils.Generics.JournalObject.Document_Info.DocumentId = CInt(constataDocumentRow("documentId"))

            beratDurumGIBBilgileri = Nothing
            ' Beratın durumunu sorgula...
            If Not Link.Genel.Signature.SignatureHelper.CardType = Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType.Ky_Denetmen Then
                If Utils.Generics.JournalObject.Entity_Information.XbrlIdentifier = "1234567895" OrElse Utils.Generics.JournalObject.Entity_Information.XbrlIdentifier = "1234567801" Then ' TEST DEĞERİ
                    beratDurumGIBBilgileri = Utils.Generics.JournalObject.BeratDurumSorgulaGIBTEST(False, bIsForceCalculation)
                Else
                    beratDurumGIBBilgileri = Utils.Generics.JournalObject.BeratDurumSorgulaGIB(False, bIsForceCalculation)
                End If
            Else
                beratDurumGIBBilgileri = Utils.Generics.JournalObject.BeratDurumSorgulaGIBTEST(False, bIsForceCalculation)
            End If

            ' Berat durumu kontrolü
            Select Case beratDurumGIBBilgileri.DurumKodu
                ' A status that could not be queried is raised as a DefterException carrying the
                ' code and description from the response.
                Case Utils.Defter.GIBResponseCodes.EBeratGonderilmedi_GeriAlmaIcinBeratDurumuSorgulanamadi
                    Throw New Utils.DefterException(CInt(beratDurumGIBBilgileri.DefterExceptions), beratDurumGIBBilgileri.DurumAciklama)

                ' These codes are treated as proof that the berat was sent to GIB, so the rollback
                ' is refused with the package ID and status in the message.
                Case Utils.Defter.GIBResponseCodes.PIN_Kodlari_Eslesmiyor,
                     Utils.Defter.GIBResponseCodes.PasswordExpired,
                     Utils.Defter.GIBResponseCodes.EBERATMUKELLEFJOBBEKLEMEDE,
                     Utils.Defter.GIBResponseCodes.EBERATTEMELJOBBEKLEMEDE
                    Throw New Exception("Geri alınmak istenilen yevmiye dönemi içerisinde oluşturulan '" & Utils.Generics.JournalObject.Document_Info.UniqueIDXbrlStr & "' e-Defter beratı GİB'na gönderilmiş. Geri alma işlemi yapılamaz!" & vbNewLine & "GİB sorgulama hatası:" & vbNewLine & "paketKimligi=" & beratDurumGIBBilgileri.PaketKimligi.ToString & vbNewLine & "durumKodu=" & beratDurumGIBBilgileri.DurumKodu.ToString & vbNewLine & "durumAciklama=" & beratDurumGIBBilgileri.DurumAciklama)

                ' Only these three states let the loop go on: not sent, draft, or sending
                ' cancelled.
                Case Utils.Defter.GIBResponseCodes.EBeratGonderilmedi,
                     Utils.Defter.GIBResponseCodes.EBERATMUKELLEFTASLAK,
                     Utils.Defter.GIBResponseCodes.GonderilecekEDefterDosyasininDurumuDegistirildi_GonderimIptalEdildi

                ' Any code not listed above also stops the rollback, so new GIB codes are refused
                ' until they are added here.
                Case Else
                    Throw New Exception("Programsal hata! İşlem Detayı:" & vbNewLine & "paketKimligi=" & beratDurumGIBBilgileri.PaketKimligi & vbNewLine & "durumKodu=" & beratDurumGIBBilgileri.DurumKodu.ToString & vbNewLine & "durumAciklama=" & beratDurumGIBBilgileri.DurumAciklama)

            End Select

        Next constataDocumentRow

        ' documentInformation tablosundan döneme ait kebir berat bilgilerini çağır
        constataDocumentData = GetDocumentInfoData(Utils.Generics.LedgerObject.Entity_Information.BatchID, Utils.Defter.DefterType.Ledger.ToString(), {Utils.Defter.DefterStatus.Ready_To_Send_To_Program, Utils.Defter.DefterStatus.Deleted, Utils.Defter.DefterStatus.Cancelled, Utils.Defter.DefterStatus.Ready_To_Send_TO_GIB, Utils.Defter.DefterStatus.Sent_To_GIB, Utils.Defter.DefterStatus.Approved, Utils.Defter.DefterStatus.Not_Approved})

        ' The ledger loop repeats the journal checks on LedgerObject with the same status list and
        ' the same handling of each code.
        For Each constataDocumentRow In constataDocumentData.Rows
            ' GİB'na gönderilmiş berat var ise, geri alma işlemi yapılamaz uyarısı verilecek ve ardından işlem iptal edilecek.
            Utils.Generics.LedgerObject.Document_Info.PeriodCoveredStart = New Utils.Defter.glDate(CLng(constataDocumentRow("periodCoveredStart")))
            Utils.Generics.LedgerObject.Document_Info.PeriodCoveredEnd = New Utils.Defter.glDate(CLng(constataDocumentRow("periodCoveredEnd")))
            Utils.Generics.LedgerObject.Document_Info.UniqueID = CInt(constataDocumentRow("uniqueID").ToString.Substring(7))
            Utils.Generics.LedgerObject.Document_Info.DocumentId = CInt(constataDocumentRow("documentId"))

            beratDurumGIBBilgileriLedger = Nothing
            ' Beratın durumunu sorgula...
            If Not Link.Genel.Signature.SignatureHelper.CardType = Link.Genel.Signature.KeyOrSmartCardSignManager.KeyCardType.Ky_Denetmen Then
                If Utils.Generics.LedgerObject.Entity_Information.XbrlIdentifier = "1234567895" OrElse Utils.Generics.LedgerObject.Entity_Information.XbrlIdentifier = "1234567801" Then ' TEST DEĞERİ
                    beratDurumGIBBilgileriLedger = Utils.Generics.LedgerObject.BeratDurumSorgulaGIBTEST(False, bIsForceCalculation)
                Else
                    beratDurumGIBBilgileriLedger = Utils.Generics.LedgerObject.BeratDurumSorgulaGIB(False, bIsForceCalculation)
                End If
            Else
                beratDurumGIBBilgileriLedger = Utils.Generics.LedgerObject.BeratDurumSorgulaGIBTEST(False, bIsForceCalculation)
            End If

            ' Berat durumu kontrolü
            Select Case beratDurumGIBBilgileriLedger.DurumKodu
                Case Utils.Defter.GIBResponseCodes.EBeratGonderilmedi_GeriAlmaIcinBeratDurumuSorgulanamadi
                    Throw New Utils.DefterException(CInt(beratDurumGIBBilgileriLedger.DefterExceptions), beratDurumGIBBilgileriLedger.DurumAciklama)

                Case Utils.Defter.GIBResponseCodes.PIN_Kodlari_Eslesmiyor,
                     Utils.Defter.GIBResponseCodes.PasswordExpired,
                     Utils.Defter.GIBResponseCodes.EBERATMUKELLEFJOBBEKLEMEDE,
                     Utils.Defter.GIBResponseCodes.EBERATTEMELJOBBEKLEMEDE
                    Throw New Exception("Geri alınmak istenilen yevmiye dönemi içerisinde oluşturulan '" & Utils.Generics.LedgerObject.Document_Info.UniqueIDXbrlStr & "' e-Defter beratı GİB'na gönderilmiş. Geri alma işlemi yapılamaz!" & vbNewLine & "GİB sorgulama hatası:" & vbNewLine & "paketKimligi=" & beratDurumGIBBilgileriLedger.PaketKimligi.ToString & vbNewLine & "durumKodu=" & beratDurumGIBBilgileriLedger.DurumKodu.ToString & vbNewLine & "durumAciklama=" & beratDurumGIBBilgileriLedger.DurumAciklama)

                Case Utils.Defter.GIBResponseCodes.EBeratGonderilmedi,
                     Utils.Defter.GIBResponseCodes.EBERATMUKELLEFTASLAK,
                     Utils.Defter.GIBResponseCodes.GonderilecekEDefterDosyasininDurumuDegistirildi_GonderimIptalEdildi

                Case Else
                    Throw New Exception("Programsal hata! İşlem Detayı:" & vbNewLine & "paketKimligi=" & beratDurumGIBBilgileriLedger.PaketKimligi & vbNewLine & "durumKodu=" & beratDurumGIBBilgileriLedger.DurumKodu.ToString & vbNewLine & "durumAciklama=" & beratDurumGIBBilgileriLedger.DurumAciklama)

            End Select

        Next constataDocumentRow

    End Sub

    ''' <summary>
    ''' Handles every file in documentPath whose name begins with the document name without its
    ''' extension, for example signed, unsigned and zip variants. Unsigned files are deleted
    ''' directly. Others are checked with CheckIfBeratCanBeDeleted and are then deleted or archived,
    ''' both locally and in the cloud.
    ''' </summary>
    Private Sub DeleteEBookFiles(eBookRow As DataRow)
        ' Yevmiye defteri dosya kontrolleri
        Dim documentIdString As String = IO.Path.GetFileNameWithoutExtension(eBookRow("documentName").ToString())

        ' Berat dosyası kontrolü
        ControlBerat(IO.Path.Combine(eBookRow("documentPath").ToString(), eBookRow("documentName").ToString()))

        ' Defter ismindeki imzalı, imzasız ve zip dosyalarını temizle
        Dim eDefterFiles() As String = IO.Directory.GetFiles(eBookRow("documentPath").ToString(), String.Concat(documentIdString, ".*"))
        Dim eDefterFileInfo As modMain.eDefterFileStructure
        Dim eDefterZipFileName As String
        Dim archiveOnDelete As Boolean
        Dim note As String
        Dim bDeleteFromCloud As Boolean
        Dim sEDefterDeletingError As String

        ' The loop reuses documentIdString, so from here on it holds the full path of each
        ' matching file, not the bare name.
        For Each documentIdString In eDefterFiles
            eDefterFileInfo = modMain.GetEDefterFileStructure(documentIdString)

            ' Entries whose file and zip are both gone are skipped.
            If eDefterFileInfo.FileExists OrElse eDefterFileInfo.FileZIPExists Then
                eDefterZipFileName = eDefterFileInfo.FullZIPPath

                ' Unsigned files were never submitted, so they skip the deletability check and the
                ' cloud step.
                If String.Compare(eDefterFileInfo.FileExtensionOnly, ".unsigned", StringComparison.InvariantCultureIgnoreCase) = 0 Then
                    ' İmzasız dosya normal silinebilir
                    If IO.File.Exists(documentIdString) Then
                        IO.File.Delete(documentIdString)
                    End If
                Else
                    ' Dosyanın silinebilirliği kontrol ediliyor, silinemiyorsa arşivlenecek
                    archiveOnDelete = False
                    note = ""
                    ' An exception from the check (non-numeric name parts, or a document that
                    ' cannot be found) leaves this method and rolls back ClearData's transaction;
                    ' files handled before that are already gone.
                    If Not CheckIfBeratCanBeDeleted(eDefterFileInfo.Period, eDefterFileInfo.DocumentID, eBookRow("entriesType").ToString, note) Then
                        archiveOnDelete = True
                        Try
                            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Information, 0, note)
                        Catch
                            ' Log hatası görmezden geliniyor
                        End Try
                    End If

                    ' Buluttaki dosyayı sil
                    If Utils.Cloud.UseCloud Then
                        ' e-Defter zip dosyasını buluttan sil
                        sEDefterDeletingError = String.Empty
                        bDeleteFromCloud = False
                        ' archiveOnDelete tells the cloud step to archive the file instead of
                        ' removing it outright.
                        bDeleteFromCloud = Utils.Cloud.DeleteEDefterFileFromCloud(eDefterZipFileName, archiveOnDelete, sEDefterDeletingError)
                        If bDeleteFromCloud Then
                            Dim sSQL As String
                            ' İşlem başarılı, sentToCloud durumu silindi olarak işaretle.
                            sSQL = "UPDATE documentInformation SET sentToCloud=-1 WHERE uniqueId=@uniqueId "
                            If Utils.Generics.EntityUsesBatchID Then
                                sSQL &= " AND batchID=@batchID "
                                Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
                            End If
                            Utils.Generics.MuhasebeDal_Helper.Parameters("uniqueId") = eBookRow("uniqueId").ToString
                            Utils.Generics.MuhasebeDal_Helper.ExecuteNonQuery(sSQL)
                        Else
                            Call Utils.Generics.JournalObject.LogDocument(eBookRow("documentId").ToString(), CType([Enum].Parse(GetType(Utils.Defter.DefterType), eBookRow("entriesType").ToString, True), Utils.Defter.DefterType), Utils.Defter.DefterSteps.DeleteFromCloud, Utils.Defter.MessageType.Error, 0, "'" & System.IO.Path.GetFileName(eDefterZipFileName) & "' e-Defter dökümanı tanımlı yedekleme hesabınızdan" & CStr(IIf(archiveOnDelete, " arşivlenerek", String.Empty)) & " silinirken hata oluştu." & vbNewLine & "Hata Detayı: " & sEDefterDeletingError)
                        End If
                    End If

                    ' Bilgisayardaki dosyaları sil veya arşivle
                    If archiveOnDelete Then ' Dosyaları iptal edilen-silinenler dizinine taşı
                        Dim eDefterDeletedDirectory As String
                        Dim targetFileName As String

                        eDefterDeletedDirectory = IO.Path.GetDirectoryName(documentIdString)
                        eDefterDeletedDirectory = IO.Path.Combine(eDefterDeletedDirectory, "iptal edilen-silinenler")
                        targetFileName = IO.Path.Combine(eDefterDeletedDirectory, IO.Path.GetFileName(documentIdString))
                        ' e-Defter dosyasını taşı
                        If IO.File.Exists(documentIdString) Then
                            If Not IO.Directory.Exists(eDefterDeletedDirectory) Then IO.Directory.CreateDirectory(eDefterDeletedDirectory)
                            If IO.File.Exists(documentIdString) Then
                                ' Eski silinen dosya varsa silinir...
                                If IO.File.Exists(targetFileName) Then IO.File.Delete(targetFileName)
                                Utils.Generics.DeleteFileFromSecondaryFolder(targetFileName)
                                IO.File.Move(documentIdString, targetFileName)
                            End If
                        End If
                        ' e-Defter zip dosyasını taşı
                        If IO.File.Exists(eDefterZipFileName) Then
                            eDefterDeletedDirectory = IO.Path.GetDirectoryName(eDefterZipFileName)
                            eDefterDeletedDirectory = IO.Path.Combine(eDefterDeletedDirectory, "iptal edilen-silinenler")
                            targetFileName = IO.Path.Combine(eDefterDeletedDirectory, IO.Path.GetFileName(eDefterZipFileName))
                            If Not IO.Directory.Exists(eDefterDeletedDirectory) Then IO.Directory.CreateDirectory(eDefterDeletedDirectory)
                            If IO.File.Exists(eDefterZipFileName) Then
                                ' Eski silinen dosya varsa silinir...
                                If IO.File.Exists(targetFileName) Then IO.File.Delete(targetFileName)
                                IO.File.Move(eDefterZipFileName, targetFileName)
                            End If
                        End If
                    Else
                        ' e-Defter dosyasını sil
                        If IO.File.Exists(documentIdString) Then
                            Utils.Generics.DeleteFileFromSecondaryFolder(documentIdString)
                            IO.File.Delete(documentIdString)
                        End If

                        ' e-Defter zip dosyasını sil
                        If IO.File.Exists(eDefterZipFileName) Then
                            IO.File.Delete(eDefterZipFileName)
                        End If

                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow as DeleteEBookFiles for berat files matched by beratName. It also handles the GIB
    ''' berat and GIB berat zip paths that GetEDefterFileStructure gives for each file, and a row
    ''' without a berat name is skipped.
    ''' </summary>
    Private Sub DeleteBeratFiles(eBookRow As DataRow)
        Dim periodString As String = IO.Path.GetFileNameWithoutExtension(eBookRow("beratName").ToString())
        If String.IsNullOrEmpty(periodString) Then Exit Sub

        Dim ebookBeratFiles() As String = IO.Directory.GetFiles(eBookRow("documentPath").ToString(), String.Concat(periodString, ".*"))
        Dim ebookBeratFileInfo As modMain.eDefterFileStructure
        Dim eDefterZipFileName As String
        Dim archiveOnDelete As Boolean
        Dim note As String
        Dim bDeleteFromCloud As Boolean
        Dim sEDefterDeletingError As String

        ' periodString now holds each full file path from the directory search.
        For Each periodString In ebookBeratFiles
            ebookBeratFileInfo = modMain.GetEDefterFileStructure(periodString)

            If ebookBeratFileInfo.FileExists OrElse ebookBeratFileInfo.FileZIPExists Then
                eDefterZipFileName = ebookBeratFileInfo.FullZIPPath

                archiveOnDelete = False
                note = ""
                If Not CheckIfBeratCanBeDeleted(ebookBeratFileInfo.Period, ebookBeratFileInfo.DocumentID, eBookRow("entriesType").ToString, note) Then
                    archiveOnDelete = True
                    Try
                        Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Information, 0, note)
                    Catch
                        ' Log hatası görmezden geliniyor
                    End Try
                End If

                ' Buluttaki dosyayı sil
                If Utils.Cloud.UseCloud Then
                    Dim sSQL As String
                    ' GİB berat zip dosyasını buluttan sil
                    sEDefterDeletingError = String.Empty
                    bDeleteFromCloud = False
                    ' The GIB berat zip and the berat zip are removed from the cloud in two
                    ' separate calls; each success marks the document sentToCloud = -1, and each
                    ' failure is logged separately.
                    bDeleteFromCloud = Utils.Cloud.DeleteEDefterFileFromCloud(ebookBeratFileInfo.FullGIBBeratZIPPath, archiveOnDelete, sEDefterDeletingError)
                    If bDeleteFromCloud Then
                        ' İşlem başarılı, sentToCloud durumu silindi olarak işaretle.
                        sSQL = "UPDATE documentInformation SET sentToCloud=-1 WHERE uniqueId=@uniqueId "
                        If Utils.Generics.EntityUsesBatchID Then
                            sSQL &= " AND batchID=@batchID "
                            Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
                        End If
                        Utils.Generics.MuhasebeDal_Helper.Parameters("uniqueId") = eBookRow("uniqueId").ToString
                        Utils.Generics.MuhasebeDal_Helper.ExecuteNonQuery(sSQL)
                    Else
                        Call Utils.Generics.JournalObject.LogDocument(eBookRow("documentId").ToString(), CType([Enum].Parse(GetType(Utils.Defter.DefterType), eBookRow("entriesType").ToString, True), Utils.Defter.DefterType), Utils.Defter.DefterSteps.DeleteFromCloud, Utils.Defter.MessageType.Error, 0, "'" & System.IO.Path.GetFileName(eDefterZipFileName) & "' GİB berat dökümanı tanımlı yedekleme hesabınızdan" & CStr(IIf(archiveOnDelete, " arşivlenerek", String.Empty)) & " silinirken hata oluştu." & vbNewLine & "Hata Detayı: " & sEDefterDeletingError)
                    End If

                    ' Berat zip dosyasını buluttan sil
                    bDeleteFromCloud = Utils.Cloud.DeleteEDefterFileFromCloud(eDefterZipFileName, archiveOnDelete, sEDefterDeletingError)
                    If bDeleteFromCloud Then
                        ' İşlem başarılı, sentToCloud durumu silindi olarak işaretle.
                        sSQL = "UPDATE documentInformation SET sentToCloud=-1 WHERE uniqueId=@uniqueId "
                        If Utils.Generics.EntityUsesBatchID Then
                            sSQL &= " AND batchID=@batchID "
                            Utils.Generics.MuhasebeDal_Helper.Parameters("batchID") = Utils.Generics.JournalObject.Entity_Information.BatchID
                        End If
                        Utils.Generics.MuhasebeDal_Helper.Parameters("uniqueId") = eBookRow("uniqueId").ToString
                        Utils.Generics.MuhasebeDal_Helper.ExecuteNonQuery(sSQL)
                    Else
                        Call Utils.Generics.JournalObject.LogDocument(eBookRow("documentId").ToString(), CType([Enum].Parse(GetType(Utils.Defter.DefterType), eBookRow("entriesType").ToString, True), Utils.Defter.DefterType), Utils.Defter.DefterSteps.DeleteFromCloud, Utils.Defter.MessageType.Error, 0, "'" & System.IO.Path.GetFileName(eDefterZipFileName) & "' berat dökümanı tanımlı yedekleme hesabınızdan" & CStr(IIf(archiveOnDelete, " arşivlenerek", String.Empty)) & " silinirken hata oluştu." & vbNewLine & "Hata Detayı: " & sEDefterDeletingError)
                    End If
                End If

                ' Bilgisayardaki dosyalar silinecek veya iptal edilen-silinenler dizinine taşınacak
                If archiveOnDelete Then ' Dosyaları iptal edilen-silinenler dizinine taşı
                    Dim eDefterDeleteDirectory As String
                    Dim targetFileName As String

                    eDefterDeleteDirectory = IO.Path.GetDirectoryName(periodString)
                    eDefterDeleteDirectory = IO.Path.Combine(eDefterDeleteDirectory, "iptal edilen-silinenler")
                    targetFileName = IO.Path.Combine(eDefterDeleteDirectory, IO.Path.GetFileName(periodString))

                    If IO.File.Exists(periodString) Then ' Berat dosyasını iptal edilen-silinenler dizinine taşı
                        If Not IO.Directory.Exists(eDefterDeleteDirectory) Then IO.Directory.CreateDirectory(eDefterDeleteDirectory)
                        If IO.File.Exists(periodString) Then
                            ' Eski silinen dosya varsa silinir...
                            If IO.File.Exists(targetFileName) Then IO.File.Delete(targetFileName)
                            Utils.Generics.DeleteFileFromSecondaryFolder(periodString)
                            IO.File.Move(periodString, targetFileName)
                        End If
                    End If

                    If IO.File.Exists(eDefterZipFileName) Then ' Berat zip dosyası varsa iptal edilen-silinenler dizinine taşı
                        eDefterDeleteDirectory = IO.Path.GetDirectoryName(eDefterZipFileName)
                        eDefterDeleteDirectory = IO.Path.Combine(eDefterDeleteDirectory, "iptal edilen-silinenler")
                        targetFileName = IO.Path.Combine(eDefterDeleteDirectory, IO.Path.GetFileName(eDefterZipFileName))
                        If Not IO.Directory.Exists(eDefterDeleteDirectory) Then IO.Directory.CreateDirectory(eDefterDeleteDirectory)
                        If IO.File.Exists(eDefterZipFileName) Then
                            ' Eski silinen dosya varsa silinir...
                            If IO.File.Exists(targetFileName) Then IO.File.Delete(targetFileName)
                            IO.File.Move(eDefterZipFileName, targetFileName)
                        End If
                    End If

                    If ebookBeratFileInfo.GIBBeratExists Then
                        eDefterDeleteDirectory = IO.Path.GetDirectoryName(ebookBeratFileInfo.FullGIBBeratPath)
                        eDefterDeleteDirectory = IO.Path.Combine(eDefterDeleteDirectory, "iptal edilen-silinenler")
                        targetFileName = IO.Path.Combine(eDefterDeleteDirectory, IO.Path.GetFileName(ebookBeratFileInfo.FullGIBBeratPath))
                        If Not IO.Directory.Exists(eDefterDeleteDirectory) Then IO.Directory.CreateDirectory(eDefterDeleteDirectory)
                        If IO.File.Exists(ebookBeratFileInfo.FullGIBBeratPath) Then
                            ' Eski silinen dosya varsa silinir...
                            If IO.File.Exists(targetFileName) Then IO.File.Delete(targetFileName)
                            Utils.Generics.DeleteFileFromSecondaryFolder(ebookBeratFileInfo.FullGIBBeratPath)
                            IO.File.Move(ebookBeratFileInfo.FullGIBBeratPath, targetFileName)
                        End If
                    End If

                    If ebookBeratFileInfo.GIBBeratZIPExists Then
                        eDefterDeleteDirectory = IO.Path.GetDirectoryName(ebookBeratFileInfo.FullGIBBeratZIPPath)
                        eDefterDeleteDirectory = IO.Path.Combine(eDefterDeleteDirectory, "iptal edilen-silinenler")
                        targetFileName = IO.Path.Combine(eDefterDeleteDirectory, IO.Path.GetFileName(ebookBeratFileInfo.FullGIBBeratZIPPath))
                        If Not IO.Directory.Exists(eDefterDeleteDirectory) Then IO.Directory.CreateDirectory(eDefterDeleteDirectory)
                        If IO.File.Exists(ebookBeratFileInfo.FullGIBBeratZIPPath) Then
                            ' Eski silinen dosya varsa silinir...
                            If IO.File.Exists(targetFileName) Then IO.File.Delete(targetFileName)
                            IO.File.Move(ebookBeratFileInfo.FullGIBBeratZIPPath, targetFileName)
                        End If
                    End If

                Else
                    ' Berat dosyasını sil
                    If IO.File.Exists(periodString) Then
                        Utils.Generics.DeleteFileFromSecondaryFolder(periodString)
                        IO.File.Delete(periodString)
                    End If

                    ' Berat zip dosyası varsa sil
                    If IO.File.Exists(eDefterZipFileName) Then
                        IO.File.Delete(eDefterZipFileName)
                    End If

                    ' GİB beratını sil
                    If IO.File.Exists(ebookBeratFileInfo.FullGIBBeratPath) Then
                        Utils.Generics.DeleteFileFromSecondaryFolder(ebookBeratFileInfo.FullGIBBeratPath)
                        IO.File.Delete(ebookBeratFileInfo.FullGIBBeratPath)
                    End If

                    ' GİB berat zip dosyası varsa sil
                    If IO.File.Exists(ebookBeratFileInfo.FullGIBBeratZIPPath) Then
                        IO.File.Delete(ebookBeratFileInfo.FullGIBBeratZIPPath)
                    End If

                End If
            End If
        Next
    End Sub

    Private Sub ControlBerat(fileName As String)
        Dim eDefterBeratFileName, eDefterGIBBeratFileName, eDefterGIBBeratZIPFileName As String
        eDefterBeratFileName = IO.Path.GetFileName(fileName)
        eDefterGIBBeratFileName = IO.Path.GetFileName(fileName)
        Dim FileDirectory As String = IO.Path.GetDirectoryName(fileName)

        If eDefterBeratFileName.IndexOf("-Y-") > 0 Then
            eDefterGIBBeratFileName = Replace(Expression:=eDefterBeratFileName, Find:="-Y-", Replacement:="-YB-", Start:=1, Count:=-1, Compare:=CompareMethod.Binary)
        ElseIf eDefterBeratFileName.IndexOf("-K-") > 0 Then
            eDefterGIBBeratFileName = Replace(Expression:=eDefterBeratFileName, Find:="-K-", Replacement:="-KB-", Start:=1, Count:=-1, Compare:=CompareMethod.Binary)
        End If

        eDefterGIBBeratFileName = "GIB-" & eDefterGIBBeratFileName
        eDefterGIBBeratZIPFileName = IO.Path.GetFileNameWithoutExtension(eDefterGIBBeratFileName) & ".zip"

        If Not IO.File.Exists(IO.Path.Combine(FileDirectory, eDefterGIBBeratFileName)) Then
            ' GİB berat dosyası yok
            If Not IO.File.Exists(IO.Path.Combine(FileDirectory, eDefterGIBBeratZIPFileName)) Then
                ' GİB berat zip dosyası da yok
            End If
        End If
    End Sub

#End Region


#Region "Public Helper"

    ''' <summary>
    ''' Runs the rollback without the worker or any progress UI and ends the process with exit code
    ''' 110 when DoRollback returns. The silent-process flag is cleared first so the rest of the
    ''' program no longer treats a silent run as active.
    ''' </summary>
    Public Sub SilentRollback()
        ' İşletme ünvanını ayarla
        lblTitle.Text = Utils.Generics.JournalObject.Entity_Information.OrganizationIdentifier.OrganizationDescription

        ' Yevmiye defteri dönemini yükle
        Call LoadJournalPeriod()

        Dim bRollback As Boolean = DoRollback()

        If bRollback Then
            Utils.Generics.EDefterSilentProcessRunning = False
            Environment.Exit(110)
        Else
            Call Utils.Generics.JournalObject.LogDocument("0", Utils.Defter.DefterType.Journal, Utils.Defter.DefterSteps.Rollback, Utils.Defter.MessageType.Error, 0, "Geri alma işlemi tamamlanamadı.")
            Utils.Generics.EDefterSilentProcessRunning = False
            Environment.Exit(110)
        End If
    End Sub

    ' cboDonem combo'sunu doldurup son döneme konumlayacak ve görünür yapacak
    Private Sub LoadDonemCombo()
        If cboDonem.Visible Then Return
        Dim dal As New Link.Common.Data.DAL(Link.Common.Data.ConnectionTypes.Muhasebe, False, False, False)
        Dim muhasebeDalHelper1 As New Utils.DALHelper(dal)
        Dim dtCbo As DataTable

        Dim cboItemDate As Date
        Dim sSQL As String
        Dim batchID As String = String.Empty

        If Utils.Generics.EntityUsesBatchID Then batchID = Utils.Generics.JournalObject.Entity_Information.BatchID


        ' The stored day numbers are compared elsewhere with ToOADate values. SQL Server's
        ' DATETIME counts from a day zero two days later than OLE Automation, so subtracting 2
        ' before CONVERT gives the same calendar day.
        sSQL = "select DISTINCT MONTH(CONVERT(DATETIME,periodCoveredStart-2)) AS EBookPeriodMonth,YEAR(CONVERT(DATETIME,periodCoveredStart-2)) AS EBookPeriodYear  from documentInformation "
        If Utils.Generics.EntityUsesBatchID Then
            sSQL &= "WHERE batchID=@batchID "
            muhasebeDalHelper1.Parameters("batchID") = batchID
        End If
        sSQL &= "ORDER BY EBookPeriodYear,EBookPeriodMonth"
        dtCbo = muhasebeDalHelper1.ExecuteDataTable(sSQL, "")

        ' The selection is cleared before the items, so no stale item stays selected while the
        ' list is rebuilt.
        cboDonem.SelectedItem = Nothing
        cboDonem.Items.Clear()
        For Each rowPeriod As DataRow In dtCbo.Rows
            ' Each item's value is the first day of its month. LoadJournalPeriod subtracts one day
            ' from it to get the day-before value for that month.
            cboItemDate = New DateTime(CInt(rowPeriod("EBookPeriodYear")), CInt(rowPeriod("EBookPeriodMonth")), 1)
            cboDonem.Items.Add(New Infragistics.Win.ValueListItem(cboItemDate, cboItemDate.ToString("MMMM yyyy")))
        Next
        ' Yevmiye defteri dönemi combo'sunu varsayılan olarak son tarihe al
        cboDonem.Visible = True
        lblJournalPeriod.Visible = False
        ' Ascending order puts the newest month last, so the default target is the latest period
        ' that has documents.
        cboDonem.SelectedItem = cboDonem.Items(cboDonem.Items.Count - 1)
    End Sub


#End Region

End Class
