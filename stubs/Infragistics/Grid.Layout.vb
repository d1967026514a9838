' Stand-in for Infragistics.Win.UltraWinGrid's layout objects (DisplayLayout, Override, GroupByBox) and enums.
Imports System.Drawing
Imports System.IO
Imports System.Xml
Imports Infragistics.Win

Namespace Infragistics.Win.UltraWinGrid

    Public Enum ViewStyle
        [Default] = 0
        SingleBand
        MultiBand
    End Enum
    Public Enum ViewStyleBand
        [Default] = 0
        Vertical
        Horizontal
        OutlookGroupBy
    End Enum
    Public Enum AutoFitStyle
        None = 0
        ResizeAllColumns
        ExtendLastColumn
    End Enum
    Public Enum CellClickAction
        [Default] = 0
        Edit
        RowSelect
        CellSelect
        EditAndSelectText
    End Enum
    Public Enum HeaderClickAction
        [Default] = 0
        [Select]
        SortSingle
        SortMulti
        ExternalSortSingle
        ExternalSortMulti
    End Enum
    Public Enum SelectType
        [Default] = 0
        None
        [Single]
        Extended
        SingleAutoDrag
        ExtendedAutoDrag
    End Enum
    Public Enum Activation
        AllowEdit = 0
        ActivateOnly
        NoEdit
        Disabled
    End Enum
    Public Enum SortIndicator
        None = 0
        Ascending
        Descending
        Disabled
    End Enum
    Public Enum ColumnStyle
        [Default] = 0
        Edit
        EditButton
        CheckBox
        TriStateCheckBox
        DropDown
        DropDownList
        DropDownValidate
        Button
        DropDownCalendar
        [Date]
        [Integer]
        [Double]
        Currency
        URL
    End Enum
    Public Enum ButtonDisplayStyle
        OnMouseEnter = 0
        Always
        OnCellActivate
        OnRowActivate
    End Enum
    Public Enum AllowColMoving
        [Default] = 0
        NotAllowed
        WithinBand
        WithinGroup
    End Enum
    Public Enum AllowColSwapping
        [Default] = 0
        NotAllowed
        WithinBand
        WithinGroup
    End Enum
    Public Enum FixedHeaderIndicator
        [Default] = 0
        Button
        None
        InSwapDropDown
    End Enum
    Public Enum FilterUIType
        [Default] = 0
        HeaderIcons
        FilterRow
    End Enum
    Public Enum FilterOperatorDefaultValue
        [Default] = 0
        Equals
        StartsWith
        Contains
        [Like]
    End Enum
    Public Enum FilterEvaluationTrigger
        [Default] = 0
        OnCellValueChange
        OnLeaveCell
        OnLeaveRow
        OnEnterKey
    End Enum
    Public Enum FilterClearButtonLocation
        [Default] = 0
        Row
        RowAndCell
        Hidden
    End Enum
    Public Enum ScrollStyle
        [Default] = 0
        Immediate
        Deferred
    End Enum
    Public Enum ScrollBounds
        [Default] = 0
        ScrollToLastItem
        ScrollToFill
    End Enum
    <Flags>
    Public Enum SummaryDisplayAreas
        None = 0
        Top = 1
        Bottom = 2
        TopFixed = 4
        BottomFixed = 8
        InGroupByRows = 16
        GroupByRowsFooter = 32
        RootRowsFootersOnly = 64
        HideDataRowFooters = 128
        [Default] = 256
    End Enum

    ' Per band or per layout settings; what a band doesn't set falls back to the layout's.
    Public Class UltraGridOverride
        Private ReadOnly _apps As New Dictionary(Of String, Appearance)
        Friend Owner As UltraGridLayout

        Private Function App(name As String) As Appearance
            Dim a As Appearance = Nothing
            If Not _apps.TryGetValue(name, a) Then
                a = New Appearance()
                AddHandler a.Changed, AddressOf OnChanged
                _apps(name) = a
            End If
            Return a
        End Function
        Private Sub SetApp(name As String, value As Appearance)
            If value IsNot Nothing Then AddHandler value.Changed, AddressOf OnChanged
            _apps(name) = value
            OnChanged(Me, EventArgs.Empty)
        End Sub
        Friend Function HasApp(name As String) As Appearance
            Dim a As Appearance = Nothing
            _apps.TryGetValue(name, a)
            Return a
        End Function
        Private Sub OnChanged(sender As Object, e As EventArgs)
            If Owner IsNot Nothing Then Owner.Changed()
        End Sub

        Public Property ActiveCellAppearance As Appearance
            Get
                Return App("ActiveCell")
            End Get
            Set(value As Appearance)
                SetApp("ActiveCell", value)
            End Set
        End Property
        Public Property ActiveRowAppearance As Appearance
            Get
                Return App("ActiveRow")
            End Get
            Set(value As Appearance)
                SetApp("ActiveRow", value)
            End Set
        End Property
        Public Property CardAreaAppearance As Appearance
            Get
                Return App("CardArea")
            End Get
            Set(value As Appearance)
                SetApp("CardArea", value)
            End Set
        End Property
        Public Property CellAppearance As Appearance
            Get
                Return App("Cell")
            End Get
            Set(value As Appearance)
                SetApp("Cell", value)
            End Set
        End Property
        Public Property GroupByRowAppearance As Appearance
            Get
                Return App("GroupByRow")
            End Get
            Set(value As Appearance)
                SetApp("GroupByRow", value)
            End Set
        End Property
        Public Property HeaderAppearance As Appearance
            Get
                Return App("Header")
            End Get
            Set(value As Appearance)
                SetApp("Header", value)
            End Set
        End Property
        Public Property RowAppearance As Appearance
            Get
                Return App("Row")
            End Get
            Set(value As Appearance)
                SetApp("Row", value)
            End Set
        End Property
        Public Property RowAlternateAppearance As Appearance
            Get
                Return App("RowAlternate")
            End Get
            Set(value As Appearance)
                SetApp("RowAlternate", value)
            End Set
        End Property
        Public Property FixedRowAppearance As Appearance
            Get
                Return App("FixedRow")
            End Get
            Set(value As Appearance)
                SetApp("FixedRow", value)
            End Set
        End Property
        Public Property SummaryFooterAppearance As Appearance
            Get
                Return App("SummaryFooter")
            End Get
            Set(value As Appearance)
                SetApp("SummaryFooter", value)
            End Set
        End Property
        Public Property SummaryValueAppearance As Appearance
            Get
                Return App("SummaryValue")
            End Get
            Set(value As Appearance)
                SetApp("SummaryValue", value)
            End Set
        End Property
        Public Property TemplateAddRowAppearance As Appearance
            Get
                Return App("TemplateAddRow")
            End Get
            Set(value As Appearance)
                SetApp("TemplateAddRow", value)
            End Set
        End Property

        Private _cellClick As CellClickAction
        Private _allowUpdate, _rowSelectors, _wrapHeader As DefaultableBoolean
        Private _headerClick As HeaderClickAction
        Private _selectRow As SelectType

        Public Property CellClickAction As CellClickAction
            Get
                Return _cellClick
            End Get
            Set(value As CellClickAction)
                _cellClick = value : OnChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property AllowUpdate As DefaultableBoolean
            Get
                Return _allowUpdate
            End Get
            Set(value As DefaultableBoolean)
                _allowUpdate = value : OnChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property RowSelectors As DefaultableBoolean
            Get
                Return _rowSelectors
            End Get
            Set(value As DefaultableBoolean)
                _rowSelectors = value : OnChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property WrapHeaderText As DefaultableBoolean
            Get
                Return _wrapHeader
            End Get
            Set(value As DefaultableBoolean)
                _wrapHeader = value : OnChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property HeaderClickAction As HeaderClickAction
            Get
                Return _headerClick
            End Get
            Set(value As HeaderClickAction)
                _headerClick = value : OnChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property SelectTypeRow As SelectType
            Get
                Return _selectRow
            End Get
            Set(value As SelectType)
                _selectRow = value : OnChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private _allowFilter As DefaultableBoolean
        Private _filterUI As FilterUIType
        Public Property AllowRowFiltering As DefaultableBoolean
            Get
                Return _allowFilter
            End Get
            Set(value As DefaultableBoolean)
                _allowFilter = value : OnChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property FilterUIType As FilterUIType
            Get
                Return _filterUI
            End Get
            Set(value As FilterUIType)
                _filterUI = value : OnChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ' Stored only.
        Public Property AllowDelete As DefaultableBoolean
        Public Property AllowGroupBy As DefaultableBoolean
        Public Property AllowColMoving As AllowColMoving
        Public Property AllowColSwapping As AllowColSwapping
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CellPadding As Integer
        Public Property FixedHeaderIndicator As FixedHeaderIndicator
        Public Property FilterOperatorDefaultValue As FilterOperatorDefaultValue
        Public Property FilterEvaluationTrigger As FilterEvaluationTrigger
        Public Property FilterClearButtonLocation As FilterClearButtonLocation
        Public Property HeaderStyle As HeaderStyle
        Public Property SummaryFooterCaptionVisible As DefaultableBoolean
    End Class

    Public Class GroupByBox
        Public Property Appearance As New Appearance()
        Public Property BandLabelAppearance As New Appearance()
        Public Property PromptAppearance As New Appearance()
        Public Property BorderStyle As UIElementBorderStyle
        ''' <summary>
        ''' The group-by box starts hidden in this stub. In Infragistics it is shown by default, so
        ''' code there sets Hidden to True to remove it.
        ''' </summary>
        Public Property Hidden As Boolean = True
    End Class

    Public Class UltraGridLayout
        Friend ReadOnly Grid As UltraGrid
        Private ReadOnly _override As New UltraGridOverride()
        Private _autoFit As AutoFitStyle
        Private _captionVisible As DefaultableBoolean
        Private _appearance As New Appearance()

        Public Sub New()
            Me.New(Nothing)
        End Sub
        Friend Sub New(grid As UltraGrid)
            Me.Grid = grid
            _override.Owner = Me
            Bands = New BandsCollection(Me)
            AddHandler _appearance.Changed, Sub(s, e) Changed()
        End Sub

        Friend Sub Changed()
            If Grid IsNot Nothing Then Grid.LayoutChanged()
        End Sub

        Public ReadOnly Property Bands As BandsCollection
        Public ReadOnly Property Override As UltraGridOverride
            Get
                Return _override
            End Get
        End Property
        Public ReadOnly Property GroupByBox As New GroupByBox()
        Public ReadOnly Property ValueLists As New ValueListsCollection()
        Public Property Appearance As Appearance
            Get
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = If(value, New Appearance())
                AddHandler _appearance.Changed, Sub(s, e) Changed()
                Changed()
            End Set
        End Property
        Public Property CaptionAppearance As New Appearance()
        Public Property AutoFitStyle As AutoFitStyle
            Get
                Return _autoFit
            End Get
            Set(value As AutoFitStyle)
                _autoFit = value : Changed()
            End Set
        End Property
        Public Property CaptionVisible As DefaultableBoolean
            Get
                Return _captionVisible
            End Get
            Set(value As DefaultableBoolean)
                _captionVisible = value : Changed()
            End Set
        End Property
        Public Property ViewStyle As ViewStyle
        Public Property ViewStyleBand As ViewStyleBand
        Public Property MaxColScrollRegions As Integer
        Public Property MaxRowScrollRegions As Integer
        Public Property ScrollStyle As ScrollStyle
        Public Property ScrollBounds As ScrollBounds
        Public Property BorderStyle As UIElementBorderStyle

        Public Property ActiveRow As UltraGridRow
            Get
                Return If(Grid Is Nothing, Nothing, Grid.ActiveRow)
            End Get
            Set(value As UltraGridRow)
                If Grid IsNot Nothing Then Grid.ActiveRow = value
            End Set
        End Property

        Public ReadOnly Property Rows As RowsCollection
            Get
                Return If(Grid Is Nothing, Nothing, Grid.Rows)
            End Get
        End Property

        Public ReadOnly Property UIElement As UIElement
            Get
                Return New GridUIElement(Grid)
            End Get
        End Property

        ' Layout files: a plain XML of each band's columns (caption, hidden, width, position, format, sort).
        Public Sub SaveAsXml(fileName As String)
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                SaveAsXml(fs)
            End Using
        End Sub
        ''' <summary>
        ''' Infragistics serializes the whole layout, including appearances and overrides, in its
        ''' own format. Files written here hold only the column attributes below, so a layout file
        ''' saved by one won't load in the other.
        ''' </summary>
        Public Sub SaveAsXml(stream As Stream)
            Dim root As New XElement("GridLayout")
            For Each b In Bands
                Dim be As New XElement("Band", New XAttribute("key", b.Key))
                For Each c In b.Columns
                    be.Add(New XElement("Column",
                        New XAttribute("key", c.Key),
                        New XAttribute("caption", If(c.Header.Caption, "")),
                        New XAttribute("hidden", c.Hidden),
                        New XAttribute("width", c.Width),
                        New XAttribute("position", c.Header.VisiblePosition),
                        New XAttribute("format", If(c.Format, "")),
                        New XAttribute("sort", c.SortIndicator.ToString())))
                Next
                root.Add(be)
            Next
            Dim settings As New XmlWriterSettings With {.Indent = True}
            Using w = XmlWriter.Create(stream, settings)
                root.WriteTo(w)
            End Using
        End Sub

        Public Sub LoadFromXml(fileName As String)
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                LoadFromXml(fs)
            End Using
        End Sub
        Public Sub LoadFromXml(stream As Stream)
            Dim root = XElement.Load(stream)
            ' A loaded layout replaces the layout's value lists too.
            ValueLists.Clear()
            _pendingLayout = root
            ApplyPendingLayout()
        End Sub

        Private _pendingLayout As XElement

        ' A layout loaded before the data is kept and applied to the bands once they exist.
        Friend Sub ApplyPendingLayout()
            If _pendingLayout Is Nothing Then Return
            Dim applied = False
            For Each be In _pendingLayout.Elements("Band")
                Dim key = CStr(be.Attribute("key"))
                If Not Bands.Exists(key) OrElse Bands(key).Table Is Nothing Then Continue For
                applied = True
                Dim band = Bands(key)
                For Each ce In be.Elements("Column")
                    Dim ck = CStr(ce.Attribute("key"))
                    If Not band.Columns.Exists(ck) Then Continue For
                    Dim c = band.Columns(ck)
                    c.Header.Caption = CStr(ce.Attribute("caption"))
                    c.Hidden = CBool(ce.Attribute("hidden"))
                    c.Width = CInt(ce.Attribute("width"))
                    c.Header.VisiblePosition = CInt(ce.Attribute("position"))
                    Dim f = CStr(ce.Attribute("format"))
                    c.Format = If(f = "", Nothing, f)
                    Dim s = CStr(ce.Attribute("sort"))
                    If s IsNot Nothing Then c.SortIndicator = CType([Enum].Parse(GetType(SortIndicator), s), SortIndicator)
                Next
            Next
            If applied Then _pendingLayout = Nothing
        End Sub
    End Class

    ' The grid's element tree for hit tests: grid, then cell.
    Public Class GridUIElement
        Inherits UIElement
        Private ReadOnly _grid As UltraGrid
        Friend Sub New(grid As UltraGrid)
            MyBase.New(Nothing, If(grid Is Nothing, Rectangle.Empty, grid.ClientRectangle), grid)
            _grid = grid
        End Sub
        Public Overrides Function ElementFromPoint(pt As Point) As UIElement
            If _grid Is Nothing OrElse Not Rect.Contains(pt) Then Return Nothing
            Dim cell = _grid.CellFromPoint(pt)
            If cell Is Nothing Then Return Me
            Return New CellUIElement(Me, cell)
        End Function
    End Class

    Public Class CellUIElement
        Inherits UIElement
        Friend Sub New(parent As UIElement, cell As UltraGridCell)
            ' The cell element's Rect is Rectangle.Empty in this stub. In Infragistics, a cell
            ' element's Rect gives the cell's bounds within the grid.
            MyBase.New(parent, Rectangle.Empty, cell, cell.Row, cell.Column)
            Me.Cell = cell
        End Sub
        Public ReadOnly Property Cell As UltraGridCell
        Public ReadOnly Property Row As UltraGridRow
            Get
                Return Cell.Row
            End Get
        End Property
        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return Cell.Column
            End Get
        End Property
    End Class

End Namespace
