' Stand-in for Infragistics.Win.UltraWinTree (UltraTree, UltraTreeNode, keyed node collections, Override), built on TreeView.
' Each collection keeps every node in order; hidden nodes are left out of the TreeView's own collections.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinTree

    Public Enum NodeStyle
        [Default] = 0
        Standard
        CheckBox
        CheckBoxTriState
        OptionButton
        Synchronized
    End Enum

    ' Settings of the whole tree or of one node.
    Public Class Override
        Private WithEvents _appearance As Appearance
        Private _imageSize As Size
        Private _style As NodeStyle
        Friend Event Changed As EventHandler

        Public Property ImageSize As Size
            Get
                Return _imageSize
            End Get
            Set(value As Size)
                _imageSize = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property NodeStyle As NodeStyle
            Get
                Return _style
            End Get
            Set(value As NodeStyle)
                _style = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property NodeAppearance As Appearance
            Get
                If _appearance Is Nothing Then _appearance = New Appearance()
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub AppearanceChanged(sender As Object, e As EventArgs) Handles _appearance.Changed
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Friend ReadOnly Property Image As Object
            Get
                Return _appearance?.Image
            End Get
        End Property
    End Class

    Public Class UltraTreeNode
        Inherits TreeNode

        Private _visible As Boolean = True
        Private WithEvents _override As Override
        Friend Collection As TreeNodesCollection

        Public Sub New()
            Nodes = New TreeNodesCollection(Nothing, Me)
        End Sub

        Public Sub New(key As String)
            Me.New()
            Me.Key = key
        End Sub

        Public Sub New(key As String, text As String)
            Me.New(key)
            Me.Text = text
        End Sub

        Public Property Key As String
            Get
                Return Name
            End Get
            Set(value As String)
                Name = value
            End Set
        End Property

        Public Shadows ReadOnly Property Nodes As TreeNodesCollection

        Friend ReadOnly Property BaseNodes As TreeNodeCollection
            Get
                Return MyBase.Nodes
            End Get
        End Property

        Public Shadows ReadOnly Property Parent As UltraTreeNode
            Get
                Return Collection?.ParentNode
            End Get
        End Property

        Public ReadOnly Property Control As UltraTree
            Get
                Dim n = Me
                While n.Parent IsNot Nothing
                    n = n.Parent
                End While
                Return n.Collection?.Tree
            End Get
        End Property

        Public ReadOnly Property HasNodes As Boolean
            Get
                Return Nodes.Count > 0
            End Get
        End Property

        Public Property Expanded As Boolean
            Get
                Return IsExpanded
            End Get
            Set(value As Boolean)
                If value Then Expand() Else Collapse()
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return IsSelected
            End Get
            Set(value As Boolean)
                Dim t = Control
                If t Is Nothing Then Return
                If value Then
                    t.SelectedNode = Me
                ElseIf t.SelectedNode Is Me Then
                    t.SelectedNode = Nothing
                End If
            End Set
        End Property

        ''' <summary>
        ''' This stub stores only checked or unchecked, so setting CheckState.Indeterminate gives
        ''' Unchecked and the getter never returns it; the real UltraTree keeps an indeterminate
        ''' state for tri-state check boxes.
        ''' </summary>
        Public Property CheckedState As CheckState
            Get
                Return If(Checked, CheckState.Checked, CheckState.Unchecked)
            End Get
            Set(value As CheckState)
                Checked = (value = CheckState.Checked)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If value = _visible Then Return
                _visible = value
                If Collection IsNot Nothing Then Collection.ShowOrHide(Me)
            End Set
        End Property

        Public Property Override As Override
            Get
                If _override Is Nothing Then _override = New Override()
                Return _override
            End Get
            Set(value As Override)
                _override = value
                RefreshImage()
            End Set
        End Property

        Friend ReadOnly Property OwnImage As Object
            Get
                Return _override?.Image
            End Get
        End Property

        ''' <summary>
        ''' Of a node's own Override, only the appearance's Image is used in this stub, through
        ''' RefreshImage; the real UltraTree also applies that node's NodeStyle and its appearance
        ''' colours and font to the node.
        ''' </summary>
        Private Sub OverrideChanged(sender As Object, e As EventArgs) Handles _override.Changed
            RefreshImage()
        End Sub

        Friend Sub RefreshImage()
            Dim t = Control
            If t IsNot Nothing Then t.ApplyImage(Me)
        End Sub

        Public Shadows Sub Remove()
            If Collection IsNot Nothing Then Collection.Remove(Me) Else MyBase.Remove()
        End Sub
    End Class

    ' Nodes of the tree or of one node, by index or key.
    Public Class TreeNodesCollection
        Implements IEnumerable

        Private ReadOnly _list As New List(Of UltraTreeNode)
        Friend ReadOnly Tree As UltraTree
        Friend ReadOnly ParentNode As UltraTreeNode

        Friend Sub New(tree As UltraTree, parentNode As UltraTreeNode)
            Me.Tree = tree
            Me.ParentNode = parentNode
        End Sub

        Private ReadOnly Property BaseNodes As TreeNodeCollection
            Get
                Return If(ParentNode IsNot Nothing, ParentNode.BaseNodes, Tree.BaseNodes)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As UltraTreeNode
            Get
                Return _list(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(key As String) As UltraTreeNode
            Get
                Dim n = Find(key)
                If n Is Nothing Then Throw New ArgumentException("Key not found: " & key, NameOf(key))
                Return n
            End Get
        End Property

        Private Function Find(key As String) As UltraTreeNode
            For Each n In _list
                If String.Equals(n.Key, key, StringComparison.OrdinalIgnoreCase) Then Return n
            Next
            Return Nothing
        End Function

        Public Function Exists(key As String) As Boolean
            Return Find(key) IsNot Nothing
        End Function

        Public Function IndexOf(node As UltraTreeNode) As Integer
            Return _list.IndexOf(node)
        End Function

        Public Function Contains(node As UltraTreeNode) As Boolean
            Return _list.Contains(node)
        End Function

        Public Function Add() As UltraTreeNode
            Return Add(New UltraTreeNode())
        End Function

        Public Function Add(key As String) As UltraTreeNode
            Return Add(New UltraTreeNode(key, key))
        End Function

        Public Function Add(key As String, text As String) As UltraTreeNode
            Return Add(New UltraTreeNode(key, text))
        End Function

        Public Function Add(node As UltraTreeNode) As UltraTreeNode
            Return Insert(_list.Count, node)
        End Function

        Public Function Insert(index As Integer, key As String, text As String) As UltraTreeNode
            Return Insert(index, New UltraTreeNode(key, text))
        End Function

        Public Function Insert(index As Integer, node As UltraTreeNode) As UltraTreeNode
            If Not String.IsNullOrEmpty(node.Key) AndAlso Exists(node.Key) Then Throw New ArgumentException("Key already exists: " & node.Key)
            If node.Collection IsNot Nothing Then node.Collection.Remove(node)
            _list.Insert(index, node)
            node.Collection = Me
            ShowOrHide(node)
            RefreshImages(node)
            Return node
        End Function

        Public Sub AddRange(nodes As UltraTreeNode())
            For Each n In nodes
                Add(n)
            Next
        End Sub

        Public Sub Remove(node As UltraTreeNode)
            If Not _list.Remove(node) Then Return
            node.Collection = Nothing
            If BaseNodes.Contains(node) Then BaseNodes.Remove(node)
        End Sub

        Public Sub RemoveAt(index As Integer)
            Remove(_list(index))
        End Sub

        Public Sub Clear()
            For Each n In _list
                n.Collection = Nothing
            Next
            _list.Clear()
            BaseNodes.Clear()
        End Sub

        ' Puts a node into the TreeView's collection at its place among the shown nodes, or takes it out.
        Friend Sub ShowOrHide(node As UltraTreeNode)
            Dim shown = BaseNodes.Contains(node)
            If node.Visible AndAlso Not shown Then
                Dim pos = 0
                For Each n In _list
                    If n Is node Then Exit For
                    If n.Visible Then pos += 1
                Next
                BaseNodes.Insert(pos, node)
            ElseIf Not node.Visible AndAlso shown Then
                BaseNodes.Remove(node)
            End If
        End Sub

        Private Shared Sub RefreshImages(node As UltraTreeNode)
            node.RefreshImage()
            For Each n As UltraTreeNode In node.Nodes
                RefreshImages(n)
            Next
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.ToList().GetEnumerator()
        End Function
    End Class

    Public Class SelectEventArgs
        Inherits EventArgs
        Public Sub New(newSelections As List(Of UltraTreeNode))
            Me.NewSelections = newSelections
        End Sub
        Public ReadOnly Property NewSelections As List(Of UltraTreeNode)
    End Class

    Public Delegate Sub AfterNodeSelectEventHandler(sender As Object, e As SelectEventArgs)

    Public Class UltraTree
        Inherits TreeView
        Implements ISupportInitialize

        Private WithEvents _override As New Override()
        Private ReadOnly _imageKeys As New Dictionary(Of Image, String)
        Private _images As ImageList

        ' Raised with the node double-clicked.
        Public Event NodeDoubleClick(sender As Object, ActiveNode As UltraTreeNode)
        Public Shadows Event AfterSelect As AfterNodeSelectEventHandler

        Public Sub New()
            Nodes = New TreeNodesCollection(Me, Nothing)
            HideSelection = False
        End Sub

        Public Shadows ReadOnly Property Nodes As TreeNodesCollection

        Friend ReadOnly Property BaseNodes As TreeNodeCollection
            Get
                Return MyBase.Nodes
            End Get
        End Property

        Public Property Override As Override
            Get
                Return _override
            End Get
            Set(value As Override)
                _override = If(value, New Override())
                OverrideChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property ActiveNode As UltraTreeNode
            Get
                Return TryCast(SelectedNode, UltraTreeNode)
            End Get
            Set(value As UltraTreeNode)
                SelectedNode = value
            End Set
        End Property

        ''' <summary>
        ''' In this stub this list holds at most the active node, so it never has more than one
        ''' entry; the real UltraTree can have several nodes selected at once.
        ''' </summary>
        Public ReadOnly Property SelectedNodes As List(Of UltraTreeNode)
            Get
                Dim l As New List(Of UltraTreeNode)
                If ActiveNode IsNot Nothing Then l.Add(ActiveNode)
                Return l
            End Get
        End Property

        ' The node with this key anywhere in the tree, or Nothing.
        Public Function GetNodeByKey(key As String) As UltraTreeNode
            Return FindNode(Nodes, key)
        End Function

        Private Shared Function FindNode(nodes As TreeNodesCollection, key As String) As UltraTreeNode
            For Each n As UltraTreeNode In nodes
                If String.Equals(n.Key, key, StringComparison.OrdinalIgnoreCase) Then Return n
                Dim f = FindNode(n.Nodes, key)
                If f IsNot Nothing Then Return f
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Of the tree's Override, only NodeStyle, ImageSize and the appearance's Image take effect
        ''' in this stub; the real UltraTree also draws nodes with the appearance's colours and
        ''' font.
        ''' </summary>
        Private Sub OverrideChanged(sender As Object, e As EventArgs) Handles _override.Changed
            ' Both check-box styles give the plain two-state TreeView check boxes here, and
            ' OptionButton gives no button at all, unlike the real UltraTree, which draws
            ' tri-state boxes and option buttons.
            CheckBoxes = (_override.NodeStyle = NodeStyle.CheckBox OrElse _override.NodeStyle = NodeStyle.CheckBoxTriState)
            If _images IsNot Nothing AndAlso Not _override.ImageSize.IsEmpty AndAlso _images.ImageSize <> _override.ImageSize Then
                _images = Nothing
                _imageKeys.Clear()
            End If
            ApplyImages(Nodes)
        End Sub

        Private Sub ApplyImages(nodes As TreeNodesCollection)
            For Each n As UltraTreeNode In nodes
                ApplyImage(n)
                ApplyImages(n.Nodes)
            Next
        End Sub

        ' The node's image: its own Override's, else the tree's; an Image goes into the tree's image list.
        Friend Sub ApplyImage(node As UltraTreeNode)
            Dim img = If(node.OwnImage, _override.Image)
            If TypeOf img Is Image Then
                node.ImageKey = KeyOf(DirectCast(img, Image))
                node.SelectedImageKey = node.ImageKey
            ElseIf TypeOf img Is Integer Then
                node.ImageIndex = CInt(img) : node.SelectedImageIndex = CInt(img)
            ElseIf TypeOf img Is String Then
                node.ImageKey = CStr(img) : node.SelectedImageKey = CStr(img)
            ElseIf _images IsNot Nothing Then
                node.ImageKey = "" : node.SelectedImageKey = ""
            End If
        End Sub

        Private Function KeyOf(img As Image) As String
            If _images Is Nothing Then
                Dim size = If(_override.ImageSize.IsEmpty, New Size(16, 16), _override.ImageSize)
                _images = New ImageList() With {.ImageSize = size, .ColorDepth = ColorDepth.Depth32Bit}
                ' Index 0 is blank: the image of nodes that have none.
                _images.Images.Add("", New Bitmap(size.Width, size.Height))
                ImageList = _images
                ImageIndex = 0 : SelectedImageIndex = 0
                ItemHeight = Math.Max(ItemHeight, size.Height + 2)
                ApplyImages(Nodes)
            End If
            Dim key As String = Nothing
            If Not _imageKeys.TryGetValue(img, key) Then
                key = "img" & _imageKeys.Count
                _images.Images.Add(key, img)
                _imageKeys(img) = key
            End If
            Return key
        End Function

        Protected Overrides Sub OnNodeMouseDoubleClick(e As TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseDoubleClick(e)
            Dim n = TryCast(e.Node, UltraTreeNode)
            If n IsNot Nothing Then RaiseEvent NodeDoubleClick(Me, n)
        End Sub

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            RaiseEvent AfterSelect(Me, New SelectEventArgs(SelectedNodes))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
