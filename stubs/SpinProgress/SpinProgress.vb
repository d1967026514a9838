' Stand-in for the SpinProgress control: a ring of segments, one of them lit, turning while the control is visible.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace SpinProgress

    Public Class SpinProgress
        Inherits UserControl

        Private Const SegmentCount As Integer = 12
        Private WithEvents _timer As New Timer With {.Interval = 100}
        Private _active As Integer

        ' The lit segment moves by this many segments a tick.
        Public Property TransistionSegment As Integer = 1
        ' When set, the segment behind the lit one is drawn half lit.
        Public Property BehindTransistionSegmentIsActive As Boolean

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            Size = New Size(40, 40)
        End Sub

        Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
            MyBase.OnVisibleChanged(e)
            _timer.Enabled = Visible AndAlso Not DesignMode
        End Sub

        Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
            _active = (_active + Math.Max(1, TransistionSegment)) Mod SegmentCount
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            Dim r As Single = Math.Min(Width, Height) / 2.0F
            Dim c As New PointF(Width / 2.0F, Height / 2.0F)
            For i As Integer = 0 To SegmentCount - 1
                Dim a As Double = i * 2 * Math.PI / SegmentCount
                Dim color As Color = Color.LightGray
                If i = _active Then
                    color = Color.DimGray
                ElseIf BehindTransistionSegmentIsActive AndAlso i = (_active - 1 + SegmentCount) Mod SegmentCount Then
                    color = Color.Gray
                End If
                Using pen As New Pen(color, Math.Max(2.0F, r / 5))
                    pen.StartCap = LineCap.Round : pen.EndCap = LineCap.Round
                    e.Graphics.DrawLine(pen, c.X + CSng(Math.Cos(a) * r * 0.5), c.Y + CSng(Math.Sin(a) * r * 0.5),
                                        c.X + CSng(Math.Cos(a) * r * 0.85), c.Y + CSng(Math.Sin(a) * r * 0.85))
                End Using
            Next
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
