' Runs the e-Defter workflow steps for this form. When the background worker finishes, the
' completion handler looks at the last finished step and the shared pause flag. From those it
' stops with a status message, waits for a manual button, or starts the next activity. Validation,
' approval, journal creation and ledger creation each have a wrapper that calls its Local variant.
' The wrapper logs success or failure through JournalObject, then rethrows so the worker reports
' the error. ViaService variants authenticate against the web service first and throw
' DefterException when that fails. Step code reads _periodYear/_periodMonth and keeps
' JournalObject and LedgerObject entity information in step.
Imports System.ComponentModel
Imports Link.Common.Controls
Imports Link.Genel.eDefter.UI.eBookService
Imports Link.Genel.eDefter.Utils

Partial Public Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides what happens after each background step, based on _lastActivityStep and
    ''' _workFlowPaused. It either chains straight to the next activity, halts and waits for the
    ''' user, or shows the failure. On a halt, the button is coloured and lblFlowStatus explains
    ''' why.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        HideProgress()

        ' A step counts as successful only with no exception and a True result; CBool(Nothing) is
        ' False, so a worker that sets no result is treated as a failure.
        If e.Error Is Nothing AndAlso CBool(e.Result) Then

            ' If the user paused while the signer step was running, the flow stops here: no events
            ' are raised and the step stack is not popped.
            If _lastActivityStep = Defter.DefterSteps.EBookSendToSigner AndAlso _workFlowPaused Then
                SetCompletedActivityButtonColor(_buttonColorFailed)

                Me.lblFlowStatus.Visible = True
                Me.lblFlowStatus.Text = "İmzalama işlemi durduruldu!"
                Exit Sub
            End If

            ' The cloud-backup warning is shown only when the flow ends: either the user paused at
            ' the sign-wait step, or the berat download finished without a pause. It is skipped in
            ' silent mode.
            If (_lastActivityStep = Defter.DefterSteps.EBookSignWait AndAlso _workFlowPaused) OrElse
               (_lastActivityStep = Defter.DefterSteps.BeratDownload AndAlso Not _workFlowPaused) Then
                If Cloud.UseCloud Then
                    Dim ErrorMesage As String = EDefter_CloudErrorMessages

                    If Not String.IsNullOrEmpty(ErrorMesage) AndAlso Not RunSilent Then
                        LinkMessageBox.Show("İşlem tamamlandı, ancak yedekleme hesabınıza dosyalar yüklenirken hata(lar) oluştu. Detay için e-Defter monitörünü inceleyiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If
            End If

            ' Creation-type steps announce a created book and download/archive steps announce an
            ' archived one, so listeners react before the flow decides whether to continue.
            Select Case _lastActivityStep
                Case Defter.DefterSteps.CreateJournal, Defter.DefterSteps.CreateLedger, Defter.DefterSteps.BeratCreate, Defter.DefterSteps.EBookSignRequest
                    JournalObject.RaiseEventEBookCreated()
                Case Defter.DefterSteps.BeratDownload, Defter.DefterSteps.ArchiveEBook
                    JournalObject.RaiseEventEBookArchieved()
            End Select

            ' Berat creation and the attachment step always stop the flow. If the user had already
            ' paused, it ends as stopped. Otherwise _workFlowPaused is forced to True, so the
            ' paused branch below runs and waits for the manual upload instead of chaining on.
            If _lastActivityStep = Defter.DefterSteps.BeratCreate OrElse _lastActivityStep = Defter.DefterSteps.CreateYevmiyeEkler Then
                If _workFlowPaused Then
                    SetCompletedActivityButtonColor(_buttonColorFailed)

                    Me.lblFlowStatus.Visible = True
                    Me.lblFlowStatus.Text = "Berat oluşturma işlemi durduruldu!"
                    Exit Sub
                Else
                    _workFlowPaused = True
                End If
            End If

            ' The finished step is removed first, so TestActivityStep returns the button for the
            ' next pending step, or Nothing when none is left.
            PopActivityStep()
            Dim nextActivityButton As Button = TestActivityStep()

            If _workFlowPaused Then
                ' With no next step, the flow ends here; the Azure colour and upload prompt appear
                ' only when berat creation was the final step.
                If nextActivityButton Is Nothing Then
                    'Onayi gerek duyan butonlar icin
                    If _lastActivityStep = Defter.DefterSteps.BeratCreate Then
                        SetCompletedActivityButtonColor(System.Drawing.Color.Azure)

                        Me.lblFlowStatus.Visible = True
                        Me.lblFlowStatus.Text =
                            "Berat dosyaları başarıyla oluşturuldu! Berat dosyalarını şimdi yüklemek için ""Berat Yükle"" düğmesine tıklayın!"
                    End If

                    CompleteManuelActivityStep()
                    Exit Sub

                ElseIf CInt(nextActivityButton.Tag) = Defter.DefterSteps.BeratUpload Then
                    ' When the next step is the berat upload, the flow halts with the success text
                    ' and waits for the user to press the upload button rather than running it
                    ' automatically.
                    SetCompletedActivityButtonColor(System.Drawing.Color.Azure)

                    Me.lblFlowStatus.Visible = True
                    Me.lblFlowStatus.Text =
                        "Berat dosyaları başarıyla oluşturuldu! Berat dosyalarını şimdi yüklemek için ""Berat Yükle"" düğmesine tıklayın!"
                    CompleteManuelActivityStep()
                    Exit Sub

                Else
                    ' Any other next step becomes the current one, so a later resume restarts from
                    ' that step rather than the one just finished.
                    _lastActivityStep = CType(CInt(nextActivityButton.Tag), Defter.DefterSteps)
                    SetCompletedActivityButtonColor(_buttonColorFailed)

                    Me.lblFlowStatus.Visible = True
                    Me.lblFlowStatus.Text = "e-Defter süreci durduruldu!"
                    Exit Sub
                End If
            End If

            ' Not paused: the next activity is started directly, so the flow keeps chaining
            ' through completion events until a pause, a failure or the end.
            RunActivitiy(nextActivityButton)

        Else
            ' Failure path: the button turns red and the workflow is paused, so the user must
            ' resume after reading txtError.
            SetCompletedActivityButtonColor(_buttonColorFailed)

            PauseWorkFlow()

            Me.txtError.Visible = True
            If e.Error Is Nothing Then
                ' No exception but a False result means the step reported failure without details;
                ' the log records on the monitor screen hold them.
                Me.txtError.Text = "Tanımsız hata oluştu. e-Defter monitörü ekranındaki log kayıtlarını inceleyiniz."
            Else
                Me.txtError.Text = e.Error.Message & vbNewLine & vbNewLine & "Hata Detayı: " & vbNewLine & e.Error.ToString

                ' The type comparison is exact, so only a DefterException itself, not a derived
                ' type, opens the schematron dialog, and only in interactive mode.
                If RunSilent = False AndAlso e.Error.GetType() Is GetType(DefterException) Then
                    Dim defterExc As DefterException = DirectCast(e.Error, DefterException)
                    If defterExc.ExceptionId = DefterException.ErrorType.KebirTasdikAsamasi Then
                        Dim schematron As frmSchematronResult = New frmSchematronResult

                        ' Journal errors are filled first and ledger errors overwrite them when
                        ' both exist. For example, a journal schema error plus a ledger schematron
                        ' error leaves only the ledger values, with an empty SchemeResult.
                        If Not String.IsNullOrEmpty(JournalObject.SchemaError) OrElse Not String.IsNullOrEmpty(JournalObject.SchematronError) Then
                            schematron.SchemeResult = JournalObject.SchemaError
                            schematron.SchematronResult = JournalObject.SchematronError
                        End If

                        If Not String.IsNullOrEmpty(LedgerObject.SchemaError) OrElse Not String.IsNullOrEmpty(LedgerObject.SchematronError) Then
                            schematron.SchemeResult = LedgerObject.SchemaError
                            schematron.SchematronResult = LedgerObject.SchematronError
                        End If

                        ' The dialog opens only when at least one of the two results has text.
                        If Not String.IsNullOrEmpty(schematron.SchemeResult) OrElse Not String.IsNullOrEmpty(schematron.SchematronResult) Then
                            schematron.ShowDialog()
                        End If
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Checks the seal certificate before signing. An invalid certificate disables the workflow
    ''' group and the pause/resume tool. Any returned message is logged under the signer step and
    ''' shown with a Stop icon when it reports expiry, otherwise with a Warning icon. Exceptions are
    ''' logged and shown but not rethrown, so the caller continues.
    ''' </summary>
    Private Sub CertificateValidityPeriod()
        Try
            Dim _ErrorMessage As String = String.Empty
            Dim _Success As Boolean = True

            ' _Success is filled by reference through CertificateValidityPeriodLocal; it starts
            ' True, so it stays True unless the callee clears it.
            _ErrorMessage = CertificateValidityPeriodLocal(_Success)

            If _Success = False Then
                Me.grpDefterWorkFlow.Enabled = False
                Me.toolPauseResume.Enabled = False
            End If

            If Not String.IsNullOrEmpty(_ErrorMessage) Then

                JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.EBookSendToSigner, Defter.MessageType.Info, 0, _ErrorMessage)

                If _ErrorMessage.IndexOf("Mali mührünüzün sertifika geçerlilik süresi dolmuştur", 0, StringComparison.InvariantCultureIgnoreCase) >= 0 Then
                    ShowMessage(_ErrorMessage, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)
                Else
                    ShowMessage(_ErrorMessage, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If

            ElseIf _Success = False Then
                ' The certificate is invalid but no message came back, so a generic expiry message
                ' is shown.
                ShowMessage("Mali mührünüzün sertifika geçerlilik süresi dolmuştur!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop, MessageBoxDefaultButton.Button1)

            End If


        Catch ex As Exception
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.EBookSendToSigner, Defter.MessageType.Error_,
                                       0, "İmza geçerlilik süresi alınırken hata oluştu!" & vbNewLine & ex.ToString)
            ShowMessage("İmza geçerlilik süresi alınırken hata oluştu!" & vbNewLine & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the ByRef flag through, so the result from JournalObject reaches the caller's
    ''' variable.
    ''' </summary>
    Private Function CertificateValidityPeriodLocal(Optional ByRef bCertificateIsValid As Boolean = True) As String
        Return JournalObject.CertificateValidityPeriod(bCertificateIsValid)
    End Function

    ''' <summary>
    ''' Service variant: it authenticates first and then asks the sign controller, passing the
    ''' validity flag by reference with False as the second argument.
    ''' </summary>
    Private Function CertificateValidityPeriodViaService(Optional ByRef bCertificateIsValid As Boolean = True) As String
        If WebService_AuthenticateUser(EDefterService) = False Then
            Throw New DefterException(DefterException.ErrorType.KullaniciDogrulamasiYapilamadi, "Kullanıcı doğrulaması yapılamadı!")
        End If

        Return _signController.CertificateValidityControl(bCertificateIsValid, False)
    End Function

    ''' <summary>
    ''' Wraps ValidateDataLocal with success and error logging; the rethrow lets the worker fail the
    ''' step.
    ''' </summary>
    Private Sub ValidateData()
        Try
            ValidateDataLocal()
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.None, Defter.MessageType.Info,
                                       0, "Doğrulama işlemi başarıyla tamamlandı.")
        Catch ex As Exception
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.None, Defter.MessageType.Error_,
                                       0, "Doğrulama Hatası!" & vbNewLine & ex.ToString)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the journal before validating, and refuses books created on the manual Yevmiye
    ''' Defteri screen. A False from Validate throws DogrulamaHatasi; the faulty records were
    ''' already written to the log table.
    ''' </summary>
    Private Sub ValidateDataLocal()
        JournalObject.Load()

        If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterManuel Then
            Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Yevmiye Defteri ekranından oluşturulduğundan bu işleme """ & Text & """ üzerinden devam edilemez. ""Yevmiye Defteri"" ekranını kullanmalısınız.")
        End If

        If JournalObject.Validate() = False Then
            Throw New DefterException(DefterException.ErrorType.DogrulamaHatasi, "Doğrulama hatası. Hatalı kayıtlar Log tablosuna yüklendi.")
        End If
    End Sub

    ''' <summary>
    ''' Service variant: the error type is DogrulamaHatasi both for a failed login and for failed
    ''' date-by-date validation.
    ''' </summary>
    Private Sub ValidateDataViaService()
        If WebService_AuthenticateUser(EDefterService) = False Then
            Throw New DefterException(DefterException.ErrorType.DogrulamaHatasi, "Kullanıcı doğrulaması yapılamadı!")
        End If

        If EDefterService.ValidateDateByDate() = False Then
            Throw New DefterException(DefterException.ErrorType.DogrulamaHatasi, "Yevmiye bilgisi doğrulanamadı!")
        End If
    End Sub

    ''' <summary>
    ''' Wraps ApproveLocal with logging under the Approve step; the exception is rethrown.
    ''' </summary>
    Private Sub Approve()
        Try
            ApproveLocal()
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.Approve, Defter.MessageType.Info, 0, "Onaylama başarıyla tamamlandı.")
        Catch ex As Exception
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.Approve, Defter.MessageType.Error_,
                                       0, "Onaylama Hatası!" & vbNewLine & ex.ToString)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. For the eBook application the stored procedures are saved first; then
    ''' the journal is reloaded, manual books are rejected, and the other branches' berats are
    ''' queried from GIB. Only after those checks is the period approved and split, so any failure
    ''' leaves the period unapproved.
    ''' </summary>
    Private Sub ApproveLocal()
        If EBookApplication = Enums.EBookApplicationType.eBook Then
            Dim retErr As String = String.Empty
            If SaveEDefterStoredProcedures(retErr) = False Then
                Throw New DefterException(DefterException.ErrorType.Onaylamahatasi, retErr)
            End If
        End If

        JournalObject.Load(False)

        If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterManuel Then
            Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Yevmiye Defteri ekranından oluşturulduğundan bu işleme """ & Me.Text & """ üzerinden devam edilemez. ""Yevmiye Defteri"" ekranını kullanmalısınız.")
        End If

        Dim Success As Boolean, ErrorMessage As String = String.Empty
        Success = JournalObject.GIBdenSubelerinBeratlariniSorgula(_periodYear, _periodMonth, ErrorMessage, True)
        If Success = False Then
            Throw New Exception("Diğer şubelere ait berat sorgulaması başarılı değil! " & ErrorMessage)
        End If

        ' Marks the division method. A book whose status is EDefter_Yolda is also tagged as
        ' created via GIB before the approval runs.
        JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.eDefterDesktop
        If JournalObject.Status = Defter.DefterStatus.EDefter_Yolda Then
            JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterGIB
        End If

        JournalObject.ApproveAndAutoSplit(_periodYear, _periodMonth)

        ' ApproveAndAutoSplit updates the journal's last-period and line-counter fields; copying
        ' them keeps the ledger continuing from the same point.
        LedgerObject.Entity_Information.LastJournalPeriodStart = JournalObject.Entity_Information.LastJournalPeriodStart
        LedgerObject.Entity_Information.LastJournalPeriodEnd = JournalObject.Entity_Information.LastJournalPeriodEnd
        LedgerObject.Entity_Information.LastJournalUniqueId = JournalObject.Entity_Information.LastJournalUniqueId
        LedgerObject.Entity_Information.LastJournalLineNumber = JournalObject.Entity_Information.LastJournalLineNumber
        LedgerObject.Entity_Information.LastJournalLineNumberCounter = JournalObject.Entity_Information.LastJournalLineNumberCounter
    End Sub

    ''' <summary>
    ''' Service variant: after remote approval, both entity-information objects are reloaded from
    ''' the same row. If no row comes back, the form closes and the method returns without throwing.
    ''' </summary>
    Private Sub ApproveViaService()
        If WebService_AuthenticateUser(EDefterService) = False Then
            Throw New DefterException(DefterException.ErrorType.Onaylamahatasi, "Kullanıcı doğrulaması yapılamadı!")
        End If

        If EDefterService.ApproveJournalPeriod(_periodYear, _periodMonth) = False Then
            Throw New DefterException(DefterException.ErrorType.Onaylamahatasi, "Yevmiye periyodu onaylanamadı!")
        End If

        Dim dr As DataRow = GetEntityInfo()
        If dr Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        JournalObject.Entity_Information.Load(dr)
        LedgerObject.Entity_Information.Load(dr)
    End Sub

    ''' <summary>
    ''' Wraps CreateJournalLocal, logging the overall result under the CreateJournal step and
    ''' rethrowing on error.
    ''' </summary>
    Private Sub CreateJournal()
        Try
            CreateJournalLocal()
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.CreateJournal, Defter.MessageType.Info,
                                       0, "Tüm yevmiye defterleri başarıyla oluşturuldu.")
        Catch ex As Exception
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.CreateJournal, Defter.MessageType.Error_,
                                       0, "Yevmiye Defteri Oluşturma Hatası!" & vbNewLine & ex.ToString)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds XBRL journals for every document of the batch in the covered period, ordered by
    ''' uniqueID. No rows means the period was never approved, so it throws. Only rows marked
    ''' Recalculate are rebuilt; the others just move the running line counter forward.
    ''' </summary>
    Private Sub CreateJournalLocal(Optional ByVal subeKodu As String = Nothing)
        MuhasebeDal_Helper.Parameters("batchID") = JournalObject.Entity_Information.BatchID
        MuhasebeDal_Helper.Parameters("periodCoveredStart") = JournalObject.Document_Info.PeriodCoveredStart.ToJulian
        MuhasebeDal_Helper.Parameters("periodCoveredEnd") = JournalObject.Document_Info.PeriodCoveredEnd.ToJulian
        MuhasebeDal_Helper.Parameters("entriesType") = Defter.DefterType.YevmiyeDefteri.ToString


        Dim sSQL = "SELECT * FROM documentInformation WHERE batchID=@batchID AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd AND entriesType=@entriesType ORDER BY uniqueID"
        Dim dtDocuments As DataTable = MuhasebeDal_Helper.ExecuteDataTable(sSQL, "")

        If dtDocuments.Rows.Count = 0 Then
            Throw New Exception("Belirtilen dönem onaylaması yapılmamış, yevmiye defteri oluşturma işlemine devam edilemiyor...")
        End If


        Dim drEntityInfo As DataRow
        Dim drDocuments As DataRow
        ' The running counter starts from the first line counter of the first document in the
        ' result.
        Dim lastLineNumberCounterEnd As Integer = GetFirstLineNumberCounterOfDocument(dtDocuments.Rows(0)("uniqueId").ToString())

        JournalObject.LogDocument(JournalObject.Document_Info.UniqueID.ToString, Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.CreateJournal, Defter.MessageType.Info,
                                       0, "Yevmiye defterleri oluşturuluyor.")

        ''Load Base Entity Information
        drEntityInfo = GetEntityInfo()
        If drEntityInfo Is Nothing Then Throw New DefterException(DefterException.ErrorType.DefterOlusturmaHatasi, "İşletme bilgileri alınamadı.")
        JournalObject.Entity_Information.Load(drEntityInfo)

        For i As Integer = 0 To dtDocuments.Rows.Count - 1
            drDocuments = dtDocuments.Rows(i)

            If CInt(drDocuments("documentStatus")) <> Defter.DefterStatus.Recalculate Then
                lastLineNumberCounterEnd = CInt(drDocuments("lastJournalLineNumberCounter"))
                Continue For
            End If


            ' The period fields are set from the row before loading, so LoadWithLineNumberCounter
            ' reads this document's date range.
            JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(drDocuments("periodCoveredStart")))
            JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(drDocuments("periodCoveredEnd")))

            JournalObject.LoadWithLineNumberCounter(lastLineNumberCounterEnd + 1, CInt(drDocuments("lastJournalLineNumberCounter")))

            JournalObject.LogDocument(JournalObject.Document_Info.UniqueID.ToString, Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.CreateJournal, Defter.MessageType.Info,
                                       0, (i + 1).ToString & ". yevmiye defteri oluşturuluyor.")

            ' The manual-creation check runs after loading each document, because each one carries
            ' its own CreatedVia.
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterManuel Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Yevmiye Defteri ekranından oluşturulduğundan bu işleme """ & Me.Text & """ üzerinden devam edilemez. ""Yevmiye Defteri"" ekranını kullanmalısınız.")
            End If

            ' The document is written without a signature value; signing happens in later steps.
            JournalObject.SerializeWithoutSignatureValue()

            ' For the final document, the stored period end is updated to the entity's last
            ' journal period end instead of advancing the counter.
            If i = dtDocuments.Rows.Count - 1 Then
                UpdateDocumentInfoPCEnd(drDocuments("uniqueID").ToString, JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian)
            Else
                lastLineNumberCounterEnd = JournalObject.Document_Info.LineNumberCounterEnd
            End If

        Next
    End Sub

    ''' <summary>
    ''' Service variant: it authenticates, then asks the service to create the journals for the
    ''' batch, year and month, and throws when either call returns False.
    ''' </summary>
    Private Sub CreateJournalViaService()

        If WebService_AuthenticateUser(EDefterService) = False Then
            Throw New DefterException(DefterException.ErrorType.DefterOlusturmaHatasi, "Kullanıcı doğrulaması yapılamadı!")
        End If

        If EDefterService.CreateJournalDocuments(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth) = False Then
            Throw New DefterException(DefterException.ErrorType.DefterOlusturmaHatasi, "Yevmiye defterleri oluşturulamadı!")
        End If

    End Sub

    ''' <summary>
    ''' Logs through JournalObject but under the ledger book type and CreateLedger step; failures
    ''' are rethrown so the worker marks the step failed.
    ''' </summary>
    Private Sub CreateLedger()
        Try
            CreateLedgerLocal()
            JournalObject.LogDocument("0", Defter.DefterType.KebirDefteri, Defter.DefterSteps.CreateLedger, Defter.MessageType.Info,
                                       0, "Tüm kebir defterleri başarıyla oluşturuldu.")
        Catch ex As Exception
            JournalObject.LogDocument("0", Defter.DefterType.KebirDefteri, Defter.DefterSteps.CreateLedger, Defter.MessageType.Error_,
                                       0, "Kebir Defteri Oluşturma Hatası!" & vbNewLine & ex.ToString)
            Throw ex
        End Try
    End Sub


End Class
