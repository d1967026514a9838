Partial Public MustInherit Class Defter

    ' Book kind. ToString gives the XBRL-GL entriesType ("journal", "ledger") that documentInformation,
    ' the SIN path sections and the book screen's tab keys use; the other names are the callers' aliases.
    Public Enum DefterType
        None = 0
        Undefined = 0
        journal = 1
        YevmiyeDefteri = 1
        Yevmiye = 1
        eJournal = 1
        ledger = 2
        Kebir = 2
        KebirDefteri = 2
        Berat = 3
        CariDefter = 4
        LedgerAssets = 5
        trialbalance = 6
        MizanOzeti = 6
    End Enum

    Public Enum MessageType
        Info = 0
        Information = 0
        InfoMsg = 0
        BilgiMesaji = 0
        InternalMsg = 0
        Notification = 0
        Success = 0
        Warn = 1
        Err = 2
        [Error] = 2
        Error_ = 2
        ErrorMsg = 2
        HataMesaji = 2
        Exception = 2
    End Enum

    ' Where a book was made: 1 the journal/ledger screen, 2 the e-Defter creation panel (workflow),
    ' whose books the adapter counts from its own tables (MHS).
    Public Enum DefterCreatedVia
        None = 0
        EBook = 1
        eDefterManuel = 1
        ContinuousWorkFlowForm = 1
        DefterEkrani = 1
        ViaUI = 1
        ViaPrepare = 1
        eJournalForm = 1
        Open = 1
        EBookPanel = 2
        MHS = 2
        eDefterPanel = 2
        eDefterCreationPanel = 2
        WizardV2 = 2
        EDefterDonusum = 2
        ePanel = 2
        DefterModulu = 2
        eDefterGIB = 2
        BeratDavet = 2
        DefterPaketleyiciTool = 2
    End Enum

    ' documentInformation.documentStatus: 0 none, 1 being made, 2 approved (its documentInformation row
    ' made; the create step (re)writes its unsigned files until it is signed), 4 the books made and signed, 5 berat made, 17 ready to send, 6 sent, 8 accepted
    ' (signed) by GİB, its berat downloaded: the rows the archive step takes (Imzalandi) and frmDefterHistory shows approved, 3 archived
    ' (as frmDefterHistory's stage flags read them), 22 partly approved; the rest apart.
    ' frmJournalLedger's download check names the steps "eDefter_XBRL_olusturuldu >> eBerat_Gönderiliyor":
    ' eDefter_XBRL_olusturuldu is the berat made (5), where the screen offers the report berat. Its archive
    ' step takes books at UpdatedApproved with GİB's berats beside them: GİB's berat downloaded (8).
    Public Enum DefterStatus
        Empty = 0
        eEmpty = 0
        None = 0
        Unkown = 0
        Not_Approved = 0
        eDefter_Olusturuluyor = 1
        Approved = 2
        Created = 2
        CheckErrors = 2
        Onaylandi = 2
        Recalculate = 2
        PartialApproved = 22
        Signed = 4
        eDefterOnay = 4
        Olusturuldu = 4
        JournalBatchCreated = 4
        LedgerBatchCreated = 4
        JournalBatchSaved = 4
        LedgerBatchSaved = 4
        SigneningXmlCreated = 4
        WaitingForDocumentSigning = 4
        DefterSigned = 4
        JournalBatchSigned = 4
        LedgerBatchSigned = 4
        Ready_To_Send_To_Program = 4
        Packaged = 5
        eDefter_XBRL_olusturuldu = 5
        DocumentIsValid = 5
        BeratSigningFailed = 5
        JournalPackageCreated = 5
        LedgerPackageCreated = 5
        JournalPackageSaved = 5
        BeratCreated = 5
        BeratHesaplandi = 5
        eBeratImzalandi = 5
        BeratGonderiminde = 5
        BeratGonderimeHazir = 17
        BeratSendError = 17
        BeratYuklemeBekliyor = 17
        Ready_To_Send_TO_GIB = 17
        Sent_To_GIB = 6
        WaitingForBeratStatus = 6
        GetBeratStatus = 6
        BeratResponseXmlSaved = 6
        BeratGonderildi = 6
        BeratYuklendi = 6
        eBeratGonderildi = 6
        eBerat_Gonderildi = 6
        DefterBeratiGibeYuklendi = 6
        RaporBeratiGibeYuklendi = 6
        EDefter_Yolda = 6
        GonderildiDogrulaniyor = 6
        OnaylanmasiIstendi = 6
        eBeratGonderildi_BeratDosyaYuklenmemis = 7
        GibApproved = 8
        UpdatedApproved = 8
        ApprovedWithTS = 8
        GIBOnaylandi = 8
        BeratOnaylandi = 8
        ProcessingIsClosed = 8
        eBerat_Onaylandi = 8
        GonderildiOnaylandi = 8
        eBeratSozlesmesiOnaylandi = 8
        Successfull = 8
        Imzalandi = 8
        DocumentCreated = 8
        BeratIndirildi = 8
        eBeratIndirildi = 8
        DefterBeratiGibdenIndirildi = 8
        RaporBeratiGibdenIndirildi = 8
        Archived = 3
        DocumentIsArchived = 3
        Closed = 10
        Deleted = 11
        eDefterSilindi = 11
        Cancelled = 12
        ProcessingIsCancelled = 12
        Canceled = 12
        Iptal = 12
        IptalEdildi = 12
        ApprovalRejected = 13
        BeratRedEdildi = 13
        eBerat_Reddedildi = 13
        BeratReddedildiSistemReddi = 13
        eBeratOnaylandiRed = 13
        OnayHatasiGeriBildirildi = 13
        HataliOnaylanmasiIstendi = 13
        Unsuccessful = 13
        BeratHatali = 14
        eDefterImzaHatali = 14
        BeratSureDoldu = 15
        Kebir = 16
        IslemSirasinda = 19
        ConversionCompleted = 20
        CRProcessing = 21
        YevmiyeSonHali = 23
        EnvanterSonHali = 24
        EnvanterDonemSonuVersiyonu = 25
        YevmiyeYeniAcilisKapanisTeyidli = 26
        OnaylandiBastanAcilis = 27
    End Enum

    ' A book step: the workflow's saved step (its buttons' Tag values 0-9), the step a journalLog
    ' record or a failed operation belongs to, the selector of GetDocuments_InPeriod. Names share a
    ' value only where the workflow sets one and reads the other.
    ' frmJournalLedger's handlers set the step under one name and its worker dispatches it under
    ' another: those names share one value. So do the workflow panel's: its worker runs the step of
    ' a button's Tag (SaveCheck, FinalizeSaveCheck...), its completion handler tests the create step
    ' as CreateJournal/CreateLedger, the signing step as EBookSendToSigner/EBookSignRequest/EBookSignWait.
    Public Enum DefterSteps
        None = -1
        ValidateBook = 0
        SaveCheck = 0
        ApproveBook = 1
        FinalizeSaveCheck = 1
        CreateBook = 2
        CreateEDefterNormal = 2
        CreateJournal = 2
        CreateLedger = 2
        SignBook = 4
        DefterSignedByUser = 4
        EBookSendToSigner = 4
        EBookSignRequest = 4
        EBookSignWait = 4
        CreateBerat = 5
        BeratCreate = 5
        UploadBerat = 7
        BeratUpload = 7
        DownloadBerat = 8
        BeratDownload = 8
        BeratIndirildi = 8
        ArchieveBook = 9
        ArchiveEBook = 9
        SaveDocument = 9
        YevmiyeDefteriYuklemeIslemiBasladi = 10
        YevmiyeDefteriYuklendi = 11
        GENERATE_KEBIR_FOR_MADDE_NO = 12
        CreateYevmiyeEkler = 13
        Approve = 14
        ApproveDocument = 15
        Journal_Approve = ApproveDocument
        SiraNoVerIslemiBasladi = 17
        CreateDocument = CreateJournal
        CreateDocumentWithTimeStamp = 24
        CreateDefterEBook = 20
        CreateAutoJournal = 24
        CreateAutoLedger = 25
        Journal_Ledger_Save = CreateJournal
        Save_Sign_Zip_Register_Journal_Ledger_Berat = CreateAutoJournal
        SignDocuments = 31
        BooksSigning = 32
        Signing = 33
        SignatureControl = 37
        CreateJournalBerat = 38
        CreateAutoJournalBerat = 39
        CreateDefterBeratNumber = 40
        SerializeDefterRaporBerat = 41
        SerializeAutoDefterRaporBerat = 42
        EBerat_G = 43
        EBerat_Imzalaniyor = CreateJournalBerat
        EBerat_Imzalaniyor_withTS = CreateAutoJournalBerat
        MizanOzetiImzali_DefterRaporuBeratiImzalaniyor = SerializeDefterRaporBerat
        MizanOzetiImzali_DefterRaporuBeratiImzalaniyor_withTS = SerializeAutoDefterRaporBerat
        CreatedPackage = 48
        DefterPackagedUsingService = 49
        BeratYuklendi = 50
        SendDefter = 51
        PackageAndSendJournalBerat = 52
        PackageAndSendDefterRaporBerati = 53
        DefterUploadedSuccessfullyToGib = 54
        EBerat_Indiriliyor = DownloadBerat
        EBerat_Gönderiliyor = PackageAndSendJournalBerat
        Archive = 57
        ArchiveDocument = 58
        ArchiveDocumentWithTimeStamp = 59
        ArsivleDefter = 60
        LateSendEBookFilesToCloud = 61
        DownloadEBookFilesFromCloud = 62
        DeleteFromCloud = 63
        Rollback = 64
        ' The stages of the workflow panel, each listed once (frmTinyWorkFlowStatus).
        Defter_Hazirligi = 101
        Bildirim_Alindi = 102
        Defter_Olustur = 103
        Defter_Onay_Bekliyor = 104
        Defter_Onaylandi = 105
        Defter_Imzalandi = 106
        Istirak_Etmedi = 107
        Defter_Iletildi = 108
    End Enum

    ' A former book's stage as its files prove it (frmFormerBooks), stored as documentStatus: each
    ' name takes the DefterStatus number of its meaning. GİB's berat beside it: sent and approved.
    Public Enum TransferStatusType
        NewComposed = DefterStatus.Created
        Composed = DefterStatus.Olusturuldu
        Signed = DefterStatus.Signed
        ApprovedByCFO = DefterStatus.BeratCreated
        ApprovedToSend = DefterStatus.Ready_To_Send_TO_GIB
        Transmitted = DefterStatus.GIBOnaylandi
    End Enum

    ' BeratDurumGIB.DurumKodu as the rollback reads it: the GİB client's -1 (no such package), 0 (GİB
    ' holds it, approved) and 2 (refused) among them.
    Public Enum GIBResponseCodes
        EBeratGonderilmedi = -1
        EBERATMUKELLEFTASLAK = 1
        EBERATMUKELLEFJOBBEKLEMEDE = 3
        EBERATTEMELJOBBEKLEMEDE = 0
        EBeratGonderilmedi_GeriAlmaIcinBeratDurumuSorgulanamadi = 4
        GonderilecekEDefterDosyasininDurumuDegistirildi_GonderimIptalEdildi = 2
        PIN_Kodlari_Eslesmiyor = 6
        PasswordExpired = 7
    End Enum

    ' documentInformation.sentToCloud: -1 not in the cloud (as frmDefterHistory and the rollback read it).
    Public Enum EntityCloudStatus
        NotSent = -1
        Sent = 1
    End Enum

    Public Enum EDefterListType
        ActiveEDefter = 0
        ArchivedEDefter = 1
    End Enum

    Public Enum EDefterDividableType
        Dividable = 0
        Undividable = 1
    End Enum

    Public Enum eIslemTipi
        Olustur = 0
        Imzala = 1
        Gonder = 2
        Indir = 3
    End Enum

    Public Enum SignatureProperty
        XAdES_BES = 0
        XAdES_T = 1
    End Enum

End Class
