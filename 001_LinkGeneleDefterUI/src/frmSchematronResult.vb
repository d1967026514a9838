' Turns two multi-line validation texts, SchemeResult and SchematronResult, into a read-only grid
' with one row per non-blank line. On Load, LoadGrid builds a DataTable and parses each line,
' pulling entry fields out of schematron lines. It binds the table and then calls FormatGrid,
' which sets captions, widths, filtering and the error-type display list. Both public fields are
' read only at Load, so callers must assign them before the form is shown. Clicking a description
' copies its full text, and the toolbar exports the grid to an Excel file in black on white.
Imports Link.Common.Utils
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Link.Common.Data
Imports System.Drawing

Public Class frmSchematronResult
    ''' <summary>
    ''' Split on vbNewLine in LoadGrid; each non-blank line becomes one grid row of type Scheme.
    ''' </summary>
    Public SchemeResult As String
    Public SchematronResult As String

    ''' <summary>
    ''' Stored as Int32 in the errorType column; FormatGrid's value list maps keys "0" and "1" to
    ''' display text, so new members need matching items there.
    ''' </summary>
    Private Enum ErrorType
        Scheme = 0
        Schematron = 1
    End Enum

    ''' <summary>
    ''' The grid is built once here; changing SchemeResult or SchematronResult after the form has
    ''' loaded has no effect.
    ''' </summary>
    Private Sub frmDefterHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadGrid()
    End Sub

    Private Sub LoadGrid()

        ' These column keys are also used by FormatGrid and grdListe_ClickCell, so renaming one
        ' means changing all three places.
        Dim dt As New DataTable("Header")

        dt.Columns.Add("errorType", GetType(Int32))
        dt.Columns.Add("errorDescription", GetType(String))
        dt.Columns.Add("errorDescriptionExtended", GetType(String))
        dt.Columns.Add("entryDate", GetType(String))
        dt.Columns.Add("entryNumber", GetType(String))
        dt.Columns.Add("entryNumberCounter", GetType(Int32))
        dt.Columns.Add("entryAccountSubID", GetType(String))

        ' vbNewLine is CR+LF, so lines separated by a bare LF stay together as one row.
        Dim schemeLines As String() = Split(SchemeResult, vbNewLine)
        Dim schematronLines As String() = Split(SchematronResult, vbNewLine)

        Dim dr As DataRow

        'scheme errors (from xsd schema)
        For Each s In schemeLines
            ' Blank and whitespace-only lines, including a trailing empty line after the last
            ' newline, produce no row.
            If String.IsNullOrWhiteSpace(s) = True Then
                Continue For
            End If
            dr = dt.NewRow
            dr("errorType") = ErrorType.Scheme
            ' The hidden extended column keeps the whole line and the visible one is cut to 5000
            ' characters. A 6200-character line shows its first 5000 characters, but clicking it
            ' copies all 6200.
            dr("errorDescriptionExtended") = s

            If s.Length > 5000 Then
                s = s.Substring(0, 5000)
            End If
            dr("errorDescription") = s
            dr("entryDate") = "-"
            dr("entryNumber") = "-"
            ' Scheme lines carry no entry location, so fixed placeholders fill the entry columns
            ' to keep filtering uniform.
            dr("entryNumberCounter") = 0
            dr("entryAccountSubID") = "-"
            dt.Rows.Add(dr)
        Next

        'schematron errors
        For Each s In schematronLines
            If String.IsNullOrWhiteSpace(s) = True Then
                Continue For
            End If
            dr = dt.NewRow
            dr("errorType") = ErrorType.Schematron
            ' Each split has more than one element only when its marker occurs, and element 1 is
            ' the text after the first occurrence.
            Dim parts As String() = Split(s, "(Tarih='")
            Dim parts2 As String() = Split(s, "Fiş No='")
            Dim parts3 As String() = Split(s, "Madde No='")
            Dim parts4 As String() = Split(s, "Alt Hesap No='")
            Dim entryDate As String
            Dim entryNumber As String
            Dim entryNumberCounter As String
            Dim entryAccountSubID As String

            ' A line with the date marker is assumed to also contain the "Fiş No='" and "Madde
            ' No='" markers. For "...entry(Tarih='A',Fiş No='7',Madde No='2'", s becomes the text
            ' before "(Tarih='" with its last character replaced by "!", and the fields become
            ' "A", "7", "2" and "-".
            If parts.Length > 1 Then
                'ex: ..entry(Tarih='...',Fiş No='...',Madde No='...'
                'ex: ..entryDetail(Tarih='...',Fiş No='...',Madde No='...',Alt Hesap No='...',SGK Hesap No='...'

                s = parts(0).Substring(0, parts(0).Length - 1) + "!"
                ' Each value runs from just after its marker up to the next apostrophe, the
                ' closing quote.
                entryDate = parts(1).Substring(0, parts(1).IndexOf("'"))
                entryNumber = parts2(1).Substring(0, parts2(1).IndexOf("'"))
                entryNumberCounter = parts3(1).Substring(0, parts3(1).IndexOf("'"))
                entryAccountSubID = "-"

                If IsNothing(parts4) = False Then
                    ' Only lines that carry the sub-account marker get a value here; others keep
                    ' "-".
                    If parts4.Length > 1 Then
                        entryAccountSubID = parts4(1).Substring(0, parts4(1).IndexOf("'"))
                    End If
                End If
            Else
                'ex: ..General Journal'

                entryDate = "-"
                ' Lines without the date marker point at no entry, so they get the same
                ' placeholders as scheme rows.
                entryNumber = "-"
                entryNumberCounter = "0"
                entryAccountSubID = "-"

                ' A sub-account value is still extracted when the date marker is absent.
                If IsNothing(parts4) = False Then
                    If parts4.Length > 1 Then
                        entryAccountSubID = parts4(1).Substring(0, parts4(1).IndexOf("'"))
                    End If
                End If

            End If

            ' For dated lines this stores the shortened, "!"-terminated text, not the raw line, so
            ' the copied text matches the grid.
            dr("errorDescriptionExtended") = s

            If s.Length > 5000 Then
                s = s.Substring(0, 5000)
            End If
            dr("errorDescription") = s
            dr("entryDate") = entryDate
            dr("entryNumber") = entryNumber
            ' The string is assigned into an Int32 column and converted by the DataRow, so a
            ' non-numeric counter would make this assignment fail.
            dr("entryNumberCounter") = entryNumberCounter
            dr("entryAccountSubID") = entryAccountSubID

            dt.Rows.Add(dr)
        Next

        ' Binding must come before FormatGrid, whose Bands(0) column settings need the bound
        ' columns.
        grdListe.DataSource = dt
        FormatGrid()

    End Sub

    Private Sub FormatGrid()

        LoadGridLayout(Me, grdListe)

        'Sabit degerlere sahip kolon icin dropdown olusturuyoruz
        grdListe.DisplayLayout.ValueLists.Clear()
        ' Keys "0" and "1" match the ErrorType values stored in errorType, so the grid shows text
        ' instead of numbers.
        Dim vl As New Infragistics.Win.ValueList
        With vl.ValueListItems
            .Add("0", "Şema ")
            .Add("1", "Şematron")
        End With
        grdListe.DisplayLayout.ValueLists.Add(vl)

        'Grid ile ilgili temel ozellikler
        grdListe.Dock = System.Windows.Forms.DockStyle.Fill

        ' Editing is disabled, but the ActivateOnly cells set below can still be clicked, which
        ' grdListe_ClickCell relies on.
        grdListe.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        grdListe.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        grdListe.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        grdListe.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True
        grdListe.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        grdListe.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True 'Kolon basliklarinin altindaki satirlarda filtre yazarak hizlica kayit filtreleyebilmek icin
        ' A filter row under the headers is re-evaluated on each change and defaults to a
        ' "contains" match.
        grdListe.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
        grdListe.DisplayLayout.Override.FilterEvaluationTrigger = Infragistics.Win.UltraWinGrid.FilterEvaluationTrigger.OnCellValueChange
        grdListe.DisplayLayout.Override.FilterOperatorDefaultValue = Infragistics.Win.UltraWinGrid.FilterOperatorDefaultValue.Contains 'Kullanici arama sirasinda siradaki operator default olarak ne olsun
        grdListe.DisplayLayout.Override.FilterClearButtonLocation = Infragistics.Win.UltraWinGrid.FilterClearButtonLocation.RowAndCell

        With grdListe.DisplayLayout.Bands(0)

            ' Hidden columns stay in each row, so the click handler can still read the untruncated
            ' text.
            .Columns("errorDescriptionExtended").Hidden = True

            'Kolon basliklarini ayarladik
            .Columns("errorType").Header.Caption = "Hata Tipi"
            .Columns("errorDescription").Header.Caption = "Hata Açıklaması"
            .Columns("errorDescriptionExtended").Header.Caption = "Genişletilmiş Hata Açıklaması"
            .Columns("entryDate").Header.Caption = "Fiş Tarihi"
            .Columns("entryNumber").Header.Caption = "Fiş No"
            .Columns("entryNumberCounter").Header.Caption = "Madde No"
            .Columns("entryAccountSubID").Header.Caption = "Alt Hesap No"

            'Sabit degerlere sahip kolon icin yaptigimiz dropdownu kolona bagliyoruz.
            .Columns("errorType").ValueList = vl

            'Kolon duzenleme ozelliklerini setliyoruz.
            .Columns("errorType").CellActivation = Activation.ActivateOnly
            .Columns("errorDescription").CellActivation = Activation.ActivateOnly
            .Columns("entryDate").CellActivation = Activation.ActivateOnly
            .Columns("entryNumber").CellActivation = Activation.ActivateOnly
            .Columns("entryNumberCounter").CellActivation = Activation.ActivateOnly
            .Columns("entryAccountSubID").CellActivation = Activation.ActivateOnly

            'Kolon genislikleri ile ilgili ayarlama yapiyoruz.
            .Columns("errorType").Width = 60
            ' Fixed widths set here; ExtendLastColumn stretches the last visible column to fill
            ' the remaining space.
            .Columns("errorDescription").Width = 600
            .Columns("entryDate").Width = 100
            .Columns("entryNumber").Width = 60
            .Columns("entryNumberCounter").Width = 60
            .Columns("entryAccountSubID").Width = 120

        End With

    End Sub

    ''' <summary>
    ''' Exports the grid rows to an Excel file chosen by the user, then opens it.
    ''' </summary>
    Private Sub toolExportToExcel_Click(sender As Object, e As EventArgs) Handles toolExportToExcel.Click

        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.Filter = "Excel Dosyaları | *.xls"
        If saveFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Dim filepath As String = saveFileDialog1.FileName
            Dim wb As Infragistics.Documents.Excel.Workbook = New Infragistics.Documents.Excel.Workbook
            ' If the rows reach the row limit of the workbook's default format, the file switches
            ' to the Excel 2007 format and the extension changes to .xlsx. For example,
            ' "rapor.xls" is saved as "rapor.xlsx" in the same folder.
            If grdListe.Rows.Count >= Infragistics.Documents.Excel.Workbook.GetMaxRowCount(wb.CurrentFormat) Then
                wb.SetCurrentFormat(Infragistics.Documents.Excel.WorkbookFormat.Excel2007)
                filepath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(filepath), System.IO.Path.GetFileNameWithoutExtension(filepath) & ".xlsx")
            End If
            Dim workSheet As Infragistics.Documents.Excel.Worksheet = wb.Worksheets.Add("Şema-Şematron Hataları")
            ' Rows beyond the format's limit are cut off instead of raising an error.
            expExcel.FileLimitBehaviour = Infragistics.Win.UltraWinGrid.ExcelExport.FileLimitBehaviour.TruncateData
            ' wb is replaced by the workbook Export returns, which is the one that gets saved.
            wb = expExcel.Export(grdListe, workSheet, 0, 0)
            ' Saving and opening the file with its associated program share one handler, so either
            ' failure only shows a message box.
            Try
                wb.Save(filepath)
                System.Diagnostics.Process.Start(filepath)
            Catch exc As Exception
                MsgBox("Dosya Açılamadı! Hata: " & exc.Message)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Declared WithEvents so expExcel_ExportStarted runs for each export.
    ''' </summary>
    Public WithEvents expExcel As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter

    ''' <summary>
    ''' Every appearance on the exported layout is forced to a white background with black text, so
    ''' on-screen colors do not carry over into the spreadsheet.
    ''' </summary>
    Private Sub expExcel_ExportStarted(sender As Object, e As Infragistics.Win.UltraWinGrid.ExcelExport.ExportStartedEventArgs) Handles expExcel.ExportStarted

        e.Layout.Override.HeaderAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.HeaderAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.HeaderAppearance.ForeColor = System.Drawing.Color.Black
        e.Layout.Override.RowAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.RowAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.RowAppearance.ForeColor = System.Drawing.Color.Black
        e.Layout.Override.SummaryFooterAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.SummaryFooterAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.SummaryFooterAppearance.ForeColor = System.Drawing.Color.Black

        e.Layout.Override.FixedRowAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.FixedRowAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.FixedRowAppearance.ForeColor = System.Drawing.Color.Black
        e.Layout.Override.GroupByRowAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.GroupByRowAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.GroupByRowAppearance.ForeColor = System.Drawing.Color.Black
        e.Layout.Override.RowAlternateAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.RowAlternateAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.RowAlternateAppearance.ForeColor = System.Drawing.Color.Black
        e.Layout.Override.SummaryValueAppearance.BackColor = System.Drawing.Color.White
        e.Layout.Override.SummaryValueAppearance.BackColor2 = System.Drawing.Color.White
        e.Layout.Override.SummaryValueAppearance.ForeColor = System.Drawing.Color.Black

        ' Only the first fixed row is recolored, and only when there is one.
        If e.Rows.FixedRows.Count > 0 Then
            e.Rows.FixedRows(0).Appearance.BackColor = System.Drawing.Color.White
            e.Rows.FixedRows(0).Appearance.BackColor2 = System.Drawing.Color.White
            e.Rows.FixedRows(0).Appearance.ForeColor = System.Drawing.Color.Black
        End If

    End Sub

    Private Sub toolClose_Click(sender As Object, e As EventArgs) Handles toolClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only description cells react. They copy the full text from the hidden extended column rather
    ''' than the visible, possibly truncated value.
    ''' </summary>
    Private Sub grdListe_ClickCell(sender As Object, e As ClickCellEventArgs) Handles grdListe.ClickCell

        Dim cellValue As Object = Nothing
        Dim cellStringValue As String = String.Empty

        Select Case e.Cell.Column.Key

            Case "errorDescription"

                cellValue = e.Cell.Row.Cells("errorDescriptionExtended").Value

                If IsNothing(cellValue) = False Then
                    cellStringValue = cellValue.ToString
                End If

                Clipboard.SetText(cellStringValue)
                MessageBox.Show(Me, "Hücre içeriği panoya kopyalandı.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Case Else

        End Select

    End Sub
End Class
