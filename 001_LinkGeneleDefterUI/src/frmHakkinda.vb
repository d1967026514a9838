' About dialog that takes the company name from the third "##"-separated part of
' ApplicationDescription, shows a version, and closes on a label or form click or on the first
' timer tick.
Imports Link.Common.Utils.Generics

Public Class frmHakkinda
    Public ShowViaSplashScreen As Boolean = False
    ''' <summary>
    ''' Timer1.Tick shares this handler, so stopping the timer first keeps it from firing again once
    ''' the form closes.
    ''' </summary>
    Private Sub frmSplash_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click, Timer1.Tick, lblCompanyName.Click, lblVersion.Click, lblLicencesText.Click, lblLicences.Click, lblUyari.Click
        Timer1.Stop()
        Me.Close()
    End Sub

    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim s As String = ApplicationDescription
        Dim sa As String = s

        ' Empty parts are dropped, so "a##b##c" gives arr(2) = "c", but "a####c" gives only two
        ' parts and falls back to ProductName.
        Dim arr() As String = sa.Split(New String() {"##"}, StringSplitOptions.RemoveEmptyEntries)

        If arr.Length > 2 Then
            lblCompanyName.Text = arr(2)
        Else
            lblCompanyName.Text = My.Application.Info.ProductName
        End If


        ' The flag passed to GetVersion depends on whether the form was opened as a splash screen.
        If Not ShowViaSplashScreen Then
            lblVersion.Text = DefterFactory.GetVersion(True)
        Else
            lblVersion.Text = DefterFactory.GetVersion(False)
        End If

        Timer1.Start()

        MyBase.Text = "Hakkında"

    End Sub

End Class
