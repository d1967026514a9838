' Stand-in for Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter: writes a grid's visible
' columns (captions), shown rows and first-band summaries into a worksheet.
Imports System.ComponentModel
Imports Infragistics.Documents.Excel
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinGrid.ExcelExport

    Public Enum FileLimitBehaviour
        ThrowException = 0
        TruncateData
    End Enum

    Public Class ExportStartedEventArgs
        Inherits CancelEventArgs
        Public Sub New(layout As UltraGridLayout, rows As RowsCollection, workbook As Workbook)
            Me.Layout = layout
            Me.Rows = rows
            Me.Workbook = workbook
        End Sub
        Public ReadOnly Property Layout As UltraGridLayout
        Public ReadOnly Property Rows As RowsCollection
        Public ReadOnly Property Workbook As Workbook
    End Class
    Public Delegate Sub ExportStartedEventHandler(sender As Object, e As ExportStartedEventArgs)

    Public Class UltraGridExcelExporter
        Inherits Component

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property FileLimitBehaviour As FileLimitBehaviour
        ''' <summary>
        ''' Only ExportStarted is declared here; the Infragistics exporter also raises per-row and
        ''' per-cell events such as InitializeRow and CellExporting, and handlers for those have
        ''' nothing to attach to in this stub.
        ''' </summary>
        Public Event ExportStarted As ExportStartedEventHandler

        Public Function Export(grid As UltraGrid) As Workbook
            Dim wb As New Workbook()
            Return Export(grid, wb.Worksheets.Add("Sheet1"), 0, 0)
        End Function
        Public Function Export(grid As UltraGrid, fileName As String) As Workbook
            Dim wb = Export(grid)
            wb.Save(fileName)
            Return wb
        End Function
        Public Function Export(grid As UltraGrid, workbook As Workbook) As Workbook
            Dim ws = If(workbook.Worksheets.Count > 0, workbook.Worksheets(0), workbook.Worksheets.Add("Sheet1"))
            Return Export(grid, ws, 0, 0)
        End Function
        Public Function Export(grid As UltraGrid, worksheet As Worksheet) As Workbook
            Return Export(grid, worksheet, 0, 0)
        End Function
        Public Function Export(grid As UltraGrid, worksheet As Worksheet, startRow As Integer) As Workbook
            Return Export(grid, worksheet, startRow, 0)
        End Function

        ' Captions in bold on startRow, then one sheet row per shown grid row, then the summaries.
        Public Function Export(grid As UltraGrid, worksheet As Worksheet, startRow As Integer, startColumn As Integer) As Workbook
            Dim book = worksheet.Workbook
            ' The event gets a layout of its own: appearances set there don't change the grid.
            Dim args As New ExportStartedEventArgs(New UltraGridLayout(), grid.Rows, book)
            RaiseEvent ExportStarted(Me, args)
            If args.Cancel Then
                Return book
            End If
            Dim maxRows = Workbook.GetMaxRowCount(book.CurrentFormat)
            Dim cols = grid.VisibleColumns()
            Dim r = startRow
            For i = 0 To cols.Count - 1
                Dim c = cols(i)
                Dim cell = worksheet.Rows(r).Cells(startColumn + i)
                cell.Value = c.Header.Caption
                cell.CellFormat.Font.Bold = ExcelDefaultableBoolean.True
                worksheet.Columns(startColumn + i).SetWidth(c.Width, WorksheetColumnWidthUnit.Pixel)
            Next
            r += 1
            ' Rows come from ShownRows as one flat sequence, so child bands and group-by rows get
            ' no outline levels. The Infragistics exporter writes the row hierarchy using Excel
            ' outlining.
            For Each row In grid.ShownRows()
                If r >= maxRows Then
                    If FileLimitBehaviour = FileLimitBehaviour.TruncateData Then Exit For
                    Throw New InvalidOperationException("The grid has more rows than the workbook format allows.")
                End If
                For i = 0 To cols.Count - 1
                    Dim c = cols(i)
                    Dim v = row.Cells(c).Value
                    Dim cell = worksheet.Rows(r).Cells(startColumn + i)
                    If c.ValueListObject IsNot Nothing Then
                        cell.Value = c.FormatValue(v)
                    Else
                        cell.Value = If(TypeOf v Is DBNull, Nothing, v)
                        Dim fmt = ExcelFormat(c.Format)
                        If fmt IsNot Nothing Then cell.CellFormat.FormatString = fmt
                    End If
                    If c.CellAppearance.TextHAlign = HAlign.Right Then cell.CellFormat.Alignment = HorizontalCellAlignment.Right
                    If c.CellAppearance.TextHAlign = HAlign.Center Then cell.CellFormat.Alignment = HorizontalCellAlignment.Center
                Next
                r += 1
            Next
            Dim values = grid.Rows.SummaryValues
            If values.Count > 0 AndAlso r < maxRows Then
                For Each sv In values
                    If sv.SummarySettings.Hidden Then Continue For
                    Dim ss = sv.SummarySettings
                    Dim i = cols.IndexOf(If(ss.SummaryPosition = SummaryPosition.UseSummaryPositionColumn, ss.SummaryPositionColumn, ss.SourceColumn))
                    If i < 0 Then i = 0
                    Dim cell = worksheet.Rows(r).Cells(startColumn + i)
                    Dim v = sv.Value
                    ' A plain "{0}" or "{0:...}" format gives the number; any other format is written as its text.
                    Dim df = If(ss.DisplayFormat, "{0}")
                    Dim plain = df = "{0}" OrElse (df.StartsWith("{0:") AndAlso df.EndsWith("}") AndAlso df.IndexOf("}"c) = df.Length - 1)
                    cell.Value = If(plain AndAlso v IsNot Nothing AndAlso TypeOf v Is IConvertible AndAlso Not TypeOf v Is String, v, sv.SummaryText)
                    cell.CellFormat.Font.Bold = ExcelDefaultableBoolean.True
                    Dim fmt = ExcelFormat(If(sv.SummarySettings.SourceColumn Is Nothing, Nothing, sv.SummarySettings.SourceColumn.Format))
                    If fmt IsNot Nothing AndAlso sv.SummarySettings.SummaryType <> SummaryType.Count Then cell.CellFormat.FormatString = fmt
                Next
            End If
            Return book
        End Function

        ' The grid's .NET number formats that have an Excel counterpart.
        Private Shared Function ExcelFormat(format As String) As String
            If String.IsNullOrEmpty(format) Then Return Nothing
            Select Case format.ToUpperInvariant()
                Case "C", "N", "N2", "C2" : Return "#,##0.00"
                Case "N0", "C0" : Return "#,##0"
                Case "D", "D0" : Return "0"
                Case Else
                    If format.IndexOfAny("#0".ToCharArray()) >= 0 Then Return format
                    If format.IndexOfAny("dMy".ToCharArray()) >= 0 Then Return format.Replace("M", "m")
            End Select
            Return Nothing
        End Function
    End Class

End Namespace
