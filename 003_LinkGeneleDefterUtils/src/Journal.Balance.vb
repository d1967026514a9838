Imports System.IO

' The trial balance (mizan) table of the company database: BalanceSheet, filled per month from the
' journal the adapter reads (total rows accountType 0 per main account, detail rows accountType 1 per
' sub account, one row per account and posting day), and the checks of the book steps against it.
Partial Public Class Journal

    ' Fills BalanceSheet for the month (by default the period's) from its journal lines, replacing the
    ' month's rows; records the month's journal book files under SIN ExportedBalanceFiles. False
    ' (logged) when the month cannot be read.
    Public Function FillBalanceTableFromJournalPeriod(Optional ByVal year As Integer = 0, Optional ByVal month As Integer = 0) As Boolean
        If year = 0 Then
            year = Document_Info.PeriodCoveredStart.Year
            month = Document_Info.PeriodCoveredStart.Month
        End If
        Dim start = New Date(year, month, 1)
        Dim h As New DALHelper(Dal)
        Try
            Dim lines = PeriodJournal(start).DataSource.Tables(1).Rows.Cast(Of DataRow).ToList
            Dim books = PeriodDocumentRows(DefterType.YevmiyeDefteri, year, month).Rows.Cast(Of DataRow).Select(Function(r) BookPathOf(r)).Where(Function(b) b <> "").ToList
            h.BeginTransaction()
            Try
                h.Parameters("balanceDate") = start
                h.Parameters("balanceDateEnd") = start.AddMonths(1).AddDays(-1)
                h.Parameters("batchID") = Entity_Information.BatchID
                h.ExecuteNonQuery("DELETE FROM BalanceSheet WHERE balanceDate>=@balanceDate AND balanceDate<=@balanceDateEnd AND ISNULL(batchID,'')=@batchID")
                For Each level In {"AccountMain", "AccountSub"}
                    h.Parameters("accountType") = If(level = "AccountMain", 0, 1)
                    For Each g In lines.GroupBy(Function(r) New With {Key .ID = r(level & "ID").ToString, Key .Day = CDate(r("PostingDate")).Date}).OrderBy(Function(x) x.Key.ID, StringComparer.Ordinal).ThenBy(Function(x) x.Key.Day)
                        h.Parameters("accountID") = g.Key.ID
                        h.Parameters("balanceDate") = g.Key.Day
                        h.Parameters("accountDescription") = g.First()(level & "Description").ToString
                        h.Parameters("debit") = g.Where(Function(r) r("DebitCreditCode").ToString = "D").Sum(Function(r) CDec(r("amount")))
                        h.Parameters("credit") = g.Where(Function(r) r("DebitCreditCode").ToString <> "D").Sum(Function(r) CDec(r("amount")))
                        h.ExecuteNonQuery("INSERT INTO BalanceSheet (accountID,accountDescription,debit,credit,accountType,balanceDate,batchID) VALUES (@accountID,@accountDescription,@debit,@credit,@accountType,@balanceDate,@batchID)")
                    Next
                Next
                h.Parameters("SSection") = "ExportedBalanceFiles"
                h.Parameters("SValue") = "1"
                For Each book In books
                    h.Parameters("SEntry") = Path.GetFileNameWithoutExtension(book)
                    h.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
                    h.ExecuteNonQuery("INSERT INTO SIN (SSection,SEntry,SValue) VALUES (@SSection,@SEntry,@SValue)")
                Next
                h.Commit()
            Catch
                h.Rollback()
                Throw
            End Try
            LogDocument("0", DefterType.MizanOzeti, DefterSteps.CreateBerat, MessageType.Info, 0, start.ToString("MM.yyyy") & " dönemi mizanı " & lines.Count & " yevmiye satırından aktarıldı.")
            Return True
        Catch ex As Exception
            LogDocument("0", DefterType.MizanOzeti, DefterSteps.CreateBerat, MessageType.Err, 0, start.ToString("MM.yyyy") & " dönemi mizan aktarımı: " & ex.Message)
            Return False
        End Try
    End Function

    ' A journal of the adapter's type loaded with the month's entries, leaving this one as it is.
    Private Function PeriodJournal(ByVal start As Date) As Journal
        Dim j = CType(Activator.CreateInstance(Me.GetType), Journal)
        j.Entity_Information = Entity_Information
        j.LicenceManager = LicenceManager
        j.FindRelatedPeriod = FindRelatedPeriod
        j.Dal = Dal
        j.Document_Info.PeriodCoveredStart = New glDate(start)
        j.Document_Info.PeriodCoveredEnd = New glDate(DefterBitTarih(CLng(start.ToOADate) - 1))
        j.Load()
        Return j
    End Function

    ' Removes the period's BalanceSheet rows.
    Public Sub DeleteBalanceTableRecordsFromJournalPeriod()
        Dim start = New Date(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month, 1)
        Dim h As New DALHelper(Dal)
        h.Parameters("balanceDate") = start
        h.Parameters("balanceDateEnd") = start.AddMonths(1).AddDays(-1)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.ExecuteNonQuery("DELETE FROM BalanceSheet WHERE balanceDate>=@balanceDate AND balanceDate<=@balanceDateEnd AND ISNULL(batchID,'')=@batchID")
    End Sub

    ' The month's sub-account lines in the ERP (the adapter's journal) against BalanceSheet's detail
    ' rows, which may be older than the ERP; throws DefterlerTutarsiz naming the accounts that differ.
    Public Function CompareEntryDetailsWith_BalanceSheet_Journal() As Boolean
        Dim start = New Date(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month, 1)
        Dim j = PeriodJournal(start)
        Dim erp As New DataTable
        erp.Columns.Add("AccountID")
        erp.Columns.Add("Debit", GetType(Decimal))
        erp.Columns.Add("Credit", GetType(Decimal))
        For Each g In j.DataSource.Tables(1).Rows.Cast(Of DataRow).GroupBy(Function(r) r("AccountSubID").ToString)
            erp.Rows.Add(g.Key, g.Where(Function(r) r("DebitCreditCode").ToString = "D").Sum(Function(r) CDec(r("amount"))),
                         g.Where(Function(r) r("DebitCreditCode").ToString <> "D").Sum(Function(r) CDec(r("amount"))))
        Next
        Return CompareWithBalanceSheet(erp, start, 1)
    End Function

    ' The tax-detail accounts' BalanceSheet totals between two days (OADate serials), table "VergiDetayi".
    Public Function CrossCheck_VergiDetayHareketi_IfExist_ForPreviousPeriod(ByVal periodStart As Long, ByVal periodEnd As Long, Optional ByVal p1 As Boolean = False, Optional ByVal p2 As Boolean = False, Optional ByVal p3 As Boolean = False, Optional ByVal p4 As String = "") As DataSet
        Dim h As New DALHelper(Dal)
        h.Parameters("balanceDateStart") = Date.FromOADate(periodStart)
        h.Parameters("balanceDateEnd") = Date.FromOADate(periodEnd)
        h.Parameters("batchID") = Entity_Information.BatchID
        Dim ds As New DataSet
        ds.Tables.Add(h.ExecuteDataTable("SELECT accountID AS AccountMainID,SUM(debit) AS Debit,SUM(credit) AS Credit FROM BalanceSheet WHERE accountType=0 AND accountID IN (" & VergiDetayi_AccountMainID_SQL & ") AND balanceDate>=@balanceDateStart AND balanceDate<=@balanceDateEnd AND ISNULL(batchID,'')=@batchID GROUP BY accountID", "VergiDetayi"))
        Return ds
    End Function

    ' Throws when the earlier period moved tax-detail accounts and the new detail has none of them.
    Public Function Compare_PreviousVergiDetayi_With_NextVergiDetayi(ByVal previous As DataSet, ByVal nextDetail As DataTable) As Boolean
        If previous Is Nothing OrElse previous.Tables.Count = 0 OrElse previous.Tables(0).Rows.Count = 0 Then Return True
        If nextDetail Is Nothing OrElse nextDetail.Rows.Count = 0 Then
            Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, "Önceki dönemde vergi detayı hesaplarında (" & String.Join(", ", previous.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("AccountMainID").ToString)) & ") hareket varken bu dönemde vergi detayı bulunmuyor!")
        End If
        Return True
    End Function

    ' True when the journal book file (name without extension) was carried to BalanceSheet.
    Public Function BalanceFileExportedBefore(ByVal fileName As String) As Boolean
        Dim h As New DALHelper(Dal)
        h.Parameters("SSection") = "ExportedBalanceFiles"
        h.Parameters("SEntry") = fileName
        Dim v = h.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")
        Return v IsNot Nothing AndAlso v IsNot DBNull.Value AndAlso v.ToString = "1"
    End Function

    ' The period's journal and ledger parts are ready for the stage asked (trial balance view, report
    ' berat, berat, -, upload, archive): as many ledger as journal parts, each with its book file, none
    ' short of the stage's status (signed, berat made). Throws DefterlerTutarsiz otherwise.
    Public Function CheckBookConsistency_For_CreatePackageSendDownload(ByVal p1 As Boolean, ByVal p2 As Boolean, ByVal p3 As Boolean, ByVal p4 As Boolean, ByVal p5 As Boolean, ByVal p6 As Boolean, ByVal p7 As Integer) As Boolean
        Dim need = If(p2 OrElse p5 OrElse p6, DefterStatus.BeratCreated, DefterStatus.Signed)
        Dim journals = PeriodDocumentRows(DefterType.YevmiyeDefteri)
        Dim ledgers = PeriodDocumentRows(DefterType.KebirDefteri)
        Dim period = Document_Info.PeriodCoveredStart.ToDate.ToString("MM.yyyy")
        If journals.Rows.Count = 0 Then Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, period & " dönemine ait yevmiye defteri bulunamadı!")
        If Not p1 AndAlso journals.Rows.Count <> ledgers.Rows.Count Then
            Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, period & " dönemine ait yevmiye (" & journals.Rows.Count & ") ve kebir (" & ledgers.Rows.Count & ") defteri sayıları eşit değil!")
        End If
        Dim rows = journals.Rows.Cast(Of DataRow).ToList
        If Not p1 Then rows.AddRange(ledgers.Rows.Cast(Of DataRow))
        For Each r In rows
            Dim book = BookPathOf(r)
            If book = "" OrElse Not File.Exists(book) OrElse StageOf(CInt(If(IsNumeric(r("documentStatus")), r("documentStatus"), 0))) < StageOf(need) Then
                Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, r("uniqueID").ToString & " numaralı defter bu işlem için hazır değil (" & If(need = DefterStatus.Signed, "imzalanmış", "beratı oluşturulmuş") & " olmalı)!")
            End If
        Next
        Return True
    End Function

    ' The order of the book statuses along the steps; failed or removed books come first.
    Private Shared Function StageOf(ByVal status As Integer) As Integer
        Dim order = {0, 1, 2, 22, 4, 5, 17, 6, 7, 8, 3, 10}
        Return Array.IndexOf(order, status)
    End Function

End Class
