' Stand-in for Infragistics.Win.Misc (UltraLabel, UltraGroupBox, UltraButton, UltraPanel), built on Label, GroupBox, Button and Panel.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win.Misc

    Public Enum GroupBoxViewStyle
        [Default] = 0
        Standard
        XP
        Office2003
        Office2007
        VisualStudio2005
        Windows
        Office2007Ribbon
    End Enum

    ' Keeps a control in step with an Appearance: applied when set and again whenever it changes.
    Friend Class AppearanceLink
        Private WithEvents _appearance As Appearance
        Private ReadOnly _apply As Action(Of Appearance)

        Public Sub New(apply As Action(Of Appearance))
            _apply = apply
        End Sub

        Public Property Appearance As Appearance
            Get
                If _appearance Is Nothing Then _appearance = New Appearance()
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value
                If value IsNot Nothing Then _apply(value)
            End Set
        End Property

        Private Sub Changed(sender As Object, e As EventArgs) Handles _appearance.Changed
            _apply(_appearance)
        End Sub

        ' The Windows Forms border that comes nearest an Infragistics border style.
        Public Shared Function Border(style As UIElementBorderStyle) As BorderStyle
            Select Case style
                Case UIElementBorderStyle.None, UIElementBorderStyle.Default : Return BorderStyle.None
                Case UIElementBorderStyle.Inset, UIElementBorderStyle.InsetSoft, UIElementBorderStyle.Raised,
                     UIElementBorderStyle.RaisedSoft, UIElementBorderStyle.WindowsVista : Return BorderStyle.Fixed3D
                Case Else : Return BorderStyle.FixedSingle
            End Select
        End Function
    End Class

    Public Class UltraLabel
        Inherits Label

        Private ReadOnly _link As AppearanceLink
        Private _borderInner As UIElementBorderStyle

        Public Sub New()
            _link = New AppearanceLink(AddressOf ApplyAppearance)
        End Sub

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property

        Private Sub ApplyAppearance(a As Appearance)
            a.ApplyTo(Me)
            TextAlign = a.GetContentAlignment(TextAlign)
            If a.ImageAsImage IsNot Nothing Then
                Image = a.ImageAsImage
                ImageAlign = ContentAlignment.MiddleLeft
            End If
        End Sub

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        Public Property BorderStyleInner As UIElementBorderStyle
            Get
                Return _borderInner
            End Get
            Set(value As UIElementBorderStyle)
                _borderInner = value
                BorderStyle = AppearanceLink.Border(value)
            End Set
        End Property

        Public Shadows Property Padding As Size
            Get
                Return New Size(MyBase.Padding.Left, MyBase.Padding.Top)
            End Get
            Set(value As Size)
                MyBase.Padding = New Padding(value.Width, value.Height, value.Width, value.Height)
            End Set
        End Property
    End Class

    Public Class UltraGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        Private ReadOnly _link As AppearanceLink

        Public Sub New()
            _link = New AppearanceLink(Sub(a) a.ApplyTo(Me))
        End Sub

        ''' <summary>
        ''' ViewStyle is only stored here; the box draws as a plain GroupBox whatever the value,
        ''' while the real control changes its look with it.
        ''' </summary>
        Public Property ViewStyle As GroupBoxViewStyle

        ' Without a header text the box keeps only its thin border, as the designers place a docked child at (2, 2).
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                If Text <> "" Then Return MyBase.DisplayRectangle
                Return New Rectangle(2, 2, Math.Max(0, Width - 4), Math.Max(0, Height - 4))
            End Get
        End Property

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraButton
        Inherits Button

        Private ReadOnly _link As AppearanceLink

        Public Sub New()
            _link = New AppearanceLink(AddressOf ApplyAppearance)
        End Sub

        ''' <summary>
        ''' ButtonStyle is only stored; the button keeps the Windows Forms look for any value,
        ''' unlike the real control, whose border and face follow it.
        ''' </summary>
        Public Property ButtonStyle As UIElementButtonStyle

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property

        Private Sub ApplyAppearance(a As Appearance)
            a.ApplyTo(Me)
            TextAlign = a.GetContentAlignment(TextAlign)
            If a.ImageAsImage IsNot Nothing Then Image = a.ImageAsImage
        End Sub
    End Class

    Public Class UltraPanel
        Inherits Panel

        Private ReadOnly _link As AppearanceLink

        Public Sub New()
            _link = New AppearanceLink(Sub(a) a.ApplyTo(Me))
        End Sub

        ' The panel itself holds the controls.
        Public ReadOnly Property ClientArea As Control
            Get
                ' Unlike the real UltraPanel, whose ClientArea is a separate control inside the
                ' panel's border, child controls added here sit straight on the panel.
                Return Me
            End Get
        End Property

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property
    End Class

End Namespace
