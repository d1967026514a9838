' Stand-in for Infragistics.Win.UltraWinTabControl (UltraTabControl with keyed UltraTabs, UltraTabPageControl,
' UltraTabSharedControlsPage), built on TabControl and TabPage.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Infragistics.Win.Misc

Namespace Infragistics.Win.UltraWinTabControl

    Public Enum UltraTabControlStyle
        [Default] = 0
        Flat
        PropertyPage
        Office2003
        VisualStudio
        VisualStudio2005
        Office2007Ribbon
        Wizard
    End Enum

    Public Class UltraTabPageControl
        Inherits TabPage

        Public Property Tab As UltraTab
    End Class

    ' The controls every tab shows; here a panel kept aside.
    Public Class UltraTabSharedControlsPage
        Inherits Panel
    End Class

    Public Class UltraTab
        Private _text As String
        Private _visible As Boolean = True
        Private _page As UltraTabPageControl
        Friend Owner As UltraTabControl

        Public Sub New()
        End Sub
        Public Sub New(key As String)
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Tag As Object
        ''' <summary>
        ''' Tab Appearance is stored but never applied to the TabPage in this stub, unlike the real
        ''' tab.
        ''' </summary>
        Public Property Appearance As New Appearance()

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                If _page IsNot Nothing Then _page.Text = value
            End Set
        End Property

        Public Property TabPage As UltraTabPageControl
            Get
                If _page Is Nothing Then TabPage = New UltraTabPageControl()
                Return _page
            End Get
            Set(value As UltraTabPageControl)
                _page = value
                If value IsNot Nothing Then
                    value.Tab = Me
                    value.Text = If(_text, "")
                End If
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If value = _visible Then Return
                _visible = value
                If Owner IsNot Nothing Then Owner.ShowOrHide(Me)
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return If(Owner Is Nothing, -1, Owner.Tabs.IndexOf(Me))
            End Get
        End Property

        Public ReadOnly Property TabControl As UltraTabControl
            Get
                Return Owner
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Return Owner IsNot Nothing AndAlso Owner.SelectedTab Is Me
            End Get
            Set(value As Boolean)
                If value AndAlso Owner IsNot Nothing Then Owner.SelectedTab = Me
            End Set
        End Property

        Public Property Active As Boolean
            Get
                Return Selected
            End Get
            Set(value As Boolean)
                Selected = value
            End Set
        End Property
    End Class

    Public Class UltraTabsCollection
        Inherits KeyedItems(Of UltraTab)

        Protected Overrides Function KeyOf(item As UltraTab) As String
            Return item.Key
        End Function

        Private ReadOnly _owner As UltraTabControl

        Friend Sub New(owner As UltraTabControl)
            _owner = owner
        End Sub

        Public Overloads Function Add(key As String, text As String) As UltraTab
            Dim t As New UltraTab(key) With {.Text = text}
            Add(t)
            Return t
        End Function

        Public Overloads Function Add(key As String) As UltraTab
            Return Add(key, key)
        End Function

        Public Sub AddRange(tabs As UltraTab())
            For Each t In tabs
                Add(t)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As UltraTab)
            MyBase.InsertItem(index, item)
            item.Owner = _owner
            _owner.ShowOrHide(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim t = Me(index)
            _owner.RemovePage(t)
            t.Owner = Nothing
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each t In Me
                _owner.RemovePage(t)
                t.Owner = Nothing
            Next
            MyBase.ClearItems()
        End Sub
    End Class

    Public Class SelectedTabChangedEventArgs
        Inherits EventArgs
        Public Sub New(tab As UltraTab, previousSelectedTab As UltraTab)
            Me.Tab = tab
            Me.PreviousSelectedTab = previousSelectedTab
        End Sub
        Public ReadOnly Property Tab As UltraTab
        Public ReadOnly Property PreviousSelectedTab As UltraTab
    End Class

    Public Delegate Sub SelectedTabChangedEventHandler(sender As Object, e As SelectedTabChangedEventArgs)

    Public Class UltraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Private _adding As Boolean
        Private _previous As UltraTab
        Private ReadOnly _link As AppearanceLink

        Public Event SelectedTabChanged As SelectedTabChangedEventHandler

        Public Sub New()
            Tabs = New UltraTabsCollection(Me)
            _link = New AppearanceLink(Sub(a) a.ApplyTo(Me))
        End Sub

        Public ReadOnly Property Tabs As UltraTabsCollection
        Public Property SharedControlsPage As UltraTabSharedControlsPage
        ''' <summary>
        ''' Style is only stored; the tabs draw as a standard TabControl for any value, unlike the
        ''' real control.
        ''' </summary>
        Public Property Style As UltraTabControlStyle

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property

        Public Shadows Property SelectedTab As UltraTab
            Get
                Dim p = TryCast(MyBase.SelectedTab, UltraTabPageControl)
                Return p?.Tab
            End Get
            Set(value As UltraTab)
                If value Is Nothing OrElse Not value.Visible Then Return
                MyBase.SelectedTab = value.TabPage
            End Set
        End Property

        Public Property ActiveTab As UltraTab
            Get
                Return SelectedTab
            End Get
            Set(value As UltraTab)
                SelectedTab = value
            End Set
        End Property

        ' Shows the tab's page at its place among the visible tabs, or takes it away.
        Friend Sub ShowOrHide(tab As UltraTab)
            Dim page = tab.TabPage
            Dim shown = TabPages.Contains(page)
            If tab.Visible AndAlso Not shown Then
                Dim pos = 0
                For Each t In Tabs
                    If t Is tab Then Exit For
                    If t.Visible Then pos += 1
                Next
                _adding = True
                Try
                    TabPages.Insert(Math.Min(pos, TabPages.Count), page)
                Finally
                    _adding = False
                End Try
            ElseIf Not tab.Visible AndAlso shown Then
                TabPages.Remove(page)
            End If
        End Sub

        Friend Sub RemovePage(tab As UltraTab)
            If TabPages.Contains(tab.TabPage) Then TabPages.Remove(tab.TabPage)
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            Dim current = SelectedTab
            If current Is _previous Then Return
            Dim prev = _previous
            _previous = current
            RaiseEvent SelectedTabChanged(Me, New SelectedTabChangedEventArgs(current, prev))
        End Sub

        Protected Overrides Function CreateControlsInstance() As Control.ControlCollection
            Return New PageControls(Me)
        End Function

        ' Page controls join the TabControl through their tabs; the shared page stays aside.
        Private Class PageControls
            Inherits TabControl.ControlCollection

            Private ReadOnly _owner As UltraTabControl

            Public Sub New(owner As UltraTabControl)
                MyBase.New(owner)
                _owner = owner
            End Sub

            Public Overrides Sub Add(value As Control)
                ' Controls placed on the shared page therefore appear on no tab, whereas the real
                ' control shows them on every tab.
                If TypeOf value Is UltraTabSharedControlsPage Then Return
                If TypeOf value Is UltraTabPageControl AndAlso Not _owner._adding Then Return
                MyBase.Add(value)
            End Sub
        End Class

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
