' Lists the ledger documents stored in the local documentInformation table in an UltraGrid and
' runs per-row actions on them: berat status queries, approved-berat download, report-berat
' checks, and uploads to or downloads from a backup account. LoadDefterHistory builds and derives
' the table, and FormatGrid and grdListe_InitializeRow style it and set the cloud buttons. Each
' action fills _defterDurumRows, sets _defterDurumStep, starts bgWorker and blocks in a modal wait
' form. DurumResults runs the matching per-row method, and RunWorkerCompleted closes the wait form
' and calls the matching Finalize method. The grid reloads when the shared journal or ledger
' objects raise their document events.
Imports System
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.Signature
Imports Link.Common.Data
Imports Link.Genel.eDefter.Utils.Defter
Imports Link.Common.Controls
Imports Infragistics.Win.UltraWinGrid
Imports Link.Common.Metabase
Imports System.String

''' <summary>
''' All actions share one _defterDurumRows list and one _defterDurumStep value, so only one
''' background action can run at a time. While bgWorker is busy, the modal wait form blocks input to
''' this form, so a second action cannot be started.
''' </summary>
Public Class frmDefterHistory

#Region " Declarations "

    ''' <summary>
    ''' Holds the Defter object built by the most recent berat or cloud worker method. Each of those
    ''' methods assigns a fresh journal or ledger object from DefterFactory before using it, so
    ''' nothing from the previous row's object is reused.
    ''' </summary>
    Dim _elektronikDefter As Defter = Nothing
    ''' <summary>
    ''' grdListe_InitializeRow sets this to True when an archived row's sentToCloud is not above -1.
    ''' The bulk upload refuses to run while it is False. The single-row upload treats False as
    ''' meaning every document was already sent.
    ''' </summary>
    Private _needsSendToCloud As Boolean = False
    ''' <summary>
    ''' The modal wait dialog. ShowWaitingForm creates it and CloseWaitingForm closes it from
    ''' RunWorkerCompleted. It is Nothing between actions, so ShowWaitingForm builds and resizes a
    ''' new one each time.
    ''' </summary>
    Private _waitingForm As frmWaiting
    ''' <summary>
    ''' Set by the click handler before RunWorkerAsync. DurumResults reads it on the worker thread
    ''' to pick the per-row method. RunWorkerCompleted reads it again to pick the finalizer or the
    ''' fallback error text.
    ''' </summary>
    Private _defterDurumStep As DefterDurumSteps
    ''' <summary>
    ''' Rows the next background action works on. Single-row actions put only the active row here;
    ''' the bulk upload and bulk download handlers fill it by scanning the grid. It is cleared at
    ''' the start of each action, not after one finishes.
    ''' </summary>
    Private _defterDurumRows As New List(Of UltraGridRow)
    ''' <summary>
    ''' False only while EDefterDiziniGuncelle reloads the grid. FormClosing cancels any close
    ''' attempt during that window.
    ''' </summary>
    Private _FormCanBeClosed As Boolean = True
    ''' <summary>
    ''' Declared WithEvents so expExcel_ExportStarted can recolor the layout on every export.
    ''' toolExportToExcel_Click reuses this single exporter instance.
    ''' </summary>
    Public WithEvents expExcel As New Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter
    ''' <summary>
    ''' Caption for the result and error boxes shown after a background action. Prompts shown before
    ''' an action use Me.Text instead.
    ''' </summary>
    Private Const WINDOW_TEXT As String = "Elektronik Defterler"

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Attaches EDefterDiziniGuncelle to the create, archive and delete events of both shared
    ''' objects, Generics.JournalObject and Generics.LedgerObject. A document made, archived or
    ''' removed elsewhere therefore reloads this grid. The handlers are attached only after
    ''' InitializeComponent has created grdListe and the tool items the reload touches.
    ''' </summary>
    Sub New()
        MyBase.New()

        InitializeComponent()

        AddHandler Generics.JournalObject.EDefterOlusturuldu, AddressOf EDefterDiziniGuncelle
        AddHandler Generics.JournalObject.EDefterArsivlendi, AddressOf EDefterDiziniGuncelle
        AddHandler Generics.JournalObject.EDefterSilindi, AddressOf EDefterDiziniGuncelle

        ' Ledger events go to the same handler. The reload reads the whole table again, so it does
        ' not matter which object raised the event.
        AddHandler Generics.LedgerObject.EDefterOlusturuldu, AddressOf EDefterDiziniGuncelle
        AddHandler Generics.LedgerObject.EDefterArsivlendi, AddressOf EDefterDiziniGuncelle
        AddHandler Generics.LedgerObject.EDefterSilindi, AddressOf EDefterDiziniGuncelle
    End Sub

#End Region

