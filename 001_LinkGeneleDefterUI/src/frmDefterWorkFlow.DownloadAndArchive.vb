' Downloads GİB-approved berat files for the current period's journal and ledger books and
' archives signed e-defter documents together with their approved berats. It also shows progress
' on the workflow form and chooses the journal period. The download and archive paths share the
' form's JournalObject and LedgerObject and read _periodYear/_periodMonth. LoadJournalPeriod sets
' those two fields, and ArchieveDocument swaps them for the duration of a call. Archiving builds a
' fresh Defter for each signed document, then archives the report berat through the journal's
' trial balance object. If that last step fails, documents left in process are rolled back to
' signed.
Imports System.IO
Imports System.Xml

Imports Link.Genel.eDefter.Utils

Partial Public Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form

#Region "Variables - Public"

#End Region

#Region "Defter Process Functions"

#Region "Berat indir"

    ''' <summary>
    ''' Throws DefterException 11 when GetEntityInfo returns Nothing. Journal rows are handled
    ''' before ledger rows. Every row overwrites the same Document_Info, so BeratiIndir has to run
    ''' inside the loop, before the next row replaces the values.
    ''' </summary>
    Private Sub DownloadBeratLocal()
        Dim entityInfoRow As DataRow
        entityInfoRow = GetEntityInfo()
        If entityInfoRow Is Nothing Then
            Throw New DefterException(11, "İşletme bilgileri alınamadı, berat indirilemiyor!")
        End If

        'Bellegi doldur
        JournalObject.Entity_Information.Load(entityInfoRow)
        ' Both objects get the same entity row, so the ledger query below can use the BatchID read
        ' from JournalObject.
        LedgerObject.Entity_Information.Load(entityInfoRow)

        'İndirilecek berat statuleri
        Dim statusList As Defter.DefterStatus()
        ' When the helper accepts the period, five statuses are queried, adding GIBOnaylandi and
        ' HataliOnaylanmasiIstendi. Otherwise only three are queried.
        If Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_periodYear, _periodMonth) Then
            statusList = New Defter.DefterStatus() {
                Defter.DefterStatus.GIBOnaylandi,
                Defter.DefterStatus.HataliOnaylanmasiIstendi,
                Defter.DefterStatus.OnayHatasiGeriBildirildi,
                Defter.DefterStatus.OnaylandiBastanAcilis,
                Defter.DefterStatus.OnaylanmasiIstendi
            }
        Else
            statusList = New Defter.DefterStatus() {
                Defter.DefterStatus.OnaylandiBastanAcilis, Defter.DefterStatus.OnaylanmasiIstendi, Defter.DefterStatus.OnayHatasiGeriBildirildi
            }
        End If

        'Yevmiye
        Dim JournalDocInfoTable As DataTable
        DefterRaporBeratiSorgula()
        JournalDocInfoTable = Me.GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Defter.DefterType.YevmiyeDefteri.ToString, statusList)
        For Each JournalInfoRow As DataRow In JournalDocInfoTable.Rows
            With JournalObject.Document_Info
                .PeriodCoveredStart = New Defter.glDate(CType(JournalInfoRow("periodCoveredStart"), Long))
                .PeriodCoveredEnd = New Defter.glDate(CType(JournalInfoRow("periodCoveredEnd"), Long))
                ' The uniqueID text is parsed from its eighth character on. A value of seven
                ' characters or fewer makes Substring throw, and a non-numeric remainder makes
                ' CInt throw.
                .UniqueID = CInt(JournalInfoRow("uniqueID").ToString.Substring(7))
                .DocumentId = CType(JournalInfoRow("documentId"), Integer)

                .CreatedVia = CType(JournalInfoRow("createdVia"), Integer) 'Yevmiye ekranından mı oluşturuldu kebir ekranından mı

                .ETTN = JournalInfoRow("UUID")

                ' A ViaPrepare book aborts the download with an exception. Rows handled earlier in
                ' the loop have already had BeratiIndir called.
                If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ViaPrepare Then
                    Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Yevmiye Defteri ekranından oluşturulduğundan bu işleme """ & Me.Text & """ üzerinden devam edilemez.")
                End If
            End With

            'Yevmiye
            JournalObject.BeratiIndir(True)
        Next

        Dim LedgerDocInfoTable As DataTable
        ' The ledger query reuses the journal's BatchID and the same status list, so both books
        ' are filtered identically.
        LedgerDocInfoTable = Me.GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Defter.DefterType.KebirDefteri.ToString, statusList)
        For Each LedgerInfoRow As DataRow In LedgerDocInfoTable.Rows
            With LedgerObject.Document_Info
                .PeriodCoveredStart = New Defter.glDate(CType(LedgerInfoRow("periodCoveredStart"), Long))
                .PeriodCoveredEnd = New Defter.glDate(CType(LedgerInfoRow("periodCoveredEnd"), Long))
                .UniqueID = CInt(LedgerInfoRow("uniqueID").ToString.Substring(7))
                .DocumentId = CType(LedgerInfoRow("documentId"), Integer)

                .CreatedVia = CType(LedgerInfoRow("createdVia"), Integer) 'Yevmiye ekranından mı oluşturuldu kebir ekranından mı

                .ETTN = LedgerInfoRow("UUID")

                If LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ViaPrepare Then
                    Throw New Exception("""" & LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Kebir Defteri ekranından oluşturulduğundan bu işleme """ & Me.Text & """ üzerinden devam edilemez. ""Kebir Defteri"" ekranını kullanmalısınız.")
                End If
            End With

            'Kebir
            LedgerObject.BeratiIndir(True)
        Next
    End Sub

    Private Sub DownloadBeratViaService()
        System.Threading.Thread.Sleep(1000)
    End Sub

#End Region

#Region "Arsivle"

    ''' <summary>
    ''' Archives the period given when both year and month are above zero, otherwise the form's
    ''' current period. Success and failure are each logged once as a book-level entry with uniqueID
    ''' "0".
    ''' </summary>
    Private Sub ArchieveDocument(Optional ByVal PeriodYear As Integer = 0,
                              Optional ByVal PeriodMonth As Integer = 0)
        ' The current period is saved before any change so that the Finally block can put it back.
        Dim keptPeriod = {_periodYear, _periodMonth}
        If PeriodYear > 0 AndAlso PeriodMonth > 0 Then _periodYear = PeriodYear : _periodMonth = PeriodMonth
        Try
            ArchieveDocumentLocal(PeriodYear, PeriodMonth)
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.ArsivleDefter, Defter.MessageType.Notification, 0, "Tüm defterler başarıyla arşivlendi.")
        Catch ex As Exception
            JournalObject.LogDocument("0", Defter.DefterType.YevmiyeDefteri, Defter.DefterSteps.ArsivleDefter, Defter.MessageType.Exception, 0, "Arşivleme Hatası!" & vbCrLf & ex.ToString)
            Throw ex
        Finally
            ' Runs on success and failure alike, so later workflow steps see the form's own period
            ' again.
            _periodYear = keptPeriod(0) : _periodMonth = keptPeriod(1)
        End Try
    End Sub

    ''' <summary>
    ''' Takes every document of the batch in status Imzalandi, of either book type, because the type
    ''' filter is Nothing. A missing document or signed berat is logged and skipped. Any skip raises
    ''' DefterException 5 after the loop, so the report berat is archived only when every document
    ''' had its files.
    ''' </summary>
    Private Sub ArchieveDocumentLocal(Optional ByVal PeriodYear As Integer = 0,
                              Optional ByVal PeriodMonth As Integer = 0)
        Dim documents As DataTable
        documents = Me.GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Nothing, New Defter.DefterStatus() {Defter.DefterStatus.Imzalandi})

        Dim docProperty As String
        Dim XmlDoc As New XmlDocument
        Dim xsltDoc As New XmlDocument
        Dim hasXsltErrors As Boolean = False
        Dim entityInfoRow As DataRow
        Dim errMessage As String
        Dim GeneratedDefter As Defter
        Dim ErrorMessage As String = String.Empty
        Dim useCloud As Boolean = Cloud.UseCloud
        Dim unzipFileNeeded As Boolean

        entityInfoRow = GetEntityInfo()

        For Each documentInfoRow As DataRow In documents.Rows
            ' The document, its berat and the GİB-signed berat ("GIB-" plus beratName) are all
            ' expected in the row's documentPath directory.
            docProperty = Path.Combine(documentInfoRow("documentPath").ToString, documentInfoRow("documentName").ToString)
            Dim beratPath As String = Path.Combine(documentInfoRow("documentPath").ToString, documentInfoRow("beratName").ToString)
            Dim signedBeratPath As String = Path.Combine(documentInfoRow("documentPath").ToString, "GIB-" & documentInfoRow("beratName").ToString)
            unzipFileNeeded = False
            If Not File.Exists(docProperty) Then
                JournalObject.LogDocument(CInt(documentInfoRow("uniqueID").ToString.Substring(7)).ToString, If(documentInfoRow("entriesType").ToString = Defter.DefterType.YevmiyeDefteri.ToString, Defter.DefterType.YevmiyeDefteri, Defter.DefterType.KebirDefteri), Defter.DefterSteps.ArsivleDefter, Defter.MessageType.Exception, 0, docProperty & " e-defteri bulunamadı arşivleme işlemi yapılamıyor!")
                hasXsltErrors = True
                Continue For
            End If

            If Not File.Exists(signedBeratPath) Then
                ' A missing signed berat is looked for as a zip with the same base name. For
                ' example, beratName X.xml leads to GIB-X.zip in documentPath.
                UnCompressFile(Path.Combine(documentInfoRow("documentPath").ToString, Path.GetFileNameWithoutExtension(signedBeratPath) & ".zip"), Nothing, True)
                If Not File.Exists(signedBeratPath) Then
                    JournalObject.LogDocument(CInt(documentInfoRow("uniqueID").ToString.Substring(7)).ToString, If(documentInfoRow("entriesType").ToString = Defter.DefterType.YevmiyeDefteri.ToString, Defter.DefterType.YevmiyeDefteri, Defter.DefterType.KebirDefteri), Defter.DefterSteps.ArsivleDefter, Defter.MessageType.Exception, 0, docProperty & " e-defterine ait GİB onaylı berat bulunamadı, arşivleme işlemi yapılamıyor! GİB onaylı berat dosyası, e-Defter dosyası ile aynı dizin içerisinde bulunmalıdır!")
                    hasXsltErrors = True
                    Continue For
                Else
                    ' Marks the extracted file for deletion after archiving, so only the zip stays
                    ' on disk.
                    unzipFileNeeded = True
                End If
            End If

            ' The e-defter document and the signed berat are passed to Archive as its first and
            ' second arguments.
            XmlDoc = XEEInjectionPrevention(docProperty, False)
            xsltDoc = XEEInjectionPrevention(signedBeratPath, False)
            ' Any entriesType other than the journal name produces a ledger object.
            If documentInfoRow("entriesType").ToString = Defter.DefterType.YevmiyeDefteri.ToString Then
                GeneratedDefter = DefterFactory.CreateJournalObject()
            Else
                GeneratedDefter = DefterFactory.CreateLedgerObject()
            End If

            ' A license manager is assigned only when the factory left none on the new object.
            If Not IsNothing(GeneratedDefter) Then
                If IsNothing(GeneratedDefter.LicenceManager) Then 'Bugfix #15503
                    GeneratedDefter.LicenceManager = DefterFactory.CreateLicenseManager()
                End If
            End If

            GeneratedDefter.Entity_Information.Load(entityInfoRow)

            With GeneratedDefter.Document_Info
                .PeriodCoveredStart = New Defter.glDate(CType(documentInfoRow("periodCoveredStart"), Long))
                .PeriodCoveredEnd = New Defter.glDate(CType(documentInfoRow("periodCoveredEnd"), Long))
                .UniqueID = CInt(documentInfoRow("uniqueID").ToString.Substring(7))
                .DocumentId = CType(documentInfoRow("documentId"), Integer)

                .CreatedVia = CType(documentInfoRow("createdVia"), Integer) 'Yevmiye ekranından mı oluşturuldu kebir ekranından mı

                .ETTN = documentInfoRow("UUID")

                ' This exception stops the whole loop. Documents archived before it stay archived,
                ' and the hasXsltErrors check is never reached.
                If GeneratedDefter.Document_Info.CreatedVia = Defter.DefterCreatedVia.ViaPrepare Then
                    Throw New Exception("""" & GeneratedDefter.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Yevmiye/Kebir Defteri ekranlarından oluşturulduğundan bu işleme """ & Me.Text & """ üzerinden devam edilemez. ""e-Defter Arşivleme"" ekranını kullanmalısınız.")
                End If
            End With

            GeneratedDefter.Archive(XmlDoc, xsltDoc, False)
            If unzipFileNeeded Then
                ' The extracted berat is deleted only after Archive returns. If Archive throws,
                ' the file remains on disk.
                File.Delete(signedBeratPath)
            End If

            errMessage = String.Empty
            ' useCloud is read once before the loop. Messages from each document are joined with
            ' CRLF, so "A" followed by "B" becomes "A" CRLF "B".
            If useCloud Then
                errMessage = GeneratedDefter.EDefter_CloudErrorMessages
            End If

            If Not String.IsNullOrEmpty(errMessage) Then
                If Not String.IsNullOrEmpty(ErrorMessage) Then
                    ErrorMessage &= vbCrLf
                End If

                ErrorMessage &= errMessage
            End If
        Next

        ' When this throws, the cloud messages collected in this run are not appended to the
        ' form's EDefter_CloudErrorMessages.
        If hasXsltErrors Then
            Throw New DefterException(5, "Arşivleme işlemi sırasında hatalar oluştu, hata detayı için lütfen günlük kayıtlarını inceleyin!")
        End If

        If useCloud Then
            If Not String.IsNullOrEmpty(ErrorMessage) Then
                Me.EDefter_CloudErrorMessages &= ErrorMessage
            End If
        End If

        ' If the report berat fails, documents in IslemSirasinda status are set back to Imzalandi
        ' so a later run selects them again. Errors in that rollback are swallowed so that the
        ' original exception is the one rethrown.
        Try
            ArchiveDefterRaporBerati(False)
        Catch ex As Exception
            Try
                documents = Me.GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Nothing, New Defter.DefterStatus() {Defter.DefterStatus.IslemSirasinda})
                JournalObject.UpdateDocumentInfo_With_Status(documents, Defter.DefterStatus.Imzalandi)
            Catch
            End Try
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once for periods the helper does not accept. Otherwise the consistency check runs
    ''' first, and if it throws, nothing is archived. After that the trial balance object archives
    ''' the report berat, and its cloud messages are appended to the form's messages.
    ''' </summary>
    Private Sub ArchiveDefterRaporBerati(useArchiveSign As Boolean)
        If Not Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_periodYear, _periodMonth) Then
            Exit Sub
        End If

        JournalObject.CheckBookConsistency_For_CreatePackageSendDownload(False, False, False, False, False, True, 0)

        Dim trlBlc As TrialBalance = JournalObject.TrialBalanceObject

        trlBlc.Archive_DefterRaporBerati(useArchiveSign)

        If Cloud.UseCloud Then
            Dim errorMsg As String = trlBlc.EDefter_CloudErrorMessages
            If Not String.IsNullOrEmpty(errorMsg) Then
                Me.EDefter_CloudErrorMessages &= errorMsg
            End If
        End If
    End Sub

    ''' <summary>
    ''' Authenticates first and throws DefterException 5 if that fails. The given period is used
    ''' only when both values are non-zero, otherwise the form's period. A False result from the
    ''' service throws, so SaveLastActivityStep(False) runs only after a successful call.
    ''' </summary>
    Private Sub ArchieveDocumentViaService(Optional ByVal PeriodYear As Integer = 0,
                                       Optional ByVal PeriodMonth As Integer = 0)
        Dim ret As Boolean

        If Not WebService_AuthenticateUser(EDefterService) Then Throw New DefterException(5, "Kullanıcı doğrulaması yapılamadı!")

        If PeriodYear <> 0 AndAlso PeriodMonth <> 0 Then
            ret = EDefterService.ArchieveDocument(JournalObject.Entity_Information.BatchID, PeriodYear, PeriodMonth)
            If Not ret Then Throw New DefterException(5, "Defterler arşivlenemedi!")

            SaveLastActivityStep(False)
        Else
            ret = EDefterService.ArchieveDocument(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth)
            If Not ret Then Throw New DefterException(5, "Defterler arşivlenemedi!")

            SaveLastActivityStep(False)
        End If

    End Sub

#End Region

#End Region

#Region "UI Functions - Private"

#Region "Progress"

    ''' <summary>
    ''' The button's Tag must convert to Integer or CType throws. Tags 3, 6 and any unlisted value
    ''' leave the label text as it was. The error box is hidden while progress shows.
    ''' </summary>
    Private Sub ShowProgress(currentActivity As Button)
        Me.Cursor = Cursors.WaitCursor

        Select Case CType(currentActivity.Tag, Integer)
            Case 0
                lblFlowStatus.Text = "Yevmiye bilgisi doğrulanıyor, lütfen bekleyiniz..."
            Case 1
                lblFlowStatus.Text = "Yevmiye bilgisi onaylanıyor, lütfen bekleyiniz..."
            Case 2
                lblFlowStatus.Text = "Yevmiye ve Kebir defterleri oluşturuluyor, lütfen bekleyiniz..."
            Case 4
                lblFlowStatus.Text = "Yevmiye ve Kebir defterleri imzalanıyor, lütfen bekleyiniz..."
            Case 5
                lblFlowStatus.Text = "Berat dosyaları oluşturuluyor, lütfen bekleyiniz..."
            Case 7
                lblFlowStatus.Text = "Berat dosyaları GIB'e yükleniyor, lütfen bekleyiniz..."
            Case 8
                lblFlowStatus.Text = "GIB tarafından onaylanan berat dosyaları indiriliyor, lütfen bekleyiniz..."
            Case 9
                lblFlowStatus.Text = "e-Defter dosyaları arşivleniyor, lütfen bekleyiniz..."
        End Select

        Me.lblFlowStatus.Visible = True
        Me.spFlowStatus.Visible = True
        Me.txtError.Visible = False
    End Sub

    ''' <summary>
    ''' Restores the cursor and hides the label and spinner. txtError is not made visible again
    ''' here.
    ''' </summary>
    Private Sub HideProgress()
        Me.Cursor = Cursors.Default

        Me.lblFlowStatus.Visible = False
        Me.spFlowStatus.Visible = False
    End Sub

#End Region

#End Region

#Region "UI Functions - Private"

    ''' <summary>
    ''' With no earlier journal period (LastJournalPeriodEnd of 0) the caller's start is used. A
    ''' start of 0 only fills the period combo and returns, leaving the period fields unchanged.
    ''' Otherwise the new period follows the last one. The value handed to
    ''' DefterBasTarih/DefterBitTarih is always the day before the intended start.
    ''' </summary>
    Private Sub LoadJournalPeriod(Optional ByVal defterPeriodStart As Long = 0)
        Dim lastLineNumberCounter As Long

        If JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian = 0 Then
            'Daha önce yevmiye dönemi oluştutlmamış - ilk yevmiye
            If defterPeriodStart = 0 Then
                'Daha önce Yevmiye dönemi oluştutlmamış - ilk yevmiye dönemi seçilemedi
                LoadPeriodCombo()
                Exit Sub
            Else
                'Daha önce Yevmiye dönemi oluştutlmamış - ilk yevmiye dönemi seçilmiş
                If defterPeriodStart < JournalObject.Entity_Information.FiscalYearStart.ToJulian Then
                    ' If the chosen start is before the fiscal-year start, the fiscal-year start
                    ' is used instead, stepped back to a day before.
                    If JournalObject.Entity_Information.FiscalYearStart.ToDate.Day = 1 Then
                        'Firmanın açılış tarihi ayın 1'i ise bir önceki ay
                        defterPeriodStart = JournalObject.Entity_Information.FiscalYearStart.ToJulian - 1
                    Else
                        'Firmanın açılış tarihi ayın 1'i değilse içinde bulunduğu ay
                        Dim dateTemp As DateTime = New DateTime(JournalObject.Entity_Information.FiscalYearStart.ToDate.Year, JournalObject.Entity_Information.FiscalYearStart.ToDate.Month, 1)
                        ' Takes the OLE Automation day number of the 1st of the fiscal start's
                        ' month and subtracts one. For a fiscal start of 15 March, this gives the
                        ' last day of February.
                        defterPeriodStart = CType(Int(dateTemp.ToOADate), Long) - 1
                    End If
                Else
                    ' A chosen start on or after the fiscal start is moved one day back.
                    defterPeriodStart -= 1
                End If
            End If
            ' The first book numbers its lines from 1.
            lastLineNumberCounter = 1
        Else
            'Daha önce yevmiye dönemi oluştutlmuş - sonraki yevmiye dönemi
            defterPeriodStart = JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian
            ' A following book continues numbering right after the last used line number.
            lastLineNumberCounter = JournalObject.Entity_Information.LastJournalLineNumberCounter + 1
        End If

        JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(Defter.DefterBasTarih(defterPeriodStart))
        JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(Defter.DefterBitTarih(defterPeriodStart))
        JournalObject.Document_Info.LineNumberCounterStart = CInt(lastLineNumberCounter)

        ' On any DefterException the period falls back to the last journal period. Exception 34
        ' also shows a message and sets _doCloseForm, while other ids are silent. Other exception
        ' types propagate to the caller.
        Try
            JournalObject.ValidateJournalPeriod()
        Catch ex As DefterException
            Select Case ex.ExceptionId
                Case 34
                    _doCloseForm = True
                    ShowMessage(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Select

            JournalObject.Document_Info.PeriodCoveredStart = JournalObject.Entity_Information.LastJournalPeriodStart
            JournalObject.Document_Info.PeriodCoveredEnd = JournalObject.Entity_Information.LastJournalPeriodEnd
        End Try

        'Dönem belirlendiğinde dönem bilgilerini de belirle
        LedgerObject.Document_Info.PeriodCoveredStart = JournalObject.Document_Info.PeriodCoveredStart
        ' The ledger always covers exactly the journal's period.
        LedgerObject.Document_Info.PeriodCoveredEnd = JournalObject.Document_Info.PeriodCoveredEnd

        ' These fields feed the download and archive methods above, including the helper check on
        ' the period.
        _periodYear = JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year
        _periodMonth = JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month
        Me.lblJournalPeriod.Text = JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy")
    End Sub

    ''' <summary>
    ''' Drops as many leading characters as "MUHASEBE6" has from DetailDbName to get the code. It
    ''' looks up SirketKod in SDK, then reuses the same Kod parameter to read Logo from SIR. The
    ''' path is returned only if the file exists. A missing value, a missing file or any exception
    ''' returns "".
    ''' </summary>
    Private Function GetCompanyLogo() As String
        Dim companyCode As String
        Dim LogoPath As Object
        Dim tmpLogoPath As String
        Dim tmpCompanyCode As Object

        Try
            companyCode = Link.Common.Utils.Generics.DetailDbName.Substring("MUHASEBE6".Length)
            MasterDal_Helper.Parameters("Kod") = companyCode
            tmpCompanyCode = MasterDal_Helper.ExecuteScalar("SELECT SirketKod FROM SDK WHERE Kod=@Kod")
            companyCode = ""
            If Not IsNothing(tmpCompanyCode) Then companyCode = tmpCompanyCode.ToString
            MasterDal_Helper.Parameters("Kod") = companyCode
            LogoPath = MasterDal_Helper.ExecuteScalar("SELECT Logo FROM SIR WHERE Kod=@Kod")

            tmpLogoPath = ""
            If Not IsNothing(LogoPath) Then tmpLogoPath = LogoPath.ToString
            If File.Exists(tmpLogoPath) Then
                Return tmpLogoPath
            End If
        Catch ex As Exception
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Nothing is ignored. Otherwise the button's Click handler runs as if the user had clicked it.
    ''' </summary>
    Private Sub RunActivitiy(ByVal activityControl As Button)
        If activityControl Is Nothing Then Exit Sub

        activityControl.PerformClick()
    End Sub

    ''' <summary>
    ''' Colors only the button returned by TestActivityStep. When it returns Nothing, no button
    ''' changes.
    ''' </summary>
    Private Sub SetCompletedActivityButtonColor(ByVal newColor As Color)
        Dim activityBtn As Button = TestActivityStep()

        If Not activityBtn Is Nothing Then activityBtn.BackColor = newColor
    End Sub

#End Region

End Class
