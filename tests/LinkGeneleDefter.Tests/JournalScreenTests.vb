Imports System.Windows.Forms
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

    Private Shared Function Opened() As frmJournalLedger
        Dim host As New Form With {.IsMdiContainer = True}
        host.Show()
        Dim f As New frmJournalLedger With {.MdiParent = host}
        f.Show()
        Return f
    End Function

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
        Dim f = Opened()
        Dim journal = CType(MizanTests.Part(f, "grdListeJournal"), LinkGrid)
        Dim header = Generics.JournalObject.DataSource.Tables("Header")
        Assert.Equal(New Date(2024, 1, 1), Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate)
        Assert.True(header.Rows.Count > 0)
        Assert.Equal(header.Rows.Count, journal.Rows.Count)
        Dim debit = CDec(header.Compute("SUM(TotalDebit)", ""))
        Assert.Equal(debit, CDec(journal.Rows.SummaryValues(1).Value))

        Dim tabs = MizanTests.Part(f, "tabMain")
        tabs.SelectedTab = tabs.Tabs("ledger")
        Dim ledger = CType(MizanTests.Part(f, "grdListeLedger"), LinkGrid)
        Assert.True(ledger.Rows.Count > 0)
        Assert.Equal(debit, CDec(ledger.Rows.SummaryValues("TotalDebit").Value))
        Assert.Equal(debit, CDec(ledger.Rows.SummaryValues("TotalCredit").Value))
        f.MdiParent.Close()
    End Sub

    <Fact>
    Public Sub A_period_without_entries_opens_with_an_empty_journal()
        AtFiscalYearStart(2026, Sub()
                                    Dim f = Opened()
                                    Assert.Equal(0, CType(MizanTests.Part(f, "grdListeJournal"), LinkGrid).Rows.Count)
                                    f.MdiParent.Close()
                                End Sub)
    End Sub
End Class
