Imports Link.Genel.eDefter.Utils
Imports Link.Common.Controls

' The log of book operations that the books' LogDocument writes into the company's journalLog
' table, newest first.
Public Class frmDefterLog

    Private Const WINDOW_TEXT As String = "e-Defter İşlem Kayıtları"

    ''' <summary>
    ''' Both the form load and the refresh button go through LoadDefterLog, so a refresh reruns the
    ''' whole query and rebinds the grid.
    ''' </summary>
    Private Sub frmDefterLog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadDefterLog()
    End Sub

    Private Sub toolRefresh_Click(sender As Object, e As EventArgs) Handles toolRefresh.Click
        LoadDefterLog()
    End Sub

    Private Sub LoadDefterLog()
        Try
            ' The whole table is read on each call, with no filter or paging. The column aliases
            ' here must match the column keys used for the captions below.
            Dim dtLog As DataTable = Generics.MuhasebeDal_Helper.ExecuteDataTable("SELECT CONVERT(DATETIME,postingDate-2) AS postingDate,documentId,entriesType,defterStep,messageType,errorNumber,message FROM journalLog ORDER BY postingDate DESC", "")
            grdListe.DataSource = dtLog
            ' The captions are set after binding because band 0's columns come from the bound
            ' table. A renamed query column makes its lookup fail and drops into the catch.
            With grdListe.DisplayLayout.Bands(0)
                .Columns("postingDate").Header.Caption = "Tarih"
                .Columns("documentId").Header.Caption = "Defter No"
                .Columns("entriesType").Header.Caption = "Defter Türü"
                .Columns("defterStep").Header.Caption = "İşlem"
                .Columns("messageType").Header.Caption = "Mesaj Tipi"
                .Columns("errorNumber").Header.Caption = "Hata No"
                .Columns("message").Header.Caption = "Açıklama"
            End With
        Catch ex As Exception
            ' If the query fails, the grid keeps its earlier rows. If a caption lookup fails, the
            ' new rows stay bound with only some captions set.
            LinkMessageBox.Show("İşlem kayıtları okunamadı! Hata: " & ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
