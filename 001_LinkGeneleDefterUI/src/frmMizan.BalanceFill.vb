' Builds and prints the trial balance shown on this form. FillGrid2 picks a date range from the
' mode in _nType, narrows it by account range and branch, sums BalanceSheet rows per account into
' grdListe-style grids, and stores four grand totals. SyncBalanceTable_ForTheLastMonth reads the
' archive root and the latest period end, and FillBalanceDataToTable turns that month into
' month/year lists passed to FillBalanceTable. The fill paths share arrMonths, arrYears, _dsAll,
' _bCont and _strFilter_DataTable, and each resets them before use. toolPrint_Click prints
' whatever a fill has bound, and toolClear_Click undoes a fill.
Imports System.ComponentModel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Common.Data.SQL
Imports Link.Genel.eDefter.Utils

Partial Public Class frmMizan
    Inherits System.Windows.Forms.Form

    '//calisma sekli: 1 - bakiyeleri (hatta yeni klasorler) olustur, 2 - yazdir, 3 - imzalı zip kopyala

    '//aylık mizan ve kümülatif bakiye icin

    ''' <summary>
    ''' Fills grd with the trial balance for the current mode and filters, and sets the four
    ''' totals used elsewhere. No matching rows leave the grid empty.
    ''' </summary>
    Private Sub FillGrid2(grd As LinkGrid, bView As Boolean)
        ' The month and year lists are rebuilt on each call, so they are cleared first and months
        ' from an earlier listing do not stay behind.
        arrMonths.Clear()
        arrYears.Clear()

        ' Both grids are unbound before querying, because the grid is only rebound further down
        ' when the query returns rows; an empty result therefore leaves it empty.
        grd.DataSource = Nothing
        grdIslem.DataSource = Nothing
        grdIslem.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False

        ''Link.Genel.eDefter.Utils.Defter.glDate tarih yerine DateTime kullanıyor
        Dim dBas As DateTime
        Dim dSon As DateTime

        _dsAll = New DataTable()
        Dim strAccEndFilter As Boolean = False
        Dim strBatchFilter As Boolean = False
        ' The WHERE clause always starts with the date range, so the Length checks below are
        ' always true and every later clause is joined with AND.
        Dim arrPrm As String = "balanceDate >= @balanceDateStart and balanceDate <= @balanceDateEnd "

        If _nType = 1 Then
            ' Mode 1 covers one month: cell 1 of the selected period row is the month and cell 2
            ' is the year. For example, month 2 of a leap year gives days 1 to 29, because
            ' DaysInMonth returns 29.
            dBas = New DateTime(CInt(cboDefterDonem.SelectedRow.Cells(2).Value), CInt(cboDefterDonem.SelectedRow.Cells(1).Value), 1)
            dSon = New DateTime(CInt(cboDefterDonem.SelectedRow.Cells(2).Value), CInt(cboDefterDonem.SelectedRow.Cells(1).Value), DateTime.DaysInMonth(CInt(cboDefterDonem.SelectedRow.Cells(2).Value), CInt(cboDefterDonem.SelectedRow.Cells(1).Value)))

            arrMonths.Add(CObj(cboDefterDonem.SelectedRow.Cells(1).Value).ToString())
            arrYears.Add(CObj(cboDefterDonem.SelectedRow.Cells(2).Value).ToString())
        ElseIf _nType = 2 Then
            ' Mode 2 is cumulative: it starts at the month of the first period row and ends at the
            ' last day of the selected row n.
            Dim n As Integer = cboDefterDonem.SelectedRow.Index
            dBas = New DateTime(CInt(cboDefterDonem.Rows(0).Cells(2).Value), CInt(cboDefterDonem.Rows(0).Cells(1).Value), 1)
            dSon = New DateTime(CInt(cboDefterDonem.Rows(n).Cells(2).Value), CInt(cboDefterDonem.Rows(n).Cells(1).Value), DateTime.DaysInMonth(CInt(cboDefterDonem.Rows(n).Cells(2).Value), CInt(cboDefterDonem.Rows(n).Cells(1).Value)))

            ' One month/year pair is added per row from 0 to n. Selecting the third row (n = 2)
            ' adds three pairs.
            For i As Integer = 0 To n
                arrMonths.Add(CObj(cboDefterDonem.Rows(i).Cells(1).Value).ToString())
                arrYears.Add(CObj(cboDefterDonem.Rows(i).Cells(2).Value).ToString())
            Next
        Else
            ' Any other mode uses the two date pickers, with the time of day dropped.
            dBas = dteBasTar.DateTime.Date
            dSon = dteBitTar.DateTime.Date

            Dim dTarih = dteBasTar.DateTime.Date
            ' The loop steps one month at a time from the start day. With a start on day 15 of
            ' month 1 and an end on day 10 of month 3, it adds months 1 and 2. Day 15 of month 3
            ' is past the end, so month 3 is not added.
            Do While (dTarih.ToOADate() <= dteBitTar.DateTime.Date.ToOADate())
                arrMonths.Add(dTarih.Month)
                arrYears.Add(dTarih.Year)
                dTarih = dTarih.AddMonths(1)
            Loop
        End If

        ' _strFilter_DataTable is only given a date part in mode 0. There it compares the Tarih
        ' column with OLE Automation date numbers.
        _bCont = False
        _strFilter_DataTable = ""
        If _nType = 0 Then _strFilter_DataTable = "Tarih >= " & dteBasTar.DateTime.Date.ToOADate() & " and Tarih <= " & dteBitTar.DateTime.Date.ToOADate()

        ' The account range is used only when the end box has text. The start box is taken as
        ' typed, so an empty start with an end of 199 matches every account up to 199.
        If txtAccEnd.Text.Length > 0 Then
            strAccEndFilter = True
            If _strFilter_DataTable.Length > 0 Then _strFilter_DataTable = _strFilter_DataTable & " AND "
            ' Single quotes are doubled because this text goes into a DataTable filter expression,
            ' not a SQL parameter.
            _strFilter_DataTable = _strFilter_DataTable & "AccountMainID >= '" & txtAccStart.Text.Replace("'", "''") & "' and AccountMainID <='" & txtAccEnd.Text.Replace("'", "''") & "'"

            If arrPrm.Length > 0 Then arrPrm = arrPrm & " AND "
            ' The SQL text only holds placeholders. Each command below binds @AccountID_Start and
            ' @AccountID_End only when this clause was added, so the names must stay in step with
            ' arrPrm.
            arrPrm = arrPrm & "AccountID >= @AccountID_Start and AccountID <= @AccountID_End "
        End If

        ' The batch clause is added only when the entity uses batch IDs and the branch code is not
        ' the literal "Tümü".
        If Generics.EntityUsesBatchID And _subeKodu <> "Tümü" Then
            strBatchFilter = True
            If arrPrm.Length > 0 Then arrPrm = arrPrm & " AND "
            arrPrm = arrPrm & "batchID = @batchID "
        End If

        ' The timeout is 3600 seconds, which gives the grouped sums over BalanceSheet up to an
        ' hour.
        Dim dal = New DAL(ConnectionTypes.Journal, False, False, False)
        dal.CommandTimeOut = 3600
        Dim dt = New DataTable()
        Dim dtDetail As New DataTable()
        If bView AndAlso optTree.Checked Then
            ' In tree view, two result sets are loaded. The detail rows are accountType 1, each
            ' tagged with MainAccountID, the first MainAccountLength characters of its accountID.
            dtDetail = New DataTable("Detail")
            '  dt - toplam datatable  /   dtDetail - detay datatable
            Dim strSP_D As String = "SELECT substring(accountID,1," & MainAccountLength & ") as MainAccountID,[accountID],[accountDescription],sum(debit) as Debit,sum(credit) as Credit" & _
                                    ", case when sum(Debit) > sum(Credit) then sum(Debit)-sum(Credit) else 0 end as DebitBalance" & _
                                    ", case when sum(Credit) > sum(Debit) then sum(Credit)-sum(Debit) else 0 end as CreditBalance" & _
                                    " FROM BalanceSheet where accountType = 1 and " & arrPrm & " group by accountID,accountDescription order by accountID,accountDescription"

            ' The total rows are accountType 0 grouped by accountID. DebitBalance and
            ' CreditBalance keep only the positive side of the difference: debit 500 and credit
            ' 200 give DebitBalance 300 and CreditBalance 0.
            Dim strSP_T As String = "SELECT [accountID],max(accountDescription) as accountDescription,sum(debit) as Debit,sum(credit) as Credit" & _
                                    ", case when sum(Debit) > sum(Credit) then sum(Debit)-sum(Credit) else 0 end as DebitBalance" & _
                                    ", case when sum(Credit) > sum(Debit) then sum(Credit)-sum(Debit) else 0 end as CreditBalance" & _
                                    " FROM BalanceSheet where accountType = 0 and " & arrPrm & " group by accountID order by accountID"

            ' The totals and detail commands get the same parameter values, so both result sets
            ' cover the same dates, accounts and branch.
            Dim cmdTotal = New SqlClient.SqlCommand(strSP_T, dal.Connection)
            cmdTotal.Parameters.Add("@balanceDateStart", SqlDbType.DateTime).Value = dBas
            cmdTotal.Parameters.Add("@balanceDateEnd", SqlDbType.DateTime).Value = dSon
            If strAccEndFilter Then
                cmdTotal.Parameters.Add("@AccountID_Start", SqlDbType.NVarChar).Value = txtAccStart.Text
                cmdTotal.Parameters.Add("@AccountID_End", SqlDbType.NVarChar).Value = txtAccEnd.Text
            End If
            If strBatchFilter Then
                ' A null or empty branch code is sent as an empty string rather than as a null
                ' parameter.
                If String.IsNullOrEmpty(_subeKodu) Then
                    cmdTotal.Parameters.Add("@batchID", SqlDbType.NVarChar).Value = ""
                Else
                    cmdTotal.Parameters.Add("@batchID", SqlDbType.NVarChar).Value = _subeKodu
                End If
            End If
            ' The command joins whatever transaction the DAL holds on this connection, so it runs
            ' on the same transaction as the DAL.
            cmdTotal.Transaction = dal.Transaction

            ' SqlDataAdapter.Fill opens the connection if it is closed and leaves it as it found
            ' it.
            Dim daT = New SqlClient.SqlDataAdapter(cmdTotal)
            Try
                daT.Fill(dt)
            Catch ex As Exception
                Throw ex
            End Try

            Dim cmdDetail = New SqlClient.SqlCommand(strSP_D, dal.Connection)
            cmdDetail.Parameters.Add("@balanceDateStart", SqlDbType.DateTime).Value = dBas
            cmdDetail.Parameters.Add("@balanceDateEnd", SqlDbType.DateTime).Value = dSon
            If strAccEndFilter Then
                cmdDetail.Parameters.Add("@AccountID_Start", SqlDbType.NVarChar).Value = txtAccStart.Text
                cmdDetail.Parameters.Add("@AccountID_End", SqlDbType.NVarChar).Value = txtAccEnd.Text
            End If
            If strBatchFilter Then
                If String.IsNullOrEmpty(_subeKodu) Then
                    cmdDetail.Parameters.Add("@batchID", SqlDbType.NVarChar).Value = ""
                Else
                    cmdDetail.Parameters.Add("@batchID", SqlDbType.NVarChar).Value = _subeKodu
                End If
            End If
            cmdDetail.Transaction = dal.Transaction
            Dim daM = New SqlClient.SqlDataAdapter(cmdDetail)
            Try
                daM.Fill(dtDetail)
            Catch ex As Exception
                Throw ex
            End Try
        Else
            ' Outside tree view (or when bView is False), one query covers all account types with
            ' one row per accountID, and no detail table is built.
            Dim strSP = "SELECT [accountID],MAX(accountDescription) AS accountDescription,sum(debit) as Debit,sum(credit) as Credit" & _
                        ", case when sum(Debit) > sum(Credit) then sum(Debit)-sum(Credit) else 0 end as DebitBalance" & _
                        ", case when sum(Credit) > sum(Debit) then sum(Credit)-sum(Debit) else 0 end as CreditBalance" & _
                        " FROM BalanceSheet where " & arrPrm & " group by accountID ORDER BY accountID"

            Dim cmd = New SqlClient.SqlCommand(strSP, dal.Connection)
            cmd.Parameters.Add("@balanceDateStart", SqlDbType.DateTime).Value = dBas
            cmd.Parameters.Add("@balanceDateEnd", SqlDbType.DateTime).Value = dSon

            If strAccEndFilter Then
                cmd.Parameters.Add("@AccountID_Start", SqlDbType.NVarChar).Value = txtAccStart.Text
                cmd.Parameters.Add("@AccountID_End", SqlDbType.NVarChar).Value = txtAccEnd.Text
            End If
            If strBatchFilter Then
                If String.IsNullOrEmpty(_subeKodu) Then
                    cmd.Parameters.Add("@batchID", SqlDbType.NVarChar).Value = ""
                Else
                    cmd.Parameters.Add("@batchID", SqlDbType.NVarChar).Value = _subeKodu
                End If
            End If
            cmd.Transaction = dal.Transaction

            Dim da = New SqlClient.SqlDataAdapter(cmd)
            Try
                da.Fill(dt)
            Catch ex As Exception
                Throw ex
            End Try
        End If

        ' The totals table is always in the DataSet. In tree view the detail table is added, and
        ' relation "1" links each total's AccountID to the detail rows whose MainAccountID
        ' matches, so the grid shows details as a child band.
        Dim ds = New DataSet()
        ds.Tables.Add(dt)
        If bView AndAlso optTree.Checked Then
            dtDetail.TableName = "Detail"
            ds.Tables.Add(dtDetail)
            Dim parentColumn() As DataColumn
            Dim ChildColumn() As DataColumn
            parentColumn = New DataColumn() {dt.Columns("AccountID")}
            ChildColumn = New DataColumn() {dtDetail.Columns("MainAccountID")}
            ds.Relations.Add(New DataRelation("1", parentColumn, ChildColumn))
        End If

        ' Binding only when there are total rows is what later lets toolPrint_Click treat a null
        ' DataSource as "not listed yet".
        If dt.Rows.Count > 0 Then grd.DataSource = ds

        ' Only rows whose AccountID is at most MainAccountLength characters are summed, so
        ' sub-accounts are not counted twice. For example, with length 3, "100" is counted and
        ' "100.01" is not. If no row matches, Compute returns DBNull and the field is set
        ' to zero.
        Dim val As Object = dt.Compute("Sum(Debit)", "len(AccountID) <= " & MainAccountLength)
        If IsNumeric(val) Then
            _debitTotal = CDec(val)
        Else
            _debitTotal = 0
        End If

        val = dt.Compute("Sum(Credit)", "len(AccountID) <= " & MainAccountLength)
        If IsNumeric(val) Then
            _creditTotal = CDec(val)
        Else
            _creditTotal = 0
        End If

        val = dt.Compute("Sum(DebitBalance)", "len(AccountID) <= " & MainAccountLength)
        If IsNumeric(val) Then
            _debitBalanceTotal = CDec(val)
        Else
            _debitBalanceTotal = 0
        End If

        val = dt.Compute("Sum(CreditBalance)", "len(AccountID) <= " & MainAccountLength)
        If IsNumeric(val) Then
            _creditBalanceTotal = CDec(val)
        Else
            _creditBalanceTotal = 0
        End If
    End Sub

    ''' <summary>
    ''' Turns a date range into month/year lists and hands them, with the archive root and branch,
    ''' to FillBalanceTable. It throws when no archive root has been read.
    ''' </summary>
    Private Sub FillBalanceDataToTable(dateBas As DateTime, dateSon As DateTime, Optional strSube As String = "", Optional startNum As Long = -1, Optional endNum As Long = -1)
        arrMonths.Clear()
        arrYears.Clear()
        _dsAll = New DataTable()

        Dim dTarih As DateTime = dateBas
        ' This is the same month stepping as in FillGrid2. When called from
        ' SyncBalanceTable_ForTheLastMonth, the start is the first of the same month as the end,
        ' so exactly one month/year pair is added.
        Do While (dTarih.ToOADate() <= dateSon.ToOADate())
            arrMonths.Add(dTarih.Month)
            arrYears.Add(dTarih.Year)
            dTarih = dTarih.AddMonths(1)
        Loop

        Dim strPath As String = String.Empty
        strPath = _rootPath
        If String.IsNullOrEmpty(strPath) Then Throw New Exception("e-Defter arşiv klasörü tanımlanmamış. Lütfen tanımladıktan sonra tekrar deneyiniz.")
        Dim sub1 As String = ""
        ' A blank or whitespace branch is passed on as an empty string.
        If Not String.IsNullOrWhiteSpace(strSube) Then sub1 = strSube

        _bCont = False
        _strFilter_DataTable = ""
        ' The last six arguments are always zeros and empty strings on this path.
        FillBalanceTable(_rootPath, arrMonths, arrYears, sub1, dateBas, dateSon, startNum, endNum, 0L, 0L, 0L, 0L, "", "")
    End Sub

    ''' <summary>
    ''' Reads the archive root from SIN (section EDefterPath_journal, entry root), then rebuilds
    ''' balances for the month holding the latest periodCoveredEnd, or for the year and period
    ''' given. It returns without work when there are no documents.
    ''' </summary>
    Public Sub SyncBalanceTable_ForTheLastMonth(Optional batchID As String = "", Optional year As Long = -1, Optional period As Long = -1)
        ' The archive root comes from the SIN table on the EDefter connection, under section
        ' EDefterPath_journal.
        Dim helperDAL = New DALHelper(New DAL(ConnectionTypes.EDefter, False, False, False))
        helperDAL.Parameters("SSection") = "EDefterPath_journal"
        Dim dtPath = helperDAL.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection", "")
        ' With no rows here, the Select below also finds nothing, so _rootPath ends up empty
        ' either way.
        If dtPath.Rows.Count = 0 Then
            _rootPath = String.Empty
        End If

        Dim rowsPath() = dtPath.[Select]("SEntry='root'")
        If rowsPath.Length > 0 Then
            _rootPath = rowsPath(0)("SValue").ToString()
        Else
            _rootPath = String.Empty
        End If

        ' The latest periodCoveredEnd is read as a number. It is DBNull when documentInformation
        ' has no rows, which makes the method return without work.
        Dim strSQL As String = "select max(periodCoveredEnd) FROM documentInformation"
        Dim dal As New DALHelper(New DAL(ConnectionTypes.Journal, False, False, False))
        Dim value As Object = dal.ExecuteScalar(strSQL)
        ' A year and period given on the command line choose that month instead.
        If year > 0 AndAlso period > 0 Then value = CLng(New DateTime(CInt(year), CInt(period), 1).ToOADate)

        Dim lastDate As Defter.glDate
        Dim dateBas As Defter.glDate
        Dim lngBitTar As Long = 0

        ' Only a positive value goes on. It minus one is passed to Defter.DefterBitTarih, and the
        ' result becomes the end date lastDate.
        If Not IsDBNull(value) AndAlso CLng(value) > 0 Then
            lngBitTar = CLng(value)
            If lngBitTar <= 0 Then Exit Sub
            lastDate = New Defter.glDate(Defter.DefterBitTarih(lngBitTar - 1))
            If Not IsNothing(lastDate) Then
                ' A default (Nothing) date from glDate stops the method before any balances are
                ' built.
                If lastDate.ToDate = Nothing Then Exit Sub
                ' The start is the first day of lastDate's month, so the rebuild covers that
                ' single month up to lastDate.
                dateBas = New Defter.glDate(New DateTime(lastDate.ToDate.Year, lastDate.ToDate.Month, 1))
                If Not IsNothing(dateBas) Then
                    If dateBas.ToDate = Nothing Then Exit Sub
                    ' This guard stops the rebuild if the start comes after the end.
                    If dateBas.ToDate > lastDate.ToDate Then Exit Sub
                    FillBalanceDataToTable(dateBas.ToDate, lastDate.ToDate, batchID)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared by both print grids. It fits the columns to one page wide, prints every page, drops
    ''' the page header and puts an italic, centred page footer in which &lt;#&gt; is the page
    ''' number.
    ''' </summary>
    Private Sub grdListe_InitializePrint(sender As Object, e As CancelablePrintEventArgs) Handles grdListe.InitializePrint, grdPrint.InitializePrint
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        e.PrintDocument.DefaultPageSettings.Margins.Right = e.PrintDocument.DefaultPageSettings.Margins.Right
        e.PrintDocument.PrinterSettings.PrintRange = Drawing.Printing.PrintRange.AllPages

        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 0
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Sayfa <#>."
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = HAlign.Center
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.FontData.Italic = DefaultableBoolean.True
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = UIElementBorderStyle.Solid

        Dim row As UltraGridRow
        ' Each row is auto-sized before printing so that wrapped cell text gets its full height on
        ' paper.
        For Each row In e.PrintLayout.Rows
            row.PerformAutoSize()
        Next
    End Sub

    Private Sub toolPrint_Click(sender As Object, e As EventArgs) Handles toolPrint.Click
        ' A null DataSource means FillGrid2 found no rows or nothing has been listed yet.
        If IsNothing(grdListe.DataSource) Then
            LinkMessageBox.Show("Öncelikle listeleme yapılmalı.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If grdListe.Rows.Count <= 0 Then
            LinkMessageBox.Show("Yazdırılacak satır bulunamadı.", Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim grd As LinkGrid
        ' More than one band means the tree view is bound. grdPrint is then printed instead, after
        ' bgWorker is started with _workType 2 and a waiting form is shown.
        If grdListe.DisplayLayout.Bands.Count > 1 Then
            grd = grdPrint
            _workType = 2
            bgWorker.RunWorkerAsync()
            ShowWaitingForm("Mizan basım için hazırlanıyor. Lütfen bekleyiniz!")
        Else
            grd = grdListe
        End If

        ' Row selectors are hidden only for the printout. They are turned back on after the dialog
        ' whether or not printing went ahead.
        grd.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        UltraGridPrintDocument1.Grid = grd
        ' The title follows the mode: 1 is monthly, 2 is cumulative and 0 is the daily (date
        ' range) trial balance.
        If _nType = 1 Then
            UltraGridPrintDocument1.Header.TextLeft = "Aylık Mizan " & vbCrLf
        ElseIf _nType = 2 Then
            UltraGridPrintDocument1.Header.TextLeft = "Kümülatif Mizan " & vbCrLf
        ElseIf _nType = 0 Then
            UltraGridPrintDocument1.Header.TextLeft = "Günlük Mizan " & vbCrLf
        End If

        UltraGridPrintDocument1.Header.TextLeft += "Şirket: " & GetEntityProperty("organizationdescription") & vbCrLf
        UltraGridPrintDocument1.Header.TextLeft += "Hesap Kodu: " & txtAccStart.Text & " - " & txtAccEnd.Text & vbCrLf
        ' Modes 1 and 2 print the period text from cell 0 of the selected period row. Mode 0
        ' prints the picker dates instead.
        If _nType = 1 Or _nType = 2 Then
            UltraGridPrintDocument1.Header.TextLeft += "Ay Yıl: " & cboDefterDonem.SelectedRow.Cells(0).Value.ToString()
        Else
            UltraGridPrintDocument1.Header.TextLeft += "Tarih Aralığı: " & dteBasTar.DateTime.Date.ToShortDateString() & " - " & dteBitTar.DateTime.Date.ToShortDateString() & vbCrLf
        End If

        ' The branch line is added only when a branch code is set.
        If String.IsNullOrWhiteSpace(_subeKodu) = False Then
            UltraGridPrintDocument1.Header.TextLeft += "Şube: " & _subeKodu
        End If

        Dim doc = UltraGridPrintDocument1
        Dim dlg As New PrintDialog() With { _
            .Document = doc _
        }
        Dim result As DialogResult = dlg.ShowDialog()
        ' Printing happens only when the user confirms the dialog; cancelling still restores the
        ' row selectors below.
        If result = Windows.Forms.DialogResult.OK Then
            UltraGridPrintDocument1.Print()
        End If

        grd.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
    End Sub

    ''' <summary>
    ''' Resets the form to its state before a listing: grids unbound, month lists and text filters
    ''' emptied, and _bCont set back to False.
    ''' </summary>
    Private Sub toolClear_Click(sender As Object, e As EventArgs) Handles toolClear.Click
        arrMonths.Clear()
        arrYears.Clear()
        grdListe.DataSource = Nothing
        grdIslem.DataSource = Nothing
        grdIslem.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
        txtLineNumberCounterStart.Text = ""
        txtLineNumberCounterEnd.Text = ""
        txtAccStart.Text = ""
        txtAccEnd.Text = ""
        ' In mode 0 the range goes back to the fiscal year start through today. Modes 1 and 2 go
        ' back to the first period row.
        If _nType = 0 Then
            dteBasTar.DateTime = Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate
            dteBitTar.DateTime = DateTime.Today
        ElseIf _nType = 1 Or _nType = 2 Then
            cboDefterDonem.SelectedRow = cboDefterDonem.Rows(0)
        End If
        _bCont = False
    End Sub

End Class
