' Stand-in for Infragistics.Win.UltraWinGrid's rows, cells, summaries, selection and event arguments.
Imports System.ComponentModel
Imports System.Drawing
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinGrid

    Public Class RowsCollection
        Implements IEnumerable(Of UltraGridRow)
        Friend ReadOnly List As New List(Of UltraGridRow)
        Friend Sub New(band As UltraGridBand, parentRow As UltraGridRow)
            Me.Band = band
            Me.ParentRow = parentRow
        End Sub
        Public ReadOnly Property Band As UltraGridBand
        Public ReadOnly Property ParentRow As UltraGridRow
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As UltraGridRow
            Get
                Return List(index)
            End Get
        End Property
        Public ReadOnly Property FixedRows As New FixedRowsCollection()
        Public ReadOnly Property SummaryValues As SummaryValuesCollection
            Get
                Return New SummaryValuesCollection(Me)
            End Get
        End Property
        ''' <summary>
        ''' The action argument is ignored here, and this stub only repaints the grid. In
        ''' Infragistics, a RefreshRow action can also reload the data or fire InitializeRow for the
        ''' rows.
        ''' </summary>
        Public Sub Refresh(Optional action As Object = Nothing)
            If Band IsNot Nothing AndAlso Band.Grid IsNot Nothing Then Band.Grid.Invalidate(True)
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of UltraGridRow) Implements IEnumerable(Of UltraGridRow).GetEnumerator
            Return List.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    ' No rows are fixed in this stand-in.
    Public Class FixedRowsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridRow)
    End Class

    Public Class ChildBandsCollection
        Implements IEnumerable(Of UltraGridChildBand)
        Private ReadOnly _list As New List(Of UltraGridChildBand)
        Friend Sub Add(cb As UltraGridChildBand)
            _list.Add(cb)
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As UltraGridChildBand
            Get
                Return _list(index)
            End Get
        End Property
        Default Public ReadOnly Property Item(key As String) As UltraGridChildBand
            Get
                Return _list.First(Function(c) String.Equals(c.Band.Key, key, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of UltraGridChildBand) Implements IEnumerable(Of UltraGridChildBand).GetEnumerator
            Return _list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class UltraGridChildBand
        Friend Sub New(band As UltraGridBand, parentRow As UltraGridRow)
            Me.Band = band
            Me.ParentRow = parentRow
        End Sub
        Public ReadOnly Property Band As UltraGridBand
        Public ReadOnly Property ParentRow As UltraGridRow
        Private _rows As RowsCollection
        ' The child rows of the parent's data row through the band's relation.
        Public ReadOnly Property Rows As RowsCollection
            Get
                If _rows Is Nothing Then
                    _rows = New RowsCollection(Band, ParentRow)
                    Dim grid = Band.Grid
                    For Each dr In ParentRow.DataRow.GetChildRows(Band.Relation)
                        Dim r = If(grid Is Nothing, New UltraGridRow(Band, dr, ParentRow), grid.RowOf(dr, Band, ParentRow))
                        _rows.List.Add(r)
                    Next
                End If
                Return _rows
            End Get
        End Property
    End Class

    Public Class UltraGridRow
        Friend ReadOnly DataRow As DataRow
        Private _hidden As Boolean
        Private _appearance As Appearance
        Private _cells As CellsCollection
        Private _childBands As ChildBandsCollection

        Friend Sub New(band As UltraGridBand, dataRow As DataRow, parent As UltraGridRow)
            Me.Band = band
            Me.DataRow = dataRow
            Me.ParentRow = parent
        End Sub

        Public ReadOnly Property Band As UltraGridBand
        Public ReadOnly Property ParentRow As UltraGridRow
        Public Property Tag As Object
        Public Property ToolTipText As String
        Public Property Height As Integer
        Public Property Expanded As Boolean
        Public ReadOnly Property IsExpanded As Boolean
            Get
                Return Expanded
            End Get
        End Property
        Public ReadOnly Property IsFilteredOut As Boolean
            Get
                Return Grid IsNot Nothing AndAlso Grid.IsFilteredOut(Me)
            End Get
        End Property

        Private ReadOnly Property Grid As UltraGrid
            Get
                Return Band.Grid
            End Get
        End Property

        ' The position among its sibling rows.
        Public ReadOnly Property Index As Integer
            Get
                If ParentRow Is Nothing Then
                    If Grid Is Nothing Then Return -1
                    Return Grid.Rows.List.IndexOf(Me)
                End If
                For Each cb In ParentRow.ChildBands
                    Dim i = cb.Rows.List.IndexOf(Me)
                    If i >= 0 Then Return i
                Next
                Return -1
            End Get
        End Property

        Public ReadOnly Property ListObject As Object
            Get
                Return If(Band.View Is Nothing OrElse DataRow Is Nothing, DataRow, Grid.RowViewOf(Band, DataRow))
            End Get
        End Property

        Public Property Hidden As Boolean
            Get
                Return _hidden
            End Get
            Set(value As Boolean)
                If _hidden = value Then Return
                _hidden = value
                If Grid IsNot Nothing Then Grid.RowsVisibilityChanged()
            End Set
        End Property
        Friend ReadOnly Property HiddenResolved As Boolean
            Get
                Return _hidden OrElse IsFilteredOut
            End Get
        End Property

        Public Property Appearance As Appearance
            Get
                If _appearance Is Nothing Then Me.Appearance = New Appearance()
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value
                If value IsNot Nothing Then AddHandler value.Changed, AddressOf Repaint
                Repaint(Me, EventArgs.Empty)
            End Set
        End Property
        Friend ReadOnly Property AppearanceIfSet As Appearance
            Get
                Return _appearance
            End Get
        End Property
        Friend Sub Repaint(sender As Object, e As EventArgs)
            If Grid IsNot Nothing Then Grid.InvalidateRow(Me)
        End Sub

        Public ReadOnly Property Cells As CellsCollection
            Get
                If _cells Is Nothing Then _cells = New CellsCollection(Me)
                Return _cells
            End Get
        End Property

        Public ReadOnly Property ChildBands As ChildBandsCollection
            Get
                If _childBands Is Nothing AndAlso DataRow IsNot Nothing Then
                    Dim cbs As New ChildBandsCollection()
                    For Each b In Band.Layout.Bands
                        If b.ParentBand Is Band Then cbs.Add(New UltraGridChildBand(b, Me))
                    Next
                    If cbs.Count = 0 Then Return Nothing
                    _childBands = cbs
                End If
                Return _childBands
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Return Grid IsNot Nothing AndAlso Grid.IsRowSelected(Me)
            End Get
            Set(value As Boolean)
                If Grid IsNot Nothing Then Grid.SelectRow(Me, value)
            End Set
        End Property


        ' Deletes the data row behind this row.
        Public Function Delete(Optional displayPrompt As Boolean = False) As Boolean
            ' The displayPrompt argument is ignored and no delete events are raised here. In
            ' Infragistics, passing true shows a confirmation prompt before the row is deleted.
            If DataRow Is Nothing Then Return False
            DataRow.Delete()
            Return True
        End Function
        ''' <summary>
        ''' Always returns True without committing anything. In Infragistics, Update writes the
        ''' row's pending edits to the data source.
        ''' </summary>
        Public Function Update() As Boolean
            Return True
        End Function
        ''' <summary>
        ''' The action argument is ignored, and the row is only repainted.
        ''' </summary>
        Public Sub Refresh(Optional action As Object = Nothing)
            Repaint(Me, EventArgs.Empty)
        End Sub
        ''' <summary>
        ''' The body is empty in this stub. In Infragistics, this resizes the row's height to fit
        ''' its contents.
        ''' </summary>
        Public Sub PerformAutoSize()
        End Sub
    End Class

    Public Class CellsCollection
        Implements IEnumerable(Of UltraGridCell)
        Private ReadOnly _row As UltraGridRow
        Private ReadOnly _cells As New Dictionary(Of UltraGridColumn, UltraGridCell)
        Friend Sub New(row As UltraGridRow)
            _row = row
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _row.Band.Columns.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As UltraGridCell
            Get
                Return Item(_row.Band.Columns(index))
            End Get
        End Property
        Default Public ReadOnly Property Item(key As String) As UltraGridCell
            Get
                Return Item(_row.Band.Columns(key))
            End Get
        End Property
        Default Public ReadOnly Property Item(column As UltraGridColumn) As UltraGridCell
            Get
                Dim c As UltraGridCell = Nothing
                If Not _cells.TryGetValue(column, c) Then
                    c = New UltraGridCell(_row, column)
                    _cells(column) = c
                End If
                Return c
            End Get
        End Property
        Friend Function IfCreated(column As UltraGridColumn) As UltraGridCell
            Dim c As UltraGridCell = Nothing
            _cells.TryGetValue(column, c)
            Return c
        End Function
        Public Function Exists(key As String) As Boolean
            Return _row.Band.Columns.Exists(key)
        End Function
        Public Function GetEnumerator() As IEnumerator(Of UltraGridCell) Implements IEnumerable(Of UltraGridCell).GetEnumerator
            Return _row.Band.Columns.Select(Function(c) Item(c)).GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class UltraGridCell
        Private _unbound As Object
        Private _appearance As Appearance
        Private _activation As Activation
        Friend Sub New(row As UltraGridRow, column As UltraGridColumn)
            Me.Row = row
            Me.Column = column
        End Sub
        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property Column As UltraGridColumn
        Public ReadOnly Property Band As UltraGridBand
            Get
                Return Row.Band
            End Get
        End Property
        Public Property Tag As Object
        Public Property ToolTipText As String
        Public Property ButtonAppearance As New Appearance()

        ' The data row's value for a bound column; an unbound cell keeps its own.
        Public Property Value As Object
            Get
                If Column.DataColumn IsNot Nothing AndAlso Row.DataRow IsNot Nothing Then
                    If Row.DataRow.RowState = DataRowState.Deleted OrElse Row.DataRow.RowState = DataRowState.Detached Then Return DBNull.Value
                    ' a paint while a new table is bound may pair a row of it with a column of the old one
                    Dim i = Row.DataRow.Table.Columns.IndexOf(Column.DataColumn.ColumnName)
                    Return If(i < 0, DBNull.Value, Row.DataRow(i))
                End If
                Return _unbound
            End Get
            Set(value As Object)
                If Column.DataColumn IsNot Nothing AndAlso Row.DataRow IsNot Nothing Then
                    Row.DataRow(Column.DataColumn) = If(value, DBNull.Value)
                Else
                    _unbound = value
                End If
                Row.Repaint(Me, EventArgs.Empty)
            End Set
        End Property
        Public ReadOnly Property Text As String
            Get
                Return Column.FormatValue(Value)
            End Get
        End Property
        Public Property Appearance As Appearance
            Get
                If _appearance Is Nothing Then Me.Appearance = New Appearance()
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value
                If value IsNot Nothing Then AddHandler value.Changed, AddressOf Row.Repaint
                Row.Repaint(Me, EventArgs.Empty)
            End Set
        End Property
        Friend ReadOnly Property AppearanceIfSet As Appearance
            Get
                Return _appearance
            End Get
        End Property
        Public Property Activation As Activation
            Get
                Return If(_activation <> Activation.AllowEdit, _activation, Column.CellActivation)
            End Get
            Set(value As Activation)
                _activation = value
            End Set
        End Property
        Public Property Hidden As Boolean
        ''' <summary>
        ''' Selected only stores a flag here and does not change the grid's selection. In
        ''' Infragistics, setting it adds the cell to, or removes it from, the grid's selected
        ''' cells.
        ''' </summary>
        Public Property Selected As Boolean
        Public Sub Activate()
            If Band.Grid IsNot Nothing Then Band.Grid.ActivateCell(Me)
        End Sub
        Public Sub Refresh()
            Row.Repaint(Me, EventArgs.Empty)
        End Sub
        ''' <summary>
        ''' The mask mode is ignored and the cell's formatted text is returned as it is.
        ''' Infragistics uses the mode to include or leave out literals and prompt characters.
        ''' </summary>
        Public Function GetText(mode As UltraWinMaskedEdit.MaskMode) As String
            Return Text
        End Function
    End Class

    Public Class SelectedRowsCollection
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of UltraGridRow)
        Friend Sub New(rows As IList(Of UltraGridRow))
            MyBase.New(rows)
        End Sub
    End Class

    Public Class Selected
        Private ReadOnly _grid As UltraGrid
        Friend Sub New(grid As UltraGrid)
            _grid = grid
        End Sub
        Public ReadOnly Property Rows As SelectedRowsCollection
            Get
                Return New SelectedRowsCollection(_grid.SelectedRowList())
            End Get
        End Property
    End Class

    ' --- Summaries ---

    Public Enum SummaryType
        Average = 0
        Count
        Custom
        Formula
        Maximum
        Minimum
        Sum
    End Enum

    Public Enum SummaryPosition
        UseSummaryPositionColumn = 0
        Left
        Center
        Right
    End Enum

    Public Interface ICustomSummaryCalculator
        Sub BeginCustomSummary(summarySettings As SummarySettings, rows As RowsCollection)
        Sub AggregateCustomSummary(summarySettings As SummarySettings, row As UltraGridRow)
        Function EndCustomSummary(summarySettings As SummarySettings, rows As RowsCollection) As Object
    End Interface

    Public Class SummarySettings
        Friend Sub New(band As UltraGridBand, key As String, type As SummaryType, calculator As ICustomSummaryCalculator, source As UltraGridColumn, position As SummaryPosition, positionColumn As UltraGridColumn)
            Me.Band = band
            Me.Key = key
            SummaryType = type
            CustomSummaryCalculator = calculator
            SourceColumn = source
            SummaryPosition = position
            SummaryPositionColumn = If(positionColumn, source)
        End Sub
        Public ReadOnly Property Band As UltraGridBand
        Public Property Key As String
        Public Property SummaryType As SummaryType
        Public Property CustomSummaryCalculator As ICustomSummaryCalculator
        Public Property SourceColumn As UltraGridColumn
        Public Property SummaryPosition As SummaryPosition
        Public Property SummaryPositionColumn As UltraGridColumn
        Public Property DisplayFormat As String = "{0}"
        Public Property Appearance As New Appearance()
        Public Property Hidden As Boolean
        Public Property ToolTipText As String
        Public Property Tag As Object
        Public Property SummaryDisplayArea As SummaryDisplayAreas

        Public Sub Refresh()
            If Band.Grid IsNot Nothing Then Band.Grid.RefreshSummaries()
        End Sub

        ' Works out this summary over the rows that are not filtered out.
        Public Function Calculate(rows As RowsCollection) As Object
            Dim list = rows.List.Where(Function(r) Not r.IsFilteredOut).ToList()
            Select Case SummaryType
                Case SummaryType.Custom
                    If CustomSummaryCalculator Is Nothing Then Return Nothing
                    CustomSummaryCalculator.BeginCustomSummary(Me, rows)
                    For Each r In list
                        CustomSummaryCalculator.AggregateCustomSummary(Me, r)
                    Next
                    Return CustomSummaryCalculator.EndCustomSummary(Me, rows)
                Case SummaryType.Count
                    Return list.Count
            End Select
            Dim values As New List(Of Decimal)
            Dim objs As New List(Of Object)
            For Each r In list
                Dim v = r.Cells(SourceColumn).Value
                If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
                objs.Add(v)
                Dim d As Decimal
                If TypeOf v Is IConvertible AndAlso Decimal.TryParse(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, d) Then values.Add(d)
            Next
            Select Case SummaryType
                Case SummaryType.Sum : Return values.Sum()
                Case SummaryType.Average : Return If(values.Count = 0, CObj(Nothing), values.Average())
                Case SummaryType.Maximum : Return If(values.Count = 0, objs.Max(), values.Max())
                Case SummaryType.Minimum : Return If(values.Count = 0, objs.Min(), values.Min())
            End Select
            Return Nothing
        End Function

        Friend Function FormatText(value As Object) As String
            Try
                Return String.Format(If(DisplayFormat, "{0}"), value)
            Catch ex As FormatException
                Return Convert.ToString(value)
            End Try
        End Function
    End Class

    Public Class SummarySettingsCollection
        Inherits KeyedItems(Of SummarySettings)
        Private ReadOnly _band As UltraGridBand
        Friend Sub New(band As UltraGridBand)
            _band = band
        End Sub
        Protected Overrides Function KeyOf(item As SummarySettings) As String
            Return item.Key
        End Function
        Public Overloads Function Add(type As SummaryType, column As UltraGridColumn) As SummarySettings
            Return Add(Nothing, type, Nothing, column, SummaryPosition.UseSummaryPositionColumn, column)
        End Function
        Public Overloads Function Add(type As SummaryType, column As UltraGridColumn, position As SummaryPosition) As SummarySettings
            Return Add(Nothing, type, Nothing, column, position, column)
        End Function
        Public Overloads Function Add(key As String, type As SummaryType, column As UltraGridColumn, position As SummaryPosition) As SummarySettings
            Return Add(key, type, Nothing, column, position, column)
        End Function
        Public Overloads Function Add(key As String, type As SummaryType, calculator As ICustomSummaryCalculator, column As UltraGridColumn, position As SummaryPosition, positionColumn As UltraGridColumn) As SummarySettings
            If key Is Nothing Then
                key = If(column Is Nothing, "Summary", column.Key)
                If Exists(key) Then key &= Count.ToString()
            End If
            Dim s As New SummarySettings(_band, key, type, calculator, column, position, positionColumn)
            Add(s)
            Return s
        End Function
        ' Each change of the summaries redraws the grid's footer.
        Protected Overrides Sub InsertItem(index As Integer, item As SummarySettings)
            MyBase.InsertItem(index, item)
            Refresh()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Refresh()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Refresh()
        End Sub
        Private Sub Refresh()
            If _band.Grid IsNot Nothing Then _band.Grid.RefreshSummaries()
        End Sub
    End Class

    Public Class SummaryValue
        Private _value As Object
        Private _done As Boolean
        Friend Sub New(settings As SummarySettings, rows As RowsCollection)
            SummarySettings = settings
            Me.Rows = rows
        End Sub
        Public ReadOnly Property SummarySettings As SummarySettings
        Public ReadOnly Property Rows As RowsCollection
        Public ReadOnly Property Key As String
            Get
                Return SummarySettings.Key
            End Get
        End Property
        Public ReadOnly Property Value As Object
            Get
                If Not _done Then _value = SummarySettings.Calculate(Rows) : _done = True
                Return _value
            End Get
        End Property
        Public ReadOnly Property SummaryText As String
            Get
                Return SummarySettings.FormatText(Value)
            End Get
        End Property
        Public Property Appearance As Appearance
            Get
                Return SummarySettings.Appearance
            End Get
            Set(value As Appearance)
                SummarySettings.Appearance = value
            End Set
        End Property
        Public Sub Refresh()
            _done = False
        End Sub
    End Class

    Public Class SummaryValuesCollection
        Inherits KeyedItems(Of SummaryValue)
        Friend Sub New(rows As RowsCollection)
            If rows.Band IsNot Nothing Then
                For Each s In rows.Band.Summaries
                    Add(New SummaryValue(s, rows))
                Next
            End If
        End Sub
        Protected Overrides Function KeyOf(item As SummaryValue) As String
            Return item.Key
        End Function
    End Class

    ' --- Events ---

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
        Public Sub New(layout As UltraGridLayout)
            Me.Layout = layout
        End Sub
        Public ReadOnly Property Layout As UltraGridLayout
    End Class
    Public Delegate Sub InitializeLayoutEventHandler(sender As Object, e As InitializeLayoutEventArgs)

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Public Sub New(row As UltraGridRow, reInitialize As Boolean)
            Me.Row = row
            Me.ReInitialize = reInitialize
        End Sub
        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property ReInitialize As Boolean
    End Class
    Public Delegate Sub InitializeRowEventHandler(sender As Object, e As InitializeRowEventArgs)

    Public Class CellEventArgs
        Inherits EventArgs
        Public Sub New(cell As UltraGridCell)
            Me.Cell = cell
        End Sub
        Public ReadOnly Property Cell As UltraGridCell
    End Class
    Public Class ClickCellEventArgs
        Inherits CellEventArgs
        Public Sub New(cell As UltraGridCell)
            MyBase.New(cell)
        End Sub
    End Class
    Public Delegate Sub ClickCellEventHandler(sender As Object, e As ClickCellEventArgs)
    Public Delegate Sub CellEventHandler(sender As Object, e As CellEventArgs)

    Public Class DoubleClickCellEventArgs
        Inherits CellEventArgs
        Public Sub New(cell As UltraGridCell)
            MyBase.New(cell)
        End Sub
    End Class
    Public Delegate Sub DoubleClickCellEventHandler(sender As Object, e As DoubleClickCellEventArgs)

    Public Enum RowArea
        Cells = 0
        RowSelector
        Other
    End Enum
    Public Class DoubleClickRowEventArgs
        Inherits EventArgs
        Public Sub New(row As UltraGridRow, area As RowArea)
            Me.Row = row
            RowArea = area
        End Sub
        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property RowArea As RowArea
        Public Property Cancel As Boolean
    End Class
    Public Delegate Sub DoubleClickRowEventHandler(sender As Object, e As DoubleClickRowEventArgs)

    Public Class AfterSelectChangeEventArgs
        Inherits EventArgs
        Public Sub New(type As Type)
            Me.Type = type
        End Sub
        Public ReadOnly Property Type As Type
    End Class
    Public Delegate Sub AfterSelectChangeEventHandler(sender As Object, e As AfterSelectChangeEventArgs)

End Namespace
