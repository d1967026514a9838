Imports System.Xml
Imports Link.Common.Data

' The journal (yevmiye defteri). The adapter fills DataSource and numbers the lines; the base checks
' the entries, records the approved period and makes the book.
Public MustInherit Class Journal
    Inherits Defter

    ' Flags of the Integer "validation" column that Validate adds to Header and Detail.
    <Flags>
    Public Enum JournalValidation
        None = 0
        ToplamTutarTutarsiz = 1
        ToplamSatirSayisiUyusmazligi = 2
        ToplamTutarBorcAlacakUyusmazligi = 4
        FisNoTekrarliyor = 8
        SatirlarTutarsiz = 16
        BakiyeTutarsiz = 32
        SatirNumarasiUyusmuyor = 64
        MaddeNumarasiUyusmuyor = 128
        DigerValidayonHatasi = 256
        HesapNoTekrarliyor = 512
        FisNoAtlanmis = 1024
        PeriodCoveredEndVarsaPeriodCoveredStartOlmaliUyarisi = 2048
        YevmiyeMufettisLiStili = 4096
        AcilisFisTipiHataliKullanilmis = 8192
        AcilisFisiBelgeTuruHataliKullanilmis = 16384
        KapanisFisTipiHataliKullanilmis = 32768
        KapanisFisTipli_BShesap_HareketiVar = 65536
        PaymentMethodNotExists = 131072
        RequiredFieldsMissing = 262144
        NoMainAccountForSubAccount = 524288
        AccountWithoutSubAccount = 1048576
        BadCompany = 2097152
        BadLedgerAccount = 4194304
        BranchInvalid = 8388608
        DuplicateJournal = 16777216
        InvalidEntryDate = 33554432
        InvalidJournalnumber = 67108864
        InvalidSubItems = 134217728
        NotBalancedBooks = 268435456
        PeriodContainsDates = 536870912
        ToolargeAmount = 1073741824
    End Enum

    Private _trialBalance As TrialBalance

    ' The adapter's trial balance, on the journal's company and period.
    Public Property TrialBalanceObject As TrialBalance
        Get
            If _trialBalance Is Nothing Then _trialBalance = TrialBalance.CreateTrialBalanceObject()
            _trialBalance.Load_TrialBalance(Entity_Information, Document_Info)
            Return _trialBalance
        End Get
        Set(value As TrialBalance)
            _trialBalance = value
        End Set
    End Property
    Private _archiveChangeDals As Dictionary(Of Integer, DAL)

    ' The company databases of this taxpayer whose archive folders move together, keyed 1..n in
    ' the adapter's list order, those that cannot be used left out (frmMain commits each). Made on first use.
    Public ReadOnly Property MuhasebeDataBaseForArchiveChange As Dictionary(Of Integer, DAL)
        Get
            If _archiveChangeDals Is Nothing Then
                Dim d As New Dictionary(Of Integer, DAL)
                Dim list = GetMuhasebeDataBaseListForArchiveChange()
                If list IsNot Nothing Then
                    For i = 0 To list.Rows.Count - 1
                        Dim db = Check_MuhasebeDataBaseForArchiveChange(list.Rows(i))
                        If db IsNot Nothing Then d(d.Count + 1) = db
                    Next
                End If
                _archiveChangeDals = d
            End If
            Return _archiveChangeDals
        End Get
    End Property

    Public Sub New()
        Document_Info.Prefix = "YEV"
        Document_Info.EntriesType = DefterType.YevmiyeDefteri
    End Sub

    Protected Overrides ReadOnly Property BookType As DefterType
        Get
            Return DefterType.YevmiyeDefteri
        End Get
    End Property

