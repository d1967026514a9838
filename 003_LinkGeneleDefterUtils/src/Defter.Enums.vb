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

    ' documentInformation.documentStatus.
    Public Enum DefterStatus
        Empty = 0
        eEmpty = 0
        None = 0
        Unkown = 0
        Not_Approved = 0
        Created = 1
        Olusturuldu = 1
        eDefter_Olusturuluyor = 1
        eDefter_XBRL_olusturuldu = 1
        JournalBatchCreated = 1
        LedgerBatchCreated = 1
        ConversionCompleted = 1
        IslemSirasinda = 1
        Approved = 2
        CheckErrors = 2
        Onaylandi = 2
        eDefterOnay = 2
        ApprovedWithTS = 2
        UpdatedApproved = 2
        OnaylandiBastanAcilis = 2
        JournalBatchSaved = 2
        LedgerBatchSaved = 2
        YevmiyeSonHali = 2
        EnvanterSonHali = 2
        EnvanterDonemSonuVersiyonu = 2
        YevmiyeYeniAcilisKapanisTeyidli = 2
        Recalculate = 2
        PartialApproved = 3
        Signed = 4
        SigneningXmlCreated = 4
        WaitingForDocumentSigning = 4
        Imzalandi = 4
        DefterSigned = 4
        JournalBatchSigned = 4
        LedgerBatchSigned = 4
        Ready_To_Send_To_Program = 4
        Packaged = 5
        DocumentIsValid = 5
        BeratSigningFailed = 5
        JournalPackageCreated = 5
        LedgerPackageCreated = 5
        JournalPackageSaved = 5
        BeratCreated = 5
        BeratHesaplandi = 5
        eBeratImzalandi = 5
        BeratGonderimeHazir = 17
        BeratSendError = 17
        BeratYuklemeBekliyor = 17
        Ready_To_Send_TO_GIB = 17
        Sent_To_GIB = 6
        WaitingForBeratStatus = 6
        GetBeratStatus = 6
        BeratResponseXmlSaved = 6
        BeratGonderildi = 6
        BeratGonderiminde = 6
        BeratYuklendi = 6
        eBeratGonderildi = 6
        eBerat_Gonderildi = 6
        DefterBeratiGibeYuklendi = 6
        RaporBeratiGibeYuklendi = 6
        EDefter_Yolda = 6
        GonderildiDogrulaniyor = 6
        CRProcessing = 6
        OnaylanmasiIstendi = 6
        eBeratGonderildi_BeratDosyaYuklenmemis = 7
        GibApproved = 8
        GIBOnaylandi = 8
        BeratOnaylandi = 8
        ProcessingIsClosed = 8
        eBerat_Onaylandi = 8
        GonderildiOnaylandi = 8
        eBeratSozlesmesiOnaylandi = 8
        Successfull = 8
        DocumentCreated = 18
        BeratIndirildi = 18
        eBeratIndirildi = 18
        DefterBeratiGibdenIndirildi = 18
        RaporBeratiGibdenIndirildi = 18
        Archived = 9
        DocumentIsArchived = 9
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
    End Enum

    ' The step a journalLog record belongs to.
    Public Enum DefterSteps
        None = 0
        YevmiyeDefteriYuklemeIslemiBasladi = 1
        YevmiyeDefteriYuklendi = 1
        GENERATE_KEBIR_FOR_MADDE_NO = 1
        Defter_Hazirligi = 1
        ValidateBook = 1
        CreateYevmiyeEkler = 1
        Approve = 2
        ApproveBook = 2
        ApproveDocument = 2
        Journal_Approve = 2
        SiraNoVerIslemiBasladi = 2
        Defter_Onaylandi = 2
        Defter_Onay_Bekliyor = 2
        CreateBook = 3
        CreateDocument = 3
        CreateDocumentWithTimeStamp = 3
        CreateDefterEBook = 3
        CreateEDefterNormal = 3
        CreateJournal = 3
        CreateLedger = 3
        CreateAutoJournal = 3
        CreateAutoLedger = 3
        Defter_Olustur = 3
        SaveDocument = 3
        Journal_Ledger_Save = 3
        SaveCheck = 3
        FinalizeSaveCheck = 3
        Save_Sign_Zip_Register_Journal_Ledger_Berat = 3
        SignBook = 4
        SignDocuments = 4
        BooksSigning = 4
        Signing = 4
        DefterSignedByUser = 4
        Defter_Imzalandi = 4
        EBookSendToSigner = 4
        EBookSignRequest = 4
        EBookSignWait = 4
        SignatureControl = 4
        CreateBerat = 5
        BeratCreate = 5
        CreateJournalBerat = 5
        CreateAutoJournalBerat = 5
        CreateDefterBeratNumber = 5
        SerializeDefterRaporBerat = 5
        SerializeAutoDefterRaporBerat = 5
        EBerat_G = 5
        EBerat_Imzalaniyor = 5
        EBerat_Imzalaniyor_withTS = 5
        MizanOzetiImzali_DefterRaporuBeratiImzalaniyor = 5
        MizanOzetiImzali_DefterRaporuBeratiImzalaniyor_withTS = 5
        CreatedPackage = 6
        DefterPackagedUsingService = 7
        UploadBerat = 8
        BeratUpload = 8
        BeratYuklendi = 8
        SendDefter = 8
        Defter_Iletildi = 8
        PackageAndSendJournalBerat = 8
        PackageAndSendDefterRaporBerati = 8
        DefterUploadedSuccessfullyToGib = 9
        DownloadBerat = 10
        BeratDownload = 10
        BeratIndirildi = 10
        EBerat_Indiriliyor = 10
        EBerat_Gönderiliyor = 8
        Bildirim_Alindi = 10
        Archive = 11
        ArchiveDocument = 11
        ArchiveDocumentWithTimeStamp = 11
        ArchieveBook = 11
        ArchiveEBook = 11
        ArsivleDefter = 11
        LateSendEBookFilesToCloud = 12
        DownloadEBookFilesFromCloud = 13
        DeleteFromCloud = 14
        Rollback = 15
        Istirak_Etmedi = 16
    End Enum

    Public Enum TransferStatusType
        NewComposed = 0
        Composed = 1
        ApprovedByCFO = 2
        ApprovedToSend = 3
        Signed = 4
        Transmitted = 5
    End Enum

    Public Enum GIBResponseCodes
        EBeratGonderilmedi = 0
        EBERATMUKELLEFTASLAK = 1
        EBERATMUKELLEFJOBBEKLEMEDE = 2
        EBERATTEMELJOBBEKLEMEDE = 3
        EBeratGonderilmedi_GeriAlmaIcinBeratDurumuSorgulanamadi = 4
        GonderilecekEDefterDosyasininDurumuDegistirildi_GonderimIptalEdildi = 5
        PIN_Kodlari_Eslesmiyor = 6
        PasswordExpired = 7
    End Enum

    Public Enum EntityCloudStatus
        NotSent = 0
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
