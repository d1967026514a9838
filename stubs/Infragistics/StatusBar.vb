' Stand-in for Infragistics.Win.UltraWinStatusBar (UltraStatusBar with keyed UltraStatusPanels), built on StatusStrip.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinStatusBar

    Public Enum PanelSizingMode
        [Default] = 0
        Fixed
        Automatic
        Adjustable
        Spring
    End Enum

    Public Enum PanelStyle
        [Default] = 0
        Text
        AutoStatusText
        Button
        StateButton
        [Date]
        Time
        LongDate
        Progress
        KeyState
        MDIList
        ControlContainer
        Marquee
    End Enum

    Public Enum KeyState
        CAPSLOCK = 0
        NUMLOCK
        SCROLLLOCK
        INSERT
    End Enum

    Public Enum ViewStyle
        [Default] = 0
        Standard
        Office2003
        VisualStudio2005
        Office2007
        Office2010
    End Enum

    Public Class KeyStateInfo
        Public Property Key As KeyState
    End Class

    Public Class UltraStatusPanel
        Private _text As String
        Friend Item As ToolStripItem

        Public Property Key As String
        Public Property Tag As Object
        Public Property Appearance As New Appearance()
        Public Property SizingMode As PanelSizingMode
        Public Property Style As PanelStyle
        Public Property Width As Integer
        Public ReadOnly Property KeyStateInfo As New KeyStateInfo()

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                If Item IsNot Nothing AndAlso Style <> PanelStyle.Progress Then Item.Text = value
            End Set
        End Property

        Friend Function CreateItem() As ToolStripItem
            Select Case Style
                Case PanelStyle.Progress
                    Item = New ToolStripProgressBar()
                Case PanelStyle.KeyState
                    ' KeyState panels read the key state once, when the item is built, and do not
                    ' follow later key presses, unlike the real panel, which tracks them.
                    Dim name = {"CAPS", "NUM", "SCRL", "INS"}(CInt(KeyStateInfo.Key))
                    Item = New ToolStripStatusLabel(name)
                    Try
                        Item.Enabled = Control.IsKeyLocked({Keys.CapsLock, Keys.NumLock, Keys.Scroll, Keys.Insert}(CInt(KeyStateInfo.Key)))
                    Catch ex As Exception
                    End Try
                ' Date and time panels show the value at creation and are not refreshed
                ' afterwards, while the real Time panel keeps the clock current.
                Case PanelStyle.LongDate, PanelStyle.Date
                    Item = New ToolStripStatusLabel(If(Style = PanelStyle.LongDate, Date.Today.ToLongDateString(), Date.Today.ToShortDateString()))
                Case PanelStyle.Time
                    Item = New ToolStripStatusLabel(Date.Now.ToShortTimeString())
                ' Button, StateButton, Marquee, MDIList, ControlContainer and AutoStatusText
                ' panels all become plain labels here.
                Case Else
                    Item = New ToolStripStatusLabel(If(_text, "")) With {.Image = Appearance.ImageAsImage, .ImageAlign = ContentAlignment.MiddleLeft}
            End Select
            If TypeOf Item Is ToolStripStatusLabel Then
                Dim l = DirectCast(Item, ToolStripStatusLabel)
                l.Spring = (SizingMode = PanelSizingMode.Spring)
                l.TextAlign = ContentAlignment.MiddleLeft
                If Not Appearance.ForeColor.IsEmpty Then l.ForeColor = Appearance.ForeColor
            End If
            If Width > 0 AndAlso SizingMode <> PanelSizingMode.Spring Then
                Item.AutoSize = False
                Item.Width = Width
            End If
            Item.Tag = Me
            Return Item
        End Function
    End Class

    Public Class UltraStatusPanelsCollection
        Inherits KeyedItems(Of UltraStatusPanel)

        Protected Overrides Function KeyOf(item As UltraStatusPanel) As String
            Return item.Key
        End Function

        Private ReadOnly _owner As UltraStatusBar

        Friend Sub New(owner As UltraStatusBar)
            _owner = owner
        End Sub

        Public Overloads Function Add(key As String) As UltraStatusPanel
            Dim p As New UltraStatusPanel() With {.Key = key}
            Add(p)
            Return p
        End Function

        Public Sub AddRange(panels As UltraStatusPanel())
            For Each p In panels
                Add(p)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As UltraStatusPanel)
            MyBase.InsertItem(index, item)
            _owner.Rebuild()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _owner.Rebuild()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _owner.Rebuild()
        End Sub
    End Class

    Public Class PanelClickEventArgs
        Inherits EventArgs
        Public Sub New(panel As UltraStatusPanel, button As MouseButtons)
            Me.Panel = panel
            Me.Button = button
        End Sub
        Public ReadOnly Property Panel As UltraStatusPanel
        Public ReadOnly Property Button As MouseButtons
    End Class

    Public Delegate Sub PanelClickEventHandler(sender As Object, e As PanelClickEventArgs)

    Public Class UltraStatusBar
        Inherits StatusStrip
        Implements ISupportInitialize

        Public Event PanelClick As PanelClickEventHandler
        Public Event PanelDoubleClick As PanelClickEventHandler

        Public Sub New()
            Panels = New UltraStatusPanelsCollection(Me)
            Dock = DockStyle.Bottom
            AutoSize = False
            Height = 23
        End Sub

        Public ReadOnly Property Panels As UltraStatusPanelsCollection
        Public Property ViewStyle As ViewStyle

        Friend Sub Rebuild()
            Items.Clear()
            For Each p In Panels
                Dim item = p.CreateItem()
                ' Button is always Left here, whichever mouse button was used.
                AddHandler item.Click, Sub(s, e) RaiseEvent PanelClick(Me, New PanelClickEventArgs(p, MouseButtons.Left))
                AddHandler item.DoubleClick, Sub(s, e) RaiseEvent PanelDoubleClick(Me, New PanelClickEventArgs(p, MouseButtons.Left))
                item.DoubleClickEnabled = True
                Items.Add(item)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