#Region " Common "

    ''' <summary>
    ''' Cancels the close while an event-driven reload is running. Otherwise it saves the grid
    ''' layout to DocumentHistory.Xml beside the executable and the form width to the exe config.
    ''' FormatGrid and LoadFormWidth read both back on the next load.
    ''' </summary>
    Private Sub frmDefterHistory_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If _FormCanBeClosed = False Then
            e.Cancel = True
            Exit Sub
        End If

        ' The saved layout includes column widths. Once this file exists, FormatGrid skips its
        ' default widths.
        grdListe.DisplayLayout.SaveAsXml(My.Application.Info.DirectoryPath + "\DocumentHistory.Xml")
        SaveFormWidth()
    End Sub

    ''' <summary>
    ''' Loads the grid once when the form opens. The wait cursor is set on ParentForm, so the form
    ''' must be hosted inside a parent form.
    ''' </summary>
    Private Sub frmDefterHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ParentForm.Cursor = Cursors.WaitCursor

        LoadDefterHistory()

        ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Re-queries documentInformation and rebinds the grid. This re-runs InitializeRow for every
    ''' row and FormatGrid, so button visibility and cell styling are worked out again from scratch.
    ''' </summary>
    Private Sub toolRefresh_Click(sender As Object, e As EventArgs) Handles toolRefresh.Click

        ParentForm.Cursor = Cursors.WaitCursor

        LoadDefterHistory()

        ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Exports the grid as displayed to an Excel file the user picks. The workbook starts in the
    ''' library's default format. When the grid's top-level row count reaches that format's row
    ''' limit, it switches to Excel2007 and the extension changes: list.xls becomes list.xlsx in the
    ''' same folder. Rows beyond the chosen format's limit are dropped, because FileLimitBehaviour
    ''' is TruncateData.
    ''' </summary>
    Private Sub toolExportToExcel_Click(sender As Object, e As EventArgs) Handles toolExportToExcel.Click

        Dim objFileDialog As New System.Windows.Forms.SaveFileDialog()
        objFileDialog.Filter = "Excel Dosyaları | *.xls"

        If objFileDialog.ShowDialog() = DialogResult.OK Then

            Dim m_strFile As String
            m_strFile = objFileDialog.FileName

            'Create a workbook and add a worksheet.
            Dim workbook As New Infragistics.Documents.Excel.Workbook()
            If grdListe.Rows.Count >= Infragistics.Documents.Excel.Workbook.GetMaxRowCount(workbook.CurrentFormat) Then
                workbook.SetCurrentFormat(Infragistics.Documents.Excel.WorkbookFormat.Excel2007)
                m_strFile = System.IO.Path.Combine(
                    System.IO.Path.GetDirectoryName(m_strFile), System.IO.Path.GetFileNameWithoutExtension(m_strFile)) & ".xlsx"
            End If
            ' The worksheet is named after the form's caption.
            Dim worksheet As Infragistics.Documents.Excel.Worksheet = workbook.Worksheets.Add(Me.Text)

            expExcel.FileLimitBehaviour = Infragistics.Win.UltraWinGrid.ExcelExport.FileLimitBehaviour.TruncateData

            ' Export returns the workbook that holds the filled worksheet, so the reference is
            ' replaced before saving.
            workbook = expExcel.Export(grdListe, worksheet, 0, 0)

            'Save the generated workbook.
            Try
                ' The Try covers only the save step, for example writing to a file another program
                ' holds open. The message box shows the exception text.
                workbook.Save(m_strFile)
            Catch ex As Exception
                MsgBox("Dosya Açılamadı! Hata: " & ex.Message)
            Finally
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Forces a white background and black text on every appearance the exported layout uses,
    ''' including group-by, summary, fixed and alternate rows, so the sheet does not carry the
    ''' on-screen colors. BackColor2 is set as well, so a gradient's second color is also white.
    ''' </summary>
    Private Sub expExcel_ExportStarted(sender As Object, e As Infragistics.Win.UltraWinGrid.ExcelExport.ExportStartedEventArgs) Handles expExcel.ExportStarted

        e.Layout.Override.HeaderAppearance.BackColor = Color.White
        e.Layout.Override.HeaderAppearance.BackColor2 = Color.White
        e.Layout.Override.HeaderAppearance.ForeColor = Color.Black

        e.Layout.Override.RowAppearance.BackColor = Color.White
        e.Layout.Override.RowAppearance.BackColor2 = Color.White
        e.Layout.Override.RowAppearance.ForeColor = Color.Black

        e.Layout.Override.SummaryFooterAppearance.BackColor = Color.White
        e.Layout.Override.SummaryFooterAppearance.BackColor2 = Color.White
        e.Layout.Override.SummaryFooterAppearance.ForeColor = Color.Black

        e.Layout.Override.FixedRowAppearance.BackColor = Color.White
        e.Layout.Override.FixedRowAppearance.BackColor2 = Color.White
        e.Layout.Override.FixedRowAppearance.ForeColor = Color.Black

        e.Layout.Override.GroupByRowAppearance.BackColor = Color.White
        e.Layout.Override.GroupByRowAppearance.BackColor2 = Color.White
        e.Layout.Override.GroupByRowAppearance.ForeColor = Color.Black

        e.Layout.Override.RowAlternateAppearance.BackColor = Color.White
        e.Layout.Override.RowAlternateAppearance.BackColor2 = Color.White
        e.Layout.Override.RowAlternateAppearance.ForeColor = Color.Black

        e.Layout.Override.SummaryValueAppearance.BackColor = Color.White
        e.Layout.Override.SummaryValueAppearance.BackColor2 = Color.White
        e.Layout.Override.SummaryValueAppearance.ForeColor = Color.Black

        ' Only the first fixed row, if any, is recolored at row level in addition to the
        ' layout-wide overrides above.
        If e.Rows.FixedRows.Count > 0 Then
            e.Rows.FixedRows(0).Appearance.BackColor = Color.White
            e.Rows.FixedRows(0).Appearance.BackColor2 = Color.White
            e.Rows.FixedRows(0).Appearance.ForeColor = Color.Black
        End If

    End Sub
    ''' <summary>
    ''' Opens frmFormerBooks modally. When it reports success, the grid is refreshed, the user is
    ''' told to restart, and Application.Exit closes the whole application. A cancelled or
    ''' unsuccessful dialog leaves this form as it was.
    ''' </summary>
    Private Sub toolFormerBooks_Click(sender As Object, e As EventArgs) Handles toolFormerBooks.Click

        Dim frm As New frmFormerBooks
        frm.ShowDialog()

        If frm.ProcessCompletedSuccessfully Then
            toolRefresh_Click(Nothing, Nothing)

            LinkMessageBox.Show("Lütfen e-Defter uygulamasını yeniden başlatınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the BackgroundWorker's thread, and whatever DurumResults returns becomes e.Result.
    ''' An exception from a per-row method ends the work and is reported through e.Error. One
    ''' example is the DefterException raised when entity information is missing.
    ''' </summary>
    Private Sub bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork

        e.Result = DurumResults(_defterDurumRows)

    End Sub

    ''' <summary>
    ''' Runs back on the UI thread. The wait form is closed first, which ends the ShowDialog call
    ''' the click handler is blocked in. A non-empty result list goes to the finalizer that matches
    ''' _defterDurumStep. A list that is empty or missing, with no error, falls to the last branch,
    ''' which shows a fixed text for each step.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted

        CloseWaitingForm()
        Dim results As List(Of DefterDurumResult) = e.Result

        If e.Error Is Nothing AndAlso Not results Is Nothing AndAlso results.Count > 0 Then
            Select Case _defterDurumStep
                Case DefterDurumSteps.DurumSorgula
                    FinalizeDurumSorgula(results)
                Case DefterDurumSteps.LateSendToCloud
                    FinalizeLateSendToCloud(results)
                Case DefterDurumSteps.DownloadFromCloud
                    FinalizeDownloadFromCloud(results)
                Case DefterDurumSteps.GIBOnayliBeratIndir
                    FinalizeGIBOnayliBeratIndir(results)
                Case DefterDurumSteps.EDRDurumSorgula
                    FinalizeEDRDurumSorgula(results)
                Case DefterDurumSteps.MizanAktar
                    FinalizeMizanAktar(results)
                Case DefterDurumSteps.EDRMizanKontrol
                    FinalizeEDRMizanKontrol(results)
                Case DefterDurumSteps.EDRDownloadFromCloud
                    FinalizeEDRDownloadFromCloud(results)
            End Select
        ElseIf Not e.Error Is Nothing Then
            LinkMessageBox.Show(Me, e.Error.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            ' Reached with no error and no results, for example when _defterDurumRows was empty at
            ' start: DurumResults then returns an empty list and Count is 0. Each step has its own
            ' 'no error detail found' message.
            Select Case _defterDurumStep
                Case DefterDurumSteps.DurumSorgula
                    LinkMessageBox.Show(Me, "Berat Durum sorgulaması tamamlanamadı, hata detayı bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case DefterDurumSteps.LateSendToCloud
                    LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınız yedekleme hesabınıza yüklenemedi, hata detayı bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case DefterDurumSteps.DownloadFromCloud
                    LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınız yedekleme hesabınızdan indirilemedi, hata detayı bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case DefterDurumSteps.GIBOnayliBeratIndir
                    LinkMessageBox.Show(Me, "GİB Onaylı Berat Dosyası İndirme işlemi tamamlanamadı, hata detayı bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case DefterDurumSteps.EDRDurumSorgula
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı Durum sorgulaması tamamlanamadı, hata detayı bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case DefterDurumSteps.MizanAktar
                    LinkMessageBox.Show(Me, "Yevmiye Defteri Mizan Aktarımı tamamlanamadı, hata detayı bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case DefterDurumSteps.EDRMizanKontrol
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı / Mizan kontrolü tamamlanamadı, hata detayı bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case DefterDurumSteps.EDRDownloadFromCloud
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı dökümanınız yedekleme hesabınızdan indirilemedi, hata detayı bulunamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Queries the berat status of the active row. Every single-row action follows the same order:
    ''' clear the shared list, add the active row, set the step, start the worker, then show the
    ''' modal wait form. The worker must start first, because ShowWaitingForm blocks in ShowDialog
    ''' until RunWorkerCompleted closes it.
    ''' </summary>
    Private Sub toolBeratDurumSorgulaGIB_Click(sender As Object, e As EventArgs) Handles toolBeratDurumSorgulaGIB.Click

        ' With no active row there is nothing to work on, so the action stops before touching the
        ' shared list or the step.
        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            LinkMessageBox.Show(Me, "Sorgulama yapmak istediğiniz satırı seçiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        _defterDurumRows.Clear()

        _defterDurumRows.Add(grdListe.DisplayLayout.ActiveRow)
        _defterDurumStep = DefterDurumSteps.DurumSorgula
        ' RunWorkerAsync throws if the worker is still busy. The modal wait form from a running
        ' action keeps the user from clicking another action meanwhile.
        bgWorker.RunWorkerAsync()

        ShowWaitingForm("GİB üzerinden berat durumu sorgulanıyor, lütfen bekleyiniz!")
    End Sub

    ''' <summary>
    ''' Downloads the approved berat file for the active row by running GIBOnayliBeratIndir on the
    ''' worker thread.
    ''' </summary>
    Private Sub toolGIBOnayliBeratIndir_Click(sender As Object, e As EventArgs) Handles toolGIBOnayliBeratIndir.Click

        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            LinkMessageBox.Show(Me, "GİB Onaylı Berat Dosyası'nı indirmek istediğiniz satırı seçiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        _defterDurumRows.Clear()

        _defterDurumRows.Add(grdListe.DisplayLayout.ActiveRow)
        _defterDurumStep = DefterDurumSteps.GIBOnayliBeratIndir
        bgWorker.RunWorkerAsync()

        ShowWaitingForm("GİB üzerinden Onaylı Berat Dosyası indiriliyor, lütfen bekleyiniz!")
    End Sub

    ''' <summary>
    ''' Queries the report berat status for the active row. EDRBeratDurumMesaj always builds a
    ''' journal object, whatever type the row shows.
    ''' </summary>
    Private Sub toolEDRBeratDurumSorgulaGIB_Click(sender As Object, e As EventArgs) Handles toolEDRBeratDurumSorgulaGIB.Click

        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            LinkMessageBox.Show(Me, "Defter Rapor Beratı Sorgulaması yapmak istediğiniz satırı seçiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        _defterDurumRows.Clear()

        _defterDurumRows.Add(grdListe.DisplayLayout.ActiveRow)
        _defterDurumStep = DefterDurumSteps.EDRDurumSorgula
        bgWorker.RunWorkerAsync()

        ShowWaitingForm("GİB üzerinden Defter Rapor Beratı durumu sorgulanıyor, lütfen bekleyiniz!")
    End Sub

    ''' <summary>
    ''' Hides the menu item before starting; it stays hidden until cntxDefter_Opening evaluates the
    ''' row again. The worker method MizanAktar performs no transfer: it only returns an explanatory
    ''' message and leaves Result False.
    ''' </summary>
    Private Sub toolYevmiyeMizanAktar_Click(sender As Object, e As EventArgs) Handles toolYevmiyeMizanAktar.Click
        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            LinkMessageBox.Show(Me, "Mizan Aktarımı yapmak istediğiniz satırı seçiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        toolYevmiyeMizanAktar.Visible = False
        _defterDurumRows.Clear()

        _defterDurumRows.Add(grdListe.DisplayLayout.ActiveRow)
        _defterDurumStep = DefterDurumSteps.MizanAktar
        bgWorker.RunWorkerAsync()

        ShowWaitingForm("Yevmiye Defteri için Mizan Aktarım işlemi yapılıyor, lütfen bekleyiniz!")
    End Sub

    ''' <summary>
    ''' Runs the report berat versus trial balance check. The worker method rejects rows that are
    ''' not journals, are not first parts, or fall before the cutoff period.
    ''' </summary>
    Private Sub toolEDRMizanKontrol_Click(sender As Object, e As EventArgs) Handles toolEDRMizanKontrol.Click

        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            LinkMessageBox.Show(Me, "Defter Rapor Beratı / Mizan kontrolü yapmak istediğiniz satırı seçiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        _defterDurumRows.Clear()

        _defterDurumRows.Add(grdListe.DisplayLayout.ActiveRow)
        _defterDurumStep = DefterDurumSteps.EDRMizanKontrol
        bgWorker.RunWorkerAsync()

        ShowWaitingForm("Defter Rapor Beratı / Mizan kontrol işlemi yapılıyor, lütfen bekleyiniz!")
    End Sub

    ''' <summary>
    ''' Uploads one row to the backup account. It refuses an empty grid and a missing selection. If
    ''' the row looks already sent, the user must confirm a re-upload, which the warning says
    ''' reduces their credit balance. Answering No stops before the shared list or step changes.
    ''' </summary>
    Private Sub toolLateSendToCloud_Individually_Click(sender As Object, e As EventArgs) Handles toolLateSendToCloud_Individually.Click

        If grdListe.Rows.Count = 0 Then
            LinkMessageBox.Show(Me, "Oluşturulmuş e-Defter dökümanı bulunamadı.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            LinkMessageBox.Show(Me, "Defter Saklama Hizmeti'ne yüklemek istediğiniz e-Defter satırını satırı seçiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' A row counts as already sent when the form-wide flag says nothing is pending, or when
        ' its sentToCloud cell is numeric and above -1. A DBNull cell gives an empty string and
        ' counts as not sent. A value of -1 counts as not sent. A value of 0 or higher counts as
        ' sent.
        Dim bAlreadySent As Boolean = False
        If Not _needsSendToCloud Then
            'All available documents are previously sent to cloud
            bAlreadySent = True
        ElseIf Not String.IsNullOrWhiteSpace(grdListe.DisplayLayout.ActiveRow.Cells("sentToCloud").Value.ToString) AndAlso
            IsNumeric(grdListe.DisplayLayout.ActiveRow.Cells("sentToCloud").Value) AndAlso CInt(grdListe.DisplayLayout.ActiveRow.Cells("sentToCloud").Value.ToString) > -1 Then
            bAlreadySent = True
        End If

        If bAlreadySent Then
            If LinkMessageBox.Show(Me, "Daha önce yüklenmiş olan e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınıza yeniden yüklenecektir. Yeniden yükleme işlemini onaylıyor musunuz?" & vbNewLine & vbNewLine &
                                   "UYARI: BU İŞLEM KONTÖRÜNÜZÜ DÜŞÜRECEKTİR!", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        _defterDurumRows.Clear()

        _defterDurumRows.Add(grdListe.DisplayLayout.ActiveRow)
        _defterDurumStep = DefterDurumSteps.LateSendToCloud
        bgWorker.RunWorkerAsync()

        ' The wait text uses the same bAlreadySent value, so a re-upload and a first upload are
        ' worded differently.
        If bAlreadySent Then
            ShowWaitingForm("Daha önce yüklenmiş olan e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınıza yeniden yükleniyor, lütfen bekleyiniz!")
        Else
            ShowWaitingForm("Daha önce yüklenmemiş olan e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınıza yükleniyor, lütfen bekleyiniz!")
        End If

    End Sub

    ''' <summary>
    ''' Downloads only the report berat for the active row. Like the single-row upload, it first
    ''' refuses an empty grid. It asks for no confirmation.
    ''' </summary>
    Private Sub toolEDRDownloadFromCloud_Click(sender As Object, e As EventArgs) Handles toolEDRDownloadFromCloud.Click
        If grdListe.Rows.Count = 0 Then
            LinkMessageBox.Show(Me, "Oluşturulmuş e-Defter dökümanı bulunamadı.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            LinkMessageBox.Show(Me, "Defter Saklama Hizmeti'nden e-Defter Rapor Beratı'nı indirmek istediğiniz e-Defter satırını satırı seçiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        _defterDurumRows.Clear()

        _defterDurumRows.Add(grdListe.DisplayLayout.ActiveRow)
        _defterDurumStep = DefterDurumSteps.EDRDownloadFromCloud
        bgWorker.RunWorkerAsync()

        ShowWaitingForm("Daha önce yüklenmiş olan e-Defter Rapor Beratı dökümanınız tanımlı yedekleme hesabınızdan indiriliyor, lütfen bekleyiniz!")

    End Sub

    ''' <summary>
    ''' Uploads every archived, visible row whose sentToCloud is exactly -1. It needs at least one
    ''' grid row, the pending flag set by InitializeRow, and a Yes to the confirmation.
    ''' </summary>
    Private Sub toolLateSendToCloud_Click(sender As Object, e As EventArgs) Handles toolLateSendToCloud.Click

        If grdListe.Rows.Count = 0 Then
            LinkMessageBox.Show(Me, "Daha önce yüklenmemiş e-Defter dökümanı bulunamadı.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If _needsSendToCloud = False Then
            LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınızın tamamı yedekleme hesabınıza yüklenmiş.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If LinkMessageBox.Show(Me, "Daha önce yüklenmemiş olan e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınıza yüklenecek. Devam etmek istediğinize emin misiniz?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' The button is hidden and the flag cleared before any row is chosen. They come back when
        ' no row is chosen below, or when a later load runs InitializeRow over an archived row
        ' that has not been sent.
        toolLateSendToCloud.Visible = False

        _needsSendToCloud = False
        _defterDurumRows.Clear()
        Dim bFatalErrorOccured As Boolean = False
        ' Saves each band-0 column's current sort indicator under its column key. The Finally
        ' block uses these to put the user's sort back after the temporary sort below.
        Dim ordered As New Dictionary(Of String, Infragistics.Win.UltraWinGrid.SortIndicator)
        Try
            If grdListe.DisplayLayout.Bands.Count > 0 Then
                For Each col As UltraGridColumn In grdListe.DisplayLayout.Bands(0).Columns
                    ordered(col.Key) = col.SortIndicator
                Next

                ' Setting these indicators re-sorts the rows by year, period start and document
                ' number ascending, and by type descending. For the type, 'Yevmiye' comes before
                ' 'Kebir' before 'Defter Raporu', since Y, K and D fall in that order going down.
                ' DurumResults later uploads the gathered rows in the order they were added.
                grdListe.DisplayLayout.Bands(0).Columns("periodYear").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                grdListe.DisplayLayout.Bands(0).Columns("journalPeriodStart").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                grdListe.DisplayLayout.Bands(0).Columns("documentId").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                grdListe.DisplayLayout.Bands(0).Columns("entriesType").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Descending
            End If

            ' Scans only the top-level rows. A row with no Cells is a group-by row. If it is
            ' expanded, the user has grouped the grid: the scan stops and the Finally block
            ' discards what was gathered. A collapsed group-by row is passed over without a
            ' message, and the rows inside it are not visited.
            For i As Integer = 0 To grdListe.Rows.Count - 1
                If IsNothing(grdListe.Rows(i).Cells) Then
                    If grdListe.Rows(i).IsExpanded Then
                        LinkMessageBox.Show(Me, "Lütfen işleme devam etmek için kolon gruplamasını kapatınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        bFatalErrorOccured = True
                        Exit Try
                    End If
                ElseIf IsNumeric(grdListe.Rows(i).Cells("archived").Value) AndAlso CInt(grdListe.Rows.Item(grdListe.Rows(i).Index).Cells("archived").Value) = 1 AndAlso
                    IsNumeric(grdListe.Rows(i).Cells("sentToCloud").Value) AndAlso CInt(grdListe.Rows(i).Cells("sentToCloud").Value) = -1 Then
                    If grdListe.Rows(i).IsFilteredOut Then Continue For
                    _defterDurumRows.Add(grdListe.Rows(i))
                End If
            Next
        Catch ex As Exception
            LinkMessageBox.Show(Me, "Defter Saklama Hizmeti'ne gönderilecek satırar seçilirken hata oluştu." & Environment.NewLine & Environment.NewLine & "Hata Detayı: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Restores every column's saved indicator, which returns the grid to the user's sort.
            ' This runs on every way out of the Try, including Exit Try.
            If grdListe.DisplayLayout.Bands.Count > 0 Then
                For Each col As UltraGridColumn In grdListe.DisplayLayout.Bands(0).Columns
                    col.SortIndicator = ordered(col.Key)
                Next
            End If
            If bFatalErrorOccured Then
                _defterDurumRows.Clear()
            End If
        End Try

        ' When nothing qualifies, the button and the flag are restored so the user can try again,
        ' for example after removing the grouping.
        If _defterDurumRows.Count = 0 Then
            toolLateSendToCloud.Visible = True
            _needsSendToCloud = True
            Exit Sub
        End If

        _defterDurumStep = DefterDurumSteps.LateSendToCloud
        bgWorker.RunWorkerAsync()

        ShowWaitingForm("Daha önce yüklenmemiş olan e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınıza yükleniyor, lütfen bekleyiniz!")

    End Sub

    ''' <summary>
    ''' Downloads every archived, visible row whose sentToCloud is not -1, after a confirmation; the
    ''' prompt notes that existing files are not overwritten. Grouping is refused as in the bulk
    ''' upload. There is no temporary sort here, so rows are taken in the current display order.
    ''' </summary>
    Private Sub toolDownloadAllFromCloud_Click(sender As Object, e As EventArgs) Handles toolDownloadAllFromCloud.Click

        If grdListe.Rows.Count = 0 Then
            LinkMessageBox.Show(Me, "Daha önce buluta yüklediğiniz e-Defter dökümanı bulunamadı.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        If LinkMessageBox.Show(Me, "Daha önce yüklediğiniz e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınızdan indirilecek. Devam etmek istediğinize emin misiniz?" & vbNewLine & vbNewLine &
                               "Not: Bu işlem varolan dosyanın üzerine yazmaz!", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        _defterDurumRows.Clear()

        For i As Integer = 0 To grdListe.Rows.Count - 1
            If IsNothing(grdListe.Rows(i).Cells) Then
                If grdListe.Rows(i).IsExpanded Then
                    LinkMessageBox.Show(Me, "Lütfen işleme devam etmek için kolon gruplamasını kapatınız.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            ElseIf IsNumeric(grdListe.Rows(i).Cells("archived").Value) AndAlso CInt(grdListe.Rows.Item(grdListe.Rows(i).Index).Cells("archived").Value) = 1 AndAlso
                IsNumeric(grdListe.Rows(i).Cells("sentToCloud").Value) AndAlso CInt(grdListe.Rows(i).Cells("sentToCloud").Value) <> -1 Then
                If grdListe.Rows(i).IsFilteredOut Then Continue For
                _defterDurumRows.Add(grdListe.Rows(i))
            End If
        Next

        ' If no row qualifies, the method returns without a message.
        If _defterDurumRows.Count = 0 Then
            Exit Sub
        End If

        _defterDurumStep = DefterDurumSteps.DownloadFromCloud
        bgWorker.RunWorkerAsync()

        ShowWaitingForm("Daha önce yüklediğiniz e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınızdan indiriliyor, lütfen bekleyiniz!" & vbNewLine & vbNewLine &
                       "Not: Bu işlem varolan dosyanın üzerine yazmaz!")

    End Sub

    ''' <summary>
    ''' Runs for each row as the grid binds or refreshes it. When documentPath has text, each link
    ''' cell's Tag gets documentPath, a backslash and the file name: folder D with name N gives
    ''' 'D\N'. The Defter cell uses documentName. grdListe_MouseDown opens whatever a Tag points to.
    ''' Without a path, no Tag is set and the link look from FormatGrid is undone, so clicks on
    ''' those cells do nothing.
    ''' </summary>
    Private Sub grdListe_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles grdListe.InitializeRow

        If Not String.IsNullOrWhiteSpace(e.Row.Cells("documentPath").Value.ToString) Then
            e.Row.Cells("Defter").Tag = e.Row.Cells("documentPath").Value.ToString & "\" & e.Row.Cells("documentName").Value.ToString
            e.Row.Cells("documentName").Tag = e.Row.Cells("documentPath").Value.ToString & "\" & e.Row.Cells("documentName").Value.ToString
            e.Row.Cells("beratName").Tag = e.Row.Cells("documentPath").Value.ToString & "\" & e.Row.Cells("beratName").Value.ToString
        Else
            e.Row.Cells("Defter").Appearance.ForeColor = Color.Black
            e.Row.Cells("Defter").Appearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.False
            e.Row.Cells("Defter").Appearance.Cursor = Cursors.Default

            e.Row.Cells("documentName").Appearance.ForeColor = Color.Black
            e.Row.Cells("documentName").Appearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.False
            e.Row.Cells("documentName").Appearance.Cursor = Cursors.Default

            e.Row.Cells("beratName").Appearance.ForeColor = Color.Black
            e.Row.Cells("beratName").Appearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.False
            e.Row.Cells("beratName").Appearance.Cursor = Cursors.Default
        End If

        ' Sets the cloud cell for this row and, as a side effect, the visibility of form-wide
        ' buttons. Only rows whose archived text is exactly '1' get a cloud button.
        ' LoadDefterHistory sets archived to 1 only for documentStatus 3.
        Dim bAlreadySent As Boolean = False

        If Not String.IsNullOrWhiteSpace(e.Row.Cells("archived").Value.ToString) Then
            If e.Row.Cells("archived").Value.ToString = "1" Then
                If Not String.IsNullOrWhiteSpace(e.Row.Cells("sentToCloud").Value.ToString) AndAlso
                    IsNumeric(e.Row.Cells("sentToCloud").Value) AndAlso CInt(e.Row.Cells("sentToCloud").Value.ToString) > -1 Then
                    bAlreadySent = True
                End If
                ' For a sent row, the download-all button follows Cloud.UseCloud, and then
                ' Cloud.SupportsDownload when the cloud is used. The image and cursor show whether
                ' a download is possible.
                If bAlreadySent Then
                    toolDownloadAllFromCloud.Visible = Cloud.UseCloud
                    If Cloud.UseCloud Then
                        toolDownloadAllFromCloud.Visible = Cloud.SupportsDownload
                        If Cloud.SupportsDownload Then
                            e.Row.Cells("cloudDownload").ButtonAppearance.Image = My.Resources.cloud_download
                            e.Row.Cells("cloudDownload").Appearance.Cursor = Cursors.Hand
                        Else
                            e.Row.Cells("cloudDownload").ButtonAppearance.Image = My.Resources.cloud_nodownload
                            e.Row.Cells("cloudDownload").Appearance.Cursor = Cursors.No
                        End If
                    End If
                Else
                    ' An archived row that has not been sent marks the whole form as having
                    ' pending uploads, and shows the bulk upload button when the cloud is used.
                    ' Its cloud cell gets no image and cannot be edited.
                    _needsSendToCloud = True
                    toolLateSendToCloud.Visible = Cloud.UseCloud
                    e.Row.Cells("cloudDownload").ButtonAppearance.Image = Nothing
                    e.Row.Cells("cloudDownload").Appearance.Cursor = Cursors.Default
                    e.Row.Cells("cloudDownload").Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

                End If
            Else
                ' Rows that are not archived never get a cloud button.
                e.Row.Cells("cloudDownload").ButtonAppearance.Image = Nothing
                e.Row.Cells("cloudDownload").Appearance.Cursor = Cursors.Default
                e.Row.Cells("cloudDownload").Activation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the cell under the mouse by hit-testing the grid's UI elements at the cursor position,
    ''' then walks up to the enclosing CellUIElement. A click outside any cell returns early.
    ''' </summary>
    Private Sub grdListe_MouseDown(sender As Object, e As MouseEventArgs) Handles grdListe.MouseDown

        Dim uie As Infragistics.Win.UIElement = grdListe.DisplayLayout.UIElement.ElementFromPoint(grdListe.PointToClient(System.Windows.Forms.Cursor.Position))
        If uie Is Nothing Then Exit Sub
        Dim CellUIElement As CellUIElement = uie.GetAncestor(GetType(CellUIElement))
        If CellUIElement Is Nothing Then Exit Sub
        Dim cell As UltraGridCell = CellUIElement.GetContext(GetType(UltraGridCell))
        If cell Is Nothing Then Exit Sub

        ' InitializeRow never sets a Tag on cloudDownload cells, so this branch handles every
        ' click on that column. The download starts only for an archived row whose sentToCloud is
        ' above -1; any other row ignores the click.
        If cell.Tag Is Nothing AndAlso cell.Column.Key = "cloudDownload" Then
            ' grdListe.Rows is the top-level collection. When the grid is grouped, the entry at
            ' the clicked row's index can be a group-by row without Cells. In that case the
            ' clicked row is taken from the UI element instead of by index.
            If IsNothing(grdListe.Rows(cell.Row.Index).Cells) Then
                If IsNumeric(CellUIElement.Row.Cells("archived").Value) AndAlso CInt(CellUIElement.Row.Cells("archived").Value) = 1 AndAlso
                    IsNumeric(CellUIElement.Row.Cells("sentToCloud").Value) AndAlso CInt(CellUIElement.Row.Cells("sentToCloud").Value) > -1 Then
                    _defterDurumRows.Clear()

                    _defterDurumRows.Add(CellUIElement.Row)
                    _defterDurumStep = DefterDurumSteps.DownloadFromCloud
                    bgWorker.RunWorkerAsync()

                    ShowWaitingForm("Daha önce yüklediğiniz e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınızdan indiriliyor, lütfen bekleyiniz!" & vbNewLine & vbNewLine &
                                   "Not: Bu işlem varolan dosyanın üzerine yazmaz!")
                End If
            Else
                ' When the grid is not grouped, the top-level row at the clicked index is the
                ' clicked row, so its cells are read from the collection.
                If IsNumeric(grdListe.Rows(cell.Row.Index).Cells("archived").Value) AndAlso CInt(grdListe.Rows.Item(cell.Row.Index).Cells("archived").Value) = 1 AndAlso
                    IsNumeric(grdListe.Rows(cell.Row.Index).Cells("sentToCloud").Value) AndAlso CInt(grdListe.Rows(cell.Row.Index).Cells("sentToCloud").Value) > -1 Then
                    _defterDurumRows.Clear()

                    _defterDurumRows.Add(cell.Row)
                    _defterDurumStep = DefterDurumSteps.DownloadFromCloud
                    bgWorker.RunWorkerAsync()

                    ShowWaitingForm("Daha önce yüklediğiniz e-Defter döküman(lar)ınız (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınızdan indiriliyor, lütfen bekleyiniz!" & vbNewLine & vbNewLine &
                                   "Not: Bu işlem varolan dosyanın üzerine yazmaz!")
                End If
            End If
            Exit Sub
        End If

        ' From here on, only cells with a Tag matter: the Defter, documentName and beratName cells
        ' of rows whose documentPath had text.
        If cell.Tag Is Nothing Then
            Exit Sub
        End If

        ' The Defter column opens the ledger file through ShowDefter under a wait cursor. The two
        ' file-name columns open their file through ShowXslt.
        If cell.Column.Key = "Defter" Then
            ParentForm.Cursor = Cursors.WaitCursor

            ShowDefter(cell.Tag.ToString(), ParentForm)

            ParentForm.Cursor = Cursors.Default
        ElseIf cell.Column.Key = "documentName" Then
            ShowXslt(cell.Tag.ToString(), ParentForm)
        ElseIf cell.Column.Key = "beratName" Then
            ShowXslt(cell.Tag.ToString(), ParentForm)
        End If

    End Sub

    ''' <summary>
    ''' Decides, each time the menu opens, whether to offer the trial balance transfer. It is
    ''' offered only for a 'Yevmiye' row whose documentName value and Tag are both set and whose
    ''' documentPath is set. The file must also not have been exported before, as reported by
    ''' Generics.JournalObject.BalanceFileExportedBefore.
    ''' </summary>
    Private Sub cntxDefter_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cntxDefter.Opening

        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            toolYevmiyeMizanAktar.Visible = False
            Exit Sub
        End If

        If IsNothing(grdListe.DisplayLayout.ActiveRow) Then
            toolYevmiyeMizanAktar.Visible = False
            Exit Sub
        End If

        Dim tempActiveRow As UltraGridRow = grdListe.DisplayLayout.ActiveRow
        Dim includeContextMenu As Boolean = True

        If IsNothing(tempActiveRow) OrElse IsNothing(tempActiveRow.Cells) Then
            includeContextMenu = False
        ElseIf Not ((tempActiveRow.Cells("entriesType").Value).ToString.Equals("Yevmiye")) Then
            includeContextMenu = False
        Else
            If Not IsNothing(tempActiveRow.Cells("documentName").Value) AndAlso
               Not IsNothing(tempActiveRow.Cells("documentName").Tag) AndAlso
               Not String.IsNullOrEmpty(tempActiveRow.Cells("documentName").Value) AndAlso
               Not String.IsNullOrEmpty(tempActiveRow.Cells("documentName").Tag) Then
                'Jurnal Exist
            Else
                includeContextMenu = False
                ' Without a journal file the path check is not needed, so control jumps straight
                ' to applying the result.
                GoTo FinalizeContextMenu
            End If
            If IsNothing(tempActiveRow.Cells("documentPath").Value) OrElse String.IsNullOrEmpty(tempActiveRow.Cells("documentPath").Value) Then
                includeContextMenu = False
            Else
                ' Path.Combine joins folder and file name, and GetFileNameWithoutExtension keeps
                ' only the base name: folder 'A' and file 'b.xml' give 'b'.
                Dim documentPath As String = System.IO.Path.Combine(tempActiveRow.Cells("documentPath").Value.ToString, tempActiveRow.Cells("documentName").Value.ToString)
                If Generics.JournalObject.BalanceFileExportedBefore(System.IO.Path.GetFileNameWithoutExtension(documentPath)) Then
                    includeContextMenu = False
                End If
            End If
        End If
FinalizeContextMenu:
        toolYevmiyeMizanAktar.Visible = includeContextMenu
    End Sub

#End Region

#Region " Local Functions "

    ''' <summary>
    ''' Reads every row of documentInformation, fills in derived columns in memory, binds the table
    ''' to grdListe and formats it. Nothing in this method writes back to the database.
    ''' </summary>
    Private Sub LoadDefterHistory()

        Dim dbSql As New DAL(ConnectionTypes.LocalDefter, False, False, False)

        Dim selectSQLCommand As String
        ' Dates are stored as day counts, which the loop below also reads with
        ' DateTime.FromOADate. SQL Server's DATETIME day zero is two days after the OLE Automation
        ' day zero, so each '-2' gives the same calendar day. Defter is built from three parts:
        ' the first 7 characters of uniqueID, the period-end month as two digits, and the last 6
        ' characters. For month 3, '00'+'3' is '003', and RIGHT(...,2) gives '03'.
        selectSQLCommand = "SELECT" &
                            " LEFT(uniqueID,7)+ RIGHT('00' + CONVERT(NVARCHAR(2),DATEPART(MONTH,CONVERT(DATETIME,periodCoveredEnd-2))),2)+RIGHT(uniqueID,6) AS Defter" &
                            ",uniqueID" &
                            ",entriesType" &
                            ",entriesComment" &
                            ",documentStatus" &
                            ",periodCoveredEnd" &
                            ",YEAR(CONVERT(DATETIME,periodCoveredStart-2)) AS periodYear" &
                            ",'' AS periodMonth" &
                            ",CONVERT(DATETIME,periodCoveredStart-2) AS journalPeriodStart" &
                            ",CONVERT(DATETIME,periodCoveredEnd-2) AS journalPeriodEnd" &
                            ",lastJournalLineNumber AS [Son Satir No]" &
                            ",lastJournalLineNumberCounter AS [Son Madde No]" &
                            ",documentId" &
                            ",UUID" &
                            ",1 AS approved" &
                            ",0 AS created" &
                            ",0 AS beratCreated" &
                            ",0 AS edrCreated" &
                            ",0 AS beratPackaged" &
                            ",0 AS edrPackaged" &
                            ",0 AS beratApproved" &
                            ",0 AS archived" &
                            ",documentPath" &
                            ",documentName" &
                            ",beratName" &
                            ",sentToCloud" &
                            ",'' AS cloudDownload" &
                            ",creator" &
                            ",CONVERT(NVARCHAR(MAX),CONVERT(DATETIME,creationDate-2,104),104) AS creationDate" &
                            ", LTRIM(RTRIM(entityIdentifier)) AS entityIdentifier" &
                            " FROM documentInformation"
        Dim odtObject As DataTable = dbSql.ExecuteDataTable(selectSQLCommand)

        ' Clears ReadOnly on every column the loop writes to. Columns built from constants or
        ' expressions may come back read-only, and writing to a read-only DataColumn throws.
        odtObject.Columns("created").ReadOnly = False
        odtObject.Columns("beratCreated").ReadOnly = False
        odtObject.Columns("edrCreated").ReadOnly = False
        odtObject.Columns("beratPackaged").ReadOnly = False
        odtObject.Columns("edrPackaged").ReadOnly = False
        odtObject.Columns("beratApproved").ReadOnly = False
        odtObject.Columns("archived").ReadOnly = False
        odtObject.Columns("periodMonth").ReadOnly = False
        odtObject.Columns("sentToCloud").ReadOnly = False

        For Each drNew As DataRow In odtObject.Rows
            ' Turns documentStatus into cumulative progress flags. Each listed status sets created
            ' and then a longer run of beratCreated, edrCreated, beratPackaged, edrPackaged,
            ' beratApproved and archived. Status 8 sets six flags and leaves archived at 0; status
            ' 3 sets all seven. A status not listed leaves every flag at 0. The query always
            ' returns approved as 1.
            Select Case CInt(drNew.Item("documentStatus"))
                Case 1, 9
                    drNew.Item("created") = 1
                Case 5
                    drNew.Item("created") = 1
                    drNew.Item("beratCreated") = 1
                Case 11
                    drNew.Item("created") = 1
                    drNew.Item("beratCreated") = 1
                    drNew.Item("edrCreated") = 1
                Case 6, 7
                    drNew.Item("created") = 1
                    drNew.Item("beratCreated") = 1
                    drNew.Item("edrCreated") = 1
                    drNew.Item("beratPackaged") = 1
                Case 12, 13
                    drNew.Item("created") = 1
                    drNew.Item("beratCreated") = 1
                    drNew.Item("edrCreated") = 1
                    drNew.Item("beratPackaged") = 1
                    drNew.Item("edrPackaged") = 1
                Case 8
                    drNew.Item("created") = 1
                    drNew.Item("beratCreated") = 1
                    drNew.Item("edrCreated") = 1
                    drNew.Item("beratPackaged") = 1
                    drNew.Item("edrPackaged") = 1
                    drNew.Item("beratApproved") = 1
                Case 3
                    drNew.Item("created") = 1
                    drNew.Item("beratCreated") = 1
                    drNew.Item("edrCreated") = 1
                    drNew.Item("beratPackaged") = 1
                    drNew.Item("edrPackaged") = 1
                    drNew.Item("beratApproved") = 1
                    drNew.Item("archived") = 1
            End Select

            ' periodCoveredEnd minus one is passed to Defter.DefterBasTarih. The resulting date is
            ' checked by Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi. Earlier periods get DBNull
            ' in both report columns, which the TriStateCheckBox style set in FormatGrid shows as
            ' a third state.
            Dim periodCoveredEndValue As Long = CLng(drNew.Item("periodCoveredEnd")) - 1
            Dim periodEndDate As New Defter.glDate(Defter.DefterBasTarih(periodCoveredEndValue))
            Dim bDonem_201901_Ve_Sonrasi As Boolean = Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(periodEndDate)
            If bDonem_201901_Ve_Sonrasi = False Then
                drNew.Item("edrCreated") = DBNull.Value
                drNew.Item("edrPackaged") = DBNull.Value
            End If

            ' The raw day count goes straight to FromOADate, so no '-2' is needed here.
            ' ToString("MMMM") gives the full month name in the current culture.
            drNew.Item("periodMonth") = DateTime.FromOADate(CType(drNew.Item("periodCoveredEnd"), Double)).ToString("MMMM")

            ' Replaces the stored type with display text. A value equal to neither the
            ' DefterType.Yevmiye nor the DefterType.Kebir name becomes 'Defter Raporu'. The worker
            ' methods and the context menu compare entriesType with the literal 'Yevmiye', so they
            ' rely on this relabeling.
            If drNew.Item("entriesType").ToString = DefterType.Yevmiye.ToString Then
                drNew.Item("entriesType") = "Yevmiye"
            ElseIf drNew.Item("entriesType").ToString = DefterType.Kebir.ToString Then
                drNew.Item("entriesType") = "Kebir"
            Else
                drNew.Item("entriesType") = "Defter Raporu"
            End If

            ' A documentId of 0 is shown as 1. The worker methods accept 0 and 1 alike as a single
            ' document or first part, so this does not change which checks pass.
            If CType(drNew.Item("documentId"), Integer) = 0 Then
                drNew.Item("documentId") = 1
            End If
        Next

        ' Buttons that InitializeRow may turn on are reset before binding, because binding raises
        ' InitializeRow for each row and those calls decide the final state. The per-row cloud
        ' buttons follow only Cloud.UseCloud.
        toolLateSendToCloud.Visible = False
        toolDownloadAllFromCloud.Visible = False
        toolLateSendToCloud_Individually.Visible = Cloud.UseCloud
        toolEDRDownloadFromCloud.Visible = Cloud.UseCloud

        grdListe.DataSource = odtObject

        FormatGrid()

        ' Re-hides the bulk upload button when no row has set the pending flag.
        If _needsSendToCloud = False Then
            toolLateSendToCloud.Visible = False
        End If

        ' The former-books import is offered only while the table is empty.
        If grdListe.Rows.Count = 0 Then
            toolFormerBooks.Visible = True
        Else
            toolFormerBooks.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and calls one per-row method for each row in _defterDurumRows, in
    ''' list order, adding one result per row. The step is set before RunWorkerAsync, so every row
    ''' gets the same method. An exception from any row ends the loop, and the results gathered so
    ''' far are discarded.
    ''' </summary>
    Private Function DurumResults(DefterRows As List(Of UltraGridRow)) As List(Of DefterDurumResult)
        Dim results As New List(Of DefterDurumResult)
        For Each defterRow As UltraGridRow In DefterRows
            ' Every listed branch replaces this object. It survives only for a step value outside
            ' the enum, in which case an empty result with Result False is added.
            Dim result As New DefterDurumResult
            Select Case _defterDurumStep
                Case DefterDurumSteps.DurumSorgula
                    result = BeratDurumMesaj(defterRow)
                Case DefterDurumSteps.LateSendToCloud
                    result = LateSendEBookDocumentsToCloud(defterRow)
                Case DefterDurumSteps.DownloadFromCloud
                    result = DownloadEBookDocumentsFromCloud(defterRow)
                Case DefterDurumSteps.GIBOnayliBeratIndir
                    result = GIBOnayliBeratIndir(defterRow)
                Case DefterDurumSteps.EDRDurumSorgula
                    result = EDRBeratDurumMesaj(defterRow)
                Case DefterDurumSteps.MizanAktar
                    result = MizanAktar(defterRow)
                Case DefterDurumSteps.EDRMizanKontrol
                    result = EDRMizanKontrol(defterRow)
                Case DefterDurumSteps.EDRDownloadFromCloud
                    result = EDRDownloadFromCloud(defterRow)
            End Select
            results.Add(result)
        Next
        Return results
    End Function

    ''' <summary>
    ''' Builds a journal or ledger object for the row and asks for its berat status. Early returns
    ''' leave Result False with a message. A missing entity row throws, which ends the whole
    ''' background run.
    ''' </summary>
    Private Function BeratDurumMesaj(DefterRow As UltraGridRow) As DefterDurumResult
        Dim result = New DefterDurumResult

        If IsNothing(DefterRow.Cells) Then
            result.Message = "Sorgulama yapmak istediğiniz e-Defter satırını seçiniz."
            Return result
        End If

        ' A berat counts as present only when the beratName value and the Tag set by InitializeRow
        ' are both non-empty. The Tag is set only when documentPath had text, so a row without a
        ' path stops here even if it has a berat name.
        If Not IsNothing(DefterRow.Cells("beratName").Value) AndAlso
           Not IsNothing(DefterRow.Cells("beratName").Tag) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Value) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Tag) Then
            'Berat Exist
        Else
            result.Message = "Sorgulama yapmak istediğiniz berat oluşturulmamış."
            Return result
        End If

        Dim beratDurumMsgGIB As Defter.BeratDurumGIB = Nothing

        ' The row's display type picks the object: 'Yevmiye' gives a journal, and anything else,
        ' including 'Defter Raporu', gives a ledger. The licence manager and PIN callback are
        ' copied from the matching shared object.
        If (DefterRow.Cells("entriesType").Value).ToString.Equals("Yevmiye") Then
            _elektronikDefter = DefterFactory.CreateJournalObject
            _elektronikDefter.LicenceManager = Generics.JournalObject.LicenceManager
            _elektronikDefter.SmartCardPinProc = Generics.JournalObject.SmartCardPinProc
        Else
            _elektronikDefter = DefterFactory.CreateLedgerObject
            _elektronikDefter.LicenceManager = Generics.LedgerObject.LicenceManager
            _elektronikDefter.SmartCardPinProc = Generics.LedgerObject.SmartCardPinProc
        End If

        Dim drEntityInfo As DataRow = GetEntityInfo(DefterRow.Cells("entityIdentifier").Value)

        If drEntityInfo Is Nothing Then
            Throw New DefterException(7, "İşletme bilgileri alınamadı, berat durumu sorgulanamıyor!")
        End If

        _elektronikDefter.Entity_Information.Load(drEntityInfo)

        _elektronikDefter.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(DefterRow.Cells("journalPeriodStart").Value, DateTime))
        _elektronikDefter.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(DefterRow.Cells("journalPeriodEnd").Value, DateTime))
        ' The unique id is everything after the first seven characters of uniqueID, parsed as an
        ' integer.
        _elektronikDefter.Document_Info.UniqueID = CInt(DefterRow.Cells("uniqueID").Value.ToString.Substring(7))
        _elektronikDefter.Document_Info.DocumentId = CType(DefterRow.Cells("documentId").Value, Integer)

        ' Load(False) is skipped when the object's BeratName already contains the row's berat file
        ' name.
        If Not _elektronikDefter.BeratName.Contains(DefterRow.Cells("beratName").Value.ToString) Then
            _elektronikDefter.Load(False)
        End If

        ' The entity's last journal period is set to the document's period before the query runs.
        _elektronikDefter.Entity_Information.LastJournalPeriodStart = _elektronikDefter.Document_Info.PeriodCoveredStart
        _elektronikDefter.Entity_Information.LastJournalPeriodEnd = _elektronikDefter.Document_Info.PeriodCoveredEnd
        ' Picks the query call by card type. For a card type other than EIMZA, the TEST variant is
        ' used only for the two listed identifiers, and the regular call otherwise. With EIMZA,
        ' the TEST variant is always used.
        If SignatureHelper.CardType <> KeyOrSmartCardSignManager.KeyCardType.EIMZA Then
            If _elektronikDefter.Entity_Information.XbrlIdentifier = "1234567895" OrElse
               _elektronikDefter.Entity_Information.XbrlIdentifier = "1234567801" Then
                beratDurumMsgGIB = _elektronikDefter.BeratDurumSorgulaGIBTEST(False, False)
            Else
                beratDurumMsgGIB = _elektronikDefter.BeratDurumSorgulaGIB(False, False)
            End If
        Else
            beratDurumMsgGIB = _elektronikDefter.BeratDurumSorgulaGIBTEST(False, False)
        End If
        ' The message lists the reply's package id, status code and description. Result True means
        ' the query returned a reply, not that the status itself is favorable.
        result.Message = "GİB Berat Sorgulama Yanıtı:" & vbNewLine &
                    "paketKimligi=" & beratDurumMsgGIB.PaketKimligi & vbNewLine &
                    "durumKodu=" & beratDurumMsgGIB.DurumKodu.ToString & vbNewLine &
                    "durumAciklama=" & beratDurumMsgGIB.DurumAciklama
        result.Result = True
        Return result
    End Function

    ''' <summary>
    ''' Works like BeratDurumMesaj but always builds a journal object and always calls Load(False).
    ''' A failed report berat query is caught and returned as Result False with the exception text.
    ''' A missing entity row or a failure in Load still throws out of the worker.
    ''' </summary>
    Private Function EDRBeratDurumMesaj(DefterRow As UltraGridRow) As DefterDurumResult
        Dim result = New DefterDurumResult
        If IsNothing(DefterRow.Cells) Then
            result.Message = "Sorgulama yapmak istediğiniz e-Defter satırını seçiniz."
            Return result
        End If

        If Not IsNothing(DefterRow.Cells("beratName").Value) AndAlso
           Not IsNothing(DefterRow.Cells("beratName").Tag) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Value) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Tag) Then
            'Berat Exist
        Else
            result.Message = "Sorgulama yapmak istediğiniz berat oluşturulmamış."
            Return result
        End If

        _elektronikDefter = DefterFactory.CreateJournalObject
        _elektronikDefter.LicenceManager = Generics.JournalObject.LicenceManager
        _elektronikDefter.SmartCardPinProc = Generics.JournalObject.SmartCardPinProc

        Dim drEntityInfo As DataRow = GetEntityInfo(DefterRow.Cells("entityIdentifier").Value)

        If drEntityInfo Is Nothing Then
            Throw New DefterException(7, "İşletme bilgileri alınamadı, berat durumu sorgulanamıyor!")
        End If

        _elektronikDefter.Entity_Information.Load(drEntityInfo)

        _elektronikDefter.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(DefterRow.Cells("journalPeriodStart").Value, DateTime))
        _elektronikDefter.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(DefterRow.Cells("journalPeriodEnd").Value, DateTime))
        _elektronikDefter.Document_Info.UniqueID = CInt(DefterRow.Cells("uniqueID").Value.ToString.Substring(7))
        _elektronikDefter.Document_Info.DocumentId = CType(DefterRow.Cells("documentId").Value, Integer)

        _elektronikDefter.Load(False)
        _elektronikDefter.Entity_Information.LastJournalPeriodStart = _elektronikDefter.Document_Info.PeriodCoveredStart
        _elektronikDefter.Entity_Information.LastJournalPeriodEnd = _elektronikDefter.Document_Info.PeriodCoveredEnd
        Dim defterRaporBeratiGIB As String = ""
        Try
            defterRaporBeratiGIB = _elektronikDefter.EDefterRaporBeratiGIBSorgulamasi()
            result.Result = True
        Catch ex As Exception
            defterRaporBeratiGIB = ex.Message
            result.Result = False
        End Try

        result.Message = defterRaporBeratiGIB
        Return result
    End Function

    ''' <summary>
    ''' Performs no transfer. For any row with cells, it returns a fixed message and leaves Result
    ''' False. FinalizeMizanAktar therefore reports a failure with this message as the detail.
    ''' </summary>
    Private Function MizanAktar(DefterRow As UltraGridRow) As DefterDurumResult
        Dim result = New DefterDurumResult

        If IsNothing(DefterRow.Cells) Then
            result.Message = "Mizan Aktarımı yapmak istediğiniz Yevmiye satırını seçiniz."
            Return result
        End If
        result.Message = "Mizan doldurma işlemi, artık aya ait tüm defterler imzalandıktan sonra, " &
                         "Berat Oluşturma aşamasında kümülatif biçimde yapılacaktır!"
        Return result
    End Function

    ''' <summary>
    ''' Checks a journal's report berat against its trial balance. It returns early for rows without
    ''' cells, rows not shown as 'Yevmiye', and rows whose journal file value or Tag is empty. After
    ''' loading the journal, it requires a period on or after the cutoff, a DocumentId of 0 or 1,
    ''' and a Yevmiye entries type before comparing.
    ''' </summary>
    Private Function EDRMizanKontrol(DefterRow As UltraGridRow) As DefterDurumResult
        Dim result = New DefterDurumResult

        If IsNothing(DefterRow.Cells) Then
            result.Message = "Defter Rapor Beratı / Mizan kontrolü yapmak istediğiniz Yevmiye satırını seçiniz."
            Return result
        End If

        If (DefterRow.Cells("entriesType").Value).ToString.Equals("Yevmiye") Then
        Else
            result.Message = "Defter Rapor Beratı / Mizan kontrolü yapmak istediğiniz Yevmiye Defteri satırını seçiniz!"
            Return result
        End If

        If Not IsNothing(DefterRow.Cells("documentName").Value) AndAlso
           Not IsNothing(DefterRow.Cells("documentName").Tag) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("documentName").Value) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("documentName").Tag) Then
            'Jurnal Exist
        Else
            result.Message = "Defter Rapor Beratı / Mizan kontrolü yapmak istediğiniz Yevmiye Defteri oluşturulmamış!"
            Return result
        End If

        Dim JournalOrLedger As Journal = DefterFactory.CreateJournalObject
        JournalOrLedger.LicenceManager = Generics.JournalObject.LicenceManager
        JournalOrLedger.SmartCardPinProc = Generics.JournalObject.SmartCardPinProc

        Dim drEntityInfo As DataRow = GetEntityInfo(DefterRow.Cells("entityIdentifier").Value)

        If drEntityInfo Is Nothing Then
            Throw New DefterException(7, "İşletme bilgileri alınamadı, Defter Rapor Beratı / Mizan kontrolü yapılamıyor!")
        End If

        JournalOrLedger.Entity_Information.Load(drEntityInfo)

        JournalOrLedger.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(DefterRow.Cells("journalPeriodStart").Value, DateTime))
        JournalOrLedger.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(DefterRow.Cells("journalPeriodEnd").Value, DateTime))
        JournalOrLedger.Document_Info.UniqueID = CInt(DefterRow.Cells("uniqueID").Value.ToString.Substring(7))
        JournalOrLedger.Document_Info.DocumentId = CType(DefterRow.Cells("documentId").Value, Integer)

        JournalOrLedger.Load(False)
        JournalOrLedger.Entity_Information.LastJournalPeriodStart = JournalOrLedger.Document_Info.PeriodCoveredStart
        JournalOrLedger.Entity_Information.LastJournalPeriodEnd = JournalOrLedger.Document_Info.PeriodCoveredEnd
        Dim outputString As String = ""
        Try
            ' Each failed condition writes its own message, naming the document through
            ' GetDefterAlias. The message is assigned once after the Try, except for a failed
            ' comparison, which sets Message and returns directly.
            If Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(JournalOrLedger.Document_Info.PeriodCoveredStart) Then
                If JournalOrLedger.Document_Info.DocumentId = 0 OrElse JournalOrLedger.Document_Info.DocumentId = 1 Then
                    If Not JournalOrLedger.Document_Info.EntriesType = Defter.DefterType.Yevmiye Then
                        outputString = "Defter Rapor Beratı / Mizan kontrolüne başlamadan önce " & GetDefterAlias(JournalOrLedger) & " seçtiğiniz dosya, yevmiye tipinde olmalıdır."
                        result.Result = False
                    Else
                        ' The trial balance object gets the journal's licence manager and PIN
                        ' callback and is loaded from the journal's entity and document info. Any
                        ' exception from CompareEntryDetailsWith_BalanceSheet is reported as a
                        ' failed check.
                        Dim trialBalanceObj As TrialBalance = TrialBalance.CreateTrialBalanceObject
                        trialBalanceObj.LicenceManager = JournalOrLedger.LicenceManager
                        trialBalanceObj.SmartCardPinProc = JournalOrLedger.SmartCardPinProc
                        trialBalanceObj.Load_TrialBalance(JournalOrLedger.Entity_Information, JournalOrLedger.Document_Info)
                        Try
                            trialBalanceObj.CompareEntryDetailsWith_BalanceSheet()
                            outputString = GetDefterAlias(trialBalanceObj) & "Defter Rapor Beratı / Mizan kontrolü sağlandı!"
                            result.Result = True
                        Catch ex As Exception
                            result.Message = "Defter Rapor Beratı / Mizan kontrolü sağlanamadı!" & vbNewLine & ex.Message
                            result.Result = False
                            Return result
                        End Try
                    End If
                Else
                    outputString = "Defter Rapor Beratı / Mizan kontrolüne başlamadan önce " & GetDefterAlias(JournalOrLedger) & " seçtiğiniz dosya, tek parça veya dönemin birinci parçası olmalıdır."
                    result.Result = False
                End If
            Else
                outputString = "Defter Rapor Beratı / Mizan kontrolüne başlamadan önce " & GetDefterAlias(JournalOrLedger) & " seçtiğiniz dosya, 2019 / Ocak dönemi sonrasına ait olmalıdır."
                result.Result = False
            End If
        Catch ex As Exception
            outputString = ex.Message
            result.Result = False
        End Try
        result.Message = outputString
        Return result
    End Function

    ''' <summary>
    ''' Runs the same checks and loading as EDRMizanKontrol, but ends in
    ''' DownloadDefterRaporBeratiFromCloud on the trial balance object instead of the comparison.
    ''' Failures before the Try, such as a missing entity row or an error in Load, propagate to the
    ''' worker. Failures inside the Try are returned as Result False.
    ''' </summary>
    Private Function EDRDownloadFromCloud(DefterRow As UltraGridRow) As DefterDurumResult
        Dim result = New DefterDurumResult

        If IsNothing(DefterRow.Cells) Then
            result.Message = "Yedekleme hesabınızdan Defter Rapor Beratı indirmek istediğiniz Yevmiye satırını seçiniz."
            Return result
        End If

        ' The type check uses the display text set by LoadDefterHistory, so only rows shown as
        ' 'Yevmiye' continue.
        If (DefterRow.Cells("entriesType").Value).ToString.Equals("Yevmiye") Then
        Else
            result.Message = "Yedekleme hesabınızdan Defter Rapor Beratı indirmek istediğiniz Yevmiye Defteri satırını seçiniz!"
            Return result
        End If

        If Not IsNothing(DefterRow.Cells("documentName").Value) AndAlso
           Not IsNothing(DefterRow.Cells("documentName").Tag) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("documentName").Value) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("documentName").Tag) Then
            'Jurnal Exist
        Else
            result.Message = "Yedekleme hesabınızdan Defter Rapor Beratı indirmek istediğiniz Yevmiye Defteri oluşturulmamış!"
            Return result
        End If

        Dim JournalOrLedger As Journal = DefterFactory.CreateJournalObject
        JournalOrLedger.LicenceManager = Generics.JournalObject.LicenceManager
        JournalOrLedger.SmartCardPinProc = Generics.JournalObject.SmartCardPinProc

        Dim drEntityInfo As DataRow = GetEntityInfo(DefterRow.Cells("entityIdentifier").Value)

        If drEntityInfo Is Nothing Then
            Throw New DefterException(7, "İşletme bilgileri alınamadı, yedekleme hesabınızdan Defter Rapor Beratı indirilemiyor!")
        End If

        JournalOrLedger.Entity_Information.Load(drEntityInfo)

        JournalOrLedger.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(DefterRow.Cells("journalPeriodStart").Value, DateTime))
        JournalOrLedger.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(DefterRow.Cells("journalPeriodEnd").Value, DateTime))
        JournalOrLedger.Document_Info.UniqueID = CInt(DefterRow.Cells("uniqueID").Value.ToString.Substring(7))
        JournalOrLedger.Document_Info.DocumentId = CType(DefterRow.Cells("documentId").Value, Integer)

        JournalOrLedger.Load(False)
        JournalOrLedger.Entity_Information.LastJournalPeriodStart = JournalOrLedger.Document_Info.PeriodCoveredStart
        JournalOrLedger.Entity_Information.LastJournalPeriodEnd = JournalOrLedger.Document_Info.PeriodCoveredEnd
        Dim outputString As String = ""
        Try
            If Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(JournalOrLedger.Document_Info.PeriodCoveredStart) Then
                ' DocumentId 0 and 1 both count as a single document or a first part. Rows from
                ' this grid arrive as 1, because LoadDefterHistory turns 0 into 1.
                If JournalOrLedger.Document_Info.DocumentId = 0 OrElse JournalOrLedger.Document_Info.DocumentId = 1 Then
                    If Not JournalOrLedger.Document_Info.EntriesType = Defter.DefterType.Yevmiye Then
                        outputString = "Yedekleme hesabınızdan Defter Rapor Beratı indirmek için " & GetDefterAlias(JournalOrLedger) & " seçtiğiniz dosya, yevmiye tipinde olmalıdır."
                        result.Result = False
                    Else
                        Dim trialBalanceObj As TrialBalance = TrialBalance.CreateTrialBalanceObject
                        trialBalanceObj.LicenceManager = JournalOrLedger.LicenceManager
                        trialBalanceObj.SmartCardPinProc = JournalOrLedger.SmartCardPinProc
                        trialBalanceObj.Load_TrialBalance(JournalOrLedger.Entity_Information, JournalOrLedger.Document_Info)
                        Try
                            trialBalanceObj.DownloadDefterRaporBeratiFromCloud()
                            outputString = GetDefterAlias(trialBalanceObj) & "yedekleme hesabınızdan Defter Rapor Beratı indirme işlemi başarılı!"
                            result.Result = True
                        Catch ex As Exception
                            result.Message = "Yedekleme hesabınızdan Defter Rapor Beratı indirme işlemi sağlanamadı!" & vbNewLine & ex.Message
                            result.Result = False
                            Return result
                        End Try
                    End If
                Else
                    outputString = "Yedekleme hesabınızdan Defter Rapor Beratı indirmek için " & GetDefterAlias(JournalOrLedger) & " seçtiğiniz dosya, tek parça veya dönemin birinci parçası olmalıdır."
                    result.Result = False
                End If
            Else
                outputString = "Yedekleme hesabınızdan Defter Rapor Beratı indirmek için " & GetDefterAlias(JournalOrLedger) & " seçtiğiniz dosya, 2019 / Ocak dönemi sonrasına ait olmalıdır."
                result.Result = False
            End If
        Catch ex As Exception
            outputString = ex.Message
            result.Result = False
        End Try
        result.Message = outputString
        Return result
    End Function

    ''' <summary>
    ''' Downloads a row's ledger files from the backup account. For a first-part journal on or after
    ''' the cutoff period, it also downloads the report berat. A False download result or any
    ''' exception inside the Try gives Result False, with a message naming the document through
    ''' GetDefterAlias.
    ''' </summary>
    Private Function DownloadEBookDocumentsFromCloud(DefterRow As UltraGridRow) As DefterDurumResult
        Dim result = New DefterDurumResult

        If IsNothing(DefterRow.Cells) Then
            result.Message = "Buluttan indirme işlemi yapmak istediğiniz e-Defter satırını seçiniz."
            result.Result = False
            Return result
        End If

        If Not IsNothing(DefterRow.Cells("beratName").Value) AndAlso
           Not IsNothing(DefterRow.Cells("beratName").Tag) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Value) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Tag) Then
            'Berat Exist
        Else
            result.Message = "Buluttan indirme yapmak istediğiniz berat oluşturulmamış."
            result.Result = False
            Return result
        End If

        If (DefterRow.Cells("entriesType").Value).ToString.Equals("Yevmiye") Then
            _elektronikDefter = DefterFactory.CreateJournalObject
            _elektronikDefter.LicenceManager = Generics.JournalObject.LicenceManager
            _elektronikDefter.SmartCardPinProc = Generics.JournalObject.SmartCardPinProc
        Else
            _elektronikDefter = DefterFactory.CreateLedgerObject
            _elektronikDefter.LicenceManager = Generics.LedgerObject.LicenceManager
            _elektronikDefter.SmartCardPinProc = Generics.LedgerObject.SmartCardPinProc
        End If

        ' When the copied licence manager is Nothing, a new one from
        ' DefterFactory.CreateLicenseManager is used.
        If Not IsNothing(_elektronikDefter) Then
            If IsNothing(_elektronikDefter.LicenceManager) Then
                _elektronikDefter.LicenceManager = DefterFactory.CreateLicenseManager
            End If
        End If

        Dim drEntityInfo As DataRow = GetEntityInfo(DefterRow.Cells("entityIdentifier").Value)

        If drEntityInfo Is Nothing Then
            Throw New DefterException(29, "İşletme bilgileri alınamadı, indirme sağlanamıyor!")
        End If

        _elektronikDefter.Entity_Information.Load(drEntityInfo)

        _elektronikDefter.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(DefterRow.Cells("journalPeriodStart").Value, DateTime))
        _elektronikDefter.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(DefterRow.Cells("journalPeriodEnd").Value, DateTime))
        _elektronikDefter.Document_Info.UniqueID = CInt(DefterRow.Cells("uniqueID").Value.ToString.Substring(7))
        _elektronikDefter.Document_Info.DocumentId = CType(DefterRow.Cells("documentId").Value, Integer)

        ' As in BeratDurumMesaj, Load(False) is skipped when BeratName already contains the row's
        ' berat file name.
        If Not _elektronikDefter.BeratName.Contains(DefterRow.Cells("beratName").Value.ToString) Then
            _elektronikDefter.Load(False)
        End If
        _elektronikDefter.Entity_Information.LastJournalPeriodStart = _elektronikDefter.Document_Info.PeriodCoveredStart
        _elektronikDefter.Entity_Information.LastJournalPeriodEnd = _elektronikDefter.Document_Info.PeriodCoveredEnd
        Try
            ' The path passed is BeratName's folder plus its file name prefixed with 'GIB-': a
            ' berat at 'dir\name.xml' gives 'dir\GIB-name.xml'.
            Dim result1 As Boolean = _elektronikDefter.DownloadEBookFilesFromCloud(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(_elektronikDefter.BeratName), "GIB-" & System.IO.Path.GetFileName(_elektronikDefter.BeratName)))
            If result1 Then
                ' The report berat download is tried only after a successful main download, and
                ' only when all three conditions hold. If that step fails, the whole row fails,
                ' even though the main files arrived.
                If Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_elektronikDefter.Document_Info.PeriodCoveredStart) Then
                    If _elektronikDefter.Document_Info.DocumentId = 0 OrElse _elektronikDefter.Document_Info.DocumentId = 1 Then
                        If _elektronikDefter.Document_Info.EntriesType = Defter.DefterType.Yevmiye Then
                            Dim trialBalanceObj As TrialBalance = TrialBalance.CreateTrialBalanceObject
                            trialBalanceObj.LicenceManager = _elektronikDefter.LicenceManager
                            trialBalanceObj.SmartCardPinProc = _elektronikDefter.SmartCardPinProc
                            trialBalanceObj.Load_TrialBalance(_elektronikDefter.Entity_Information, _elektronikDefter.Document_Info)
                            Try
                                trialBalanceObj.DownloadDefterRaporBeratiFromCloud()
                            Catch ex As Exception
                                result.Message = "e-Defter Rapor Beratı dökümanınız yedekleme hesabınızdan indirilemedi!" & vbNewLine & ex.Message
                                result.Result = False
                                Return result
                            End Try
                        End If
                    End If
                End If
                ' Reached after a successful main download, whether or not the report step
                ' applied.
                result.Message = GetDefterAlias(_elektronikDefter) & " Defter-Berat-GİB Onaylı Berat dökümanları, yedekleme hesabınızdan indirildi."
                result.Result = True
                Return result
            Else
                result.Message = GetDefterAlias(_elektronikDefter) & " Defter-Berat-GİB Onaylı Berat dökümanları, yedekleme hesabınızdan indirilemedi!"
                result.Result = False
                Return result
            End If
        Catch ex As Exception
            result.Message = GetDefterAlias(_elektronikDefter) & " Defter-Berat-GİB Onaylı Berat dökümanları, yedekleme hesabınızdan indirilirken hata oluştu!" & vbNewLine &
                "Hata Detayı: " & ex.Message
            result.Result = False
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Does for uploads what DownloadEBookDocumentsFromCloud does for downloads. It calls
    ''' LateSendEBookFilesToCloud with the 'GIB-' berat path and True. For a first-part journal on
    ''' or after the cutoff, it also uploads the report berat. A missing entity row throws a
    ''' DefterException built with 28 rather than the download's 29.
    ''' </summary>
    Private Function LateSendEBookDocumentsToCloud(DefterRow As UltraGridRow) As DefterDurumResult
        Dim result = New DefterDurumResult

        If IsNothing(DefterRow.Cells) Then
            result.Message = "Bulut yükleme işlemi yapmak istediğiniz e-Defter satırını seçiniz."
            result.Result = False
            Return result
        End If

        If Not IsNothing(DefterRow.Cells("beratName").Value) AndAlso
           Not IsNothing(DefterRow.Cells("beratName").Tag) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Value) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Tag) Then
            'Berat Exist
        Else
            result.Message = "Bulut yüklemesi yapmak istediğiniz berat oluşturulmamış."
            result.Result = False
            Return result
        End If

        If (DefterRow.Cells("entriesType").Value).ToString.Equals("Yevmiye") Then
            _elektronikDefter = DefterFactory.CreateJournalObject
            _elektronikDefter.LicenceManager = Generics.JournalObject.LicenceManager
            _elektronikDefter.SmartCardPinProc = Generics.JournalObject.SmartCardPinProc
        Else
            _elektronikDefter = DefterFactory.CreateLedgerObject
            _elektronikDefter.LicenceManager = Generics.LedgerObject.LicenceManager
            _elektronikDefter.SmartCardPinProc = Generics.LedgerObject.SmartCardPinProc
        End If

        If Not IsNothing(_elektronikDefter) Then
            If IsNothing(_elektronikDefter.LicenceManager) Then
                _elektronikDefter.LicenceManager = DefterFactory.CreateLicenseManager
            End If
        End If

        Dim drEntityInfo As DataRow = GetEntityInfo(DefterRow.Cells("entityIdentifier").Value)

        If drEntityInfo Is Nothing Then
            Throw New DefterException(28, "İşletme bilgileri alınamadı, gönderim sağlanamıyor!")
        End If

        _elektronikDefter.Entity_Information.Load(drEntityInfo)

        _elektronikDefter.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(DefterRow.Cells("journalPeriodStart").Value, DateTime))
        _elektronikDefter.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(DefterRow.Cells("journalPeriodEnd").Value, DateTime))
        _elektronikDefter.Document_Info.UniqueID = CInt(DefterRow.Cells("uniqueID").Value.ToString.Substring(7))
        _elektronikDefter.Document_Info.DocumentId = CType(DefterRow.Cells("documentId").Value, Integer)

        ' Load(False) is skipped when BeratName already contains the row's berat file name, as in
        ' the other berat methods.
        If Not _elektronikDefter.BeratName.Contains(DefterRow.Cells("beratName").Value.ToString) Then
            _elektronikDefter.Load(False)
        End If
        _elektronikDefter.Entity_Information.LastJournalPeriodStart = _elektronikDefter.Document_Info.PeriodCoveredStart
        _elektronikDefter.Entity_Information.LastJournalPeriodEnd = _elektronikDefter.Document_Info.PeriodCoveredEnd

        Try
            ' Uses the same 'GIB-' path as the download. A False return is reported as a failed
            ' upload without any exception.
            Dim result1 As Boolean = _elektronikDefter.LateSendEBookFilesToCloud(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(_elektronikDefter.BeratName), "GIB-" & System.IO.Path.GetFileName(_elektronikDefter.BeratName)), True)
            If result1 Then
                If Generics.YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_elektronikDefter.Document_Info.PeriodCoveredStart) Then
                    If _elektronikDefter.Document_Info.DocumentId = 0 OrElse _elektronikDefter.Document_Info.DocumentId = 1 Then
                        If _elektronikDefter.Document_Info.EntriesType = Defter.DefterType.Yevmiye Then
                            Dim trialBalanceObj As TrialBalance = TrialBalance.CreateTrialBalanceObject
                            trialBalanceObj.LicenceManager = _elektronikDefter.LicenceManager
                            trialBalanceObj.SmartCardPinProc = _elektronikDefter.SmartCardPinProc
                            trialBalanceObj.Load_TrialBalance(_elektronikDefter.Entity_Information, _elektronikDefter.Document_Info)
                            Try
                                ' If the report berat upload fails, the row is marked failed and
                                ' the success message is skipped, even though the main files were
                                ' uploaded.
                                trialBalanceObj.LateSendDefterRaporBeratiToCloud()
                            Catch ex As Exception
                                result.Message = "e-Defter Rapor Beratı dökümanınız yedekleme hesabınıza yüklenemedi!" & vbNewLine & ex.Message
                                result.Result = False
                                Return result
                            End Try
                        End If
                    End If
                End If
                result.Message = GetDefterAlias(_elektronikDefter) & " Defter-Berat-GİB Onaylı Berat dökümanları, yedekleme hesabınıza yüklendi."
                result.Result = True
                Return result
            Else
                result.Message = GetDefterAlias(_elektronikDefter) & " Defter-Berat-GİB Onaylı Berat dökümanları, yedekleme hesabınıza yüklenemedi!"
                result.Result = False
                Return result
            End If
        Catch ex As Exception
            result.Message = GetDefterAlias(_elektronikDefter) & " Defter-Berat-GİB Onaylı Berat dökümanları, yedekleme hesabınıza yüklenirken hata oluştu!" & vbNewLine &
                "Hata Detayı: " & ex.Message
            result.Result = False
            Return result
        End Try
    End Function

    ''' <summary>
    ''' Prepares the row's journal or ledger object the same way as the other berat methods, then
    ''' calls BeratiIndir(False). Only that call is inside the Try, so its failure becomes Result
    ''' False with the exception text. A missing entity row throws instead.
    ''' </summary>
    Private Function GIBOnayliBeratIndir(DefterRow As UltraGridRow) As DefterDurumResult
        Dim result = New DefterDurumResult

        If IsNothing(DefterRow.Cells) Then
            result.Message = "İndirme işlemi yapmak istediğiniz e-Defter satırını seçiniz."
            Return result
        End If

        If Not IsNothing(DefterRow.Cells("beratName").Value) AndAlso
           Not IsNothing(DefterRow.Cells("beratName").Tag) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Value) AndAlso
           Not String.IsNullOrEmpty(DefterRow.Cells("beratName").Tag) Then
            'Berat Exist
        Else
            result.Message = "İndirmek istediğiniz berat oluşturulmamış."
            Return result
        End If

        If (DefterRow.Cells("entriesType").Value).ToString.Equals("Yevmiye") Then
            _elektronikDefter = DefterFactory.CreateJournalObject
            _elektronikDefter.LicenceManager = Generics.JournalObject.LicenceManager
            _elektronikDefter.SmartCardPinProc = Generics.JournalObject.SmartCardPinProc
        Else
            _elektronikDefter = DefterFactory.CreateLedgerObject
            _elektronikDefter.LicenceManager = Generics.LedgerObject.LicenceManager
            _elektronikDefter.SmartCardPinProc = Generics.LedgerObject.SmartCardPinProc
        End If

        ' The entity row supplies the company data the Defter object needs before its period and
        ' ids are set.
        Dim drEntityInfo As DataRow = GetEntityInfo(DefterRow.Cells("entityIdentifier").Value)

        If drEntityInfo Is Nothing Then
            Throw New DefterException(7, "İşletme bilgileri alınamadı, GİB Onaylı berat indirme işlemine devam edilemiyor!")
        End If

        _elektronikDefter.Entity_Information.Load(drEntityInfo)

        _elektronikDefter.Document_Info.PeriodCoveredStart = New Defter.glDate(CType(DefterRow.Cells("journalPeriodStart").Value, DateTime))
        _elektronikDefter.Document_Info.PeriodCoveredEnd = New Defter.glDate(CType(DefterRow.Cells("journalPeriodEnd").Value, DateTime))
        _elektronikDefter.Document_Info.UniqueID = CInt(DefterRow.Cells("uniqueID").Value.ToString.Substring(7))
        _elektronikDefter.Document_Info.DocumentId = CType(DefterRow.Cells("documentId").Value, Integer)

        If Not _elektronikDefter.BeratName.Contains(DefterRow.Cells("beratName").Value.ToString) Then
            _elektronikDefter.Load(False)
        End If
        _elektronikDefter.Entity_Information.LastJournalPeriodStart = _elektronikDefter.Document_Info.PeriodCoveredStart
        _elektronikDefter.Entity_Information.LastJournalPeriodEnd = _elektronikDefter.Document_Info.PeriodCoveredEnd
        Try
            _elektronikDefter.BeratiIndir(False)
            result.Message = "GİB Onaylı Berat İndirme işlemi başarılı."
            result.Result = True
        Catch ex As Exception
            result.Message = ex.Message
            result.Result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Turns a cell value into a string, returning String.Empty for both Nothing and DBNull so
    ''' callers can test the result with IsNullOrEmpty.
    ''' </summary>
    Private Function GetStringFromValue(objValue As Object) As String
        GetStringFromValue = String.Empty

        If IsNothing(objValue) Then Exit Function
        If IsDBNull(objValue) Then Exit Function

        Return objValue.ToString
    End Function

    ''' <summary>
    ''' Returns the first row of entityInformation, whatever identifier is passed. If the table is
    ''' empty it returns Nothing, and every caller then throws a DefterException. Errors are logged
    ''' through Generics.JournalObject.LogDocument and rethrown.
    ''' </summary>
    Private Function GetEntityInfo(objEntityIdentifier As Object) As System.Data.DataRow
        Dim dsEntityInfo As DataTable = Nothing
        Dim db As New DAL(ConnectionTypes.LocalDefter, False, False, False)
        Try
            Dim newEntityIdentifier As String = GetStringFromValue(objEntityIdentifier)
            dsEntityInfo = db.GetDataTable("SELECT * FROM entityInformation", "entityInformation", DAL.OpenTableOptions.Defaults Or DAL.OpenTableOptions.DoNotGetSchemaChanged)
            If dsEntityInfo.Rows.Count > 0 Then
                Dim drEntity As DataRow = dsEntityInfo.Rows(0)
                ' When the grid row has a non-empty identifier that differs from the stored one,
                ' the returned DataRow is changed in memory to carry the row's identifier. A
                ' stored value of DBNull is left alone, and this method saves nothing.
                If Not String.IsNullOrEmpty(newEntityIdentifier) Then
                    Dim oldEntityIdentifier As Object = drEntity("entityIdentifier")
                    If Not IsNothing(oldEntityIdentifier) AndAlso
                       Not IsDBNull(oldEntityIdentifier) AndAlso
                       Not oldEntityIdentifier.ToString.Equals(newEntityIdentifier) Then
                        drEntity("entityIdentifier") = newEntityIdentifier
                    End If
                End If
                Return drEntity
            End If
        Catch ex As Exception
            ' Logged as a general error with document id "0" and step -1, then rethrown to the
            ' caller.
            Generics.JournalObject.LogDocument("0", DefterType.Yevmiye, -1, MessageType.Error, 0, "İşletme bilgileri getirilirken hata oluştu." & vbNewLine &
                                              "Hata Detayı: " & vbNewLine &
                                              ex.ToString)
            Throw ex
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the wait message modally and returns only after the dialog closes. It is called right
    ''' after RunWorkerAsync. RunWorkerCompleted arrives through the UI message loop, which first
    ''' runs inside ShowDialog, so _waitingForm is already set when CloseWaitingForm uses it.
    ''' </summary>
    Private Sub ShowWaitingForm(waitingMsg As String)
        Me.Cursor = Cursors.WaitCursor
        If _waitingForm Is Nothing Then
            _waitingForm = New frmWaiting(waitingMsg)
            ' A new form is made 40 pixels taller. If its first control is an UltraGroupBox, that
            ' box and its first UltraLabel also grow by 40, leaving room for the longer messages.
            ' If the first control is anything else, the loop stops without resizing children.
            _waitingForm.Height += 40
            For Each topControl As System.Windows.Forms.Control In _waitingForm.Controls
                If TypeOf topControl Is Infragistics.Win.Misc.UltraGroupBox Then
                    For Each bottomControl As System.Windows.Forms.Control In topControl.Controls
                        If TypeOf bottomControl Is Infragistics.Win.Misc.UltraLabel Then
                            bottomControl.Height += 40
                            Exit For
                        End If
                    Next
                    topControl.Height += 40
                    ' The GoTo leaves both loops once the first group box is handled, so later
                    ' top-level controls are not resized.
                    GoTo After40InserEnded
                Else
                    Exit For
                End If
            Next
        End If
After40InserEnded:
        ' A local copy is kept because CloseWaitingForm sets the field to Nothing while ShowDialog
        ' is still running. Dispose, after the dialog returns, uses the copy.
        Dim shownForm As frmWaiting = _waitingForm
        shownForm.ShowDialog()
        shownForm.Dispose()
    End Sub

    ''' <summary>
    ''' Closing the modal form ends ShowDialog in ShowWaitingForm. The field is cleared so the next
    ''' ShowWaitingForm builds and resizes a new form.
    ''' </summary>
    Private Sub CloseWaitingForm()
        Me.Cursor = Windows.Forms.Cursors.Default
        _waitingForm.Close()
        _waitingForm = Nothing
    End Sub

    ''' <summary>
    ''' Applies the layout in layers. First comes the shared layout from modMain.LoadGridLayout,
    ''' then the layout saved on close if DocumentHistory.Xml exists. Last come fixed settings
    ''' applied on every load: read-only cells, single-row selection, group-by view, captions,
    ''' hidden columns and link styling. Because the fixed settings are applied last, a saved layout
    ''' cannot override them.
    ''' </summary>
    Private Sub FormatGrid()

        Dim tempDataTable As DataTable = CType(grdListe.DataSource, DataTable)
        modMain.LoadGridLayout(Me, grdListe)

        If System.IO.File.Exists(My.Application.Info.DirectoryPath + "\DocumentHistory.Xml") Then
            grdListe.DisplayLayout.LoadFromXml(My.Application.Info.DirectoryPath + "\DocumentHistory.Xml")
            ' The saved form width is restored only together with a saved layout, since
            ' FormClosing writes both.
            LoadFormWidth()
        End If

        grdListe.Dock = DockStyle.Fill

        grdListe.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False

        grdListe.DisplayLayout.Override.CellClickAction = CellClickAction.EditAndSelectText

        grdListe.DisplayLayout.Override.SelectTypeRow = SelectType.Single

        grdListe.DisplayLayout.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True

        grdListe.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None

        grdListe.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy

        With grdListe.DisplayLayout.Bands(0)
            .Columns("entriesType").Header.Caption = "Tip"

            .Columns("entityIdentifier").Hidden = True
            .Columns("uniqueID").Hidden = True
            .Columns("periodCoveredEnd").Hidden = True
            .Columns("entriesComment").Hidden = True
            .Columns("documentStatus").Hidden = True
            .Columns("documentPath").Hidden = True
            .Columns("sentToCloud").Hidden = True
            ' The cloud button column is hidden entirely when Cloud.UseCloud is False, in line
            ' with the per-row buttons set in LoadDefterHistory.
            .Columns("cloudDownload").Hidden = Not Cloud.UseCloud

            .Columns("Defter").Header.Caption = "Tekil No'su"
            .Columns("creationDate").Header.Caption = "Oluşturma Tarihi"
            .Columns("creator").Header.Caption = "Oluşturan"
            .Columns("periodYear").Header.Caption = "Yıl"
            .Columns("periodMonth").Header.Caption = "Ay"
            .Columns("documentId").Header.Caption = "No"
            .Columns("UUID").Header.Caption = "ETTN"
            .Columns("approved").Header.Caption = "Onaylandı"
            .Columns("created").Header.Caption = "Defter Oluştu"
            .Columns("beratCreated").Header.Caption = "Berat Oluştu"
            .Columns("edrCreated").Header.Caption = "Rapor Oluştu"
            .Columns("beratPackaged").Header.Caption = "Berat Gönderildi"
            .Columns("edrPackaged").Header.Caption = "Rapor Gönderildi"
            .Columns("beratApproved").Header.Caption = "Berat İndirildi"
            .Columns("archived").Header.Caption = "Arşivlendi"
            .Columns("documentName").Header.Caption = "E-Defter Dosyası"
            .Columns("beratName").Header.Caption = "Berat Dosyası"
            .Columns("journalPeriodStart").Header.Caption = "Yevmiye Baş."
            .Columns("journalPeriodEnd").Header.Caption = "Yevmiye Bit."
            .Columns("cloudDownload").Header.Caption = "#"

            .Columns("approved").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            .Columns("created").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            .Columns("beratCreated").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            ' The report columns use TriStateCheckBox so that the DBNull stored for periods before
            ' the cutoff shows as a third state instead of unchecked.
            .Columns("edrCreated").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.TriStateCheckBox
            .Columns("beratPackaged").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            .Columns("edrPackaged").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.TriStateCheckBox
            .Columns("beratApproved").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
            .Columns("archived").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox

            ' Default widths are set only when no layout file exists. Once one exists, its widths
            ' are used.
            If Not System.IO.File.Exists(My.Application.Info.DirectoryPath + "\DocumentHistory.Xml") Then
                .Columns("Defter").Width = 110
                .Columns("creationDate").Width = 90
                .Columns("creator").Width = 90

                .Columns("entriesType").Width = 60
                .Columns("periodYear").Width = 50
                .Columns("periodMonth").Width = 50
                .Columns("documentId").Width = 50
                .Columns("UUID").Width = 50
                .Columns("approved").Width = 65
                .Columns("created").Width = 65
                .Columns("beratCreated").Width = 65
                .Columns("edrCreated").Width = 65
                .Columns("beratPackaged").Width = 65
                .Columns("edrPackaged").Width = 65
                .Columns("beratApproved").Width = 65
                .Columns("archived").Width = 65
                .Columns("cloudDownload").Width = 20
            End If
            ' ActivateOnly plus blue underlined text makes these cells look like links.
            ' InitializeRow removes the look cell by cell when documentPath is empty.
            .Columns("Defter").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
            .Columns("Defter").CellAppearance.ForeColor = Color.Blue
            .Columns("Defter").CellAppearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.True
            .Columns("Defter").CellAppearance.Cursor = Cursors.Hand

            .Columns("documentName").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
            .Columns("documentName").CellAppearance.ForeColor = Color.Blue
            .Columns("documentName").CellAppearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.True
            .Columns("documentName").CellAppearance.Cursor = Cursors.Hand
            .Columns("beratName").CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly
            .Columns("beratName").CellAppearance.ForeColor = Color.Blue
            .Columns("beratName").CellAppearance.FontData.Underline = Infragistics.Win.DefaultableBoolean.True
            .Columns("beratName").CellAppearance.Cursor = Cursors.Hand

            .Columns("cloudDownload").ButtonDisplayStyle = Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
            .Columns("cloudDownload").CellButtonAppearance.ImageHAlign = Infragistics.Win.HAlign.Center
            .Columns("cloudDownload").CellButtonAppearance.ImageVAlign = Infragistics.Win.VAlign.Middle
            .Columns("cloudDownload").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Button
            ' Setting VisiblePosition to the column count moves the cloud button column to the
            ' end.
            .Columns("cloudDownload").Header.VisiblePosition = .Columns.Count

            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True
        End With

        For i As Integer = 0 To grdListe.Rows.Count - 1

            ' The row tooltip is read from the grid row's own comment cell.
            ' Group-by rows have no Cells and get no tooltips.
            If Not grdListe.Rows(i).Cells Is Nothing Then
                grdListe.Rows(i).ToolTipText = grdListe.Rows(i).Cells("entriesComment").Value.ToString
                grdListe.Rows(i).Cells("Defter").ToolTipText = "Elektronik defteri açmak için tıklayın"
                grdListe.Rows(i).Cells("documentName").ToolTipText = "Dosyayı XSLT ile görüntülemek için tıklayın"
                grdListe.Rows(i).Cells("beratName").ToolTipText = "Berat dosyasını XSLT ile görüntülemek için tıklayın"
                grdListe.Rows(i).Cells("cloudDownload").ToolTipText = "e-Defter dökümanlarını (Defter, Berat ve GİB Beratı) tanımlı yedekleme hesabınızdan indirmek için tıklayın"
            End If
        Next
    End Sub

    ''' <summary>
    ''' Opens the configuration of the running executable by its path and stores the form width
    ''' under DefterHistoryWidth, adding the key the first time. ExeConfig.Save writes the change to
    ''' that executable's configuration file.
    ''' </summary>
    Private Sub SaveFormWidth()

        Dim ExeConfig As System.Configuration.Configuration = _
            System.Configuration.ConfigurationManager.OpenExeConfiguration(My.Application.Info.DirectoryPath + "\" + My.Application.Info.AssemblyName + ".exe")
        Dim settings As System.Configuration.KeyValueConfigurationElement = ExeConfig.AppSettings.Settings("DefterHistoryWidth")
        If Not settings Is Nothing Then
            settings.Value = Me.Width.ToString
        Else
            ExeConfig.AppSettings.Settings.Add("DefterHistoryWidth", Me.Width.ToString)
        End If
        ExeConfig.Save()
    End Sub

    ''' <summary>
    ''' Reads DefterHistoryWidth from Link.Common.Utils.Generics.Config, a configuration object
    ''' separate from the one SaveFormWidth opens. A missing key leaves the width unchanged. A
    ''' present value must parse as an integer.
    ''' </summary>
    Private Sub LoadFormWidth()

        Dim ExeConfig As System.Configuration.Configuration =
            Link.Common.Utils.Generics.Config
        Dim settings As System.Configuration.KeyValueConfigurationElement = ExeConfig.AppSettings.Settings("DefterHistoryWidth")
        If Not settings Is Nothing Then
            Me.Width = CInt(settings.Value)
        End If

    End Sub

