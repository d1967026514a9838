' Stand-in for the maker's framework part Link.Common.UI.General: its progress bar that shows a
' percentage or a text of its own over the bar.
Namespace Link.Common.UI.General

    Public Class ProgressBarWithCaption
        Inherits Control

        Public Enum ProgressBarDisplayText
            Percentage = 0
            CustomText = 1
        End Enum

        Private _maximum As Integer = 100
        Private _value As Integer

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property DisplayStyle As ProgressBarDisplayText

        Public Property CustomText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(value As Integer)
                _maximum = Math.Max(1, value)
                Invalidate()
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(value As Integer)
                _value = Math.Max(0, Math.Min(value, _maximum))
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim bounds As Rectangle = ClientRectangle
            e.Graphics.Clear(SystemColors.Control)
            Dim filled As New Rectangle(bounds.X, bounds.Y, CInt(bounds.Width * _value / _maximum), bounds.Height)
            e.Graphics.FillRectangle(Brushes.LightGreen, filled)
            ControlPaint.DrawBorder(e.Graphics, bounds, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            Dim caption As String = If(DisplayStyle = ProgressBarDisplayText.Percentage, String.Format("%{0}", CInt(100 * _value / _maximum)), CustomText)
            TextRenderer.DrawText(e.Graphics, caption, Font, bounds, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End Sub

    End Class

End Namespace
