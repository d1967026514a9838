Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The panel's "Defter Oluştur" and "Defter İmzala" steps (frmDefterWorkFlow's own CreateJournal,
' CreateLedger and SignBooks) on the next approved period of the first seeded company.
<Collection("StandIns")>
Public Class BookTests
    ''' <summary>
    ''' This namespace holds the gl-cor elements read from the books: entryDetail, amount,
    ''' debitCreditCode and lineNumber.
    ''' </summary>
    Private Const Cor = "http://www.xbrl.org/int/gl/cor/2006-10-25"
    Private ReadOnly _s As StandIns

    ''' <summary>
    ''' Runs before each test: it replaces the whole ledger path section with a single 'root' entry,
    ''' then sets the folder levels for the ledger type.
    ''' </summary>
    Public Sub New(s As StandIns)
        _s = s
        ScreenSetup.Join(s.Work)
        ' the ledger's archive folder, as frmDefinitions saves it ("EDefterPath_" & DefterType)
        Dim master As New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
        master.Parameters("s") = "EDefterPath_" & Defter.DefterType.Kebir.ToString
        master.Parameters("v") = ScreenSetup.Archive
        master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@s")
        master.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES (@s, 'root', @v)")
        ScreenSetup.SetFolderLevels(Defter.DefterType.Kebir.ToString)
    End Sub

    ' Approves the company's next period as the panel's Approve does; returns its first day.
    Private Shared Function ApproveNextPeriod() As Date
        Dim jo = Generics.JournalObject, lo = Generics.LedgerObject
        Dim detail As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        Dim row = detail.ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        jo.Entity_Information.Load(row)
        lo.Entity_Information.Load(row)
        ' The start is reset before ValidateJournalPeriod, which then sets the period that is read
        ' back as its first day.
        jo.Document_Info.PeriodCoveredStart = New Defter.glDate(0)
        jo.ValidateJournalPeriod()
        Dim first = jo.Document_Info.PeriodCoveredStart.ToDate
        ' The division method is set before ApproveAndAutoSplit, which splits the approved month
        ' into parts.
        jo.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.eDefterDesktop
        jo.ApproveAndAutoSplit(first.Year, first.Month)
        lo.Document_Info.PeriodCoveredStart = jo.Document_Info.PeriodCoveredStart
        lo.Document_Info.PeriodCoveredEnd = jo.Document_Info.PeriodCoveredEnd
        Return first
    End Function

    ''' <summary>
    ''' This uses the same whole-month OLE date window as BeratTests, filtered by the type's enum
    ''' name.
    ''' </summary>
    Private Shared Function Rows(first As Date, type As Defter.DefterType) As DataRow()
        Dim h As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        h.Parameters("s") = CLng(first.ToOADate)
        h.Parameters("e") = CLng(first.AddMonths(1).AddDays(-1).ToOADate)
        h.Parameters("t") = type.ToString
        Return h.ExecuteDataTable("SELECT * FROM documentInformation WHERE periodCoveredStart>=@s AND periodCoveredEnd<=@e AND entriesType=@t ORDER BY uniqueID").Select()
    End Function

    <Fact>
    Public Sub Panel_creates_and_signs_the_journal_and_ledger_of_each_part_with_every_entry_once_and_keeps_them_when_run_again()
        ' parts of at most six lines, so that the month is approved in several parts
        Generics.MaxDefterKayitSayisi = 6
        Dim first As Date
        Try
            first = ApproveNextPeriod()
        Finally
            Generics.MuhasebeDal_Helper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='General' AND SEntry='MaxDefterKayitSayisi'")
        End Try
        Dim panel As New frmDefterWorkFlow()
        Ui.SetField(panel, "_periodYear", first.Year)
        Ui.SetField(panel, "_periodMonth", first.Month)
        ' the PIN frmMain's start took from the card
        Generics.JournalObject.XadesSigner.smartCardPin = StandIns.Pin
        Generics.LedgerObject.XadesSigner.smartCardPin = StandIns.Pin

        Ui.Invoke(panel, "CreateJournal")
        Ui.Invoke(panel, "CreateLedger")
        Dim journals = Rows(first, Defter.DefterType.Yevmiye), ledgers = Rows(first, Defter.DefterType.Kebir)
        ' More than one journal part shows that the six-line limit split the month, and every
        ' ledger part pairs with a journal part.
        Assert.True(journals.Length > 1)
        Assert.Equal(journals.Length, ledgers.Length)
        Assert.All(journals.Concat(ledgers), Sub(r) Assert.Equal(CInt(Defter.DefterStatus.Approved), CInt(r("documentStatus"))))

        ' a step button resumes the flow before its step runs
        Ui.Invoke(panel, "ResumeWorkFlow")
        ' A journal part failing the rule check is not signed: the step stops with KebirTasdikAsamasi, its errors kept.
        Dim broken = Path.Combine(journals(0)("documentPath").ToString, journals(0)("documentName").ToString)
        Dim written = File.ReadAllText(broken)
        ' Every D code in the first journal part is turned into C, so its debit and credit no
        ' longer balance. The original text is restored before signing again.
        File.WriteAllText(broken, written.Replace(">D</gl-cor:debitCreditCode>", ">C</gl-cor:debitCreditCode>"))
        Dim failed = Assert.Throws(Of DefterException)(Sub() Ui.Invoke(panel, "SignBooks"))
        Assert.Equal(CInt(DefterException.ErrorType.KebirTasdikAsamasi), CInt(failed.ExceptionId))
        ' The check's error text stays on the journal object after the step throws.
        Assert.Contains("borç toplamı", Generics.JournalObject.SchematronError)
        File.WriteAllText(broken, written)
        Ui.Invoke(panel, "SignBooks")
        ' Run again, the step leaves the signed parts as they are.
        Ui.Invoke(panel, "CreateJournal")
        Ui.Invoke(panel, "CreateLedger")

        ' The ERP's lines of the period: count and debit/credit sums.
        Dim erp As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        erp.Parameters("s") = CLng(first.ToOADate)
        erp.Parameters("e") = CLng(first.AddMonths(1).AddDays(-1).ToOADate)
        Dim expected = erp.ExecuteDataTable("SELECT COUNT(*) AS n, SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE 0 END) AS d, SUM(CASE WHEN MHS004_BorcAlacak=1 THEN MHS004_Tutar ELSE 0 END) AS c FROM MHS004 WHERE MHS004_IslemTarihi>=@s AND MHS004_IslemTarihi<=@e").Rows(0)

        ' Within each book type, the entry lines of all parts are gathered so that together they
        ' can be compared with the ERP's lines.
        For Each book In {Rows(first, Defter.DefterType.Yevmiye), Rows(first, Defter.DefterType.Kebir)}
            Dim lines As New List(Of XmlElement)
            For Each r In book
                Assert.Equal(CInt(Defter.DefterStatus.Signed), CInt(r("documentStatus")))
                Dim file = Path.Combine(r("documentPath").ToString, r("documentName").ToString)
                Assert.Matches("^" & StandIns.Vkn & "-" & first.ToString("yyyyMM") & "-[YK]-\d{6}\.xml$", Path.GetFileName(file))
                Dim doc As New XmlDocument With {.PreserveWhitespace = True}
                doc.Load(file)
                lines.AddRange(doc.GetElementsByTagName("entryDetail", Cor).Cast(Of XmlElement))
                Assert.True(Generics.JournalObject.XadesSigner.validateSignature(file))
                Assert.NotEmpty(doc.GetElementsByTagName("creator", "http://www.xbrl.org/int/gl/bus/2006-10-25")(0).InnerText)
                ' An empty string from either control means the file passed that check.
                Assert.Equal("", Link.Genel.Schematron.Control.SchemaControl(file))
                Assert.Equal("", Link.Genel.Schematron.Control.SchematronControl(file))
            Next
            ' Amounts are parsed with the invariant culture, so "1234.50" reads the same under any
            ' locale.
            Dim amount = Function(code As String) lines.Where(Function(l) l("debitCreditCode", Cor).InnerText = code).Sum(Function(l) Decimal.Parse(l("amount", Cor).InnerText, Globalization.CultureInfo.InvariantCulture))
            Assert.Equal(CInt(expected("n")), lines.Count)
            ' Distinct line numbers, together with the count check, show that every ERP line
            ' appears exactly once across the parts.
            Assert.Equal(lines.Count, lines.Select(Function(l) l("lineNumber", Cor).InnerText).Distinct().Count())
            Assert.Equal(CDec(expected("d")), amount("D"))
            Assert.Equal(CDec(expected("c")), amount("C"))
        Next

        ' The book reads back into the adapter's tables as the book viewer opens it (modMain).
        Dim j = Rows(first, Defter.DefterType.Yevmiye)(0)
        ' The factory's journal object deserializes the first part into its DataSource tables.
        Dim reader = DefterFactory.CreateJournalObject()
        reader.DeSerialize(Generics.LoadSafeXMLFile(Path.Combine(j("documentPath").ToString, j("documentName").ToString)))
        Dim header = reader.DataSource.Tables(0)
        Assert.NotEmpty(header.Rows)
        ' For each header row, TotalDebit must equal the sum of its D lines, reached through the
        ' relation named "1".
        Assert.All(header.Rows.Cast(Of DataRow), Sub(h) Assert.Equal(CDec(h("TotalDebit")), h.GetChildRows("1").Where(Function(l) l("DebitCreditCode").ToString = "D").Sum(Function(l) CDec(l("amount")))))
    End Sub

End Class
