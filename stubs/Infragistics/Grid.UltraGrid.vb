' Stand-in for Infragistics.Win.UltraWinGrid.UltraGrid: a UserControl hosting a virtual-mode DataGridView
' that shows the first band's rows, with a footer for the band's summaries.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGrid
        Inherits UserControl
        Implements ISupportInitialize

        Private WithEvents _view As New DataGridView()
        Private WithEvents _footer As New Panel()
        Private ReadOnly _filterRow As New Panel() With {.Dock = DockStyle.Top, .Height = 22, .Visible = False}
        Private ReadOnly _caption As New Label() With {.Dock = DockStyle.Top, .Height = 20, .Visible = False, .TextAlign = ContentAlignment.MiddleCenter}
        Private ReadOnly _layout As UltraGridLayout
        Private _dataSource As Object
        Private _dataMember As String = ""
        Private _rows As RowsCollection
        Private ReadOnly _rowMap As New Dictionary(Of DataRow, UltraGridRow)
        Private ReadOnly _viewMaps As New Dictionary(Of UltraGridBand, Dictionary(Of DataRow, DataRowView))
        Private _display As New List(Of UltraGridRow)
        Private _active As UltraGridRow
        Private _initializing As Boolean
        Private _syncPending As Boolean
        Private _columnsDirty As Boolean = True
        Private _inInitRow As Boolean
        Private _syncingColumns As Boolean
        Private _boundView As DataView
        Private _summaryCache As Dictionary(Of SummarySettings, String)

        Public Event InitializeLayout As InitializeLayoutEventHandler
        Public Event InitializeRow As InitializeRowEventHandler
        Public Event ClickCell As ClickCellEventHandler
        Public Event ClickCellButton As CellEventHandler
        Public Event DoubleClickCell As DoubleClickCellEventHandler
        Public Event DoubleClickRow As DoubleClickRowEventHandler
        Public Event AfterSelectChange As AfterSelectChangeEventHandler
        Public Event AfterRowActivate As EventHandler
        Public Event AfterCellUpdate As CellEventHandler
        Public Event CellChange As CellEventHandler
        Public Event InitializePrint As InitializePrintEventHandler

        Public Sub New()
            _layout = New UltraGridLayout(Me)
            _layout.Bands.Add(New UltraGridBand(_layout, Nothing, "", Nothing, Nothing))
            _rows = New RowsCollection(_layout.Bands(0), Nothing)
            _view.Dock = DockStyle.Fill
            _view.VirtualMode = True
            _view.AllowUserToAddRows = False
            _view.AllowUserToDeleteRows = False
            _view.AllowUserToOrderColumns = False
            _view.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            _view.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            _view.BackgroundColor = SystemColors.Window
            _view.BorderStyle = BorderStyle.None
            _footer.Dock = DockStyle.Bottom
            _footer.Height = 22
            _footer.Visible = False
            Controls.Add(_view)
            Controls.Add(_footer)
            Controls.Add(_filterRow)
            Controls.Add(_caption)
        End Sub

        ' --- public surface ---

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return _layout
            End Get
        End Property

        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Bind()
            End Set
        End Property

        Public Property DataMember As String
            Get
                Return _dataMember
            End Get
            Set(value As String)
                _dataMember = If(value, "")
                If _dataSource IsNot Nothing Then Bind()
            End Set
        End Property

        Public Sub SetDataBinding(dataSource As Object, dataMember As String)
            _dataMember = If(dataMember, "")
            Me.DataSource = dataSource
        End Sub

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Selected As Selected
            Get
                Return New Selected(Me)
            End Get
        End Property

        Public Property ActiveRow As UltraGridRow
            Get
                Return _active
            End Get
            Set(value As UltraGridRow)
                _active = value
                If value Is Nothing OrElse Not IsHandleCreated Then Return
                SyncNow()
                Dim i = _display.IndexOf(value)
                If i >= 0 AndAlso i < _view.RowCount Then
                    Dim col = _view.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(c) c.Visible)
                    If col IsNot Nothing Then _view.CurrentCell = _view(col.Index, i)
                End If
            End Set
        End Property

        Public ReadOnly Property ActiveCell As UltraGridCell
            Get
                Dim cc = _view.CurrentCell
                If cc Is Nothing OrElse cc.RowIndex < 0 OrElse cc.RowIndex >= _display.Count Then Return Nothing
                Return _display(cc.RowIndex).Cells(DirectCast(_view.Columns(cc.ColumnIndex).Tag, UltraGridColumn))
            End Get
        End Property


        ''' <summary>
        ''' Only the inner view's in-place edit is ended here, and the value reaches the data row
        ''' through CellValuePushed; Infragistics' UpdateData also commits the active row's pending
        ''' changes to the data source.
        ''' </summary>
        Public Sub UpdateData()
            If _view.IsCurrentCellInEditMode Then _view.EndEdit()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            ScheduleSync()
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            SyncNow()
        End Sub

        ' --- binding ---

        Private Sub Bind()
            If _boundView IsNot Nothing Then RemoveHandler _boundView.ListChanged, AddressOf ViewListChanged
            _boundView = Nothing
            _rowMap.Clear()
            _viewMaps.Clear()
            _active = Nothing
            Dim table As DataTable = Nothing
            Dim view As DataView = Nothing
            Dim ds As DataSet = Nothing
            Dim src = _dataSource
            If TypeOf src Is BindingSource Then
                Dim bs = DirectCast(src, BindingSource)
                src = If(TypeOf bs.List Is DataView, bs.List, bs.DataSource)
            End If
            If TypeOf src Is DataSet Then
                ds = DirectCast(src, DataSet)
                If _dataMember <> "" AndAlso ds.Tables.Contains(_dataMember) Then
                    table = ds.Tables(_dataMember)
                ElseIf ds.Tables.Count > 0 Then
                    table = ds.Tables.Cast(Of DataTable).FirstOrDefault(Function(t) t.ParentRelations.Count = 0)
                    If table Is Nothing Then table = ds.Tables(0)
                End If
            ElseIf TypeOf src Is DataTable Then
                table = DirectCast(src, DataTable)
            ElseIf TypeOf src Is DataView Then
                view = DirectCast(src, DataView)
                table = view.Table
            End If

            ' The layout of the same structure is kept; with no data there is one empty band.
            Dim old = _layout.Bands.ToList()
            _layout.Bands.Clear()
            If table Is Nothing Then
                _layout.Bands.Add(New UltraGridBand(_layout, Nothing, "", Nothing, Nothing))
            Else
                Dim band0 = ReuseOrNew(old, table, table.TableName, Nothing, Nothing)
                band0.View = If(view, New DataView(table))
                _layout.Bands.Add(band0)
                AddChildBands(old, band0, 0)
                _boundView = band0.View
                AddHandler _boundView.ListChanged, AddressOf ViewListChanged
            End If
            _rows = New RowsCollection(_layout.Bands(0), Nothing)
            _summaryCache = Nothing
            _layout.ApplyPendingLayout()
            If table IsNot Nothing Then RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(_layout))
            _layout.ApplyPendingLayout()
            RebuildRows(True)
            _columnsDirty = True
            ScheduleSync()
        End Sub

        Private Function ReuseOrNew(old As List(Of UltraGridBand), table As DataTable, key As String, parent As UltraGridBand, rel As DataRelation) As UltraGridBand
            Dim b = old.FirstOrDefault(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
            If b IsNot Nothing AndAlso b.Columns.Where(Function(c) c.IsBound).Select(Function(c) c.Key).SequenceEqual(table.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)) Then
                b.Table = table
                b.Relation = rel
                b.View = Nothing
                For Each c In b.Columns
                    If c.IsBound Then c.DataColumnRef = table.Columns(c.Key)
                Next
                Return b
            End If
            Return New UltraGridBand(_layout, table, key, parent, rel)
        End Function

        Private Sub AddChildBands(old As List(Of UltraGridBand), parent As UltraGridBand, depth As Integer)
            ' Relations nested more than six bands deep are dropped by this fixed limit;
            ' Infragistics instead caps band depth by the layout's MaxBandDepth setting.
            If depth > 5 Then Return
            For Each rel As DataRelation In parent.Table.ChildRelations
                Dim b = ReuseOrNew(old, rel.ChildTable, rel.RelationName, parent, rel)
                _layout.Bands.Add(b)
                AddChildBands(old, b, depth + 1)
            Next
        End Sub

        Private Sub ViewListChanged(sender As Object, e As ListChangedEventArgs)
            _summaryCache = Nothing
            If e.ListChangedType = ListChangedType.ItemChanged AndAlso e.NewIndex >= 0 AndAlso e.NewIndex < _boundView.Count Then
                Dim row As UltraGridRow = Nothing
                If _rowMap.TryGetValue(_boundView(e.NewIndex).Row, row) Then
                    FireInitializeRow(row, True)
                    InvalidateRow(row)
                    _footer.Invalidate()
                    Return
                End If
            End If
            If e.ListChangedType = ListChangedType.PropertyDescriptorAdded OrElse e.ListChangedType = ListChangedType.PropertyDescriptorDeleted OrElse
               e.ListChangedType = ListChangedType.PropertyDescriptorChanged Then
                Bind()
                Return
            End If
            _viewMaps.Clear()
            RebuildRows(False)
            ScheduleSync()
        End Sub

        ' The first band's rows in view order, then the sort the columns ask for.
        Private Sub RebuildRows(initialize As Boolean)
            _rows.List.Clear()
            If _rows.Band Is Nothing OrElse _rows.Band.View Is Nothing Then Return
            Dim band = _rows.Band
            Dim map As New Dictionary(Of DataRow, DataRowView)
            Dim fresh As New List(Of UltraGridRow)
            For Each drv As DataRowView In band.View
                map(drv.Row) = drv
                Dim r As UltraGridRow = Nothing
                If Not _rowMap.TryGetValue(drv.Row, r) Then
                    r = New UltraGridRow(band, drv.Row, Nothing)
                    _rowMap(drv.Row) = r
                    fresh.Add(r)
                End If
                _rows.List.Add(r)
            Next
            _viewMaps(band) = map
            ApplySort()
            For Each r In fresh
                FireInitializeRow(r, False)
            Next
        End Sub

        Private Sub FireInitializeRow(r As UltraGridRow, reinit As Boolean)
            If _inInitRow Then Return
            _inInitRow = True
            Try
                RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(r, reinit))
            Finally
                _inInitRow = False
            End Try
        End Sub

        Friend Function RowOf(dr As DataRow) As UltraGridRow
            If _rows.Band Is Nothing Then Return Nothing
            Dim r As UltraGridRow = Nothing
            If Not _rowMap.TryGetValue(dr, r) Then RebuildRows(False) : _rowMap.TryGetValue(dr, r) : ScheduleSync()
            Return r
        End Function

        Friend Function RowOf(dr As DataRow, band As UltraGridBand, parent As UltraGridRow) As UltraGridRow
            Dim r As UltraGridRow = Nothing
            If Not _rowMap.TryGetValue(dr, r) Then
                r = New UltraGridRow(band, dr, parent)
                _rowMap(dr) = r
                FireInitializeRow(r, False)
            End If
            Return r
        End Function

        Friend Function RowViewOf(band As UltraGridBand, dr As DataRow) As DataRowView
            Dim map As Dictionary(Of DataRow, DataRowView) = Nothing
            If Not _viewMaps.TryGetValue(band, map) Then
                map = New Dictionary(Of DataRow, DataRowView)
                For Each drv As DataRowView In band.View
                    map(drv.Row) = drv
                Next
                _viewMaps(band) = map
            End If
            Dim v As DataRowView = Nothing
            map.TryGetValue(dr, v)
            Return v
        End Function

        ' --- sorting ---

        Friend Sub SortBy(col As UltraGridColumn)
            If col.Band Is _rows.Band Then
                RebuildRows(False)
                _summaryCache = Nothing
                ScheduleSync()
            End If
        End Sub

        Private Sub ApplySort()
            If _rows.Band Is Nothing Then Return
            Dim keys = _rows.Band.Columns.Where(Function(c) c.SortIndicator = SortIndicator.Ascending OrElse c.SortIndicator = SortIndicator.Descending).ToList()
            If keys.Count = 0 Then Return
            Dim original = _rows.List.ToList()
            Dim pos As New Dictionary(Of UltraGridRow, Integer)
            For i = 0 To original.Count - 1
                pos(original(i)) = i
            Next
            original.Sort(Function(a, b)
                              For Each k In keys
                                  Dim c = CompareValues(a.Cells(k).Value, b.Cells(k).Value)
                                  If c <> 0 Then Return If(k.SortIndicator = SortIndicator.Descending, -c, c)
                              Next
                              Return pos(a).CompareTo(pos(b))
                          End Function)
            _rows.List.Clear()
            _rows.List.AddRange(original)
        End Sub

        Private Shared Function CompareValues(x As Object, y As Object) As Integer
            Dim xn = x Is Nothing OrElse TypeOf x Is DBNull
            Dim yn = y Is Nothing OrElse TypeOf y Is DBNull
            If xn OrElse yn Then Return If(xn, If(yn, 0, -1), 1)
            If x.GetType() Is y.GetType() AndAlso TypeOf x Is IComparable Then Return DirectCast(x, IComparable).CompareTo(y)
            Return String.Compare(x.ToString(), y.ToString(), StringComparison.CurrentCulture)
        End Function

        ' --- display ---

        Friend Sub LayoutChanged()
            _columnsDirty = True
            _summaryCache = Nothing
            ScheduleSync()
        End Sub

        Friend Sub RowsVisibilityChanged()
            _summaryCache = Nothing
            ScheduleSync()
        End Sub

        Friend Sub RefreshSummaries()
            _summaryCache = Nothing
            ScheduleSync()
        End Sub

        Private Sub ScheduleSync()
            If _initializing OrElse _syncPending OrElse Not IsHandleCreated Then Return
            _syncPending = True
            BeginInvoke(New MethodInvoker(AddressOf SyncNow))
        End Sub

        ' Brings the DataGridView in line with the model: columns, styles, visible rows, footer.
        Private Sub SyncNow()
            _syncPending = False
            If _syncingColumns Then Return
            _syncingColumns = True
            Try
                If _columnsDirty Then SyncColumns()
                _display = Shown(_rows.List)
                If _view.RowCount <> _display.Count Then
                    Dim keep = _active
                    _view.RowCount = 0
                    _view.RowCount = _display.Count
                    ' The active row stays active when it is still shown.
                    Dim i = If(keep Is Nothing, -1, _display.IndexOf(keep))
                    Dim col = _view.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(c) c.Visible)
                    If i >= 0 AndAlso col IsNot Nothing Then
                        _view.CurrentCell = _view(col.Index, i)
                        _view.ClearSelection()
                        _view.Rows(i).Selected = True
                    End If
                    If i < 0 Then _active = If(_view.CurrentCell Is Nothing, Nothing, DisplayRow(_view.CurrentCell.RowIndex))
                End If
                _view.Invalidate()
                SyncFooter()
                SyncFilterRow()
                SyncCaption()
            Finally
                _syncingColumns = False
            End Try
        End Sub

        Private Function Ov(Of T)(getter As Func(Of UltraGridOverride, T), isSet As Func(Of T, Boolean)) As T
            If _rows.Band IsNot Nothing Then Return _rows.Band.OverrideValue(getter, isSet)
            Return getter(_layout.Override)
        End Function

        Private Sub SyncColumns()
            _columnsDirty = False
            Dim band = _rows.Band
            _view.RowCount = 0
            _view.Columns.Clear()
            If band Is Nothing Then Return
            Dim allowUpdate = Ov(Function(o) o.AllowUpdate, Function(v) v <> DefaultableBoolean.Default)
            Dim rowSelectors = Ov(Function(o) o.RowSelectors, Function(v) v <> DefaultableBoolean.Default)
            Dim wrap = Ov(Function(o) o.WrapHeaderText, Function(v) v <> DefaultableBoolean.Default)
            Dim selType = Ov(Function(o) o.SelectTypeRow, Function(v) v <> SelectType.Default)
            Dim click = Ov(Function(o) o.CellClickAction, Function(v) v <> CellClickAction.Default)
            ' With row selectors off, a band with child bands keeps a narrow column for the expansion indicators (41 is the view's own width).
            _view.RowHeadersVisible = rowSelectors <> DefaultableBoolean.False OrElse _layout.Bands.Any(Function(b) b.ParentBand Is band)
            _view.RowHeadersWidth = If(rowSelectors = DefaultableBoolean.False, 28, 41)
            _view.MultiSelect = selType <> SelectType.Single AndAlso selType <> SelectType.None AndAlso selType <> SelectType.SingleAutoDrag
            _view.ReadOnly = allowUpdate = DefaultableBoolean.False OrElse click = CellClickAction.RowSelect
            _view.EnableHeadersVisualStyles = False
            Dim act = _layout.Override.HasApp("ActiveRow")
            If act IsNot Nothing AndAlso Not act.BackColor.IsEmpty Then _view.DefaultCellStyle.SelectionBackColor = act.BackColor
            If act IsNot Nothing AndAlso Not act.ForeColor.IsEmpty Then _view.DefaultCellStyle.SelectionForeColor = act.ForeColor
            Dim hs = New DataGridViewCellStyle(_view.ColumnHeadersDefaultCellStyle)
            hs.WrapMode = If(wrap = DefaultableBoolean.True, DataGridViewTriState.True, DataGridViewTriState.False)
            _layout.Override.HeaderAppearance.ApplyTo(hs, Font)
            Dim bh = band.Override.HasApp("Header")
            If bh IsNot Nothing Then bh.ApplyTo(hs, Font)
            _view.ColumnHeadersDefaultCellStyle = hs
            _view.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            _layout.Appearance.ApplyTo(_view)
            If Not _layout.Appearance.BackColor.IsEmpty Then _view.BackgroundColor = _layout.Appearance.BackColor

            Dim cols = band.Columns.Where(Function(c) Not c.Hidden).OrderBy(Function(c) c.Header.VisiblePosition).ThenBy(Function(c) c.Index).ToList()
            For Each c In cols
                Dim dc As DataGridViewColumn
                If c.Style = ColumnStyle.CheckBox OrElse c.Style = ColumnStyle.TriStateCheckBox OrElse (c.DataType Is GetType(Boolean) AndAlso c.ValueListObject Is Nothing) Then
                    dc = New DataGridViewCheckBoxColumn() With {.ThreeState = c.Style = ColumnStyle.TriStateCheckBox}
                ElseIf c.Style = ColumnStyle.Button Then
                    dc = New DataGridViewButtonColumn()
                Else
                    dc = New DataGridViewTextBoxColumn()
                End If
                dc.Name = c.Key
                dc.HeaderText = c.Header.Caption
                dc.Tag = c
                dc.Width = Math.Max(5, c.Width)
                dc.SortMode = If(c.SortIndicator = SortIndicator.Disabled, DataGridViewColumnSortMode.NotSortable, DataGridViewColumnSortMode.Programmatic)
                dc.ReadOnly = c.CellActivation <> Activation.AllowEdit OrElse c.ValueListObject IsNot Nothing
                c.Header.Appearance.ApplyTo(dc.HeaderCell.Style, Font)
                _view.Columns.Add(dc)
                If c.SortIndicator = SortIndicator.Ascending Then dc.HeaderCell.SortGlyphDirection = SortOrder.Ascending
                If c.SortIndicator = SortIndicator.Descending Then dc.HeaderCell.SortGlyphDirection = SortOrder.Descending
            Next
            FitColumns()
        End Sub

        ' AutoFitStyle: all columns share the width in proportion to theirs, or the last one takes what is left.
        Private Sub FitColumns()
            If _view.Columns.Count = 0 OrElse _layout.AutoFitStyle = AutoFitStyle.None Then Return
            Dim avail = _view.ClientSize.Width - If(_view.RowHeadersVisible, _view.RowHeadersWidth, 0) - 2
            Dim vs = _view.Controls.OfType(Of VScrollBar)().FirstOrDefault()
            If vs IsNot Nothing AndAlso vs.Visible Then avail -= vs.Width
            If avail <= 0 Then Return
            Dim cols = _view.Columns.Cast(Of DataGridViewColumn).ToList()
            Dim widths = cols.Select(Function(dc) Math.Max(5, DirectCast(dc.Tag, UltraGridColumn).Width)).ToList()
            Dim total = widths.Sum()
            Dim was = _syncingColumns
            _syncingColumns = True
            Try
                If _layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns Then
                    Dim used = 0
                    For i = 0 To cols.Count - 1
                        Dim w = If(i = cols.Count - 1, avail - used, CInt(widths(i) * CDbl(avail) / total))
                        cols(i).Width = Math.Max(5, w)
                        used += cols(i).Width
                    Next
                ElseIf total < avail Then
                    cols(cols.Count - 1).Width = widths(cols.Count - 1) + avail - total
                End If
            Finally
                _syncingColumns = was
            End Try
            _footer.Invalidate()
            PlaceFilterBoxes()
        End Sub

        Private Sub View_SizeChanged(sender As Object, e As EventArgs) Handles _view.SizeChanged
            FitColumns()
        End Sub

        Private Function ColumnOf(index As Integer) As UltraGridColumn
            If index < 0 OrElse index >= _view.Columns.Count Then Return Nothing
            Return TryCast(_view.Columns(index).Tag, UltraGridColumn)
        End Function

        ' A child row's cells are its own band's visible columns, in their order, under the grid's columns.
        Private Function ColumnOf(r As UltraGridRow, index As Integer) As UltraGridColumn
            Dim c = ColumnOf(index)
            If r Is Nothing OrElse c Is Nothing OrElse r.Band Is c.Band Then Return c
            Dim own = r.Band.Columns.Where(Function(x) Not x.Hidden).OrderBy(Function(x) x.Header.VisiblePosition).ThenBy(Function(x) x.Index).ToList()
            Return If(index < own.Count, own(index), Nothing)
        End Function

        ' The visible rows, each expanded one followed by its child bands' rows.
        Private Function Shown(rows As List(Of UltraGridRow)) As List(Of UltraGridRow)
            Dim list As New List(Of UltraGridRow)
            For Each r In rows.Where(Function(x) Not x.HiddenResolved)
                list.Add(r)
                If r.Expanded AndAlso r.ChildBands IsNot Nothing Then
                    For Each cb In r.ChildBands
                        ' Expanded child rows are spliced flat into the one DataGridView under the
                        ' parent band's columns, with no header row of their own; Infragistics
                        ' draws each expanded child band indented beneath its own column headers.
                        list.AddRange(Shown(cb.Rows.List))
                    Next
                End If
            Next
            Return list
        End Function

        Private Function DisplayRow(index As Integer) As UltraGridRow
            If index < 0 OrElse index >= _display.Count Then Return Nothing
            Return _display(index)
        End Function

        Friend Sub InvalidateRow(row As UltraGridRow)
            If Not IsHandleCreated Then Return
            Dim i = _display.IndexOf(row)
            If i >= 0 AndAlso i < _view.RowCount Then _view.InvalidateRow(i)
        End Sub

        Private Sub View_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles _view.CellValueNeeded
            Dim r = DisplayRow(e.RowIndex)
            Dim c = ColumnOf(r, e.ColumnIndex)
            If r Is Nothing OrElse c Is Nothing Then Return
            Dim v = r.Cells(c).Value
            If TypeOf _view.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                Dim b As Boolean
                If v Is Nothing OrElse TypeOf v Is DBNull Then
                    e.Value = If(c.Style = ColumnStyle.TriStateCheckBox, CObj(CheckState.Indeterminate), False)
                ElseIf TypeOf v Is Boolean Then
                    e.Value = v
                ElseIf Boolean.TryParse(v.ToString(), b) Then
                    e.Value = b
                Else
                    e.Value = IsNumeric(v) AndAlso CDec(v) <> 0
                End If
            Else
                e.Value = c.FormatValue(v)
            End If
        End Sub

        Private Sub View_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles _view.CellValuePushed
            Dim r = DisplayRow(e.RowIndex)
            Dim c = ColumnOf(r, e.ColumnIndex)
            If r Is Nothing OrElse c Is Nothing Then Return
            Dim cell = r.Cells(c)
            Dim v = e.Value
            Try
                If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "" AndAlso c.DataType IsNot GetType(String)) Then
                    v = DBNull.Value
                ElseIf TypeOf v Is CheckState Then
                    v = If(CType(v, CheckState) = CheckState.Indeterminate, DBNull.Value, Convert.ChangeType(CType(v, CheckState) = CheckState.Checked, c.DataType))
                ElseIf Not c.DataType.IsInstanceOfType(v) Then
                    v = Convert.ChangeType(v, c.DataType)
                End If
                cell.Value = v
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is ArgumentException
                Return
            End Try
            ' CellChange is raised here only once the value has been written, just before
            ' AfterCellUpdate; in Infragistics CellChange fires while the user is still editing,
            ' on each change of the editor's text, before anything is committed.
            RaiseEvent CellChange(Me, New CellEventArgs(cell))
            RaiseEvent AfterCellUpdate(Me, New CellEventArgs(cell))
        End Sub

        ' Appearances: row override, alternate rows, column cell appearance, row, cell.
        Private Sub View_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles _view.CellFormatting
            Dim r = DisplayRow(e.RowIndex)
            Dim c = ColumnOf(r, e.ColumnIndex)
            If r Is Nothing OrElse c Is Nothing Then Return
            Dim band = r.Band
            For Each appName As String In {"Row", If(e.RowIndex Mod 2 = 1, "RowAlternate", Nothing), "Cell"}
                If appName Is Nothing Then Continue For
                Dim a = _layout.Override.HasApp(appName)
                If a IsNot Nothing Then a.ApplyTo(e.CellStyle, Font)
                a = band.Override.HasApp(appName)
                If a IsNot Nothing Then a.ApplyTo(e.CellStyle, Font)
            Next
            c.CellAppearance.ApplyTo(e.CellStyle, Font)
            If r.AppearanceIfSet IsNot Nothing Then r.AppearanceIfSet.ApplyTo(e.CellStyle, Font)
            Dim cell = r.Cells.IfCreated(c)
            If cell IsNot Nothing AndAlso cell.AppearanceIfSet IsNot Nothing Then cell.AppearanceIfSet.ApplyTo(e.CellStyle, Font)
            If cell IsNot Nothing AndAlso cell.ToolTipText IsNot Nothing Then _view(e.ColumnIndex, e.RowIndex).ToolTipText = cell.ToolTipText
            ' a child row, shaded, names its own column
            If band IsNot _rows.Band Then
                If e.CellStyle.BackColor = _view.DefaultCellStyle.BackColor Then e.CellStyle.BackColor = Color.FromArgb(240, 240, 228)
                If cell Is Nothing OrElse cell.ToolTipText Is Nothing Then _view(e.ColumnIndex, e.RowIndex).ToolTipText = c.Header.Caption
            End If
        End Sub

        Private Sub View_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles _view.CellBeginEdit
            Dim r = DisplayRow(e.RowIndex)
            Dim c = ColumnOf(r, e.ColumnIndex)
            If r IsNot Nothing AndAlso c IsNot Nothing AndAlso r.Cells(c).Activation <> Activation.AllowEdit Then e.Cancel = True
        End Sub

        ' The cell's (or its column's) cursor over the cell.
        Private Sub View_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles _view.CellMouseEnter
            Dim r = DisplayRow(e.RowIndex)
            Dim c = ColumnOf(r, e.ColumnIndex)
            Dim cur As Cursor = Nothing
            If r IsNot Nothing AndAlso c IsNot Nothing Then
                Dim cell = r.Cells.IfCreated(c)
                If cell IsNot Nothing AndAlso cell.AppearanceIfSet IsNot Nothing Then cur = cell.AppearanceIfSet.Cursor
                If cur Is Nothing Then cur = c.CellAppearance.Cursor
            End If
            _view.Cursor = If(cur, Cursors.Default)
        End Sub

        ' A check box's click is a change of the cell at once.
        Private Sub View_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles _view.CurrentCellDirtyStateChanged
            If _view.IsCurrentCellDirty AndAlso TypeOf _view.CurrentCell Is DataGridViewCheckBoxCell Then _view.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        Private Sub View_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles _view.CellClick
            Dim r = DisplayRow(e.RowIndex)
            Dim c = ColumnOf(r, e.ColumnIndex)
            If r Is Nothing OrElse c Is Nothing Then Return
            Dim cell = r.Cells(c)
            If c.Style = ColumnStyle.Button OrElse c.Style = ColumnStyle.EditButton Then RaiseEvent ClickCellButton(Me, New CellEventArgs(cell))
            RaiseEvent ClickCell(Me, New ClickCellEventArgs(cell))
        End Sub

        Private Sub View_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles _view.CellDoubleClick
            Dim r = DisplayRow(e.RowIndex)
            If r Is Nothing Then Return
            Dim c = ColumnOf(r, e.ColumnIndex)
            If c IsNot Nothing Then RaiseEvent DoubleClickCell(Me, New DoubleClickCellEventArgs(r.Cells(c)))
            RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(r, If(c Is Nothing, RowArea.RowSelector, RowArea.Cells)))
        End Sub

        Private Sub View_RowHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles _view.RowHeaderMouseDoubleClick
            Dim r = DisplayRow(e.RowIndex)
            If r IsNot Nothing Then RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(r, RowArea.RowSelector))
        End Sub

        ' A row with child rows shows + (collapsed) or - in its row selector; a click there expands or collapses it.
        ' The click is hit-tested here: Mono's DataGridView raises no RowHeaderMouseClick.
        Private Sub View_RowHeaderClick(sender As Object, e As MouseEventArgs) Handles _view.MouseClick
            Dim hit = _view.HitTest(e.X, e.Y)
            Dim r = If(hit.Type = DataGridViewHitTestType.RowHeader, DisplayRow(hit.RowIndex), Nothing)
            If r Is Nothing OrElse r.ChildBands Is Nothing Then Return
            r.Expanded = Not r.Expanded
            RowsVisibilityChanged()
        End Sub

        Private Sub View_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles _view.RowPostPaint
            Dim r = DisplayRow(e.RowIndex)
            If r Is Nothing OrElse r.ChildBands Is Nothing OrElse Not _view.RowHeadersVisible Then Return
            TextRenderer.DrawText(e.Graphics, If(r.Expanded, "-", "+"), Font, New Point(e.RowBounds.Left + _view.RowHeadersWidth - 14, e.RowBounds.Top + 2), _view.RowHeadersDefaultCellStyle.ForeColor)
        End Sub

        Private Sub View_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles _view.ColumnHeaderMouseClick
            Dim c = ColumnOf(e.ColumnIndex)
            If c Is Nothing OrElse c.SortIndicator = SortIndicator.Disabled OrElse e.Button <> MouseButtons.Left Then Return
            Dim action = Ov(Function(o) o.HeaderClickAction, Function(v) v <> HeaderClickAction.Default)
            ' The external sort modes return here, so neither the sort indicator nor the glyph
            ' changes; in Infragistics they still toggle the column's sort indicator and only
            ' leave the row order to the application. The Select mode selects nothing here either.
            If action = HeaderClickAction.Select OrElse action = HeaderClickAction.ExternalSortMulti OrElse action = HeaderClickAction.ExternalSortSingle Then Return
            Dim dir = If(c.SortIndicator = SortIndicator.Ascending, SortIndicator.Descending, SortIndicator.Ascending)
            If Not (action = HeaderClickAction.SortMulti AndAlso (ModifierKeys And Keys.Control) = Keys.Control) Then
                For Each other In c.Band.Columns
                    If other IsNot c AndAlso other.SortIndicator <> SortIndicator.Disabled Then other.SortIndicatorRaw = SortIndicator.None
                Next
            End If
            c.SortIndicator = dir
            _columnsDirty = True
            SyncNow()
        End Sub

        Private Sub View_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles _view.ColumnWidthChanged
            If _syncingColumns Then Return
            Dim c = TryCast(e.Column.Tag, UltraGridColumn)
            If c IsNot Nothing Then c.WidthRaw = e.Column.Width
            _footer.Invalidate()
            PlaceFilterBoxes()
        End Sub

        Private Sub View_Scroll(sender As Object, e As ScrollEventArgs) Handles _view.Scroll
            _footer.Invalidate()
            PlaceFilterBoxes()
        End Sub

        ' --- filter row: a text box over each shown column; rows whose text doesn't match are filtered out ---

        ' The caption above the grid: the control's Text, shown when CaptionVisible asks for it.
        Private Sub SyncCaption()
            Dim cv = _layout.CaptionVisible
            _caption.Visible = cv = DefaultableBoolean.True OrElse (cv = DefaultableBoolean.Default AndAlso Not String.IsNullOrEmpty(Text))
            _caption.Text = Text
            _caption.TextAlign = _layout.CaptionAppearance.GetContentAlignment(ContentAlignment.MiddleCenter)
            _layout.CaptionAppearance.ApplyTo(_caption)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            SyncCaption()
        End Sub

        Private Sub SyncFilterRow()
            Dim show = FilterRowOn()
            _filterRow.Visible = show
            If Not show Then Return
            Dim cols = _view.Columns.Cast(Of DataGridViewColumn).Select(Function(dc) DirectCast(dc.Tag, UltraGridColumn)).ToList()
            Dim boxes = _filterRow.Controls.OfType(Of TextBox)().ToList()
            If boxes.Select(Function(b) b.Tag).SequenceEqual(cols) Then
                PlaceFilterBoxes()
                Return
            End If
            _filterRow.Controls.Clear()
            For Each c In cols
                Dim col = c
                Dim tb As New TextBox() With {.Tag = col, .Text = If(col.FilterText, ""), .BorderStyle = BorderStyle.FixedSingle}
                AddHandler tb.TextChanged, Sub()
                                               col.FilterText = tb.Text
                                               _summaryCache = Nothing
                                               ScheduleSync()
                                           End Sub
                _filterRow.Controls.Add(tb)
            Next
            PlaceFilterBoxes()
        End Sub

        Private Function FilterRowOn() As Boolean
            Dim band = _rows.Band
            Return band IsNot Nothing AndAlso band.Columns.Count > 0 AndAlso
                Ov(Function(o) o.AllowRowFiltering, Function(v) v <> DefaultableBoolean.Default) = DefaultableBoolean.True AndAlso
                Ov(Function(o) o.FilterUIType, Function(v) v <> FilterUIType.Default) = FilterUIType.FilterRow
        End Function

        Private Sub PlaceFilterBoxes()
            If Not FilterRowOn() Then Return
            For Each tb In _filterRow.Controls.OfType(Of TextBox)()
                Dim dc = _view.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(x) x.Tag Is tb.Tag)
                Dim r = If(dc Is Nothing, Rectangle.Empty, _view.GetColumnDisplayRectangle(dc.Index, False))
                tb.Visible = r.Width > 0
                tb.SetBounds(r.X, 0, r.Width, _filterRow.Height)
            Next
        End Sub

        ''' <summary>
        ''' Only the override's default operator is applied to the typed text, and only to
        ''' first-band rows; the Infragistics filter row also offers an operator choice in each
        ''' filter cell.
        ''' </summary>
        Friend Function IsFilteredOut(row As UltraGridRow) As Boolean
            If row.Band IsNot _rows.Band OrElse Not FilterRowOn() Then Return False
            Dim op = Ov(Function(o) o.FilterOperatorDefaultValue, Function(v) v <> FilterOperatorDefaultValue.Default)
            For Each c In row.Band.Columns
                If String.IsNullOrEmpty(c.FilterText) Then Continue For
                Dim text = row.Cells(c).Text
                Dim ok As Boolean
                Select Case op
                    Case FilterOperatorDefaultValue.Contains, FilterOperatorDefaultValue.Like
                        ok = text.IndexOf(c.FilterText, StringComparison.CurrentCultureIgnoreCase) >= 0
                    Case FilterOperatorDefaultValue.Equals
                        ok = String.Equals(text, c.FilterText, StringComparison.CurrentCultureIgnoreCase)
                    Case Else
                        ok = text.StartsWith(c.FilterText, StringComparison.CurrentCultureIgnoreCase)
                End Select
                If Not ok Then Return True
            Next
            Return False
        End Function

        Private Sub View_SelectionChanged(sender As Object, e As EventArgs) Handles _view.SelectionChanged
            If _syncingColumns Then Return
            RaiseEvent AfterSelectChange(Me, New AfterSelectChangeEventArgs(GetType(UltraGridRow)))
        End Sub

        Private Sub View_CurrentCellChanged(sender As Object, e As EventArgs) Handles _view.CurrentCellChanged
            If _syncingColumns Then Return
            Dim cc = _view.CurrentCell
            Dim r = If(cc Is Nothing, Nothing, DisplayRow(cc.RowIndex))
            If r IsNot _active AndAlso r IsNot Nothing Then
                _active = r
                RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
            End If
        End Sub

        Private Sub View_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles _view.DataError
            ' Every DataGridView data error is suppressed, so the user sees no message and no
            ' event reaches the application.
            e.ThrowException = False
        End Sub

        ' Mouse and keyboard on the inner view are this control's own.
        Private Sub View_MouseDown(sender As Object, e As MouseEventArgs) Handles _view.MouseDown
            OnMouseDown(e)
        End Sub
        Private Sub View_MouseUp(sender As Object, e As MouseEventArgs) Handles _view.MouseUp
            OnMouseUp(e)
        End Sub
        Private Sub View_MouseClick(sender As Object, e As MouseEventArgs) Handles _view.MouseClick
            OnMouseClick(e)
            OnClick(e)
        End Sub
        Private Sub View_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles _view.MouseDoubleClick
            OnMouseDoubleClick(e)
            OnDoubleClick(e)
        End Sub
        Private Sub View_MouseMove(sender As Object, e As MouseEventArgs) Handles _view.MouseMove
            OnMouseMove(e)
        End Sub
        Private Sub View_KeyDown(sender As Object, e As KeyEventArgs) Handles _view.KeyDown
            OnKeyDown(e)
        End Sub
        Private Sub View_KeyUp(sender As Object, e As KeyEventArgs) Handles _view.KeyUp
            OnKeyUp(e)
        End Sub
        Private Sub View_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _view.KeyPress
            OnKeyPress(e)
        End Sub

        Friend Function CellFromPoint(pt As Point) As UltraGridCell
            Dim hit = _view.HitTest(pt.X - _view.Left, pt.Y - _view.Top)
            If hit.Type <> DataGridViewHitTestType.Cell Then Return Nothing
            Dim r = DisplayRow(hit.RowIndex)
            Dim c = ColumnOf(r, hit.ColumnIndex)
            If r Is Nothing OrElse c Is Nothing Then Return Nothing
            Return r.Cells(c)
        End Function

        ' --- selection ---

        Friend Function SelectedRowList() As List(Of UltraGridRow)
            Dim list As New List(Of UltraGridRow)
            For Each vr As DataGridViewRow In _view.SelectedRows
                Dim r = DisplayRow(vr.Index)
                If r IsNot Nothing Then list.Add(r)
            Next
            list.Sort(Function(a, b) _display.IndexOf(a).CompareTo(_display.IndexOf(b)))
            Return list
        End Function

        Friend Function IsRowSelected(row As UltraGridRow) As Boolean
            Dim i = _display.IndexOf(row)
            Return i >= 0 AndAlso i < _view.RowCount AndAlso _view.Rows(i).Selected
        End Function

        Friend Sub SelectRow(row As UltraGridRow, value As Boolean)
            Dim i = _display.IndexOf(row)
            If i >= 0 AndAlso i < _view.RowCount Then _view.Rows(i).Selected = value
        End Sub

        Friend Sub ActivateCell(cell As UltraGridCell)
            _active = cell.Row
            If Not IsHandleCreated Then Return
            SyncNow()
            Dim i = _display.IndexOf(cell.Row)
            If i < 0 OrElse i >= _view.RowCount Then Return
            For Each dc As DataGridViewColumn In _view.Columns
                If dc.Tag Is cell.Column Then _view.CurrentCell = _view(dc.Index, i) : Return
            Next
        End Sub

        ' --- summaries footer ---

        Private Sub SyncFooter()
            Dim band = _rows.Band
            ' One footer strip serves only the first band, so summaries defined on child bands are
            ' never shown; Infragistics shows summaries in each band's own row footers.
            _footer.Visible = band IsNot Nothing AndAlso band.Summaries.Cast(Of SummarySettings).Any(Function(s) Not s.Hidden)
            _footer.Invalidate()
        End Sub

        Private Function SummaryTexts() As Dictionary(Of SummarySettings, String)
            If _summaryCache Is Nothing Then
                Dim d As New Dictionary(Of SummarySettings, String)
                For Each sv In _rows.SummaryValues
                    If sv.SummarySettings.Hidden Then Continue For
                    Try
                        d(sv.SummarySettings) = sv.SummaryText
                    Catch ex As Exception
                        d(sv.SummarySettings) = ""
                    End Try
                Next
                _summaryCache = d
            End If
            Return _summaryCache
        End Function

        Private Sub Footer_Paint(sender As Object, e As PaintEventArgs) Handles _footer.Paint
            Dim bg = _layout.Override.SummaryFooterAppearance.BackColor
            Dim fg = _layout.Override.SummaryValueAppearance.ForeColor
            e.Graphics.Clear(If(bg.IsEmpty, SystemColors.Control, bg))
            For Each kv In SummaryTexts()
                Dim s = kv.Key
                Dim rect As Rectangle
                Dim col = If(s.SummaryPosition = SummaryPosition.UseSummaryPositionColumn, s.SummaryPositionColumn, s.SourceColumn)
                If col IsNot Nothing Then
                    Dim dc = _view.Columns.Cast(Of DataGridViewColumn).FirstOrDefault(Function(x) x.Tag Is col)
                    If dc Is Nothing Then Continue For
                    Dim r = _view.GetColumnDisplayRectangle(dc.Index, False)
                    If r.Width = 0 Then Continue For
                    rect = New Rectangle(r.X, 2, r.Width, _footer.Height - 4)
                Else
                    rect = New Rectangle(0, 2, _footer.Width, _footer.Height - 4)
                End If
                Dim flags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
                Dim h = s.Appearance.TextHAlign
                If h = HAlign.Default AndAlso s.SummaryPosition = SummaryPosition.Right Then h = HAlign.Right
                If h = HAlign.Default AndAlso s.SummaryPosition = SummaryPosition.Center Then h = HAlign.Center
                If h = HAlign.Right Then flags = flags Or TextFormatFlags.Right
                If h = HAlign.Center Then flags = flags Or TextFormatFlags.HorizontalCenter
                Dim f = s.Appearance.FontData.Apply(Font)
                TextRenderer.DrawText(e.Graphics, kv.Value, f, rect, If(s.Appearance.ForeColor.IsEmpty, If(fg.IsEmpty, ForeColor, fg), s.Appearance.ForeColor), flags)
            Next
        End Sub

        ' The grid's text as a table: the visible columns' captions, then each shown row's cell texts.
        Friend Function VisibleColumns() As List(Of UltraGridColumn)
            If _rows.Band Is Nothing Then Return New List(Of UltraGridColumn)
            Return _rows.Band.Columns.Where(Function(c) Not c.Hidden).OrderBy(Function(c) c.Header.VisiblePosition).ThenBy(Function(c) c.Index).ToList()
        End Function

        Friend Function ShownRows() As List(Of UltraGridRow)
            Return _rows.List.Where(Function(r) Not r.HiddenResolved).ToList()
        End Function

        Friend Sub OnInitializePrint(e As CancelablePrintEventArgs)
            RaiseEvent InitializePrint(Me, e)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _boundView IsNot Nothing Then RemoveHandler _boundView.ListChanged, AddressOf ViewListChanged
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
