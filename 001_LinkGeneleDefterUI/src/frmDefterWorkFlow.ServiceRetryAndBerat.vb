' Wraps the service-based signing, berat creation and berat upload steps in a retry loop, and
' builds berat files locally for the current batch. ContinuousProcess_ViaService calls one service
' step again and again. After each failure it decides whether to retry: if a document count was
' available, it compares the counts GetDefterDocuments returns before and after the failure;
' otherwise it uses a fixed retry budget. CreateBerat wraps CreateBeratLocal with journal logging
' and rethrows any failure. CreateBeratLocal loads entity info into the shared JournalObject and
' LedgerObject and fills the period balance table. It then serializes a berat for each Signed
' journal and ledger document whose file exists, checks the BeratCreated counts when nothing was
' Signed, and ends with the report berat. Both local loops stop early when _workFlowPaused is set,
' and that flag also suppresses CreateBerat's success log.
Imports System.Data.SqlClient
Imports System.IO

Imports Link.Common.Security
Imports Infragistics.Win.UltraWinTree
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinStatusBar
Imports Link.Genel.eDefter.Utils.Defter
Imports Infragistics.Win.UltraWinListView
Imports Link.Genel.eDefter.Utils.Generics
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports Link.Genel.eDefter.Utils.Extensions
Imports Link.Common.Admin
Imports Link.Common.Metabase
Imports Link.Common.Data
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors

Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Web.Security.AntiXss
Imports System.Security

Partial Public Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form

