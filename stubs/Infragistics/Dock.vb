' Stand-in for Infragistics.Win.UltraWinDock (UltraDockManager and its panes and areas): plain docked panels;
' a pane that is closed hides its window, and the closed states and sizes are saved to and loaded from XML.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace Infragistics.Win.UltraWinDock

    Public Enum DockedLocation
        Floating = 0
        DockedLeft
        DockedRight
        DockedTop
        DockedBottom
    End Enum

    Public MustInherit Class DockablePaneBase
        Public Property Text As String
        Public Property Size As Size
        Public Property Key As String
        Public MustOverride Property Closed As Boolean
    End Class

    Public Class DockableControlPane
        Inherits DockablePaneBase

        Private _control As Control
        Private _closed As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The id, parent, group and index arguments are ignored in this stub, unlike Infragistics,
        ''' where the designer passes them so the pane is restored to its place in the pane tree.
        ''' </summary>
        Public Sub New(id As Guid, parentId As Guid, parentIndex As Integer, groupId As Guid, index As Integer)
        End Sub

        Public Property OriginalControlBounds As Rectangle

        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(value As Control)
                _control = value
                If value IsNot Nothing Then value.Dock = DockStyle.Fill
            End Set
        End Property

        ' Hides or shows the window that holds the control, and its docking area when nothing else there shows.
        Public Overrides Property Closed As Boolean
            Get
                Return _closed
            End Get
            Set(value As Boolean)
                _closed = value
                If _control Is Nothing Then Return
                Dim win = If(TypeOf _control.Parent Is DockableWindow, _control.Parent, _control)
                win.Visible = Not value
                Dim area = TryCast(win.Parent, WindowDockingArea)
                If area IsNot Nothing Then area.Visible = Not value OrElse area.Controls.Cast(Of Control)().Any(Function(c) c IsNot win AndAlso c.Visible)
            End Set
        End Property
    End Class

    Public Class DockablePanesCollection
        Inherits System.Collections.ObjectModel.Collection(Of DockablePaneBase)
        Public Sub AddRange(panes As DockablePaneBase())
            For Each p In panes
                Add(p)
            Next
        End Sub
    End Class

    Public Class DockAreaPane
        Inherits DockablePaneBase

        Public Sub New(location As DockedLocation)
            DockedLocation = location
        End Sub

        ''' <summary>
        ''' The id is dropped in this stub, unlike Infragistics, where it identifies the area pane
        ''' when a layout is restored.
        ''' </summary>
        Public Sub New(location As DockedLocation, id As Guid)
            Me.New(location)
        End Sub

        Public ReadOnly Property DockedLocation As DockedLocation
        Public ReadOnly Property Panes As New DockablePanesCollection()

        Public Overrides Property Closed As Boolean
            Get
                Return Panes.All(Function(p) p.Closed)
            End Get
            Set(value As Boolean)
                For Each p In Panes
                    p.Closed = value
                Next
            End Set
        End Property
    End Class

    Public Class DockAreasCollection
        Inherits System.Collections.ObjectModel.Collection(Of DockAreaPane)
        Public Sub AddRange(areas As DockAreaPane())
            For Each a In areas
                Add(a)
            Next
        End Sub
    End Class

    Public Class UltraDockManager
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property DockAreas As New DockAreasCollection()
        Public Property HostControl As Control

        ' Every control pane of every area, in order.
        Public ReadOnly Property ControlPanes As List(Of DockableControlPane)
            Get
                Return DockAreas.SelectMany(Function(a) a.Panes.OfType(Of DockableControlPane)()).ToList()
            End Get
        End Property

        ''' <summary>
        ''' This stub writes only each control pane's position in ControlPanes, its closed state and
        ''' its window size, unlike Infragistics, whose saved layout also records where panes are
        ''' docked, whether they float and whether they are pinned.
        ''' </summary>
        Public Sub SaveAsXML(fileName As String)
            Dim panes = ControlPanes
            Dim doc As New XDocument(New XElement("DockManager",
                panes.Select(Function(p, i) New XElement("Pane", New XAttribute("Index", i), New XAttribute("Closed", p.Closed),
                    New XAttribute("Width", WindowOf(p)?.Width), New XAttribute("Height", WindowOf(p)?.Height)))))
            doc.Save(fileName)
        End Sub

        Public Sub LoadFromXML(fileName As String)
            Dim panes = ControlPanes
            For Each e In XDocument.Load(fileName).Root.Elements("Pane")
                Dim i = CInt(e.Attribute("Index"))
                If i < 0 OrElse i >= panes.Count Then Continue For
                panes(i).Closed = CBool(e.Attribute("Closed"))
                Dim area = TryCast(WindowOf(panes(i))?.Parent, WindowDockingArea)
                If area Is Nothing Then Continue For
                If area.Dock = DockStyle.Left OrElse area.Dock = DockStyle.Right Then
                    If e.Attribute("Width") IsNot Nothing Then area.Width = CInt(e.Attribute("Width")) + area.Padding.Horizontal
                ElseIf e.Attribute("Height") IsNot Nothing Then
                    area.Height = CInt(e.Attribute("Height")) + area.Padding.Vertical
                End If
            Next
        End Sub

        Private Shared Function WindowOf(p As DockableControlPane) As Control
            If p.Control Is Nothing Then Return Nothing
            Return If(TypeOf p.Control.Parent Is DockableWindow, p.Control.Parent, p.Control)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' The panel along a side of the form that holds docked windows.
    Public Class WindowDockingArea
        Inherits Panel
        Public Property Owner As UltraDockManager
    End Class

    ' A docked window: the pane's caption over its control.
    Public Class DockableWindow
        Inherits Panel

        Private Const CaptionHeight As Integer = 18

        Public Sub New()
            Dock = DockStyle.Fill
            Padding = New Padding(0, CaptionHeight, 0, 0)
            ResizeRedraw = True
        End Sub

        Public Property Owner As UltraDockManager

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim text As String = Nothing
            If Owner IsNot Nothing Then
                Dim pane = Owner.ControlPanes.FirstOrDefault(Function(p) p.Control IsNot Nothing AndAlso p.Control.Parent Is Me)
                text = pane?.Text
            End If
            Dim r As New Rectangle(0, 0, Width, CaptionHeight)
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, r)
            TextRenderer.DrawText(e.Graphics, If(text, ""), Font, r, SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
        End Sub
    End Class

    ' Where unpinned panes show their tabs; no pane is unpinned here.
    Public Class UnpinnedTabArea
        Inherits Panel
        Public Property Owner As UltraDockManager
    End Class

    Public Class AutoHideControl
        Inherits Panel
        Public Property Owner As UltraDockManager
    End Class

End Namespace
