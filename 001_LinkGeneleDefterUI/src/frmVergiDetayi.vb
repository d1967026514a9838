' Shows a read-only grid of debit and credit amounts per main account, built from a table the
' caller supplies, and lets the user export it to Excel before answering Yes or No. The caller
' sets dtVergiDetayi, and optionally strOnayMesaji, before showing the form. Load then builds a
' four-column table, binds it to grdListe and applies the layout in FormatGrid. Export goes
' through expExcel, whose ExportStarted handler sets white backgrounds and black text on the
' export layout. The OK and Close buttons set the DialogResult the caller reads back.
Imports System.IO
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Link.Genel.eDefter.Utils

Public Class frmVergiDetayi

    ''' <summary>
    ''' Must be assigned before the form loads, since LoadGrid calls Select on it. It needs
    ''' AccountMainID, AccountMainDescription, DebitCreditCode and Amount columns.
    ''' </summary>
    Public dtVergiDetayi As DataTable
    ''' <summary>
    ''' Replaces the label text only when non-empty; otherwise the label keeps its designer text.
    ''' </summary>
    Public strOnayMesaji As String = String.Empty

    Private Sub frmVergiDetayi_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        If Not String.IsNullOrEmpty(strOnayMesaji) Then
            lblVergiDetayi.Text = strOnayMesaji
        End If

        LoadGrid()
    End Sub

    Private Sub LoadGrid()
        Dim dtDataSource As DataTable = New DataTable("Header")
        dtDataSource.Columns.Add("HesapKodu", Type.GetType("System.String"))
        dtDataSource.Columns.Add("HesapAdi", Type.GetType("System.String"))
        dtDataSource.Columns.Add("Borc", Type.GetType("System.Decimal"))
        dtDataSource.Columns.Add("Alacak", Type.GetType("System.Decimal"))

        ' Grid rows follow the order of Defter.VergiDetayi_AccountMainIDs, not the source table.
        ' Codes with no matching source row are skipped, so the grid can have fewer rows than that
        ' list.
        For Each sCode As String In Defter.VergiDetayi_AccountMainIDs
            ' Select returns an empty array when nothing matches, so the Length test is what skips
            ' the code.
            Dim dr() As DataRow = dtVergiDetayi.Select("AccountMainID='" & sCode & "'")
            If IsNothing(dr) OrElse dr.Length = 0 Then
                Continue For
            End If
            ' AccountMainID'ye göre group by yapmamak için borc ve alacak bilgisini birleştiriyoruz
            Dim drNew As DataRow = dtDataSource.NewRow
            drNew("HesapKodu") = sCode
            drNew("HesapAdi") = dr(0)("AccountMainDescription").ToString

            ' Only the first D row and the first C row for a code are read. For example, D rows of
            ' 100 and 50 give Borc = 100.
            Dim drBorc() As DataRow = dtVergiDetayi.Select("AccountMainID='" & sCode & "' AND DebitCreditCode='D'")
            Dim drAlacak() As DataRow = dtVergiDetayi.Select("AccountMainID='" & sCode & "' AND DebitCreditCode='C'")

            ' When a side has no row, its cell stays DBNull and shows blank rather than 0.
            If Not IsNothing(drBorc) AndAlso drBorc.Length > 0 Then
                drNew("Borc") = drBorc(0)("Amount")
            End If

            If Not IsNothing(drAlacak) AndAlso drAlacak.Length > 0 Then
                drNew("Alacak") = drAlacak(0)("Amount")
            End If

            dtDataSource.Rows.Add(drNew)
        Next

        grdListe.DataSource = dtDataSource

        FormatGrid()
    End Sub

    Private Sub FormatGrid()
        ' The settings below are assigned after LoadGridLayout runs, so they take effect over any
        ' value it sets for the same properties.
        LoadGridLayout(Me, grdListe)

        grdListe.Dock = System.Windows.Forms.DockStyle.Fill

        ' Together with NoEdit on every column, this keeps the grid read-only. EditAndSelectText
        ' still lets the user select a cell's text.
        grdListe.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        grdListe.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        grdListe.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.[True]

        grdListe.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        With grdListe.DisplayLayout.Bands(0)
            .Columns("HesapKodu").Header.Caption = "Hesap Kodu"
            .Columns("HesapAdi").Header.Caption = "Hesap Adı"
            .Columns("Borc").Header.Caption = "Borç"
            .Columns("Alacak").Header.Caption = "Alacak"

            ' "N" shows the decimals with group separators, using the current culture.
            .Columns("Borc").Format = "N"
            .Columns("Alacak").Format = "N"

            .Columns("HesapKodu").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Columns("HesapAdi").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Columns("Borc").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
            .Columns("Alacak").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit


            .Columns("HesapKodu").Width = 40
            .Columns("HesapAdi").Width = 140
            .Columns("Borc").Width = 100
            .Columns("Alacak").Width = 100

            .Columns("Borc").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("Alacak").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

        End With

    End Sub

    Private Sub toolExportToExcel_Click(sender As Object, e As EventArgs) Handles toolExportToExcel.Click
        Dim dlg As SaveFileDialog = New SaveFileDialog()
        dlg.Filter = "Excel Dosyaları | *.xls"

        If dlg.ShowDialog() = DialogResult.OK Then
            Dim fileName As String = dlg.FileName
            Dim workbook As Infragistics.Documents.Excel.Workbook = New Infragistics.Documents.Excel.Workbook()

            ' If the grid has as many rows as the current format allows, or more, the workbook
            ' switches to Excel2007 format. The extension changes to match, so "rapor.xls" is
            ' saved as "rapor.xlsx" in the same folder.
            If grdListe.Rows.Count >= Infragistics.Documents.Excel.Workbook.GetMaxRowCount(workbook.CurrentFormat) Then
                workbook.SetCurrentFormat(Infragistics.Documents.Excel.WorkbookFormat.Excel2007)
                fileName = Path.Combine(Path.GetDirectoryName(fileName), Path.GetFileNameWithoutExtension(fileName) + ".xlsx")
            End If

            Dim worksheet As Infragistics.Documents.Excel.Worksheet = workbook.Worksheets.Add("Vergi Detayı")
            ' With TruncateData, rows beyond the format's row limit are dropped instead of
            ' stopping the export.
            expExcel.FileLimitBehaviour = FileLimitBehaviour.TruncateData
            ' The workbook returned by Export is the one that gets saved.
            workbook = expExcel.Export(Me.grdListe, worksheet, 0, 0)
            Try
                ' Saving and opening are inside the Try, so a locked file or a missing program for
                ' the file type shows a message instead of an unhandled error.
                workbook.Save(fileName, Nothing)
                Process.Start(fileName)
            Catch exp As Exception
                MsgBox("Dosya Açılamadı! Hata: " & exp.Message)
            End Try
        End If
    End Sub

    Public WithEvents expExcel As New UltraGridExcelExporter()

    ''' <summary>
    ''' Only e.Layout, the layout given for this export, is changed, so the on-screen grid keeps its
    ''' own colours.
    ''' </summary>
    Private Sub expExcel_ExportStarted(sender As Object, e As ExportStartedEventArgs) Handles expExcel.ExportStarted

        ' Header alan başlık satırı
        e.Layout.Override.HeaderAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.HeaderAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.HeaderAppearance.ForeColor = System.Drawing.Color.Black

        e.Layout.Override.RowAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.RowAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.RowAppearance.ForeColor = System.Drawing.Color.Black

        ' Belge toplamları alanı
        e.Layout.Override.SummaryFooterAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.SummaryFooterAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.SummaryFooterAppearance.ForeColor = System.Drawing.Color.Black

        ' Fixed satır alanı
        e.Layout.Override.FixedRowAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.FixedRowAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.FixedRowAppearance.ForeColor = System.Drawing.Color.Black

        ' GroupBy ayırıcı satır alanı
        e.Layout.Override.GroupByRowAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.GroupByRowAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.GroupByRowAppearance.ForeColor = System.Drawing.Color.Black

        ' Alternate row alanı
        e.Layout.Override.RowAlternateAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.RowAlternateAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.RowAlternateAppearance.ForeColor = System.Drawing.Color.Black

        ' Toplamlar alanı
        e.Layout.Override.SummaryValueAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.SummaryValueAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.SummaryValueAppearance.ForeColor = System.Drawing.Color.Black

        ' Fixed satır var ise
        If (e.Rows.FixedRows.Count > 0) Then
            e.Rows.FixedRows(0).Appearance.BackColor = System.Drawing.Color.White
            e.Rows.FixedRows(0).Appearance.BackColor2 = System.Drawing.Color.White
            e.Rows.FixedRows(0).Appearance.ForeColor = System.Drawing.Color.Black
        End If

    End Sub

    Private Sub toolOk_Click(sender As Object, e As EventArgs) Handles toolOk.Click
        ' The form is not closed here. On a modal form, setting DialogResult closes it, and
        ' ShowDialog returns Yes.
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub toolClose_Click(sender As Object, e As EventArgs) Handles toolClose.Click
        ' DialogResult is set before Close, so the caller reads No.
        Me.DialogResult = DialogResult.No
        Me.Close()
    End Sub
End Class
