' Handles the fill-table toolbar command: it works out a start and end date, passes them with the
' branch code to FillBalanceDataToTable, and reports success or the exception's message in a
' message box.
Imports Link.Common.Controls

Partial Class frmMizan
    Inherits System.Windows.Forms.Form

    Private Sub toolFillTable_Click(sender As Object, e As EventArgs) Handles toolFillTable.Click
        Dim basTar As Date = dteBasTar.DateTime.Date
        Dim bitTar As Date = dteBitTar.DateTime.Date
        Dim rowIndex As Integer
        ' When _nType is 1 the range is the selected row's month (cell 2 is the year, cell 1 the
        ' month), e.g. 2024 and 2 give days 1 through 29. When it is 2 the range runs from the
        ' first row's month to the end of the selected row's month. Any other value keeps the
        ' editor dates.
        If _nType = 1 Then
            basTar = New Date(CInt(cboDefterDonem.SelectedRow.Cells(2).Value), CInt(cboDefterDonem.SelectedRow.Cells(1).Value), 1)
            bitTar = New Date(CInt(cboDefterDonem.SelectedRow.Cells(2).Value), CInt(cboDefterDonem.SelectedRow.Cells(1).Value), Date.DaysInMonth(CInt(cboDefterDonem.SelectedRow.Cells(2).Value), CInt(cboDefterDonem.SelectedRow.Cells(1).Value)))
        ElseIf _nType = 2 Then
            rowIndex = cboDefterDonem.SelectedRow.Index
            basTar = New Date(CInt(cboDefterDonem.Rows(0).Cells(2).Value), CInt(cboDefterDonem.Rows(0).Cells(1).Value), 1)
            bitTar = New Date(CInt(cboDefterDonem.Rows(rowIndex).Cells(2).Value), CInt(cboDefterDonem.Rows(rowIndex).Cells(1).Value), Date.DaysInMonth(CInt(cboDefterDonem.Rows(rowIndex).Cells(2).Value), CInt(cboDefterDonem.Rows(rowIndex).Cells(1).Value)))
        End If
        Try
            ' The -1L arguments are passed as they stand, and any exception is caught below.
            FillBalanceDataToTable(basTar, bitTar, _subeKodu, -1L, -1L)
            LinkMessageBox.Show("Aktarım tamamlandı.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            LinkMessageBox.Show("Aktarım işleminde hata oluştu!" & vbCrLf & vbCrLf & ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
