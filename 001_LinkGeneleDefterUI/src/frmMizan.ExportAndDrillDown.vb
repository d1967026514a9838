' Exports the account balance grid to an Excel workbook and drives drill-down from an account row
' to its transactions, and from a transaction to its voucher. FillGrid builds the month and year
' lists and the row filter _strFilter_DataTable from the form's date, account and line-number
' inputs. It then loads the account table, plus a detail table in tree view, into the grid and
' stores the grand totals. OpenSelectedHesap and grdTrans_DoubleClickRow reuse arrMonths, arrYears
' and _strFilter_DataTable as FillGrid left them, so both depend on a prior FillGrid run.
Imports Infragistics.Documents.Excel
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinTree
Imports Link.Common.Controls
Imports Link.Common.Controls.WinEditors
Imports Link.Common.Data
Imports Link.Common.UI.General
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils
Imports System.IO
Imports System.Xml

Partial Public Class frmMizan
    Inherits System.Windows.Forms.Form

#Region "Export Excel"

    ''' <summary>
    ''' Writes a header block and the grid into a new "Mizan" sheet of oBook2, then saves it to
    ''' filePath, whose extension may be changed to .xlsx first.
    ''' </summary>
    Private Sub ExportExcel(ByVal grd As LinkGrid, ByVal oBook2 As Workbook, ByVal filePath As String)
        Dim excelExporter As UltraGridExcelExporter = New UltraGridExcelExporter()

        ' A grid with at least as many rows as the current format allows forces the workbook into
        ' the Excel 2007 format, which holds more rows.
        If grd.Rows.Count >= Workbook.GetMaxRowCount(oBook2.CurrentFormat) Then
            oBook2.SetCurrentFormat(WorkbookFormat.Excel2007)

            ' Keeps the folder and base name but swaps the extension, so the saved file matches
            ' the new format; e.g. C:\out\mizan.xls becomes C:\out\mizan.xlsx.
            filePath = Path.Combine(Path.GetDirectoryName(filePath), Path.GetFileNameWithoutExtension(filePath) + ".xlsx")
        End If

        Dim hiddenCount As Integer
        ' Header rows 0 to 4 are filled here, and the grid export starts at row 5 below them.
        Dim aSheet As Worksheet = oBook2.Worksheets.Add("Mizan")
        ' _nType 1, 2 and 0 each pick a title; any other value leaves cell A1 empty.
        If _nType = 1 Then aSheet.Rows(0).Cells(0).Value = "Aylık Mizan" Else If _nType = 2 Then aSheet.Rows(0).Cells(0).Value = "Kümülatif Mizan" Else If _nType = 0 Then aSheet.Rows(0).Cells(0).Value = "Günlük Mizan"

        aSheet.Rows(1).Cells(0).Value = "Şirket: "
        aSheet.Rows(1).Cells(1).Value = GetEntityProperty("organizationdescription")

        aSheet.Rows(2).Cells(0).Value = "Hesap Kodu: "
        aSheet.Rows(2).Cells(1).Value = txtAccStart.Text.ToString() + " - " + txtAccEnd.Text.ToString()


        ' Types 1 and 2 show the selected ledger period, and any other type shows the date range.
        If _nType = 1 Or _nType = 2 Then
            aSheet.Rows(3).Cells(0).Value = "Ay Yıl: "
            aSheet.Rows(3).Cells(1).Value = cboDefterDonem.SelectedRow.Cells(0).Value.ToString
        Else
            aSheet.Rows(3).Cells(0).Value = "Tarih Aralığı: "
            aSheet.Rows(3).Cells(1).Value = dteBasTar.DateTime.Date.ToShortDateString + " - " + dteBitTar.DateTime.Date.ToShortDateString
        End If

        ' The branch row is written only for a non-blank branch code, so row 4 may stay empty.
        If Not String.IsNullOrWhiteSpace(_subeKodu) Then
            aSheet.Rows(4).Cells(0).Value = "Şube: "
            aSheet.Rows(4).Cells(1).Value = _subeKodu
        End If

        'Excel export in infragistics 
        oBook2 = excelExporter.Export(grd, aSheet, 5)

        ' Copies column format and alignment from the grid to the sheet after the export.
        ' hiddenCount shifts each visible grid column left by the number of hidden columns before
        ' it, so if column 1 is hidden, grid column 3 lands on sheet column 2.
        hiddenCount = 0
        For i As Integer = 0 To grd.DisplayLayout.Bands(0).Columns.Count - 1 Step 1
            ' If we encounter a hidden column...
            If grd.DisplayLayout.Bands(0).Columns(i).Hidden = True Then
                hiddenCount = hiddenCount + 1
                ' If we encounter a column that isn't hidden...
            Else
                ' First save the format string (mask).
                aSheet.Columns(i - hiddenCount).CellFormat.FormatString = IIf(grd.DisplayLayout.Bands(0).Columns(i).Format = "C", "0.##,00", "").ToString()
                ' Only right alignment is copied, and other alignments keep the sheet default.
                If grd.DisplayLayout.Bands(0).Columns(i).CellAppearance.TextHAlign = HAlign.Right Then
                    aSheet.Columns(i - hiddenCount).CellFormat.Alignment = HorizontalCellAlignment.Right
                End If
            End If
        Next
        Try
            oBook2.Save(filePath)
        Catch ex As Exception
            ' Any save failure, such as a locked file or a bad path, is rethrown with only the
            ' message kept.
            Throw New Exception("Excel dosyası kaydedilemedi. Hata: " & ex.Message)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sets _workType before starting bgWorker, then prepares grdIslem and its caption on the UI
    ''' thread while the wait form is shown.
    ''' </summary>
    Private Sub grdListe_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grdListe.DoubleClickRow
        _workType = 3
        bgWorker.RunWorkerAsync()
        ShowWaitingForm("İlgili hesabın işlemleri listeleniyor. Lütfen bekleyiniz!")

        FormatIslemGrid()
        grdIslem.DisplayLayout.CaptionVisible = DefaultableBoolean.True
        grdIslem.DisplayLayout.CaptionAppearance.TextHAlign = HAlign.Left
        grdIslem.Text = "Hesap Kodu: " + grdListe.ActiveRow.Cells("AccountID").Value.ToString()
        grdIslem.Text += "  Hesap Adı: " + grdListe.ActiveRow.Cells("AccountDescription").Value.ToString()
        ' The caption takes _transCount as it stands when this line runs.
        grdIslem.Text &= "  İşlem Sayısı: " & _transCount
    End Sub

    ''' <summary>
    ''' Opens the voucher behind the double-clicked transaction row, matched on PostingDate,
    ''' lineNumberCounter and documentReference.
    ''' </summary>
    Private Sub grdTrans_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles grdIslem.DoubleClickRow
        Dim dt As DataTable
        Dim dr() As DataRow
        ' A double click can fire without an active row, so this guard prevents a null reference
        ' below.
        If IsNothing(grdIslem.ActiveRow) Then Exit Sub
        'Fiş Numarasına göre yazıyı aç.
        Dim VoucherNumber As String = grdIslem.ActiveRow.Cells("PostingDate").Value.ToString()
        If String.IsNullOrWhiteSpace(VoucherNumber) = True Then
            Exit Sub
        End If
        Dim lineNumberCounter = grdIslem.ActiveRow.Cells("lineNumberCounter").Value.ToString
        Dim documentReference = grdIslem.ActiveRow.Cells("documentReference").Value.ToString
        Dim strFilter = ""
        ' lineNumberCounter is compared unquoted, as a number, while the other two values are
        ' compared as quoted strings.
        strFilter = strFilter & " PostingDate = '" & VoucherNumber & "' and lineNumberCounter = " & lineNumberCounter & " and documentReference = '" & documentReference & "'"
        ' Fetches rows for the months from FillGrid, with the same filter and key values passed
        ' in.
        dt = GetDataTable(_rootPath, arrMonths, arrYears, _subeKodu, , strFilter,
                   grdIslem.ActiveRow.Cells("PostingDate").Value.ToString(),
                   grdIslem.ActiveRow.Cells("lineNumberCounter").Value.ToString())
        If dt.Rows.Count > 0 Then
            ' Re-applies the filter to the returned table, sorted by Tarih, so ShowVoucher gets
            ' only the matching lines in date order.
            dr = dt.Select(strFilter, "Tarih")
            If dr.Length > 0 Then ShowVoucher(dr)
        End If
    End Sub

    ''' <summary>
    ''' Loads the transactions of the active grdListe account into grdIslem and records how many
    ''' there are in _transCount.
    ''' </summary>
    Private Sub OpenSelectedHesap()
        Dim dtTrans As DataTable
        Dim dsTrans As DataSet
        Dim dr() As DataRow
        _transCount = 0

        Dim strAccID As String = grdListe.ActiveRow.Cells("AccountID").Value.ToString()
        Dim strFilter As String = ""
        ' The account condition is joined to any existing FillGrid filter with AND.
        If String.IsNullOrWhiteSpace(_strFilter_DataTable) = False Then strFilter += " AND "
        If Not String.IsNullOrEmpty(strAccID) Then
            ' Codes longer than three characters are matched as sub-accounts and shorter ones as
            ' main accounts; e.g. "100" filters on AccountMainID and "100.01" filters on
            ' AccountSubID.
            If strAccID.Length > 3 Then
                strFilter = strFilter & " AccountSubID = '" & strAccID & "'"
            Else
                strFilter = strFilter & " AccountMainID = '" & strAccID & "'"
            End If
        End If

        dtTrans = GetDataTableForAcc(_rootPath, arrMonths, arrYears, _subeKodu, strAccID, "0", _strFilter_DataTable + strFilter)

        ' An empty result throws instead of showing an empty grid.
        If dtTrans.Rows.Count <= 0 Then
            Throw New Exception("Listelenen mizana ilişkin e-Defter döküman(lar)ı bulunamadı!")
        End If

        ' The same combined filter is applied to the loaded table, with rows sorted by Tarih
        ' before LoadIslemler turns them into a DataSet.
        dr = dtTrans.Select(_strFilter_DataTable + strFilter, "Tarih")
        dsTrans = LoadIslemler(dr)

        grdIslem.DataSource = dsTrans
        _transCount = dr.Length
    End Sub

    ''' <summary>
    ''' Hides grdIslem while it is formatted and shows it again only if the format and layout load
    ''' succeed.
    ''' </summary>
    Private Sub FormatIslemGrid()
        grdIslem.Visible = False
        Dim s As String

        Try
            'Format the grid for transactions
            FormatTransGrid(Me, grdIslem)

            ' The layout file name is prefixed with the report type, so each type keeps its own
            ' layout; e.g. _nType 2 gives "2" followed by MizanTransLayoutFile.
            s = _nType.ToString() & MizanTransLayoutFile
            LoadListeGridLayout(grdIslem, s)
            _isTransLayoutLoaded = True
            grdIslem.Visible = True
        Catch
            ' On any failure the grid stays hidden and _isTransLayoutLoaded is not set here.
            grdIslem.Visible = False
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the period lists and the filter string, loads the account table into grd and
    ''' computes the grand totals. In tree view (bView and optTree) it also loads a detail table
    ''' linked under each account.
    ''' </summary>
    Private Sub FillGrid(ByVal grd As LinkGrid, ByVal bView As Boolean)
        Dim dt_Detail As DataTable
        Dim dtMizan As DataTable
        Dim ds As DataSet
        Dim _beginTick As Long = 0L
        Dim _endTick As Long = 0L
        Dim strBatchID As String
        Dim strRootPath As String
        Dim objTotal As Object

        ' The lists are cleared first, so each run lists only the periods chosen now.
        arrMonths.Clear()
        arrYears.Clear()

        ' Both grids are unbound, so a failed run leaves no stale data on screen.
        grd.DataSource = Nothing
        grdIslem.DataSource = Nothing
        grdIslem.DisplayLayout.CaptionVisible = DefaultableBoolean.False

        _dsAll = New DataTable

        If _nType = 1 Then
            arrMonths.Add(cboDefterDonem.SelectedRow.Cells(1).Value.ToString())
            arrYears.Add(cboDefterDonem.SelectedRow.Cells(2).Value.ToString())
        ElseIf _nType = 2 Then
            ' The cumulative type takes every period from the first row through the selected one;
            ' selecting row index 2 adds three months.
            Dim iTo As Integer = cboDefterDonem.SelectedRow.Index
            For i = 0 To iTo
                arrMonths.Add(cboDefterDonem.Rows(i).Cells(1).Value.ToString())
                arrYears.Add(cboDefterDonem.Rows(i).Cells(2).Value.ToString())
            Next
        Else
            ' The daily type steps month by month from the first day of the start month while that
            ' date is on or before the end date. A range from 15 January to 3 March adds January,
            ' February and March.
            Dim _iDate As Date = New Date(dteBasTar.DateTime.Year, dteBasTar.DateTime.Month, 1)
            Do While _iDate.ToOADate <= dteBitTar.DateTime.Date.ToOADate
                arrMonths.Add(_iDate.Month)
                arrYears.Add(_iDate.Year)
                _iDate = _iDate.AddMonths(1)
            Loop
        End If

        strRootPath = String.Empty
        strRootPath = _rootPath
        ' Without an archive folder the user is told and the method stops before any data is read.
        If String.IsNullOrEmpty(strRootPath) Then
            LinkMessageBox.Show("e-Defter arşiv klasörü tanımlanmamış. Lütfen tanımladıktan sonra tekrar deneyiniz.", Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        strBatchID = ""
        ' The branch suffix is used only when the entity uses batch IDs and a single branch is
        ' chosen.
        If Generics.EntityUsesBatchID And _subeKodu <> "Tümü" Then
            strBatchID = "-" + _subeKodu
        End If

        _bCont = False
        _strFilter_DataTable = ""

        ' Only the daily type filters on Tarih, compared as OLE Automation day numbers.
        If _nType = 0 Then
            _strFilter_DataTable = "Tarih >= " & dteBasTar.DateTime.Date.ToOADate & " and Tarih <= " & dteBitTar.DateTime.Date.ToOADate
        End If

        ' The account range applies only when an end code is given, and the start text is used as
        ' typed, even if empty.
        If txtAccEnd.Text.Length > 0 Then
            If _strFilter_DataTable.Length > 0 Then _strFilter_DataTable += " AND "
            _strFilter_DataTable = _strFilter_DataTable + String.Format("AccountSubID >= '{0}' and AccountSubID <='{1}'", txtAccStart.Text, txtAccEnd.Text)
        End If

        ' The line-number range joins the filter only when an end is given and both bounds are
        ' numeric. The values are quoted in the filter expression.
        If txtLineNumberCounterEnd.Text.Length > 0 Then
            If IsNumeric(txtLineNumberCounterStart.Text) AndAlso IsNumeric(txtLineNumberCounterEnd.Text) Then
                If _strFilter_DataTable.Length > 0 Then _strFilter_DataTable += " AND "
                _strFilter_DataTable = _strFilter_DataTable + String.Format("lineNumberCounter >= '{0}' and lineNumberCounter <='{1}'", txtLineNumberCounterStart.Text, txtLineNumberCounterEnd.Text)
            End If
        End If

        ' Non-numeric bounds leave the tick limits at 0.
        If IsNumeric(txtLineNumberCounterStart.Text) Then _beginTick = CType(txtLineNumberCounterStart.Text, Long)
        If IsNumeric(txtLineNumberCounterEnd.Text) Then _endTick = CType(txtLineNumberCounterEnd.Text, Long)

        ' The day numbers of the dates alone, as the date filter above takes them.
        Dim _iBegin As Long = dteBasTar.DateTime.Date.ToOADate
        Dim _iEnd As Long = dteBitTar.DateTime.Date.ToOADate
        ' For monthly and cumulative types the day limits are zeroed, so the period lists alone
        ' choose the data.
        If _nType <> 0 Then
            _iBegin = 0
            _iEnd = 0
        End If
        dt_Detail = Nothing

#Region "FillGrid - Create DataSet And FillGrid With Data"
        'Load the mizan data
        If bView = True AndAlso _
            optTree.Checked = True Then
            'Get the Detail table too
            dt_Detail = New DataTable("Detail")
            ' The seven detail columns are created here, and GetAccountDataTable is handed this
            ' table to fill alongside the main table.
            dt_Detail.Columns.Add("MainAccountID", Type.GetType("System.String"))
            dt_Detail.Columns.Add("AccountID", Type.GetType("System.String"))
            dt_Detail.Columns.Add("AccountDescription", Type.GetType("System.String"))
            dt_Detail.Columns.Add("Debit", Type.GetType("System.Decimal"))
            dt_Detail.Columns.Add("Credit", Type.GetType("System.Decimal"))
            dt_Detail.Columns.Add("DebitBalance", Type.GetType("System.Decimal"))
            dt_Detail.Columns.Add("CreditBalance", Type.GetType("System.Decimal"))

            dtMizan = GetAccountDataTable(_rootPath, arrMonths, arrYears, strBatchID, dt_Detail, _iBegin, _iEnd, _beginTick, _endTick, txtAccStart.Text, txtAccEnd.Text)
        Else
            dtMizan = GetAccountDataTable(_rootPath,
                                               arrMonths,
                                                arrYears,
                                                strBatchID, , _iBegin, _iEnd, _beginTick, _endTick, txtAccStart.Text, txtAccEnd.Text)
        End If

        ' An empty result throws, so the code below can assume at least one row.
        If dtMizan.Rows.Count <= 0 Then
            Throw New Exception("Belirtilen kriterlere uygun mizan kaydı bulunamadı.")
        End If
        ' DefaultView.ToTable returns a new table in AccountID order, which the grid and the
        ' totals then use.
        dtMizan.DefaultView.Sort = "AccountID"
        dtMizan = dtMizan.DefaultView.ToTable()

        If Not IsNothing(dt_Detail) Then
            dt_Detail.DefaultView.Sort = "AccountID"
            dt_Detail = dt_Detail.DefaultView.ToTable()
        End If

        ds = New DataSet
        ds.Tables.Add(dtMizan)
        If bView = True AndAlso _
            optTree.Checked = True Then
            ds.Tables.Add(dt_Detail)

            ' The relation ties each detail row's MainAccountID to an AccountID in dtMizan for the
            ' grid's parent-child view. Adding it also creates key constraints, so duplicate
            ' AccountIDs or unmatched detail rows make the Add throw.
            Dim col As DataColumn() = New DataColumn() {dtMizan.Columns("AccountID")}
            Dim cc As DataColumn() = New DataColumn() {dt_Detail.Columns("MainAccountID")}
            ds.Relations.Add(New DataRelation("1", col, cc))
        End If

        If dtMizan.Rows.Count > 0 Then grd.DataSource = ds

        'Max det. MainAccLength, Compute total debit for grandtotal row
        objTotal = dtMizan.Compute("Sum(Debit)", "len(AccountID) <= " & MainAccountLength)
        ' Only rows whose AccountID is at most MainAccountLength long are summed, so sub-account
        ' amounts are not counted twice. With a length of 3, "100" is summed and "100.01" is not.
        ' If no row matches, Compute returns DBNull, IsNumeric rejects it, and the total keeps its
        ' earlier value.
        If IsNumeric(objTotal) Then _debitTotal = CType(objTotal, Decimal)

        'Max det. MainAccLength, Compute total credit for grandtotal row
        objTotal = dtMizan.Compute("Sum(Credit)", "len(AccountID) <= " & MainAccountLength)
        If IsNumeric(objTotal) Then _creditTotal = CType(objTotal, Decimal)

        'Max det. MainAccLength, Compute total debit balance for grandtotal row
        objTotal = dtMizan.Compute("Sum(DebitBalance)", "len(AccountID) <= " & MainAccountLength)
        If IsNumeric(objTotal) Then _debitBalanceTotal = CType(objTotal, Decimal)

        'Max det. MainAccLength, Compute total credit balance for grandtotal row
        objTotal = dtMizan.Compute("Sum(CreditBalance)", "len(AccountID) <= " & MainAccountLength)
        If IsNumeric(objTotal) Then _creditBalanceTotal = CType(objTotal, Decimal)
#End Region
    End Sub
End Class