#End Region

#Region " Finalizer Functions "

    ''' <summary>
    ''' Shows one message box per result. When Result is True, it shows success text plus the query
    ''' reply; otherwise it shows the message as error detail. Single-row actions produce one box.
    ''' </summary>
    Private Sub FinalizeDurumSorgula(results As List(Of DefterDurumResult))
        Try
            For Each result As DefterDurumResult In results
                If result.Result = True Then
                    LinkMessageBox.Show(Me, "Berat Durum sorgulaması başarılı." & vbNewLine &
                        "Dönen Sonuç: " & vbNewLine & result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    LinkMessageBox.Show(Me, "Berat Durum sorgulaması hatalı." & vbNewLine &
                        "Hata Detayı: " & vbNewLine & result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Next
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' Logs each result through Generics.JournalObject.LogDocument, then shows one summary and
    ''' reloads the grid so sentToCloud and the button flags are worked out again. A row's own
    ''' message is shown only when there was exactly one row. With three rows and one failure, three
    ''' entries are logged and the general error pointing to the log screen appears. With one failed
    ''' row, only its own message appears.
    ''' </summary>
    Private Sub FinalizeLateSendToCloud(results As List(Of DefterDurumResult))
        Try
            Dim bAllSucceed As Boolean = True
            Dim message As String = String.Empty
            For Each result As DefterDurumResult In results
                If results.Count = 1 Then
                    message = vbNewLine & result.Message
                End If
                If result.Result = True Then
                    Generics.JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.LateSendEBookFilesToCloud, Defter.MessageType.Info, 0,
                                                    "e-Defter dökümanı yedekleme hesabınıza başarıyla yüklendi." & vbNewLine &
                                                    "Dönen Sonuç: " & vbNewLine &
                                                    result.Message)
                Else
                    bAllSucceed = False
                    Generics.JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.LateSendEBookFilesToCloud, Defter.MessageType.Error, 0,
                                                    "e-Defter dökümanı yedekleme hesabınıza yüklenemedi." & vbNewLine &
                                                    "Hata Detayı: " & vbNewLine &
                                                    result.Message)
                End If
            Next
            If bAllSucceed Then
                LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınız yedekleme hesabınıza başarıyla yüklendi." & vbNewLine & message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf results.Count > 1 Then
                LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınız yedekleme hesabınıza yüklenirken hatalar oluştu. Lütfen 'e-Defter Monitörü' ekranındaki logları inceleyiniz." & message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                LinkMessageBox.Show(Me, message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' The reload runs whether or not every row succeeded.
            LoadDefterHistory()
        Catch ex As Exception
            Generics.JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.LateSendEBookFilesToCloud, Defter.MessageType.Error, 0,
                                               "e-Defter döküman(lar)ınız yedekleme hesabınıza yüklenirken hata oluştu." & vbNewLine &
                                               "Hata Detayı: " & vbNewLine &
                                               ex.Message)
            LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınız yedekleme hesabınıza yüklenirken hata oluştu." & vbNewLine &
                                "Hata Detayı: " & vbNewLine & ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same logging and summary rules as the upload finalizer. On full success it calls
    ''' RaiseEventEBookCreated on each shared object that exists, and does not call
    ''' LoadDefterHistory itself. When any row fails, neither happens.
    ''' </summary>
    Private Sub FinalizeDownloadFromCloud(results As List(Of DefterDurumResult))
        Try
            Dim bAllSucceed As Boolean = True
            Dim message As String = String.Empty
            For Each result As DefterDurumResult In results
                If results.Count = 1 Then
                    message = vbNewLine & result.Message
                End If
                If result.Result = True Then
                    Generics.JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.DownloadEBookFilesFromCloud, Defter.MessageType.Info, 0,
                                                    "e-Defter dökümanınız yedekleme hesabınızdan indirildi." & vbNewLine &
                                                    "Dönen Sonuç: " & vbNewLine &
                                                    result.Message)
                Else
                    bAllSucceed = False
                    Generics.JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.DownloadEBookFilesFromCloud, Defter.MessageType.Error, 0,
                                                    "e-Defter dökümanınız yedekleme hesabınızdan indirilemedi." & vbNewLine &
                                                    "Hata Detayı: " & vbNewLine &
                                                    result.Message)
                End If
            Next
            If bAllSucceed Then
                If Not IsNothing(Generics.JournalObject) Then
                    Generics.JournalObject.RaiseEventEBookCreated()
                End If
                If Not IsNothing(Generics.LedgerObject) Then
                    Generics.LedgerObject.RaiseEventEBookCreated()
                End If
                LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınız yedekleme hesabınızdan başarıyla indirildi." & vbNewLine & message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf results.Count > 1 Then
                LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınız yedekleme hesabınızdan indirilirken hatalar oluştu. Lütfen 'e-Defter Monitörü' ekranındaki logları inceleyiniz." & message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                LinkMessageBox.Show(Me, message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            Generics.JournalObject.LogDocument("0", Defter.DefterType.Yevmiye, Defter.DefterSteps.DownloadEBookFilesFromCloud, Defter.MessageType.Error, 0,
                                               "e-Defter döküman(lar)ınız yedekleme hesabınızdan indirilirken hata oluştu." & vbNewLine &
                                               "Hata Detayı: " & vbNewLine & ex.Message)
            LinkMessageBox.Show(Me, "e-Defter döküman(lar)ınız yedekleme hesabınızdan indirilirken hata oluştu." & vbNewLine &
                                "Hata Detayı: " & vbNewLine & ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Shows one box per result. A success shows the worker's own message unchanged.
    ''' </summary>
    Private Sub FinalizeGIBOnayliBeratIndir(results As List(Of DefterDurumResult))
        Try
            For Each result As DefterDurumResult In results
                If result.Result = True Then
                    LinkMessageBox.Show(Me, result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    LinkMessageBox.Show(Me, "GİB Onaylı Berat İndirme işlemi hatalı." & vbNewLine &
                        "Hata Detayı: " & vbNewLine & result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Next
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Shows one box per result, with the report berat query reply as the detail on success or the
    ''' error text on failure.
    ''' </summary>
    Private Sub FinalizeEDRDurumSorgula(results As List(Of DefterDurumResult))
        Try
            For Each result As DefterDurumResult In results
                If result.Result = True Then
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı Durum sorgulaması başarılı." & vbNewLine &
                        "Dönen Sonuç: " & vbNewLine & result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı Durum sorgulaması hatalı." & vbNewLine &
                        "Hata Detayı: " & vbNewLine & result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Next
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' MizanAktar never sets Result, so the error branch is always taken here, with MizanAktar's
    ''' fixed message as the detail.
    ''' </summary>
    Private Sub FinalizeMizanAktar(results As List(Of DefterDurumResult))
        Try
            For Each result As DefterDurumResult In results
                If result.Result = True Then
                    LinkMessageBox.Show(Me, "Yevmiye Defteri Mizan Aktarımı başarılı.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    LinkMessageBox.Show(Me, "Yevmiye Defteri Mizan Aktarımı hatalı." & vbNewLine &
                        "Hata Detayı: " & vbNewLine & result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Next
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' A success box carries no detail. A failure shows the message built by EDRMizanKontrol, which
    ''' names the document and the condition that failed.
    ''' </summary>
    Private Sub FinalizeEDRMizanKontrol(results As List(Of DefterDurumResult))
        Try
            For Each result As DefterDurumResult In results
                If result.Result = True Then
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı / Mizan kontrolü başarılı.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı / Mizan kontrolü hatalı." & vbNewLine &
                        "Hata Detayı: " & vbNewLine & result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Next
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the report berat download. On success, the worker's message is
    ''' not shown.
    ''' </summary>
    Private Sub FinalizeEDRDownloadFromCloud(results As List(Of DefterDurumResult))
        Try
            For Each result As DefterDurumResult In results
                If result.Result = True Then
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı indirme işlemi başarılı.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı indirme işlemi hatalı." & vbNewLine &
                        "Hata Detayı: " & vbNewLine & result.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Next
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the six document events attached in the constructor. It blocks closing during the
    ''' reload and always allows it again in Finally. Any reload error is swallowed, so the grid
    ''' keeps showing the previous rows.
    ''' </summary>
    Private Sub EDefterDiziniGuncelle(ByVal sender As Object, ByVal args As EventArgs)
        _FormCanBeClosed = False
        Try
            LoadDefterHistory()
        Catch
        Finally
            _FormCanBeClosed = True
        End Try
    End Sub

    ''' <summary>
    ''' Names a document for messages as its entries comment in quotes followed by ' için'. The
    ''' fallback, the quoted UniqueIDXbrlStr followed by ' nolu', is used only when building the
    ''' first form throws. With a Nothing object, the result stays empty.
    ''' </summary>
    Private Function GetDefterAlias(eDefterObject As Defter) As String
        Dim defterAlias As String = String.Empty
        Try
            defterAlias = "'" & eDefterObject.Document_Info.GetDocumentEntriesComment(eDefterObject.Entity_Information.OrganizationIdentifier.OrganizationDescription, eDefterObject.Entity_Information.BatchDescription) & "' için"
        Catch
            defterAlias = String.Empty
        Finally
            If String.IsNullOrEmpty(defterAlias) AndAlso Not IsNothing(eDefterObject) Then
                defterAlias = "'" & eDefterObject.Document_Info.UniqueIDXbrlStr & "' nolu"
            End If
        End Try
        Return defterAlias
    End Function
#End Region

#Region " Private Classes "

    ''' <summary>
    ''' Outcome of one row: the text to show and whether it succeeded. Result starts False, so every
    ''' early return that sets only Message counts as a failure.
    ''' </summary>
    Private Class DefterDurumResult
        Public Message As String
        Public Result As Boolean = False
    End Class

#End Region

#Region " Enums "

    ''' <summary>
    ''' Names the action a background run performs. The click handler sets it. DurumResults reads it
    ''' to pick the per-row method, and RunWorkerCompleted reads it to pick the finalizer or
    ''' fallback text. A new step therefore needs a case in all three Select statements.
    ''' </summary>
    Enum DefterDurumSteps
        DurumSorgula = 0
        LateSendToCloud = 1
        DownloadFromCloud = 2
        GIBOnayliBeratIndir = 3
        EDRDurumSorgula = 4
        MizanAktar = 5
        EDRMizanKontrol = 6
        EDRDownloadFromCloud = 7
    End Enum


#End Region

End Class