#Region "Adapter queries"
    Public MustOverride Function GetFirstLineNumberCounter_InPeriod() As Integer
    Public MustOverride Function GetLastLineNumberCounter() As Integer
    Public MustOverride Function GetLastLineNumberCounterOfPeriod(ByVal iJournalYear As Integer, ByVal iJournalMonth As Integer) As Integer
    Public MustOverride Function JournalDataDecimal_DiffersInDigits(Optional ByVal iDigitsInDecimal As Integer = 2) As DataTable
    Public MustOverride Sub LockJournalPeriod(ByVal lastLineNumberCounter As Integer, ByVal lastDocumentReference As String)
    Protected MustOverride Function GetPaymentMethodControlData() As DataTable
    Protected MustOverride Function GetVoucherBalanceControlData() As DataTable
    Protected MustOverride Function GetMultipleDocumentTypeControlData() As DataTable
    Protected MustOverride Function GetTotalsOfPeriod(ByVal PrdCoveredStart As Long, ByVal PrdCoveredEnd As Long, ByRef JournalTotalDebit As Decimal, ByRef JournalTotalCredit As Decimal) As DataTable
    Public MustOverride Function GetMuhasebeDataBaseListForArchiveChange() As DataTable
    Public MustOverride Function Check_MuhasebeDataBaseForArchiveChange(ByVal dr As DataRow) As DAL

    ' The first entry number of the period not yet given a line number.
    Public Overridable Function GetFirstLineNumberCounter_ToBeApproved_InPeriod() As Integer
        Return CInt(Entity_Information.LastJournalLineNumberCounter) + 1
    End Function

    ' The number of entry lines of the loaded period.
    Public Overridable Function JournalEntryCount() As Integer
        If DataSource Is Nothing OrElse DataSource.Tables.Count < 2 Then Return 0
        Return DataSource.Tables(1).Rows.Count
    End Function

    Public Overridable Function JournalAllowedInBelgeArama(ByVal UseJournalTableSecurity As Boolean, ByVal JournalDate As Long, ByVal DocumentReference As Decimal) As Boolean
        Return True
    End Function

    ' True when the book file's period lies inside the given one; GeneratedQuery gets the filter.
    Public Overridable Function JournalFileWithinPeriod(ByVal PrdCoveredStart As Date, ByVal PrdCoveredEnd As Date, ByVal FullFilePath As String, ByRef GeneratedQuery As String) As Boolean
        GeneratedQuery = "periodCoveredStart>=" & CLng(Int(PrdCoveredStart.ToOADate)) & " AND periodCoveredEnd<=" & CLng(Int(PrdCoveredEnd.ToOADate))
        Return True
    End Function
#End Region

