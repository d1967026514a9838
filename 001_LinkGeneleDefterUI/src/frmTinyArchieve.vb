''' <summary>
''' Dialog that fills year and month choices on load and tells its caller OK or Cancel through
''' DialogResult, closing itself either way.
''' </summary>
Public Class frmTinyArchieve

    Private Sub frmTinyArchieve_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Years run from 2014 up to the current clock year, so the list gains one entry each new
        ' year.
        For i As Integer = 2014 To DateTime.Now.Year
            cboYear.Items.Add(i, i.ToString())
        Next
        For i As Integer = 1 To 12
            cboMonth.Items.Add(i, i.ToString())
        Next
    End Sub

    Private Sub toolOk_Click(sender As Object, e As EventArgs) Handles toolOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub toolCancel_Click(sender As Object, e As EventArgs) Handles toolCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