#Region " Iterative Defter Server Required Functions "

    ''' <summary>
    ''' Runs one service step until it returns normally or a retry rule gives up, in which case the
    ''' original service exception leaves the method.
    ''' </summary>
    Private Sub ContinuousProcess_ViaService(ByVal eDefterStep As Defter.DefterSteps)

        Select Case eDefterStep
            Case Defter.DefterSteps.BooksSigning, Defter.DefterSteps.CreateBerat, Defter.DefterSteps.UploadBerat
                '
            Case Else
                ' Only the three service steps are accepted; any other value throws before the
                ' document list is read or any service is called.
                Throw New Exception("Undefined type for ContinuousProcess!")

        End Select

        Dim isContinue As Boolean
        ' True only when the first read returned a non-empty list. It then selects progress-based
        ' retries for the whole call instead of the counted ones, and it is never changed inside
        ' the loop.
        Dim isExceptionResumed As Boolean = False
        Dim lastDocumentList As List(Of Defter.DefterDocument)
        ' documentsList is the baseline count for the next failure. Each successful re-read
        ' replaces it, so progress is always measured against the previous attempt, not the first
        ' one.
        Dim documentsList As List(Of Defter.DefterDocument)

        ' first be sure list not empty
        documentsList = GetDefterDocuments(eDefterStep)
        lastDocumentList = New List(Of Defter.DefterDocument)

        ' A Nothing list and an empty list both fail this test, so an empty batch also falls to
        ' the counted-retry path.
        If Not IsNothing(documentsList) AndAlso documentsList.Count > 0 Then
            ' successfully get list
            Try
                ' Logging is wrapped in an empty Catch, so a failing log write never prevents the
                ' step from running.
                Select Case eDefterStep
                    Case Defter.DefterSteps.BooksSigning
                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.BooksSigning, MessageType.Error, 0, "ContinuousProcess_ViaService Info: İmzalama işlemi öncesi " & documentsList.Count.ToString & " adet imzalanmamış dosya listelendi.")
                    Case Defter.DefterSteps.CreateBerat
                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Error, 0, "ContinuousProcess_ViaService Info: Berat oluşturma işlemi öncesi " & documentsList.Count.ToString & " adet berat dosyası listelendi.")
                    Case Defter.DefterSteps.UploadBerat
                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.UploadBerat, MessageType.Error, 0, "ContinuousProcess_ViaService Info: Berat Gönderme işlemi öncesi " & documentsList.Count.ToString & " adet berat dosyası listelendi.")
                    Case Defter.DefterSteps.Signing
                        '
                End Select
            Catch
                '
            End Try
            isExceptionResumed = True

        Else
            ' exception while get defter documents resume
            Try
                ' Only a notice is logged here; from this point every failure is judged by the
                ' counted limits instead of by document counts.
                Select Case eDefterStep
                    Case Defter.DefterSteps.BooksSigning
                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.BooksSigning, MessageType.Error, 0, "ContinuousProcess_ViaService Exception: İmzalama işlemi öncesi dosya sayısı alınamadığından dosya kontrolü yapılmayacak!")
                    Case Defter.DefterSteps.CreateBerat
                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Error, 0, "ContinuousProcess_ViaService Exception: Berat oluşturma işlemi öncesi dosya sayısı alınamadığından dosya kontrolü yapılmayacak!")
                    Case Defter.DefterSteps.UploadBerat
                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.UploadBerat, MessageType.Error, 0, "ContinuousProcess_ViaService Exception: Berat Gönderme işlemi öncesi dosya sayısı alınamadığından dosya kontrolü yapılmayacak!")
                    Case Defter.DefterSteps.Signing
                        '
                End Select
            Catch
                '
            End Try
        End If

        ' intDebugFlag counts retries. The counted path stops at 30, or at 10 for CreateBerat; the
        ' progress path increments it but never checks it.
        Dim intDebugFlag As Integer

        isContinue = True
        intDebugFlag = 0
        Do While isContinue

            Try

                ' Only an exception from the service call changes the flow; a normal return clears
                ' isContinue and ends the loop at once.
                Select Case eDefterStep
                    Case Defter.DefterSteps.BooksSigning
                        SignBooksViaService()
                    Case Defter.DefterSteps.CreateBerat
                        CreateBeratViaService()
                    Case Defter.DefterSteps.UploadBerat
                        UploadBeratViaService()
                End Select

                isContinue = False

            Catch ex As Exception
                ' if exception resume since successfully get document list before
                If isExceptionResumed Then
                    Try
                        ' The re-read count is compared with the count taken before the previous
                        ' attempt, not with the first attempt. If this re-read itself fails,
                        ' the handler below rethrows the service error rather than the read error.
                        lastDocumentList = GetDefterDocuments(eDefterStep)
                        ' An empty re-read is treated like an unreadable one: it is logged and the
                        ' service error is rethrown.
                        If Not IsNothing(lastDocumentList) AndAlso lastDocumentList.Count > 0 Then
                            Select Case eDefterStep
                                Case Defter.DefterSteps.BooksSigning
                                    ' For signing, progress means the re-read list shrank.
                                    ' Example: 12 before the attempt and 9 after logs 3 signed,
                                    ' retries, and 9 becomes the baseline; a later failure with 9
                                    ' still listed rethrows.
                                    If documentsList.Count > lastDocumentList.Count Then
                                        Try
                                            JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.BooksSigning, MessageType.Error, 0, "İmzalama Hatası oluştu, fakat uygulamanın çalışması esnasında " & (documentsList.Count - lastDocumentList.Count).ToString & " adet dosya imzalandığından süreç geçici olarak devam ettirilecek!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                                        Catch
                                            '
                                        End Try
                                        ' This path has no retry limit; retries continue as long
                                        ' as every failure is followed by a count change in the
                                        ' expected direction.
                                        isContinue = True
                                        intDebugFlag = intDebugFlag + 1
                                    Else
                                        isContinue = False
                                        ' This Throw is inside the re-read Try, so it passes
                                        ' through the ex2 handler, which rethrows the same service
                                        ' exception.
                                        Throw ex
                                    End If
                                Case Defter.DefterSteps.CreateBerat
                                    ' For berat creation, progress means the list grew. Example: 5
                                    ' before and 7 after logs 2 created and retries with 7 as the
                                    ' baseline; an equal or smaller count rethrows.
                                    If lastDocumentList.Count > documentsList.Count Then
                                        Try
                                            JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Error, 0, "Berat Oluşturma hatası oluştu, fakat uygulamanın çalışması esnasında " & (lastDocumentList.Count - documentsList.Count).ToString & " adet berat oluşturulduğundan süreç geçici olarak devam ettirilecek!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                                        Catch
                                            '
                                        End Try
                                        isContinue = True
                                        intDebugFlag = intDebugFlag + 1
                                    Else
                                        isContinue = False
                                        Throw ex
                                    End If
                                Case Defter.DefterSteps.UploadBerat
                                    ' Upload uses the same growth rule as berat creation: only a
                                    ' larger re-read count allows another attempt.
                                    If lastDocumentList.Count > documentsList.Count Then
                                        Try
                                            JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.UploadBerat, MessageType.Error, 0, "Berat Gönderme hatası oluştu, fakat uygulamanın çalışması esnasında " & (lastDocumentList.Count - documentsList.Count).ToString & " adet berat gönderildiğinden süreç geçici olarak devam ettirilecek!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                                        Catch
                                            '
                                        End Try
                                        isContinue = True
                                        intDebugFlag = intDebugFlag + 1
                                    Else
                                        isContinue = False
                                        Throw ex
                                    End If
                                Case Defter.DefterSteps.Signing
                                    '
                            End Select
                            ' Reached only when a retry was chosen, because every other branch
                            ' above throws; the fresh list becomes the baseline for the next
                            ' failure.
                            documentsList = lastDocumentList
                        Else
                            '  exception while get defter documents resume
                            Try
                                Select Case eDefterStep
                                    Case Defter.DefterSteps.BooksSigning
                                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.BooksSigning, MessageType.Error, 0, "İmzalama Hatası oluştu ve dosyaların son durumu alınamadığından süreç durdurulacak!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                                    Case Defter.DefterSteps.CreateBerat
                                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Error, 0, "Berat Oluşturma hatası oluştu ve dosyaların son durumu alınamadığından süreç durdurulacak!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                                    Case Defter.DefterSteps.UploadBerat
                                        JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.UploadBerat, MessageType.Error, 0, "Berat Gönderme hatası oluştu ve dosyaların son durumu alınamadığından süreç durdurulacak!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                                    Case Defter.DefterSteps.Signing
                                        '
                                End Select
                            Catch
                                '
                            End Try
                            ' Without a fresh count, progress cannot be shown, so the step stops
                            ' with the original service exception.
                            Throw ex

                        End If

                    Catch ex2 As Exception
                        Throw ex
                    End Try
                Else
                    ' Counted path, used when the first read gave no list. Failure k sees
                    ' intDebugFlag = k-1, so the 31st failure rethrows, giving at most 31 service
                    ' calls for signing and upload.
                    If intDebugFlag >= 30 Then
                        isContinue = False
                        Throw ex
                    End If
                    ' The When filter on this Try lets the deliberate Throw ex calls escape, while
                    ' any exception raised by the logging itself is swallowed and the retry still
                    ' happens.
                    Try
                        Select Case eDefterStep
                            Case Defter.DefterSteps.BooksSigning
                                JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.BooksSigning, MessageType.Error, 0, "İmzalama Hatası oluştu, fakat süreç geçici olarak devam ettirilecek!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                            Case Defter.DefterSteps.CreateBerat
                                ' Berat creation has the tighter limit: the 11th failure sees 10
                                ' and rethrows, so there are at most 11 calls.
                                If intDebugFlag >= 10 Then
                                    isContinue = False
                                    Throw ex
                                End If
                                JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Error, 0, "Berat Oluşturma hatası oluştu, fakat süreç geçici olarak devam ettirilecek!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                            Case Defter.DefterSteps.UploadBerat
                                JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.UploadBerat, MessageType.Error, 0, "Berat Yükleme hatası oluştu, fakat süreç geçici olarak devam ettirilecek!" & vbNewLine & "Hata Detayı: " & vbNewLine & ex.ToString)
                            Case Else
                                Throw ex
                        End Select
                    Catch logEx As Exception When logEx IsNot ex
                        '
                    End Try

                    isContinue = True
                    intDebugFlag = intDebugFlag + 1

                End If

            End Try

        Loop

    End Sub