#Region "Validate"
    ' Throws when the period's totals are missing or debit and credit differ.
    Public Sub ValidateTotals()
        Dim debit, credit As Decimal
        GetTotalsOfPeriod(Document_Info.PeriodCoveredStart.ToJulian, Document_Info.PeriodCoveredEnd.ToJulian, debit, credit)
        If debit <> credit Then
            LogDocument(Document_Info.DocumentId.ToString, DefterType.YevmiyeDefteri, DefterSteps.ValidateBook, MessageType.Err, 0, "Dönemin borç ve alacak toplamları eşit değil.")
            Throw New DefterException(DefterException.ErrorType.ToplamlarTutarsiz, "Yevmiye dönemine ait toplam borç (" & debit.ToString("N2") & ") ve toplam alacak (" & credit.ToString("N2") & ") tutarları eşit değil!")
        End If
    End Sub

    ' Marks the loaded entries in an Integer "validation" column of Header and Detail (flags of
    ' JournalValidation); True when nothing is marked.
    Public Overridable Function Validate() As Boolean
        If DataSource Is Nothing OrElse DataSource.Tables.Count < 2 Then Return False
        Dim header = DataSource.Tables(0), detail = DataSource.Tables(1)
        For Each t In {header, detail}
            If Not t.Columns.Contains("validation") Then t.Columns.Add("validation", GetType(Integer)).DefaultValue = 0
            For Each r As DataRow In t.Rows
                r("validation") = 0
            Next
        Next
        Dim rel = If(DataSource.Relations.Contains("1"), DataSource.Relations("1"), Nothing)
        Dim seen As New HashSet(Of String)
        For Each h As DataRow In header.Rows
            Dim flags As JournalValidation = JournalValidation.None
            Dim td = Dec(h, "TotalDebit"), tc = Dec(h, "TotalCredit")
            If td <> tc Then flags = flags Or JournalValidation.ToplamTutarBorcAlacakUyusmazligi
            If rel IsNot Nothing Then
                Dim lines = h.GetChildRows(rel)
                If lines.Length = 0 Then flags = flags Or JournalValidation.ToplamSatirSayisiUyusmazligi
                Dim d = lines.Where(Function(l) l("DebitCreditCode").ToString = "D").Sum(Function(l) Dec(l, "amount"))
                Dim c = lines.Where(Function(l) l("DebitCreditCode").ToString <> "D").Sum(Function(l) Dec(l, "amount"))
                If d <> td OrElse c <> tc Then flags = flags Or JournalValidation.ToplamTutarTutarsiz
            End If
            Dim key = h("Tarih").ToString & "|" & h("FisTip").ToString & "|" & h("EntryNumber").ToString & "|" & h("EntryNumberCounter").ToString
            If Not seen.Add(key) Then flags = flags Or JournalValidation.FisNoTekrarliyor
            h("validation") = CInt(flags)
        Next
        MarkDetail(detail, GetVoucherBalanceControlData(), JournalValidation.BakiyeTutarsiz)
        MarkDetail(detail, GetPaymentMethodControlData(), JournalValidation.DigerValidayonHatasi)
        MarkDetail(detail, GetMultipleDocumentTypeControlData(), JournalValidation.DigerValidayonHatasi)
        ' Every line needs its accounts, amount and side.
        For Each r As DataRow In detail.Rows
            Dim flags As JournalValidation = JournalValidation.None
            If Blank(r, "AccountMainID") Then flags = flags Or JournalValidation.NoMainAccountForSubAccount
            If Blank(r, "AccountSubID") Then flags = flags Or JournalValidation.AccountWithoutSubAccount
            If Blank(r, "amount") OrElse Blank(r, "DebitCreditCode") Then flags = flags Or JournalValidation.RequiredFieldsMissing
            If flags <> JournalValidation.None Then r("validation") = CInt(r("validation")) Or flags
        Next
        ' Given line numbers run on without a gap.
        Dim prev As Decimal = 0
        For Each r As DataRow In detail.Rows
            Dim ln = Dec(r, "LineNumber")
            If ln = 0 Then Continue For
            If prev <> 0 AndAlso ln <> prev + 1 Then r("validation") = CInt(r("validation")) Or JournalValidation.SatirNumarasiUyusmuyor
            prev = ln
        Next
        ' The marked entries and lines go to the log (journalLog), each with its reasons.
        Dim bad = header.Select("validation>0").Concat(detail.Select("validation>0")).ToArray
        For Each r In bad
            Dim where = Date.FromOADate(CLng(r("Tarih"))).ToString("dd.MM.yyyy") & " fiş " & r(If(r.Table Is header, "EntryNumber", "DocumentReference")).ToString & " madde " & r(If(r.Table Is header, "EntryNumberCounter", "LineNumberCounter")).ToString
            LogDocument(Document_Info.DocumentId.ToString, DefterType.YevmiyeDefteri, DefterSteps.ValidateBook, MessageType.Err, CInt(r("validation")), where & ": " & GetValidationErrorMessage(CInt(r("validation"))))
        Next
        Return bad.Length = 0
    End Function

    Private Shared Function Blank(ByVal r As DataRow, ByVal col As String) As Boolean
        Return r.Table.Columns.Contains(col) AndAlso (r(col) Is DBNull.Value OrElse r(col).ToString.Trim = "")
    End Function

    Private Shared Function Dec(ByVal r As DataRow, ByVal col As String) As Decimal
        If Not r.Table.Columns.Contains(col) OrElse r(col) Is DBNull.Value Then Return 0
        Return CDec(r(col))
    End Function

    ' Marks the detail lines of the entries a control query returns (postingDate, voucherType,
    ' documentReference, lineNumberCounter).
    Private Shared Sub MarkDetail(ByVal detail As DataTable, ByVal ctrl As DataTable, ByVal flag As JournalValidation)
        If ctrl Is Nothing Then Return
        For Each c As DataRow In ctrl.Rows
            For Each r As DataRow In detail.Rows
                If r("Tarih").ToString = c("postingDate").ToString AndAlso r("FisTip").ToString = c("voucherType").ToString AndAlso
                   r("DocumentReference").ToString = c("documentReference").ToString AndAlso r("LineNumberCounter").ToString = c("lineNumberCounter").ToString Then
                    r("validation") = CInt(r("validation")) Or flag
                End If
            Next
        Next
    End Sub

    ' Sets the period to work on: the month after the last approved one (before any, the chosen or
    ' the first month of the fiscal year). Throws when the company data is missing (7), the last
    ' approved month's flow is unfinished (1), the fiscal year has no period left (34) or the period
    ' has not begun (33).
    Public Sub ValidateJournalPeriod()
        If Entity_Information.FiscalYearStart.ToJulian = 0 Then
            Throw New DefterException(DefterException.ErrorType.EntityError, "İşletme bilgileri (mali yıl başlangıcı) tanımlanmamış, yevmiye dönemi belirlenemiyor!")
        End If
        If Entity_Information.LastJournalPeriodEnd.ToJulian > 0 AndAlso LastPeriodFlowUnfinished() Then
            Throw New DefterException(DefterException.ErrorType.General, Entity_Information.LastJournalPeriodStart.ToDate.ToString("MM.yyyy") & " dönemine ait e-Defter süreci tamamlanmadı, sonraki döneme geçilemiyor.")
        End If
        Dim lastEnd = Entity_Information.LastJournalPeriodEnd.ToJulian
        ' Before any approval the first period is the month the caller chose inside the fiscal year
        ' (the workflow's period list), else the fiscal year's first.
        Dim chosen = Document_Info.PeriodCoveredStart.ToJulian
        If lastEnd = 0 AndAlso chosen >= Entity_Information.FiscalYearStart.ToJulian AndAlso (Entity_Information.FiscalYearEnd.ToJulian = 0 OrElse chosen <= Entity_Information.FiscalYearEnd.ToJulian) Then lastEnd = chosen - 1
        If lastEnd = 0 Then lastEnd = Entity_Information.FiscalYearStart.ToJulian - 1
        If Entity_Information.FiscalYearEnd.ToJulian > 0 AndAlso lastEnd >= Entity_Information.FiscalYearEnd.ToJulian Then
            Throw New DefterException(DefterException.ErrorType.DonemKalmadi, "Mali yılın bütün dönemleri onaylanmış; onaylanacak yevmiye dönemi kalmadı.")
        End If
        Dim start = DefterBasTarih(lastEnd)
        If start > CLng(Int(Today.ToOADate)) Then
            Throw New DefterException(DefterException.ErrorType.DonemBaslamadi, "Onaylanacak yevmiye dönemi (" & Date.FromOADate(start).ToString("MM.yyyy") & ") henüz başlamadı.")
        End If
        Document_Info.PeriodCoveredStart = New glDate(start)
        Document_Info.PeriodCoveredEnd = New glDate(DefterBitTarih(lastEnd))
    End Sub

    ' The workflow panel's flow (SIN EDefterWorkFlow, cleared by its archive step) is the last
    ' approved month's and unfinished while its saved step lies past the approval, or was saved with
    ' that month as its period.
    Private Function LastPeriodFlowUnfinished() As Boolean
        Dim h As New DALHelper(Dal)
        h.Parameters("SSection") = "EDefterWorkFlow"
        Dim stp As Long = DefterSteps.None, period As Long = 0
        For Each r As DataRow In h.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection").Rows
            If r("SEntry").ToString = "LastActivityStep" Then stp = CLng(r("SValue"))
            If r("SEntry").ToString = "LastActivityPeriod" Then period = CLng(r("SValue"))
        Next
        Return stp > DefterSteps.ApproveBook OrElse (stp <> DefterSteps.None AndAlso period > 0 AndAlso DefterBitTarih(period - 1) = Entity_Information.LastJournalPeriodEnd.ToJulian)
    End Function

    ' The period's last entry number, for the period being worked on.
    Public Function GetLastLineNumberCounterOfPeriod() As Integer
        Return GetLastLineNumberCounterOfPeriod(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month)
    End Function

    ' The text of each flag set in a validation value, one a line.
    Public Shared Function GetValidationErrorMessage(ByVal check As Integer) As String
        Dim texts As New List(Of String)
        For Each v As JournalValidation In [Enum].GetValues(GetType(JournalValidation))
            If v <> JournalValidation.None AndAlso (check And v) = v Then texts.Add(ValidationText(v))
        Next
        Return String.Join(vbCrLf, texts)
    End Function

    Private Shared Function ValidationText(ByVal v As JournalValidation) As String
        Select Case v
            Case JournalValidation.ToplamTutarTutarsiz : Return "Fişin toplam tutarı satırlarının toplamı ile tutmuyor."
            Case JournalValidation.ToplamSatirSayisiUyusmazligi : Return "Fişin satırı yok."
            Case JournalValidation.ToplamTutarBorcAlacakUyusmazligi : Return "Fişin borç ve alacak toplamları eşit değil."
            Case JournalValidation.FisNoTekrarliyor : Return "Fiş numarası tekrarlanıyor."
            Case JournalValidation.BakiyeTutarsiz : Return "Belge bazında borç ve alacak tutmuyor."
            Case JournalValidation.SatirNumarasiUyusmuyor : Return "Yevmiye sıra numarası kesintili."
            Case JournalValidation.DigerValidayonHatasi : Return "Fişte birden çok ödeme şekli ya da belge bilgisi var."
            Case JournalValidation.NoMainAccountForSubAccount : Return "Satırın ana hesabı bulunamadı."
            Case JournalValidation.AccountWithoutSubAccount : Return "Satırın alt hesabı tanımlı değil."
            Case JournalValidation.RequiredFieldsMissing : Return "Satırda tutar ya da borç/alacak bilgisi eksik."
            Case Else : Return v.ToString
        End Select
    End Function
