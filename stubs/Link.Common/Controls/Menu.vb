' Stand-in for the maker's framework parts Link.Common.Controls.MenuTree, UI, AppImages and
' ToolBarsManagerManipulation: the menu tree and toolbars built from the menu file
' (Resource\menu.xml; Menu and Toolbar elements by Name, holding Node elements with Key, Text and
' Image), the images named there, and the saved toolbar layout.
Imports System.IO
Imports System.Resources
Imports System.Xml.Linq
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree

Namespace Link.Common.Controls

    Public Class UI

        Private Shared _menuFile As XDocument

        ' Whether menu items are loaded through the security rules; kept as set.
        Public Shared Property LoadSecure As Boolean

        ' Reads the menu file that MenuTree and CreateUltraToolBar build from.
        Public Shared Sub LoadXML(ByVal path As String)
            _menuFile = XDocument.Load(path)
        End Sub

        Friend Shared Function FindElement(ByVal kind As String, ByVal name As String) As XElement
            If _menuFile Is Nothing Then LoadXML(Utils.Generics.SysPath("Menu"))
            Return _menuFile.Root.Elements(kind).FirstOrDefault(Function(e) String.Equals(CStr(e.Attribute("Name")), name, StringComparison.OrdinalIgnoreCase))
        End Function

        ' A node's caption, or, when it has none, that of a menu node with the same key.
        Friend Shared Function NodeText(ByVal node As XElement) As String
            Dim text As String = CStr(node.Attribute("Text"))
            If text IsNot Nothing Then Return text
            Dim key As String = CStr(node.Attribute("Key"))
            Dim same As XElement = _menuFile.Root.Elements("Menu").Descendants("Node").FirstOrDefault(Function(e) CStr(e.Attribute("Key")) = key AndAlso e.Attribute("Text") IsNot Nothing)
            Return If(same Is Nothing, key, CStr(same.Attribute("Text")))
        End Function

        ' The manager's tool for a node: a drop-down menu when the node has nodes, a two-state
        ' button for Type="State", else a button.
        Friend Shared Function EnsureTool(ByVal manager As UltraToolbarsManager, ByVal node As XElement, ByVal asMenu As Boolean) As ToolBase
            Dim key As String = CStr(node.Attribute("Key"))
            If manager.Tools.Exists(key) Then Return manager.Tools(key)
            Dim tool As ToolBase = If(asMenu, CType(New PopupMenuTool(key), ToolBase), If(CStr(node.Attribute("Type")) = "State", New StateButtonTool(key), New ButtonTool(key)))
            tool.SharedProps.Caption = NodeText(node)
            Dim image As Image = AppImages.GetImage(CStr(node.Attribute("Image")))
            If image IsNot Nothing Then tool.SharedProps.AppearancesSmall.Appearance.Image = image
            manager.Tools.Add(tool)
            Return tool
        End Function

        ' Builds the toolbar of the menu file's Toolbar element with this name.
        Public Shared Sub CreateUltraToolBar(ByVal name As String, ByVal manager As UltraToolbarsManager)
            Dim source As XElement = FindElement("Toolbar", name)
            If source Is Nothing Then Return
            Dim toolbar As UltraToolbar = If(manager.Toolbars.Exists(name), manager.Toolbars(name), manager.Toolbars.AddToolbar(name))
            toolbar.Text = CStr(source.Attribute("Text"))
            toolbar.Tools.Clear()
            For Each node As XElement In source.Elements("Node")
                AddToolNode(manager, toolbar.Tools, node)
            Next
        End Sub

        Private Shared Sub AddToolNode(ByVal manager As UltraToolbarsManager, ByVal target As ToolsCollection, ByVal node As XElement)
            Dim tool As ToolBase = EnsureTool(manager, node, node.Elements("Node").Any())
            Dim popup As PopupMenuTool = TryCast(tool, PopupMenuTool)
            If popup IsNot Nothing AndAlso popup.Tools.Count = 0 Then
                For Each child As XElement In node.Elements("Node")
                    AddToolNode(manager, popup.Tools, child)
                Next
            End If
            target.AddTool(tool.Key)
        End Sub

        ' F1 would open the framework's help, which this stand-in does not have: the key is taken
        ' here so that it does nothing.
        Public Shared Sub AddF1KeyFilter()
            Application.AddMessageFilter(New F1KeyFilter())
        End Sub

        Private Class F1KeyFilter
            Implements IMessageFilter
            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                Const WM_KEYDOWN As Integer = &H100
                Return m.Msg = WM_KEYDOWN AndAlso CInt(m.WParam) = Keys.F1
            End Function
        End Class

    End Class

    ' The images the menu file names, from the resources the program hands in.
    Public Class AppImages
        Private Shared _resources As ResourceManager
        Private Shared _global As ResourceManager

        Public Shared Sub SetResource(ByVal baseName As String, ByVal assembly As Reflection.Assembly)
            _resources = New ResourceManager(baseName, assembly)
        End Sub

        ' Makes the resources set last the ones used when no other is set.
        Public Shared Sub SetGlobalResource()
            _global = _resources
        End Sub

        Friend Shared Function GetImage(ByVal name As String) As Image
            If String.IsNullOrEmpty(name) Then Return Nothing
            For Each rm As ResourceManager In {_resources, _global}
                If rm Is Nothing Then Continue For
                Try
                    Dim image As Image = TryCast(rm.GetObject(name), Image)
                    If image IsNot Nothing Then Return image
                Catch ex As MissingManifestResourceException
                End Try
            Next
            Return Nothing
        End Function
    End Class

    ' The program's menu as a tree: the menu file's Menu named MenuName, each node keyed and tagged
    ' with its key, each key also a tool of the toolbars manager.
    Public Class MenuTree
        Inherits UltraTree

        Public Enum MenuLoadMode
            Rol = 0
            All = 1
        End Enum


        Public Property MenuName As String
        Public Property LoadMode As MenuLoadMode
        Public Property Directory As Boolean
        Public Property HelpContextID As Object
        Public Property HierarchicalCheck As Boolean
        Public Property LoadReleations As Boolean
        Public Property MultiCheck As Boolean

        Public Sub RePopulate(ByVal manager As UltraToolbarsManager)
            Nodes.Clear()
            Dim menu As XElement = UI.FindElement("Menu", MenuName)
            If menu Is Nothing Then Return
            Dim root As UltraTreeNode = Nodes.Add(MenuName, CStr(menu.Attribute("Text")))
            root.Tag = MenuName
            If manager IsNot Nothing Then UI.EnsureTool(manager, New XElement("Node", New XAttribute("Key", MenuName), New XAttribute("Text", root.Text)), False)
            AddNodes(root, menu, manager)
            root.Expanded = True
        End Sub

        Private Sub AddNodes(ByVal parent As UltraTreeNode, ByVal source As XElement, ByVal manager As UltraToolbarsManager)
            For Each element As XElement In source.Elements("Node")
                Dim key As String = CStr(element.Attribute("Key"))
                Dim node As UltraTreeNode = parent.Nodes.Add(key, UI.NodeText(element))
                node.Tag = key
                Dim image As Image = AppImages.GetImage(CStr(element.Attribute("Image")))
                If image IsNot Nothing Then node.Override.NodeAppearance.Image = image
                If manager IsNot Nothing Then UI.EnsureTool(manager, element, False)
                AddNodes(node, element, manager)
            Next
        End Sub

        Private Function ExpandStateFile(ByVal user As String) As String
            Return Path.Combine(Utils.Generics.SysPath("AppPath"), String.Format("{0}_{1}.menustate", MenuName, user))
        End Function

        ' Writes the keys of the expanded nodes, one a line, to a file per menu and user.
        Public Sub SaveExpandState(ByVal user As String)
            Dim keys As New List(Of String)
            CollectExpanded(Nodes, keys)
            File.WriteAllLines(ExpandStateFile(user), keys)
        End Sub

        Private Shared Sub CollectExpanded(ByVal nodes As TreeNodesCollection, ByVal keys As List(Of String))
            For Each node As UltraTreeNode In nodes
                If node.Expanded Then keys.Add(node.Key)
                CollectExpanded(node.Nodes, keys)
            Next
        End Sub

        Public Sub LoadExpandState(ByVal user As String)
            Dim file As String = ExpandStateFile(user)
            If Not IO.File.Exists(file) Then Return
            For Each key As String In IO.File.ReadAllLines(file)
                Dim node As UltraTreeNode = GetNodeByKey(key)
                If node IsNot Nothing Then node.Expanded = True
            Next
        End Sub

    End Class

    ' Keeps a form's toolbar layout (tools and toolbars) in a file named after its SettingsKey.
    Public Class ToolBarsManagerManipulation
        Private ReadOnly _manager As UltraToolbarsManager

        Public Sub New(ByVal manager As UltraToolbarsManager, ByVal saveOnClose As Boolean)
            _manager = manager
            Dim form As Form = TryCast(manager.DockWithinContainer, Form)
            If saveOnClose AndAlso form IsNot Nothing Then AddHandler form.FormClosed, Sub(s, e) SaveManager()
        End Sub

        Private ReadOnly Property LayoutFile As String
            Get
                Return Path.Combine(Utils.Generics.SysPath("AppPath"), _manager.SettingsKey & ".toolbars.xml")
            End Get
        End Property

        ' The manager's LoadFromXml/SaveAsXml are reached late-bound: the toolbar stand-in may
        ' lack them, and then no layout is kept.
        Public Function TryLoadManager() As Boolean
            If Not File.Exists(LayoutFile) Then Return False
            Try
                CObj(_manager).LoadFromXml(LayoutFile)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Sub SaveManager()
            Try
                CObj(_manager).SaveAsXml(LayoutFile)
            Catch ex As MissingMemberException
            End Try
        End Sub
    End Class

End Namespace
