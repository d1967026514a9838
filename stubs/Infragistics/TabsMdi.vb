' Stand-in for Infragistics.Win.UltraWinTabbedMdi (UltraTabbedMdiManager): while enabled, the MDI children are
' maximized (the active one) and listed on a tab strip above the MDI area; disabled, they are plain MDI windows again.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinTabbedMdi

    Public Class UltraTabbedMdiManager
        Inherits Component
        Implements ISupportInitialize

        Private _parent As Form
        Private _enabled As Boolean = True
        Private _strip As TabControl
        Private _syncing As Boolean

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property MdiParent As Form
            Get
                Return _parent
            End Get
            Set(value As Form)
                If _parent IsNot Nothing Then RemoveHandler _parent.MdiChildActivate, AddressOf ChildActivated
                _parent = value
                If value IsNot Nothing Then AddHandler value.MdiChildActivate, AddressOf ChildActivated
                Refresh()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                If _parent IsNot Nothing AndAlso _parent.ActiveMdiChild IsNot Nothing Then
                    _parent.ActiveMdiChild.WindowState = If(value, FormWindowState.Maximized, FormWindowState.Normal)
                End If
                Refresh()
            End Set
        End Property

        Private Sub ChildActivated(sender As Object, e As EventArgs)
            Dim child = _parent.ActiveMdiChild
            If child IsNot Nothing AndAlso _enabled Then
                RemoveHandler child.FormClosed, AddressOf ChildClosed
                AddHandler child.FormClosed, AddressOf ChildClosed
                If child.WindowState <> FormWindowState.Maximized Then child.WindowState = FormWindowState.Maximized
            End If
            Refresh()
        End Sub

        Private Sub ChildClosed(sender As Object, e As FormClosedEventArgs)
            If _parent IsNot Nothing AndAlso Not _parent.IsDisposed Then _parent.BeginInvoke(New MethodInvoker(AddressOf Refresh))
        End Sub

        ' One tab for each open child, the active one selected.
        Private Sub Refresh()
            If _parent Is Nothing OrElse _parent.IsDisposed OrElse Not _parent.IsMdiContainer Then Return
            If _strip Is Nothing Then
                _strip = New TabControl() With {.Dock = DockStyle.Top, .Height = 22}
                AddHandler _strip.SelectedIndexChanged, AddressOf TabSelected
                _parent.Controls.Add(_strip)
                ' Docked just before the MDI area, inside the toolbars.
                Dim mdi = _parent.Controls.OfType(Of MdiClient)().FirstOrDefault()
                If mdi IsNot Nothing Then _parent.Controls.SetChildIndex(_strip, _parent.Controls.GetChildIndex(mdi) + 1)
            End If
            Dim children = _parent.MdiChildren.Where(Function(c) Not c.IsDisposed AndAlso c.Visible).ToList()
            _syncing = True
            Try
                _strip.TabPages.Clear()
                For Each c In children
                    ' Captions are copied only when the strip is rebuilt, so a child whose Text
                    ' changes keeps its old caption until the next activation or close, unlike the
                    ' real manager, whose tabs follow the form's text.
                    _strip.TabPages.Add(New TabPage(c.Text) With {.Tag = c})
                Next
                Dim active = _parent.ActiveMdiChild
                For Each p As TabPage In _strip.TabPages
                    If p.Tag Is active Then _strip.SelectedTab = p
                Next
            Finally
                _syncing = False
            End Try
            _strip.Visible = _enabled AndAlso children.Count > 0
            _parent.Controls.OfType(Of MdiClient)().FirstOrDefault()?.PerformLayout()
        End Sub

        Private Sub TabSelected(sender As Object, e As EventArgs)
            If _syncing OrElse _strip.SelectedTab Is Nothing Then Return
            Dim f = TryCast(_strip.SelectedTab.Tag, Form)
            If f IsNot Nothing AndAlso Not f.IsDisposed Then f.Activate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