#End Region

#Region "Approve"
    ' Runs inside the adapter's transaction, before it numbers the lines: checks the period's totals.
    Public Overridable Sub Approve()
        If RunReadOnly Then Throw New DefterException(DefterException.ErrorType.Onaylamahatasi, "Salt okunur kullanıcı defter onaylayamaz!")
        ValidateTotals()
        LogDocument(Document_Info.DocumentId.ToString, DefterType.YevmiyeDefteri, DefterSteps.ApproveBook, MessageType.Info, 0, Document_Info.PeriodCoveredStart.ToString & " - " & Document_Info.PeriodCoveredEnd.ToString & " onaylanıyor.")
    End Sub

    ' Called after the adapter has numbered and reloaded a part: records its counters.
    Public Overridable Sub ApproveByLineNumberCounter(ByVal basMaddeNo As Integer, ByVal bitMaddeNo As Integer)
        If basMaddeNo > 0 Then
            Document_Info.LineNumberCounterStart = basMaddeNo
            Document_Info.LineNumberCounterEnd = bitMaddeNo
        End If
    End Sub

    ' Sets the month's period; the adapter then numbers the lines unless it finds them numbered, and
    ' the approval it runs records the period in parts (InsertJournalParts).
    Public Overridable Sub ApproveAndAutoSplit(ByVal journalPeriodYear As Integer, ByVal journalPeriodMonth As Integer)
        Dim jul = CLng(Int(New Date(journalPeriodYear, journalPeriodMonth, 1).ToOADate)) - 1
        Document_Info.PeriodCoveredStart = New glDate(DefterBasTarih(jul))
        Document_Info.PeriodCoveredEnd = New glDate(DefterBitTarih(jul))
        _autoSplitStart = Document_Info.PeriodCoveredStart.ToJulian
    End Sub

    ' Records the approved period: entityInformation's last period and numbers, and a
    ' documentInformation row for each part of the book; runs on the adapter's open transaction.
    Public Sub UpdateJournalInformation(ByVal lastLineNumber As Decimal, ByVal lastLineNumberCounter As Long)
        Dim h As New DALHelper(Dal)
        Dim uniqueId = Entity_Information.LastJournalUniqueId + 1
        Dim docId = h.ExecuteScalar("SELECT MAX(documentId) FROM documentInformation")
        Document_Info.DocumentId = If(docId Is Nothing OrElse docId Is DBNull.Value, 0, CInt(docId)) + 1
        Document_Info.UniqueID = uniqueId
        Document_Info.LineNumberEnd = lastLineNumber
        uniqueId = InsertJournalParts(lastLineNumber, CInt(lastLineNumberCounter), uniqueId)
        Document_Info.UniqueID = uniqueId
        h.Parameters.Clear()
        h.Parameters("lastJournalLineNumber") = lastLineNumber
        h.Parameters("lastJournalLineNumberCounter") = lastLineNumberCounter
        h.Parameters("lastJournalUniqueId") = uniqueId
        h.Parameters("lastJournalPeriodStart") = Document_Info.PeriodCoveredStart.ToJulian
        h.Parameters("lastJournalPeriodEnd") = Document_Info.PeriodCoveredEnd.ToJulian
        h.Parameters("batchID") = Entity_Information.BatchID
        h.ExecuteNonQuery("UPDATE entityInformation SET lastJournalLineNumber=@lastJournalLineNumber,lastJournalLineNumberCounter=@lastJournalLineNumberCounter,lastJournalUniqueId=@lastJournalUniqueId,lastJournalPeriodStart=@lastJournalPeriodStart,lastJournalPeriodEnd=@lastJournalPeriodEnd WHERE ISNULL(batchID,'')=@batchID")
        Entity_Information.LastJournalLineNumber = lastLineNumber
        Entity_Information.LastJournalLineNumberCounter = lastLineNumberCounter
        Entity_Information.LastJournalUniqueId = uniqueId
        Entity_Information.LastJournalPeriodStart = New glDate(Document_Info.PeriodCoveredStart.ToJulian)
        Entity_Information.LastJournalPeriodEnd = New glDate(Document_Info.PeriodCoveredEnd.ToJulian)
        _status = DefterStatus.Approved
    End Sub

    ' One documentInformation row for an approved journal part; its documentId is the part number
    ' (0 for a book of one part), as the book's file name and the upload's checks have it.
    Protected Sub InsertDocumentInformation(ByVal lastLineNumber As Decimal, ByVal lastLineNumberCounter As Integer, ByVal uniqueId As Integer, ByVal partNo As Integer, ByVal periodStart As Long, ByVal periodEnd As Long)
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("uniqueID") = "YEV" & Date.FromOADate(periodStart).Year.ToString("0000") & uniqueId.ToString("000000")
        h.Parameters("entityIdentifier") = Entity_Information.XbrlIdentifier
        h.Parameters("entriesType") = DefterType.YevmiyeDefteri.ToString
        h.Parameters("entriesComment") = If(Document_Info.EntriesComment, "")
        h.Parameters("periodCoveredStart") = periodStart
        h.Parameters("periodCoveredEnd") = periodEnd
        h.Parameters("lastJournalLineNumber") = lastLineNumber
        h.Parameters("lastJournalLineNumberCounter") = lastLineNumberCounter
        h.Parameters("documentId") = partNo
        h.Parameters("documentStatus") = CInt(DefterStatus.Approved)
        h.Parameters("createdVia") = CInt(Document_Info.CreatedVia)
        h.Parameters("divisionMethod") = CInt(Document_Info.DivisionMethod)
        h.Parameters("sourceApplication") = Generics.ApplicationVersion
        h.Parameters("creationDate") = CLng(Int(Now.ToOADate))
        h.Parameters("creator") = If(Document_Info.Creator, "")
        h.ExecuteNonQuery("INSERT INTO documentInformation (batchID,uniqueID,entityIdentifier,entriesType,entriesComment,periodCoveredStart,periodCoveredEnd,lastJournalLineNumber,lastJournalLineNumberCounter,documentId,documentStatus,createdVia,divisionMethod,sourceApplication,creationDate,creator) VALUES (@batchID,@uniqueID,@entityIdentifier,@entriesType,@entriesComment,@periodCoveredStart,@periodCoveredEnd,@lastJournalLineNumber,@lastJournalLineNumberCounter,@documentId,@documentStatus,@createdVia,@divisionMethod,@sourceApplication,@creationDate,@creator)")
    End Sub

    ' Takes back the last approval: drops its documentInformation row and rewinds entityInformation
    ' to the book before it (Entity_Information follows, as the adapter reads it afterwards).
    Public Overridable Sub DeleteOnay()
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("entriesType") = DefterType.YevmiyeDefteri.ToString
        Dim dt = h.ExecuteDataTable("SELECT TOP 1 uniqueID FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND entriesType=@entriesType ORDER BY periodCoveredEnd DESC, documentId DESC", "")
        If dt.Rows.Count = 0 Then Return
        DeleteOnayFromWorkFlowPanel(dt.Rows(0)(0).ToString)
    End Sub

    Public Overridable Sub DeleteOnayFromWorkFlowPanel(ByVal uniqueIDStr As String)
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("entriesType") = DefterType.YevmiyeDefteri.ToString
        h.Parameters("uniqueID") = uniqueIDStr
        h.ExecuteNonQuery("DELETE FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@uniqueID")
        Dim prev = h.ExecuteDataTable("SELECT TOP 1 * FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND entriesType=@entriesType ORDER BY periodCoveredEnd DESC, documentId DESC", "")
        If prev.Rows.Count > 0 Then
            Dim r = prev.Rows(0)
            Entity_Information.LastJournalPeriodStart = New glDate(CLng(r("periodCoveredStart")))
            Entity_Information.LastJournalPeriodEnd = New glDate(CLng(r("periodCoveredEnd")))
            Entity_Information.LastJournalLineNumber = CDec(r("lastJournalLineNumber"))
            Entity_Information.LastJournalLineNumberCounter = CLng(r("lastJournalLineNumberCounter"))
            Dim u = r("uniqueID").ToString
            Entity_Information.LastJournalUniqueId = If(u.Length > 7 AndAlso IsNumeric(u.Substring(7)), CInt(u.Substring(7)), 0)
        Else
            Entity_Information.LastJournalPeriodStart = New glDate(0)
            Entity_Information.LastJournalPeriodEnd = New glDate(0)
            Entity_Information.LastJournalLineNumber = 0
            Entity_Information.LastJournalLineNumberCounter = 0
            Entity_Information.LastJournalUniqueId = 0
        End If
        h.Parameters("lastJournalLineNumber") = Entity_Information.LastJournalLineNumber
        h.Parameters("lastJournalLineNumberCounter") = Entity_Information.LastJournalLineNumberCounter
        h.Parameters("lastJournalUniqueId") = Entity_Information.LastJournalUniqueId
        h.Parameters("lastJournalPeriodStart") = Entity_Information.LastJournalPeriodStart.ToJulian
        h.Parameters("lastJournalPeriodEnd") = Entity_Information.LastJournalPeriodEnd.ToJulian
        h.ExecuteNonQuery("UPDATE entityInformation SET lastJournalLineNumber=@lastJournalLineNumber,lastJournalLineNumberCounter=@lastJournalLineNumberCounter,lastJournalUniqueId=@lastJournalUniqueId,lastJournalPeriodStart=@lastJournalPeriodStart,lastJournalPeriodEnd=@lastJournalPeriodEnd WHERE ISNULL(batchID,'')=@batchID")
        _status = DefterStatus.Empty
    End Sub
