Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Windows.Forms
Imports System.Xml
Imports Link.Common.Data
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The exchange with GİB (the stand-in): the panel's "Berat Yükle" with its checks and "Berat İndir",
' the history's status query and frmTinyGetBatchStatus, on the next period of the first seeded company.
<Collection("StandIns")>
Public Class GibTests
    Private ReadOnly _s As StandIns

    Public Sub New(s As StandIns)
        _s = s
        ScreenSetup.Join(s.Work)
        ' the ledger's archive folder, as frmDefinitions saves it ("EDefterPath_" & DefterType)
        Dim master As New DALHelper(New DAL(ConnectionTypes.masterconn, False, False, False))
        ' The section key is "EDefterPath_Kebir", the key the ledger's archive folder is read
        ' under.
        master.Parameters("s") = "EDefterPath_" & Defter.DefterType.Kebir.ToString
        master.Parameters("v") = ScreenSetup.Archive
        ' Deleting first keeps a single row for the section however many times the constructor
        ' runs.
        master.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@s")
        master.ExecuteNonQuery("INSERT INTO SIN (SSection, SEntry, SValue) VALUES (@s, 'root', @v)")
        ' Both books sign with the PIN set here, so the signing steps need no PIN screen.
        Generics.JournalObject.XadesSigner.smartCardPin = StandIns.Pin
        Generics.LedgerObject.XadesSigner.smartCardPin = StandIns.Pin
    End Sub

    ' The company's next period approved as the panel's Approve does, in a panel on it.
    Friend Shared Function PanelOnNextPeriod(ByRef first As Date) As frmDefterWorkFlow
        ' Both books take the first entityInformation row, so a company must be seeded or Rows(0)
        ' throws.
        Dim jo = Generics.JournalObject, lo = Generics.LedgerObject
        Dim row = New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False)).ExecuteDataTable("SELECT * FROM entityInformation").Rows(0)
        jo.Entity_Information.Load(row)
        lo.Entity_Information.Load(row)
        jo.ValidateJournalPeriod()
        ' Read only after ValidateJournalPeriod, which sets the journal's period; the caller gets
        ' it back through ByRef.
        first = jo.Document_Info.PeriodCoveredStart.ToDate
        jo.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.eDefterDesktop
        jo.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterGIB ' as the panel's approval sets it
        jo.ApproveAndAutoSplit(first.Year, first.Month)
        ' Copied after the approval so the ledger covers the same period as the journal.
        lo.Document_Info.PeriodCoveredStart = jo.Document_Info.PeriodCoveredStart
        lo.Document_Info.PeriodCoveredEnd = jo.Document_Info.PeriodCoveredEnd
        Dim panel As New frmDefterWorkFlow()
        ' Each "name|value" entry is split at '|' and the value goes through CInt, so all three
        ' private fields must be Integer; "_periodMonth|3" sets _periodMonth to 3, and the last
        ' entry sets _lastActivityStep to the integer of UploadBerat.
        For Each f In {"_periodYear|" & first.Year, "_periodMonth|" & first.Month, "_lastActivityStep|" & CInt(Defter.DefterSteps.UploadBerat)}
            GetType(frmDefterWorkFlow).GetField(f.Split("|"c)(0), BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(panel, CInt(f.Split("|"c)(1)))
        Next
        Return panel
    End Function

    ''' <summary>
    ''' Dates are stored as whole OLE day numbers; s is the month's first day and e its last (first
    ''' plus one month minus one day), so only books lying wholly inside the month are returned, in
    ''' a fixed order by type then id.
    ''' </summary>
    Private Shared Function Rows(first As Date) As DataRow()
        Dim h As New DALHelper(New DAL(ConnectionTypes.Detail, False, False, False))
        h.Parameters("s") = CLng(first.ToOADate)
        h.Parameters("e") = CLng(first.AddMonths(1).AddDays(-1).ToOADate)
        Return h.ExecuteDataTable("SELECT * FROM documentInformation WHERE periodCoveredStart>=@s AND periodCoveredEnd<=@e ORDER BY entriesType, documentId").Select()
    End Function

    <Fact>
    Public Sub Panel_uploads_the_berats_the_history_asks_their_status_and_the_panel_downloads_GIBs_signed_berats()
        Dim first As Date
        Dim panel = PanelOnNextPeriod(first)
        ' Run by name in this order, these bring the period to signed books without berats.
        For Each stp In {"ResumeWorkFlow", "CreateJournal", "CreateLedger", "SignBooks"}
            Ui.Invoke(panel, stp)
        Next

        ' Before the berats (and the trial balance made with them), "Berat Yükle" stops at its checks.
        Dim shown = Ui.WithDialogs(Sub() Ui.Invoke(panel, "btnActivityClick", Ui.Member(panel, "btnUploadBerat"), EventArgs.Empty))
        Assert.Contains("mizan toplamları", CStr(Assert.Single(shown)))
        ' An idle worker and no zip named for the period (year and month as six digits) show the
        ' upload never started.
        Assert.False(CType(Ui.Member(panel, "bgWorker"), System.ComponentModel.BackgroundWorker).IsBusy)
        Assert.Empty(Directory.GetFiles(_s.GibData, "*-" & first.ToString("yyyyMM") & "-*.zip", SearchOption.AllDirectories))

        ' Making the berats also makes the trial balance the first check compares against.
        Ui.Invoke(panel, "CreateBerat")
        ' The click's checks pass now (the KDV question answered Yes), then its step runs.
        For Each check In {"CheckBookConsistency", "CheckEmptyBooks", "CrossCheck_BalanceSheetAndJournalEntries"}
            Assert.True(CBool(Ui.Invoke(panel, check)), check)
        Next
        Assert.True(CBool(Ui.Invoke(panel, "FileNameConsistency", DefterExceptions.E_FILE_NAME_INCONSISTENCY, Nothing)))
        ' The question this check asks is answered Yes.
        Ui.WithDialogs(Sub() Assert.True(CBool(Ui.Invoke(panel, "KDVyeTabiIsletmenin_VergiDetayHareketlerini_BeratGonderimOncesi_SonKezKontrolEt"))), Function(t) DialogResult.Yes)
        Ui.Invoke(panel, "UploadBerat")
        Dim books = Rows(first)
        Assert.NotEmpty(books)
        ' Each book of the month must be marked as sent, not only the first one.
        Assert.All(books, Sub(r) Assert.Equal(CInt(Defter.DefterStatus.BeratGonderildi), CInt(r("documentStatus"))))

        ' The history's status query of the first journal part: GİB approved it.
        Dim parent As New Form With {.IsMdiContainer = True}
        ' The history has to be an MDI child of a shown parent; DoEvents lets it load its grid
        ' before the row is searched.
        parent.Show()
        Dim history As New frmDefterHistory With {.MdiParent = parent}
        history.Show()
        Application.DoEvents()
        ' First throws if no grid row has the uniqueID of the last book in Rows' order.
        Dim gridRow = CType(CType(Ui.Member(history, "grdListe"), Object).Rows, IEnumerable).Cast(Of Object).First(Function(r) CStr(r.Cells("uniqueID").Value) = CStr(books.Last()("uniqueID")))
        Dim answer = Ui.Invoke(history, "BeratDurumMesaj", gridRow)
        ' durumKodu=0 is the approved status.
        Assert.Contains("durumKodu=0", CStr(Ui.Member(answer, "Message")))
        parent.Close()

        Ui.Invoke(panel, "DownloadBerat")
        Dim gibCert = New X509Certificate2(Path.Combine(_s.GibData, "gib.cer"))
        For Each r In Rows(first)
            Assert.Equal(CInt(Defter.DefterStatus.BeratIndirildi), CInt(r("documentStatus")))
            ' GİB's signed copy is saved next to the book as "GIB-" plus the berat's name.
            Dim gib = Path.Combine(r("documentPath").ToString, "GIB-" & r("beratName").ToString)
            Assert.True(Generics.JournalObject.XadesSigner.validateSignature(gib))
            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
            doc.Load(gib)
            Dim counter As New SignedXml(doc)
            ' The second Signature element in the XML-DSig namespace is checked alone against
            ' gib.cer; True checks only the signature, not the certificate's chain.
            counter.LoadXml(CType(doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(1), XmlElement))
            Assert.True(counter.CheckSignature(gibCert, True))
        Next
        ' "Arşive Gönder" (step SaveDocument) takes the same rows.
        Ui.Invoke(panel, "ArchieveDocument", 0, 0)
        Assert.All(Rows(first), Sub(r) Assert.Equal(CInt(Defter.DefterStatus.Archived), CInt(r("documentStatus"))))

        ' frmTinyGetBatchStatus (the panel's hidden picture) lists the period's journal berats.
        Dim ids = books.Where(Function(r) r("entriesType").ToString = Defter.DefterType.Yevmiye.ToString).Select(Function(r) CInt(r("documentId"))).ToList
        Dim tiny As New frmTinyGetBatchStatus()
        Ui.Invoke(tiny, "frmTinyGetBatchStatus_Load", Nothing, EventArgs.Empty)
        ' Same "name|value" split: entry type YB, the period, and the lowest and highest journal
        ' berat ids as the range.
        For Each t In {"txtEntrieTypes|YB", "txtYears|" & first.Year, "txtMonths|" & first.Month, "txtBeratStart|" & ids.Min, "txtBeratEnd|" & ids.Max, "txtUniqueIDNumericLengths|6"}
            CType(Ui.Member(tiny, t.Split("|"c)(0)), TextBox).Text = t.Split("|"c)(1)
        Next
        ' Set through reflection so the query needs no PIN screen.
        GetType(frmTinyGetBatchStatus).GetField("_smartCardPin", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(tiny, StandIns.Pin)
        Ui.Invoke(tiny, "tmpGetBatchStatus")
        Dim listed = CType(Ui.Member(tiny, "_dtListe"), DataTable)
        ' One listed row per journal berat, each with status "0".
        Assert.Equal(ids.Count, listed.Rows.Count)
        Assert.All(listed.Rows.Cast(Of DataRow), Sub(r) Assert.Equal("0", r("durumKodu")))
        ' Ok runs the query on its worker thread; the rows reach the grid's table on the screen's thread.
        Ui.Opened(tiny)
        Dim threads As New HashSet(Of Integer)
        ' Records the thread of every change to the table the grid shows.
        AddHandler CType(Ui.Member(tiny, "_dtListe"), DataTable).RowChanged, Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        Dim ok = CType(Ui.Member(tiny, "toolOk"), ToolStripButton)
        Ui.Invoke(tiny, "toolOk_Click", Nothing, EventArgs.Empty)
        Dim until = Now.AddSeconds(30)
        ' Ok stays disabled while the worker runs; waits up to 30 seconds, pumping messages so the
        ' worker's results can reach the screen's thread.
        Do While Not ok.Enabled AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' Single also fails if no row changed at all.
        Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, Assert.Single(threads))
        ' An empty Berat start box stops the query with a message, and Ok is enabled again.
        CType(Ui.Member(tiny, "txtBeratStart"), TextBox).Text = ""
        ' Disabled by hand so the next assert shows the empty-box path enables it again.
        ok.Enabled = False
        Assert.Single(Ui.WithDialogs(Sub() Ui.Invoke(tiny, "tmpGetBatchStatus")))
        Assert.True(ok.Enabled)
        tiny.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub A_berat_changed_after_signing_is_refused_by_GIB_and_the_upload_stops_with_GIBs_reason()
        Dim first As Date
        Dim panel = PanelOnNextPeriod(first)
        For Each stp In {"ResumeWorkFlow", "CreateJournal", "CreateLedger", "SignBooks", "CreateBerat"}
            Ui.Invoke(panel, stp)
        Next
        Dim journal = Rows(first).First(Function(r) r("entriesType").ToString = Defter.DefterType.Yevmiye.ToString)
        Dim berat = Path.Combine(journal("documentPath").ToString, journal("beratName").ToString)
        File.WriteAllText(berat, File.ReadAllText(berat).Replace(StandIns.Vkn, "1111111111"))

        Dim ex = Assert.Throws(Of DefterException)(Sub() Ui.Invoke(panel, "UploadBerat"))
        Assert.Contains("reddedildi", ex.Message)
        ' The rejected book is found by both uniqueID and entries type.
        Assert.Equal(CInt(Defter.DefterStatus.BeratRedEdildi), CInt(Rows(first).First(Function(r) CStr(r("uniqueID")) = CStr(journal("uniqueID")) AndAlso r("entriesType").ToString = journal("entriesType").ToString)("documentStatus")))
        Assert.False(File.Exists(Path.Combine(journal("documentPath").ToString, "GIB-" & journal("beratName").ToString)))
    End Sub

End Class
