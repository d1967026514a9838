' Stand-in for Infragistics.Win.UltraWinToolbars (UltraToolbarsManager, its keyed tools and toolbars, UltraToolbarsDockArea):
' each toolbar is a ToolStrip (a MenuStrip for the main menu bar) in a dock area panel of the form.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinToolbars

    Public Enum DockedPosition
        Top = 0
        Bottom
        Left
        Right
        Floating
    End Enum

    Public Enum ToolbarStyle
        [Default] = 0
        Office2000
        OfficeXP
        Office2003
        VisualStudio2005
        Office2007
        Office2010
        Office2013
    End Enum

    Public Enum MenuAnimationStyle
        None = 0
        Random
        Unfold
        Slide
        Fade
        System
    End Enum

    Public Class AppearancesHolder
        Private WithEvents _appearance As Appearance
        Friend Event Changed As EventHandler

        Public Property Appearance As Appearance
            Get
                If _appearance Is Nothing Then _appearance = New Appearance()
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub OnAppearanceChanged(sender As Object, e As EventArgs) Handles _appearance.Changed
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ' What all instances of one tool share.
    Public Class SharedProps
        Private ReadOnly _tool As ToolBase
        Private _caption, _toolTip As String
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _shortcut As Shortcut
        Private WithEvents _small As New AppearancesHolder()
        Private WithEvents _large As New AppearancesHolder()

        Friend Sub New(tool As ToolBase)
            _tool = tool
        End Sub

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : _tool.Changed()
            End Set
        End Property
        Public Property ToolTipText As String
            Get
                Return _toolTip
            End Get
            Set(value As String)
                _toolTip = value : _tool.Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : _tool.Changed()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : _tool.Changed()
            End Set
        End Property
        Public Property Shortcut As Shortcut
            Get
                Return _shortcut
            End Get
            Set(value As Shortcut)
                _shortcut = value : _tool.Changed()
            End Set
        End Property

        Public ReadOnly Property AppearancesSmall As AppearancesHolder
            Get
                Return _small
            End Get
        End Property
        Public ReadOnly Property AppearancesLarge As AppearancesHolder
            Get
                Return _large
            End Get
        End Property

        Private Sub AppearanceChanged(sender As Object, e As EventArgs) Handles _small.Changed, _large.Changed
            _tool.Changed()
        End Sub
    End Class

    Public Class InstanceProps
        Private ReadOnly _tool As ToolBase
        Private _first As Boolean
        Friend Sub New(tool As ToolBase)
            _tool = tool
        End Sub
        Public Property IsFirstInGroup As Boolean
            Get
                Return _first
            End Get
            Set(value As Boolean)
                _first = value : _tool.Changed()
            End Set
        End Property
    End Class

    Public MustInherit Class ToolBase
        Private _manager As UltraToolbarsManager
        Friend ReadOnly Items As New List(Of ToolStripItem)

        Protected Sub New(key As String)
            Me.Key = key
            SharedProps = New SharedProps(Me)
            InstanceProps = New InstanceProps(Me)
        End Sub

        Public ReadOnly Property Key As String
        Public ReadOnly Property SharedProps As SharedProps
        Public ReadOnly Property InstanceProps As InstanceProps
        Public Property Tag As Object

        Public ReadOnly Property ToolbarsManager As UltraToolbarsManager
            Get
                Return _manager
            End Get
        End Property

        Friend Overridable Sub SetManager(m As UltraToolbarsManager)
            _manager = m
        End Sub

        Friend Sub Changed()
            If _manager IsNot Nothing Then _manager.Invalidate()
        End Sub

        Friend ReadOnly Property ImageSmall As Image
            Get
                Return SharedProps.AppearancesSmall.Appearance.ImageAsImage
            End Get
        End Property

        ' The item that shows this tool on a toolbar or in a menu.
        Friend Overridable Function CreateItem(inMenu As Boolean, depth As Integer) As ToolStripItem
            Dim item As ToolStripItem
            If inMenu Then
                item = New ToolStripMenuItem()
            Else
                item = New ToolStripButton()
                item.DisplayStyle = If(ImageSmall Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.ImageAndText)
            End If
            AddHandler item.Click, Sub(s, e) OnClick()
            Return item
        End Function

        Friend Overridable Sub OnClick()
            If _manager IsNot Nothing Then _manager.OnToolClick(New ToolClickEventArgs(Me, Nothing))
        End Sub
    End Class

    Public Class ButtonTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
    End Class

    Public Class StateButtonTool
        Inherits ToolBase

        Private _checked As Boolean

        Public Sub New(key As String)
            MyBase.New(key)
        End Sub

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                For Each i In Items
                    If TypeOf i Is ToolStripButton Then DirectCast(i, ToolStripButton).Checked = value
                    If TypeOf i Is ToolStripMenuItem Then DirectCast(i, ToolStripMenuItem).Checked = value
                Next
            End Set
        End Property

        Friend Overrides Function CreateItem(inMenu As Boolean, depth As Integer) As ToolStripItem
            Dim item = MyBase.CreateItem(inMenu, depth)
            If TypeOf item Is ToolStripButton Then DirectCast(item, ToolStripButton).Checked = _checked
            If TypeOf item Is ToolStripMenuItem Then DirectCast(item, ToolStripMenuItem).Checked = _checked
            Return item
        End Function

        Friend Overrides Sub OnClick()
            Checked = Not _checked
            MyBase.OnClick()
        End Sub
    End Class

    Public Class PopupMenuTool
        Inherits ToolBase

        Public Sub New(key As String)
            MyBase.New(key)
            Tools = New ToolsCollection(Me)
        End Sub

        Public ReadOnly Property Tools As ToolsCollection

        Friend Overrides Sub SetManager(m As UltraToolbarsManager)
            MyBase.SetManager(m)
            Tools.Manager = m
        End Sub

        Friend Overrides Function CreateItem(inMenu As Boolean, depth As Integer) As ToolStripItem
            Dim item As ToolStripDropDownItem
            If inMenu Then item = New ToolStripMenuItem() Else item = New ToolStripDropDownButton()
            If depth < 10 Then UltraToolbarsManager.FillItems(item.DropDownItems, Tools, True, depth + 1)
            Return item
        End Function
    End Class

    Public Class LabelTool
        Inherits ToolBase
        Public Sub New(key As String)
            MyBase.New(key)
        End Sub
        Friend Overrides Function CreateItem(inMenu As Boolean, depth As Integer) As ToolStripItem
            Return New ToolStripLabel()
        End Function
    End Class

    Public Class TextBoxTool
        Inherits ToolBase

        Private _text As String

        Public Sub New(key As String)
            MyBase.New(key)
        End Sub

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                For Each i In Items
                    If i.Text <> value Then i.Text = value
                Next
            End Set
        End Property

        Friend Overrides Function CreateItem(inMenu As Boolean, depth As Integer) As ToolStripItem
            Dim tb As New ToolStripTextBox()
            AddHandler tb.TextChanged, Sub(s, e) _text = tb.Text
            Return tb
        End Function
    End Class

    Public Class ComboBoxTool
        Inherits ToolBase

        Private _index As Integer = -1

        Public Sub New(key As String)
            MyBase.New(key)
        End Sub

        Public Property ValueList As New ValueList()

        Public Property SelectedIndex As Integer
            Get
                Return _index
            End Get
            Set(value As Integer)
                _index = value
                For Each i In Items.OfType(Of ToolStripComboBox)()
                    If i.SelectedIndex <> value AndAlso value < i.Items.Count Then i.SelectedIndex = value
                Next
            End Set
        End Property

        Public Property Value As Object
            Get
                Return If(_index >= 0 AndAlso _index < ValueList.ValueListItems.Count, ValueList.ValueListItems(_index).DataValue, Nothing)
            End Get
            Set(value As Object)
                Dim item = ValueList.FindByDataValue(value)
                SelectedIndex = If(item Is Nothing, -1, ValueList.ValueListItems.IndexOf(item))
            End Set
        End Property

        Friend Overrides Function CreateItem(inMenu As Boolean, depth As Integer) As ToolStripItem
            Dim cb As New ToolStripComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList}
            For Each v In ValueList.ValueListItems
                cb.Items.Add(v)
            Next
            If _index < cb.Items.Count Then cb.SelectedIndex = _index
            AddHandler cb.SelectedIndexChanged, Sub(s, e)
                                                    If _index = cb.SelectedIndex Then Return
                                                    _index = cb.SelectedIndex
                                                    If ToolbarsManager IsNot Nothing Then ToolbarsManager.OnToolValueChanged(Me)
                                                End Sub
            Return cb
        End Function
    End Class

    ' Tools by key: the manager's own tools, or the instances on a toolbar or in a popup menu.
    Public Class ToolsCollection
        Implements IEnumerable

        Private ReadOnly _list As New List(Of ToolBase)
        Private ReadOnly _owner As Object
        Friend Manager As UltraToolbarsManager

        Friend Sub New(owner As Object)
            _owner = owner
            If TypeOf owner Is UltraToolbarsManager Then Manager = DirectCast(owner, UltraToolbarsManager)
        End Sub

        Private ReadOnly Property IsRoot As Boolean
            Get
                Return TypeOf _owner Is UltraToolbarsManager
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As ToolBase
            Get
                Return _list(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(key As String) As ToolBase
            Get
                Dim t = Find(key)
                If t Is Nothing Then Throw New ArgumentException("Key not found: " & key, NameOf(key))
                Return t
            End Get
        End Property

        Private Function Find(key As String) As ToolBase
            For Each t In _list
                If String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase) Then Return t
            Next
            Return Nothing
        End Function

        Public Function Exists(key As String) As Boolean
            Return Find(key) IsNot Nothing
        End Function

        Public Function Contains(tool As ToolBase) As Boolean
            Return _list.Contains(tool)
        End Function

        Public Function IndexOf(tool As ToolBase) As Integer
            Return _list.IndexOf(tool)
        End Function

        Public Function Add(tool As ToolBase) As Integer
            If IsRoot AndAlso Exists(tool.Key) Then Throw New ArgumentException("Key already exists: " & tool.Key)
            _list.Add(tool)
            If IsRoot Then tool.SetManager(Manager)
            Changed()
            Return _list.Count - 1
        End Function

        Public Sub AddRange(tools As ToolBase())
            For Each t In tools
                Add(t)
            Next
        End Sub

        ' An instance of the manager's tool with this key.
        Public Function AddTool(key As String) As ToolBase
            Return InsertTool(_list.Count, key)
        End Function

        Public Sub AddToolRange(keys As String())
            For Each k In keys
                AddTool(k)
            Next
        End Sub

        Public Function InsertTool(index As Integer, key As String) As ToolBase
            If Manager Is Nothing Then Throw New InvalidOperationException("The owner is not in a toolbars manager.")
            Dim t = Manager.Tools(key)
            _list.Insert(index, t)
            Changed()
            Return t
        End Function

        Public Sub Remove(tool As ToolBase)
            If tool Is Nothing Then Return
            If _list.Remove(tool) AndAlso IsRoot Then
                ' The manager's tool goes with all its instances.
                For Each tb In Manager.Toolbars
                    tb.Tools.RemoveAll(tool)
                Next
                For Each p In _list.OfType(Of PopupMenuTool)()
                    p.Tools.RemoveAll(tool)
                Next
                tool.SetManager(Nothing)
            End If
            Changed()
        End Sub

        Public Sub RemoveAt(index As Integer)
            Remove(_list(index))
        End Sub

        Friend Sub RemoveAll(tool As ToolBase)
            _list.RemoveAll(Function(t) t Is tool)
        End Sub

        Public Sub Clear()
            For Each t In _list.ToList()
                Remove(t)
            Next
        End Sub

        Private Sub Changed()
            If Manager IsNot Nothing Then Manager.Invalidate()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.ToList().GetEnumerator()
        End Function
    End Class

    Public Class UltraToolbar
        Private _text As String
        Private _visible As Boolean = True
        Private _main As Boolean
        Private _position As DockedPosition = DockedPosition.Top
        Friend Manager As UltraToolbarsManager
        Friend Strip As ToolStrip

        Public Sub New(key As String)
            Me.Key = key
            Tools = New ToolsCollection(Me)
        End Sub

        Public ReadOnly Property Key As String
        Public ReadOnly Property Tools As ToolsCollection
        ''' <summary>
        ''' DockedRow only sets the order of the strips in this stub, each strip taking a row of its
        ''' own in its area, unlike Infragistics, which places toolbars that share a DockedRow side
        ''' by side on one row.
        ''' </summary>
        Public Property DockedRow As Integer

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Changed()
            End Set
        End Property
        Public Property IsMainMenuBar As Boolean
            Get
                Return _main
            End Get
            Set(value As Boolean)
                _main = value : Changed()
            End Set
        End Property
        Public Property DockedPosition As DockedPosition
            Get
                Return _position
            End Get
            Set(value As DockedPosition)
                _position = value : Changed()
            End Set
        End Property

        Public ReadOnly Property ToolbarsManager As UltraToolbarsManager
            Get
                Return Manager
            End Get
        End Property

        Private Sub Changed()
            If Manager IsNot Nothing Then Manager.Invalidate()
        End Sub
    End Class

    Public Class ToolbarsCollection
        Inherits KeyedItems(Of UltraToolbar)

        Protected Overrides Function KeyOf(item As UltraToolbar) As String
            Return item.Key
        End Function

        Private ReadOnly _manager As UltraToolbarsManager

        Friend Sub New(manager As UltraToolbarsManager)
            _manager = manager
        End Sub

        Public Function AddToolbar(key As String) As UltraToolbar
            Dim t As New UltraToolbar(key)
            Add(t)
            Return t
        End Function

        Public Sub AddRange(toolbars As UltraToolbar())
            For Each t In toolbars
                Add(t)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As UltraToolbar)
            If Exists(item.Key) Then Throw New ArgumentException("Key already exists: " & item.Key)
            item.Manager = _manager
            item.Tools.Manager = _manager
            MyBase.InsertItem(index, item)
            _manager.Invalidate()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            _manager.DropStrip(Me(index))
            MyBase.RemoveItem(index)
            _manager.Invalidate()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each t In Me
                _manager.DropStrip(t)
            Next
            MyBase.ClearItems()
            _manager.Invalidate()
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public Sub New(tool As ToolBase, listToolItem As Object)
            Me.Tool = tool
            Me.ListToolItem = listToolItem
        End Sub
        Public ReadOnly Property Tool As ToolBase
        Public ReadOnly Property ListToolItem As Object
    End Class

    Public Class ToolEventArgs
        Inherits EventArgs
        Public Sub New(tool As ToolBase)
            Me.Tool = tool
        End Sub
        Public ReadOnly Property Tool As ToolBase
    End Class

    Public Delegate Sub ToolClickEventHandler(sender As Object, e As ToolClickEventArgs)
    Public Delegate Sub ToolEventHandler(sender As Object, e As ToolEventArgs)

    ' The panel along one side of the form that holds the toolbars docked there.
    Public Class UltraToolbarsDockArea
        Inherits Panel

        Private _position As DockedPosition

        Public Sub New()
            Dock = DockStyle.Top
        End Sub

        Public Property ToolbarsManager As UltraToolbarsManager

        Public Property DockedPosition As DockedPosition
            Get
                Return _position
            End Get
            Set(value As DockedPosition)
                _position = value
                Dock = If(value = DockedPosition.Bottom, DockStyle.Bottom, If(value = DockedPosition.Left, DockStyle.Left,
                       If(value = DockedPosition.Right, DockStyle.Right, DockStyle.Top)))
            End Set
        End Property

        ' Grows to the toolbars it holds.
        Friend Sub FitToStrips()
            Dim strips = Controls.OfType(Of ToolStrip)().Where(Function(s) Equals(s.Tag, True)).ToList()
            If Dock = DockStyle.Left OrElse Dock = DockStyle.Right Then
                Width = strips.Sum(Function(s) s.Width)
            Else
                Height = strips.Sum(Function(s) s.Height)
            End If
        End Sub
    End Class

    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Private _init As Integer
        Private _pending As Boolean
        Private _container As Control

        Public Event ToolClick As ToolClickEventHandler
        Public Event ToolValueChanged As ToolEventHandler
        ''' <summary>
        ''' No customize dialog exists in this stub, so nothing here raises this event, unlike
        ''' Infragistics, which raises it when its runtime customize dialog closes.
        ''' </summary>
        Public Event AfterCustomizeDialogClosed As EventHandler

        Public Sub New()
            Tools = New ToolsCollection(Me)
            Toolbars = New ToolbarsCollection(Me)
        End Sub

        Public Sub New(container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property Tools As ToolsCollection
        Public ReadOnly Property Toolbars As ToolbarsCollection
        Public Property DesignerFlags As Integer
        Public Property DockWithinContainerBaseType As Type
        ''' <summary>
        ''' MenuAnimationStyle and Style are only stored in this stub and change nothing that is
        ''' drawn, unlike Infragistics, where they set how menus animate and the look of the
        ''' toolbars.
        ''' </summary>
        Public Property MenuAnimationStyle As MenuAnimationStyle
        ''' <summary>
        ''' ShowQuickCustomizeButton is only stored in this stub, which never shows the quick
        ''' customize button that Infragistics adds to its toolbars.
        ''' </summary>
        Public Property ShowQuickCustomizeButton As Boolean = True
        Public Property Style As ToolbarStyle
        Public Property SettingsKey As String

        Public Property DockWithinContainer As Control
            Get
                Return _container
            End Get
            Set(value As Control)
                If _container IsNot Nothing Then RemoveHandler _container.HandleCreated, AddressOf ContainerHandleCreated
                _container = value
                If value IsNot Nothing Then AddHandler value.HandleCreated, AddressOf ContainerHandleCreated
                Invalidate()
            End Set
        End Property

        ' The layout kept between runs: each toolbar's place and visibility.
        Public Sub SaveAsXml(fileName As String)
            ' Only each toolbar's key, visibility, docked position and row are written in this
            ' stub, unlike Infragistics, whose saved layout also holds the tools and their
            ' customizations.
            Dim doc As New XDocument(New XElement("Toolbars", Toolbars.Select(Function(t) New XElement("Toolbar",
                New XAttribute("Key", t.Key), New XAttribute("Visible", t.Visible),
                New XAttribute("DockedPosition", t.DockedPosition.ToString()), New XAttribute("DockedRow", t.DockedRow)))))
            doc.Save(fileName)
        End Sub

        Public Sub LoadFromXml(fileName As String)
            For Each e In XDocument.Load(fileName).Root.Elements("Toolbar")
                Dim key = CStr(e.Attribute("Key"))
                Dim t = If(Toolbars.Exists(key), Toolbars(key), Toolbars.AddToolbar(key))
                t.Visible = CBool(e.Attribute("Visible"))
                t.DockedPosition = CType([Enum].Parse(GetType(DockedPosition), CStr(e.Attribute("DockedPosition"))), DockedPosition)
                t.DockedRow = CInt(e.Attribute("DockedRow"))
            Next
        End Sub

        Friend Sub OnToolClick(e As ToolClickEventArgs)
            RaiseEvent ToolClick(Me, e)
        End Sub

        Friend Sub OnToolValueChanged(tool As ToolBase)
            RaiseEvent ToolValueChanged(Me, New ToolEventArgs(tool))
        End Sub

        Protected Overridable Sub OnAfterCustomizeDialogClosed(e As EventArgs)
            RaiseEvent AfterCustomizeDialogClosed(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _init += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _init = Math.Max(0, _init - 1)
            Invalidate()
        End Sub

        ' Changes are shown once the form has a window, gathered into one rebuild.
        Friend Sub Invalidate()
            If _init > 0 OrElse _container Is Nothing OrElse _pending Then Return
            If _container.IsHandleCreated AndAlso Not _container.IsDisposed AndAlso Not _container.Disposing Then
                _pending = True
                _container.BeginInvoke(New MethodInvoker(AddressOf Rebuild))
            End If
        End Sub

        Private Sub ContainerHandleCreated(sender As Object, e As EventArgs)
            Rebuild()
        End Sub

        Friend Sub DropStrip(toolbar As UltraToolbar)
            If toolbar.Strip Is Nothing Then Return
            toolbar.Strip.Parent?.Controls.Remove(toolbar.Strip)
            toolbar.Strip.Dispose()
            toolbar.Strip = Nothing
        End Sub

        Private Function DockArea(position As DockedPosition) As UltraToolbarsDockArea
            For Each c In _container.Controls.OfType(Of UltraToolbarsDockArea)()
                If c.ToolbarsManager Is Me AndAlso c.DockedPosition = position Then Return c
            Next
            Dim area As New UltraToolbarsDockArea() With {.ToolbarsManager = Me, .DockedPosition = position, .Size = Size.Empty}
            _container.Controls.Add(area)
            Return area
        End Function

        ' Builds every toolbar's strip from its tools again.
        Friend Sub Rebuild()
            _pending = False
            If _container Is Nothing OrElse _container.IsDisposed Then Return
            For Each t In Tools
                DirectCast(t, ToolBase).Items.Clear()
            Next
            Dim areas As New HashSet(Of UltraToolbarsDockArea)
            For Each tb In Toolbars.OrderBy(Function(t) If(t.IsMainMenuBar, 0, 1)).ThenBy(Function(t) t.DockedRow).ToList()
                Dim wantMenu = tb.IsMainMenuBar
                If tb.Strip IsNot Nothing AndAlso (TypeOf tb.Strip Is MenuStrip) <> wantMenu Then DropStrip(tb)
                If tb.Strip Is Nothing Then
                    ' The main menu bar wraps its items onto more rows; the area follows the strips' sizes.
                    tb.Strip = If(wantMenu, New MenuStrip() With {.LayoutStyle = ToolStripLayoutStyle.Flow}, New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden})
                    tb.Strip.Name = tb.Key
                    tb.Strip.Dock = DockStyle.Top
                    Dim created = tb.Strip
                    AddHandler created.SizeChanged, Sub(s, e) TryCast(created.Parent, UltraToolbarsDockArea)?.FitToStrips()
                End If
                Dim strip = tb.Strip
                strip.Text = tb.Text
                ' A floating toolbar is docked at the top in this stub, unlike Infragistics, which
                ' shows it in a floating window of its own.
                Dim area = DockArea(If(tb.DockedPosition = DockedPosition.Floating, DockedPosition.Top, tb.DockedPosition))
                If area.Dock = DockStyle.Left OrElse area.Dock = DockStyle.Right Then
                    strip.Dock = DockStyle.Left
                    strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
                End If
                strip.SuspendLayout()
                Dim old = strip.Items.Cast(Of ToolStripItem)().ToList()
                strip.Items.Clear()
                For Each i In old
                    i.Dispose()
                Next
                FillItems(strip.Items, tb.Tools, wantMenu, 0)
                ' Tag keeps whether the strip shows, as Visible reads False until the form shows.
                strip.Tag = tb.Visible AndAlso strip.Items.Cast(Of ToolStripItem)().Any(Function(i) i.Available)
                strip.Visible = CBool(strip.Tag)
                strip.ResumeLayout()
                If strip.Parent IsNot area Then area.Controls.Add(strip)
                strip.BringToFront()
                If wantMenu AndAlso TypeOf _container Is Form AndAlso DirectCast(_container, Form).MainMenuStrip Is Nothing Then
                    DirectCast(_container, Form).MainMenuStrip = DirectCast(strip, MenuStrip)
                End If
                areas.Add(area)
            Next
            For Each a In _container.Controls.OfType(Of UltraToolbarsDockArea)().Where(Function(c) c.ToolbarsManager Is Me)
                a.FitToStrips()
            Next
        End Sub

        Friend Shared Sub FillItems(items As ToolStripItemCollection, tools As ToolsCollection, inMenu As Boolean, depth As Integer)
            For Each t As ToolBase In tools
                If t.InstanceProps.IsFirstInGroup AndAlso items.Count > 0 Then items.Add(New ToolStripSeparator() With {.Visible = t.SharedProps.Visible})
                Dim item = t.CreateItem(inMenu, depth)
                item.Name = t.Key
                If Not TypeOf item Is ToolStripControlHost Then
                    item.Text = If(t.SharedProps.Caption, t.Key)
                    item.Image = t.ImageSmall
                End If
                item.ToolTipText = t.SharedProps.ToolTipText
                item.Enabled = t.SharedProps.Enabled
                item.Visible = t.SharedProps.Visible
                item.Tag = t
                If TypeOf item Is ToolStripMenuItem AndAlso t.SharedProps.Shortcut <> Shortcut.None Then
                    DirectCast(item, ToolStripMenuItem).ShortcutKeys = CType(t.SharedProps.Shortcut, Keys)
                End If
                t.Items.Add(item)
                items.Add(item)
            Next
        End Sub
    End Class

End Namespace
