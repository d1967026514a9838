Imports System.Windows.Forms
Imports Link.Common.Data
Imports Link.Common.Controls
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The journal and ledger screen (frmJournalLedger) opened as frmMain opens it, in an MDI host.
<Collection("StandIns")>
Public Class JournalScreenTests

    Public Sub New(s As StandIns)
        ScreenSetup.Join(s.Work)
    End Sub

    ' Runs body with the company at the start of the fiscal year begun in year, no journal approved yet
    ' (other tests approve months), as frmEntityInformation keeps it; the company is restored after.
    Private Shared Sub AtFiscalYearStart(year As Integer, body As Action)
        Dim e = Generics.JournalObject.Entity_Information
        Dim was = {e.FiscalYearStart, e.FiscalYearEnd, e.LastJournalPeriodEnd}
        e.FiscalYearStart = New Defter.glDate(New Date(year, 1, 1))
        e.FiscalYearEnd = New Defter.glDate(New Date(year, 12, 31))
        e.LastJournalPeriodEnd = New Defter.glDate(0)
        Try
            body()
        Finally
            e.FiscalYearStart = was(0) : e.FiscalYearEnd = was(1) : e.LastJournalPeriodEnd = was(2)
        End Try
    End Sub

    <Fact>
    Public Sub The_screen_shows_the_next_periods_entries_and_the_ledger_tab_carries_the_same_totals()
        AtFiscalYearStart(2024, AddressOf ShowsTheNextPeriod)
    End Sub

    Private Shared Sub ShowsTheNextPeriod()
        Dim f = Ui.Opened(New frmJournalLedger())
        Dim journal = CType(Ui.Member(f, "grdListeJournal"), LinkGrid)
        Dim header = Generics.JournalObject.DataSource.Tables("Header")
        Assert.Equal(New Date(2024, 1, 1), Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate)
        Assert.True(header.Rows.Count > 0)
        Assert.Equal(header.Rows.Count, journal.Rows.Count)
        Dim debit = CDec(header.Compute("SUM(TotalDebit)", ""))
        Assert.Equal(debit, CDec(journal.Rows.SummaryValues(1).Value))

        Dim tabs = Ui.Member(f, "tabMain")
        tabs.SelectedTab = tabs.Tabs("ledger")
        Dim ledger = CType(Ui.Member(f, "grdListeLedger"), LinkGrid)
        Assert.True(ledger.Rows.Count > 0)
        Assert.Equal(debit, CDec(ledger.Rows.SummaryValues("TotalDebit").Value))
        Assert.Equal(debit, CDec(ledger.Rows.SummaryValues("TotalCredit").Value))
        f.MdiParent.Close()
    End Sub

    ' An entry whose debit and credit differ in the ERP: its row is marked red with the core's message,
    ' and the invalid-rows filter is offered.
    <Fact>
    Public Sub An_unbalanced_entry_is_marked_red_with_its_message()
        Dim erp As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        erp.Parameters("s") = CLng(New Date(2024, 1, 1).ToOADate)
        Dim line = erp.ExecuteDataTable("SELECT TOP 1 MHS004_Row_ID, MHS004_MaddeNo FROM MHS004 WHERE MHS004_IslemTarihi>=@s AND MHS004_BorcAlacak=0 ORDER BY MHS004_Row_ID").Rows(0)
        erp.Parameters("id") = line(0)
        erp.ExecuteNonQuery("UPDATE MHS004 SET MHS004_Tutar=MHS004_Tutar+1 WHERE MHS004_Row_ID=@id")
        Try
            AtFiscalYearStart(2024, Sub()
                                        Dim f = Ui.Opened(New frmJournalLedger())
                                        Dim rows = CType(Ui.Member(f, "grdListeJournal"), LinkGrid).Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow)
                                        Dim bad = rows.Single(Function(r) r.Appearance.BackColor = Drawing.Color.Red)
                                        Assert.Equal(CInt(line(1)), CInt(bad.Cells("EntryNumberCounter").Value))
                                        Assert.Contains("borç ve alacak toplamları eşit değil", bad.ToolTipText)
                                        Assert.True(CType(Ui.Member(f, "chkShowInvalidrowsOnly"), Control).Visible)
                                        f.MdiParent.Close()
                                    End Sub)
        Finally
            erp.ExecuteNonQuery("UPDATE MHS004 SET MHS004_Tutar=MHS004_Tutar-1 WHERE MHS004_Row_ID=@id")
        End Try
    End Sub

    <Fact>
    Public Sub A_period_without_entries_opens_with_an_empty_journal()
        AtFiscalYearStart(2026, Sub()
                                    Dim f = Ui.Opened(New frmJournalLedger())
                                    Assert.Equal(0, CType(Ui.Member(f, "grdListeJournal"), LinkGrid).Rows.Count)
                                    f.MdiParent.Close()
                                End Sub)
    End Sub

    ' A tool action as the user clicks it: the menu item's handler, its worker run to its end, each
    ' dialog answered Yes (or answer); returns the messages shown.
    Friend Shared Function Click(f As Form, item As String, Optional answer As DialogResult = DialogResult.Yes) As List(Of Object)
        Dim worker = CType(Ui.Member(f, "bgWorker"), System.ComponentModel.BackgroundWorker)
        Return Ui.WithDialogs(Sub()
                                  Ui.Invoke(f, item & "_Click", Ui.Member(f, item), EventArgs.Empty)
                                  Dim until = Date.Now.AddSeconds(60)
                                  Do While (worker.IsBusy OrElse Application.OpenForms.Cast(Of Form).Any(Function(w) w.Modal)) AndAlso Date.Now < until
                                      Application.DoEvents()
                                      Threading.Thread.Sleep(20)
                                  Loop
                              End Sub, Function(t) answer)
    End Function

    ' The tab's Excel export as the user runs it (its save dialog given a file), the workbook read back.
    Private Shared Function Exported(f As frmJournalLedger, key As String) As Infragistics.Documents.Excel.Worksheet
        Dim tabs = Ui.Member(f, "tabMain")
        tabs.SelectedTab = tabs.Tabs(key)
        Dim file = IO.Path.Combine(ScreenSetup.Archive, key & ".xls")
        Ui.WithDialogs(Sub() Ui.Invoke(f, "toolExportToExcel_Click", Nothing, EventArgs.Empty), saveAs:=file)
        Return Infragistics.Documents.Excel.Workbook.Load(file).Worksheets(0)
    End Function

    Private Shared Function Status(book As Defter) As Integer()
        Dim h As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        h.Parameters("n") = IO.Path.GetFileName(book.FileName)
        Return h.ExecuteDataTable("SELECT documentStatus FROM documentInformation WHERE documentName=@n").Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray()
    End Function

    ' The month's tool actions in the menu's order, as far as they run here: approve, save (the books
    ' written and signed, each tab exported), berat create (shown as HTML), report berat create, berat
    ' delete and book delete (the approval undone).
    <Fact>
    Public Sub The_tool_actions_approve_save_make_and_delete_the_berats_and_the_books_of_a_fresh_month()
        ScreenSetup.WithPin(AddressOf Actions)
    End Sub

    ' The screen on the company's next month as a fresh start reads it.
    Private Shared Function OnAFreshMonth() As frmJournalLedger
        ScreenSetup.FreshStart()
        Return Ui.Opened(New frmJournalLedger())
    End Function

    Private Shared Sub Actions()
        Dim jo = Generics.JournalObject, lo = Generics.LedgerObject
        Dim f = OnAFreshMonth()
        ' The month's tax detail is shown first (frmVergiDetayi, the company is liable for KDV): refused,
        ' nothing is approved; accepted, the month is.
        Dim before = jo.Entity_Information.LastJournalPeriodEnd.ToJulian
        Assert.Equal({"Vergi Detayı Onay Ekranı"}, Click(f, "mnuToolDefterOnayla", DialogResult.No))
        Assert.Equal(before, jo.Entity_Information.LastJournalPeriodEnd.ToJulian)
        Dim approved = Click(f, "mnuToolDefterOnayla")
        Assert.Equal("Vergi Detayı Onay Ekranı", approved(0))
        Assert.Contains("Yevmiye onaylandı!", approved)
        Assert.Contains("Yevmiye ve Kebir Defterleri kaydedildi!", Click(f, "mnuToolDefterKaydet"))
        Assert.True(IO.File.Exists(jo.FileName) AndAlso IO.File.Exists(lo.FileName))
        Assert.Equal({CInt(Defter.DefterStatus.Signed)}, Status(jo))
        ' Each tab's Excel export (after a refresh, which fills the trial balance of the signed books)
        ' reopens with the grid's rows: a block per journal entry and per ledger account, a line per account.
        Ui.Invoke(f, "toolRefresh_Click", Nothing, EventArgs.Empty)
        Dim grid = Function(name As String) CType(Ui.Member(f, name), LinkGrid).Rows.Count
        Dim lines = Function(key As Defter.DefterType, first As String) Exported(f, key.ToString).Rows.Select(Function(r) r.Cells.Select(Function(c) c.Value).FirstOrDefault(Function(v) v IsNot Nothing)).Count(Function(v) v IsNot Nothing AndAlso (first Is Nothing OrElse CStr(v) = first))
        Assert.Equal(grid("grdListeJournal"), lines(Defter.DefterType.Yevmiye, "Yevmiye Tarihi"))
        Assert.Equal(grid("grdListeLedger"), lines(Defter.DefterType.Kebir, "Ana Hesap Kodu"))
        Assert.Equal(grid("grdListeTrialBalance") + 1, lines(Defter.DefterType.MizanOzeti, Nothing))

        Assert.Contains("Yevmiye ve Kebir Defterleri için Berat dosyaları oluşturuldu!", Click(f, "mnuToolBeratKaydet"))
        Assert.True(IO.File.Exists(jo.BeratName) AndAlso IO.File.Exists(lo.BeratName))
        Assert.Equal({CInt(Defter.DefterStatus.BeratCreated)}, Status(lo))
        ' The berat in the viewer (modMain.ShowXslt, as the history opens it): its HTML names the company.
        GetType(frmDefterViewer).Assembly.GetType("Link.Genel.eDefter.UI.modMain").GetMethod("ShowXslt").Invoke(Nothing, {jo.BeratName, f.MdiParent})
        Dim viewer = f.MdiParent.MdiChildren.OfType(Of frmDefterViewer).Single()
        Assert.Contains(StandIns.Vkn, IO.File.ReadAllText(viewer.Text))
        Assert.Contains(IO.Path.GetFileNameWithoutExtension(jo.BeratName), viewer.Text)
        viewer.Close()

        ' With the berats made (a 2024 month), the report berat: the period's trial balance signed.
        Assert.Contains("Yevmiye Dönemi'ne ait Defter Rapor Beratı oluşturuldu!", Click(f, "mnuToolDefterRaporBeratiKaydet"))
        Dim report = jo.TrialBalanceObject.BeratName
        Assert.True(jo.XadesSigner.validateSignature(report))

        Assert.Contains("Seçmiş olduğunuz döneme ait Yevmiye / Kebir Beratlarınız ve Defter Raporu Beratınız başarıyla silinmiştir.", Click(f, "mnuToolBeratSil"))
        Assert.False(IO.File.Exists(jo.BeratName) OrElse IO.File.Exists(lo.BeratName) OrElse IO.File.Exists(report))
        Assert.True(IO.File.Exists(jo.FileName))

        Dim book = jo.FileName
        Assert.Contains("başarıyla silinerek", CStr(Click(f, "mnuToolDefterSil").Last()))
        Assert.False(IO.File.Exists(book))
        ' The month's approval undone: no row of it left, the company back at the month before.
        Dim left As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        left.Parameters("s") = jo.Document_Info.PeriodCoveredStart.ToJulian
        Assert.Equal(0, CInt(left.ExecuteScalar("SELECT COUNT(*) FROM documentInformation WHERE periodCoveredStart>=@s")))
        Assert.True(jo.Entity_Information.LastJournalPeriodEnd.ToJulian < jo.Document_Info.PeriodCoveredStart.ToJulian)
        f.MdiParent.Close()
    End Sub

    ' The month carried on from this screen to the archive: the report berat (the berats then ready to
    ' send), the berats and the report berat sent, GİB's answer asked from the history's menu, GİB's
    ' berats downloaded, the month archived under the folder levels frmDefinitions saves.
    <Fact>
    Public Sub Send_download_and_archive_carry_a_fresh_month_with_its_report_berat_to_the_archive()
        ScreenSetup.SetFolderLevels("journal", "ledger")
        Try
            ScreenSetup.WithPin(AddressOf Archived)
        Finally
            ScreenSetup.ClearFolderLevels()
        End Try
    End Sub

    Private Shared Sub Archived()
        Dim jo = Generics.JournalObject, lo = Generics.LedgerObject
        Dim f = OnAFreshMonth()
        For Each item In {"mnuToolDefterOnayla", "mnuToolDefterKaydet", "mnuToolBeratKaydet", "mnuToolDefterRaporBeratiKaydet"}
            Click(f, item)
        Next
        Assert.Equal({CInt(Defter.DefterStatus.BeratGonderimeHazir)}, Status(lo))
        Assert.True(CType(Ui.Member(f, "mnuToolBeratGonder"), ToolStripMenuItem).Enabled)

        Assert.Contains("Yevmiye ve Kebir Defter Beratları başarıyla GİB'e gönderildi!", Click(f, "mnuToolBeratGonder"))
        Assert.Equal({CInt(Defter.DefterStatus.BeratGonderildi)}, Status(jo))
        Assert.Contains("Yevmiye Dönemi'ne ait Defter Rapor Beratı başarıyla GİB'e gönderildi!", Click(f, "mnuToolDefterRaporBeratiGonder"))

        Dim h = Ui.Opened(New frmDefterHistory(), f.MdiParent)
        Dim grid = CType(Ui.Member(h, "grdListe"), LinkGrid)
        For Each book In {jo.FileName, lo.FileName}
            grid.DisplayLayout.ActiveRow = grid.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).First(Function(r) r.Cells("documentName").Value.ToString() = IO.Path.GetFileName(book))
            Click(h, "toolBeratDurumSorgulaGIB")
        Next
        Assert.Equal({CInt(Defter.DefterStatus.GIBOnaylandi)}, Status(lo))

        Ui.Invoke(f, "toolRefresh_Click", Nothing, EventArgs.Empty)
        Assert.Contains("GİB onaylı Yevmiye ve Kebir Defter Beratları indirildi, arşivleme yapabilirsiniz.", Click(f, "mnuToolBeratIndir"))
        Assert.Contains("Arşivleme işlemi başarılı!", Click(f, "mnuToolArsivle"))
        Assert.Equal({CInt(Defter.DefterStatus.Archived)}, Status(jo))
        f.MdiParent.Close()
    End Sub
End Class
