' The trial balance's side of the book report: the ERP's account totals of the month, the report
' berat's file and the check of BalanceSheet against the ERP.
Partial Public Class TrialBalance

    ' The book report berat of the period (VKN-yyyyMM-DR-part.xml beside the period's last journal part).
    Public Overrides ReadOnly Property BeratName As String
        Get
            Return DefterRaporBeratPath()
        End Get
    End Property

    ' The adapter's debit and credit sums per main account, one row an account: LineNumber (1..n),
    ' AccountMainID, AccountMainDescription, Debit, DebitEntryCount, Credit, CreditEntryCount; the
    ' counts are the lines of the account and side in the loaded journal of the period.
    Public Function GetHesapDetayOnly_Flatten() As DataTable
        Dim flat As New DataTable("HesapDetayi")
        flat.Columns.Add("LineNumber", GetType(Integer))
        flat.Columns.Add("AccountMainID")
        flat.Columns.Add("AccountMainDescription")
        flat.Columns.Add("Debit", GetType(Decimal))
        flat.Columns.Add("DebitEntryCount", GetType(Integer))
        flat.Columns.Add("Credit", GetType(Decimal))
        flat.Columns.Add("CreditEntryCount", GetType(Integer))
        Dim lines = JournalLinesOfPeriod()
        For Each g In LoadHesapDetayiFromERP().Rows.Cast(Of DataRow).GroupBy(Function(r) r("AccountMainID").ToString)
            Dim acc = lines.Where(Function(l) l("AccountMainID").ToString = g.Key).ToList
            flat.Rows.Add(flat.Rows.Count + 1, g.Key, g.First()("AccountMainDescription"),
                          g.Where(Function(r) r("DebitCreditCode").ToString = "D").Sum(Function(r) CDec(r("amount"))),
                          acc.Where(Function(l) l("DebitCreditCode").ToString = "D").Count,
                          g.Where(Function(r) r("DebitCreditCode").ToString <> "D").Sum(Function(r) CDec(r("amount"))),
                          acc.Where(Function(l) l("DebitCreditCode").ToString <> "D").Count)
        Next
        Return flat
    End Function

    ' The Detail lines of the loaded journal that fall in the trial balance's month.
    Private Function JournalLinesOfPeriod() As List(Of DataRow)
        Dim j = Generics.JournalObject
        If j Is Nothing OrElse j.DataSource Is Nothing OrElse Not j.DataSource.Tables.Contains("Detail") Then Return New List(Of DataRow)
        Dim detail = j.DataSource.Tables("Detail")
        If Not detail.Columns.Contains("AccountMainID") OrElse Not detail.Columns.Contains("DebitCreditCode") Then Return New List(Of DataRow)
        Dim first = CLng(Int(New Date(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month, 1).ToOADate))
        Dim last = DefterBitTarih(first - 1)
        Return detail.Rows.Cast(Of DataRow).Where(Function(l) Not detail.Columns.Contains("Tarih") OrElse Not IsNumeric(l("Tarih")) OrElse (CLng(l("Tarih")) >= first AndAlso CLng(l("Tarih")) <= last)).ToList
    End Function

    ' The ERP's main-account totals of the month against BalanceSheet's total rows; throws
    ' DefterlerTutarsiz naming the accounts that differ.
    Public Function CompareEntryDetailsWith_BalanceSheet() As Boolean
        Dim flat = GetHesapDetayOnly_Flatten()
        flat.Columns("AccountMainID").ColumnName = "AccountID"
        Return CompareWithBalanceSheet(flat, New Date(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month, 1), 0)
    End Function

End Class
