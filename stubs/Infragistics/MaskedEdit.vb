' Stand-in for Infragistics.Win.UltraWinMaskedEdit (UltraMaskedEdit), built on MaskedTextBox.
Imports System.Windows.Forms
Imports Infragistics.Win.Misc

Namespace Infragistics.Win.UltraWinMaskedEdit

    ''' <summary>
    ''' Imitates the Infragistics masked editor on a WinForms MaskedTextBox by translating
    ''' Infragistics masks into MaskedTextBox syntax and mapping each mask mode onto a
    ''' TextMaskFormat, which GetText sets only for the one read.
    ''' </summary>
    Public Enum MaskMode
        Raw = 0
        IncludeLiterals = 1
        IncludePromptChars = 2
        IncludeBoth = 3
    End Enum

    Public Enum EditAsType
        UseSpecifiedMask = 0
        [Integer]
        [Double]
        [Date]
        Time
        [String]
        Currency
        OverrideMaskMode
        OverrideMaskModeAlways
    End Enum

    Public Enum MaskedEditTabNavigation
        NextSection = 0
        NextControl
    End Enum

    Public Class UltraMaskedEdit
        Inherits MaskedTextBox

        Private _inputMask As String = ""
        Private ReadOnly _link As AppearanceLink

        Public Sub New()
            _link = New AppearanceLink(Sub(a) a.ApplyTo(Me))
        End Sub

        ''' <summary>
        ''' These four properties are only stored in this stub and change nothing, whereas
        ''' Infragistics applies them to editing and layout.
        ''' </summary>
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property EditAs As EditAsType
        Public Property NonAutoSizeHeight As Integer
        Public Property TabNavigation As MaskedEditTabNavigation

        Public Property Appearance As Appearance
            Get
                Return _link.Appearance
            End Get
            Set(value As Appearance)
                _link.Appearance = value
            End Set
        End Property

        ' Infragistics mask characters in the MaskedTextBox's language: # a digit, n/9 an optional digit,
        ' A/a letters or digits, & any character; the rest are literals.
        Public Property InputMask As String
            Get
                Return _inputMask
            End Get
            Set(value As String)
                _inputMask = If(value, "")
                Dim sb As New System.Text.StringBuilder()
                For Each c In _inputMask
                    Select Case c
                        Case "#"c : sb.Append("0"c)
                        Case "n"c, "9"c : sb.Append("9"c)
                        Case "A"c, "a"c, "&"c, "C"c, "<"c, ">"c : sb.Append(c)
                        Case "0"c, "L"c, "?"c, "\"c, "."c, ","c, ":"c, "/"c, "$"c, "|"c : sb.Append("\"c).Append(c)
                        Case Else : sb.Append(c)
                    End Select
                Next
                Mask = sb.ToString()
            End Set
        End Property

        ' A click past what was typed puts the caret right after it, where the next character goes; Mono's
        ' box leaves it where clicked, and takes nothing typed beyond the end.
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim typed = MaskedTextProvider.LastAssignedPosition + 1
            If SelectionLength = 0 AndAlso SelectionStart > typed Then SelectionStart = typed
        End Sub

        Public Function GetText(mode As MaskMode) As String
            Dim old = TextMaskFormat
            TextMaskFormat = If(mode = MaskMode.Raw, MaskFormat.ExcludePromptAndLiterals,
                             If(mode = MaskMode.IncludeLiterals, MaskFormat.IncludeLiterals,
                             If(mode = MaskMode.IncludePromptChars, MaskFormat.IncludePrompt, MaskFormat.IncludePromptAndLiterals)))
            Try
                Return MyBase.Text
            Finally
                TextMaskFormat = old
            End Try
        End Function

        ' The raw text (no literals or prompts).
        Public Property Value As Object
            Get
                Return GetText(MaskMode.Raw).Trim()
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse TypeOf value Is DBNull, "", value.ToString())
            End Set
        End Property
    End Class

End Namespace
