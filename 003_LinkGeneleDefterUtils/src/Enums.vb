Namespace Enums

    ' The accounting program the adapter serves. The callers name each kind under several names:
    ' 0 is the Solar/YMM family (fixed SOLAR6 master, password prompt, login form), 1 the
    ' YNS family (LINKSQLCompanies master, "PSW" company passwords), 2 the Güneş/Logo family (SIR/SDK).
    Public Enum EBookApplicationType
        YMM = 0
        EBook = 0
        EBookApplication = 0
        Multi = 0
        Data = 0
        SP = 0
        YNS = 1
        Mustahsil_MHS = 1
        YeniNesil = 1
        Individual = 1
        AccountingApplications = 1
        eLedger = 1
        eDefter = 1
        Winform = 1
        Gunes = 2
        eDefterLogo = 2
    End Enum

    ' How a period's journal is split: 0 the whole period or a date range, 1 by entry number
    ' (MaddeNo), continuing from the last stored counter.
    Public Enum EBookDivisionMethod
        None = 0
        ByDate = 0
        TransactionDateMethod = 0
        eDefterDesktop = 0
        _1 = 1
        ByLineNumberCounter = 1
        LineNumberCounterMethod = 1
        ByBookCounter = 1
    End Enum

    Public Enum LogType
        Debug = 0
        Info = 1
        Err = 2
        Fatal = 3
    End Enum

    ' GİB document types in the order of their codes (check, invoice, order-customer,
    ' order-vendor, other, receipt, shipment, voucher); -1 is none.
    Public Enum DocumentType
        Çek = 0
        Fatura = 1
        MüşteriSipariş = 2
        SatıcıSipariş = 3
        Diğer = 4
        Makbuz = 5
        Navlun = 6
        Senet = 7
    End Enum

    Public Enum EntryType
        Açılış = 0
        Tahsil = 1
        Tediye = 2
        Mahsup = 3
        DüzeltmeIptali = 4
        Düzeltme = 5
        SonuçAktarım = 6
        Kapanış = 7
    End Enum

    Public Enum EntryTypeGIB
        Açılış = 0
        Kapanış = 1
        Tahsil = 2
        Tediye = 3
        Mahsup = 4
        EnflasyonDüzeltme = 5
        EnflasyonDüzeltmeTers = 6
        SonuçAktarım = 7
        KurFarkı = 8
    End Enum

    Public Enum UIExitCodes
        Success = 0
        Signature_Certificate_Password_Empty = 11
    End Enum

End Namespace
