' Creates ledger (kebir) documents for a batch and period, either locally from approved journal
' rows or by asking the e-book web service, and signs the approved journal documents and then the
' ledger documents with a smart card. Most steps share form state: LedgerObject and JournalObject
' carry batch, entity and document data, and _periodYear/_periodMonth pick the period for the
' service calls. Local ledger creation needs the journal period to be approved first, because it
' is driven by the journal's documentInformation rows. Signing can stop early when _workFlowPaused
' is set. GetDefterDocuments finds a sign server and returns the period's documents whose
' step-specific file already exists there.
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinStatusBar
Imports Link.Common.Data
Imports Link.Common.Security
Imports Link.Genel.eDefter.UI.eBookService
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.Signature

Partial Public Class frmDefterWorkFlow
    Inherits Form

#Region "Fields"

#End Region


#Region "CreateLedger Process"

#Region "Create Process - Local"

    ''' <summary>
    ''' Builds one ledger document per stored journal document row in the current period. The
    ''' line-number counter is carried across rows, so ledgers number continuously.
    ''' </summary>
    Private Sub CreateLedgerLocal()
        MuhasebeDal_Helper.Parameters("batchID") = LedgerObject.Entity_Information.BatchID
        ' Period bounds are stored as Julian numbers. The loop reads them back as Long into
        ' glDate, so the query bounds and the stored values use the same form.
        MuhasebeDal_Helper.Parameters("periodCoveredStart") = LedgerObject.Document_Info.PeriodCoveredStart.ToJulian
        MuhasebeDal_Helper.Parameters("periodCoveredEnd") = LedgerObject.Document_Info.PeriodCoveredEnd.ToJulian
        MuhasebeDal_Helper.Parameters("entriesType") = Defter.DefterType.Yevmiye.ToString

        Dim sqlScript As String = "SELECT * FROM documentInformation WHERE batchID=@batchID AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd AND entriesType=@entriesType"
        Dim dt As DataTable = MuhasebeDal_Helper.ExecuteDataTable(sqlScript, "")

        ' With no journal rows for the period, there is nothing to derive ledgers from, so the run
        ' stops.
        If dt.Rows.Count = 0 Then
            Throw New Exception("Belirtilen dönem onaylaması yapılmamış, kebir defteri oluşturma işlemine devam edilemiyor...")
        End If

        ' Entity information is loaded once, before the loop, and is shared by every ledger built
        ' below.
        Dim drEntityInfo = GetEntityInfo()
        If drEntityInfo Is Nothing Then
            Throw New DefterException(DefterException.DefterExceptions.BatchNotFound, "İşletme bilgileri alınamadı.")
        End If

        LedgerObject.Entity_Information.Load(drEntityInfo)
        Dim counter As Integer = 0
        Dim lineNumberCounter As Integer

        For Each dr As DataRow In dt.Rows
            LedgerObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(dr("periodCoveredStart"), Long))
            LedgerObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(dr("periodCoveredEnd"), Long))
            LedgerObject.Document_Info.LineNumberEnd = CType(dr("lastJournalLineNumber"), Decimal)

            If LedgerDocumentCreated(LedgerObject.Entity_Information.BatchID, dr) Then
                lineNumberCounter = CType(dr("lastJournalLineNumberCounter"), Integer)
            Else

                ' The loaded range runs from the line after the previous ledger's end up to this
                ' journal row's last counter.
                LedgerObject.LoadWithLineNumberCounter(lineNumberCounter + 1, CType(dr("lastJournalLineNumberCounter"), Integer))
                ' Counts only newly built ledgers; existing ones skipped above do not raise it, so
                ' the log shows "1." for the first new one.
                counter = counter + 1

                LedgerObject.LogDocument(LedgerObject.Document_Info.UniqueID.ToString, Defter.DefterType.KebirDefteri, Defter.DefterSteps.CreateDefterEBook, Defter.MessageType.BilgiMesaji, 0, counter.ToString & ". kebir defteri oluşturuluyor.")

                ' A document whose CreatedVia is ContinuousWorkFlowForm ends the whole run with an
                ' exception. Ledgers already serialized earlier in this loop stay written.
                If LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ContinuousWorkFlowForm Then
                    Throw New Exception("""" & LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Kebir Defteri ekranından oluşturulduğundan bu işleme """ & Text & """ üzerinden devam edilemez. ""Kebir Defteri"" ekranını kullanmalısınız.")
                End If

                LedgerObject.SerializeWithoutSignatureValue()
                ' The next start comes from the loaded object's LineNumberCounterEnd, not from the
                ' row, once a new ledger is built.
                lineNumberCounter = LedgerObject.Document_Info.LineNumberCounterEnd

            End If
        Next
    End Sub

#End Region

#Region "Create Process - via Service"

    ''' <summary>
    ''' Delegates ledger creation for the batch and period to the web service. It must authenticate
    ''' first, and it raises DefterException when either authentication or creation returns False.
    ''' </summary>
    Private Sub CreateLedgerViaService()

        If Not WebService_AuthenticateUser(EDefterService) Then
            Throw New DefterException(DefterException.DefterExceptions.BatchNotFound, "Kullanıcı doğrulaması yapılamadı!")
        End If

        'sunucu üzerinden kebir defterlerini oluşturuyoruz....
        Dim webResult As Boolean = EDefterService.CreateLedgerDocuments(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth)
        If Not webResult Then
            Throw New DefterException(DefterException.DefterExceptions.BatchNotFound, "Kebir defterleri oluşturulamadı!")
        End If

    End Sub

#End Region

#End Region

#Region "Sign Process"

    ''' <summary>
    ''' Wraps the local signing pass. It writes a journal-level log entry under document id "0" for
    ''' success or failure, then rethrows the error to the caller.
    ''' </summary>
    Private Sub SignBooks()
        Try
            SignBooksLocal()
            JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.SignatureControl, Defter.MessageType.BilgiMesaji, 0, "Tüm defterler başarıyla imzalandı.")
        Catch ex As Exception
            JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.SignatureControl, Defter.MessageType.HataMesaji, 0, "İmzalama Hatası!" & vbNewLine & ex.ToString())
            Throw ex
        End Try
    End Sub

#Region "Sign Process - Local"

    ''' <summary>
    ''' A missing or blank PIN stops signing before any document is touched. The card type is loaded
    ''' after the PIN check.
    ''' </summary>
    Private Sub SignBooksLocal()
        LoadSmartCardPin()
        If String.IsNullOrWhiteSpace(JournalObject.XadesSigner.smartCardPin) Then
            Throw New Exception("Akıllı kart pin girilmedi ya da hatalı girildi, imzalama işlemine devam edilemiyor!")
        End If
        LoadCardType()

        ' Only approved journal documents are signed, and all of them are signed before any ledger
        ' document.
        Dim dtJournal As DataTable = GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Defter.DefterType.Yevmiye.ToString(), {Defter.DefterStatus.approved}) 'yevmiye dökümanlarını çekiyoruz..
        For Each drJournal As DataRow In dtJournal.Rows

            ' The check uses the row's createdVia value. One such row aborts the pass, and
            ' documents already signed stay signed.
            If CInt(drJournal("createdVia")) = Defter.DefterCreatedVia.ContinuousWorkFlowForm Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Yevmiye Defteri ekranından oluşturulduğundan bu işleme """ & Text & """ üzerinden devam edilemez. ""Yevmiye Defteri"" ekranını kullanmalısınız.")
            End If

            JournalObject.SignEBook(drJournal, CheckValidateSignature, DefterCreatedWithTimeStamp)
            ' The pause flag is checked after each document. Leaving here also skips the ledger
            ' loop, so the rest stays unsigned until a later run.
            If _workFlowPaused Then Exit Sub
        Next

        ' Approved ledger documents are signed the same way, after all journals have been signed.
        Dim dtLedger As DataTable = GetDocumentInfoData(LedgerObject.Entity_Information.BatchID, Defter.DefterType.KebirDefteri.ToString(), {Defter.DefterStatus.approved}) 'kebir defter dökümanlarını çekiyoruz..
        For Each drLedger As DataRow In dtLedger.Rows

            If CInt(drLedger("createdVia")) = Defter.DefterCreatedVia.ContinuousWorkFlowForm Then
                Throw New Exception("""" & LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce Kebir Defteri ekranından oluşturulduğundan bu işleme """ & Text & """ üzerinden devam edilemez. ""Kebir Defteri"" ekranını kullanmalısınız.")
            End If

            LedgerObject.SignEBook(drLedger, CheckValidateSignature, DefterCreatedWithTimeStamp)
            ' Same pause check as in the journal loop.
            If _workFlowPaused Then Exit Sub
        Next
    End Sub

#End Region

#Region "Sign Process - via Service"

    Private Sub SignBooksViaService()
        ' The signing work for the batch and period is handed entirely to the sign controller.
        _signController.SignFiles(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, False)
    End Sub

#End Region

#End Region

#Region "Get Defter Documents"

    ''' <summary>
    ''' Returns the period's documents whose file for the given step already exists on the first
    ''' configured sign server. Every failure path logs under the step and returns an empty list, so
    ''' callers never get Nothing or an exception from the lookup.
    ''' </summary>
    Private Function GetDefterDocuments(eDefterStep As Defter.DefterSteps) As List(Of Defter.DefterDocument)
        Dim signList As New List(Of Defter.DefterDocument)
        Dim asyncSignService As AsyncSignService = Nothing

        Try
            MasterDal_Helper.Parameters("SSection") = "EDefterServices"
            ' Together with the query, this excludes the entry keyed "0" in the EDefterServices
            ' section.
            MasterDal_Helper.Parameters("SEntry") = "0"

            Dim dt As DataTable = MasterDal_Helper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection AND SEntry>@SEntry", "")
            For Each dr As DataRow In dt.Rows
                ' The first row with a non-null, non-empty SValue supplies both the binding and
                ' the address. Exit For ignores any later servers.
                If dr("SValue") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(dr("SValue")) Then
                    ' The XbrlIdentifier of the journal's entity is set on the service instance
                    ' used for the file checks below.
                    asyncSignService = New AsyncSignService(SignServerBindingHttp(dr("SValue")), dr("SValue"), Nothing, "", "")
                    asyncSignService.XbrlIdentifier = JournalObject.Entity_Information.XbrlIdentifier
                    Exit For
                End If
            Next

        Catch ex As Exception
            ' Logging errors are swallowed so that the method still returns the empty list. Steps
            ' not listed write no log entry.
            Try
                Select Case eDefterStep
                    Case Defter.DefterSteps.SignatureControl
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.SignatureControl, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: İmzalama zamanı imza sunucuları listelenemedi!" & vbNewLine & "Hata Detayı:" & ex.ToString)
                    Case Defter.DefterSteps.CreateDefterBeratNumber
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.CreateDefterBeratNumber, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: Berat oluşturma zamanı imza sunucuları listelenemedi!" & vbNewLine & "Hata Detayı:" & ex.ToString)
                    Case Defter.DefterSteps.SendDefter
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.SendDefter, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: Berat Gönderim zamanı imza sunucuları listelenemedi!" & vbNewLine & "Hata Detayı:" & ex.ToString)
                    Case Else

                End Select
            Catch
            End Try

            Return signList
        End Try

        ' Reached when the query succeeded but no row held a usable server address.
        If IsNothing(asyncSignService) Then
            Try
                Select Case eDefterStep
                    Case Defter.DefterSteps.SignatureControl
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.SignatureControl, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: İmzalama aşamasında imza sunucusu listelenemedi!")
                    Case Defter.DefterSteps.CreateDefterBeratNumber
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.CreateDefterBeratNumber, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: Berat Oluşturma aşamasında imza sunucusu listelenemedi!")
                    Case Defter.DefterSteps.SendDefter
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.SendDefter, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: Berat Gönderim aşamasında imza sunucusu listelenemedi!")
                    Case Else

                End Select
            Catch
            End Try
            Return signList
        End If

        ' The documents for the batch and period are fetched for this step. A Nothing or empty
        ' result is logged and returned as the empty list.
        Dim list As List(Of Defter.DefterDocument) = Defter.GetDocuments_InPeriod(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, eDefterStep)
        If IsNothing(list) OrElse list.Count = 0 Then
            Try
                Select Case eDefterStep
                    Case Defter.DefterSteps.SignatureControl
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.SignatureControl, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: İmzalama zamanı yevmiye periyoduna ait hiçbir dosya listelenemedi!")
                    Case Defter.DefterSteps.CreateDefterBeratNumber
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.CreateDefterBeratNumber, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: Berat Oluşturma zamanı yevmiye periyoduna ait hiçbir dosya listelenemedi!")
                    Case Defter.DefterSteps.SendDefter
                        JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.SendDefter, Defter.MessageType.HataMesaji, 0, "ContinuousProcess_ViaService_GetDefterDocuments Exception: Berat Gönderim zamanı yevmiye periyoduna ait hiçbir dosya listelenemedi!")
                    Case Else

                End Select
            Catch
            End Try
            Return signList
        End If

        ' The step decides which file must exist on the server: the unsigned book for signature
        ' control, the berat file for berat number creation, and the berat ZIP for sending. Any
        ' other step leaves signFileExists False, so the result is empty.
        For i As Integer = 0 To list.Count - 1
            Dim signFileExists As Boolean = False
            Select Case eDefterStep
                Case Defter.DefterSteps.SignatureControl
                    signFileExists = asyncSignService.CreatedFileExist(list(i).DefterUnSignedFullPath)
                Case Defter.DefterSteps.CreateDefterBeratNumber
                    signFileExists = asyncSignService.CreatedFileExist(list(i).BeratFullPath)
                Case Defter.DefterSteps.SendDefter
                    signFileExists = asyncSignService.CreatedFileExist(list(i).BeratZIPFullPath)
            End Select
            If signFileExists Then
                signList.Add(list(i))
            End If
        Next

        Return signList
    End Function

#End Region

End Class
