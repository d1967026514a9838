' Stand-in for Infragistics.Win's Appearance, FontData and the small shared enums of the Infragistics controls.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum HAlign
        [Default] = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Enum VAlign
        [Default] = 0
        Top = 1
        Middle = 2
        Bottom = 3
    End Enum

    Public Enum GradientStyle
        [Default] = 0
        None
        Vertical
        Horizontal
        BackwardDiagonal
        ForwardDiagonal
        Elliptical
        Rectangular
        Circular
        VerticalBump
        HorizontalBump
        GlassTop37
        GlassTop50
    End Enum

    Public Enum GradientAlignment
        [Default] = 0
        Element
        Form
        Client
        Container
    End Enum

    Public Enum Alpha
        [Default] = 0
        Opaque
        Transparent
        UseAlphaLevel
    End Enum

    Public Enum TextTrimming
        [Default] = 0
        None
        Character
        Word
        EllipsisCharacter
        EllipsisWord
        EllipsisPath
    End Enum

    Public Enum UIElementBorderStyle
        [Default] = 0
        None
        Solid
        Dashed
        Dotted
        Raised
        RaisedSoft
        Inset
        InsetSoft
        Rounded1
        Rounded4
        TwoColor
        WindowsVista
    End Enum

    Public Enum UIElementButtonStyle
        [Default] = 0
        Flat
        Borderless
        Button
        Button3D
        PopupBorderless
        PopupSoft
        ScenicRibbonButton
        VisualStudio2005Button
        WindowsXPCommandButton
        WindowsVistaButton
        WindowsSeven
        Office2003ToolbarButton
        Office2007ScrollbarButton
        Office2010Button
        Office2013Button
        Office2007RibbonButton
    End Enum

    Public Enum EmbeddableElementDisplayStyle
        [Default] = 0
        Standard
        Office2000
        OfficeXP
        Office2003
        Office2007
        VisualStudio2005
        WindowsVista
        ScenicRibbon
        Office2010
        Office2013
        System
    End Enum

    Public Enum HeaderStyle
        [Default] = 0
        Standard
        WindowsXPCommand
        XPThemed
        WindowsVista
        Office2010
    End Enum

    Public Enum DropDownStyle
        [Default] = 0
        DropDown
        DropDownList
    End Enum

    Public Enum AutoCompleteMode
        [Default] = 0
        None
        Append
        Suggest
        SuggestAppend
    End Enum

    Public Enum ToolTipImage
        [Default] = 0
        None
        [Error]
        Info
        Warning
        Question
        Application
    End Enum

    Public Class FontData
        Public Event Changed As EventHandler
        Private _bold, _italic, _underline As DefaultableBoolean
        Private _name As String
        Private _size As Single

        Public Property Bold As DefaultableBoolean
            Get
                Return _bold
            End Get
            Set(value As DefaultableBoolean)
                _bold = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Italic As DefaultableBoolean
            Get
                Return _italic
            End Get
            Set(value As DefaultableBoolean)
                _italic = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Underline As DefaultableBoolean
            Get
                Return _underline
            End Get
            Set(value As DefaultableBoolean)
                _underline = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property SizeInPoints As Single
            Get
                Return _size
            End Get
            Set(value As Single)
                _size = value : RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property BoldAsString As String
            Get
                Return _bold.ToString()
            End Get
            Set(value As String)
                Bold = CType([Enum].Parse(GetType(DefaultableBoolean), value, True), DefaultableBoolean)
            End Set
        End Property

        ' True when something differs from the base font.
        Public ReadOnly Property HasValues As Boolean
            Get
                Return _bold <> DefaultableBoolean.Default OrElse _italic <> DefaultableBoolean.Default OrElse
                    _underline <> DefaultableBoolean.Default OrElse
                    Not String.IsNullOrEmpty(_name) OrElse _size > 0
            End Get
        End Property

        ' The base font with what this FontData sets.
        Public Function Apply(baseFont As Font) As Font
            If baseFont Is Nothing OrElse Not HasValues Then Return baseFont
            Dim style = baseFont.Style
            style = Flag(style, FontStyle.Bold, _bold)
            style = Flag(style, FontStyle.Italic, _italic)
            style = Flag(style, FontStyle.Underline, _underline)
            Dim family = If(String.IsNullOrEmpty(_name), baseFont.FontFamily.Name, _name)
            Dim size = If(_size > 0, _size, baseFont.SizeInPoints)
            Try
                Return New Font(family, size, style, GraphicsUnit.Point)
            Catch ex As ArgumentException
                Return New Font(baseFont, style)
            End Try
        End Function

        Private Shared Function Flag(style As FontStyle, f As FontStyle, v As DefaultableBoolean) As FontStyle
            If v = DefaultableBoolean.True Then Return style Or f
            If v = DefaultableBoolean.False Then Return style And Not f
            Return style
        End Function
    End Class

    Public MustInherit Class AppearanceBase
        Public Event Changed As EventHandler
        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ' Keeps every property the designers set; the Windows Forms ones are applied by the owning controls
    ' through ApplyTo / Changed.
    Public Class Appearance
        Inherits AppearanceBase

        Private _backColor, _foreColor As Color
        Private _image As Object
        Private _textH As HAlign
        Private _textV As VAlign
        Private WithEvents _font As New FontData()

        Public Sub New()
        End Sub
        Public Sub New(key As String)
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Tag As Object

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value : OnChanged()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value : OnChanged()
            End Set
        End Property
        Public Property Image As Object
            Get
                Return _image
            End Get
            Set(value As Object)
                _image = value : OnChanged()
            End Set
        End Property
        Public Property TextHAlign As HAlign
            Get
                Return _textH
            End Get
            Set(value As HAlign)
                _textH = value : OnChanged()
            End Set
        End Property
        Public Property TextVAlign As VAlign
            Get
                Return _textV
            End Get
            Set(value As VAlign)
                _textV = value : OnChanged()
            End Set
        End Property
        Public Property TextHAlignAsString As String
            Get
                Return _textH.ToString()
            End Get
            Set(value As String)
                TextHAlign = CType([Enum].Parse(GetType(HAlign), value, True), HAlign)
            End Set
        End Property
        Public Property TextVAlignAsString As String
            Get
                Return _textV.ToString()
            End Get
            Set(value As String)
                TextVAlign = CType([Enum].Parse(GetType(VAlign), value, True), VAlign)
            End Set
        End Property
        Public ReadOnly Property FontData As FontData
            Get
                Return _font
            End Get
        End Property

        Private Sub FontChanged(sender As Object, e As EventArgs) Handles _font.Changed
            OnChanged()
        End Sub

        ' Stored only (drawing details Windows Forms controls don't have).
        Public Property BackColor2 As Color
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment
        Public Property BorderColor As Color
        Public Property BorderColor3DBase As Color
        Public Property BorderAlpha As Alpha
        Public Property ForegroundAlpha As Alpha
        Public Property ThemedElementAlpha As Alpha
        Public Property ImageHAlign As HAlign
        Public Property ImageVAlign As VAlign
        Public Property TextTrimming As TextTrimming
        Public Property Cursor As Cursor

        ' The image as a picture: an Image, or Nothing for a key or index no image list gives.
        Public ReadOnly Property ImageAsImage As Image
            Get
                Return TryCast(_image, Image)
            End Get
        End Property

        ' The alignment Windows Forms uses for this appearance's text.
        Public Function GetContentAlignment(fallback As ContentAlignment) As ContentAlignment
            If _textH = HAlign.Default AndAlso _textV = VAlign.Default Then Return fallback
            Dim h = If(_textH = HAlign.Default, HAlignOf(fallback), _textH)
            Dim v = If(_textV = VAlign.Default, VAlignOf(fallback), _textV)
            Dim col = If(h = HAlign.Left, 0, If(h = HAlign.Center, 1, 2))
            Dim row = If(v = VAlign.Top, 0, If(v = VAlign.Middle, 1, 2))
            Return CType(1 << (row * 4 + col), ContentAlignment)
        End Function

        Private Shared Function HAlignOf(a As ContentAlignment) As HAlign
            Select Case a
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft : Return HAlign.Left
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter : Return HAlign.Center
                Case Else : Return HAlign.Right
            End Select
        End Function

        Private Shared Function VAlignOf(a As ContentAlignment) As VAlign
            Select Case a
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight : Return VAlign.Top
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight : Return VAlign.Middle
                Case Else : Return VAlign.Bottom
            End Select
        End Function

        ' Applies colours and font to a Windows Forms control (what is not set is left as it is).
        Public Sub ApplyTo(c As Control)
            If c Is Nothing Then Return
            If Not _backColor.IsEmpty Then c.BackColor = _backColor
            If Not _foreColor.IsEmpty Then c.ForeColor = _foreColor
            If _font.HasValues Then c.Font = _font.Apply(c.Font)
        End Sub

        ' Applies colours, font and alignment to a DataGridView cell style.
        Public Sub ApplyTo(style As DataGridViewCellStyle, baseFont As Font)
            If style Is Nothing Then Return
            If Not _backColor.IsEmpty Then style.BackColor = _backColor
            If Not _foreColor.IsEmpty Then style.ForeColor = _foreColor
            If _font.HasValues Then style.Font = _font.Apply(If(style.Font, baseFont))
            If _textH <> HAlign.Default OrElse _textV <> VAlign.Default Then
                Dim fb = If(style.Alignment = DataGridViewContentAlignment.NotSet, DataGridViewContentAlignment.MiddleLeft, style.Alignment)
                style.Alignment = CType(GetContentAlignment(CType(fb, ContentAlignment)), DataGridViewContentAlignment)
            End If
        End Sub
    End Class

End Namespace
