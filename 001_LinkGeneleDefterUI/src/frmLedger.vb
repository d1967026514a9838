' Shows a general ledger as a two-level grid, with account totals on top and their journal lines
' below, and runs the e-ledger file and berat actions for the current period held in
' Generics.LedgerObject. Load chooses one of three paths: archive mode binds the Defter passed to
' the constructor; with no journal period yet it builds a default period from the fiscal year
' start; otherwise it fills the period combo, and picking an item loads that period. Every load
' path ends in FormatGrid, which applies the saved layout, sets captions and builds the footer
' totals through SummaryCalculator. The menu handlers share one pattern: a guard on the creation
' source, a wait cursor, a call on LedgerObject, a caption refresh and a notification event. The
' Excel export walks the bound grid by hand and writes its own workbook.
Imports Link.Common.Controls
Imports Infragistics.Win.UltraWinGrid
Imports Link.Common.Data
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win
Imports System.Xml

Public Class frmLedger

    ''' <summary>
    ''' True when the form shows an archived e-book. Archive mode hides the toolbar and period
    ''' pickers, and it makes the caption and footer totals read from _elektronikDefter instead of
    ''' Generics.LedgerObject.
    ''' </summary>
    Dim _showArchive As Boolean = False
    ''' <summary>
    ''' Period rows read by LoadDonemCombo; cboDefterDonem_SelectionChanged looks up the chosen
    ''' item's uniqueID in this table to get the period bounds.
    ''' </summary>
    Dim _defterData As DataTable
    ''' <summary>
    ''' Archived e-book given by the archive constructor; it stays Nothing when the parameterless
    ''' constructor is used.
    ''' </summary>
    Dim _elektronikDefter As eDefter.Utils.Defter = Nothing
    ''' <summary>
    ''' Declared WithEvents so that expExcel_ExportStarted can restyle the layout whenever this
    ''' exporter runs.
    ''' </summary>
    WithEvents _expExcel As New UltraGridExcelExporter

    ''' <summary>
    ''' Title used for every message box raised by the menu handlers and by the load and export
    ''' errors.
    ''' </summary>
    Private Const WINDOW_TEXT = "Kebir Defteri"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Archive-mode constructor: store the flag and the e-book before Load runs, because
    ''' frmLedger_Load branches on them.
    ''' </summary>
    Public Sub New(ByVal showArchive As Boolean, ByVal elektronikDefter As eDefter.Utils.Defter)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _showArchive = showArchive
        _elektronikDefter = elektronikDefter

    End Sub

    ''' <summary>
    ''' Only one of the three branches runs. Each one ends with the grid bound: directly, through
    ''' LoadLedger, or through the combo's SelectionChanged handler.
    ''' </summary>
    Private Sub frmLedger_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        ' An archived book is already loaded, so the period controls and toolbar are hidden rather
        ' than disabled, and the grid binds straight to its DataSource.
        If _showArchive Then
            'Arşivden görüntülemede pasif yapmamız gereken kontroller
            Me.toolStripMain.Visible = False
            Me.dteBasTar.Visible = False
            Me.dteBitTar.Visible = False
            Me.cboDefterDonem.Visible = False

            LoadFromEBook()

        ElseIf Generics.LedgerObject.Entity_Information.LastJournalPeriodEnd.ToJulian = 0 Then
            'Kebir defteri henüz oluşturulmamış ise varsayılan defter dönemlerini yükle
            Generics.LedgerObject.Document_Info.PeriodCoveredStart = Generics.LedgerObject.Entity_Information.FiscalYearStart
            ' The default period runs from the fiscal year start to the end date that
            ' DefterBitTarih derives from that start's Julian value. Both bounds are stored on
            ' Document_Info before the pickers copy them, so that LoadLedger reads the same range.
            Generics.LedgerObject.Document_Info.PeriodCoveredEnd = New eDefter.Utils.Defter.glDate(eDefter.Utils.Defter.DefterBitTarih(Generics.LedgerObject.Entity_Information.FiscalYearStart.ToJulian))

            dteBasTar.DateTime = Generics.LedgerObject.Document_Info.PeriodCoveredStart.ToDate
            dteBitTar.DateTime = Generics.LedgerObject.Document_Info.PeriodCoveredEnd.ToDate

            ' The Refresh button can later replace this default range with the dates picked in
            ' dteBasTar and dteBitTar.
            LoadLedger()
        Else
            'Kebir Defteri dönemlerini yükle
            LoadDonemCombo()
            'En son dönemi seçili getir
            cboDefterDonem.SelectedItem = cboDefterDonem.Items(cboDefterDonem.Items.Count - 1)
        End If

        ' Books begun through the WizardV2 path may not be saved, sent or deleted from this form,
        ' so all seven e-book menu items are disabled and the user is warned once. Each handler
        ' repeats the check on Document_Info.CreatedVia and raises the same message.
        If Generics.LedgerObject.Period_CreatedVia = eDefter.Utils.Defter.DefterCreatedVia.WizardV2 AndAlso Not _showArchive Then
            mnuToolDefterKaydet.Enabled = False
            mnuToolDefterSil.Enabled = False

            mnuToolBeratKaydet.Enabled = False
            mnuToolBeratKaydetWithTS.Enabled = False
            mnuToolBeratSil.Enabled = False
            mnuToolBeratGonder.Enabled = False
            mnuToolBeratIndir.Enabled = False

            LinkMessageBox.Show("Mevcut defter dönemini oluşturmaya ""e-Defter Oluşturma Paneli"" üzerinden başladığınız için bu ekrandan e-Defter işlemlerini yapamazsınız.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Must run after DataSource is set, because it addresses columns of bands 0 and 1 by key. A
    ''' missing column throws, and the caller's Catch reports that error. The saved layout is
    ''' applied first so that the captions, formats and hidden flags set here take precedence over
    ''' it.
    ''' </summary>
    Private Sub FormatGrid()

        modMain.LoadGridLayout(Me, grdListe)

        'Grid dock yap
        grdListe.Dock = DockStyle.Fill

        '1. Seviye kolon formatlaması

        With Me.grdListe.DisplayLayout.Bands(0)

            ' Band 0 holds one row per main account, with its debit and credit totals.
            .Columns("AccountMainID").Header.Caption = "Ana Hesap Kodu"
            .Columns("accountMainDescription").Header.Caption = "Ana Hesap Adı"

            ' AccountSubID stays in the band only so the export loop can skip it by key; it is
            ' hidden on screen.
            .Columns("AccountSubID").Hidden = True

            .Columns("TotalDebit").Header.Caption = "Toplam Borç Bakiye"
            .Columns("TotalDebit").Format = "N"
            .Columns("TotalDebit").CellAppearance.TextHAlign = HAlign.Right

            .Columns("TotalCredit").Header.Caption = "Toplam Alacak Bakiye"
            .Columns("TotalCredit").Format = "N"
            .Columns("TotalCredit").CellAppearance.TextHAlign = HAlign.Right

            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .Override.WrapHeaderText = DefaultableBoolean.True

        End With

        '2. Seviye kolon formatlaması
        With Me.grdListe.DisplayLayout.Bands(1)

            ' Band 1 holds the journal lines of each main account; its row selectors are turned
            ' off to keep the nested rows compact.
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False

            .Columns("LineNumber").Header.Caption = "Yevmiye Sıra No"
            .Columns("LineNumberCounter").Header.Caption = "Madde No"
            .Columns("AccountMainID").Header.Caption = "Ana Hesap Kodu"
            .Columns("AccountMainDescription").Header.Caption = "Ana Hesap Adı"
            .Columns("AccountSubID").Header.Caption = "Alt Hesap Kodu"
            .Columns("AccountSubDescription").Header.Caption = "Alt Hesap Adı"
            .Columns("amount").Header.Caption = "Tutar"
            .Columns("amount").Format = "N"
            .Columns("amount").CellAppearance.TextHAlign = HAlign.Right
            .Columns("DebitCreditCode").Header.Caption = "Borç/Alacak"
            ' The value list makes the cell show the list's display text for each stored
            ' debit/credit code, and the Excel export copies that Text.
            .Columns("DebitCreditCode").ValueList = modMain.GetBorcAlacakList(Me.grdListe)
            .Columns("PostingDate").Header.Caption = "Yevmiye Tarihi"
            ' Tarih, EvrakTip and EvrakTarih are hidden here. The export skips Tarih and
            ' EvrakTarih by key, but it still writes EvrakTip.
            .Columns("Tarih").Hidden = True

            .Columns("EvrakTip").Hidden = True
            .Columns("DocumentType").Header.Caption = "Evrak Tip"
            .Columns("DocumentType").ValueList = modMain.GetDocumentTypeList(Me.grdListe)
            .Columns("DocumentTypeDescription").Header.Caption = "Evrak Tip Açıklaması"
            .Columns("DocumentNumber").Header.Caption = "Evrak No"
            .Columns("DocumentDate").Header.Caption = "Evrak Tarihi"
            .Columns("EvrakTarih").Hidden = True
            .Columns("DocumentReference").Header.Caption = "Fiş No"
            .Columns("DetailComment").Header.Caption = "Açıklama"
            .Columns("PaymentMethod").Header.Caption = "Ödeme Şekli"

            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .Override.WrapHeaderText = DefaultableBoolean.True

        End With

        'Genel toplamların alınacağı kolonları seç
        With Me.grdListe.DisplayLayout

            ' Footer captions are turned off, so only the three summary values appear beneath
            ' their columns.
            .Bands(0).Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
            ' A reload keeps the layout: the footer of the previous DataSource goes first.
            .Bands(0).Summaries.Clear()

            ' The count summary's display format has no {0} placeholder, so the footer shows only
            ' the literal text "Genel Toplam" under the description column, not the row count.
            AddFooterColumn(.Bands(0), "accountMainDescription", SummaryType.Count, "Genel Toplam", HAlign.Left)
            ' The "D" and "C" codes pass into SummaryCalculator as the DebitCreditCode filter, so
            ' each footer holds the sum of all detail lines with that code. The summary key equals
            ' the column name, and the export reads these values back by that key.
            AddFooterColumn(.Bands(0), "TotalDebit", SummaryType.Custom, "{0:N}", HAlign.Right, "D")
            AddFooterColumn(.Bands(0), "TotalCredit", SummaryType.Custom, "{0:N}", HAlign.Right, "C")

        End With

        SetWindowCaption()

    End Sub

    ''' <summary>
    ''' Example: a live book with a non-empty status gives "Kebir Defteri - [id] - [status text]",
    ''' where id is UniqueIDXbrlStr. Archive mode shows the e-book's BaseURI instead. Handlers call
    ''' this again after each action because the status can change.
    ''' </summary>
    Private Sub SetWindowCaption()
        'Window başlığını ayarla
        If Not _showArchive Then
            Me.Text = String.Format("Kebir Defteri - [{0}]", Generics.LedgerObject.Document_Info.UniqueIDXbrlStr)
            If Generics.LedgerObject.Status <> eDefter.Utils.Defter.DefterStatus.Empty Then
                Me.Text += String.Format(" - [{0}]", Generics.LedgerObject.StatusText)
            End If
        Else
            Me.Text = String.Format("Kebir Defteri - [{0}]", _elektronikDefter.BaseURI)
        End If
    End Sub

    ''' <summary>
    ''' The summary is keyed by columnName, so a second call for the same column on the same band
    ''' needs the Summaries.Clear in FormatGrid to run first. Any non-Custom type is added as a
    ''' Count, and debitCredit is used only for Custom summaries.
    ''' </summary>
    Private Sub AddFooterColumn(ByVal band As UltraGridBand, ByVal columnName As String, ByVal sumType As SummaryType, ByVal displayFormat As String, ByVal textAlign As HAlign, Optional ByVal debitCredit As String = Nothing)
        Dim set1 As SummarySettings

        If sumType = SummaryType.Custom Then
            If _showArchive Then
                ' In archive mode the total is computed from the archived e-book's DataSet;
                ' otherwise it comes from the live LedgerObject's DataSet.
                set1 = band.Summaries.Add(columnName, SummaryType.Custom, New SummaryCalculator(_elektronikDefter.DataSource, debitCredit), band.Columns(columnName), SummaryPosition.UseSummaryPositionColumn, Nothing)
            Else
                set1 = band.Summaries.Add(columnName, SummaryType.Custom, New SummaryCalculator(Generics.LedgerObject.DataSource, debitCredit), band.Columns(columnName), SummaryPosition.UseSummaryPositionColumn, Nothing)
            End If
        Else
            set1 = band.Summaries.Add(SummaryType.Count, band.Columns(columnName))
        End If

        'Özelliklerini set et
        set1.SummaryPosition = SummaryPosition.UseSummaryPositionColumn
        set1.Appearance.FontData.Bold = DefaultableBoolean.True
        set1.Appearance.ForeColor = Color.Black
        set1.Appearance.TextHAlign = textAlign
        set1.DisplayFormat = displayFormat

    End Sub

    ''' <summary>
    ''' Checks run in order: start date, then end date, then their ordering. The first failure
    ''' focuses the offending picker and stops. Equal start and end dates pass the check.
    ''' </summary>
    Private Sub toolRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRefresh.Click
        If dteBasTar.IsDateValid = False Then
            Me.dteBasTar.Focus()
            LinkMessageBox.Show("Başlangıç tarihi giriniz!")
            Exit Sub
        End If
        If dteBitTar.IsDateValid = False Then
            Me.dteBitTar.Focus()
            LinkMessageBox.Show("Bitiş tarihi giriniz!")
            Exit Sub
        End If

        If dteBitTar.DateTime < dteBasTar.DateTime Then
            Me.dteBasTar.Focus()
            LinkMessageBox.Show("Başlangıç tarihi bitiş tarihinden büyük olamaz giriniz!")
            Exit Sub
        End If

        ' The period is written to Document_Info before LoadLedger because Load reads the range
        ' from there.
        Generics.LedgerObject.Document_Info.PeriodCoveredStart = New eDefter.Utils.Defter.glDate(dteBasTar.DateTime)
        Generics.LedgerObject.Document_Info.PeriodCoveredEnd = New eDefter.Utils.Defter.glDate(dteBitTar.DateTime)

        LoadLedger()
    End Sub

    ''' <summary>
    ''' Fills the combo with every non-empty journal-type period of the current batch, oldest first
    ''' by periodCoveredStart. Load therefore selects the last item to show the latest period.
    ''' </summary>
    Private Sub LoadDonemCombo()
        Dim da As New DAL(ConnectionTypes.LinkCommon, False, False, False)

        Dim defterID As Integer
        Dim defterUniqueIDStr As String
        Dim defterDonemStr As String
        Dim dr As DataRow

        ' The batch ID has each single quote doubled, so a value containing an apostrophe still
        ' forms a valid string literal.
        Dim sqlQuery = "SELECT uniqueID,documentId,periodCoveredStart,periodCoveredEnd FROM documentInformation WHERE batchID='" & Replace(Generics.LedgerObject.Entity_Information.BatchID, "'", "''") & _
                        "' AND entriesType='" & Defter.DefterType.YevmiyeDefteri.ToString & "' AND documentStatus<>" & Defter.DefterStatus.Empty & _
                        " ORDER BY periodCoveredStart"
        _defterData = da.ExecuteDataTable(sqlQuery)

        ' The selection is cleared before Clear, so the SelectionChanged handler sees Nothing and
        ' exits instead of reading a removed item.
        cboDefterDonem.SelectedItem = Nothing
        cboDefterDonem.Items.Clear()

        For Each dr In _defterData.Rows
            defterUniqueIDStr = dr("uniqueID").ToString
            defterID = dr("documentId")
            ' A documentId of 0 is shown as 1. Example: a stored documentId of 0 gives a label
            ' ending in "- 1", and a documentId of 3 gives one ending in "- 3".
            If defterID = 0 Then defterID = 1
            ' periodCoveredEnd is read as an OLE Automation date, and the label shows its year and
            ' month name in the current culture, followed by the document number.
            defterDonemStr = Date.FromOADate(dr("periodCoveredEnd")).ToString("yyyy MMMM - ") + defterID.ToString

            ' The item's data value is the uniqueID, which SelectionChanged uses as the lookup key
            ' into _defterData.
            cboDefterDonem.Items.Add(New ValueListItem(defterUniqueIDStr, defterDonemStr))
        Next
    End Sub

    ''' <summary>
    ''' An existing file prompts for regeneration, and answering No stops before any work.
    ''' WizardV2-created books throw, and the Catch shows the message. On success the caption is
    ''' refreshed before the created event is raised.
    ''' </summary>
    Private Sub mnuToolDefterKaydet_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolDefterKaydet.Click
        Try
            If IO.File.Exists(Generics.LedgerObject.FileName) Then
                If LinkMessageBox.Show(String.Format("{0} oluşturulmuş!" + vbNewLine + "Tekrar oluşturmak istiyor musunuz?", Generics.LedgerObject.Document_Info.EntriesComment), WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            End If

            If Generics.LedgerObject.Document_Info.CreatedVia = eDefter.Utils.Defter.DefterCreatedVia.WizardV2 Then
                Throw New Exception("""" & Generics.LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            Me.ParentForm.Cursor = Cursors.WaitCursor

            Generics.LedgerObject.Serialize()

            SetWindowCaption()

            LinkMessageBox.Show("""" & IO.Path.GetFileName(Generics.LedgerObject.FileName) & """ Kebir Defteri kaydedildi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Generics.LedgerObject.RaiseEventEBookCreated()

        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' The cursor reset sits after the Try block, so it runs both on success and after a caught
        ' error.
        Me.ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The confirmation comes first, outside the Try block, so declining leaves the cursor and the
    ''' book untouched.
    ''' </summary>
    Private Sub mnuToolDefterSil_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolDefterSil.Click

        If LinkMessageBox.Show("Kebir Defterini silmek istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        Try
            If Generics.LedgerObject.Document_Info.CreatedVia = eDefter.Utils.Defter.DefterCreatedVia.WizardV2 Then
                Throw New Exception("""" & Generics.LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            Me.ParentForm.Cursor = Cursors.WaitCursor

            Generics.LedgerObject.Delete()

            SetWindowCaption()

            LinkMessageBox.Show("Kebir Defteri silindi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Generics.LedgerObject.RaiseEventEBookDeleted()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try


        Me.ParentForm.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' One handler serves both berat menu items. The sender's Name decides whether SerializeBerat
    ''' gets False (plain berat) or True (berat with a timestamp). Renaming either menu item sends
    ''' it to the timestamp branch.
    ''' </summary>
    Private Sub mnuToolBeratKaydet_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolBeratKaydet.Click, mnuToolBeratKaydetWithTS.Click
        Try

            If IO.File.Exists(Generics.LedgerObject.BeratName) Then
                If LinkMessageBox.Show(Generics.LedgerObject.Document_Info.EntriesComment & " beratı oluşturulmuş!" + vbNewLine + "Tekrar oluşturmak istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            End If

            If Generics.LedgerObject.Document_Info.CreatedVia = eDefter.Utils.Defter.DefterCreatedVia.WizardV2 Then
                Throw New Exception("""" & Generics.LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            Me.ParentForm.Cursor = Cursors.WaitCursor

            If DirectCast(sender, ToolStripMenuItem).Name = "mnuToolBeratKaydet" Then
                Generics.LedgerObject.SerializeBerat(False)
                LinkMessageBox.Show("""" & IO.Path.GetFileName(Generics.LedgerObject.BeratName) & """ Kebir Defteri Berat dosyası oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Generics.LedgerObject.SerializeBerat(True)
                LinkMessageBox.Show("""" & IO.Path.GetFileName(Generics.LedgerObject.BeratName) & """ Kebir Defteri Berat dosyası zaman damgasıyla oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            SetWindowCaption()

            'Berat oluşturma bildir
            Generics.LedgerObject.RaiseEventEBookCreated()

        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Order matters here: the creation-source guard, then the berat file must exist, then the
    ''' consistency and empty-book checks, and only then the send. A failure in the inner checks
    ''' shows an error and returns before the wait cursor is set.
    ''' </summary>
    Private Sub mnuToolBeratGonder_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolBeratGonder.Click
        Try
            If Generics.LedgerObject.Document_Info.CreatedVia = eDefter.Utils.Defter.DefterCreatedVia.WizardV2 Then
                Throw New Exception("""" & Generics.LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            If Not IO.File.Exists(Generics.LedgerObject.BeratName) Then
                LinkMessageBox.Show(Generics.LedgerObject.Document_Info.EntriesComment & " '" & IO.Path.GetFileName(Generics.LedgerObject.BeratName) & "' oluşturulmamış!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Try
                Generics.LedgerObject.CheckBookConsistency()

                ' CheckEmptyBooks returns False only when the book is empty and the user refuses
                ' to send it.
                If Not CheckEmptyBooks() Then Return
            Catch ex As Exception
                LinkMessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try

            Me.ParentForm.Cursor = Cursors.WaitCursor

            Generics.LedgerObject.BeratiGonder()

            LinkMessageBox.Show("Kebir Defter Beratı başarıyla GİB'e gönderildi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)

            SetWindowCaption()

        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Download is allowed only after a send has produced an ApprovalRejected or GibApproved
    ''' status. Both guards show a warning and exit before the wait cursor is set.
    ''' </summary>
    Private Sub mnuToolBeratIndir_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolBeratIndir.Click
        'Berat Gönderilmemiş
        If Generics.LedgerObject.Status <> eDefter.Utils.Defter.DefterStatus.ApprovalRejected _
              AndAlso Generics.LedgerObject.Status <> eDefter.Utils.Defter.DefterStatus.GibApproved Then
            LinkMessageBox.Show("Kebir beratı gönderilmemiş!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If Generics.LedgerObject.Document_Info.CreatedVia = eDefter.Utils.Defter.DefterCreatedVia.WizardV2 Then
            LinkMessageBox.Show("""" & Generics.LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Me.ParentForm.Cursor = Cursors.WaitCursor

        Try

            ' BeratiIndir is called with True; its effect comes from the LedgerObject.
            Generics.LedgerObject.BeratiIndir(True)

            LinkMessageBox.Show("GİB onaylı Kebir Defter Beratı indirildi, arşivleme yapabilirsiniz.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)

            SetWindowCaption()

            Generics.LedgerObject.RaiseEventEBookCreated()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' This handler sets the cursor on the form itself, while the other handlers set it on
    ''' ParentForm.
    ''' </summary>
    Private Sub mnuToolBeratSil_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolBeratSil.Click
        If LinkMessageBox.Show("Kebir Defteri beratını silmek istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub

        Try
            If Generics.LedgerObject.Document_Info.CreatedVia = eDefter.Utils.Defter.DefterCreatedVia.WizardV2 Then
                Throw New Exception("""" & Generics.LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            ' These statuses mean the berat may already have been sent or downloaded, so three
            ' separate confirmations are required. Each defaults to No (Button2), and any No
            ' exits. Other statuses delete after the first prompt.
            Select Case Generics.LedgerObject.Status
                Case eDefter.Utils.Defter.DefterStatus.ApprovedWithTS, _
                    eDefter.Utils.Defter.DefterStatus.GibApproved, _
                    eDefter.Utils.Defter.DefterStatus.ApprovalRejected, _
                    eDefter.Utils.Defter.DefterStatus.Successfull, _
                    eDefter.Utils.Defter.DefterStatus.Unsuccessful

                    If LinkMessageBox.Show(Me, "Mevcut defterin GİB'e gönderilen/indirilen beratları olabilir." & vbNewLine & _
                    "Silme işlemine devam etmek istiyor musunuz?", "DİKKAT!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

                    If LinkMessageBox.Show(Me, "GİB'e gönderilen beratlar silinmeden önce GİB portal üzerinden berat silme işlemi yapılmalıdır." & vbNewLine & _
                        "Bu aşamayı geçtiğinize ve silme işlemine devam etmek istediğinize emin misiniz?", "UYARI!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

                    If LinkMessageBox.Show(Me, "Silme işlemi sonrası bu işlemi geri alamayacaksınız. Emin değilseniz lütfen devam etmeyiniz." & vbNewLine & _
                    "Berat silme işlemini onaylıyor musunuz?", "GİB BERAT'ı SİLİNECEK!", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub
            End Select

            Me.Cursor = Cursors.WaitCursor

            Generics.LedgerObject.DeleteBerat()

            SetWindowCaption()

            LinkMessageBox.Show("Kebir Defteri beratı silindi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Generics.LedgerObject.RaiseEventEBookDeleted()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Raised when the user or Load picks a period. It copies the stored bounds to Document_Info
    ''' and the pickers, then reloads the ledger for that period.
    ''' </summary>
    Private Sub cboDefterDonem_SelectionChanged(sender As Object, e As System.EventArgs) Handles cboDefterDonem.SelectionChanged

        If cboDefterDonem.SelectedItem Is Nothing Then Exit Sub

        Dim _selectedDefterUniqueID As String
        Dim dr() As DataRow

        _selectedDefterUniqueID = (CType(Me.cboDefterDonem.SelectedItem, Infragistics.Win.ValueListItem).DataValue).ToString

        ' The uniqueID comes from the combo item filled in LoadDonemCombo and is quoted inside a
        ' DataTable.Select filter expression. When no row matches, nothing is loaded.
        dr = _defterData.Select("uniqueID='" & _selectedDefterUniqueID & "'")

        If dr.Length > 0 Then

            ' Both bounds are converted with CLng, so a non-numeric column value throws here.
            Generics.LedgerObject.Document_Info.PeriodCoveredStart = New eDefter.Utils.Defter.glDate(CLng(dr(0)("periodCoveredStart")))
            Generics.LedgerObject.Document_Info.PeriodCoveredEnd = New eDefter.Utils.Defter.glDate(CLng(dr(0)("periodCoveredEnd")))

            dteBasTar.DateTime = Generics.LedgerObject.Document_Info.PeriodCoveredStart.ToDate
            dteBitTar.DateTime = Generics.LedgerObject.Document_Info.PeriodCoveredEnd.ToDate

            LoadLedger()

        End If

    End Sub

    ''' <summary>
    ''' Loads the non-archive book for the period set on Document_Info, then binds and formats the
    ''' grid. Any exception from the load or from FormatGrid becomes a warning, and the cursor is
    ''' always reset.
    ''' </summary>
    Private Sub LoadLedger()

        Me.ParentForm.Cursor = Cursors.WaitCursor

        Try

            'arşiv olmayan dosya
            Generics.LedgerObject.Load(False)

            grdListe.DataSource = Generics.LedgerObject.DataSource

            FormatGrid()

        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Archive path: binds the e-book's existing DataSource without calling Load, then formats the
    ''' grid the same way as a live book.
    ''' </summary>
    Private Sub LoadFromEBook()
        Me.ParentForm.Cursor = Cursors.WaitCursor

        Try

            grdListe.DataSource = _elektronikDefter.DataSource

            FormatGrid()

        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default

    End Sub

    Private Sub frmLedger_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If _showArchive Then Return

        Catch

        End Try
    End Sub


    ''' <summary>
    ''' Writes the grid to an .xls workbook by hand instead of through _expExcel. Each main account
    ''' gets a block: a caption row, a value row, one blank row, a caption row for its lines, the
    ''' line rows, and one more blank row. The grand totals row comes at the end.
    ''' </summary>
    Private Sub toolExportToExcel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles toolExportToExcel.Click

        Dim saveDialog As SaveFileDialog
        saveDialog = New SaveFileDialog()
        saveDialog.Filter = "Excel Dosyaları | *.xls"

        If saveDialog.ShowDialog() = DialogResult.OK Then
            Dim filePath As String
            filePath = saveDialog.FileName
            Dim workbook As Infragistics.Documents.Excel.Workbook
            workbook = New Infragistics.Documents.Excel.Workbook()

            Dim rowIndex As Integer = 1
            Dim colIndex As Integer
            Dim colCounter As Integer = 1
            Dim worksheet As Infragistics.Documents.Excel.Worksheet
            ' The first sheet is named after the book's UniqueIDXbrlStr; later sheets add the
            ' suffix -2, -3 and so on from colCounter.
            worksheet = workbook.Worksheets.Add(Generics.LedgerObject.Document_Info.UniqueIDXbrlStr)

            ' 65536 is the row limit of an .xls worksheet, so this value caps each sheet.
            Dim colCount As Long = 65536

            For i As Integer = 0 To grdListe.Rows.Count - 1
                'Eğer kolon toplam sayısı aşıyorsa yeni bir sayfa aç
                If rowIndex + 4 + grdListe.Rows(i).ChildBands(0).Rows.Count > colCount Then
                    colCounter = colCounter + 1
                    worksheet = workbook.Worksheets.Add(Generics.JournalObject.Document_Info.UniqueIDXbrlStr & "-" & colCounter.ToString)
                    rowIndex = 0
                End If

                colIndex = 0
                ' The loop stops at Count - 2, so the last column of band 0 is never written.
                ' AccountSubID is skipped by key without moving colIndex.
                For childBandCount As Integer = 0 To grdListe.DisplayLayout.Bands(0).Columns.Count - 2

                    If grdListe.DisplayLayout.Bands(0).Columns.Item(childBandCount).Key = "AccountSubID" Then
                        Continue For
                    End If

                    worksheet.Rows(rowIndex).Cells(colIndex).Value = grdListe.DisplayLayout.Bands(0).Columns.Item(childBandCount).Header.Caption

                    If grdListe.DisplayLayout.Bands(0).Columns.Item(childBandCount).Key = "TotalDebit" Or grdListe.DisplayLayout.Bands(0).Columns.Item(childBandCount).Key = "TotalCredit" Then
                        ' The debit and credit totals are written as raw values so that Excel
                        ' stores numbers. Other cells take the grid's display Text.
                        worksheet.Rows(rowIndex + 1).Cells(colIndex).Value = grdListe.Rows(i).Cells(childBandCount).Value
                        worksheet.Rows(rowIndex + 1).Cells(colIndex).CellFormat.FormatString = "#.00,00"
                    Else
                        worksheet.Rows(rowIndex + 1).Cells(colIndex).Value = grdListe.Rows(i).Cells(childBandCount).Text
                    End If

                    colIndex += 1
                Next

                worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.[True]

                ' The rows at rowIndex and rowIndex+1 hold the account captions and values, and
                ' rowIndex+2 stays blank. Line captions start in column 1, one column to the
                ' right, to indent the line block.
                rowIndex += 3
                colIndex = 1

                Dim columnKey As String

                For childHeaderCount As Integer = 0 To grdListe.Rows(i).ChildBands(0).Band.Columns.Count - 1
                    columnKey = grdListe.Rows(i).ChildBands(0).Band.Columns(childHeaderCount).Key
                    ' The same four keys are skipped here and in the line loop below, so each line
                    ' caption stays above its value.
                    If columnKey = "Tarih" Or columnKey = "Fistip" Or columnKey = "EvrakTarih" Or columnKey = "validation" Then Continue For

                    worksheet.Rows(rowIndex).Cells(colIndex).Value = grdListe.Rows(i).ChildBands(0).Band.Columns(childHeaderCount).Header.Caption
                    colIndex += 1
                Next

                worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.[True]

                rowIndex += 1

                For childRowCount As Integer = 0 To grdListe.Rows(i).ChildBands(0).Rows.Count - 1
                    colIndex = 1
                    For childRowCount2 As Integer = 0 To grdListe.Rows(i).ChildBands(0).Band.Columns.Count - 1
                        columnKey = grdListe.Rows(i).ChildBands(0).Band.Columns(childRowCount2).Key
                        If columnKey = "Tarih" Or columnKey = "Fistip" Or columnKey = "EvrakTarih" Or columnKey = "validation" Then Continue For

                        If columnKey = "amount" Then
                            ' Amounts are written as raw values; other line cells use Text, so
                            ' value-list columns export their display text.
                            worksheet.Rows(rowIndex).Cells(colIndex).Value = grdListe.Rows(i).ChildBands(0).Rows(childRowCount).Cells(childRowCount2).Value
                            worksheet.Rows(rowIndex).Cells(colIndex).CellFormat.FormatString = "#.00,00"
                        Else
                            worksheet.Rows(rowIndex).Cells(colIndex).Value = grdListe.Rows(i).ChildBands(0).Rows(childRowCount).Cells(childRowCount2).Text
                        End If

                        colIndex += 1
                    Next

                    worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.[False]

                    rowIndex += 1
                Next
                'Blank row
                rowIndex += 1
            Next

            ' The totals row skips hidden columns and reads the footer values through the summary
            ' keys set in FormatGrid. It is written to whichever sheet is current after the last
            ' block.
            colIndex = 0
            For totalColIndex As Integer = 0 To grdListe.DisplayLayout.Bands(0).Columns.Count - 2
                If grdListe.DisplayLayout.Bands(0).Columns(totalColIndex).Hidden Then Continue For

                If grdListe.DisplayLayout.Bands(0).Columns(totalColIndex).Key = "accountMainDescription" Then
                    worksheet.Rows(rowIndex).Cells(colIndex).Value = "Genel Toplam"
                ElseIf grdListe.DisplayLayout.Bands(0).Columns(totalColIndex).Key = "TotalDebit" Then
                    worksheet.Rows(rowIndex).Cells(colIndex).Value = grdListe.Rows.SummaryValues("TotalDebit").Value
                    worksheet.Rows(rowIndex).Cells(colIndex).CellFormat.FormatString = "#.00,00"
                ElseIf grdListe.DisplayLayout.Bands(0).Columns(totalColIndex).Key = "TotalCredit" Then
                    worksheet.Rows(rowIndex).Cells(colIndex).Value = grdListe.Rows.SummaryValues("TotalCredit").Value
                    worksheet.Rows(rowIndex).Cells(colIndex).CellFormat.FormatString = "#.00,00"
                End If

                colIndex += 1
            Next

            worksheet.Rows(rowIndex).CellFormat.Font.Bold = Infragistics.Documents.Excel.ExcelDefaultableBoolean.True

            'Save the workbook.
            Try
                ' If the save fails, for example because the file is open elsewhere, a message box
                ' reports the error and the method ends.
                workbook.Save(filePath, Nothing)
            Catch ex As Exception
                MsgBox("Dosya Açılamadı! Hata: " + ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets every header, row, alternate-row, summary, fixed-row and group-by appearance to a white
    ''' background with black text on the layout passed to the export. The first fixed row, if any,
    ''' is set directly as well.
    ''' </summary>
    Private Sub expExcel_ExportStarted(ByVal sender As Object, ByVal e As ExportStartedEventArgs) Handles _expExcel.ExportStarted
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
        If e.Rows.FixedRows.Count > 0 Then
            e.Rows.FixedRows(0).Appearance.BackColor = Color.White
            e.Rows.FixedRows(0).Appearance.BackColor2 = Color.White
            e.Rows.FixedRows(0).Appearance.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the book has entries or when the user confirms sending an empty one; the
    ''' prompt defaults to No. The message names the month and year of the period start.
    ''' </summary>
    Private Function CheckEmptyBooks() As Boolean
        Dim msg As String = "{0} dönemine ait '" & Generics.LedgerObject.FileName & "' isimli kebir defteriniz boş olarak hazırlanmıştır. Boş deftere ait berat dosyasının GİB'e gönderilmesini onaylıyor musunuz?"

        If IsBookEmpty(Generics.LedgerObject.FileName) Then
            If LinkMessageBox.Show(String.Format(msg, Generics.LedgerObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy")), Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Files of 51200 bytes or more count as non-empty without being parsed. Smaller files are
    ''' loaded through Generics.XEEInjectionPrevention, and the book is empty when it has no
    ''' entryHeader under accountingEntries.
    ''' </summary>
    Private Function IsBookEmpty(bookName As String) As Boolean
        Dim fInfo As IO.FileInfo = New IO.FileInfo(bookName)
        If fInfo.Length < 51200 Then
            Dim documentXDoc As New System.Xml.XmlDocument
            documentXDoc = eDefter.Utils.Generics.XEEInjectionPrevention(bookName, False)
            Dim xNodeList As System.Xml.XmlNodeList

            Dim xnsm As XmlNamespaceManager = New XmlNamespaceManager(documentXDoc.NameTable)
            ' These namespace URIs must match the book's XBRL and GL namespaces exactly, or the
            ' XPath finds no nodes and every small file counts as empty.
            xnsm.AddNamespace("xbrli", "http://www.xbrl.org/2003/instance")
            xnsm.AddNamespace("gl-cor", "http://www.xbrl.org/int/gl/cor/2006-10-25")

            xNodeList = documentXDoc.SelectNodes("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:entryHeader", xnsm)

            If xNodeList.Count = 0 Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Custom footer total that sums the Amount column of the whole "Detail" table for one
    ''' DebitCreditCode. It ignores which grid rows are passed in. Example: lines of 100 D, 40 D and
    ''' 70 C give 140 for "D" and 70 for "C".
    ''' </summary>
    Public Class SummaryCalculator
        Implements ICustomSummaryCalculator
        Private _totalValue As Decimal
        Private _ledgerData As DataSet
        Private _debitCredit As String

        ''' <summary>
        ''' dc is the DebitCreditCode to sum, either "D" or "C" as passed by FormatGrid.
        ''' </summary>
        Public Sub New(ledgerData As DataSet, dc As String)
            _ledgerData = ledgerData
            _debitCredit = dc
        End Sub
        Sub AggregateCustomSummary(summarySettings As SummarySettings, row As UltraGridRow) Implements ICustomSummaryCalculator.AggregateCustomSummary
            ' The total is computed once per summary pass. After the first row yields a non-zero
            ' sum, later rows return at once. If no line has this code, Compute gives DBNull, the
            ' total stays zero and Compute runs again for every row.
            If _totalValue > 0 Then Exit Sub
            Dim _ledgerTable As DataTable = _ledgerData.Tables("Detail")
            Dim total As Object = _ledgerTable.Compute("SUM(Amount)", "DebitCreditCode='" & _debitCredit & "'")
            If Not IsDBNull(total) Then _totalValue = total
        End Sub
        ''' <summary>
        ''' Called at the start of each summary pass; it resets the total so a refresh recomputes it
        ''' from the current data.
        ''' </summary>
        Sub BeginCustomSummary(summarySettings As SummarySettings, rows As RowsCollection) Implements ICustomSummaryCalculator.BeginCustomSummary
            _totalValue = 0
        End Sub
        ''' <summary>
        ''' Returns the total that AggregateCustomSummary cached, or 0 when no line matched the
        ''' code.
        ''' </summary>
        Function EndCustomSummary(summarySettings As SummarySettings, rows As RowsCollection) As Object Implements ICustomSummaryCalculator.EndCustomSummary
            Return _totalValue
        End Function
    End Class

End Class
