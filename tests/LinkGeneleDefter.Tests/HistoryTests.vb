Imports System.IO
Imports System.Windows.Forms
Imports Link.Common.Data
Imports Link.Common.Metabase
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit
Imports CG = Link.Common.Utils.Generics

' The book history (frmDefterHistory, its Excel export), its viewer (modMain.ShowXslt, frmDefterViewer, the PDF) and
' the import of former books (frmFormerBooks), on a company chosen and set up as frmMain does.
<Collection("StandIns")>
Public Class HistoryTests

    Private ReadOnly _fx As StandIns

    Public Sub New(fx As StandIns)
        _fx = fx
        ScreenSetup.Join(fx.Work)
    End Sub

    ' The company chosen as at the start (ScreenSetup.Join): its database, tables and entity row.
    Private Shared Sub ChooseCompany(db As String)
        Generics.ExtensionObject.SetCompanyDb(db, "")
        CG.ChangeConnectionStringSetting("userconn", CG.ConnectionStringSectionType.DbName, CG.DetailDbName, False)
        CG.ChangeConnectionStringSetting("userconn", CG.ConnectionStringSectionType.Password, "PSW" & CG.DetailDbName.Substring(3), False)
        MetaBase.UpdateTableVersions(ConnectionTypes.Detail, False, MetaBase.WaitingType.None)
        Dim rows = Sql("SELECT * FROM entityInformation").Rows
        If rows.Count = 0 Then Return
        Generics.JournalObject.Entity_Information.Load(rows(0))
        Generics.LedgerObject.Entity_Information.Load(rows(0))
    End Sub

    Private Shared Sub SetArchiveRoot(value As String)
        Dim master As New DALHelper(New DAL(ConnectionTypes.LinkTemp, False, False, False))
        master.Parameters("v") = value
        master.ExecuteNonQuery("UPDATE SIN SET SValue=@v WHERE SSection='EDefterPath_journal' AND SEntry='root'")
    End Sub

    Private Shared Function Sql(text As String) As DataTable
        Return New DAL(ConnectionTypes.LocalDefter, False, False, False).ExecuteDataTable(text)
    End Function

    Private Shared Sub Exec(text As String)
        Call New DAL(ConnectionTypes.LocalDefter, False, False, False).ExecuteNonQuery(text)
    End Sub

    Private Shared Function Oa(d As Date) As Long
        Return CLng(d.ToOADate())
    End Function

    ' The history in an MDI parent, as frmMain opens it; returns its grid's table.
    Private Shared Function History(parent As Form) As DataTable
        Dim h As New frmDefterHistory With {.MdiParent = parent}
        h.Show()
        Application.DoEvents()
        Return CType(CType(Ui.Member(h, "grdListe"), Object).DataSource, DataTable)
    End Function

    <Fact>
    Public Sub History_lists_the_companys_books_with_their_stages_reloads_on_a_new_book_and_shows_a_book_as_html_and_pdf()
        Dim dir = Path.Combine(_fx.Work, "history")
        Directory.CreateDirectory(dir)
        Dim book = Books.MakeSigned(Path.Combine(dir, StandIns.Vkn & "-202401-Y-000001.xml"), 2024, 1, 1)
        ' Rows of files partly there only, marked in the cloud (the cloud test's "Buluta Yükle" sends every archived row not sent).
        Dim insert = "INSERT INTO documentInformation (batchID,uniqueID,entityIdentifier,entriesType,periodCoveredStart,periodCoveredEnd,lastJournalLineNumber,lastJournalLineNumberCounter,documentId,documentPath,documentName,beratName,documentStatus,sentToCloud,creator,creationDate,createdVia) VALUES ('','{0}','" & StandIns.Vkn & "','{1}'," &
                     Oa(#2024-01-01#) & "," & Oa(#2024-01-31#) & ",4,2,0,'" & dir & "','{2}','{3}',{4},1,'Test'," & Oa(#2024-02-01#) & ",2)"
        Exec(String.Format(insert, "YEV2023000001", Defter.DefterType.Yevmiye, Path.GetFileName(book), StandIns.Vkn & "-202401-YB-000001.xml", 3))
        Exec(String.Format(insert, "KEB2023000001", Defter.DefterType.Kebir, StandIns.Vkn & "-202401-K-000001.xml", StandIns.Vkn & "-202401-KB-000001.xml", 5))

        Dim parent As New Form With {.IsMdiContainer = True}
        parent.Show()
        Dim grid = History(parent)
        Dim rows = grid.Rows.Cast(Of DataRow).Where(Function(r) r("documentPath").ToString() = dir).OrderBy(Function(r) CStr(r("uniqueID"))).ToList()
        Assert.Equal({"Kebir", "Yevmiye"}, rows.Select(Function(r) CStr(r("entriesType"))))
        Assert.Equal({1, 1, 1, 1, 1, 1, 1}, {"created", "beratCreated", "edrCreated", "beratPackaged", "edrPackaged", "beratApproved", "archived"}.Select(Function(c) CInt(rows(1)(c))))
        Assert.Equal({1, 1, 0, 0}, {"created", "beratCreated", "beratPackaged", "archived"}.Select(Function(c) CInt(rows(0)(c))))

        ' A book made by the core (its creation event) shows at once.
        Exec(String.Format(insert, "YEV2023000005", Defter.DefterType.Yevmiye, "x.xml", "xb.xml", 1))
        Dim h = parent.MdiChildren.OfType(Of frmDefterHistory).Single()
        Dim before = grid.Rows.Count
        Generics.JournalObject.RaiseEventEBookCreated()
        Assert.Equal(before + 1, CType(CType(Ui.Member(h, "grdListe"), Object).DataSource, DataTable).Rows.Count)

        ' The grid exported as the user saves it: the workbook reopens with a header and a line per book.
        Dim xls = Path.Combine(dir, "defterler.xls")
        Ui.WithDialogs(Sub() Ui.Invoke(h, "toolExportToExcel_Click", Nothing, EventArgs.Empty), saveAs:=xls)
        Dim sheet = Infragistics.Documents.Excel.Workbook.Load(xls).Worksheets(0)
        Assert.Equal(before + 2, sheet.Rows.Count)
        Assert.Equal("Tekil No'su", CStr(sheet.Rows(0).Cells(0).Value))

        ' The book through the journal XSLT, in the viewer, then as PDF.
        GetType(frmDefterViewer).Assembly.GetType("Link.Genel.eDefter.UI.modMain").GetMethod("ShowXslt").Invoke(Nothing, {book, parent})
        Dim viewer = parent.MdiChildren.OfType(Of frmDefterViewer).Single()
        Application.DoEvents()
        ' The viewer's title is the HTML it was given (Mono's WebBrowser has no engine here and reads its Url back as Nothing).
        Dim shownFile = viewer.Text
        Dim html = File.ReadAllText(shownFile)
        Assert.Contains("SATIŞLAR", html)
        Dim pdf = Generics.GetPDF_FromHTML(shownFile)
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", $"""{pdf}"" -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim text = p.StandardOutput.ReadToEnd()
        Assert.Contains("KASA", text)
        Assert.Contains("250.00", text)
        parent.Close()
    End Sub

    <Fact>
    Public Sub Former_books_of_the_archive_go_into_an_empty_company_all_of_them()
        ChooseCompany("YNS00002")
        Dim root = Path.Combine(_fx.Work, "archive")
        SetArchiveRoot(root)
        ScreenSetup.SetFolderLevels("journal")
        Dim info = Generics.JournalObject.Document_Info, periodEnd = info.PeriodCoveredEnd
        Try
            Exec("INSERT INTO entityInformation (entityIdentifier,batchID,fiscalYearStart,fiscalYearEnd,lastJournalLineNumber,lastJournalLineNumberCounter) VALUES ('" & StandIns.Vkn & "',''," & Oa(#2024-01-01#) & "," & Oa(#2024-12-31#) & ",0,0)")
            ChooseCompany("YNS00002")
            ' The first company's books of January and February in the folders the archive makes for them,
            ' January's kept as xml and zip, February's as xml alone, with their berats: January's with GİB's
            ' too, February's not sent.
            Dim book = Function(m As Integer, firstLine As Integer)
                           info.PeriodCoveredEnd = New Defter.glDate(New Date(2024, m, Date.DaysInMonth(2024, m)))
                           Dim file = Books.MakeSigned(Path.Combine(CStr(Ui.Invoke(Generics.JournalObject, "ArchiveFolder")), $"{StandIns.Vkn}-2024{m:00}-Y-{m:000000}.xml"), 2024, m, firstLine)
                           If m = 1 Then
                               Using zip As New Ionic.Zip.ZipFile()
                                   zip.AddFile(file, "")
                                   zip.Save(Path.ChangeExtension(file, ".zip"))
                               End Using
                           End If
                           Return file
                       End Function
            For Each m In {1, 2}
                Dim file = book(m, 1 + (m - 1) * 4)
                For Each berat In {file.Replace("-Y-", "-YB-"), file.Replace("-Y-", "-KB-")}
                    IO.File.Copy(file, berat)
                    If m = 1 Then IO.File.Copy(file, Path.Combine(Path.GetDirectoryName(berat), "GIB-" & Path.GetFileName(berat)))
                Next
            Next
            ' A March whose first line does not follow February's last is refused: nothing to import.
            Dim march = book(3, 20)
            Dim frm As New frmFormerBooks()
            frm.Show()
            Check(frm)
            Assert.Contains("ardışık", CStr(CType(Ui.Member(frm, "_dtError"), DataTable).Rows(0)("Mesaj")))
            Assert.False(CType(Ui.Member(frm, "toolLoadBooks"), ToolStripItem).Enabled)
            Directory.Delete(Path.GetDirectoryName(march), True)
            Import(frm)
        Finally
            info.PeriodCoveredEnd = periodEnd
            ScreenSetup.ClearFolderLevels()
            SetArchiveRoot(ScreenSetup.Archive)
            ChooseCompany("YNS00001")
        End Try
    End Sub

    ' "Defterleri Kontrol Et" run to its end.
    Private Shared Sub Check(frm As frmFormerBooks)
        Ui.Invoke(frm, "toolCheckBooks_Click", Nothing, EventArgs.Empty)
        Dim worker = CType(Ui.Member(frm, "bgCheckBooks"), System.ComponentModel.BackgroundWorker)
        Dim until = Now.AddSeconds(60)
        While (worker.IsBusy OrElse CType(Ui.Member(frm, "toolSpin"), ToolStripItem).Visible) AndAlso Now < until
            Application.DoEvents()
        End While
    End Sub

    Private Sub Import(frm As frmFormerBooks)
        Check(frm)
        Assert.Empty(CType(Ui.Member(frm, "_dtError"), DataTable).Rows)
        Assert.Equal(4, CType(Ui.Member(frm, "_dtSuccession"), DataTable).Rows.Count)

        ' "Aktar": confirmed, no trial balance.
        Dim shown = Ui.WithDialogs(Sub() Ui.Invoke(frm, "toolLoadBooks_Click", Nothing, EventArgs.Empty),
                                   Function(t) If(t.StartsWith("Defterler programa aktarılacak"), DialogResult.Yes, If(t.StartsWith("Bu defterlere"), DialogResult.No, DialogResult.OK)))
        Assert.Contains("Aktarım işlemi başarıyla gerçekleşti!", shown)
        Assert.True(frm.ProcessCompletedSuccessfully)

        Dim parent As New Form With {.IsMdiContainer = True}
        parent.Show()
        Dim grid = History(parent)
        Assert.Equal({"KEB2024000001", "KEB2024000005", "YEV2024000001", "YEV2024000005"}, grid.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("uniqueID"))).OrderBy(Function(s) s, StringComparer.Ordinal))
        ' The stages the files prove: January's berats made, sent and approved by GİB, February's made.
        For Each r As DataRow In grid.Rows
            Dim sent = If(CStr(r("uniqueID")).EndsWith("1"), 1, 0)
            Assert.Equal({1, 1, sent, sent}, {"created", "beratCreated", "beratPackaged", "beratApproved"}.Select(Function(c) CInt(r(c))))
        Next
        Dim entity = Sql("SELECT lastJournalLineNumber, lastJournalUniqueId FROM entityInformation").Rows(0)
        Assert.Equal({8L, 5L}, {CLng(entity(0)), CLng(entity(1))})
        parent.Close()
    End Sub

End Class
