' Shows caller-supplied journal rows in a read-only grid, lets the user export them to an Excel
' file that is then opened, and returns Yes or No as the dialog result. The caller must set
' dtJournalDataDecimal, and may set strOnayMesaji, before the form loads. On load, LoadGrid copies
' each source row into a new table that adds a DateTime column, binds it, and calls FormatGrid.
' The toolbar export builds a workbook, and the exporter's ExportStarted handler whitens the
' export layout's appearances before rows are written.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Link.Common.Controls
Imports System.IO
Imports Infragistics.Documents.Excel
Imports Link.Common.UI.General

Public Class frmJournalDataDecimal

#Region " Değişkenler "

    ''' <summary>
    ''' Source rows read directly by LoadGrid, so it must be assigned before Load. Each row needs
    ''' the columns Tarih, LineNumberCounter, DocumentReference, DebitCreditCode, Amount and SiraNo.
    ''' </summary>
    Public dtJournalDataDecimal As DataTable
    ''' <summary>
    ''' Optional label text. When left empty, the label keeps the text it already has.
    ''' </summary>
    Public strOnayMesaji As String = String.Empty

    ''' <summary>
    ''' Declared WithEvents so that expExcel_ExportStarted runs on every export made through this
    ''' instance.
    ''' </summary>
    Public WithEvents expExcel As New UltraGridExcelExporter

#End Region

#Region " Form Yükleme "

    Private Sub frmJournalDataDecimal_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        If Not String.IsNullOrEmpty(strOnayMesaji) Then
            Me.lblJournalDataDecimal.Text = strOnayMesaji
        End If

        LoadGrid()

    End Sub

#End Region

#Region " Grid Yönetimi "

    Private Sub LoadGrid()

        'Grid için gerekli Datatable
        Dim dtGrid As New DataTable("Header")
        ' The numeric date is copied unchanged and later hidden. TarihDT carries the same date as
        ' a DateTime for display.
        dtGrid.Columns.Add("Tarih", System.Type.GetType("System.Int32"))
        dtGrid.Columns.Add("TarihDT", System.Type.GetType("System.DateTime"))
        dtGrid.Columns.Add("LineNumberCounter", System.Type.GetType("System.Int32"))
        dtGrid.Columns.Add("DocumentReference", System.Type.GetType("System.Int32"))
        dtGrid.Columns.Add("DebitCreditCode", System.Type.GetType("System.String"))
        dtGrid.Columns.Add("Amount", System.Type.GetType("System.Decimal"))
        dtGrid.Columns.Add("SiraNo", System.Type.GetType("System.Int32"))

        Dim drJournalData As DataRow
        Dim drNew As DataRow

        For Each drJournalData In Me.dtJournalDataDecimal.Rows

            ' Null entries are skipped, so the grid can have fewer rows than the source.
            If IsNothing(drJournalData) Then
                Continue For
            End If

            drNew = dtGrid.NewRow()
            drNew("Tarih") = drJournalData("Tarih")
            ' Tarih is turned into text, then a Long, then passed to glDate. An empty or
            ' non-numeric value makes the cast throw and stops the load.
            drNew("TarihDT") = New Utils.Defter.glDate(CType(drJournalData("Tarih").ToString, Long)).ToDate
            drNew("LineNumberCounter") = drJournalData("LineNumberCounter")
            drNew("DocumentReference") = drJournalData("DocumentReference")
            drNew("DebitCreditCode") = drJournalData("DebitCreditCode")
            drNew("Amount") = drJournalData("Amount")
            drNew("SiraNo") = drJournalData("SiraNo")

            dtGrid.Rows.Add(drNew)
        Next

        ' Binding must come before FormatGrid, because the band's columns only exist once a data
        ' source is set.
        grdListe.DataSource = dtGrid
        FormatGrid()

    End Sub

    Private Sub FormatGrid()

        ' The saved layout is applied first, so the settings below take precedence for every
        ' property they set.
        LoadGridLayout(Me, Me.grdListe)

        Me.grdListe.Dock = DockStyle.Fill
        Me.grdListe.DisplayLayout.Override.AllowUpdate = DefaultableBoolean.False
        Me.grdListe.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
        Me.grdListe.DisplayLayout.Override.SelectTypeRow = SelectType.Single
        Me.grdListe.DisplayLayout.Override.WrapHeaderText = DefaultableBoolean.True
        Me.grdListe.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

        With Me.grdListe.DisplayLayout.Bands(0)

            ' The hidden integer date is replaced on screen by TarihDT, which is captioned
            ' "Tarih".
            .Columns("Tarih").Hidden = True
            .Columns("TarihDT").Header.Caption = "Tarih"
            .Columns("LineNumberCounter").Header.Caption = "Madde No"
            .Columns("DocumentReference").Header.Caption = "Fiş No"
            .Columns("DebitCreditCode").Header.Caption = "B/A"
            .Columns("SiraNo").Header.Caption = "Sıra No"
            .Columns("Amount").Header.Caption = "Tutar"

            .Columns("DebitCreditCode").Format = "N"

            .Columns("TarihDT").CellActivation = Activation.NoEdit
            .Columns("LineNumberCounter").CellActivation = Activation.NoEdit
            .Columns("DocumentReference").CellActivation = Activation.NoEdit
            .Columns("DebitCreditCode").CellActivation = Activation.NoEdit
            .Columns("SiraNo").CellActivation = Activation.NoEdit
            .Columns("Amount").CellActivation = Activation.NoEdit

            .Columns("TarihDT").Width = 80
            .Columns("LineNumberCounter").Width = 65
            .Columns("DocumentReference").Width = 65
            .Columns("DebitCreditCode").Width = 45
            .Columns("Amount").Width = 100
            .Columns("SiraNo").Width = 40

            .Columns("TarihDT").CellAppearance.TextHAlign = HAlign.Center
            .Columns("LineNumberCounter").CellAppearance.TextHAlign = HAlign.Center
            .Columns("DocumentReference").CellAppearance.TextHAlign = HAlign.Center
            .Columns("DebitCreditCode").CellAppearance.TextHAlign = HAlign.Center
            .Columns("Amount").CellAppearance.TextHAlign = HAlign.Right
            .Columns("SiraNo").CellAppearance.TextHAlign = HAlign.Center

        End With

    End Sub

#End Region

#Region " Excel İşlemleri "

    Private Sub toolExportToExcel_Click(sender As Object, e As System.EventArgs) Handles toolExportToExcel.Click

        Dim saveFile As New SaveFileDialog
        ' Only .xls is offered. The extension can still change below when the row count is too
        ' large.
        saveFile.Filter = "Excel Dosyaları | *.xls"
        If saveFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        Dim strFilePath As String = saveFile.FileName

        Dim workBook As New Workbook
        ' If the grid has at least as many rows as the default format allows, the workbook
        ' switches to the Excel 2007 format. The extension is replaced so that the file name
        ' matches, for example a chosen name ending in .xls becomes the same name ending in .xlsx
        ' in the same folder.
        If grdListe.Rows.Count >= Workbook.GetMaxRowCount(workBook.CurrentFormat) Then
            workBook.SetCurrentFormat(WorkbookFormat.Excel2007)
            strFilePath = Path.Combine(Path.GetDirectoryName(strFilePath), Path.GetFileNameWithoutExtension(strFilePath) + ".xlsx")
        End If

        'Excel oluştur
        Dim excelWorkSheet As Worksheet = workBook.Worksheets.Add("Vergi Detayı")

        ' Rows beyond the format's limit are dropped instead of stopping the export.
        expExcel.FileLimitBehaviour = FileLimitBehaviour.TruncateData
        ' Export returns the workbook that holds excelWorkSheet, which is what gets saved next.
        workBook = expExcel.Export(grdListe, excelWorkSheet, 0, 0)

        'Excel'i Kaydet
        Try
            ' Save and Process.Start share one handler. If only the open fails, the file has
            ' already been written, but the same message is shown.
            workBook.Save(strFilePath, Nothing)
            Process.Start(strFilePath)
        Catch ex As Exception
            MsgBox("Dosya Açılamadı! Hata: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs before any rows are written. It changes only e.Layout, the exporter's copy of the
    ''' layout, and sets white backgrounds and black text on every row, header, summary and group-by
    ''' appearance.
    ''' </summary>
    Private Sub expExcel_ExportStarted(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.ExcelExport.ExportStartedEventArgs) Handles expExcel.ExportStarted
        'Formatlar SADECE excelde ara başlıkların görünmesi için Fiş numaraları gruplanmış olduğu için reset edildi
        e.Layout.Override.HeaderAppearance.BackColor = Color.White
        e.Layout.Override.HeaderAppearance.BackColor2 = Color.White
        e.Layout.Override.HeaderAppearance.ForeColor = Color.Black

        e.Layout.Override.RowAppearance.BackColor = Color.White
        e.Layout.Override.RowAppearance.BackColor2 = Color.White
        e.Layout.Override.RowAppearance.ForeColor = Color.Black

        e.Layout.Override.SummaryFooterAppearance.BackColor = Color.White
        e.Layout.Override.SummaryFooterAppearance.BackColor2 = Color.White
        e.Layout.Override.SummaryFooterAppearance.ForeColor = Color.Black

        e.Layout.Override.FixedRowAppearance.BackColor = Color.White
        e.Layout.Override.FixedRowAppearance.BackColor2 = Color.White
        e.Layout.Override.FixedRowAppearance.ForeColor = Color.Black

        e.Layout.Override.GroupByRowAppearance.BackColor = Color.White
        e.Layout.Override.GroupByRowAppearance.BackColor2 = Color.White
        e.Layout.Override.GroupByRowAppearance.ForeColor = Color.Black

        e.Layout.Override.RowAlternateAppearance.BackColor = Color.White
        e.Layout.Override.RowAlternateAppearance.BackColor2 = Color.White
        e.Layout.Override.RowAlternateAppearance.ForeColor = Color.Black

        e.Layout.Override.SummaryValueAppearance.BackColor = Color.White
        e.Layout.Override.SummaryValueAppearance.BackColor2 = Color.White
        e.Layout.Override.SummaryValueAppearance.ForeColor = Color.Black

        ' Only the first fixed row is recoloured, and only when at least one exists.
        If e.Rows.FixedRows.Count > 0 Then
            e.Rows.FixedRows(0).Appearance.BackColor = Color.White
            e.Rows.FixedRows(0).Appearance.BackColor2 = Color.White
            e.Rows.FixedRows(0).Appearance.ForeColor = Color.Black
        End If

    End Sub

#End Region

#Region " Form Butonları "

    Private Sub toolOk_Click(sender As Object, e As System.EventArgs) Handles toolOk.Click
        ' Setting DialogResult on a modally shown form closes it. The caller reads Yes as
        ' confirmation.
        Me.DialogResult = Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub toolClose_Click(sender As Object, e As System.EventArgs) Handles toolClose.Click
        ' Close is also called, so the form shuts even when it is not shown modally.
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

#End Region

End Class
