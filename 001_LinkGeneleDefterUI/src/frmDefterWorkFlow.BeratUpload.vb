' Drives the berat (certificate) stage of the book workflow form: it builds report berats, creates
' berats through the e-book web service, uploads them either one document at a time or through the
' service, and wraps downloading. The work runs on the form's shared JournalObject and
' LedgerObject together with the _periodYear and _periodMonth fields, and the journal is always
' handled before the ledger. Before the service creates berats, the code checks that every
' document recorded as signed by the user has a signed file. If a check fails, _lastActivityStep
' is rolled back to DefterSignedByUser and saved, so a restart resumes signing. In silent mode
' failures end the process with exit code 205 instead of showing a message.
Imports Link.Common.Controls
Imports Link.Genel.eDefter.UI.eBookService
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Defter
Imports Link.Genel.Signature

Partial Public Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form

#Region "Creating Berat as Web Service Client"
    ''' <summary>
    ''' Only runs for periods that YevmiyeDonemi_201901_Ve_Sonrasi_Mi accepts. It runs the
    ''' consistency check first, then serializes the report berat for the journal and then the
    ''' ledger with the same time-stamp flag.
    ''' </summary>
    Private Sub SerializeDefterRaporBerat(useTimeStamp As Boolean)
        If Not YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_periodYear, _periodMonth) Then Exit Sub

        JournalObject.CheckBookConsistency_For_CreatePackageSendDownload(False, True, False, False, False, False, 0)

        JournalObject.SerializeDefterRaporBerat(useTimeStamp)
        LedgerObject.SerializeDefterRaporBerat(useTimeStamp)
    End Sub

    ''' <summary>
    ''' Reads sign-server settings, makes sure no user-signed document is still unsigned, and checks
    ''' that every approved package reached the service. Only then does it authenticate and ask the
    ''' service to create the berats for the batch and period.
    ''' </summary>
    Private Sub CreateBeratViaService()
        'Eimza Servisleri kullanicilari dataOkey veritabanindan geliyor
        MasterDal_Helper.Parameters("SSection") = "EDefterServices"
        ' SEntry is compared as a string here, so only rows whose SEntry sorts after "0" are
        ' returned.
        MasterDal_Helper.Parameters("SEntry") = "0"
        Dim eimzaTable As DataTable = MasterDal_Helper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection AND SEntry>@SEntry", "")
        Dim SignService As AsyncSignService = Nothing
        ' Every row with a non-empty SValue replaces SignService, so the last such row in the
        ' table decides which sign server is used.
        For Each dr As DataRow In eimzaTable.Rows
            If dr("SValue") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(CStr(dr("SValue"))) Then
                '!!!Akıllı kart eimza kullanicilari kullanilmayacak. O nedenle asagidaki 3 satiri degistirmeyin!!!
                SignService = New AsyncSignService(Generics.SignServerBindingHttp(CType(dr("SValue"), String)), CStr(dr("SValue")), Nothing, "", "")
                SignService.XbrlIdentifier = JournalObject.Entity_Information.XbrlIdentifier
            End If
        Next

        ' Documents whose last step is DefterSignedByUser. Entries that turn out to have a signed
        ' file are removed below, so whatever is left counts as unsigned.
        Dim signedDocuments = Defter.GetDocuments_InPeriod(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, DefterSteps.DefterSignedByUser)
        If Not IsNothing(SignService) Then
            ' The loop runs backwards so that removing item i does not shift the indices still to
            ' be visited.
            For i = signedDocuments.Count - 1 To 0 Step -1
                ' If neither the signed nor the unsigned file can be reached, the whole run stops,
                ' because signing status cannot be judged.
                If Not SignService.CreatedFileExist(signedDocuments(i).DefterSignedFullPath) AndAlso Not SignService.CreatedFileExist(signedDocuments(i).DefterUnSignedFullPath) Then
                    Throw New DefterException(DefterExceptionType.CantAccessToDocument, "Verilen dökümanlar bulunamadı! Dosyalara erişilemiyor olabilir. " & vbCrLf & "İmzalı defter :" & signedDocuments(i).DefterSignedFullPath & vbCrLf & "İmzasız defter :" & signedDocuments(i).DefterUnSignedFullPath)
                End If
                If SignService.CreatedFileExist(signedDocuments(i).DefterSignedFullPath) Then
                    Try
                        signedDocuments.Remove(signedDocuments(i))
                    Catch
                    End Try
                End If
            Next

            ' Any remaining document has no signed file. The step is set back to
            ' DefterSignedByUser so the next start continues signing.
            If signedDocuments.Count > 0 Then
                _lastActivityStep = DefterSteps.DefterSignedByUser
                SaveLastActivityStep(False)

                If Not RunSilent Then
                    LinkMessageBox.Show(Me, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Throw New DefterException(DefterExceptionType.CantCreatePackage, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!")
                ElseIf RunSilent Then
                    JournalObject.LogDocument("0", DefterType.Yevmiye, DefterSteps.CreatedPackage, MessageType.Error, 0, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!")
                    ' In silent mode the error is logged against the journal and the process ends
                    ' with code 205, so the form never opens a dialog.
                    Environment.Exit(205)
                    Exit Sub
                End If
            End If
        Else
            ' Without a sign service nothing is filtered out, so any document still at the
            ' DefterSignedByUser step blocks berat creation.
            If signedDocuments.Count > 0 Then
                _lastActivityStep = DefterSteps.DefterSignedByUser
                SaveLastActivityStep(False)

                If Not RunSilent Then
                    LinkMessageBox.Show(Me, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Throw New DefterException(DefterExceptionType.CantCreatePackage, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!")
                ElseIf RunSilent Then
                    JournalObject.LogDocument("0", DefterType.Yevmiye, DefterSteps.CreatedPackage, MessageType.Error, 0, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!")
                    Environment.Exit(205)
                    Exit Sub
                End If
            End If
        End If

        ' The three step lists are compared. Before anything has reached the Gib step, the number
        ' of documents packaged through the service must equal the number at CreatedPackage. For
        ' example, 2 packaged against 3 created rolls the workflow back.
        Dim periodUploadedSuccessfullyToSolution = Defter.GetDocuments_InPeriod(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, DefterSteps.DefterUploadedSuccessfullyToGib)
        Dim periodUploadedSuccessfullyToSystem = Defter.GetDocuments_InPeriod(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, DefterSteps.DefterPackagedUsingService)
        Dim periodApprovedByAccountant = Defter.GetDocuments_InPeriod(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, DefterSteps.CreatedPackage)

        If periodUploadedSuccessfullyToSolution.Count = 0 AndAlso (periodUploadedSuccessfullyToSystem.Count <> periodApprovedByAccountant.Count) Then
            _lastActivityStep = DefterSteps.DefterSignedByUser
            SaveLastActivityStep(False)

            If Not RunSilent Then
                LinkMessageBox.Show(Me, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Throw New DefterException(DefterExceptionType.CantCreatePackage, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!")
            ElseIf RunSilent Then
                JournalObject.LogDocument("0", DefterType.Yevmiye, DefterSteps.CreatedPackage, MessageType.Error, 0, "İmzalanmamış defterler bulunmaktadır." & vbCrLf & "İmzalama sürecine kaldığı yerden devam etmek için önce """ & Me.Text & """ni kapatıp işlemi yeniden başlatınız!")
                Environment.Exit(205)
                Exit Sub
            End If
        End If

        ' The service needs an authenticated user before CreateBerat. A failed login stops the run
        ' before any berat is requested.
        If Not WebService_AuthenticateUser(EDefterService) Then
            Throw New DefterException(DefterExceptionType.CantCreatePackage, "Kullanıcı doğrulaması yapılamadı!")
        End If

        ' BeratCreatedWithTimeStamp and the smart-card PIN held by the journal's XAdES signer are
        ' passed as they are. A False result is turned into a CantCreatePackage exception.
        If Not EDefterService.CreateBerat(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, BeratCreatedWithTimeStamp, JournalObject.XadesSigner.smartCardPin) Then
            Throw New DefterException(DefterExceptionType.CantCreatePackage, "Defter beratları oluşturulamadı!")
        End If
    End Sub
#End Region

#Region "UploadBerat"
    ''' <summary>
    ''' Logs one summary success or error entry against the journal for the whole upload, then
    ''' rethrows so the caller's step handling still sees the failure.
    ''' </summary>
    Private Sub UploadBerat()
        Try
            UploadBeratLocal()
            JournalObject.LogDocument("0", DefterType.Yevmiye, DefterSteps.BeratYuklendi, MessageType.Success, 0, "Tüm defter beratları başarıyla yüklendi.")
        Catch ex As Exception
            JournalObject.LogDocument("0", DefterType.Yevmiye, DefterSteps.BeratYuklendi, MessageType.Error, 0, "Berat Yükleme Hatası!" & vbCrLf & ex.ToString)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Loads entity info into both book objects, then sends the berat for each journal document and
    ''' each ledger document whose status is in the accepted list. It finishes by packaging and
    ''' sending the report berats.
    ''' </summary>
    Private Sub UploadBeratLocal()
        Dim dtYevmiye As DataTable
        Dim dtDocumentYevmiye As DataRow

        Dim dtKebir As DataTable
        Dim dtDocumentKebir As DataRow

        Dim ettn As Guid
        Dim entityInfoRow = GetEntityInfo()

        If entityInfoRow Is Nothing Then
            Throw New DefterException(DefterExceptionType.CantUploadBerat, "İşletme bilgileri alınamadı, berat gönderilemiyor!")
        End If

        ' Both objects need the same entity data, because each one's BatchID is used below to pick
        ' its own documents.
        JournalObject.Entity_Information.Load(entityInfoRow)
        LedgerObject.Entity_Information.Load(entityInfoRow)

        '04.02.2019 tarihinden sonraki defterlerde sadece rapor beratı gönderilmeli.
        Dim acceptedStatusList As DefterStatus()
        ' Books whose berat is made, or already sent (sent again), are picked up.
        If YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_periodYear, _periodMonth) Then
            ' For later periods the list also accepts books whose report berat was already
            ' uploaded, so those are sent again. BeratCreated appears twice, which does not change
            ' which rows match.
            acceptedStatusList = {DefterStatus.DefterBeratiGibeYuklendi,
                                  DefterStatus.BeratCreated,
                                  DefterStatus.RaporBeratiGibeYuklendi,
                                  DefterStatus.BeratCreated}
        Else
            acceptedStatusList = {DefterStatus.DefterBeratiGibeYuklendi,
                                  DefterStatus.BeratCreated}
        End If

        dtYevmiye = GetDocumentInfoData(JournalObject.Entity_Information.BatchID, DefterType.Yevmiye.ToString, acceptedStatusList)
        ' JournalObject.Document_Info is overwritten for each row. BeratiGonder and FileName
        ' therefore always work on the row being processed.
        For Each dtDocumentYevmiye In dtYevmiye.Rows
            'DefterDocument nesnesine Berat sorgulamasi girecekler atiliyor...
            JournalObject.Document_Info.PeriodCoveredStart = New glDate(CLng(dtDocumentYevmiye("periodCoveredStart")))
            JournalObject.Document_Info.PeriodCoveredEnd = New glDate(CLng(dtDocumentYevmiye("periodCoveredEnd")))
            ' The first seven characters of uniqueID are dropped and the rest is parsed as an
            ' Integer. A shorter or non-numeric value throws and stops the loop.
            JournalObject.Document_Info.UniqueID = CInt(dtDocumentYevmiye("uniqueID").ToString.Substring(7))
            JournalObject.Document_Info.DocumentId = CInt(dtDocumentYevmiye("documentId"))
            JournalObject.Document_Info.CreatedVia = CType(dtDocumentYevmiye("createdVia"), DefterCreatedVia)
            ' A null UUID falls back to ettn, a local that is never assigned, so it keeps Guid's
            ' default value.
            JournalObject.Document_Info.ETTN = CType(If(dtDocumentYevmiye("UUID") Is DBNull.Value, ettn, dtDocumentYevmiye("UUID")), Guid)

            ' Books created from the journal screen must be finished on that screen. Meeting one
            ' aborts the whole upload, including any documents not yet processed.
            If JournalObject.Document_Info.CreatedVia = DefterCreatedVia.DefterEkrani Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Yevmiye Defteri ekranından oluşturulduğundan bu işleme """ & Me.Text & """ üzerinden devam edilemez. ""Yevmiye Defteri"" ekranını kullanmalısınız.")
            End If

            ' A missing book file is only logged and the loop moves on. The remaining documents
            ' are still sent.
            If System.IO.File.Exists(JournalObject.FileName()) Then
                JournalObject.BeratiGonder()
            Else
                JournalObject.LogDocument(JournalObject.Document_Info.UniqueID.ToString, DefterType.Yevmiye, DefterSteps.BeratYuklendi, MessageType.Error, 0, JournalObject.FileName & " yevmiye defteri bulunamadı, berat gönderilemeyecek!")
            End If
        Next

        dtKebir = GetDocumentInfoData(LedgerObject.Entity_Information.BatchID, DefterType.Kebir.ToString, acceptedStatusList)
        ' Mirrors the journal loop for ledger documents, using LedgerObject and the Kebir type.
        For Each dtDocumentKebir In dtKebir.Rows
            'DefterDocument nesnesine Berat sorgulamasi girecekler atiliyor...
            LedgerObject.Document_Info.PeriodCoveredStart = New glDate(CLng(dtDocumentKebir("periodCoveredStart")))
            LedgerObject.Document_Info.PeriodCoveredEnd = New glDate(CLng(dtDocumentKebir("periodCoveredEnd")))
            LedgerObject.Document_Info.UniqueID = CInt(dtDocumentKebir("uniqueID").ToString.Substring(7))
            LedgerObject.Document_Info.DocumentId = CInt(dtDocumentKebir("documentId"))
            LedgerObject.Document_Info.CreatedVia = CType(dtDocumentKebir("createdVia"), DefterCreatedVia)
            LedgerObject.Document_Info.ETTN = CType(If(dtDocumentKebir("UUID") Is DBNull.Value, ettn, dtDocumentKebir("UUID")), Guid)

            If LedgerObject.Document_Info.CreatedVia = DefterCreatedVia.DefterEkrani Then
                Throw New Exception("""" & LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Kebir Defteri ekranından oluşturulduğundan bu işleme """ & Me.Text & """ üzerinden devam edilemez. ""Kebir Defteri"" ekranını kullanmalısınız.")
            End If

            If System.IO.File.Exists(LedgerObject.FileName()) Then
                LedgerObject.BeratiGonder()
            Else
                LedgerObject.LogDocument(LedgerObject.Document_Info.UniqueID.ToString, DefterType.Kebir, DefterSteps.BeratYuklendi, MessageType.Error, 0, LedgerObject.FileName & " kebir defteri bulunamadı, berat gönderilemeyecek!")
            End If
        Next

        '21.02.2019 tarihinden sonraki defterlerde sadece rapor beratı gönderilecek.
        'Rapor berat gönderiminde yevmiyemin uniqueID si yevmiye defterinden okunarak defter berat dosyasının uniqueID si ile raporberat dosyasının uniqueID si karşılaştırılıp aynı ise doğru dosyalar gönderiliyor.
        PackageAndSendDefterRaporBerati()
    End Sub

    ''' <summary>
    ''' Runs only for accepted periods. It checks consistency, compares entries with the balance
    ''' sheet, and verifies berat status against fresh journal and ledger objects from
    ''' DefterFactory. It then sends the report berat for the journal and then the ledger.
    ''' </summary>
    Private Sub PackageAndSendDefterRaporBerati()
        If Not YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_periodYear, _periodMonth) Then Exit Sub

        JournalObject.CheckBookConsistency_For_CreatePackageSendDownload(False, False, False, False, True, False, 0)

        Dim journal As Defter
        Dim ledger As Defter

        journal = DefterFactory.CreateJournalObject()
        ledger = DefterFactory.CreateLedgerObject()

        JournalObject.CompareEntryDetailsWith_BalanceSheet_Journal()
        ' The fresh objects let CheckBeratDurum_ForPeriod inspect berat state without disturbing
        ' the Document_Info already loaded into JournalObject and LedgerObject.
        JournalObject.CheckBeratDurum_ForPeriod(journal, ledger, DefterCreatedVia.DefterPaketleyiciTool)

        JournalObject.EDefterRaporBeratiGonder()
        LedgerObject.EDefterRaporBeratiGonder()
    End Sub

    ''' <summary>
    ''' Queries Gib for the report berat only for accepted periods, and only through the journal
    ''' object.
    ''' </summary>
    Private Sub DefterRaporBeratiSorgula()
        If Not YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_periodYear, _periodMonth) Then Exit Sub
        JournalObject.EDefterRaporBeratiGIBSorgulamasi()
    End Sub

    ''' <summary>
    ''' Service-based upload. It cross-checks balance-sheet and journal amounts, authenticates, then
    ''' uploads and downloads the berats in a single service call.
    ''' </summary>
    Private Sub UploadBeratViaService()

        If Not CrossCheck_BalanceSheetAndJournalEntries() Then
            Throw New DefterException(DefterExceptionType.CantCreatePackage, "Mizan tutarları karşılaştırılırken hata oluştu!")
        End If

        If Not WebService_AuthenticateUser(EDefterService) Then
            Throw New DefterException(DefterExceptionType.CantUploadBerat, "Kullanıcı doğrulaması yapılamadı!")
        End If

        Dim exceptionMsg As String = String.Empty
        ' Whatever text exceptionMsg holds after the call is appended to the error message. On
        ' success the step moves straight to BeratIndirildi, because this call also downloads.
        If Not EDefterService.UploadAndDownloadBerat_WithoutConfirmation(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, JournalObject.XadesSigner.smartCardPin, exceptionMsg) Then
            Throw New DefterException(DefterExceptionType.CantUploadBerat, "Defter beratları yüklenemedi!" + vbCrLf + exceptionMsg)
        Else
            _lastActivityStep = DefterSteps.BeratIndirildi
            SaveLastActivityStep(False)
        End If
    End Sub
#End Region

#Region "DownloadBerat"
    ''' <summary>
    ''' Same pattern as UploadBerat: one summary log entry for success or failure, then the
    ''' exception is rethrown.
    ''' </summary>
    Private Sub DownloadBerat()
        Try
            DownloadBeratLocal()
            JournalObject.LogDocument("0", DefterType.Yevmiye, DefterSteps.BeratIndirildi, MessageType.Success, 0, "Tüm defter beratları başarıyla indirildi.")
        Catch ex As Exception
            JournalObject.LogDocument("0", DefterType.Yevmiye, DefterSteps.BeratIndirildi, MessageType.Error, 0, "Berat İndirme Hatası!" & vbCrLf & ex.ToString)
            Throw ex
        End Try
    End Sub
#End Region

End Class
