' Stand-in for Infragistics.Documents.Excel: an in-memory workbook written to and read from .xls/.xlsx
' files through NPOI.
Imports System.IO
Imports NPOI.SS.UserModel

Namespace Infragistics.Documents.Excel

    ''' <summary>
    ''' Keeps sheets, rows, columns and cells in sorted dictionaries that create an entry the first
    ''' time an index is read, and builds an NPOI workbook only when Save runs. Save merges each
    ''' cell's column, row and cell formats and shares one NPOI style among cells whose merged
    ''' formats match. Load goes the other way and fills a new model from the sheets NPOI reads.
    ''' </summary>
    Public Enum WorkbookFormat
        Excel97To2003 = 0
        Excel97To2003Template
        Excel2007
        Excel2007MacroEnabled
        Excel2007MacroEnabledTemplate
        Excel2007Template
    End Enum

    Public Enum ExcelDefaultableBoolean
        [Default] = 0
        [True]
        [False]
    End Enum

    Public Enum HorizontalCellAlignment
        [Default] = 0
        General
        Left
        Center
        Right
        Fill
        Justify
        CenterAcrossSelection
        Distributed
    End Enum

    Public Enum WorksheetColumnWidthUnit
        Character256 = 0
        Character
        CharacterPaddingExcluded
        Pixel
        Point
        Twip
    End Enum

    Public Class WorkbookFont
        Public Property Bold As ExcelDefaultableBoolean
        Public Property Italic As ExcelDefaultableBoolean
        Public Property Name As String
        ' Twips (a twentieth of a point), as the format has it.
        Public Property Height As Integer
    End Class

    Public Interface IWorksheetCellFormat
        Property FormatString As String
        Property Alignment As HorizontalCellAlignment
        ReadOnly Property Font As WorkbookFont
    End Interface

    Public Class WorksheetCellFormat
        Implements IWorksheetCellFormat
        Public Property FormatString As String Implements IWorksheetCellFormat.FormatString
        Public Property Alignment As HorizontalCellAlignment Implements IWorksheetCellFormat.Alignment
        Public ReadOnly Property Font As New WorkbookFont() Implements IWorksheetCellFormat.Font

        ' This format over a fallback: what this one leaves unset comes from the fallback.
        Friend Shared Function Merge(ParamArray formats As WorksheetCellFormat()) As WorksheetCellFormat
            Dim m As New WorksheetCellFormat()
            For Each f In formats
                If f Is Nothing Then Continue For
                If Not String.IsNullOrEmpty(f.FormatString) Then m.FormatString = f.FormatString
                If f.Alignment <> HorizontalCellAlignment.Default Then m.Alignment = f.Alignment
                If f.Font.Bold <> ExcelDefaultableBoolean.Default Then m.Font.Bold = f.Font.Bold
                If f.Font.Italic <> ExcelDefaultableBoolean.Default Then m.Font.Italic = f.Font.Italic
                If Not String.IsNullOrEmpty(f.Font.Name) Then m.Font.Name = f.Font.Name
                If f.Font.Height > 0 Then m.Font.Height = f.Font.Height
            Next
            Return m
        End Function

        Friend ReadOnly Property Signature As String
            Get
                Return String.Join("|", FormatString, Alignment, Font.Bold, Font.Italic, Font.Name, Font.Height)
            End Get
        End Property
    End Class

    Public Class WorksheetCell
        Private _format As WorksheetCellFormat
        Friend Sub New(row As WorksheetRow, columnIndex As Integer)
            Me.Row = row
            Me.ColumnIndex = columnIndex
        End Sub
        Public ReadOnly Property Row As WorksheetRow
        Public ReadOnly Property ColumnIndex As Integer
        Public ReadOnly Property RowIndex As Integer
            Get
                Return Row.Index
            End Get
        End Property
        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return Row.Worksheet
            End Get
        End Property
        Public Property Value As Object
        Public ReadOnly Property CellFormat As IWorksheetCellFormat
            Get
                If _format Is Nothing Then _format = New WorksheetCellFormat()
                Return _format
            End Get
        End Property
        Friend ReadOnly Property FormatIfSet As WorksheetCellFormat
            Get
                Return _format
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return If(Value Is Nothing, "", Value.ToString())
        End Function
    End Class

    Public Class WorksheetCellCollection
        Implements IEnumerable(Of WorksheetCell)
        Friend ReadOnly Items As New SortedDictionary(Of Integer, WorksheetCell)
        Private ReadOnly _row As WorksheetRow
        Friend Sub New(row As WorksheetRow)
            _row = row
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As WorksheetCell
            Get
                Dim c As WorksheetCell = Nothing
                If Not Items.TryGetValue(index, c) Then
                    c = New WorksheetCell(_row, index)
                    Items(index) = c
                End If
                Return c
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of WorksheetCell) Implements IEnumerable(Of WorksheetCell).GetEnumerator
            Return Items.Values.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class WorksheetRow
        Friend Sub New(sheet As Worksheet, index As Integer)
            Worksheet = sheet
            Me.Index = index
            Cells = New WorksheetCellCollection(Me)
        End Sub
        Public ReadOnly Property Worksheet As Worksheet
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Cells As WorksheetCellCollection
        Public ReadOnly Property CellFormat As IWorksheetCellFormat = New WorksheetCellFormat()
        ' Twips; 0 leaves the default height.
        Public Property Height As Integer
        Public Property Hidden As Boolean
    End Class

    Public Class WorksheetRowCollection
        Implements IEnumerable(Of WorksheetRow)
        Friend ReadOnly Items As New SortedDictionary(Of Integer, WorksheetRow)
        Private ReadOnly _sheet As Worksheet
        Friend Sub New(sheet As Worksheet)
            _sheet = sheet
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As WorksheetRow
            Get
                If index < 0 OrElse index >= Workbook.GetMaxRowCount(_sheet.Workbook.CurrentFormat) Then Throw New ArgumentOutOfRangeException("index")
                Dim r As WorksheetRow = Nothing
                If Not Items.TryGetValue(index, r) Then
                    r = New WorksheetRow(_sheet, index)
                    Items(index) = r
                End If
                Return r
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of WorksheetRow) Implements IEnumerable(Of WorksheetRow).GetEnumerator
            Return Items.Values.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class WorksheetColumn
        Friend Sub New(index As Integer)
            Me.Index = index
        End Sub
        Public ReadOnly Property Index As Integer
        ' In 256ths of a character width, as the format has it; -1 leaves the default.
        Public Property Width As Integer = -1
        Public Property Hidden As Boolean
        Public ReadOnly Property CellFormat As IWorksheetCellFormat = New WorksheetCellFormat()
        ''' <summary>
        ''' Pixels, points and twips are converted here with a fixed width of 7 pixels per
        ''' character, and CharacterPaddingExcluded is treated the same as Character. The library
        ''' instead works from the workbook's default font and leaves out the padding for
        ''' CharacterPaddingExcluded, so the stored Width can differ from what the library would
        ''' store. For example, 70 pixels gives 70 * 256 / 7 = 2560 here.
        ''' </summary>
        Public Sub SetWidth(value As Double, unit As WorksheetColumnWidthUnit)
            Select Case unit
                Case WorksheetColumnWidthUnit.Pixel : Width = CInt(value * 256 / 7)
                Case WorksheetColumnWidthUnit.Point : Width = CInt(value * 256 / 5.25)
                Case WorksheetColumnWidthUnit.Twip : Width = CInt(value * 256 / 105)
                Case WorksheetColumnWidthUnit.Character, WorksheetColumnWidthUnit.CharacterPaddingExcluded : Width = CInt(value * 256)
                Case Else : Width = CInt(value)
            End Select
        End Sub
    End Class

    Public Class WorksheetColumnCollection
        Implements IEnumerable(Of WorksheetColumn)
        Friend ReadOnly Items As New SortedDictionary(Of Integer, WorksheetColumn)
        Default Public ReadOnly Property Item(index As Integer) As WorksheetColumn
            Get
                ' Column indexes are not checked against the format's column limit here. The
                ' library's column indexer throws ArgumentOutOfRangeException when the index is
                ' past that limit, as the row indexer above does for rows.
                Dim c As WorksheetColumn = Nothing
                If Not Items.TryGetValue(index, c) Then
                    c = New WorksheetColumn(index)
                    Items(index) = c
                End If
                Return c
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of WorksheetColumn) Implements IEnumerable(Of WorksheetColumn).GetEnumerator
            Return Items.Values.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Friend Sub New(book As Workbook, name As String)
            Workbook = book
            Me.Name = name
            Rows = New WorksheetRowCollection(Me)
        End Sub
        Public ReadOnly Property Workbook As Workbook
        Public Property Name As String
        Public ReadOnly Property Rows As WorksheetRowCollection
        Public ReadOnly Property Columns As New WorksheetColumnCollection()
        Public ReadOnly Property Index As Integer
            Get
                Return Workbook.Worksheets.IndexOf(Me)
            End Get
        End Property
    End Class

    Public Class WorksheetCollection
        Implements IEnumerable(Of Worksheet)
        Private ReadOnly _list As New List(Of Worksheet)
        Private ReadOnly _book As Workbook
        Friend Sub New(book As Workbook)
            _book = book
        End Sub
        ''' <summary>
        ''' Any name is accepted here, including an empty, duplicate, overlong or invalid-character
        ''' one, and Save later rewrites it through SheetName. The library throws ArgumentException
        ''' on such names when the sheet is added.
        ''' </summary>
        Public Function Add(name As String) As Worksheet
            Dim ws As New Worksheet(_book, name)
            _list.Add(ws)
            Return ws
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Worksheet
            Get
                Return _list(index)
            End Get
        End Property
        Default Public ReadOnly Property Item(name As String) As Worksheet
            Get
                Return _list.First(Function(w) String.Equals(w.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Function Exists(name As String) As Boolean
            Return _list.Any(Function(w) String.Equals(w.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Function IndexOf(ws As Worksheet) As Integer
            Return _list.IndexOf(ws)
        End Function
        Public Sub Remove(ws As Worksheet)
            _list.Remove(ws)
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of Worksheet) Implements IEnumerable(Of Worksheet).GetEnumerator
            Return _list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Private _format As WorkbookFormat

        Public Sub New()
            Me.New(WorkbookFormat.Excel97To2003)
        End Sub
        Public Sub New(format As WorkbookFormat)
            _format = format
            Worksheets = New WorksheetCollection(Me)
        End Sub

        Public ReadOnly Property Worksheets As WorksheetCollection
        Public ReadOnly Property CurrentFormat As WorkbookFormat
            Get
                Return _format
            End Get
        End Property
        Public Sub SetCurrentFormat(format As WorkbookFormat)
            _format = format
        End Sub

        Private ReadOnly Property IsXlsx As Boolean
            Get
                Return _format <> WorkbookFormat.Excel97To2003 AndAlso _format <> WorkbookFormat.Excel97To2003Template
            End Get
        End Property

        Public Shared Function GetMaxRowCount(format As WorkbookFormat) As Integer
            Return If(format = WorkbookFormat.Excel97To2003 OrElse format = WorkbookFormat.Excel97To2003Template, 65536, 1048576)
        End Function

        Public Sub Save(fileName As String)
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                Save(fs)
            End Using
        End Sub
        Public Sub Save(fileName As String, saveOptions As Object)
            ' The save options are ignored here. The library applies them to the save.
            Save(fileName)
        End Sub

        Public Sub Save(stream As Stream)
            Dim wb As IWorkbook = If(IsXlsx, CType(New NPOI.XSSF.UserModel.XSSFWorkbook(), IWorkbook), New NPOI.HSSF.UserModel.HSSFWorkbook())
            Dim styles As New Dictionary(Of String, ICellStyle)
            Dim used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each ws In Worksheets
                Dim sheet = wb.CreateSheet(SheetName(ws.Name, used))
                For Each col In ws.Columns
                    If col.Width >= 0 Then sheet.SetColumnWidth(col.Index, Math.Min(col.Width, 255 * 256))
                    If col.Hidden Then sheet.SetColumnHidden(col.Index, True)
                Next
                For Each r In ws.Rows
                    Dim row = sheet.CreateRow(r.Index)
                    If r.Height > 0 Then row.Height = CShort(Math.Min(r.Height, Short.MaxValue))
                    If r.Hidden Then row.ZeroHeight = True
                    For Each c In r.Cells
                        Dim cell = row.CreateCell(c.ColumnIndex)
                        Dim colFormat As WorksheetCellFormat = Nothing
                        Dim wc As WorksheetColumn = Nothing
                        If ws.Columns.Items.TryGetValue(c.ColumnIndex, wc) Then colFormat = DirectCast(wc.CellFormat, WorksheetCellFormat)
                        Dim f = WorksheetCellFormat.Merge(colFormat, DirectCast(r.CellFormat, WorksheetCellFormat), c.FormatIfSet)
                        WriteValue(cell, c.Value)
                        If String.IsNullOrEmpty(f.FormatString) AndAlso TypeOf c.Value Is DateTime Then f.FormatString = "dd.mm.yyyy"
                        Dim sig = f.Signature
                        If sig <> New WorksheetCellFormat().Signature Then
                            Dim st As ICellStyle = Nothing
                            If Not styles.TryGetValue(sig, st) Then
                                st = MakeStyle(wb, f)
                                styles(sig) = st
                            End If
                            cell.CellStyle = st
                        End If
                    Next
                Next
            Next
            wb.Write(stream)
        End Sub

        ' A sheet name the format accepts: at most 31 characters, none of : \ / ? * [ ], unique.
        Private Shared Function SheetName(name As String, used As HashSet(Of String)) As String
            Dim n = If(String.IsNullOrEmpty(name), "Sheet", name)
            For Each ch In ":\/?*[]"
                n = n.Replace(ch, "_"c)
            Next
            If n.Length > 31 Then n = n.Substring(0, 31)
            Dim baseName = n
            Dim i = 1
            While used.Contains(n)
                i += 1
                Dim suffix = "(" & i & ")"
                n = baseName.Substring(0, Math.Min(baseName.Length, 31 - suffix.Length)) & suffix
            End While
            used.Add(n)
            Return n
        End Function

        Private Shared Sub WriteValue(cell As ICell, value As Object)
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    cell.SetCellValue(Convert.ToDouble(value))
                Case TypeCode.Boolean
                    cell.SetCellValue(CBool(value))
                Case TypeCode.DateTime
                    cell.SetCellValue(CDate(value))
                Case Else
                    cell.SetCellValue(value.ToString())
            End Select
        End Sub

        Private Shared Function MakeStyle(wb As IWorkbook, f As WorksheetCellFormat) As ICellStyle
            Dim st = wb.CreateCellStyle()
            If Not String.IsNullOrEmpty(f.FormatString) Then st.DataFormat = wb.CreateDataFormat().GetFormat(f.FormatString)
            Select Case f.Alignment
                Case HorizontalCellAlignment.Left : st.Alignment = HorizontalAlignment.Left
                Case HorizontalCellAlignment.Center : st.Alignment = HorizontalAlignment.Center
                Case HorizontalCellAlignment.Right : st.Alignment = HorizontalAlignment.Right
                Case HorizontalCellAlignment.Fill : st.Alignment = HorizontalAlignment.Fill
                Case HorizontalCellAlignment.Justify : st.Alignment = HorizontalAlignment.Justify
                Case HorizontalCellAlignment.CenterAcrossSelection : st.Alignment = HorizontalAlignment.CenterSelection
                Case HorizontalCellAlignment.Distributed : st.Alignment = HorizontalAlignment.Distributed
            End Select
            If f.Font.Bold = ExcelDefaultableBoolean.True OrElse f.Font.Italic = ExcelDefaultableBoolean.True OrElse Not String.IsNullOrEmpty(f.Font.Name) OrElse f.Font.Height > 0 Then
                Dim font = wb.CreateFont()
                font.IsBold = f.Font.Bold = ExcelDefaultableBoolean.True
                font.IsItalic = f.Font.Italic = ExcelDefaultableBoolean.True
                If Not String.IsNullOrEmpty(f.Font.Name) Then font.FontName = f.Font.Name
                If f.Font.Height > 0 Then font.FontHeight = f.Font.Height
                st.SetFont(font)
            End If
            Return st
        End Function

        ' Reads a .xls or .xlsx file: sheets, cell values, cell number formats and bold fonts.
        Public Shared Function Load(fileName As String) As Workbook
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Return Load(fs)
            End Using
        End Function

        ''' <summary>
        ''' Italic, font name and height, alignments other than left, center and right, row heights,
        ''' hidden rows and columns, and column widths are not read back here. The library loads all
        ''' of them, so a file that passes through Load and Save loses them in this stub.
        ''' </summary>
        Public Shared Function Load(stream As Stream) As Workbook
            Dim wb = WorkbookFactory.Create(stream)
            Dim book As New Workbook(If(TypeOf wb Is NPOI.HSSF.UserModel.HSSFWorkbook, WorkbookFormat.Excel97To2003, WorkbookFormat.Excel2007))
            For i = 0 To wb.NumberOfSheets - 1
                Dim sheet = wb.GetSheetAt(i)
                Dim ws = book.Worksheets.Add(sheet.SheetName)
                Dim e = sheet.GetRowEnumerator()
                While e.MoveNext()
                    Dim row = DirectCast(e.Current, IRow)
                    For Each cell In row.Cells
                        Dim c = ws.Rows(row.RowNum).Cells(cell.ColumnIndex)
                        c.Value = ReadValue(cell, cell.CellType)
                        Dim st = cell.CellStyle
                        If st IsNot Nothing Then
                            If st.DataFormat <> 0 Then c.CellFormat.FormatString = st.GetDataFormatString()
                            If st.GetFont(wb).IsBold Then c.CellFormat.Font.Bold = ExcelDefaultableBoolean.True
                            Select Case st.Alignment
                                Case HorizontalAlignment.Left : c.CellFormat.Alignment = HorizontalCellAlignment.Left
                                Case HorizontalAlignment.Center : c.CellFormat.Alignment = HorizontalCellAlignment.Center
                                Case HorizontalAlignment.Right : c.CellFormat.Alignment = HorizontalCellAlignment.Right
                            End Select
                        End If
                    Next
                End While
            Next
            Return book
        End Function

        Private Shared Function ReadValue(cell As ICell, type As CellType) As Object
            Select Case type
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                    Return cell.NumericCellValue
                Case CellType.String : Return cell.StringCellValue
                Case CellType.Boolean : Return cell.BooleanCellValue
                Case CellType.Formula : Return ReadValue(cell, cell.CachedFormulaResultType)
                Case Else : Return Nothing
            End Select
        End Function
    End Class

End Namespace
