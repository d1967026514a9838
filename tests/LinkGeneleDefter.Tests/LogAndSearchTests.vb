Imports System.IO
Imports System.Windows.Forms
Imports Link.Common.Controls
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The log of book operations (frmDefterLog) and the journal entry search (frmBelgeArama), each opened
' in an MDI host as frmMain's ShowForm opens it.
<Collection("StandIns")>
Public Class LogAndSearchTests
    Private ReadOnly _s As StandIns

    Public Sub New(s As StandIns)
        _s = s
        ScreenSetup.Join(s.Work)
    End Sub

    Private Shared Function Rows(f As Form) As DataTable
        Return CType(CType(Ui.Member(f, "grdListe"), LinkGrid).DataSource, DataTable)
    End Function

    <Fact>
    Public Sub The_log_shows_the_cores_operations_newest_first_and_refresh_adds_one_made_while_it_is_open()
        ' The trial balance of a month the suite reads (command line M), filled by the core, which logs it.
        Assert.True(Generics.JournalObject.FillBalanceTableFromJournalPeriod(2024, 3))
        Dim f = Ui.Opened(New frmDefterLog())
        Dim top = Rows(f).Rows(0)
        Assert.StartsWith("03.2024 dönemi mizanı", CStr(top("message")))
        Assert.Equal(Defter.DefterType.MizanOzeti.ToString, CStr(top("entriesType")))
        Assert.InRange(CDate(top("postingDate")), Now.AddMinutes(-1), Now)
        Dim count = Rows(f).Rows.Count

        Generics.JournalObject.FillBalanceTableFromJournalPeriod(2024, 3)
        Ui.Invoke(f, "toolRefresh_Click", Nothing, EventArgs.Empty)
        Assert.Equal(count + 1, Rows(f).Rows.Count)
        Assert.True(CDate(Rows(f).Rows(0)("postingDate")) >= CDate(Rows(f).Rows(1)("postingDate")))
        f.MdiParent.Close()
    End Sub

    ' A journal book of the month made by the core from the company's entries (no month approved).
    Private Shared Function Book(folder As String, month As Integer) As DataTable
        Dim j = DefterFactory.CreateJournalObject()
        j.Entity_Information = Generics.JournalObject.Entity_Information
        j.Document_Info.PeriodCoveredStart = New Defter.glDate(New Date(2024, month, 1))
        j.Document_Info.PeriodCoveredEnd = New Defter.glDate(New Date(2024, month, Date.DaysInMonth(2024, month)))
        j.Load()
        Directory.CreateDirectory(folder)
        j.CreateXbrlDocument().Save(Path.Combine(folder, $"{StandIns.Vkn}-2024{month:00}-Y-{month:000000}.xml"))
        Return j.DataSource.Tables(1)
    End Function

    ' The number typed into Fiş No and Ara clicked; returns the messages shown.
    Private Shared Function Search(f As frmBelgeArama, number As String) As List(Of Object)
        CType(Ui.Member(f, "txtFisNo"), Control).Text = number
        Return Ui.WithDialogs(Sub() Ui.Invoke(f, "toolSearch_Click", Nothing, EventArgs.Empty))
    End Function

    <Fact>
    Public Sub The_search_finds_an_entry_by_its_number_in_the_books_and_archived_zips_and_says_when_none_matches()
        Dim archive = Path.Combine(_s.Work, "belgearama")
        Dim march = Book(Path.Combine(archive, "03"), 3)
        Dim april = Book(Path.Combine(archive, "04"), 4)
        Dim aprilBook = Directory.GetFiles(Path.Combine(archive, "04"))(0)
        Using zip As New Ionic.Zip.ZipFile()
            zip.AddFile(aprilBook, "")
            zip.Save(Path.ChangeExtension(aprilBook, ".zip"))
        End Using
        File.Delete(aprilBook)

        ' Opened as frmMain opens it: the fiscal year, the archive root of its tree.
        Dim e = Generics.JournalObject.Entity_Information
        Dim f = Ui.Opened(New frmBelgeArama With {.PeriodCoveredStart = e.FiscalYearStart.ToDate, .PeriodCoveredEnd = e.FiscalYearEnd.ToDate, .ExternalArchivePath = archive})
        For Each lines In {march, april}
            Dim number = CStr(lines.Rows(lines.Rows.Count - 1)("DocumentReference"))
            Assert.Empty(Search(f, number))
            Dim found = CType(CType(Ui.Member(f, "grdListe"), LinkGrid).DataSource, DataSet).Tables("Trans").Rows.Cast(Of DataRow)
            Assert.Equal(lines.Select("DocumentReference='" & number & "'").Length, found.Count)
            Assert.All(found, Sub(r) Assert.Equal(number, CStr(r("documentReference"))))
        Next

        Assert.Equal({"Aranan kriterlere uygun kayıt bulunamadı!"}, Search(f, "987654"))
        ' April's entry is outside a period ending in March.
        CType(Ui.Member(f, "dteEnd"), Infragistics.Win.UltraWinEditors.UltraDateTimeEditor).DateTime = New Date(2024, 3, 31)
        Assert.Equal({"Aranan kriterlere uygun kayıt bulunamadı!"}, Search(f, CStr(april.Rows(0)("DocumentReference"))))
        f.ExternalArchivePath = Path.Combine(archive, "yok")
        Assert.Equal({"e-Defter arşiv dizini bulunamadı!"}, Search(f, ""))
        f.MdiParent.Close()
    End Sub
End Class
