Imports System.Windows.Forms
Imports Infragistics.Documents.Excel
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The ledger screen (frmLedger, KEBIR_DEFTER) and a book of the archive in frmJournal / frmLedger
' (modMain.ShowDefter), opened as frmMain opens them, in an MDI host, on a month approved for the test.
<Collection("StandIns")>
Public Class LedgerScreenTests
    Private ReadOnly _s As StandIns

    Public Sub New(s As StandIns)
        ScreenSetup.Join(s.Work)
        _s = s
    End Sub

    ' A handler run as the user clicks its item, each dialog answered Yes; returns the messages shown.
    Private Shared Function Click(f As Form, handler As String, Optional item As String = Nothing) As List(Of Object)
        Return Ui.WithDialogs(Sub() Ui.Invoke(f, handler, If(item Is Nothing, Nothing, Ui.Member(f, item)), EventArgs.Empty), Function(t) DialogResult.Yes)
    End Function

    ' Runs body on the next month approved on the journal screen (YEVMIYE_DEFTER), the company and
    ' books as a fresh start has them (no earlier book's origin kept) and the card's PIN remembered as
    ' frmSmartCardPin keeps it; the approval is taken back through the same screen's delete afterwards.
    Private Shared Sub OnAFreshMonth(body As Action(Of frmJournal))
        Dim books = {Generics.JournalObject, Generics.LedgerObject}
        Dim via = books.Select(Function(b) b.Document_Info.CreatedVia).ToArray()
        ScreenSetup.FreshStart()
        Dim was = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian
        Dim journal = Ui.Opened(New frmJournal())
        Try
            ScreenSetup.WithPin(Sub()
                                    Assert.Contains("Yevmiye onaylandı!", Click(journal, "mnuToolDefterOnayla_Click"))
                                    body(journal)
                                End Sub)
        Finally
            Click(journal, "mnuToolDefterSil_Click")
            journal.MdiParent.Close()
            books(0).Document_Info.CreatedVia = via(0)
            books(1).Document_Info.CreatedVia = via(1)
        End Try
        Assert.Equal(was, Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian)
    End Sub

    Private Shared Function Grid(f As Form) As LinkGrid
        Return CType(Ui.Member(f, "grdListe"), LinkGrid)
    End Function

    Private Shared Function Sum(book As Defter, code As String) As Decimal
        Return CDec(book.DataSource.Tables("Detail").Compute("SUM(amount)", "DebitCreditCode='" & code & "'"))
    End Function

    <Fact>
    Public Sub The_period_list_shows_the_approved_month_and_refresh_loads_its_accounts_with_the_footer_totals()
        OnAFreshMonth(AddressOf PeriodList)
    End Sub

    Private Sub PeriodList(j As frmJournal)
        Dim month = Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToDate
        Dim f = Ui.Opened(New frmLedger(), j.MdiParent)
        Dim cbo = Ui.Member(f, "cboDefterDonem")
        Assert.StartsWith(month.ToString("yyyy MMMM - "), CStr(cbo.SelectedItem.DisplayText))
        Dim lo = Generics.LedgerObject
        Assert.Equal(month, lo.Document_Info.PeriodCoveredEnd.ToDate)
        Assert.True(Grid(f).Rows.Count > 0)
        Assert.Equal(lo.DataSource.Tables("Header").Rows.Count, Grid(f).Rows.Count)
        Assert.Equal(Sum(lo, "D"), CDec(Grid(f).Rows.SummaryValues("TotalDebit").Value))
        Assert.Equal(Sum(lo, "C"), CDec(Grid(f).Rows.SummaryValues("TotalCredit").Value))

        ' The footer's calculator on a ledger without credit lines totals that side 0.
        Dim debitsOnly = lo.DataSource.Copy()
        For Each r In debitsOnly.Tables("Detail").Select("DebitCreditCode='C'")
            r.Delete()
        Next
        Dim credit As New frmLedger.SummaryCalculator(debitsOnly, "C")
        credit.BeginCustomSummary(Nothing, Nothing)
        credit.AggregateCustomSummary(Nothing, Nothing)
        Assert.Equal(0D, CDec(credit.EndCustomSummary(Nothing, Nothing)))

        ' Refresh: an end before the start is refused; the month's first half loads fewer lines.
        Dim bit = Ui.Member(f, "dteBitTar")
        bit.DateTime = month.AddMonths(-1)
        Assert.Contains("Başlangıç tarihi bitiş tarihinden büyük olamaz giriniz!", Click(f, "toolRefresh_Click"))
        Dim all = lo.DataSource.Tables("Detail").Rows.Count
        bit.DateTime = New Date(month.Year, month.Month, 15)
        Click(f, "toolRefresh_Click")
        Assert.Equal(New Date(month.Year, month.Month, 15), lo.Document_Info.PeriodCoveredEnd.ToDate)
        Assert.True(lo.DataSource.Tables("Detail").Rows.Count < all)
        Assert.Equal(Sum(lo, "D"), CDec(Grid(f).Rows.SummaryValues("TotalDebit").Value))
    End Sub

    <Fact>
    Public Sub The_tool_actions_save_make_send_download_and_delete_the_ledger_and_its_berat()
        OnAFreshMonth(AddressOf ToolActions)
    End Sub

    Private Sub ToolActions(j As frmJournal)
        Dim f = Ui.Opened(New frmLedger(), j.MdiParent)
        Dim lo = Generics.LedgerObject
        Assert.Contains($"""{IO.Path.GetFileName(lo.FileName)}"" Kebir Defteri kaydedildi!", Click(f, "mnuToolDefterKaydet_Click"))
        Dim book = lo.FileName
        Assert.True(lo.XadesSigner.validateSignature(book))
        Assert.EndsWith("[İmzalandı]", f.Text)

        Assert.Contains($"""{IO.Path.GetFileName(lo.BeratName)}"" Kebir Defteri Berat dosyası oluşturuldu!", Click(f, "mnuToolBeratKaydet_Click", "mnuToolBeratKaydet"))
        Assert.Equal(Defter.DefterStatus.BeratCreated, lo.Status)
        ' Again with a time stamp (the time-stamp server of ArchiveTests' stand-ins), over the one made.
        Using New ArchiveTests(_s)
            Dim shown = Click(f, "mnuToolBeratKaydet_Click", "mnuToolBeratKaydetWithTS")
            Assert.Contains("beratı oluşturulmuş!", CStr(shown(0)))
            Assert.Contains($"""{IO.Path.GetFileName(lo.BeratName)}"" Kebir Defteri Berat dosyası zaman damgasıyla oluşturuldu!", shown)
        End Using
        Assert.True(lo.XadesSigner.validateSignature(lo.BeratName))

        Assert.Contains("Kebir Defter Beratı başarıyla GİB'e gönderildi!", Click(f, "mnuToolBeratGonder_Click"))
        Assert.Equal(Defter.DefterStatus.Sent_To_GIB, lo.Status)
        ' Sent, the berat downloads only once GİB's answer is asked for (frmDefterHistory's query).
        Assert.Contains("Kebir beratı gönderilmemiş!", Click(f, "mnuToolBeratIndir_Click"))
        lo.BeratDurumSorgulaGIB(False, False)
        Assert.Contains("GİB onaylı Kebir Defter Beratı indirildi, arşivleme yapabilirsiniz.", Click(f, "mnuToolBeratIndir_Click"))
        Assert.True(IO.File.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(book), "GIB-" & IO.Path.GetFileName(lo.BeratName))))
        ' A book the panel made is turned to the rollback screen with a warning.
        Dim via = lo.Document_Info.CreatedVia
        lo.Document_Info.CreatedVia = Defter.DefterCreatedVia.WizardV2
        Assert.EndsWith("""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.", CStr(Click(f, "mnuToolBeratIndir_Click").Single()))
        lo.Document_Info.CreatedVia = via

        ' A berat GİB approved is deleted after three more confirmations.
        Dim deleted = Click(f, "mnuToolBeratSil_Click")
        Assert.Equal(5, deleted.Count)
        Assert.Equal("Kebir Defteri beratı silindi!", deleted.Last())
        Assert.False(IO.File.Exists(lo.BeratName))
        Assert.Equal(Defter.DefterStatus.Signed, lo.Status)

        Assert.Contains("Kebir Defteri silindi!", Click(f, "mnuToolDefterSil_Click"))
        Assert.False(IO.File.Exists(book))
        Assert.Equal(Defter.DefterStatus.Empty, lo.Status)
    End Sub

    ' The journal screen: a month the panel made is turned to the rollback screen by the berat download,
    ' and a refresh to a range with no book takes the period as this screen's own.
    <Fact>
    Public Sub The_journal_screens_download_refuses_a_panel_made_month_and_its_refresh_owns_an_empty_range()
        OnAFreshMonth(AddressOf JournalDownloadAndRefresh)
    End Sub

    Private Sub JournalDownloadAndRefresh(j As frmJournal)
        Dim jo = Generics.JournalObject
        Dim via = jo.Document_Info.CreatedVia
        Click(j, "mnuToolDefterKaydet_Click")
        Click(j, "mnuToolBeratKaydet_Click", "mnuToolBeratKaydet")
        Assert.Contains("Yevmiye Defter Beratı başarıyla GİB'e gönderildi!", Click(j, "mnuToolBeratGonder_Click"))
        jo.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel
        Assert.EndsWith("""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.", CStr(Click(j, "mnuToolBeratIndir_Click").Single()))
        jo.Document_Info.CreatedVia = via
        Assert.Equal("Yevmiye Defteri beratı silindi!", Click(j, "mnuToolBeratSil_Click").Last())

        Dim month = {jo.Document_Info.PeriodCoveredStart.ToDate, jo.Document_Info.PeriodCoveredEnd.ToDate}
        Dim bas = Ui.Member(j, "dteBasTar")
        Dim bit = Ui.Member(j, "dteBitTar")
        jo.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel
        bas.DateTime = month(1).AddDays(1)
        bit.DateTime = month(1).AddMonths(1)
        Click(j, "toolRefresh_Click")
        Assert.Equal(Defter.DefterStatus.Empty, jo.Status)
        Assert.Equal(Defter.DefterCreatedVia.eJournalForm, jo.Document_Info.CreatedVia)
        bas.DateTime = month(0)
        bit.DateTime = month(1)
        Click(j, "toolRefresh_Click")
    End Sub

    <Fact>
    Public Sub The_Excel_export_reopens_with_the_grids_accounts_lines_and_footer_total()
        OnAFreshMonth(AddressOf ExcelExport)
    End Sub

    Private Sub ExcelExport(j As frmJournal)
        Dim f = Ui.Opened(New frmLedger(), j.MdiParent)
        Dim file = IO.Path.Combine(ScreenSetup.Archive, "kebir.xls")
        Ui.WithDialogs(Sub() Ui.Invoke(f, "toolExportToExcel_Click", Nothing, EventArgs.Empty), saveAs:=file)
        Dim rows = Workbook.Load(file).Worksheets(0).Rows.ToList()
        Dim text = Function(r As WorksheetRow, c As Integer) CStr(If(r.Cells(c).Value, ""))
        ' A block per account: its captions, its values, then its lines (one column in).
        Dim accounts = rows.Where(Function(r) text(r, 0) = "Ana Hesap Kodu").Select(Function(r) rows.First(Function(x) x.Index = r.Index + 1)).ToList()
        Dim g = Grid(f)
        Assert.Equal(g.Rows.Count, accounts.Count)
        For i = 0 To g.Rows.Count - 1
            Assert.Equal(g.Rows(i).Cells("AccountMainID").Text, text(accounts(i), 0))
            Assert.Equal(g.Rows(i).Cells("accountMainDescription").Text, text(accounts(i), 1))
            Assert.Equal(CDec(g.Rows(i).Cells("TotalDebit").Value), CDec(accounts(i).Cells(2).Value))
            Assert.Equal(CDec(g.Rows(i).Cells("TotalCredit").Value), CDec(accounts(i).Cells(3).Value))
        Next
        Dim lines = rows.Where(Function(r) text(r, 0) = "" AndAlso text(r, 1) <> "" AndAlso text(r, 1) <> "Yevmiye Sıra No" AndAlso text(r, 1) <> "Genel Toplam")
        Assert.Equal(Generics.LedgerObject.DataSource.Tables("Detail").Rows.Count, lines.Count())
        ' The footer row under the account columns: the SummaryCalculator's totals.
        Dim footer = rows.Last()
        Assert.Equal("Genel Toplam", text(footer, 1))
        Assert.Equal(Sum(Generics.LedgerObject, "D"), CDec(footer.Cells(2).Value))
        Assert.Equal(Sum(Generics.LedgerObject, "C"), CDec(footer.Cells(3).Value))
    End Sub

    ' A book of the archive (modMain.ShowDefter, as the history opens it): the journal in frmJournal, the
    ' ledger in frmLedger, each with its entries and totals; the books are saved and deleted on their screens.
    <Fact>
    Public Sub A_book_of_the_archive_opens_with_its_entries_and_totals()
        OnAFreshMonth(AddressOf ArchiveView)
    End Sub

    Private Sub ArchiveView(j As frmJournal)
        Dim host = j.MdiParent
        Dim show = Sub(file As String) GetType(frmJournal).Assembly.GetType("Link.Genel.eDefter.UI.modMain").GetMethod("ShowDefter").Invoke(Nothing, {file, host})
        Dim jo = Generics.JournalObject
        Assert.Contains($"""{IO.Path.GetFileName(jo.FileName)}"" Yevmiye Defteri kaydedildi!", Click(j, "mnuToolDefterKaydet_Click"))
        show(jo.FileName)
        Dim view = host.MdiChildren.OfType(Of frmJournal).Single(Function(x) x IsNot j)
        Assert.Equal($"Yevmiye Defteri - [{IO.Path.GetFileName(jo.FileName)}]", view.Text)
        Dim header = jo.DataSource.Tables("Header")
        Assert.Equal(header.Rows.Count, Grid(view).Rows.Count)
        Assert.Equal(CDec(header.Compute("SUM(TotalDebit)", "")), CDec(Grid(view).Rows.SummaryValues(1).Value))
        Assert.Equal(CDec(header.Compute("SUM(TotalCredit)", "")), CDec(Grid(view).Rows.SummaryValues(2).Value))

        Dim f = Ui.Opened(New frmLedger(), host)
        Dim lo = Generics.LedgerObject
        Click(f, "mnuToolDefterKaydet_Click")
        show(lo.FileName)
        Dim ledger = host.MdiChildren.OfType(Of frmLedger).Single(Function(x) x IsNot f)
        Assert.Equal(lo.DataSource.Tables("Header").Rows.Count, Grid(ledger).Rows.Count)
        Assert.Equal(Sum(lo, "D"), CDec(Grid(ledger).Rows.SummaryValues("TotalDebit").Value))
        Assert.Equal(Sum(lo, "C"), CDec(Grid(ledger).Rows.SummaryValues("TotalCredit").Value))
        Assert.Contains("Kebir Defteri silindi!", Click(f, "mnuToolDefterSil_Click"))
    End Sub
End Class
