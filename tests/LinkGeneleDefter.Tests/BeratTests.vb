Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Xml
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The panel's "Berat Oluştur" (frmDefterWorkFlow's own CreateBerat) after its book steps have made and
' signed the next approved period of the first seeded company (a 2024 period: with the report berat).
<Collection("StandIns")>
Public Class BeratTests
    ''' <summary>
    ''' These are shared across test instances, so the constructor approves, builds and signs the
    ''' period only once, and every test works on that same period.
    ''' </summary>
    Private Shared _first As Date
    Private Shared _panel As frmDefterWorkFlow
    Private ReadOnly _db As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))

    Public Sub New(s As StandIns)
        ScreenSetup.Join(s.Work)
        ' Later instances only join the work folder and reuse the prepared panel and period.
        If _panel IsNot Nothing Then Return
        Dim master As New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
        master.Parameters("s") = "EDefterPath_" & Defter.DefterType.Kebir.ToString
        master.Parameters("v") = ScreenSetup.Archive
        ' Only the 'root' entry of the ledger path section is replaced; other entries in that
        ' section stay as they are.
        master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@s AND SEntry='root'")
        master.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES (@s, 'root', @v)")
        ' The period approved as the panel's Approve leaves it.
        Dim jo = Generics.JournalObject, lo = Generics.LedgerObject
        ' The first entityInformation row is the first seeded company, loaded into both the
        ' journal and the ledger objects.
        Dim row = _db.ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        jo.Entity_Information.Load(row)
        lo.Entity_Information.Load(row)
        ' ValidateJournalPeriod sets PeriodCoveredStart to the next period, whose first day
        ' becomes _first. The ledger then copies the approved bounds.
        jo.ValidateJournalPeriod()
        _first = jo.Document_Info.PeriodCoveredStart.ToDate
        jo.ApproveAndAutoSplit(_first.Year, _first.Month)
        lo.Document_Info.PeriodCoveredStart = jo.Document_Info.PeriodCoveredStart
        lo.Document_Info.PeriodCoveredEnd = jo.Document_Info.PeriodCoveredEnd
        ' The PIN is set on both signers, since SignBooks signs journal and ledger parts.
        jo.XadesSigner.smartCardPin = StandIns.Pin
        lo.XadesSigner.smartCardPin = StandIns.Pin
        _panel = New frmDefterWorkFlow()
        Ui.SetField(_panel, "_periodYear", _first.Year)
        Ui.SetField(_panel, "_periodMonth", _first.Month)
        ' as a step button does before its step runs
        Run("ResumeWorkFlow")
        Run("CreateJournal")
        Run("CreateLedger")
        Run("SignBooks")
    End Sub

    ''' <summary>
    ''' This calls a parameterless private method of the shared panel by name.
    ''' </summary>
    Private Shared Sub Run(name As String)
        Ui.Invoke(_panel, name)
    End Sub

    ''' <summary>
    ''' The parts lie within the month: the end is AddMonths(1).AddDays(-1), for example the 30th
    ''' when the month has 30 days. Ordering by type puts journal rows before ledger rows.
    ''' </summary>
    Private Function Parts() As DataRow()
        _db.Parameters("s") = CLng(_first.ToOADate)
        _db.Parameters("e") = CLng(_first.AddMonths(1).AddDays(-1).ToOADate)
        Return _db.ExecuteDataTable("SELECT * FROM documentInformation WHERE periodCoveredStart>=@s AND periodCoveredEnd<=@e AND entriesType IN ('journal','ledger') ORDER BY entriesType, uniqueID").Select()
    End Function

    ''' <summary>
    ''' The signature must validate before the document is returned for its content to be checked.
    ''' </summary>
    Private Shared Function Signed(file As String) As XmlDocument
        Assert.True(Generics.JournalObject.XadesSigner.validateSignature(file))
        Dim doc As New XmlDocument
        doc.Load(file)
        Return doc
    End Function

    ''' <summary>
    ''' This is base64 of the file's SHA-256, the form the berat's defterHash carries.
    ''' </summary>
    Private Shared Function Hash(path As String) As String
        Using sha = SHA256.Create()
            Return Convert.ToBase64String(sha.ComputeHash(File.ReadAllBytes(path)))
        End Using
    End Function

    <Fact>
    Public Sub Panel_makes_a_signed_berat_of_each_part_the_trial_balance_of_the_period_and_the_report_berat()
        Run("CreateBerat")

        Dim rows = Parts()
        Assert.Equal(2, rows.Select(Function(r) r("entriesType").ToString).Distinct.Count)
        For Each r In rows
            Assert.Equal(CInt(Defter.DefterStatus.BeratCreated), CInt(r("documentStatus")))
            Dim book = Path.Combine(r("documentPath").ToString, r("documentName").ToString)
            Assert.Equal(Path.GetFileName(book).Replace("-Y-", "-YB-").Replace("-K-", "-KB-"), r("beratName").ToString)
            Dim berat = Signed(Path.Combine(r("documentPath").ToString, r("beratName").ToString))
            ' The berat's documentInfo uniqueID, its defterHash and its segment uniqueID (the
            ' row's UUID in upper case) tie it to one part.
            Assert.Equal(r("uniqueID").ToString, berat.SelectSingleNode("//*[local-name()='documentInfo']/*[local-name()='uniqueID']").InnerText)
            Assert.Equal(Hash(book), berat.SelectSingleNode("//*[local-name()='defterHash']").InnerText)
            Assert.Equal(r("UUID").ToString.ToUpperInvariant, berat.SelectSingleNode("//*[local-name()='segment']/*[local-name()='uniqueID']").InnerText)
        Next

        ' The month's BalanceSheet totals and details both carry the ERP journal's debit and credit.
        _db.Parameters("s") = CLng(_first.ToOADate)
        _db.Parameters("e") = CLng(_first.AddMonths(1).AddDays(-1).ToOADate)
        ' BorcAlacak 0 lines are summed as debit and 1 as credit, over the same OLE date window as
        ' Parts.
        Dim erp = _db.ExecuteDataTable("SELECT SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE 0 END) AS d, SUM(CASE WHEN MHS004_BorcAlacak=1 THEN MHS004_Tutar ELSE 0 END) AS c FROM MHS004 WHERE MHS004_IslemTarihi>=@s AND MHS004_IslemTarihi<=@e").Rows(0)
        ' BalanceSheet keeps balanceDate as a date, so these parameters are Date values, unlike
        ' the OLE numbers used for the ERP.
        _db.Parameters("a") = _first
        _db.Parameters("b") = _first.AddMonths(1).AddDays(-1)
        Dim sheet = _db.ExecuteDataTable("SELECT accountType, SUM(debit) AS d, SUM(credit) AS c FROM BalanceSheet WHERE balanceDate>=@a AND balanceDate<=@b GROUP BY accountType ORDER BY accountType").Select()
        Assert.Equal(2, sheet.Length)
        Assert.All(sheet, Sub(t)
                              Assert.Equal(CDec(erp("d")), CDec(t("d")))
                              Assert.Equal(CDec(erp("c")), CDec(t("c")))
                          End Sub)

        ' The report berat lists every part with its book's hash.
        Dim report = Generics.JournalObject.TrialBalanceObject.BeratName
        Assert.Matches("-" & _first.ToString("yyyyMM") & "-DR-\d{6}\.xml$", report)
        ' The dictionary maps each listed part's uniqueID to its hash; a duplicated uniqueID would
        ' make ToDictionary throw.
        Dim listed = Signed(report).SelectNodes("//*[local-name()='defter']").Cast(Of XmlElement).ToDictionary(Function(e) e.GetAttribute("uniqueID"), Function(e) e.GetAttribute("defterHash"))
        Assert.Equal(rows.Length, listed.Count)
        Assert.All(rows, Sub(r) Assert.Equal(Hash(Path.Combine(r("documentPath").ToString, r("documentName").ToString)), listed(r("uniqueID").ToString)))
    End Sub

    <Fact>
    Public Sub Changed_trial_balance_and_a_missing_berat_are_caught_and_the_panel_makes_the_berat_again()
        ' Each test makes the berat itself, because the order in which the tests run is not fixed.
        Run("CreateBerat")
        Dim jo = Generics.JournalObject, lo = Generics.LedgerObject
        Assert.True(jo.TrialBalanceObject.CompareEntryDetailsWith_BalanceSheet())
        Assert.True(jo.CompareEntryDetailsWith_BalanceSheet_Journal())
        _db.Parameters("a") = _first
        _db.Parameters("b") = _first.AddMonths(1)
        ' Every debit in the month is raised by 1, so both comparisons must now throw.
        _db.ExecuteNonQuery("UPDATE BalanceSheet SET debit=debit+1 WHERE balanceDate>=@a AND balanceDate<@b")
        Assert.Throws(Of DefterException)(Sub() jo.TrialBalanceObject.CompareEntryDetailsWith_BalanceSheet())
        Assert.Throws(Of DefterException)(Sub() jo.CompareEntryDetailsWith_BalanceSheet_Journal())

        ' A ledger part without its berat stops the report berat until the panel makes it again.
        Dim ledger = Parts().First(Function(r) r("entriesType").ToString = "ledger")
        ' The numeric part follows the seven-character prefix of three letters and four year
        ' digits; for example, "KEB2019000003" gives 3.
        lo.Document_Info.UniqueID = CInt(ledger("uniqueID").ToString.Substring(7))
        lo.DeleteBerat()
        Assert.False(File.Exists(Path.Combine(ledger("documentPath").ToString, ledger("beratName").ToString)))
        ' With the berat flag (the second argument) set, the check throws while a ledger berat is
        ' missing.
        Assert.Throws(Of DefterException)(Sub() jo.CheckBookConsistency_For_CreatePackageSendDownload(False, True, False, False, False, False, 0))
        Run("CreateBerat")
        ' After CreateBerat runs again, the berat check passes and the trial balance compares
        ' equal, despite the debit change above.
        Assert.True(jo.CheckBookConsistency_For_CreatePackageSendDownload(False, True, False, False, False, False, 0))
        Assert.True(jo.TrialBalanceObject.CompareEntryDetailsWith_BalanceSheet())
    End Sub

End Class
