' Stand-in for Infragistics.Win.UltraWinToolTip (UltraToolTipManager, UltraToolTipInfo), built on ToolTip.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Infragistics.Win.UltraWinToolTip

    Public Class UltraToolTipInfo
        Public Sub New()
        End Sub

        Public Sub New(toolTipText As String, toolTipImage As ToolTipImage, toolTipTitle As String, enabled As DefaultableBoolean)
            Me.ToolTipText = toolTipText
            Me.ToolTipImage = toolTipImage
            Me.ToolTipTitle = toolTipTitle
            Me.Enabled = enabled
        End Sub

        Public Property ToolTipText As String
        ''' <summary>
        ''' ToolTipImage and ToolTipTitle are only stored in this stub and the plain ToolTip shows
        ''' neither, unlike Infragistics, which draws the image and the title in the tip.
        ''' </summary>
        Public Property ToolTipImage As ToolTipImage
        Public Property ToolTipTitle As String
        Public Property Enabled As DefaultableBoolean
    End Class

    ' Shows each control's tip text; the text is read when the tip shows, so later changes count.
    Public Class UltraToolTipManager
        Inherits Component

        Private ReadOnly _tip As New ToolTip()
        Private ReadOnly _infos As New Dictionary(Of Control, UltraToolTipInfo)

        Public Sub New()
            AddHandler _tip.Popup, AddressOf OnPopup
        End Sub

        Public Sub New(container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property ContainingControl As ContainerControl

        Public Sub SetUltraToolTip(control As Control, info As UltraToolTipInfo)
            If control Is Nothing Then Return
            If info Is Nothing Then
                _infos.Remove(control)
                _tip.SetToolTip(control, Nothing)
                Return
            End If
            _infos(control) = info
            _tip.SetToolTip(control, If(info.ToolTipText, " "))
        End Sub

        Public Function GetUltraToolTip(control As Control) As UltraToolTipInfo
            Dim info As UltraToolTipInfo = Nothing
            If Not _infos.TryGetValue(control, info) Then
                info = New UltraToolTipInfo()
                SetUltraToolTip(control, info)
            End If
            Return info
        End Function

        Private Sub OnPopup(sender As Object, e As PopupEventArgs)
            Dim info As UltraToolTipInfo = Nothing
            If e.AssociatedControl Is Nothing OrElse Not _infos.TryGetValue(e.AssociatedControl, info) Then Return
            If info.Enabled = DefaultableBoolean.False OrElse String.IsNullOrEmpty(info.ToolTipText) Then
                e.Cancel = True
            ElseIf _tip.GetToolTip(e.AssociatedControl) <> info.ToolTipText Then
                _tip.SetToolTip(e.AssociatedControl, info.ToolTipText)
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
