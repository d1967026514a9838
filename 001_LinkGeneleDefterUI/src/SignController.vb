' Drives the signing of a period's ledger files across one or more remote signing services and
' records each outcome in the documentInformation table. SignFiles loads the services listed in
' the master settings and fills a shared queue with the period's documents. It settles documents
' already signed on disk, then calls SignFilesAsync, which hands the head of the queue to each
' idle service. Each service reports back through ServiceFinishedSigningProcess, which logs the
' result and either marks the document signed or quarantines the service and keeps the file for
' retry; it then calls SignFilesAsync again, so the queue drains as services free up.
' WaitForSignatureProcess polls until the queue is empty and no service is busy, requeues failures
' once and closes the connections, while CertificateValidityControl separately asks each service
' for its certificate's validity window and builds warning text.
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports System.Threading
Imports Link.Common.Data
Imports Link.Genel.eDefter.Utils.Defter
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.Signature

Public Class SignController
    ''' <summary>
    ''' Master-database access, used only through masterDal_Helper to read the list of signing
    ''' service endpoints.
    ''' </summary>
    Private _masterDal As DAL = New DAL(ConnectionTypes.Master, False, False, False)
    Private _masterDal_Helper As DALHelper
    ''' <summary>
    ''' Creates the helper over _masterDal on first access and returns the same instance on every
    ''' later access.
    ''' </summary>
    Private ReadOnly Property masterDal_Helper() As DALHelper
        Get
            If IsNothing(_masterDal_Helper) Then
                _masterDal_Helper = New DALHelper(_masterDal)
            End If
            Return _masterDal_Helper
        End Get
    End Property

    ''' <summary>
    ''' Each documentInformation status update builds a new DALHelper over this connection.
    ''' </summary>
    Private _userDal As DAL = New DAL(ConnectionTypes.User, False, False, False)   'For User-Specific DB Settings

    ''' <summary>
    ''' Rebuilt by GetServices; every element reports back through ServiceFinishedSigningProcess,
    ''' and CloseServices closes them all.
    ''' </summary>
    Private _services As List(Of AsyncSignService)
    ''' <summary>
    ''' Shared work queue: SignFilesAsync removes from its head under _queueLock, SignFiles prunes
    ''' it, WaitForSignatureProcess refills it with retries, and a missing-PIN failure or
    ''' StopSignatureProcess clears it.
    ''' </summary>
    Private lstDefterDocumentsToBeSigned As List(Of DefterDocument)


    ''' <summary>
    ''' Failed attempts collected by the callback; WaitForSignatureProcess turns them back into
    ''' queue entries once and throws if any remain after that retry pass.
    ''' </summary>
    Private lstDeftersUnSigned As List(Of DefterOnQueue)
    ''' <summary>
    ''' Grows by one entry per successful signature reported by a service; reset by InitializeList.
    ''' </summary>
    Private lstDefterDocumentsSigned As List(Of DefterDocument)


    Private _validateCertificate As Boolean = False
    Private _message As String = String.Empty
    Private _runSilent As Boolean = False
    ''' <summary>
    ''' Set by the callback when a service reports a missing PIN; WaitForSignatureProcess resets it
    ''' and throws once its first wait loop ends.
    ''' </summary>
    Private _MissingPIN As Boolean = False
    ''' <summary>
    ''' Guards documentInformation updates against overlapping callbacks: it is taken by setting it
    ''' True after waiting up to 300 seconds for it to clear, and released in each update's Finally
    ''' block.
    ''' </summary>
    Private _DocumentInformation_UpdatingDB As Boolean = False
    ''' <summary>
    ''' Guards the read-and-remove of the queue head in SignFilesAsync.
    ''' </summary>
    Private ReadOnly _queueLock As New Object
    ''' <summary>
    ''' Guards the test-and-set of _DocumentInformation_UpdatingDB in the callback.
    ''' </summary>
    Private ReadOnly _documentInformationLock As New Object

    Private _elektronikDefter As Journal = Nothing
    ''' <summary>
    ''' Replaces both result lists so a new run starts with no leftover failures or successes;
    ''' lstDefterDocumentsToBeSigned is replaced separately by SignFiles.
    ''' </summary>
    Private Sub InitializeList()
        lstDeftersUnSigned = New List(Of DefterOnQueue)
        lstDefterDocumentsSigned = New List(Of DefterDocument)
    End Sub

    ''' <summary>
    ''' Closes every current service connection; before any GetServices call the list is Nothing and
    ''' this does nothing. The list itself is kept, so ServicesBusy and the wait loops still iterate
    ''' the same service objects.
    ''' </summary>
    Private Sub CloseServices()
        If IsNothing(_services) Then Exit Sub
        For Each _signService As AsyncSignService In _services
            _signService.CloseConnection()
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the service list from the master settings: each SIN row in section EDefterServices
    ''' with an entry above "0" and a non-empty SValue becomes one AsyncSignService whose endpoint
    ''' is that value. Connections from a previous call are closed first.
    ''' </summary>
    Private Sub GetServices()
        CloseServices()
        _services = New List(Of AsyncSignService)

        masterDal_Helper.Parameters("SSection") = "EDefterServices"
        masterDal_Helper.Parameters("SEntry") = "0"
        For Each row As DataRow In masterDal_Helper.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection AND SEntry>@SEntry", "").Rows
            ' Null and empty values are skipped, so a blank settings row yields no service.
            If Not row("SValue") Is DBNull.Value Then
                If Not String.IsNullOrEmpty(CStr(row("SValue"))) Then
                    ' The callback ties the completion of every SignXBRL call on this service to
                    ' ServiceFinishedSigningProcess.
                    Dim asyncService As New AsyncSignService(
                                        Generics.SignServerBindingHttp(CStr(row("SValue"))),
                                        CStr(row("SValue")),
                                        New AsyncSignService.SignServiceResultCallBack(AddressOf ServiceFinishedSigningProcess),
                                        "",
                                        "")
                    ' Each service is tagged with the entity's identifier from the shared journal
                    ' object.
                    asyncService.XbrlIdentifier = Generics.JournalObject.Entity_Information.XbrlIdentifier
                    _services.Add(asyncService)
                End If
            End If
        Next

        ' Initializes each service's device synchronously before any signing; SignFilesAsync
        ' dispatches only to services whose IsInitializeDevice is set.
        For Each _signService As AsyncSignService In _services
            _signService.InitializeDeviceSync(True)
            _validateCertificate = True
            _message = "Sertifika Doğrulamayı BYPASS ettik."
        Next
    End Sub

    ''' <summary>
    ''' Result of one completed signing call: the file name reported by the service, whether it was
    ''' signed, the elapsed signing time, the host and the service's message. Failed results are
    ''' kept in lstDeftersUnSigned for the retry pass.
    ''' </summary>
    Class DefterOnQueue
        Public FileName As String
        Public Signed As Boolean = False
        Public SigningTime As TimeSpan
        Public DocumentID As String
        Public SignerHost As String
        Public Message As String
    End Class
    ''' <summary>
    ''' Sends at most one queued document to each service that is idle, initialized and not already
    ''' in a quarantine wait, then returns without waiting for results. Results arrive in
    ''' ServiceFinishedSigningProcess, which calls back here, and the return value is always True.
    ''' </summary>
    Private Function SignFilesAsync() As Boolean
        ' Starts as an empty document; the catch block below logs from this variable when the
        ' queue head cannot be taken.
        Dim oSignedDoc As DefterDocument = New DefterDocument()

        For i As Integer = 0 To (_services.Count - 1)
            ' The queue count is checked per service, so later services are skipped once the queue
            ' empties partway through the loop.
            If (lstDefterDocumentsToBeSigned.Count > 0) AndAlso
                Not _services(i).Busy AndAlso
                _services(i).IsInitializeDevice AndAlso
                Not _services(i).QuarantineProcessCountingDown Then
                ' Marks the service so a concurrent call skips it while this call waits out its
                ' quarantine.
                _services(i).QuarantineProcessCountingDown = True
                ' Blocks the calling thread, polling every 5 seconds, until the quarantine is
                ' cleared, either here once the Minutes part of the time since QuarantineStart
                ' reaches 1 or by ServicesBusy.
                Do While _services(i).Quarantined
                    Threading.Thread.Sleep(5000)
                    If DateTime.Now.Subtract(_services(i).QuarantineStart).Minutes >= 1 Then
                        _services(i).Quarantined = False
                    End If
                Loop
                _services(i).QuarantineProcessCountingDown = False

                ' Rechecked because the quarantine wait above may have let other calls drain the
                ' queue.
                If (lstDefterDocumentsToBeSigned.Count > 0) Then
                    Try
                        ' Reading and removing the head under one lock keeps two callers from
                        ' sending the same document to two services.
                        SyncLock _queueLock
                            oSignedDoc = lstDefterDocumentsToBeSigned.Item(0)
                            lstDefterDocumentsToBeSigned.Remove(lstDefterDocumentsToBeSigned.Item(0))
                        End SyncLock
                    Catch ex As Exception
                        ' Reached when the queue emptied between the count check and Item(0); the
                        ' service is left idle and the loop moves on to the next service.
                        Generics.JournalObject.LogDocument(oSignedDoc.DocumentID.ToString, oSignedDoc.EntriesType, DefterSteps.SignDocuments, MessageType.Information, 0, "FileName: " & oSignedDoc.DefterUnSignedFullPath & vbNewLine & "SignerHost: " & _services(i).EndPointAddress & vbNewLine & "Defter başka servis tarafından işleme alınmış." & vbNewLine & ex.ToString)
                        Continue For
                    End Try
                    Generics.JournalObject.LogDocument(oSignedDoc.DocumentID.ToString, oSignedDoc.EntriesType, DefterSteps.SignDocuments, MessageType.Information, 0, "Defter imzalanıyor. |FileName: " & oSignedDoc.DefterUnSignedFullPath & vbNewLine & "SignerHost: " & _services(i).EndPointAddress)
                    ' The device is reinitialized with False before every document; the outcome of
                    ' SignXBRL arrives through ServiceFinishedSigningProcess.
                    _services(i).InitializeDeviceSync(False)
                    _services(i).SignXBRL(oSignedDoc.DefterUnSignedFullPath, Generics.CheckValidateSignature, Generics.DefterCreatedWithTimeStamp)
                End If

            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Completion callback for a service. On success it logs, records the signed document and sets
    ''' its documentInformation row to DefterSigned; on failure it quarantines the service and
    ''' either stops the run (missing PIN) or keeps the file for retry. On every path except missing
    ''' PIN it frees the service and calls SignFilesAsync so the next queued document goes out.
    ''' </summary>
    Sub ServiceFinishedSigningProcess(ByVal sender As AsyncSignService, ByVal completed As Boolean)

        Dim oDefterOnQueue As New DefterOnQueue
        oDefterOnQueue.FileName = String.Empty
        oDefterOnQueue.SigningTime = sender.SigningTime
        oDefterOnQueue.SignerHost = sender.EndPointAddress
        oDefterOnQueue.Message = sender.Message

        If completed Then
            'imzalı olmuş
            If Not String.IsNullOrEmpty(sender.FileNameOnService) Then

            Else
                sender.Busy = False
                SignFilesAsync()
                Exit Sub
            End If

            Try
                ' Strips ".unsigned" from the service's file name, so "a-b-c-7-Y.unsigned.xml"
                ' becomes "a-b-c-7-Y.xml". If the marker is absent, IndexOf gives -1, Remove
                ' throws, and FileName stays empty.
                oDefterOnQueue.FileName = sender.FileNameOnService.Remove(sender.FileNameOnService.IndexOf(".unsigned"), ".unsigned".Length)
            Catch

            End Try
            oDefterOnQueue.Signed = True

            oDefterOnQueue.Message &= "| FileName: " & oDefterOnQueue.FileName & vbNewLine & "SignerHost: " & oDefterOnQueue.SignerHost

            Dim tmpDefter As New DefterDocument()

            ' Both paths get the same stripped name; the database update below matches on its file
            ' name.
            tmpDefter.DefterUnSignedFullPath = oDefterOnQueue.FileName
            tmpDefter.DefterSignedFullPath = oDefterOnQueue.FileName
            ' Any uppercase "Y" in the name without extension selects YevmiyeDefteri, otherwise
            ' KebirDefteri; "a-b-c-7-Y.xml" gives YevmiyeDefteri.
            tmpDefter.EntriesType = IIf(Path.GetFileNameWithoutExtension(oDefterOnQueue.FileName).IndexOf("Y") <> -1, DefterType.YevmiyeDefteri, DefterType.KebirDefteri)
            Try
                ' The document ID is the fourth dash-separated part of the name, so
                ' "a-b-c-7-Y.xml" gives 7. A name with fewer than four parts, or a non-numeric
                ' fourth part, throws; the error is swallowed and DocumentID keeps its default.
                tmpDefter.DocumentID = CInt(Path.GetFileNameWithoutExtension(oDefterOnQueue.FileName.Replace(".xml", "")).Split(CChar("-"))(3))
            Catch

            End Try

            Generics.JournalObject.LogDocument(tmpDefter.DocumentID.ToString, tmpDefter.EntriesType, DefterSteps.SignDocuments, MessageType.Information, 0, oDefterOnQueue.Message & " BAŞARILI İşlem Süresi:" & oDefterOnQueue.SigningTime.ToString)
            lstDefterDocumentsSigned.Add(tmpDefter)
            Dim sSQL As String
            Try
                ' Copies the current status into previousDocumentStatus and sets DefterSigned on
                ' the row matching this batch, ID, entries type and signed file name.
                sSQL = "UPDATE documentInformation SET "
                sSQL &= " previousDocumentStatus=documentStatus, "
                sSQL &= " documentStatus=@documentStatus "
                sSQL &= " WHERE 1=1 "
                sSQL &= " AND batchID=@batchID AND documentID=@documentID "
                sSQL &= " AND entriesType=@entriesType AND documentName=@documentName "

                Dim userHelper As New DALHelper(_userDal)
                userHelper.Parameters("documentStatus") = DefterStatus.DefterSigned
                userHelper.Parameters("batchID") = Generics.JournalObject.Entity_Information.BatchID
                userHelper.Parameters("documentID") = tmpDefter.DocumentID
                userHelper.Parameters("entriesType") = tmpDefter.EntriesType.ToString
                userHelper.Parameters("documentName") = Path.GetFileName(tmpDefter.DefterSignedFullPath)

                ' Checks the shared flag once a second; after 300 tries (about five minutes) it
                ' takes the flag anyway, so the update is not held back indefinitely.
                Dim counter As Integer = 0
                Do
                    SyncLock _documentInformationLock
                        If Not _DocumentInformation_UpdatingDB OrElse counter >= 300 Then
                            _DocumentInformation_UpdatingDB = True
                            Exit Do
                        End If
                    End SyncLock
                    counter += 1
                    Threading.Thread.Sleep(1000)
                Loop

                userHelper.ExecuteNonQuery(sSQL)

            Catch ex As Exception
                ' A logging failure is swallowed so the callback still reaches the dispatch at its
                ' end.
                Try
                    Generics.JournalObject.LogDocument(tmpDefter.DocumentID.ToString, tmpDefter.EntriesType, DefterSteps.SignDocuments, MessageType.Error, 0, "İmzalanan '" & tmpDefter.DefterSignedFullPath & "' defteri veritabanına işaretlenirken hata oluştu: " & vbNewLine & ex.ToString)
                Catch
                    'dipnot: yuttum!
                End Try


            Finally
                ' Released even when the update fails, so later updates do not wait the full 300
                ' seconds.
                _DocumentInformation_UpdatingDB = False
            End Try
        Else

            ' The quarantine timestamp starts the one-minute wait that SignFilesAsync and
            ' ServicesBusy measure.
            sender.QuarantineStart = DateTime.Now
            sender.Quarantined = True

            ' A missing-PIN message stops the whole run: the service is released from quarantine,
            ' the queue is cleared and this call returns without dispatching.
            ' WaitForSignatureProcess then sees _MissingPIN and throws.
            If oDefterOnQueue.Message.Contains("PIN bilgisi Web.Config'den alınamadı") Then
                _MissingPIN = True
                sender.Quarantined = False
                sender.Busy = False
                oDefterOnQueue.FileName = sender.FileNameOnService
                sender.FileNameOnService = String.Empty
                Try
                    ' Same ID and entries-type derivation as in the success branch, done inline so
                    ' any parsing error falls into the swallowing Catch.
                    Generics.JournalObject.LogDocument(Path.GetFileNameWithoutExtension(oDefterOnQueue.FileName.Replace(".xml", "")).Split(CChar("-"))(3), IIf(Path.GetFileNameWithoutExtension(oDefterOnQueue.FileName).IndexOf("Y") <> -1, DefterType.YevmiyeDefteri, DefterType.KebirDefteri), DefterSteps.SignDocuments, MessageType.Error, 0, oDefterOnQueue.Message & vbNewLine & " HATA İşlem Süresi:" & oDefterOnQueue.SigningTime.ToString)
                Catch
                    'dipnot: Journal log silmekten dolayı yutuyorum. Recursive'e giriyor.
                End Try
                ' In silent mode the process exits with the certificate-password exit code instead
                ' of returning to the waiting loop.
                If Not _runSilent Then
                    lstDefterDocumentsToBeSigned.Clear()

                Else
                    lstDefterDocumentsToBeSigned.Clear()
                    System.Environment.Exit(CInt(Enums.UIExitCodes.Signature_Certificate_Password_Empty))
                End If
                Exit Sub

            Else
                ' Other failures leave the service quarantined for a minute; its file name is kept
                ' so the retry pass can requeue it.
                oDefterOnQueue.Message &= "| Servisle ilgili bir sorun olduğundan 1 dakikalık beklemeye alındı. QuarantineStarted for SignerHost: " & oDefterOnQueue.SignerHost & vbNewLine
                If Not String.IsNullOrEmpty(sender.FileNameOnService) Then
                    oDefterOnQueue.FileName = sender.FileNameOnService
                Else
                    sender.Busy = False
                    SignFilesAsync()
                    Exit Sub
                End If

                oDefterOnQueue.Signed = False
                oDefterOnQueue.Message &= "| FileName: " & oDefterOnQueue.FileName & vbNewLine & "SignerHost: " & oDefterOnQueue.SignerHost
                Try
                    Generics.JournalObject.LogDocument(Path.GetFileNameWithoutExtension(oDefterOnQueue.FileName.Replace(".xml", "")).Split(CChar("-"))(3), IIf(Path.GetFileNameWithoutExtension(oDefterOnQueue.FileName).IndexOf("Y") <> -1, DefterType.YevmiyeDefteri, DefterType.KebirDefteri), DefterSteps.SignDocuments, MessageType.Error, 0, oDefterOnQueue.Message & vbNewLine & " HATA İşlem Süresi:" & oDefterOnQueue.SigningTime.ToString)
                Catch
                    'dipnot: Journal log silmekten dolayı yutuyorum. Recursive'e giriyor.
                End Try

                ' The service's file name is kept as reported, including any ".unsigned" part, and
                ' becomes DefterUnSignedFullPath in the retry pass.
                lstDeftersUnSigned.Add(oDefterOnQueue)
            End If
        End If

        ' Freed while still quarantined after a failure; if the queue is not empty, the
        ' SignFilesAsync call below waits on that quarantine before giving this service more work.
        sender.Busy = False
        sender.FileNameOnService = String.Empty

        SignFilesAsync()
    End Sub

    ''' <summary>
    ''' Entry point for one signing run over a batch and period. It creates fresh lists and
    ''' services, queues the period's documents and pre-checks the files on disk through the first
    ''' service, then dispatches and waits. RunSilent selects the short polling sleep with DoEvents
    ''' and, on a missing PIN, a process exit.
    ''' </summary>
    Sub SignFiles(ByVal batchID As String, ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer, Optional ByVal RunSilent As Boolean = False)
        _runSilent = RunSilent

        InitializeList()

        GetServices()
        _validateCertificate = True
        If Not _validateCertificate Then
            Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, _message)
            Exit Sub
        End If
        ' Replaces the queue with the documents returned for this batch and period at the
        ' SignDocuments step.
        lstDefterDocumentsToBeSigned = GetDocuments_InPeriod(batchID, journalPeriodYear, journalPeriodMonth, DefterSteps.SignDocuments)

        If Not IsNothing(lstDefterDocumentsToBeSigned) Then Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Information, 0, "SignController.SignFiles lstDefterDocumentsToBeSigned.Count= " & lstDefterDocumentsToBeSigned.Count.ToString)

        If _services.Count > 0 Then

            ' Walks backwards because already-signed documents are removed inside the loop; going
            ' from the end keeps the remaining lower indices valid.
            For i As Integer = (lstDefterDocumentsToBeSigned.Count - 1) To 0 Step -1
                ' Existence checks go through the first service; when neither the unsigned nor the
                ' signed file exists, the run logs and throws DefterException before anything is
                ' dispatched.
                If Not _services(0).CreatedFileExist(lstDefterDocumentsToBeSigned.Item(i).DefterUnSignedFullPath) AndAlso
                        Not _services(0).CreatedFileExist(lstDefterDocumentsToBeSigned.Item(i).DefterSignedFullPath) AndAlso
                        Not _services(0).CreatedFileExist(lstDefterDocumentsToBeSigned.Item(i).DefterUnSignedFullPath) Then

                    Generics.JournalObject.LogDocument(lstDefterDocumentsToBeSigned.Item(i).DocumentID.ToString, DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, "Verilen dökümanlar bulunamadı! Dosyalara erişilemiyor olabilir. " & vbNewLine &
                                                       "İmzalı defter :" & lstDefterDocumentsToBeSigned.Item(i).DefterSignedFullPath & vbNewLine &
                                                       "İmzasız defter :" & lstDefterDocumentsToBeSigned.Item(i).DefterUnSignedFullPath)
                    Throw New DefterException(DefterException.ErrorCodes.FileNotFound, "Verilen dökümanlar bulunamadı! Dosyalara erişilemiyor olabilir. " & vbNewLine &
                                                       "İmzalı defter :" & lstDefterDocumentsToBeSigned.Item(i).DefterSignedFullPath & vbNewLine &
                                                       "İmzasız defter :" & lstDefterDocumentsToBeSigned.Item(i).DefterUnSignedFullPath)

                ElseIf _services(0).CreatedFileExist(lstDefterDocumentsToBeSigned.Item(i).DefterSignedFullPath) Then
                    ' With only the signed file present, the row is set to DefterSigned and the
                    ' document is dropped from the queue instead of being signed again. When both
                    ' files exist, the document stays queued and is signed again after an
                    ' information log.
                    If _services(0).CreatedFileExist(lstDefterDocumentsToBeSigned.Item(i).DefterSignedFullPath) AndAlso
                            Not _services(0).CreatedFileExist(lstDefterDocumentsToBeSigned.Item(i).DefterUnSignedFullPath) Then
                        'NULL ohmus imzasız defterI

                        Try
                            Dim sSQL As String

                            ' This update matches on uniqueID rather than on file name, unlike the
                            ' callback's update.
                            sSQL = "UPDATE documentInformation SET previousDocumentStatus=documentStatus, "
                            sSQL &= " documentStatus=@documentStatus "
                            sSQL &= " WHERE 1=1 "
                            sSQL &= " AND uniqueID=@uniqueID AND batchID=@batchID "
                            sSQL &= " AND documentID=@documentID AND entriesType=@entriesType "

                            Dim userHelper As New DALHelper(_userDal)
                            userHelper.Parameters("documentStatus") = DefterStatus.DefterSigned
                            userHelper.Parameters("uniqueID") = lstDefterDocumentsToBeSigned.Item(i).UniqueID
                            userHelper.Parameters("batchID") = Generics.JournalObject.Entity_Information.BatchID
                            userHelper.Parameters("documentID") = lstDefterDocumentsToBeSigned.Item(i).DocumentID
                            userHelper.Parameters("entriesType") = lstDefterDocumentsToBeSigned.Item(i).EntriesType.ToString

                            ' Same wait-then-take pattern on _DocumentInformation_UpdatingDB as
                            ' the callback, but without the lock; no document of this run has been
                            ' dispatched yet at this point.
                            Dim counter As Integer = 0
                            Do While _DocumentInformation_UpdatingDB AndAlso counter < 300
                                counter += 1
                                Threading.Thread.Sleep(1000)
                            Loop
                            _DocumentInformation_UpdatingDB = True

                            userHelper.ExecuteNonQuery(sSQL)

                            lstDefterDocumentsToBeSigned.Remove(lstDefterDocumentsToBeSigned.Item(i))


                        Catch ex As Exception
                            Try
                                ' If the update fails, the removal above is skipped, so the
                                ' document stays queued and is signed again.
                                Generics.JournalObject.LogDocument(lstDefterDocumentsToBeSigned.Item(i).DocumentID.ToString, lstDefterDocumentsToBeSigned.Item(i).EntriesType, DefterSteps.SignDocuments, MessageType.Error, 0, "İmzalanan '" & lstDefterDocumentsToBeSigned.Item(i).DefterSignedFullPath & "' defteri için imzalandı bilgisi veritabanına işlenirken hata oluştu: " & vbNewLine & ex.ToString)
                            Catch
                                'dipnot: Journal log silmekten dolayı yutuyorum. Recursive'e giriyor.
                            End Try

                        Finally
                            _DocumentInformation_UpdatingDB = False
                        End Try
                    ElseIf _services(0).CreatedFileExist(lstDefterDocumentsToBeSigned.Item(i).DefterSignedFullPath) AndAlso
                            _services(0).CreatedFileExist(lstDefterDocumentsToBeSigned.Item(i).DefterUnSignedFullPath) Then
                        'NOT NULL ohmus imzasız defter
                        Generics.JournalObject.LogDocument(lstDefterDocumentsToBeSigned.Item(i).DocumentID.ToString, DefterType.None, DefterSteps.SignDocuments, MessageType.Information, 0, "İmzalı ve imzasız döküman aynı anda klasörde bulunuyor. İmzalandı bilgisi veritabanına işlenememiş olabilir. Tekrar imzaya yollanacak." & vbNewLine &
                                                "İmzasız defter :" & lstDefterDocumentsToBeSigned.Item(i).DefterUnSignedFullPath & vbNewLine &
                                                "İmzalı defter :" & lstDefterDocumentsToBeSigned.Item(i).DefterSignedFullPath)
                    End If
                End If
            Next

        End If

        ' Starts the first round of dispatches; later rounds are driven from
        ' ServiceFinishedSigningProcess.
        SignFilesAsync()
        ' Blocks until the queue drains and all services are free, raising when every service is
        ' quarantined, on a missing PIN, or when failures remain after the retry pass.
        WaitForSignatureProcess()

    End Sub

    ''' <summary>
    ''' Asks every service for its certificate's validity window and returns the concatenated
    ''' warnings, which are empty when none apply. bCertificateIsValid is set False only for an
    ''' expired certificate, and that service's message alone is then returned at once. Any service
    ''' call or decode error is logged and rethrown.
    ''' </summary>
    Function CertificateValidityControl(Optional ByRef bCertificateIsValid As Boolean = True, Optional ByVal RunSilent As Boolean = False) As String
        _runSilent = RunSilent
        GetServices()
        LoadCardType()
        _validateCertificate = True

        If Not _validateCertificate Then
            Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, _message)
            Throw New DefterException(DefterException.ErrorCodes.General, _message)
        End If

        CertificateValidityControl = String.Empty
        If _services.Count > 0 Then
            For i As Integer = 0 To (_services.Count - 1)
                _services(i).InitializeDeviceSync(True)

                Dim returnValue As String = String.Empty
                Dim returnMessage As String = String.Empty
                ' currentDate feeds the remaining-days figure; the service queries read
                ' DBUtilities.Now again.
                Dim currentDate As DateTime = DBUtilities.Now
                Dim verInfo As KeyOrSmartCardSignManager.CertificateValidityInfo = Nothing
                Try
                    ' Public-key cards use the plain query; every other card type passes its
                    ' numeric type and library to the HSM variant.
                    Select Case SignatureHelper.CardType
                        Case KeyOrSmartCardSignManager.KeyCardType.PublicKey
                            returnMessage = _services(i).CertificateValidityPeriodSync(DBUtilities.Now)
                        Case Else
                            returnMessage = _services(i).CertificateValidityPeriodHSMSync(Convert.ToInt32(SignatureHelper.CardType), SignatureHelper.CardLibrary, DBUtilities.Now)
                    End Select
                Catch ex As Exception
                    Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, "[" & _services(i).EndPointAddress & "] servisinden sertifika geçerlilik bilgisi alınırken hata oluştu." & vbNewLine & "Mesaj İçeriği: " & returnMessage & vbNewLine & vbNewLine & "Hata Detayı: " & ex.ToString)
                    Throw New Exception("[" & _services(i).EndPointAddress & "] servisinden sertifika geçerlilik bilgisi alınırken hata oluştu." & vbNewLine & "Mesaj İçeriği: " & returnMessage & vbNewLine & vbNewLine & "Hata Detayı: " & ex.ToString)
                End Try


                If Not String.IsNullOrEmpty(returnMessage) Then
                    Try
                        ' The reply is a compressed Base64 payload deserialized into
                        ' CertificateValidityInfo; an empty reply leaves verInfo Nothing and
                        ' produces the could-not-read message.
                        verInfo = Codec.DeSerialize_CompressedBase64Data(Of KeyOrSmartCardSignManager.CertificateValidityInfo)(returnMessage)
                    Catch ex As Exception
                        Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, "[" & _services(i).EndPointAddress & "] servisinden alınan sertifika geçerlilik tarihi mesajı hatalı." & vbNewLine & "Mesaj İçeriği: " & returnMessage & vbNewLine & vbNewLine & "Hata Detayı: " & ex.Message)
                        Throw New Exception("[" & _services(i).EndPointAddress & "] servisinden alınan sertifika geçerlilik tarihi mesajı hatalı." & vbNewLine & "Mesaj İçeriği: " & returnMessage & vbNewLine & vbNewLine & "Hata Detayı: " & ex.Message)
                    End Try
                End If


                If IsNothing(verInfo) Then
                    returnValue = "[" & _services(i).EndPointAddress & "] adresi üzerindeki mali mührünüzden sertifika geçerlilik tarihi bilgisi alınamadı. Lütfen defter oluşturmadan önce AKİS uygulamasından sertifikanızın geçerlilik süresini kontrol ediniz."
                ElseIf Not verInfo.isValidityInfoTaken Then
                    returnValue = "[" & _services(i).EndPointAddress & "] adresi üzerindeki mali mührünüzden sertifika geçerlilik tarihi bilgisi alınamadı. Lütfen defter oluşturmadan önce AKİS uygulamasından sertifikanızın geçerlilik süresini kontrol ediniz."
                Else
                    ' The checks run from most to least severe, so a certificate within 30 days
                    ' gets only the 30-day message.
                    If verInfo.isValidityExpiredByDate Then
                        bCertificateIsValid = False
                        returnValue = "[" & _services(i).EndPointAddress & "] adresi üzerindeki mali mührünüzün sertifika geçerlilik süresi dolmuştur! Lütfen defter oluşturmadan önce KamuSM'den yeni sertifika talebinde bulununuz." & vbNewLine & "(Sertifika geçerlilik tarihi: {0} - {1})"
                        returnValue = String.Format(returnValue, verInfo.EffectiveDate.ToShortDateString, verInfo.ExpirationDate.ToShortDateString)
                        Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, "[" & _services(i).EndPointAddress & "] servisinde tanımlı bulunan mali mühür için Sertifika Geçerlilik süresi dolmuştur!" & vbNewLine & "Sertifika Detayı : " & returnValue)
                        CloseServices()
                        Return returnValue
                    ElseIf verInfo.isValidityExpiresIn30DaysByDate Then
                        returnValue = "[" & _services(i).EndPointAddress & "] adresi üzerindeki mali mührünüzün sertifika geçerlilik süresinin sona ermesine 30 günden az ({2} gün) kalmıştır. Bir sonraki ay e-Defter ve Berat dosyalarınızı bu sertifika ile imzalayamayacaksınız! Gecikme nedeniyle cezai duruma düşmemek için acil olarak KamuSM'den yeni sertifika talebinde bulununuz!" & vbNewLine & "(Sertifika geçerlilik tarihi: {0} - {1})"
                        ' Days remaining fill {2}: a certificate expiring 20 days and a few hours
                        ' after currentDate reports 20, since TimeSpan.Days drops the partial day.
                        Dim timeSpan As TimeSpan = verInfo.ExpirationDate.Subtract(currentDate)
                        returnValue = String.Format(returnValue, verInfo.EffectiveDate.ToShortDateString, verInfo.ExpirationDate.ToShortDateString, timeSpan.Days.ToString)
                    ElseIf verInfo.isValidityExpiresIn90DaysByDate Then
                        returnValue = "[" & _services(i).EndPointAddress & "] adresi üzerindeki mali mührünüzün sertifika geçerlilik süresinin sona ermesine 3 aydan az ({2} gün) kalmıştır. Lütfen KamuSM'den yeni sertifika talebinde bulununuz." & vbNewLine & "(Sertifika geçerlilik tarihi: {0} - {1})"
                        Dim timeSpan As TimeSpan = verInfo.ExpirationDate.Subtract(currentDate)
                        returnValue = String.Format(returnValue, verInfo.EffectiveDate.ToShortDateString, verInfo.ExpirationDate.ToShortDateString, timeSpan.Days.ToString)
                    Else
                        returnValue = String.Empty
                    End If
                End If


                If String.IsNullOrEmpty(returnValue) Then
                    Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Information, 0, "[" & _services(i).EndPointAddress & "] servisinde tanımlı bulunan mali mühür için Sertifika Geçerlilik süresi alındı.")
                Else
                    Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Information, 0, "[" & _services(i).EndPointAddress & "] servisinde tanımlı bulunan mali mühür için Sertifika Geçerlilik süresi alındı." & vbNewLine & "Sertifika Detayı : " & returnValue)
                    ' Only non-empty results are appended, each followed by a newline.
                    CertificateValidityControl &= returnValue & vbNewLine
                End If

            Next

        Else
            ' With no services, the text says no signing server is registered; CloseServices below
            ' then has nothing to close.
            CertificateValidityControl = "Kayıtlı İmza sunucusu bulunamadığından Sertifika Geçerlilik süresi bilgisi alınamadı!"
        End If
        CloseServices()
    End Function

    ''' <summary>
    ''' Empties the queue so dispatch hands out no further documents; services already signing are
    ''' not touched.
    ''' </summary>
    Sub StopSignatureProcess()
        If Not IsNothing(lstDefterDocumentsToBeSigned) Then
            lstDefterDocumentsToBeSigned.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Runs two wait passes. The first waits for the initial queue and aborts if every service is
    ''' quarantined; the missing-PIN flag is then checked and failed files are requeued once. The
    ''' second pass waits for that retry without the quarantine check, and failures remaining after
    ''' it raise a DefterException.
    ''' </summary>
    Private Sub WaitForSignatureProcess()

        'Tüm süreç tamamlanana kadar bekle
        Do While lstDefterDocumentsToBeSigned.Count > 0 OrElse ServicesBusy()
            ' Silent runs poll every second and pump window messages with DoEvents; other runs
            ' poll every ten seconds.
            If _runSilent Then
                System.Threading.Thread.Sleep(1000)
                System.Windows.Forms.Application.DoEvents()
            Else
                Threading.Thread.Sleep(10000)
            End If
            ' Ends the run when every service is quarantined at once; an empty service list also
            ' meets this, so a run with no services ends here after one sleep.
            If CheckIfAllServicesUnderQuarantine() Then
                'Tüm servisler susturona alınmış!
                lstDefterDocumentsToBeSigned.Clear()
                Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, "İmzalama işlemi gerçekleştirilemediğinden işlem sonlandırıldı.")
                CloseServices()
                Throw New DefterException(DefterException.ErrorCodes.FileNotFound, "İmzalama işlemi gerçekleştirilemediğinden işlem sonlandırıldı.")
            End If

        Loop

        ' Checked only after the first loop; the callback has already cleared the queue, so that
        ' loop ends soon after a missing PIN.
        If _MissingPIN Then
            _MissingPIN = False
            lstDefterDocumentsToBeSigned.Clear()
            Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, "PIN bilgisi Web.Config'den alınamadı. Lütfen Tanımlardan PIN girişinizi tamamlayıp imzalama işlemini başlatınız.")
            CloseServices()
            Throw New DefterException(DefterException.ErrorCodes.FileNotFound, "PIN bilgisi Web.Config'den alınamadı. Lütfen Tanımlardan PIN girişinizi tamamlayıp imzalama işlemini başlatınız.")
        End If

        'Hatalı dönen defterleri tekrar imzalamaya aç.
        If lstDeftersUnSigned.Count > 0 Then
            Dim oDefterDocumentToBeSigned As DefterDocument

            ' Retry entries carry only the unsigned path, plus the entries type and document ID
            ' parsed from the file name by the same rules as the success branch.
            For Each deftersUnsigned As DefterOnQueue In lstDeftersUnSigned
                oDefterDocumentToBeSigned = New DefterDocument
                oDefterDocumentToBeSigned.DefterUnSignedFullPath = deftersUnsigned.FileName
                oDefterDocumentToBeSigned.EntriesType = IIf(Path.GetFileNameWithoutExtension(deftersUnsigned.FileName).IndexOf("Y") <> -1, DefterType.YevmiyeDefteri, DefterType.KebirDefteri)
                Try
                    oDefterDocumentToBeSigned.DocumentID = CInt(Path.GetFileNameWithoutExtension(deftersUnsigned.FileName.Replace(".xml", "")).Split(CChar("-"))(3))
                Catch

                End Try

                lstDefterDocumentsToBeSigned.Add(oDefterDocumentToBeSigned)
            Next

            ' Cleared before redispatch so only failures from the retry pass remain for the final
            ' check.
            lstDeftersUnSigned.Clear()

        End If

        If lstDefterDocumentsToBeSigned.Count > 0 Then
            SignFilesAsync()
        End If

        'Tüm süreç tamamlanana kadar bekle
        Do While lstDefterDocumentsToBeSigned.Count > 0 OrElse ServicesBusy()
            If _runSilent Then
                System.Threading.Thread.Sleep(1000)
                System.Windows.Forms.Application.DoEvents()
            Else
                Threading.Thread.Sleep(10000)
            End If
        Loop

        ' Connections are closed before the failure check, so the throw below leaves no service
        ' open.
        CloseServices()

        If lstDeftersUnSigned.Count > 0 Then
            Generics.JournalObject.LogDocument("0", DefterType.None, DefterSteps.SignDocuments, MessageType.Error, 0, "Bazı defterler imzalanamadı. İmzalama işlemini başlatınız.")
            Throw New DefterException(DefterException.ErrorCodes.FileNotFound, "Bazı defterler imzalanamadı. İmzalama işlemini başlatınız.")
        End If

    End Sub

    ''' <summary>
    ''' Returns False as soon as some service can take work: one that is idle and not quarantined,
    ''' or idle with a quarantine whose Minutes part has reached 1, which is cleared here. Returns
    ''' True when every service is busy or still quarantined, and also when the list is empty.
    ''' </summary>
    Private Function ServicesBusy() As Boolean
        ServicesBusy = False

        For Each _signService As AsyncSignService In _services
            If Not _signService.Busy Then
                If _signService.Quarantined Then
                    If DateTime.Now.Subtract(_signService.QuarantineStart).Minutes >= 1 Then
                        _signService.Quarantined = False
                        Exit Function 'false
                    End If
                Else
                    Exit Function 'false
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' True when no service is free of quarantine; an empty list also gives True.
    ''' </summary>
    Private Function CheckIfAllServicesUnderQuarantine() As Boolean
        CheckIfAllServicesUnderQuarantine = True

        For Each _signService As AsyncSignService In _services
            If Not _signService.Quarantined Then
                Return False
            End If
        Next

    End Function

End Class
