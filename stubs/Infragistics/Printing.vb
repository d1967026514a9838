' Stand-in for Infragistics.Win.Printing (UltraPrintDocument, UltraPrintPreviewDialog) and the grid's
' UltraGridPrintDocument, printing through System.Drawing.Printing.PrintDocument.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Infragistics.Win

Namespace Infragistics.Win.Printing

    Public Class PageSection
        Public Property TextLeft As String
        Public Property Height As Integer
        ''' <summary>
        ''' Appearance and BorderStyle are kept but Draw ignores them and draws black text with no
        ''' border, whereas the real page sections paint with them.
        ''' </summary>
        Public Property Appearance As New Appearance()
        Public Property BorderStyle As UIElementBorderStyle

        ' Draws the text in the band and returns its height.
        Friend Function Draw(g As Graphics, font As Font, left As Single, top As Single, width As Single, page As Integer) As Single
            If String.IsNullOrEmpty(TextLeft) Then Return Height
            Dim text = TextLeft.Replace("<#>", page.ToString())
            Dim size = g.MeasureString(text, font, CInt(width))
            g.DrawString(text, font, Brushes.Black, New RectangleF(left, top, width, size.Height))
            Return Math.Max(Height, size.Height) + 4
        End Function
    End Class

    Public Class UltraPrintDocument
        Inherits PrintDocument

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property Header As New PageSection()
        Public ReadOnly Property Footer As New PageSection()
        Public ReadOnly Property Page As New PageSection()
        ''' <summary>
        ''' In UltraGridPrintDocument any value above zero shrinks the columns to a single page
        ''' width, whereas the real setting spreads the width over that number of pages.
        ''' </summary>
        Public Property FitWidthToPages As Integer
        Protected PageNumber As Integer

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            PageNumber = 0
            MyBase.OnBeginPrint(e)
        End Sub
    End Class

    Public Class UltraPrintPreviewDialog
        Inherits PrintPreviewDialog

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinGrid

    Public Class LogicalPageLayoutInfo
        Public Property FitWidthToPages As Integer
        ''' <summary>
        ''' PageHeaderHeight, PageFooterAppearance and PageFooterBorderStyle are stored but not used
        ''' when this stub prints, which draws the footer as centred black text.
        ''' </summary>
        Public Property PageHeaderHeight As Integer
        Public Property PageFooter As String
        Public Property PageFooterHeight As Integer
        Public Property PageFooterAppearance As New Appearance()
        Public Property PageFooterBorderStyle As UIElementBorderStyle
    End Class

    Public Class CancelablePrintEventArgs
        Inherits CancelEventArgs
        Public Sub New(layout As UltraGridLayout, document As PrintDocument, info As LogicalPageLayoutInfo)
            PrintLayout = layout
            PrintDocument = document
            DefaultLogicalPageLayoutInfo = info
        End Sub
        Public ReadOnly Property PrintLayout As UltraGridLayout
        Public ReadOnly Property PrintDocument As PrintDocument
        Public ReadOnly Property DefaultLogicalPageLayoutInfo As LogicalPageLayoutInfo
    End Class
    Public Delegate Sub InitializePrintEventHandler(sender As Object, e As CancelablePrintEventArgs)

    ' Prints a grid's visible columns and shown rows as a table, page after page, with the header text,
    ' the page footer (<#> is the page number) and the first band's summaries at the end.
    Public Class UltraGridPrintDocument
        Inherits Printing.UltraPrintDocument

        Private _info As LogicalPageLayoutInfo
        Private _cols As List(Of UltraGridColumn)
        Private _rows As List(Of UltraGridRow)
        Private _next As Integer

        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property Grid As UltraGrid

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            _info = New LogicalPageLayoutInfo() With {.FitWidthToPages = FitWidthToPages}
            _next = 0
            If Grid Is Nothing Then e.Cancel = True : Return
            Dim args As New CancelablePrintEventArgs(Grid.DisplayLayout, Me, _info)
            Grid.OnInitializePrint(args)
            If args.Cancel Then e.Cancel = True : Return
            _cols = Grid.VisibleColumns()
            _rows = Grid.ShownRows()
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            PageNumber += 1
            Dim g = e.Graphics
            ' Mono's printer graphics (not a preview's) place text in points whatever the page unit, while
            ' lines and clips follow the unit, so a printer page is drawn in points.
            Dim unit = 1.0F
            If Not PrintController.IsPreview Then g.PageUnit = GraphicsUnit.Point : unit = 0.72F
            Dim b As New RectangleF(e.MarginBounds.X * unit, e.MarginBounds.Y * unit, e.MarginBounds.Width * unit, e.MarginBounds.Height * unit)
            Dim font = If(Grid.Font, SystemFonts.DefaultFont)
            Dim bold As New Font(font, FontStyle.Bold)
            Dim y As Single = b.Top
            ' Only the Header section is drawn; Footer and Page are kept but never printed here,
            ' and the footer comes from the grid's PageFooter instead.
            y += Header.Draw(g, font, b.Left, y, b.Width, PageNumber)
            Dim footerH As Single = If(String.IsNullOrEmpty(_info.PageFooter), 0, Math.Max(_info.PageFooterHeight, font.Height + 4) * unit)
            Dim total = _cols.Sum(Function(c) Math.Max(c.Width, 20))
            Dim scale = If(total * unit > b.Width OrElse _info.FitWidthToPages > 0, b.Width / Math.Max(total, 1), unit)
            Dim rowH = font.GetHeight(g) + 4
            Dim drawRow = Sub(texts As IList(Of String), f As Font)
                              Dim x As Single = b.Left
                              For i = 0 To _cols.Count - 1
                                  Dim w = Math.Max(_cols(i).Width, 20) * scale
                                  Dim align = If(_cols(i).CellAppearance.TextHAlign = HAlign.Right, StringAlignment.Far, If(_cols(i).CellAppearance.TextHAlign = HAlign.Center, StringAlignment.Center, StringAlignment.Near))
                                  Using sf As New StringFormat() With {.Alignment = align, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                                      g.DrawString(texts(i), f, Brushes.Black, New RectangleF(x + 1, y + 2, w - 2, rowH - 2), sf)
                                  End Using
                                  g.DrawRectangle(Pens.Gray, x, y, w, rowH)
                                  x += w
                              Next
                              y += rowH
                          End Sub
            drawRow(_cols.Select(Function(c) c.Header.Caption).ToList(), bold)
            While _next < _rows.Count AndAlso y + rowH <= b.Bottom - footerH
                Dim r = _rows(_next)
                drawRow(_cols.Select(Function(c) r.Cells(c).Text).ToList(), font)
                _next += 1
            End While
            Dim lastPage = _next >= _rows.Count
            Dim totals = lastPage AndAlso Grid.Rows.Band IsNot Nothing AndAlso Grid.Rows.Band.Summaries.Count > 0
            ' totals that don't fit below the last rows go on one more page
            If totals AndAlso y + rowH > b.Bottom - footerH Then lastPage = False : totals = False
            If totals Then
                Dim texts = _cols.Select(Function(c) "").ToList()
                For Each sv In Grid.Rows.SummaryValues
                    Dim ss = sv.SummarySettings
                    Dim i = _cols.IndexOf(If(ss.SummaryPosition = SummaryPosition.UseSummaryPositionColumn, ss.SummaryPositionColumn, ss.SourceColumn))
                    If i >= 0 Then texts(i) = sv.SummaryText
                Next
                drawRow(texts, bold)
            End If
            If footerH > 0 Then
                Using sf As New StringFormat() With {.Alignment = StringAlignment.Center}
                    g.DrawString(_info.PageFooter.Replace("<#>", PageNumber.ToString()), font, Brushes.Black, New RectangleF(b.Left, b.Bottom - footerH, b.Width, footerH), sf)
                End Using
            End If
            bold.Dispose()
            e.HasMorePages = Not lastPage
        End Sub
    End Class

End Namespace