#End Region

    ''' <summary>
    ''' A pause makes CreateBeratLocal return early without an error, so the success entry is
    ''' written only when no pause occurred. Any failure is logged with its details and rethrown to
    ''' the caller.
    ''' </summary>
    Private Sub CreateBerat()

        Try
            CreateBeratLocal()
            If Not _workFlowPaused Then JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Success, 0, "Tüm defter beratları başarıyla oluşturuldu.")
        Catch ex As Exception
            JournalObject.LogDocument("0", Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Error, 0, "Berat Oluşturma Hatası!" & vbNewLine & ex.ToString)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Every document is loaded into the same Document_Info of the shared JournalObject or
    ''' LedgerObject before its file is checked and serialized. Afterwards, the two objects
    ''' therefore hold the last processed document.
    ''' </summary>
    Private Sub CreateBeratLocal()

        ' Bakanlık Schematonları Yüklenir
        modMain.LoadCardType()

        Dim documentsTable As DataTable
        Dim fillResult As Boolean
        Dim documentRow As DataRow
        Dim iUnsignedJournal As Int32
        Dim iCreationFinishedJournal As Int32

        Dim iUnsignedLedger As Int32
        Dim iCreationFinishedLedger As Int32

        Dim companyInfoRow As DataRow

        ' Both objects need the entity info; without it no berat can be built, so the method
        ' throws before touching any document.
        companyInfoRow = GetEntityInfo()
        If companyInfoRow Is Nothing Then
            Throw New DefterException(DefterErrorCode.EntityError, "İşletme bilgileri alınamadı, berat oluşturulamıyor!")
        Else
            JournalObject.Entity_Information.Load(companyInfoRow)
            LedgerObject.Entity_Information.Load(companyInfoRow)
        End If

        Dim sUsername As String
        If Link.Common.Security.Generics.Principal IsNot Nothing Then
            sUsername = Link.Common.Security.Generics.Principal.Identity.Name
        Else
            sUsername = My.User.Name
        End If
        ' The creator is taken from ExtensionObject.UserName and checked on the journal object,
        ' then copied to the ledger so both kinds of berat carry the same creator.
        JournalObject.Document_Info.Creator = ExtensionObject.UserName
        JournalObject.Document_Info.CheckCreator()

        LedgerObject.Document_Info.Creator = JournalObject.Document_Info.Creator

        ' Set unsigned journal count object
        iUnsignedJournal = 0
        iUnsignedLedger = 0

        ' The balance table for _periodYear/_periodMonth must be filled first; a False result
        ' aborts the whole creation with a message pointing to the daily logs.
        fillResult = JournalObject.FillBalanceTableFromJournalPeriod(_periodYear, _periodMonth)
        If Not fillResult Then
            Throw New Exception("[ " & _periodYear.ToString & " / " & _periodMonth.ToString & " ] Yevmiye Dönemi'ne ait Berat dosyaları oluşturma işlemi öncesi Mizan Aktarım işlemi tamamlanamadı! Lütfen günlük kayıtlarını inceleyin.")
        End If

        fillResult = True

        'Asıl Yevmiye Defteri beratlarının oluşturulduğu bölüm başlar
        documentsTable = GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Defter.DefterType.Journal.ToString, {Defter.DefterStatus.Signed})
        ' Only Signed journal documents of the batch are processed. iUnsignedJournal, despite its
        ' name, holds the number of Signed rows, and it later decides whether the completion
        ' checks run.
        iUnsignedJournal = documentsTable.Rows.Count
        For Each documentRow In documentsTable.Rows

            ' The pause is checked before each document; returning here skips the ledger loop, the
            ' count checks and the report berat.
            If _workFlowPaused Then Exit Sub

            JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(documentRow("periodCoveredStart")))
            JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(documentRow("periodCoveredEnd")))
            ' The first seven characters of uniqueID are dropped, and the rest must parse as an
            ' integer. A shorter value or a non-numeric remainder throws and stops the run.
            JournalObject.Document_Info.UniqueID = CInt(documentRow("uniqueID").ToString.Substring(7))
            JournalObject.Document_Info.DocumentId = CInt(documentRow("documentId"))
            JournalObject.Document_Info.CreatedVia = CInt(documentRow("createdVia"))
            JournalObject.Document_Info.ETTN = documentRow("UUID")

            ' A document created through the UI cannot be continued here. The exception ends the
            ' whole run, so later documents in either loop are not processed.
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ViaUI Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Yevmiye Defteri ekranından oluşturulduğundan bu işleme """ & Text & """ üzerinden devam edilemez ""Yevmiye Defteri"" ekranını kullanmalısınız..")
            End If

            ' A missing file is logged as an error but does not stop the loop; that document
            ' simply gets no berat.
            If System.IO.File.Exists(JournalObject.FileName) Then
                JournalObject.LogDocument(JournalObject.Document_Info.UniqueID.ToString, Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Success, 0, JournalObject.Document_Info.UniqueIDXbrlStr & " numaralı yevmiye defteri beratı oluşturuluyor.")
                'Signed Berat oluşturmada değil, signing te yapılmalıdır.
                JournalObject.SerializeBerat(BeratCreatedWithTimeStamp)
            Else
                JournalObject.LogDocument(JournalObject.Document_Info.UniqueID.ToString, Defter.DefterType.Journal, DefterSteps.CreateBerat, MessageType.Error, 0, JournalObject.FileName & " yevmiye defteri bulunamadı, berat oluşturulmayacak!")
            End If


        Next
        'Asıl Yevmiye Defteri beratlarının oluşturulduğu bölüm biter


        'Asıl Kebir Defteri beratlarının oluşturulduğu bölüm başlar

        documentsTable = GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Defter.DefterType.Ledger.ToString, {Defter.DefterStatus.Signed})
        ' Same steps as the journal loop, applied to Signed ledger documents through LedgerObject,
        ' with the same pause check, ViaUI rejection and missing-file handling.
        iUnsignedLedger = documentsTable.Rows.Count
        For Each documentRow In documentsTable.Rows

            If _workFlowPaused Then Exit Sub

            LedgerObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(documentRow("periodCoveredStart")))
            LedgerObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(documentRow("periodCoveredEnd")))
            LedgerObject.Document_Info.UniqueID = CInt(documentRow("uniqueID").ToString.Substring(7))
            LedgerObject.Document_Info.DocumentId = CInt(documentRow("documentId"))
            LedgerObject.Document_Info.CreatedVia = CInt(documentRow("createdVia"))
            LedgerObject.Document_Info.ETTN = documentRow("UUID")

            If LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ViaUI Then
                Throw New Exception("""" & LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Kebir Defteri ekranından oluşturulduğundan bu işleme """ & Text & """ üzerinden devam edilemez. ""Kebir Defteri"" ekranını kullanmalısınız.")
            End If

            If System.IO.File.Exists(LedgerObject.FileName) Then
                LedgerObject.LogDocument(LedgerObject.Document_Info.UniqueID.ToString, Defter.DefterType.Ledger, DefterSteps.CreateBerat, MessageType.Success, 0, LedgerObject.Document_Info.UniqueIDXbrlStr & " numaralı kebir defteri beratı oluşturuluyor.")
                'Signed Berat oluşturmada değil, signing te yapılmalıdır.
                LedgerObject.SerializeBerat(BeratCreatedWithTimeStamp)
            Else
                LedgerObject.LogDocument(LedgerObject.Document_Info.UniqueID.ToString, Defter.DefterType.Ledger, DefterSteps.CreateBerat, MessageType.Error, 0, LedgerObject.FileName & " kebir defteri bulunamadı, berat oluşturulmayacak!")
            End If
        Next
        'Asıl Kebir Defteri beratlarının oluşturulduğu bölüm biter


        If iUnsignedJournal = 0 AndAlso iUnsignedLedger = 0 Then

            ' Set unsigned journal count object
            iCreationFinishedJournal = 0
            iCreationFinishedLedger = 0

            ' These checks run only when neither loop found a Signed document. They count what
            ' earlier runs already moved to BeratCreated for each book type.
            documentsTable = GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Defter.DefterType.Journal.ToString, {Defter.DefterStatus.BeratCreated})
            iCreationFinishedJournal = documentsTable.Rows.Count
            documentsTable = GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Defter.DefterType.Ledger.ToString, {Defter.DefterStatus.BeratCreated})
            iCreationFinishedLedger = documentsTable.Rows.Count

            ' Zero BeratCreated documents of both kinds throws, since there is nothing to build
            ' on. Differing counts, such as 3 journal against 2 ledger, throw because the books do
            ' not pair up; 3 and 3 passes. In every non-throwing case, the report berat is then
            ' serialized with the same BeratCreatedWithTimeStamp setting.
            If iCreationFinishedJournal = 0 AndAlso iCreationFinishedLedger = 0 Then
                Throw New DefterException(DefterErrorCode.EntityError, """e-Defter Oluşturma Panel'i"" üzerinden beratı oluşturulacak imzalı yevmiye/kebir dökümanı bulunamadı!")
            ElseIf iCreationFinishedJournal <> iCreationFinishedLedger Then
                Throw New DefterException(DefterErrorCode.EntityError, """e-Defter Oluşturma Panel'i"" üzerinden beartı oluşturulan yevmiye/kebir döküman sayıları eşit olmadığından işleme devam edilemiyor!")
            End If

        End If

        ' defter rapor zarfı oluşturuluyor
        SerializeDefterRaporBerat(BeratCreatedWithTimeStamp)
        ' defter rapor zarfı oluşturma bölümü sonları

    End Sub

End Class
