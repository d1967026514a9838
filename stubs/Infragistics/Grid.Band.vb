' Stand-in for Infragistics.Win.UltraWinGrid's bands, columns and column headers.
Imports System.ComponentModel
Imports System.Drawing
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinGrid

    Public Class BandsCollection
        Implements IEnumerable(Of UltraGridBand)
        Private ReadOnly _list As New List(Of UltraGridBand)
        Friend ReadOnly Layout As UltraGridLayout
        Friend Sub New(layout As UltraGridLayout)
            Me.Layout = layout
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As UltraGridBand
            Get
                Return _list(index)
            End Get
        End Property
        Default Public ReadOnly Property Item(key As String) As UltraGridBand
            Get
                Dim b = _list.FirstOrDefault(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
                If b Is Nothing Then Throw New ArgumentException("Key not found: " & key)
                Return b
            End Get
        End Property
        Public Function Exists(key As String) As Boolean
            Return _list.Any(Function(x) String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
        End Function
        Friend Sub Add(b As UltraGridBand)
            b.Index = _list.Count
            _list.Add(b)
        End Sub
        Friend Sub Clear()
            _list.Clear()
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of UltraGridBand) Implements IEnumerable(Of UltraGridBand).GetEnumerator
            Return _list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class UltraGridBand
        Friend Table As DataTable
        Friend Relation As DataRelation
        Private _view As DataView
        Private _hidden As Boolean

        Friend Sub New(layout As UltraGridLayout, table As DataTable, key As String, parent As UltraGridBand, relation As DataRelation)
            Me.Layout = layout
            Me.Table = table
            Me.Key = key
            Me.ParentBand = parent
            Me.Relation = relation
            Columns = New ColumnsCollection(Me)
            Summaries = New SummarySettingsCollection(Me)
            Override = New UltraGridOverride() With {.Owner = layout}
            If table IsNot Nothing Then
                For Each dc As DataColumn In table.Columns
                    Columns.AddBound(dc)
                Next
                ' each child band has its chaptered column in the parent band, always hidden
                For Each rel As DataRelation In table.ChildRelations
                    Columns.Insert(Columns.Count, rel.RelationName).IsChaptered = True
                Next
                AddHandler table.Columns.CollectionChanged, AddressOf TableColumnsChanged
            End If
        End Sub

        ' A column added to the bound table after binding becomes a bound column of the band.
        Private Sub TableColumnsChanged(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
            Dim dc = TryCast(e.Element, DataColumn)
            If e.Action = System.ComponentModel.CollectionChangeAction.Add AndAlso dc IsNot Nothing AndAlso dc.Table Is Table AndAlso Not Columns.Exists(dc.ColumnName) Then Columns.AddBound(dc)
        End Sub

        Public ReadOnly Property Layout As UltraGridLayout
        Public Property Key As String
        Public Property Index As Integer
        Public ReadOnly Property ParentBand As UltraGridBand
        Public ReadOnly Property Columns As ColumnsCollection
        Public ReadOnly Property Summaries As SummarySettingsCollection
        Public ReadOnly Property Override As UltraGridOverride
        Public Property Header As New ColumnHeader(Nothing)
        Public Property Tag As Object
        Public Property ColHeadersVisible As Boolean = True
        Public Property Hidden As Boolean
            Get
                Return _hidden
            End Get
            Set(value As Boolean)
                _hidden = value
                Layout.Changed()
            End Set
        End Property

        ' The data view behind this band's rows.
        Friend Property View As DataView
            Get
                If _view Is Nothing AndAlso Table IsNot Nothing Then _view = New DataView(Table)
                Return _view
            End Get
            Set(value As DataView)
                _view = value
            End Set
        End Property

        ' The band's own override, else the layout's.
        Friend Function OverrideValue(Of T)(getter As Func(Of UltraGridOverride, T), isSet As Func(Of T, Boolean)) As T
            Dim v = getter(Override)
            If isSet(v) Then Return v
            Return getter(Layout.Override)
        End Function

        Public ReadOnly Property Grid As UltraGrid
            Get
                Return Layout.Grid
            End Get
        End Property

        ' Adds a new row to the band's table and activates it.
        Public Function AddNew() As UltraGridRow
            If View Is Nothing Then Return Nothing
            Dim drv = View.AddNew()
            drv.EndEdit()
            If Grid Is Nothing Then Return Nothing
            Dim row = Grid.RowOf(drv.Row)
            If row IsNot Nothing Then Grid.ActiveRow = row
            Return row
        End Function
    End Class

    Public Class ColumnsCollection
        Implements IEnumerable(Of UltraGridColumn)
        Private ReadOnly _list As New List(Of UltraGridColumn)
        Private ReadOnly _band As UltraGridBand
        Friend Sub New(band As UltraGridBand)
            _band = band
        End Sub
        Public ReadOnly Property Band As UltraGridBand
            Get
                Return _band
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As UltraGridColumn
            Get
                Return _list(index)
            End Get
        End Property
        Default Public ReadOnly Property Item(key As String) As UltraGridColumn
            Get
                Dim c = Find(key)
                If c Is Nothing Then Throw New ArgumentException("Key not found: " & key, "key")
                Return c
            End Get
        End Property
        Friend Function Find(key As String) As UltraGridColumn
            For Each c In _list
                If String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function
        Public Function Exists(key As String) As Boolean
            Return Find(key) IsNot Nothing
        End Function
        Public Function IndexOf(key As String) As Integer
            Dim c = Find(key)
            Return If(c Is Nothing, -1, c.Index)
        End Function
        Friend Sub AddBound(dc As DataColumn)
            Dim c As New UltraGridColumn(_band, dc.ColumnName, dc)
            Insert(_list.Count, c)
        End Sub
        ' An unbound column.
        Public Function Add(key As String) As UltraGridColumn
            Return Insert(_list.Count, key)
        End Function
        Public Function Add(key As String, caption As String) As UltraGridColumn
            Dim c = Add(key)
            c.Header.Caption = caption
            Return c
        End Function
        Public Function Insert(index As Integer, key As String) As UltraGridColumn
            Return Insert(index, New UltraGridColumn(_band, key, Nothing))
        End Function
        Private Function Insert(index As Integer, c As UltraGridColumn) As UltraGridColumn
            _list.Insert(index, c)
            For i = 0 To _list.Count - 1
                _list(i).Index = i
            Next
            c.Header.VisiblePosition = index
            _band.Layout.Changed()
            Return c
        End Function
        Public Function GetEnumerator() As IEnumerator(Of UltraGridColumn) Implements IEnumerable(Of UltraGridColumn).GetEnumerator
            Return _list.GetEnumerator()
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.GetEnumerator()
        End Function
    End Class

    Public Class ColumnHeader
        Private ReadOnly _column As UltraGridColumn
        Private _caption As String
        Private _pos As Integer
        Private _appearance As New Appearance()
        Friend Sub New(column As UltraGridColumn)
            _column = column
            AddHandler _appearance.Changed, AddressOf AppearanceChanged
        End Sub
        Private Sub AppearanceChanged(sender As Object, e As EventArgs)
            If _column IsNot Nothing Then _column.Changed()
        End Sub
        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = If(value, New Appearance())
                AddHandler _appearance.Changed, AddressOf AppearanceChanged
                AppearanceChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return _column
            End Get
        End Property
        Public Property Caption As String
            Get
                Return If(_caption, If(_column Is Nothing, "", _column.DefaultCaption))
            End Get
            Set(value As String)
                _caption = value
                If _column IsNot Nothing Then _column.Changed()
            End Set
        End Property
        Public Property VisiblePosition As Integer
            Get
                Return _pos
            End Get
            Set(value As Integer)
                _pos = value
                If _column IsNot Nothing Then _column.Changed()
            End Set
        End Property
        Public Property Fixed As Boolean
        Public Property ToolTipText As String
        Public Property Enabled As Boolean = True
    End Class

    Public Class UltraGridColumn
        Friend DataColumnRef As DataColumn
        Friend ReadOnly Property DataColumn As DataColumn
            Get
                Return DataColumnRef
            End Get
        End Property
        Private _hidden As Boolean
        Private _width As Integer = 100
        Private _format As String
        Private _activation As Activation
        Private _valueList As Object
        Private _sort As SortIndicator
        Private _style As ColumnStyle
        Private _cellAppearance As New Appearance()

        Friend Sub New(band As UltraGridBand, key As String, dc As DataColumn)
            Me.Band = band
            Me.Key = key
            DataColumnRef = dc
            Header = New ColumnHeader(Me)
            AddHandler _cellAppearance.Changed, Sub(s, e) Changed()
        End Sub

        Friend Sub Changed()
            If Band IsNot Nothing Then Band.Layout.Changed()
        End Sub
        Friend ReadOnly Property DefaultCaption As String
            Get
                If DataColumn IsNot Nothing AndAlso Not String.IsNullOrEmpty(DataColumn.Caption) Then Return DataColumn.Caption
                Return Key
            End Get
        End Property

        Public ReadOnly Property Band As UltraGridBand
        Public Property Key As String
        Public Property Index As Integer
        Public ReadOnly Property Header As ColumnHeader
        Public ReadOnly Property IsBound As Boolean
            Get
                Return DataColumn IsNot Nothing
            End Get
        End Property
        Public Property DataType As Type
            Get
                Return If(DataColumn Is Nothing, If(_dataType, GetType(String)), DataColumn.DataType)
            End Get
            Set(value As Type)
                _dataType = value
            End Set
        End Property
        Private _dataType As Type

        Public Property Hidden As Boolean
            Get
                Return _hidden OrElse IsChaptered
            End Get
            Set(value As Boolean)
                _hidden = value : Changed()
            End Set
        End Property
        Public Property IsChaptered As Boolean
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : Changed()
            End Set
        End Property
        Public Property Format As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = value : Changed()
            End Set
        End Property
        Public Property CellActivation As Activation
            Get
                Return _activation
            End Get
            Set(value As Activation)
                _activation = value : Changed()
            End Set
        End Property
        ' A ValueList (or the key of one in DisplayLayout.ValueLists); cells show its display text.
        Public Property ValueList As Object
            Get
                Return _valueList
            End Get
            Set(value As Object)
                _valueList = value : Changed()
            End Set
        End Property
        Friend ReadOnly Property ValueListObject As ValueList
            Get
                If TypeOf _valueList Is ValueList Then Return DirectCast(_valueList, ValueList)
                If TypeOf _valueList Is String AndAlso Band.Layout.ValueLists.Contains(CStr(_valueList)) Then Return Band.Layout.ValueLists(CStr(_valueList))
                Return Nothing
            End Get
        End Property
        Friend WriteOnly Property SortIndicatorRaw As SortIndicator
            Set(value As SortIndicator)
                _sort = value
            End Set
        End Property
        Friend WriteOnly Property WidthRaw As Integer
            Set(value As Integer)
                _width = value
            End Set
        End Property
        Public Property SortIndicator As SortIndicator
            Get
                Return _sort
            End Get
            Set(value As SortIndicator)
                _sort = value
                If Band IsNot Nothing AndAlso Band.Grid IsNot Nothing Then Band.Grid.SortBy(Me)
            End Set
        End Property
        Public Property Style As ColumnStyle
            Get
                Return _style
            End Get
            Set(value As ColumnStyle)
                _style = value : Changed()
            End Set
        End Property
        Public Property CellAppearance As Appearance
            Get
                Return _cellAppearance
            End Get
            Set(value As Appearance)
                _cellAppearance = If(value, New Appearance())
                AddHandler _cellAppearance.Changed, Sub(s, e) Changed()
                Changed()
            End Set
        End Property

        ' Stored only.
        Public Property [ReadOnly] As Boolean
        Public Property CellButtonAppearance As New Appearance()
        Public Property ButtonDisplayStyle As ButtonDisplayStyle
        Public Property MaskDisplayMode As UltraWinMaskedEdit.MaskMode
        Public Property EditorComponent As Object
        Public Property AutoIncrement As Boolean
        Public Property CellClickAction As CellClickAction
        Public Property Tag As Object
        Public Property AllowRowFiltering As DefaultableBoolean
        Public Property AllowGroupBy As DefaultableBoolean
        Public Property TabStop As Boolean = True
        ' The filter row's text for this column.
        Friend Property FilterText As String

        ' The text a value is shown with: the value list's display text, else the value in the column's format.
        Friend Function FormatValue(value As Object) As String
            Dim vl = ValueListObject
            If vl IsNot Nothing Then Return vl.GetText(value)
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            If Not String.IsNullOrEmpty(_format) AndAlso TypeOf value Is IFormattable Then
                Try
                    Return DirectCast(value, IFormattable).ToString(_format, Nothing)
                Catch ex As FormatException
                End Try
            End If
            Return value.ToString()
        End Function
    End Class

End Namespace
