Imports System.IO
Imports System.Reflection
Imports Infragistics.Documents.Excel
Imports Link.Genel.eDefter.UI
Imports Link.Genel.eDefter.Utils
Imports Xunit

' The trial-balance screens (frmMizan) driven through their own members.
<Collection("StandIns")>
Public Class MizanTests
    Private ReadOnly _s As StandIns

    ''' <summary>
    ''' Runs once per test, so the screen setup is joined to the work folder before any frmMizan is
    ''' made.
    ''' </summary>
    Public Sub New(s As StandIns)
        _s = s
        ScreenSetup.Join(s.Work)
    End Sub

    ''' <summary>
    ''' The tests pass 0 for the daily report of a date range, 1 for the monthly report and 2 for
    ''' the cumulative one; Show comes first so the form's own load has run before its members are
    ''' driven.
    ''' </summary>
    Private Shared Function Opened(nType As Integer) As frmMizan
        Dim f As New frmMizan(nType)
        f.Show()
        Return f
    End Function

    ' The debit and credit of the days from first to last in the journal the adapter reads.
    Private Shared Function JournalTotals(first As Date, last As Date) As Decimal()
        ' Writes the period onto the shared journal object, so a later reader of its Document_Info
        ' sees these dates; Load refills it, and Tables(1) holds the lines, whose amounts are
        ' summed separately for D (debit) and C (credit).
        Dim jo = Generics.JournalObject
        jo.Document_Info.PeriodCoveredStart = New Defter.glDate(first)
        jo.Document_Info.PeriodCoveredEnd = New Defter.glDate(last)
        jo.Load()
        Dim d = jo.DataSource.Tables(1)
        Return {CDec(d.Compute("SUM(amount)", "DebitCreditCode='D'")), CDec(d.Compute("SUM(amount)", "DebitCreditCode='C'"))}
    End Function

    ' The monthly report of the month (2024) listed, the month first filled as command-line M fills it.
    Private Shared Function MonthListed(month As Integer) As frmMizan
        ' The balance table is synced through a throwaway form; the listing form then picks the
        ' month by index, so March is combo row 2, as the combo's rows run January to December.
        Call New frmMizan().SyncBalanceTable_ForTheLastMonth("", 2024, month)
        Dim f = Opened(1)
        Dim combo = CType(Ui.Member(f, "cboDefterDonem"), Infragistics.Win.UltraWinGrid.UltraCombo)
        combo.SelectedRow = combo.Rows(month - 1)
        Ui.Invoke(f, "FillGrid2", Ui.Member(f, "grdListe"), True)
        Return f
    End Function

    ' The report's totals after its own "Listeyi yenile".
    Private Shared Function Refreshed(f As frmMizan) As Decimal()
        ' Goes through the button's own handler and then reads the private totals it leaves
        ' behind, in the order debit, credit, to match JournalTotals.
        Ui.Invoke(f, "btnRefresh_Click", f, EventArgs.Empty)
        Return {CDec(Ui.Member(f, "_debitTotal")), CDec(Ui.Member(f, "_creditTotal"))}
    End Function

    <Fact>
    Public Sub Command_line_M_fills_the_month_and_the_monthly_trial_balance_totals_equal_the_journals()
        Dim f = MonthListed(3)
        Dim grd = CType(Ui.Member(f, "grdListe"), Link.Common.Controls.LinkGrid)
        Dim expected = JournalTotals(New Date(2024, 3, 1), New Date(2024, 3, 31))
        Assert.True(grd.Rows.Count > 0)
        Assert.Equal(expected(0), CDec(Ui.Member(f, "_debitTotal")))
        Assert.Equal(expected(1), CDec(Ui.Member(f, "_creditTotal")))

        ' The Excel export writes the grid's rows below its five title rows.
        Dim xls = Path.Combine(_s.Work, "Mizan.xls")
        ' The first grid row lands on sheet row 6 and the last on row 5 plus the row count, so
        ' with 10 grid rows the sheet holds them in rows 6 to 15.
        Ui.Invoke(f, "ExportExcel", grd, New Workbook, xls)
        Dim sheet = Workbook.Load(xls).Worksheets(0)
        Assert.Equal(grd.Rows(0).Cells("AccountID").Value.ToString, sheet.Rows(6).Cells(0).Value.ToString)
        Assert.Equal(grd.Rows(grd.Rows.Count - 1).Cells("AccountID").Value.ToString, sheet.Rows(5 + grd.Rows.Count).Cells(0).Value.ToString)

        ' The print button, its print dialog answered, renders every row and the totals into preview pages.
        Dim doc = CType(Ui.Member(f, "UltraGridPrintDocument1"), Infragistics.Win.UltraWinGrid.UltraGridPrintDocument)
        ' The preview controller keeps the rendered pages in memory, so nothing goes to a real
        ' device.
        Dim preview As New Drawing.Printing.PreviewPrintController
        doc.PrintController = preview
        ' No printer here: Mono's CUPS printing is told of one A4 printer that the preview stands for.
        Dim cups = GetType(Drawing.Printing.PrinterSettings).Assembly.GetType("System.Drawing.Printing.PrintingServicesUnix")
        Dim flags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.NonPublic
        ' These CUPS fields are static and shared by every printing test, so the old value is kept
        ' for the Finally block.
        Dim hadCups = cups.GetField("cups_installed", flags).GetValue(Nothing)
        ' Runs when the print dialog is shown: it registers the "preview" printer, selects it,
        ' sets A4 in hundredths of an inch (8.27 by 11.69) at 100 dpi, and answers OK.
        Dim printer = Function(text As String) As Windows.Forms.DialogResult
                          cups.GetField("cups_installed", flags).SetValue(Nothing, True)
                          CType(cups.GetField("installed_printers", flags).GetValue(Nothing), Hashtable)("preview") = Nothing
                          GetType(Drawing.Printing.PrinterSettings).GetField("printer_name", flags).SetValue(doc.PrinterSettings, "preview")
                          doc.DefaultPageSettings.PaperSize = New Drawing.Printing.PaperSize("A4", 827, 1169)
                          doc.DefaultPageSettings.PrinterResolution = New Drawing.Printing.PrinterResolution With {.X = 100, .Y = 100}
                          Return Windows.Forms.DialogResult.OK
                      End Function
        Try
            Ui.WithDialogs(Sub() Ui.Invoke(f, "toolPrint_Click", f, EventArgs.Empty), printer)
        Finally
            ' Undoes the registration even when printing throws, so later tests see the printer
            ' state they started with.
            CType(cups.GetField("installed_printers", flags).GetValue(Nothing), Hashtable).Remove("preview")
            cups.GetField("cups_installed", flags).SetValue(Nothing, hadCups)
        End Try
        Assert.True(preview.GetPreviewPageInfo().Length > 0)
        ' The print document's _next counter ending at the grid's row count shows that every row
        ' was rendered.
        Assert.Equal(doc.Grid.Rows.Count, CInt(Ui.Member(doc, "_next")))
        Assert.True(doc.Grid.Rows.SummaryValues.Count > 0)
        f.Close()
    End Sub

    <Fact>
    Public Sub The_cumulative_report_sums_the_months_up_to_the_chosen_one()
        ' January and February are both synced, because the cumulative report for February needs
        ' both months; the expected range ends on 29 February, as 2024 is a leap year.
        Dim sync As New frmMizan
        sync.SyncBalanceTable_ForTheLastMonth("", 2024, 1)
        sync.SyncBalanceTable_ForTheLastMonth("", 2024, 2)
        Dim f = Opened(2)
        Dim combo = CType(Ui.Member(f, "cboDefterDonem"), Infragistics.Win.UltraWinGrid.UltraCombo)
        ' The combo offers one row per month of the year.
        Assert.Equal(12, combo.Rows.Count)
        combo.SelectedRow = combo.Rows(1)
        Assert.Equal(JournalTotals(New Date(2024, 1, 1), New Date(2024, 2, 29)), Refreshed(f))
        f.Close()
    End Sub

    <Fact>
    Public Sub A_click_on_a_main_accounts_expansion_indicator_in_the_tree_view_shows_its_sub_accounts()
        Dim f = MonthListed(3)
        Dim grd = CType(Ui.Member(f, "grdListe"), Link.Common.Controls.LinkGrid)
        ' Lets the grid finish building its inner view, so its row rectangles are real before they
        ' are measured.
        Windows.Forms.Application.DoEvents()

        ' The tree hides its row selectors; the mouse pressed and released left of the first row's cells.
        Dim view = grd.Controls.OfType(Of Windows.Forms.DataGridView)().First()
        ' The x position is half the row-header width, which puts the press left of the first
        ' cell, where the expansion indicator sits.
        Dim box = view.GetRowDisplayRectangle(0, False)
        Dim at As New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, view.RowHeadersWidth \ 2, box.Y + box.Height \ 2, 0)
        ' Invoked in the order a real click raises them.
        For Each stage In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            Ui.Invoke(view, stage, at)
        Next
        Windows.Forms.Application.DoEvents()
        Dim subs = grd.Rows(0).ChildBands(0).Rows
        ' Once expanded, the view shows every main row plus the first row's sub accounts, with the
        ' first sub account directly below it, at view row 1.
        Assert.Equal(grd.Rows.Count + subs.Count, view.RowCount)
        Assert.Contains(subs(0).Cells("AccountID").Value.ToString, view.Rows(1).Cells.Cast(Of Windows.Forms.DataGridViewCell).Select(Function(c) CStr(c.Value)))
        f.Close()
    End Sub

    <Fact>
    Public Sub The_daily_report_takes_the_days_of_its_date_range()
        ' Only January is synced; the range of the 10th to the 20th must give totals other than
        ' the whole month's, or the check would not show that the range was applied.
        Call New frmMizan().SyncBalanceTable_ForTheLastMonth("", 2024, 1)
        Dim f = Opened(0)
        Dim first = CType(Ui.Member(f, "dteBasTar"), Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)
        Dim last = CType(Ui.Member(f, "dteBitTar"), Infragistics.Win.UltraWinEditors.UltraDateTimeEditor)
        first.DateTime = New Date(2024, 1, 10)
        last.DateTime = New Date(2024, 1, 20)
        Dim days = JournalTotals(first.DateTime, last.DateTime)
        Assert.NotEqual(JournalTotals(New Date(2024, 1, 1), New Date(2024, 1, 31)), days)
        Assert.Equal(days, Refreshed(f))

        ' A range with no balance rows gives an empty list and zero totals.
        first.DateTime = New Date(2030, 1, 1)
        last.DateTime = New Date(2030, 1, 31)
        Assert.Equal({0D, 0D}, Refreshed(f))
        Assert.Equal(0, CType(Ui.Member(f, "grdListe"), Link.Common.Controls.LinkGrid).Rows.Count)
        f.Close()
    End Sub
End Class
