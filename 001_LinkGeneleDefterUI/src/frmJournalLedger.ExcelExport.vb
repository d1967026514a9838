' Exports what the journal ledger form currently shows to an Excel workbook whose path the user
' picks in a save dialog. A single click handler chooses one of three layouts from
' `_activeEntriesType` and the selected tab: journal, trial balance or ledger. The journal and
' ledger grids are hierarchical, so each parent row becomes a block: a caption row, a value row,
' then an indented table of its child rows. A new worksheet starts whenever the next block would
' pass the row ceiling. The trial balance is flat, with one sheet row per visible grid row, and
' switches to the .xlsx format when its row count reaches the current format's limit.
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinGrid


Partial Public Class frmJournalLedger
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Every branch builds a fresh workbook only after the user confirms the save dialog, so
    ''' cancelling leaves nothing written. The trial balance branch alone first returns early when
    ''' its grid has no data source.
    ''' </summary>
    Private Sub toolExportToExcel_Click(sender As Object, e As EventArgs) Handles toolExportToExcel.Click
        ' `Undefined` acts as a sentinel. It stays unchanged unless the trial balance tab is
        ' selected, and the test further down picks the journal layout when it is still
        ' `Undefined`.
        Dim entryType As eDefter.Utils.Defter.DefterType = Defter.DefterType.Undefined

        ' The journal type means the journal or trial balance tab is shown. The ledger type
        ' exports the ledger grid in the outer Else branch.
        If _activeEntriesType <> eDefter.Utils.Defter.DefterType.Kebir Then
            If Not IsNothing(tabMain.SelectedTab) Then
                ' Selecting the trial balance tab sends the export to the trial balance grid. Any
                ' other tab, or no tab at all, exports the journal.
                If tabMain.SelectedTab.Key = Defter.DefterType.MizanOzeti.ToString() Then
                    ' `LedgerAssets` is used here only as a value other than `Undefined`, which
                    ' routes the export to the trial balance branch below.
                    entryType = Defter.DefterType.LedgerAssets
                End If

            End If

            If entryType = Defter.DefterType.Undefined Then
                Dim saveFileDialog As New SaveFileDialog
                saveFileDialog.Filter = "Excel Dosyaları | *.xls"
                If saveFileDialog.ShowDialog() = DialogResult.OK Then
                    Dim fileName As String = saveFileDialog.FileName

                    ' The workbook is created with its default format, so the journal export is
                    ' limited to `maxRowValue` rows per sheet and never switches format.
                    Dim workbook As New Infragistics.Documents.Excel.Workbook()

                    ' Row 0 of the first sheet is left empty because writing starts at index 1.
                    ' Overflow sheets start at 0.
                    Dim rowIndex As Integer = 1
                    Dim sheetCount = 1
                    Dim worksheet As Infragistics.Documents.Excel.Worksheet = workbook.Worksheets.Add(Generics.JournalObject.Document_Info.UniqueIDXbrlStr)
                    ' Per-sheet row ceiling that is checked against each whole parent block before
                    ' it is written, so a block is never split across sheets.
                    Dim maxRowValue As Long = 65536
                    For i As Integer = 0 To grdListeJournal.Rows.Count - 1
                        ' Parent rows the grid hides, for example by filtering, are left out of
                        ' the export.
                        If Not grdListeJournal.Rows(i).Hidden Then
                            ' A block starting at rowIndex r with n child rows uses rows r to
                            ' r+3+n. Requiring r+4+n to be no more than 65536 keeps the last index
                            ' at or below 65535. Example: r=65530 and n=3 give 65537, so a new
                            ' sheet is started. r=65529 gives 65536, so the block still fits and
                            ' ends at row 65535.
                            If (rowIndex + 4 + grdListeJournal.Rows(i).ChildBands(0).Rows.Count) > maxRowValue Then
                                sheetCount = sheetCount + 1
                                worksheet = workbook.Worksheets.Add(Generics.JournalObject.Document_Info.UniqueIDXbrlStr & "-" & sheetCount.ToString)
                                rowIndex = 0
                            End If
                            Dim columnIndex As Integer = 0
                            ' The loop stops at `Count - 4`, so the last three band-0 columns are
                            ' never exported. The hidden test also keeps the sheet columns packed
                            ' left.
                            For j As Integer = 0 To grdListeJournal.DisplayLayout.Bands(0).Columns.Count - 4
                                If Not grdListeJournal.DisplayLayout.Bands(0).Columns(j).Hidden Then
                                    ' Captions go on rowIndex and the parent's values go directly
                                    ' underneath on rowIndex+1, both at the same packed column
                                    ' position.
                                    worksheet.Rows(rowIndex).Cells(columnIndex).Value = grdListeJournal.DisplayLayout.Bands(0).Columns(j).Header.Caption

                                    ' Debit and credit totals are written from the cell's
                                    ' underlying Value so Excel stores them as numbers with the
                                    ' custom format. Every other column uses the grid's display
                                    ' Text and is stored as a string.
                                    If grdListeJournal.DisplayLayout.Bands(0).Columns(j).Key = "TotalDebit" Or grdListeJournal.DisplayLayout.Bands(0).Columns(j).Key = "TotalCredit" Then
                                        worksheet.Rows(rowIndex + 1).Cells(columnIndex).Value = grdListeJournal.Rows(i).Cells(j).Value
                                        worksheet.Rows(rowIndex + 1).Cells(columnIndex).CellFormat.FormatString = "#.00,00"
                                    Else
                                        worksheet.Rows(rowIndex + 1).Cells(columnIndex).Value = grdListeJournal.Rows(i).Cells(j).Text
                                    End If
                                    columnIndex = columnIndex + 1
                                End If
                            Next
                            worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True
                            ' Skips the caption row, the value row and one blank separator row.
                            ' The child table header lands at r+3.
                            rowIndex = rowIndex + 3
                            ' Child captions and values start at sheet column 1, indenting the
                            ' entry table one column under its parent.
                            columnIndex = 1
                            For k As Integer = 0 To grdListeJournal.Rows(i).ChildBands(0).Band.Columns.Count - 1
                                Select Case grdListeJournal.Rows(i).ChildBands(0).Band.Columns(k).Key
                                    ' These child columns are skipped in both the caption row and
                                    ' the data rows. The two loops must list the same keys, or
                                    ' captions and values will fall out of alignment.
                                    Case "Tarih", "Fistip", "EvrakTarih", "validation"

                                    Case Else
                                        worksheet.Rows(rowIndex).Cells(columnIndex).Value = grdListeJournal.Rows(i).ChildBands(0).Band.Columns(k).Header.Caption
                                        columnIndex += 1
                                End Select
                            Next
                            worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True
                            rowIndex = rowIndex + 1
                            For j As Integer = 0 To grdListeJournal.Rows(i).ChildBands(0).Rows.Count - 1
                                columnIndex = 1
                                For k As Integer = 0 To grdListeJournal.Rows(i).ChildBands(0).Band.Columns.Count - 1
                                    Select Case grdListeJournal.Rows(i).ChildBands(0).Band.Columns(k).Key
                                        Case "Tarih", "Fistip", "EvrakTarih", "validation"

                                        Case Else
                                            If grdListeJournal.Rows(i).ChildBands(0).Band.Columns(k).Key = "amount" Then
                                                ' Only the `amount` column keeps its numeric Value
                                                ' and number format. All other child cells are
                                                ' written as display text.
                                                worksheet.Rows(rowIndex).Cells(columnIndex).Value = grdListeJournal.Rows(i).ChildBands(0).Rows(j).Cells(k).Value
                                                worksheet.Rows(rowIndex).Cells(columnIndex).CellFormat.FormatString = "#.00,00"
                                            Else
                                                worksheet.Rows(rowIndex).Cells(columnIndex).Value = grdListeJournal.Rows(i).ChildBands(0).Rows(j).Cells(k).Text
                                            End If

                                            columnIndex += 1
                                    End Select
                                Next

                                ' Each entry row is explicitly set non-bold, unlike the bold
                                ' caption rows above it.
                                worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.False

                                rowIndex += 1
                            Next

                            ' Leaves one blank row after each block. With n child rows, the next
                            ' block starts at r+n+5.
                            rowIndex = rowIndex + 1

                        End If
                    Next

                    ' The grand total row is written only when the invalid-rows-only filter is
                    ' off. It goes on the last worksheet, one row below the final block.
                    If Not chkShowInvalidrowsOnly.Checked Then
                        ' These cells are addressed by the grid column index j, not the packed
                        ' columnIndex used for the blocks. The loop uses the same `Count - 4`
                        ' bound as above.
                        For j As Integer = 0 To grdListeJournal.DisplayLayout.Bands(0).Columns.Count - 4
                            Select Case grdListeJournal.DisplayLayout.Bands(0).Columns(j).Key
                                Case "EnteredBy"
                                    worksheet.Rows(rowIndex).Cells(j).Value = "Genel Toplam"
                                Case "TotalDebit"
                                    ' The totals are read by position from the grid's summaries,
                                    ' so summary 1 must be total debit and summary 2 must be total
                                    ' credit.
                                    worksheet.Rows(rowIndex).Cells(j).Value = grdListeJournal.Rows.SummaryValues(1).Value
                                    worksheet.Rows(rowIndex).Cells(j).CellFormat.FormatString = "#.00,00"
                                Case "TotalCredit"
                                    worksheet.Rows(rowIndex).Cells(j).Value = grdListeJournal.Rows.SummaryValues(2).Value
                                    worksheet.Rows(rowIndex).Cells(j).CellFormat.FormatString = "#.00,00"
                            End Select
                        Next

                        worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True
                    End If

                    ' A failed save, such as a file that is open elsewhere, only shows the
                    ' exception message. The workbook is then discarded without a retry.
                    Try
                        workbook.Save(fileName)
                    Catch ex As Exception
                        MsgBox("Dosya Açılamadı! Hata: " & ex.Message)
                    End Try

                End If
            Else
                If IsNothing(grdListeTrialBalance.DataSource) Then
                    Exit Sub
                End If

                Dim saveFileDialog As New SaveFileDialog
                saveFileDialog.Filter = "Excel Dosyaları | *.xls"
                If saveFileDialog.ShowDialog() = DialogResult.OK Then
                    Dim fileName As String = saveFileDialog.FileName

                    Dim workbook As New Infragistics.Documents.Excel.Workbook()

                    Dim rowIndex As Integer = 1
                    Dim sheetCount = 1

                    ' The check uses the data row count against the limit of the workbook's
                    ' current format. Reaching it moves the workbook to Excel 2007 format.
                    If grdListeTrialBalance.Rows.Count >= Infragistics.Documents.Excel.Workbook.GetMaxRowCount(workbook.CurrentFormat) Then
                        workbook.SetCurrentFormat(Infragistics.Documents.Excel.WorkbookFormat.Excel2007)
                        ' The chosen path keeps its folder and base name but is given an .xlsx
                        ' extension to match the new format. Example: `C:\out\mizan.xls` becomes
                        ' `C:\out\mizan.xlsx`.
                        fileName = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(fileName), System.IO.Path.GetFileNameWithoutExtension(fileName) & ".xlsx")
                    End If

                    ' The trial balance goes on one sheet with no overflow sheets, named from the
                    ' trial balance document's ID.
                    Dim worksheet As Infragistics.Documents.Excel.Worksheet = workbook.Worksheets.Add(Generics.JournalObject.TrialBalanceObject.Document_Info.UniqueIDXbrlStr)

                    ' Hidden columns keep their grid index here, so they leave empty sheet
                    ' columns. Visible ones copy the grid's pixel width.
                    For k As Integer = 0 To grdListeTrialBalance.DisplayLayout.Bands(0).Columns.Count - 1
                        If Not grdListeTrialBalance.DisplayLayout.Bands(0).Columns(k).Hidden Then
                            worksheet.Columns(k).SetWidth(grdListeTrialBalance.DisplayLayout.Bands(0).Columns(k).Width, Infragistics.Documents.Excel.WorksheetColumnWidthUnit.Pixel)
                            worksheet.Rows(rowIndex).Cells(k).Value = grdListeTrialBalance.DisplayLayout.Bands(0).Columns(k).Header.Caption
                            worksheet.Rows(rowIndex).Cells(k).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True
                        End If
                    Next
                    rowIndex = rowIndex + 1

                    ' Data rows start at index 2, under the bold caption row at index 1. Hidden
                    ' grid rows are skipped.
                    For i As Integer = 0 To grdListeTrialBalance.Rows.Count - 1
                        If Not grdListeTrialBalance.Rows(i).Hidden Then
                            For j As Integer = 0 To grdListeTrialBalance.DisplayLayout.Bands(0).Columns.Count - 1
                                If Not grdListeTrialBalance.DisplayLayout.Bands(0).Columns(j).Hidden Then
                                    ' The caption written here is always replaced, because every
                                    ' Case below, including `Case Else`, writes the cell again.
                                    worksheet.Rows(rowIndex).Cells(j).Value = grdListeTrialBalance.DisplayLayout.Bands(0).Columns(j).Header.Caption
                                    Select Case grdListeTrialBalance.DisplayLayout.Bands(0).Columns(j).Key
                                        ' Debit and credit keep their numeric Value with the
                                        ' custom format, and the entry counts keep their numeric
                                        ' Value centred.
                                        Case "Debit", "Credit"
                                            worksheet.Rows(rowIndex).Cells(j).Value = grdListeTrialBalance.Rows(i).Cells(j).Value
                                            worksheet.Rows(rowIndex).Cells(j).CellFormat.FormatString = "#.00,00"

                                        Case "DebitEntryCount", "CreditEntryCount"
                                            worksheet.Rows(rowIndex).Cells(j).Value = grdListeTrialBalance.Rows(i).Cells(j).Value
                                            worksheet.Rows(rowIndex).Cells(j).CellFormat.Alignment = Infragistics.Documents.Excel.HorizontalCellAlignment.Center

                                        ' `CreditEntryCount` already matches the Case above, so
                                        ' this branch only takes effect for `AccountMainID`,
                                        ' written as centred text.
                                        Case "AccountMainID", "CreditEntryCount"
                                            worksheet.Rows(rowIndex).Cells(j).Value = grdListeTrialBalance.Rows(i).Cells(j).Text
                                            worksheet.Rows(rowIndex).Cells(j).CellFormat.Alignment = Infragistics.Documents.Excel.HorizontalCellAlignment.Center

                                        Case Else
                                            worksheet.Rows(rowIndex).Cells(j).Value = grdListeTrialBalance.Rows(i).Cells(j).Text

                                    End Select
                                End If
                            Next
                            rowIndex = rowIndex + 1
                        End If
                    Next

                    Try
                        workbook.Save(fileName)
                    Catch ex As Exception
                        MsgBox("Dosya Açılamadı! Hata: " & ex.Message)
                    End Try

                End If
            End If

        Else


            ' Ledger layout, taken whenever the active entries type is `Kebir`, whichever tab is
            ' selected.
            Dim saveFileDialog As New SaveFileDialog
            saveFileDialog.Filter = "Excel Dosyaları | *.xls"
            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                Dim fileName As String = saveFileDialog.FileName
                Dim workbook As New Infragistics.Documents.Excel.Workbook()
                Dim rowIndex As Integer = 1
                Dim sheetCount = 1
                ' The first sheet takes its name from the ledger document's ID.
                Dim worksheet As Infragistics.Documents.Excel.Worksheet = workbook.Worksheets.Add(Generics.LedgerObject.Document_Info.UniqueIDXbrlStr)
                Dim maxRowValue As Long = 65536
                Dim columnIndex As Integer
                ' Unlike the journal export, hidden ledger rows are not filtered out, so every
                ' parent row becomes a block.
                For i As Integer = 0 To grdListeLedger.Rows.Count - 1

                    ' Uses the same block-fits test as the journal export: a block starting at r
                    ' with n child rows needs r+4+n no greater than `maxRowValue`.
                    If (rowIndex + 4 + grdListeLedger.Rows(i).ChildBands(0).Rows.Count) > maxRowValue Then
                        sheetCount = sheetCount + 1
                        worksheet = workbook.Worksheets.Add(Generics.JournalObject.Document_Info.UniqueIDXbrlStr & "-" & sheetCount.ToString)
                        rowIndex = 0
                    End If
                    columnIndex = 0
                    ' The loop stops at `Count - 2`, so the last band-0 column is never exported.
                    For j As Integer = 0 To grdListeLedger.DisplayLayout.Bands(0).Columns.Count - 2
                        ' `AccountSubID` is skipped by its key, not by its Hidden state, so hidden
                        ' columns still appear in ledger blocks.
                        If grdListeLedger.DisplayLayout.Bands(0).Columns(j).Key = "AccountSubID" Then
                        Else
                            worksheet.Rows(rowIndex).Cells(columnIndex).Value = grdListeLedger.DisplayLayout.Bands(0).Columns(j).Header.Caption

                            If grdListeLedger.DisplayLayout.Bands(0).Columns(j).Key = "TotalDebit" Or grdListeLedger.DisplayLayout.Bands(0).Columns(j).Key = "TotalCredit" Then
                                worksheet.Rows(rowIndex + 1).Cells(columnIndex).Value = grdListeLedger.Rows(i).Cells(j).Value
                                worksheet.Rows(rowIndex + 1).Cells(columnIndex).CellFormat.FormatString = "#.00,00"
                            Else
                                worksheet.Rows(rowIndex + 1).Cells(columnIndex).Value = grdListeLedger.Rows(i).Cells(j).Text
                            End If

                            columnIndex = columnIndex + 1
                        End If
                    Next
                    worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True

                    ' Caption row, value row, one blank row, then the entry table header, as in
                    ' the journal layout.
                    rowIndex = rowIndex + 3

                    columnIndex = 1
                    For k As Integer = 0 To grdListeLedger.Rows(i).ChildBands(0).Band.Columns.Count - 1
                        Select Case grdListeLedger.Rows(i).ChildBands(0).Band.Columns(k).Key
                            ' Uses the same skipped child columns as the journal export. The data
                            ' loop below must match this list.
                            Case "Tarih", "Fistip", "EvrakTarih", "validation"

                            Case Else
                                worksheet.Rows(rowIndex).Cells(columnIndex).Value = grdListeLedger.Rows(i).ChildBands(0).Band.Columns(k).Header.Caption
                                columnIndex += 1
                        End Select
                    Next
                    worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True

                    rowIndex = rowIndex + 1

                    For j As Integer = 0 To grdListeLedger.Rows(i).ChildBands(0).Rows.Count - 1
                        columnIndex = 1
                        For k As Integer = 0 To grdListeLedger.Rows(i).ChildBands(0).Band.Columns.Count - 1

                            Select Case grdListeLedger.Rows(i).ChildBands(0).Band.Columns(k).Key
                                Case "Tarih", "Fistip", "EvrakTarih", "validation"

                                Case Else
                                    If grdListeLedger.Rows(i).ChildBands(0).Band.Columns(k).Key = "amount" Then
                                        worksheet.Rows(rowIndex).Cells(columnIndex).Value = grdListeLedger.Rows(i).ChildBands(0).Rows(j).Cells(k).Value
                                        worksheet.Rows(rowIndex).Cells(columnIndex).CellFormat.FormatString = "#.00,00"
                                    Else
                                        worksheet.Rows(rowIndex).Cells(columnIndex).Value = grdListeLedger.Rows(i).ChildBands(0).Rows(j).Cells(k).Text
                                    End If

                                    columnIndex += 1
                            End Select


                        Next

                        worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.False

                        rowIndex = rowIndex + 1
                    Next

                    ' One blank row separates each account block from the next, or from the grand
                    ' total.
                    rowIndex = rowIndex + 1

                Next

                columnIndex = 0
                ' The ledger grand total is always written, with no checkbox test. It skips hidden
                ' columns and addresses cells by grid index j.
                For j As Integer = 0 To grdListeLedger.DisplayLayout.Bands(0).Columns.Count - 2
                    If grdListeLedger.DisplayLayout.Bands(0).Columns(j).Hidden Then

                    Else
                        Select Case grdListeLedger.DisplayLayout.Bands(0).Columns(j).Key
                            Case "accountMainDescription"
                                ' The "Genel Toplam" label goes under the `accountMainDescription`
                                ' column, and the totals are looked up by summary key instead of
                                ' position.
                                worksheet.Rows(rowIndex).Cells(j).Value = "Genel Toplam"
                            Case "TotalDebit"
                                worksheet.Rows(rowIndex).Cells(j).Value = grdListeLedger.Rows.SummaryValues("TotalDebit").Value
                                worksheet.Rows(rowIndex).Cells(j).CellFormat.FormatString = "#.00,00"
                            Case "TotalCredit"
                                worksheet.Rows(rowIndex).Cells(j).Value = grdListeLedger.Rows.SummaryValues("TotalCredit").Value
                                worksheet.Rows(rowIndex).Cells(j).CellFormat.FormatString = "#.00,00"
                        End Select
                        columnIndex = columnIndex + 1
                    End If
                Next
                worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True

                ' As in the other branches, a save error is shown only as a message and the
                ' workbook is dropped.
                Try
                    workbook.Save(fileName)
                Catch ex As Exception
                    MsgBox("Dosya Açılamadı! Hata: " & ex.Message)
                End Try
            End If
        End If

    End Sub

End Class