#End Region

#Region "Report berat, tax detail and document status"
    Public Function YevmiyeDonemi_201901_Ve_Sonrasi_DefterRaporuBerati() As Boolean
        Return Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month)
    End Function

    ' True when the tax-detail accounts moved in the month of the period.
    Public Function VergiDetayHareketiVarMi() As Boolean
        Dim dt = GetVergiDetayOnly()
        Return dt IsNot Nothing AndAlso dt.Rows.Count > 0
    End Function

    ' The month's debit and credit sums of the tax-detail accounts (AccountMainID,
    ' AccountMainDescription, amount, DebitCreditCode), as the adapter reads them.
    Public Function GetVergiDetayOnly() As DataTable
        Return LoadVergiDetay()
    End Function

    ' Sets the status of the given documentInformation rows (keeping the one before).
    Public Sub UpdateDocumentInfo_With_Status(ByVal documents As DataTable, ByVal status As DefterStatus)
        If documents Is Nothing Then Return
        Dim h As New DALHelper(Dal)
        For Each r As DataRow In documents.Rows
            h.Parameters("documentStatus") = CInt(status)
            h.Parameters("uniqueID") = r("uniqueID").ToString
            h.Parameters("batchID") = If(documents.Columns.Contains("batchID"), r("batchID").ToString, Entity_Information.BatchID)
            h.ExecuteNonQuery("UPDATE documentInformation SET previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID")
        Next
    End Sub

#End Region

End Class
