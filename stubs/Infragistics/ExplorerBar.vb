' Stand-in for Infragistics.Win.UltraWinExplorerBar (UltraExplorerBar with keyed groups and items), built on TreeView:
' groups are the top nodes, items their children; selecting an item makes it the active and the checked one.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinExplorerBar

    ''' <summary>
    ''' Groups and items each own one TreeNode whose Tag points back to them. The collections attach
    ''' those nodes to the tree when something is inserted and rebuild a group's child nodes after
    ''' every change to its items. Item images go once into a shared ImageList under generated keys.
    ''' Checking an item unchecks its siblings and redraws the group so that only the checked item
    ''' is bold.
    ''' </summary>
    Public Enum UltraExplorerBarStyle
        Listbar = 0
        ExplorerBar
        Toolbox
        VisualStudio2005Toolbox
        OutlookNavigationPane
    End Enum

    Public Enum UltraExplorerBarViewStyle
        [Default] = 0
        Standard
        XP
        Office2000
        Office2003
        VisualStudio2005
        Office2007
    End Enum

    Public Enum NavigationPaneExpandedState
        Expanded = 0
        Collapsed
    End Enum

    Public Class ExplorerBarAppearances
        Private _a, _active, _header, _activeHeader As Appearance
        Public ReadOnly Property Appearance As Appearance
            Get
                If _a Is Nothing Then _a = New Appearance()
                Return _a
            End Get
        End Property
        Public ReadOnly Property ActiveAppearance As Appearance
            Get
                If _active Is Nothing Then _active = New Appearance()
                Return _active
            End Get
        End Property
        Public ReadOnly Property HeaderAppearance As Appearance
            Get
                If _header Is Nothing Then _header = New Appearance()
                Return _header
            End Get
        End Property
        Public ReadOnly Property ActiveHeaderAppearance As Appearance
            Get
                If _activeHeader Is Nothing Then _activeHeader = New Appearance()
                Return _activeHeader
            End Get
        End Property
    End Class

    Public Class ExplorerBarSettings
        Public ReadOnly Property AppearancesSmall As New ExplorerBarAppearances()
    End Class

    Public Class UltraExplorerBarItem
        Friend ReadOnly Node As New TreeNode()
        Private _checked As Boolean
        Private _visible As Boolean = True

        Public Sub New()
            Node.Tag = Me
        End Sub

        Public Sub New(key As String)
            Me.New()
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Tag As Object
        Public Property DataValue As Object
        Public ReadOnly Property Settings As New ExplorerBarSettings()
        Public Property Group As UltraExplorerBarGroup

        Public ReadOnly Property Appearance As Appearance
            Get
                Return Settings.AppearancesSmall.Appearance
            End Get
        End Property

        Public Property Text As String
            Get
                Return Node.Text
            End Get
            Set(value As String)
                Node.Text = value
            End Set
        End Property

        Public ReadOnly Property DisplayText As String
            Get
                Return Text
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Group?.Refresh()
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                If Group IsNot Nothing Then
                    If value Then
                        For Each i In Group.Items
                            If i IsNot Me Then i._checked = False
                        Next
                    End If
                    Group.ShowChecked()
                End If
            End Set
        End Property

        Public Property CheckState As CheckState
            Get
                Return If(_checked, CheckState.Checked, CheckState.Unchecked)
            End Get
            Set(value As CheckState)
                Checked = (value = CheckState.Checked)
            End Set
        End Property
    End Class

    Public Class UltraExplorerBarItemsCollection
        Inherits KeyedItems(Of UltraExplorerBarItem)

        Protected Overrides Function KeyOf(item As UltraExplorerBarItem) As String
            Return item.Key
        End Function

        Private ReadOnly _group As UltraExplorerBarGroup

        Friend Sub New(group As UltraExplorerBarGroup)
            _group = group
        End Sub

        Public Overloads Function Add(key As String, text As String) As UltraExplorerBarItem
            Dim i As New UltraExplorerBarItem(key) With {.Text = text}
            Add(i)
            Return i
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As UltraExplorerBarItem)
            If Exists(item.Key) Then Throw New ArgumentException("Key already exists: " & item.Key)
            item.Group = _group
            MyBase.InsertItem(index, item)
            _group.Refresh()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Group = Nothing
            MyBase.RemoveItem(index)
            _group.Refresh()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each i In Me
                i.Group = Nothing
            Next
            MyBase.ClearItems()
            _group.Refresh()
        End Sub
    End Class

    Public Class UltraExplorerBarGroup
        Friend ReadOnly Node As New TreeNode()
        Friend Bar As UltraExplorerBar

        Public Sub New()
            Node.Tag = Me
            Items = New UltraExplorerBarItemsCollection(Me)
        End Sub

        Public Sub New(key As String)
            Me.New()
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Tag As Object
        Public ReadOnly Property Items As UltraExplorerBarItemsCollection
        Public ReadOnly Property Settings As New ExplorerBarSettings()

        Public Property Text As String
            Get
                Return Node.Text
            End Get
            Set(value As String)
                Node.Text = value
            End Set
        End Property

        Public Property Expanded As Boolean
            Get
                Return Node.IsExpanded
            End Get
            Set(value As Boolean)
                If value Then Node.Expand() Else Node.Collapse()
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return Bar IsNot Nothing AndAlso Bar.ActiveGroup Is Me
            End Get
            Set(value As Boolean)
                If value AndAlso Bar IsNot Nothing Then Bar.ActiveGroup = Me
            End Set
        End Property

        Public Property CheckedItem As UltraExplorerBarItem
            Get
                Return Items.FirstOrDefault(Function(i) i.Checked)
            End Get
            Set(value As UltraExplorerBarItem)
                If value IsNot Nothing Then
                    value.Checked = True
                Else
                    For Each i In Items
                        i.Checked = False
                    Next
                End If
            End Set
        End Property

        Friend Sub ShowChecked()
            For Each i In Items
                i.Node.NodeFont = If(i.Checked AndAlso Bar IsNot Nothing, New Font(Bar.Font, FontStyle.Bold), Nothing)
            Next
        End Sub

        ' Shows the visible items under the group's node, checked ones in bold.
        Friend Sub Refresh()
            Dim expanded = Node.IsExpanded
            Node.Nodes.Clear()
            For Each i In Items
                If Not i.Visible Then Continue For
                ' Only the image is taken from an item's appearances here, so colours and fonts
                ' set on them have no effect. The library draws items with those appearance
                ' settings.
                If Bar IsNot Nothing Then Bar.SetImages(i.Node, i.Settings.AppearancesSmall.Appearance.ImageAsImage, i.Settings.AppearancesSmall.ActiveAppearance.ImageAsImage)
                Node.Nodes.Add(i.Node)
            Next
            ShowChecked()
            If Bar IsNot Nothing Then Bar.SetImages(Node, Settings.AppearancesSmall.HeaderAppearance.ImageAsImage, Nothing)
            If expanded Then Node.Expand()
        End Sub
    End Class

    Public Class UltraExplorerBarGroupsCollection
        Inherits KeyedItems(Of UltraExplorerBarGroup)

        Protected Overrides Function KeyOf(item As UltraExplorerBarGroup) As String
            Return item.Key
        End Function

        Private ReadOnly _bar As UltraExplorerBar

        Friend Sub New(bar As UltraExplorerBar)
            _bar = bar
        End Sub

        Public Overloads Function Add(key As String, text As String) As UltraExplorerBarGroup
            Dim g As New UltraExplorerBarGroup(key) With {.Text = text}
            Add(g)
            Return g
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As UltraExplorerBarGroup)
            If Exists(item.Key) Then Throw New ArgumentException("Key already exists: " & item.Key)
            MyBase.InsertItem(index, item)
            item.Bar = _bar
            _bar.BaseNodes.Insert(index, item.Node)
            item.Refresh()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Bar = Nothing
            _bar.BaseNodes.Remove(Me(index).Node)
            MyBase.RemoveItem(index)
        End Sub
        Protected Overrides Sub ClearItems()
            For Each g In Me
                g.Bar = Nothing
            Next
            _bar.BaseNodes.Clear()
            MyBase.ClearItems()
        End Sub
    End Class

    Public Class UltraExplorerBar
        Inherits TreeView
        Implements ISupportInitialize

        Private ReadOnly _images As New ImageList() With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(16, 16)}
        Private ReadOnly _imageKeys As New Dictionary(Of Image, String)

        Public Sub New()
            Groups = New UltraExplorerBarGroupsCollection(Me)
            HideSelection = False
            FullRowSelect = True
            ShowLines = False
            _images.Images.Add("", New Bitmap(16, 16))
            ImageList = _images
        End Sub

        Public ReadOnly Property Groups As UltraExplorerBarGroupsCollection
        Public ReadOnly Property GroupSettings As New ExplorerBarSettings()
        ''' <summary>
        ''' Style, ViewStyle, NavigationPaneExpandedState and UseOsThemes are only stored here, and
        ''' the tree looks and behaves the same whatever they hold. In the library these properties
        ''' change how the bar is drawn and how it acts.
        ''' </summary>
        Public Property Style As UltraExplorerBarStyle
        Public Property ViewStyle As UltraExplorerBarViewStyle
        Public Property NavigationPaneExpandedState As NavigationPaneExpandedState
        Public Property UseOsThemes As DefaultableBoolean

        Friend ReadOnly Property BaseNodes As TreeNodeCollection
            Get
                Return Nodes
            End Get
        End Property

        Public Property ActiveItem As UltraExplorerBarItem
            Get
                Return TryCast(SelectedNode?.Tag, UltraExplorerBarItem)
            End Get
            Set(value As UltraExplorerBarItem)
                SelectedNode = value?.Node
            End Set
        End Property

        Public Property ActiveGroup As UltraExplorerBarGroup
            Get
                Dim n = SelectedNode
                If n Is Nothing Then Return _activeGroup
                Return If(TryCast(n.Tag, UltraExplorerBarGroup), DirectCast(n.Tag, UltraExplorerBarItem).Group)
            End Get
            Set(value As UltraExplorerBarGroup)
                _activeGroup = value
                If value IsNot Nothing AndAlso (SelectedNode Is Nothing OrElse ActiveGroup IsNot value) Then SelectedNode = value.Node
            End Set
        End Property
        Private _activeGroup As UltraExplorerBarGroup

        Public Property CheckedItem As UltraExplorerBarItem
            Get
                Return ActiveGroup?.CheckedItem
            End Get
            Set(value As UltraExplorerBarItem)
                If value IsNot Nothing Then value.Checked = True
            End Set
        End Property

        ' The group whose header or items lie under the point; else the active group.
        Public Function GroupFromPoint(pt As Point) As UltraExplorerBarGroup
            Dim n = GetNodeAt(pt)
            If n Is Nothing Then Return ActiveGroup
            Return If(TryCast(n.Tag, UltraExplorerBarGroup), TryCast(n.Tag, UltraExplorerBarItem)?.Group)
        End Function

        Friend Sub SetImages(node As TreeNode, image As Image, activeImage As Image)
            node.ImageKey = KeyOf(image)
            node.SelectedImageKey = KeyOf(If(activeImage, image))
        End Sub

        Private Function KeyOf(img As Image) As String
            If img Is Nothing Then Return ""
            Dim key As String = Nothing
            If Not _imageKeys.TryGetValue(img, key) Then
                key = "img" & _imageKeys.Count
                _images.Images.Add(key, img)
                _imageKeys(img) = key
            End If
            Return key
        End Function

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            Dim item = TryCast(e.Node?.Tag, UltraExplorerBarItem)
            If item IsNot Nothing AndAlso Not item.Checked Then item.Checked = True
        End Sub

        ' The double click carries the mouse position, as the forms read it.
        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            If Not TypeOf e Is MouseEventArgs Then e = New MouseEventArgs(MouseButtons.Left, 2, PointToClient(Cursor.Position).X, PointToClient(Cursor.Position).Y, 0)
            MyBase.OnDoubleClick(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
