' Queries a web service for batch status over every combination of entry types, years, months, a
' certificate number range and ID lengths, and lists each result in a grid as it arrives. Load
' builds the result table and fills the year and month boxes. The Ok click resolves the smart card
' PIN and then starts a worker thread. On that thread the service reports each row through
' GIBServiceFinishedProcess, which moves to the UI thread to update the progress bar, text boxes
' and the grid's table. Cancel aborts the worker, and the Excel export writes out whatever the
' grid holds.
Imports Link.Genel.eDefter.UI
Imports System.Threading
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinTabControl
Imports Link.Common.Admin
Imports Link.Common.Controls
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.Signature
Namespace Global.Link.Genel.eDefter.UI
Public Class frmTinyGetBatchStatus
    ''' <summary>
    ''' Set by the Ok click before the worker starts; the worker only reads it, to build the web
    ''' service.
    ''' </summary>
    Private _smartCardPin As String = String.Empty
    ''' <summary>
    ''' Kept so that Cancel can abort the running query. It is cleared only by Cancel, and each Ok
    ''' click replaces it.
    ''' </summary>
    Private _th As System.Threading.Thread
    ''' <summary>
    ''' Created once in Load and never emptied, so rows from earlier runs stay in it and show again
    ''' when the first callback of a new run rebinds the grid.
    ''' </summary>
    Private _dtListe As DataTable


    Public Sub New()
        InitializeComponent()
        ' The worker thread reads the input boxes directly; its writes to the controls and the
        ' grid are made on the UI thread. This turns off the cross-thread check on those reads.
        CheckForIllegalCrossThreadCalls = False
    End Sub

    ''' <summary>
    ''' Becomes True on the first result row, so the saved layout and the column captions are
    ''' applied once per form instance.
    ''' </summary>
    Private bGridDesignFlag As Boolean = False
    ''' <summary>
    ''' Used only by the export button to copy the grid into a worksheet.
    ''' </summary>
    Public WithEvents expExcel As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter

    ''' <summary>
    ''' The column order must match the service's result rows, because GIBServiceFinishedProcess
    ''' copies values by index. Columns added by name alone are String-typed, so every value is
    ''' stored as text.
    ''' </summary>
    Private Sub GenerateDataTable()
        _dtListe = New DataTable
        _dtListe.Columns.Add("counter")
        _dtListe.Columns.Add("entryType")
        _dtListe.Columns.Add("uniqueIDNumericLength")
        _dtListe.Columns.Add("paketKimligi")
        _dtListe.Columns.Add("durumKodu")
        _dtListe.Columns.Add("durumAciklama")
        _dtListe.Columns.Add("year")
        _dtListe.Columns.Add("month")
        _dtListe.Columns.Add("getBatchStatusTimeSpan")
        _dtListe.Columns.Add("beratCount")
    End Sub
    Private Sub frmTinyGetBatchStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GenerateDataTable()
        ' The boxes keep their designer values unless the journal, its document info and the
        ' period start are all present. A period starting in March 2015 gives "2015" and "3".
        If Not IsNothing(Generics.JournalObject) AndAlso
            Not IsNothing(Generics.JournalObject.Document_Info) AndAlso
            Not IsNothing(Generics.JournalObject.Document_Info.PeriodCoveredStart) Then

            txtYears.Text = Generics.JournalObject.Document_Info.PeriodCoveredStart.Year.ToString()
            txtMonths.Text = Generics.JournalObject.Document_Info.PeriodCoveredStart.Month.ToString()
        End If

    End Sub

    Private Sub toolOk_Click(sender As Object, e As EventArgs) Handles toolOk.Click
        ' Without an identifier the service cannot be built, so the click stops before any PIN
        ' lookup.
        If String.IsNullOrEmpty(Generics.JournalObject.Entity_Information.XbrlIdentifier) Then
            LinkMessageBox.Show(Me, "VKN boş olamaz!", "Uyarı!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The PIN is taken from the signer first, then from the prompt procedure, and finally from
        ' the sign server.
        If String.IsNullOrWhiteSpace(Generics.JournalObject.XadesSigner.smartCardPin) Then
            _smartCardPin = Generics.JournalObject.SmartCardPinProc.Invoke()
        Else
            _smartCardPin = Generics.JournalObject.XadesSigner.smartCardPin
        End If

        ' The sign server is asked only when an address is configured and no PIN has been found
        ' yet.
        If Not String.IsNullOrEmpty(Generics.JournalObject.SignServerAddress) AndAlso
           String.IsNullOrEmpty(_smartCardPin) Then
            Dim bSignServerStarted As Boolean = False
            Dim sMessage As String = String.Empty
            Dim sSmartCardPin As String = String.Empty

            bSignServerStarted = SignService.Initialize(Generics.JournalObject.SignServerAddress)
            ' This exception leaves the click handler, so the worker is never started.
            If Not bSignServerStarted Then Throw New DefterException(eErrorCode.SignServiceNotFound, """" & Generics.JournalObject.SignServerAddress & """ için imza sunucusuna bağlanılamadı!")

            sSmartCardPin = SignService.ReadPINFromService(Generics.JournalObject.Entity_Information.XbrlIdentifier, sMessage)

            If Not String.IsNullOrEmpty(sSmartCardPin) Then
                _smartCardPin = Tools.DencryptText(sSmartCardPin).ToString() 'pin sifreli geliyor cozulmesi gerekli

                If Not IsNothing(Generics.JournalObject.XadesSigner) Then
                    ' Storing the PIN on the signer means a later click takes the first branch and
                    ' skips the service.
                    Generics.JournalObject.XadesSigner.smartCardPin = _smartCardPin
                End If
            End If
        End If

        ' The worker is started only with a non-blank PIN.
        If String.IsNullOrWhiteSpace(_smartCardPin) Then
            LinkMessageBox.Show(Me, "Akıllı kart pin numarası girilmemiş!", "Uyarı!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The Ok button is disabled and the previous results are cleared before the worker starts.
        ' tmpGetBatchStatus enables the button again when the service call returns or fails.
        StartProcess()
        _th = New Thread(AddressOf tmpGetBatchStatus)
        _th.Start()
    End Sub
    Private Sub toolCancel_Click(sender As Object, e As EventArgs) Handles toolCancel.Click
        ' Abort is attempted while the thread is alive, also while it waits for the UI thread. The
        ' form closes with Cancel in every case.
        If Not IsNothing(_th) AndAlso _th.IsAlive Then
            _th.Abort()
            _th = Nothing
        End If
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub tmpGetBatchStatus()
        Dim dtListe As DataTable
        Dim failure As Exception = Nothing
        Try
            ' The service receives the callback and calls it on this thread once for each
            ' combination it queries.
            Dim ws As Link.Genel.eDefter.Utils.WebService = New Link.Genel.eDefter.Utils.WebService(Generics.JournalObject.Entity_Information.XbrlIdentifier, _smartCardPin, AddressOf GIBServiceFinishedProcess)
            ' The bar's maximum is the number of combinations queried: types × years × months ×
            ' certificate range × ID lengths. With the designer defaults "YB,KB", "2014", "9", 1 to 3
            ' and "6" it is 2 × 1 × 1 × 3 × 1 = 6. CInt throws if the start or end box is not a
            ' number, and the error is shown below.
            Dim maximum As Integer = _
                txtEntrieTypes.Text.Split(","c).Length * _
                txtYears.Text.Split(","c).Length * _
                txtMonths.Text.Split(","c).Length * _
                (CInt(txtBeratEnd.Text) - CInt(txtBeratStart.Text) + 1) * _
                txtUniqueIDNumericLengths.Text.Split(","c).Length
            ' The maximum must be set before the first callback writes ProgressBar1.Value.
            OnUiThread(Sub() ProgressBar1.Maximum = maximum)

            ' This call blocks until every combination is done. The form gets its results through
            ' the callback, one row at a time, and not from the returned table.
            dtListe = ws.getBatchStatus_WithinGivenPeriod(txtEntrieTypes.Text.Split(","c),
                                                                      txtYears.Text.Split(","c),
                                                                      txtMonths.Text.Split(","c),
                                                                      CInt(txtBeratStart.Text),
                                                                      CInt(txtBeratEnd.Text),
                                                                      txtUniqueIDNumericLengths.Text.Split(","c))
        Catch ex As ThreadAbortException
            ' Cancel aborted the thread and closes the form: nothing is shown, and the abort ends
            ' the thread at the end of this block.
        Catch ex As Exception
            ' Shown below, outside the Catch, where a Cancel's abort is not held back.
            failure = ex
        End Try

        ' Runs after a finished or failed query, but not after an abort, which ends the thread
        ' first. Invoke makes the worker wait until this has run.
        OnUiThread(Sub()
                       If failure IsNot Nothing Then LinkMessageBox.Show(Me, failure.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                       toolOk.Enabled = True
                       ProgressBar1.Cursor = Cursors.Default
                   End Sub)
    End Sub

    ' Runs the action on the UI thread when called from the worker, else directly.
    Private Sub OnUiThread(action As MethodInvoker)
        ' Invoke is synchronous, so the caller resumes only after the action has finished on the
        ' UI thread.
        If Me.InvokeRequired Then Me.Invoke(action) Else action()
    End Sub


    ''' <summary>
    ''' The counter column drives the progress display. For the third of six combinations, the bar
    ''' is set to 3 and the text reads "3 / 6".
    ''' </summary>
    Private Sub GIBServiceFinishedProcess(sender As DataRow, completed As Boolean)
        ' The service calls back on the worker thread; the controls and the grid's table are
        ' updated on the UI thread, while the worker waits.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of DataRow, Boolean)(AddressOf GIBServiceFinishedProcess), sender, completed)
            Return
        End If
        txtPackageID.Text = sender.Item("paketKimligi").ToString()
        txtDurumKodu.Text = sender.Item("durumKodu").ToString()
        txtAciklama.Text = sender.Item("durumAciklama").ToString()
        ProgressBar1.Value = CInt(sender.Item("counter").ToString())
        txtRemaining.Text = sender.Item("counter").ToString() & " / " & ProgressBar1.Maximum.ToString()
        txtGetBatchStatusTime.Text = sender.Item("getBatchStatusTimeSpan").ToString()

        ' Values are copied into a new row of the form's own table, so the grid never holds the
        ' service's row.
        Dim row As DataRow = _dtListe.NewRow
        For i As Integer = 0 To _dtListe.Columns.Count - 1
            row(i) = sender.Item(i)
        Next
        _dtListe.Rows.Add(row)

        ' Rebinding on every row restores the binding that StartProcess cleared, and the grid then
        ' shows the new row.
        grdListe.DataSource = _dtListe

        If bGridDesignFlag = False Then
            bGridDesignFlag = True
            ' The saved layout is loaded first, so the captions, widths and alignments set below
            ' take precedence for these ten columns.
            LoadGridLayout(Me, grdListe)
            With grdListe.DisplayLayout.Bands(0)
                .Columns("counter").Header.Caption = "#"
                .Columns("counter").Width = 25
                .Columns("counter").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

                .Columns("entryType").Header.Caption = "Tip"
                .Columns("entryType").Width = 40
                .Columns("entryType").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

                .Columns("uniqueIDNumericLength").Header.Caption = "Hane"
                .Columns("uniqueIDNumericLength").Width = 40
                .Columns("uniqueIDNumericLength").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

                .Columns("paketKimligi").Header.Caption = "Paket ID"
                .Columns("paketKimligi").Width = 140
                .Columns("paketKimligi").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

                .Columns("durumKodu").Header.Caption = "Kod"
                .Columns("durumKodu").Width = 100
                .Columns("durumKodu").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

                .Columns("durumAciklama").Header.Caption = "Açıklama"
                .Columns("durumAciklama").Width = 180
                .Columns("durumAciklama").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

                .Columns("year").Header.Caption = "Yıl"
                .Columns("year").Width = 40
                .Columns("year").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

                .Columns("month").Header.Caption = "Ay"
                .Columns("month").Width = 40
                .Columns("month").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

                .Columns("getBatchStatusTimeSpan").Header.Caption = "Süre"
                .Columns("getBatchStatusTimeSpan").Width = 50
                .Columns("getBatchStatusTimeSpan").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

                .Columns("beratCount").Header.Caption = "DocID"
                .Columns("beratCount").Width = 60
                .Columns("beratCount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

            End With

            ' Columns are then scaled together to fill the grid's width.
            grdListe.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        End If
    End Sub
    ''' <summary>
    ''' Runs on the UI thread before the worker exists, so it touches the controls directly. It
    ''' leaves the time box and the table itself untouched.
    ''' </summary>
    Private Sub StartProcess()
        toolOk.Enabled = False
        ProgressBar1.Value = 0
        ProgressBar1.Cursor = Cursors.WaitCursor
        txtPackageID.Text = String.Empty
        txtDurumKodu.Text = String.Empty
        txtAciklama.Text = String.Empty
        txtRemaining.Text = String.Empty
        grdListe.DataSource = Nothing
    End Sub
    Private Sub toolExportToExcel_Click(sender As Object, e As EventArgs) Handles toolExportToExcel.Click
        Dim dlgSave As New SaveFileDialog
        dlgSave.Filter = "Excel Dosyaları | *.xls"
        If dlgSave.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim sPath As String = dlgSave.FileName
            Dim oWorkbook As New Workbook

            ' A workbook in its default format has a row limit. When the grid reaches it, the
            ' format switches to Excel2007 and the chosen name gets an .xlsx extension in the same
            ' folder.
            If grdListe.Rows.Count >= Workbook.GetMaxRowCount(oWorkbook.CurrentFormat) Then
                oWorkbook.SetCurrentFormat(WorkbookFormat.Excel2007)
                sPath = IO.Path.Combine(IO.Path.GetDirectoryName(sPath), IO.Path.GetFileNameWithoutExtension(sPath) & ".xlsx")
            End If

            ' The sheet takes its name from the selected tab's text.
            Dim oSheet As Worksheet = oWorkbook.Worksheets.Add(tbDefs.SelectedTab.Text)

            ' The exporter returns the workbook it filled, which is the one saved below.
            oWorkbook = Me.expExcel.Export(grdListe, oSheet, 0, 0)

            Try
                ' Only save failures are caught and shown; an error during the export itself
                ' leaves the handler.
                oWorkbook.Save(sPath, Nothing)
            Catch ex As Exception
                MsgBox("Dosya Açılamadı! Hata: " & ex.Message)
            End Try
        End If
    End Sub
End Class
End Namespace
