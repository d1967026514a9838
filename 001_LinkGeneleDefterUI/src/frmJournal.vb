' Shows a journal ('Yevmiye Defteri') for one period in a two-band grid of entry headers and their
' detail lines, and runs the e-book steps on it: approve the period, save or delete the book, and
' create, send, download or delete its berat. In normal mode the form drives the shared
' JournalObject: the period pickers or the period combo set PeriodCoveredStart/End, LoadJournal
' loads that period, and FormatGrid lays out the grid and colours invalid rows from the bit flags
' in each row's validation column. In archive mode it only displays the DataSet of a Defter passed
' to the constructor, with the toolbar and period controls hidden. Approve and delete copy the
' journal's Last* period fields onto LedgerObject so both books stay in step. Each e-book action
' first refuses books whose CreatedVia is ePanel.
Imports Link.Genel.eDefter.UI
Imports Link.Common.Admin
Imports System.Security
Imports System.Security.Permissions
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports System.IO
Imports System.Data.SqlClient
Imports Infragistics.Documents.Excel
Imports System.Xml
Imports Link.Common.Data
Imports Link.Common.Controls
Imports Link.Genel.eDefter.Utils

Namespace Global.Link.Genel.eDefter.UI
''' <summary>
''' Form class; its handlers dereference Me.ParentForm for the cursor, so they rely on the form
''' being hosted inside another form.
''' </summary>
Public Class frmJournal

#Region "Constructor"
    ''' <summary>
    ''' Designer constructor; _showArchive stays False, so the form works in normal mode on
    ''' JournalObject.
    ''' </summary>
    Public Sub New()
        ' bu çağrı Windows Form Tasarımcısı için gereklidir.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Archive constructor: with showArchive True, Load shows the DataSet of elektronikDefter
    ''' read-only instead of loading a period through JournalObject.
    ''' </summary>
    Sub New(showArchive As Boolean, elektronikDefter As Utils.Defter)
        ' bu çağrı Windows Form Tasarımcısı için gereklidir.
        InitializeComponent()
        _showArchive = showArchive
        _elektronikDefter = elektronikDefter
    End Sub
#End Region

#Region "Class Variables"
    ''' <summary>
    ''' Chooses between archive display (True) and normal mode (False); Load, FormatGrid and
    ''' SetWindowCaption all branch on it.
    ''' </summary>
    Private _showArchive As Boolean = False
    ''' <summary>
    ''' Rows of documentInformation filled by LoadDonemCombo; cboDefterDonem_SelectionChanged looks
    ''' up the selected uniqueID here to get the period bounds.
    ''' </summary>
    Private _defterData As DataTable
    ''' <summary>
    ''' Book shown in archive mode; only LoadFromEBook and SetWindowCaption read it.
    ''' </summary>
    Private _elektronikDefter As Defter = Nothing

    ''' <summary>
    ''' Declared WithEvents so that expExcel_ExportStarted can restyle the layout whenever this
    ''' exporter runs.
    ''' </summary>
    Private WithEvents _expExcel As New UltraGridExcelExporter()
    Const WINDOW_TEXT As String = "Yevmiye Defteri"
#End Region

    ''' <summary>
    ''' Archive mode hides the controls that would change the period and binds the given book.
    ''' Normal mode works out the period that comes next, selects it or the newest saved period,
    ''' loads it, and then disables the e-book menu items if the period was started from the
    ''' e-Defter panel.
    ''' </summary>
    Private Sub frmJournal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Me._showArchive = True Then
            Me.toolStripMain.Visible = False
            dteBasTar.Visible = False
            dteBitTar.Visible = False
            cboDefterDonem.Visible = False
            LoadFromEBook()
        Else

            ' With no ended period (Julian 0), the value is the fiscal-year start less one;
            ' otherwise it is the end of the last journal period. The same value goes to both
            ' DefterBasTarih and DefterBitTarih, whose results become the covered start and end.
            Dim nextFirstDayOfPeriod As Long
            If JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian = 0 Then
                nextFirstDayOfPeriod = JournalObject.Entity_Information.FiscalYearStart.ToJulian - 1
            Else
                nextFirstDayOfPeriod = JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian
                ' The combo is filled only when an earlier period exists, so on a first run it
                ' stays empty and the Catch branch below falls back to the pickers.
                LoadDonemCombo()
            End If

            JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(Defter.DefterBasTarih(nextFirstDayOfPeriod))
            JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(Defter.DefterBitTarih(nextFirstDayOfPeriod))

            ' Selecting a combo item fires cboDefterDonem_SelectionChanged, which loads that
            ' period itself; this flag stops the journal from loading a second time.
            Dim periodSelected As Boolean = False
            Try
                JournalObject.ValidateJournalPeriod()

                dteBasTar.DateTime = JournalObject.Document_Info.PeriodCoveredStart.ToDate
                dteBitTar.DateTime = JournalObject.Document_Info.PeriodCoveredEnd.ToDate
            Catch ex As Exception
                If cboDefterDonem.Items.Count > 0 Then
                    cboDefterDonem.SelectedItem = cboDefterDonem.Items(cboDefterDonem.Items.Count - 1)
                    periodSelected = True
                Else
                    dteBasTar.DateTime = JournalObject.Document_Info.PeriodCoveredStart.ToDate
                    dteBitTar.DateTime = JournalObject.Document_Info.PeriodCoveredEnd.ToDate
                End If
            End Try

            If Not periodSelected Then
                LoadJournal()
            End If
        End If

        ' Skipped in archive mode, where the toolbar is already hidden. The handlers below repeat
        ' the ePanel check, so the rule still holds if a menu item is reached some other way.
        If JournalObject.Period_CreatedVia = Defter.DefterCreatedVia.ePanel AndAlso Not Me._showArchive Then
            Me.mnuToolDefterOnayla.Enabled = False
            Me.mnuToolDefterKaydet.Enabled = False
            Me.mnuToolDefterSil.Enabled = False
            Me.mnuToolBeratKaydet.Enabled = False
            Me.mnuToolBeratKaydetWithTS.Enabled = False
            Me.mnuToolBeratSil.Enabled = False
            Me.mnuToolBeratGonder.Enabled = False
            Me.mnuToolBeratIndir.Enabled = False
            LinkMessageBox.Show("Mevcut defter dönemini oluşturmaya ""e-Defter Oluşturma Paneli"" üzerinden başladığınız için bu ekrandan e-Defter işlemlerini yapamazsınız.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

	''' <summary>
	''' ParentForm is Nothing until the form is hosted, so a change made before then does not start
	''' a refresh. Once hosted, the refresh reloads the journal and FormatGrid applies the new
	''' filter state.
	''' </summary>
	Private Sub chkShowInvalidrowsOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowInvalidrowsOnly.CheckedChanged
		If Not Me.ParentForm Is Nothing Then
			toolRefresh.PerformClick()
		End If

	End Sub

#Region "FormatGrid"

	''' <summary>
	''' Called after every rebinding of grdListe. Band 0 holds the entry headers and band 1 their
	''' detail lines. The validation colouring maps DataTable rows to grid rows by position, so it
	''' relies on the grid rows keeping the order of the Header table.
	''' </summary>
	Private Sub FormatGrid()
		Dim counter As Integer = 0

		' The grid stays hidden while the layout and colours are applied and is shown again at the
		' end.
		grdListe.Visible = False
		' Runs before the captions and formats below, so the settings made here take precedence
		' over whatever it sets for the same properties.
		LoadGridLayout(Me, grdListe)
		grdListe.Dock = DockStyle.Fill

		With grdListe.DisplayLayout.Bands(0)
			.Columns("EnteredBy").Header.Caption = "Operatör Adı"
			.Columns("EnteredDate").Header.Caption = "Yevmiye Tarihi"
            .Columns("Tarih").Hidden = True

			' In archive mode FisTip is hidden rather than given the entry-type value list.
			If _showArchive Then
				.Columns("FisTip").Hidden = True
			Else
				.Columns("FisTip").Header.Caption = "Fiş Tipi"
				.Columns("FisTip").ValueList = GetEntryTypeList(grdListe)
			End If

			.Columns("EntryNumber").Header.Caption = "Fiş No"
			.Columns("EntryNumberCounter").Header.Caption = "Madde No"
			.Columns("EntryComment").Header.Caption = "Açıklama"
			.Columns("TotalDebit").Header.Caption = "Toplam Borç"
			.Columns("TotalDebit").Format = "N"
			.Columns("TotalDebit").CellAppearance.TextHAlign = HAlign.Right
			.Columns("TotalCredit").Header.Caption = "Toplam Alacak"
			.Columns("TotalCredit").Format = "N"
			.Columns("TotalCredit").CellAppearance.TextHAlign = HAlign.Right
			.Override.AllowDelete = DefaultableBoolean.False
			.Override.AllowUpdate = DefaultableBoolean.False
			.Override.WrapHeaderText = DefaultableBoolean.True
		End With

		With grdListe.DisplayLayout.Bands(1)
			.Override.RowSelectors = DefaultableBoolean.False
			.Columns("LineNumber").Header.Caption = "Satır No"
			.Columns("LineNumberCounter").Header.Caption = "Madde No"
			.Columns("AccountMainID").Header.Caption = "Ana Hesap Kodu"
			.Columns("AccountMainDescription").Header.Caption = "Ana Hesap Adı"
			.Columns("AccountSubID").Header.Caption = "Alt Hesap Kodu"
			.Columns("AccountSubDescription").Header.Caption = "Alt Hesap Adı"
			.Columns("amount").Header.Caption = "Tutar"
			.Columns("amount").Format = "N"
			.Columns("amount").CellAppearance.TextHAlign = HAlign.Right
			.Columns("DebitCreditCode").Header.Caption = "Borç/Alacak"
			.Columns("DebitCreditCode").ValueList = GetBorcAlacakList(grdListe)
			.Columns("PostingDate").Header.Caption = "Yevmiye Tarihi"
			.Columns("Tarih").Hidden = True
			.Columns("EvrakTip").Hidden = True
			.Columns("FisTip").Hidden = True
			.Columns("DocumentType").Header.Caption = "Evrak Tip"
			.Columns("DocumentType").ValueList = GetDocumentTypeList(grdListe)
			.Columns("DocumentTypeDescription").Header.Caption = "Evrak Tip Açıklaması"
			.Columns("DocumentNumber").Header.Caption = "Evrak No"
			.Columns("DocumentDate").Header.Caption = "Evrak Tarihi"
			.Columns("EvrakTarih").Hidden = True
			.Columns("DocumentReference").Header.Caption = "Fiş No"
			.Columns("DetailComment").Header.Caption = "Açıklama"
			.Columns("PaymentMethod").Header.Caption = "Ödeme Şekli"
			.Override.AllowDelete = DefaultableBoolean.False
			.Override.AllowUpdate = DefaultableBoolean.False
            .Override.WrapHeaderText = DefaultableBoolean.True
		End With

		' Validation only runs on journals loaded through JournalObject; archive books skip it,
		' and their validation columns are left as they are.
		If _showArchive = False Then

			' Rows are marked only when Validate returns False. A non-zero validation value is a
			' set of JournalValidation bit flags that ValidateRow tests one at a time.
			If JournalObject.Validate() = False Then


				Dim _hdrObj = JournalObject.DataSource.Tables("Header")

				Dim rowIndex As Integer

				Dim _detObj = JournalObject.DataSource.Tables("Detail")
				Dim _hFil() As DataRow
				Dim rowObject As Infragistics.Win.UltraWinGrid.UltraGridRow, cRowIndex As Integer, rObj As UltraGridRow, filterStr As String, dRow As DataRow
				Dim _dFil() As DataRow, dDr As DataRow

				' With 'show invalid rows only' checked, every header row is hidden first and only
				' flagged rows are made visible again below. Unchecked, the checkbox itself is
				' revealed, so it appears only once the journal has failed validation.
				If chkShowInvalidrowsOnly.Checked Then
					For Each rowObject In grdListe.Rows
						rowObject.Hidden = True
					Next
				Else
					chkShowInvalidrowsOnly.Visible = True
				End If

				' Gives the header rows with any validation flag set.
				_hFil = _hdrObj.Select("validation" & ">" & 0)

				'Hatalı kayıtları göster
				For Each dRow In _hFil
					' The DataTable position doubles as the grid row index (see the precondition
					' on FormatGrid). Each header flag paints the row red and adds its message to
					' the row tooltip.
					rowIndex = _hdrObj.Rows.IndexOf(dRow)
					ValidateRow(CInt(dRow("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.NotBalancedBooks, grdListe.Rows(rowIndex), Color.Red)
					ValidateRow(CInt(dRow("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.InvalidEntryDate, grdListe.Rows(rowIndex), Color.Red)
					ValidateRow(CInt(dRow("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.RequiredFieldsMissing, grdListe.Rows(rowIndex), Color.Red)
					ValidateRow(CInt(dRow("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.NoMainAccountForSubAccount, grdListe.Rows(rowIndex), Color.Red)
					ValidateRow(CInt(dRow("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.AccountWithoutSubAccount, grdListe.Rows(rowIndex), Color.Red)
					grdListe.Rows(rowIndex).Hidden = False
				Next

				' Detail rows carrying flags. Each one is traced back to its header row so that
				' both the parent and the matching child row can be marked.
				_dFil = _detObj.Select("validation" & ">" & 0)

				For Each dDr In _dFil
					' The header is found by matching the detail row's LineNumberCounter to
					' EntryNumberCounter, documentReference to entryNumber, plus FisTip and Tarih.
					' FisTip and Tarih go in unquoted, so they are compared as raw values, while
					' entryNumber is quoted as a string.
					filterStr = "EntryNumberCounter=" & dDr("LineNumberCounter").ToString & " AND FisTip=" & dDr("FisTip").ToString _
								& " AND entryNumber='" & dDr("documentReference").ToString & "' AND Tarih=" & dDr("Tarih").ToString
					_hFil = _hdrObj.Select(filterStr)
					If _hFil.Length <> 0 Then
						rowIndex = _hdrObj.Rows.IndexOf(_hFil(0))
						' Guards against a header index past the end of the grid's rows.
						If grdListe.Rows.Count > rowIndex Then
							rObj = grdListe.Rows(rowIndex)
							counter += 1
							cRowIndex = _detObj.Rows.IndexOf(dDr)
							rObj.Appearance.BackColor = Color.Red
							rObj.Hidden = False
							' Scans the header's child rows for the one bound to this same Detail
							' DataRow (compared by DataTable index). It colours that row, one
							' colour per flag, then stops scanning.
							For Each lRow As UltraGridRow In rObj.ChildBands(0).Rows
								If cRowIndex = _detObj.Rows.IndexOf(CType(lRow.ListObject, DataRowView).Row) Then
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.AccountWithoutSubAccount, lRow, Color.PowderBlue)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.BadCompany, lRow, Color.Gold)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.BranchInvalid, lRow, Color.LightGreen)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.PeriodContainsDates, lRow, Color.SandyBrown)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.BadLedgerAccount, lRow, Color.IndianRed)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.NoMainAccountForSubAccount, lRow, Color.Plum)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.RequiredFieldsMissing, lRow, Color.DarkSeaGreen)

									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.ToolargeAmount, lRow, Color.PaleVioletRed)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.DuplicateJournal, lRow, Color.DarkTurquoise)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.InvalidSubItems, lRow, Color.DarkKhaki)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.InvalidJournalnumber, lRow, Color.DarkKhaki)
									ValidateRow(CInt(dDr("validation")), Link.Genel.eDefter.Utils.Journal.JournalValidation.PaymentMethodNotExists, lRow, Color.HotPink)
									Exit For
								End If
							Next
							' Marking stops once 10,000 flagged detail rows have been painted,
							' which bounds the time spent on very dirty journals. Any further
							' flagged rows remain unmarked.
							If counter = 10000 Then
								Exit For
							End If
						End If
					End If
				Next

			End If

			' Inside the non-archive branch, these columns are hidden whether or not validation
			' failed.
			With grdListe.DisplayLayout
				.Bands(0).Columns("validation").Hidden = True
				.Bands(1).Columns("validation").Hidden = True
			End With
		End If

		' Totals appear unless the invalid-only filter is on and at least one detail row was
		' marked, because sums over a filtered view would not match the journal. The export's
		' total row tests the same checkbox.
		If Not chkShowInvalidrowsOnly.Checked OrElse counter = 0 Then
			With grdListe.DisplayLayout
				.Bands(0).Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
				AddFooterColumn(.Bands(0), "EnteredBy", "Genel Toplam", HAlign.Left)
				AddFooterColumn(.Bands(0), "TotalDebit", "{0:N}", HAlign.Right)
				AddFooterColumn(.Bands(0), "TotalCredit", "{0:N}", HAlign.Right)
			End With
		End If


        SetWindowCaption()
		grdListe.Visible = True

	End Sub

    ''' <summary>
    ''' Normal mode shows the book's XBRL unique id, plus the status text once the book is no longer
    ''' empty. Archive mode shows the book's BaseURI. The handlers call it again after each state
    ''' change so the caption stays current.
    ''' </summary>
    Private Sub SetWindowCaption()
        If Not _showArchive Then
			Me.Text = "Yevmiye Defteri - [" & JournalObject.Document_Info.UniqueIDXbrlStr & "]"

            If JournalObject.Status <> Defter.DefterStatus.eEmpty Then
                Text &= " - [" & JournalObject.StatusText & "]"
            End If
        Else
            Text = "Yevmiye Defteri - [" & _elektronikDefter.BaseURI & "]"
        End If
    End Sub

	''' <summary>
	''' Adds a Sum summary under the given column of the band. displayFormat is applied to the sum,
	''' so "{0:N}" prints it as a number, while a text with no placeholder such as "Genel Toplam"
	''' shows only that text, which makes it a label.
	''' </summary>
	Private Sub AddFooterColumn(ByVal band As UltraGridBand, ByVal columnName As String, ByVal displayFormat As String, ByVal hAlign As Infragistics.Win.HAlign)
		Dim summary As SummarySettings = Nothing

		summary = band.Summaries.Add(SummaryType.Sum, band.Columns(columnName))
		summary.SummaryPosition = SummaryPosition.UseSummaryPositionColumn
		summary.Appearance.FontData.Bold = DefaultableBoolean.True
		summary.Appearance.ForeColor = Color.Black
		summary.Appearance.TextHAlign = hAlign
		summary.DisplayFormat = displayFormat
	End Sub

#End Region

    ''' <summary>
    ''' Validates the pickers (both dates present and the end not before the start), then loads the
    ''' period they describe. Each failure moves focus to the offending picker and stops without
    ''' changing JournalObject.
    ''' </summary>
    Private Sub toolRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolRefresh.Click

		If Not dteBasTar.IsDateValid Then
			dteBasTar.Focus()
			LinkMessageBox.Show("Başlangıç tarihi giriniz!")
			Exit Sub
		End If

		If Not dteBitTar.IsDateValid Then
			dteBitTar.Focus()
			LinkMessageBox.Show("Bitiş tarihi giriniz!")
			Exit Sub
		End If

		If dteBitTar.DateTime < dteBasTar.DateTime Then
			dteBasTar.Focus()
			LinkMessageBox.Show("Başlangıç tarihi bitiş tarihinden büyük olamaz giriniz!")
			Exit Sub
		End If

        ' The dates are written to JournalObject before loading because LoadJournal reads the
        ' period from there, not from the pickers.
        JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(dteBasTar.DateTime)
        JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(dteBitTar.DateTime)

        ' Loads the period just taken from the pickers, as the period combo does.
        LoadJournal()
	End Sub

#Region "Save"

	''' <summary>
	''' Writes the approved journal to JournalObject.FileName. It stops when the file directories
	''' are not set up, when a berat already exists, or when the user declines to overwrite an
	''' existing book. Any exception, including the ePanel guard, ends in the warning box of the
	''' Catch.
	''' </summary>
	Private Sub mnuToolDefterKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolDefterKaydet.Click
		Try
			' An empty directory part of FileName means the file directories have not been
			' defined. frmDefinitions is offered, and saving goes on only if that dialog returns
			' OK.
			If String.IsNullOrWhiteSpace(Path.GetDirectoryName(JournalObject.FileName)) Then
				Dim result = DialogResult.Cancel
                If LinkMessageBox.Show("Dosya Dizin Tanımlamaları yapılmamış!" & vbCrLf & "Şimdi tanımlamak istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
					Dim frm As New frmDefinitions With {.StartPosition = FormStartPosition.CenterScreen, .ShowInTaskbar = False}
					result = frm.ShowDialog()
				End If

				If result <> DialogResult.OK Then
                    LinkMessageBox.Show("Dosya Dizin Tanımlamaları yapılmadan e-Defter kaydedilemez!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Exit Sub
				End If
			End If

            ' Once a berat file exists for the book, the book can no longer be saved again.
            If File.Exists(JournalObject.BeratName) Then
                LinkMessageBox.Show("Yevmiye Defterine ait berat dosyası oluşturulmuş!" & vbCrLf & "Berat dosyası oluşturulan elektronik defter tekrar kaydedilemez!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If File.Exists(JournalObject.FileName) Then
                Dim result As DialogResult
                result = LinkMessageBox.Show(JournalObject.Document_Info.EntriesComment & " oluşturulmuş!" & vbCrLf & "Tekrar oluşturmak istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = DialogResult.No Then
                    Exit Sub
                End If
            End If

            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

			' Every early exit above happens before the wait cursor is set, so skipping the reset
			' at the end of the method leaves no wait cursor behind.
			Me.ParentForm.Cursor = Cursors.WaitCursor

            JournalObject.Serialize()

            SetWindowCaption()
			LinkMessageBox.Show("""" & Path.GetFileName(JournalObject.FileName) & """ Yevmiye Defteri kaydedildi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Lets other listeners know that a book file now exists.
            JournalObject.RaiseEventEBookCreated()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#End Region

    ''' <summary>
    ''' Approves the loaded period. It needs the user's confirmation (two confirmations when the
    ''' period has no entries), and for a currency other than "TRY" a valid ISO 4217 code plus the
    ''' user's consent. Afterwards it copies the new period state to LedgerObject and shows the
    ''' newest period.
    ''' </summary>
    Private Sub mnuToolDefterOnayla_Click(sender As Object, e As EventArgs) Handles mnuToolDefterOnayla.Click
        If CheckUserApproval() = False Then Exit Sub

        If ExtensionObject.EBookCurrencyCode <> "TRY" Then
            Dim warningMsg As String
            ' An invalid code blocks approval outright. A valid foreign code only needs the user's
            ' Yes to continue.
            If ExtensionObject.ValidateCurrencyCode(ExtensionObject.EBookCurrencyCode) = False Then
                warningMsg = "Defterin tutulacağı döviz cinsi olarak girilen '{0}' değeri ISO 4217 uluslararası para standartlarına uygun değildir." & vbCrLf & "Lütfen sisteminizde defterin tutulacağı döviz cinsi olarak {0} döviz cinsinin ISO 4217 karşılığını tanımlayın!"
                LinkMessageBox.Show(String.Format(warningMsg, ExtensionObject.EBookCurrencyCode), WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                warningMsg = "Defterin tutulacağı döviz cinsi olarak Türk Lirası dışında bir döviz cinsi seçtiniz. Oluşturacağınz defterin döviz cinsi '{0}' olarak verilecektir." & vbCrLf & "Devam etmek istiyor musunuz?"
                If LinkMessageBox.Show(String.Format(warningMsg, ExtensionObject.EBookCurrencyCode), WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If
            End If
        End If

        Try
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            Me.ParentForm.Cursor = Cursors.WaitCursor
            ' Set before Approve, so the approved book records that it was made from this form
            ' rather than the panel.
            JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eJournalForm

            JournalObject.Approve()

            ' The ledger book keeps its own copy of the last approved journal period and line
            ' counters. These five fields are copied so that the ledger carries on from the same
            ' numbering.
            LedgerObject.Entity_Information.LastJournalPeriodStart = JournalObject.Entity_Information.LastJournalPeriodStart
            LedgerObject.Entity_Information.LastJournalPeriodEnd = JournalObject.Entity_Information.LastJournalPeriodEnd
            LedgerObject.Entity_Information.LastJournalUniqueId = JournalObject.Entity_Information.LastJournalUniqueId
            LedgerObject.Entity_Information.LastJournalLineNumber = JournalObject.Entity_Information.LastJournalLineNumber
            LedgerObject.Entity_Information.LastJournalLineNumberCounter = JournalObject.Entity_Information.LastJournalLineNumberCounter

            ' Yeni dönemler eklendiğinden yeniden yükle
            LoadDonemCombo()

            ' The combo is sorted by period start, so the last item is the newest period;
            ' selecting it fires SelectionChanged, which loads that period into the grid.
            cboDefterDonem.SelectedItem = cboDefterDonem.Items(cboDefterDonem.Items.Count - 1)

            LinkMessageBox.Show("Yevmiye onaylandı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#Region "Delete"

    ''' <summary>
    ''' Deletes the journal book file. Then, if the user agrees, it also reverses the period
    ''' approval through DeleteOnay and copies the rolled-back Last* fields to LedgerObject.
    ''' </summary>
    Private Sub mnuToolDefterSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolDefterSil.Click

        Dim result As DialogResult

        If LinkMessageBox.Show("Yevmiye Defterini silmek istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        Try
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            Me.ParentForm.Cursor = Cursors.WaitCursor

            Dim deleteOnay As String

            ' A DefterException with ExceptionId 3 is absorbed: the code goes on to the approval
            ' question with a different wording. Any other id is rethrown to the outer Catch,
            ' which shows its message.
            Try
                JournalObject.Delete() ' yevmiye Defteri silinecek

                deleteOnay = "Yevmiye Defteri silindi! Yevmiye periyodu onayını da geri almak istiyor musunuz?"
            Catch ex As DefterException
                If ex.ExceptionId = 3 Then
                    deleteOnay = "Yevmiye Defteri oluşturulmamış! Yevmiye periyodu onayını geri almak istiyor musunuz?"
                Else
                    Throw ex
                End If
            End Try

            ' Rebinds and reformats the grid from JournalObject's DataSource after the delete,
            ' without calling Load again.
            grdListe.DataSource = CType(JournalObject.DataSource, DataSet)
            FormatGrid()

            JournalObject.RaiseEventEBookDeleted()

            result = LinkMessageBox.Show(deleteOnay, WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' Answering No leaves the period approved with the book file removed.
            If result = DialogResult.Yes Then
                JournalObject.DeleteOnay() ' yevmiye defter silinmeye onay verilir
                LedgerObject.Entity_Information.LastJournalPeriodStart = JournalObject.Entity_Information.LastJournalPeriodStart
                LedgerObject.Entity_Information.LastJournalPeriodEnd = JournalObject.Entity_Information.LastJournalPeriodEnd
                LedgerObject.Entity_Information.LastJournalUniqueId = JournalObject.Entity_Information.LastJournalUniqueId
                LedgerObject.Entity_Information.LastJournalLineNumber = JournalObject.Entity_Information.LastJournalLineNumber
                LedgerObject.Entity_Information.LastJournalLineNumberCounter = JournalObject.Entity_Information.LastJournalLineNumberCounter

                SetWindowCaption()
				LinkMessageBox.Show("Yevmiye periyodu onayı geri alındı", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Save Berat"

    ''' <summary>
    ''' Serves both berat menu items. The WithTS item passes True to SerializeBerat and the plain
    ''' one passes False. Recreating an existing berat needs the user's Yes.
    ''' </summary>
    Private Sub mnuToolBeratKaydet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolBeratKaydet.Click, mnuToolBeratKaydetWithTS.Click
        Dim result As DialogResult

        Try
            If File.Exists(JournalObject.BeratName) Then
                result = LinkMessageBox.Show(JournalObject.Document_Info.EntriesComment & " beratı oluşturulmuş!" & vbCrLf & "Tekrar oluşturmak istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = DialogResult.No Then
                    Exit Sub
                End If
            End If

            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            Me.ParentForm.Cursor = Cursors.WaitCursor

            ' Tells the two items apart by the control name, so renaming mnuToolBeratKaydet in the
            ' designer would send it down the timestamp branch.
            If CType(sender, ToolStripMenuItem).Name = "mnuToolBeratKaydet" Then
                JournalObject.SerializeBerat(False)
                LinkMessageBox.Show("""" & Path.GetFileName(JournalObject.BeratName) & """ Yevmiye Defteri Berat dosyası oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                JournalObject.SerializeBerat(True)
                LinkMessageBox.Show("""" & Path.GetFileName(JournalObject.BeratName) & """ Yevmiye Defteri Berat dosyası zaman damgasıyla oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            SetWindowCaption()
            JournalObject.RaiseEventEBookCreated()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try

        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Berat Gönder"

    ''' <summary>
    ''' Sends an existing berat. It first checks that the berat file exists, that the book is
    ''' consistent, and that the user confirms sending an empty book.
    ''' </summary>
    Private Sub mnuToolBeratGonder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolBeratGonder.Click
        Try
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            If Not File.Exists(JournalObject.BeratName) Then
                LinkMessageBox.Show(JournalObject.Document_Info.EntriesComment & " '" & Path.GetFileName(JournalObject.BeratName) & "' oluşturulmamış!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Consistency and emptiness failures appear as errors and return before the wait
            ' cursor is set. IsBookEmpty reads the size of the book file, so a missing file also
            ' ends up here.
            Try
                JournalObject.CheckBookConsistency()

                If CheckEmptyBooks() = False Then
                    Exit Sub
                End If
            Catch ex As Exception
                LinkMessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try

            Me.ParentForm.Cursor = Cursors.WaitCursor

            ' Any failure during sending reaches the outer Catch, which shows it as a warning.
            JournalObject.BeratiGonder()

            LinkMessageBox.Show("Yevmiye Defter Beratı başarıyla GİB'e gönderildi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            SetWindowCaption()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Berat İndir"

    ''' <summary>
    ''' Downloads the approved berat. This is allowed only once a berat has been sent, that is when
    ''' the status is eBeratGonderildi or eBeratOnaylandiRed.
    ''' </summary>
    Private Sub mnuToolBeratIndir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolBeratIndir.Click
        If JournalObject.Status <> Defter.DefterStatus.eBeratGonderildi AndAlso JournalObject.Status <> Defter.DefterStatus.eBeratOnaylandiRed Then
            LinkMessageBox.Show("Yevmiye beratı gönderilmemiş!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' These checks sit outside the Try, so the ePanel rule is shown directly instead of being
        ' thrown.
        If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel Then
            LinkMessageBox.Show("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Me.ParentForm.Cursor = Cursors.WaitCursor

        Try
            JournalObject.BeratiIndir(True)
			LinkMessageBox.Show("GİB onaylı Yevmiye Defter Beratı indirildi, arşivleme yapabilirsiniz.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            SetWindowCaption()
            JournalObject.RaiseEventEBookCreated()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Berat Gönderimini Geri Al"

    ''' <summary>
    ''' Deletes the berat. For statuses where the berat may already have gone to GİB or come back,
    ''' three warnings must each be answered Yes; their default button is No, so pressing Enter
    ''' cancels. Other statuses go straight to the delete.
    ''' </summary>
    Private Sub mnuToolBeratSil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolBeratSil.Click
        If LinkMessageBox.Show("Yevmiye Defteri beratını silmek istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            Exit Sub
        End If

        Try
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.ePanel Then
                Throw New Exception("""" & JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            ' Only the five listed statuses trigger the extra confirmations. Any other status
            ' skips the Select body.
            Select Case JournalObject.Status
                Case Defter.DefterStatus.eBeratGonderildi _
					, Defter.DefterStatus.eBeratOnaylandiRed _
					, Defter.DefterStatus.eBeratIndirildi _
					, Defter.DefterStatus.eBeratImzalandi _
					, Defter.DefterStatus.eBeratSozlesmesiOnaylandi

                    If LinkMessageBox.Show(Me, "Mevcut defterin GİB'e gönderilen/indirilen beratları olabilir." & vbCrLf & _
																	"Silme işlemine devam etmek istiyor musunuz?", "DİKKAT!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                    If LinkMessageBox.Show(Me, "GİB'e gönderilen beratlar silinmeden önce GİB portal üzerinden berat silme işlemi yapılmalıdır." & vbCrLf & _
                                                    "Bu aşamayı geçtiğinize ve silme işlemine devam etmek istediğinize emin misiniz?", "UYARI!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                    If LinkMessageBox.Show(Me, "Silme işlemi sonrası bu işlemi geri alamayacaksınız. Emin değilseniz lütfen devam etmeyiniz." & vbCrLf & _
                                                    "Berat silme işlemini onaylıyor musunuz?", "GİB BERAT'ı SİLİNECEK!", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        Exit Sub
                    End If
                    Exit Select
            End Select

            Me.ParentForm.Cursor = Cursors.WaitCursor

            JournalObject.DeleteBerat()

            SetWindowCaption()
            LinkMessageBox.Show("Yevmiye Defteri beratı silindi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            JournalObject.RaiseEventEBookDeleted()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#End Region

#Region "LoadJournal"

    ''' <summary>
    ''' Runs when the user picks a period or when code sets SelectedItem. LoadDonemCombo clears the
    ''' selection to Nothing first, and that case returns at once. An id not found in _defterData
    ''' changes nothing.
    ''' </summary>
    Private Sub cboDefterDonem_SelectionChanged(sender As Object, e As EventArgs) Handles cboDefterDonem.SelectionChanged
        If cboDefterDonem.SelectedItem Is Nothing Then
            Exit Sub
        End If

        Dim uniqueId As String = cboDefterDonem.SelectedItem.DataValue.ToString()
        ' The uniqueID comes from this form's own combo values. It is placed inside quotes in the
        ' filter expression.
        Dim fDonem() As DataRow = _defterData.Select("uniqueID='" & uniqueId & "'")
        If fDonem.Length > 0 Then
            ' The stored period columns are converted with CLng and passed to glDate. The same
            ' value is turned into picker dates, so the pickers match the period that gets loaded.
            JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(fDonem(0).Item("periodCoveredStart")))
            JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(fDonem(0).Item("periodCoveredEnd")))

            dteBasTar.DateTime = JournalObject.Document_Info.PeriodCoveredStart.ToDate
            dteBitTar.DateTime = JournalObject.Document_Info.PeriodCoveredEnd.ToDate

            LoadJournal()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds cboDefterDonem from every non-empty journal document of the current batch, oldest
    ''' period first. _defterData keeps the rows so that selection can find the period bounds again.
    ''' </summary>
    Private Sub LoadDonemCombo()
        Dim sqlCmd As String
        Dim uniqueId As String
        Dim uniqueName As String
        Dim defterId As Integer

        Dim galsatroDAL = New DAL(Link.Common.Data.ConnectionTypes.MainDB, False, False, False)
        ' Single quotes in BatchID are doubled so the value stays inside its SQL string literal.
        ' entriesType is compared with the enum name (ToString), while documentStatus is compared
        ' with the enum's numeric value, which is what & produces for an enum.
        sqlCmd = "SELECT uniqueID,documentId," & _
                 "periodCoveredStart,periodCoveredEnd FROM documentInformation " & _
                 "WHERE batchID='" & Replace(JournalObject.Entity_Information.BatchID, "'", "''") & _
                 "' AND entriesType='" & Defter.DefterType.eJournal.ToString & _
                 "' AND documentStatus<>" & Defter.DefterStatus.eEmpty & _
                 " ORDER BY periodCoveredStart"
        _defterData = galsatroDAL.ExecuteDataTable(sqlCmd)

        ' The selection is cleared before the items so that no item stays selected over an emptied
        ' list.
        cboDefterDonem.SelectedItem = Nothing
        cboDefterDonem.Items.Clear()

        For Each dr As DataRow In _defterData.Rows
            uniqueId = dr("uniqueID").ToString()
            defterId = CInt(dr("documentId"))
            ' A documentId of 0 is shown as 1, so the first book of a month reads "… - 1".
            If defterId = 0 Then
                defterId = 1
            End If
            ' periodCoveredEnd is read as an OLE Automation date to build the label: the year and
            ' month name of the period end, then the book number.
            uniqueName = System.DateTime.FromOADate(CDbl(dr("periodCoveredEnd"))).ToString("yyyy MMMM - ") & defterId.ToString()
            cboDefterDonem.Items.Add(New Infragistics.Win.ValueListItem(uniqueId, uniqueName))
        Next
    End Sub

    ''' <summary>
    ''' Loads the period currently set in JournalObject.Document_Info, binds its DataSet and formats
    ''' the grid. Load errors are shown as a warning and leave the previous grid binding in place.
    ''' </summary>
    Private Sub LoadJournal()

        Me.ParentForm.Cursor = Cursors.WaitCursor

        Try
            JournalObject.Load(False)
            ' A period with no book yet is marked as started from this form. Later ePanel checks
            ' rely on CreatedVia, so this keeps them from blocking it.
            If JournalObject.Status = Defter.DefterStatus.eEmpty Then
                JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eJournalForm
            End If

            grdListe.DataSource = CType(JournalObject.DataSource, DataSet)
            FormatGrid()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Archive counterpart of LoadJournal: it binds the DataSet of the constructor's Defter without
    ''' reloading anything.
    ''' </summary>
    Private Sub LoadFromEBook()

        Me.ParentForm.Cursor = Cursors.WaitCursor

        Try
            grdListe.DataSource = CType(_elektronikDefter.DataSource, DataSet)
            FormatGrid()
        Catch ex As Exception
            LinkMessageBox.Show(ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#End Region

    Private Sub frmJournal_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If Me._showArchive Then
                Exit Sub
            End If
        Catch ex As Exception
        End Try

    End Sub

#Region "Validation"

    ''' <summary>
    ''' Tests one JournalValidation flag against the row's validation bits. When the flag is set, it
    ''' paints the row and appends the flag's message to the tooltip, one message per line.
    ''' </summary>
    Private Sub ValidateRow(ByVal id As Integer, ByVal check As Link.Genel.eDefter.Utils.Journal.JournalValidation, ByVal rowObject As UltraGridRow, ByVal rowColor As Color)
        ' Bitwise test: with validation 6 and a flag of 2, 6 And 2 = 2, so the row is marked; with
        ' a flag of 1, 6 And 1 = 0 and nothing changes. When several flags match, the last call
        ' sets the colour and the tooltip collects every message.
        If (id And check) > 0 Then
            rowObject.Appearance.BackColor = rowColor
            If Not String.IsNullOrEmpty(rowObject.ToolTipText) Then
                rowObject.ToolTipText &= vbCrLf
            End If
            rowObject.ToolTipText &= Utils.Journal.GetValidationErrorMessage(check)
        End If
    End Sub

#End Region

#Region "Export"

    ''' <summary>
    ''' Builds the .xls by hand instead of using the grid exporter. Each visible header row gets a
    ''' caption row and a value row, then after a gap come the detail captions and lines indented by
    ''' one column, then a blank row. Rows hidden by the invalid-only filter are left out.
    ''' </summary>
    Private Sub toolExportToExcel_Click(sender As Object, e As EventArgs) Handles toolExportToExcel.Click
        Dim dialog As New SaveFileDialog
        Dim rowCount As Long
        dialog.Filter = "Excel Dosyaları | *.xls"

        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fileName As String
            fileName = dialog.FileName
            Dim workBook As Workbook
            Dim workSheet As Worksheet
            Dim rowIndex, columnIndex As Integer
            Dim sheetNumber As Integer = 1
            Dim columnKey As String
            rowIndex = 1
            columnIndex = 1

            workBook = New Workbook
            workSheet = workBook.Worksheets.Add(JournalObject.Document_Info.UniqueIDXbrlStr)
            ' 65536 is the row limit of one .xls worksheet. Once an entry would pass it, a new
            ' sheet is started with a numbered suffix.
            rowCount = 65536

            For i As Integer = 0 To grdListe.Rows.Count - 1
                If grdListe.Rows(i).Hidden Then Continue For
                ' The 4 counts the header caption, value, gap and detail caption rows. For
                ' example, at rowIndex 65500 with 40 detail lines, 65500 + 4 + 40 = 65544 > 65536,
                ' so the entry starts at row 0 of a new sheet.
                If rowIndex + 4 + grdListe.Rows(i).ChildBands(0).Rows.Count > rowCount Then
                    sheetNumber = sheetNumber + 1
                    workSheet = workBook.Worksheets.Add(JournalObject.Document_Info.UniqueIDXbrlStr & "-" & sheetNumber.ToString)
                    rowIndex = 0
                End If

                columnIndex = 0
                ' The loop stops at Count - 4, so the last three band-0 columns are never written.
                ' Hidden columns are skipped without taking up a cell, so visible values sit in
                ' adjacent cells.
                For icolumn As Integer = 0 To grdListe.DisplayLayout.Bands(0).Columns.Count - 4
                    If grdListe.DisplayLayout.Bands(0).Columns(icolumn).Hidden Then Continue For
                    workSheet.Rows(rowIndex).Cells(columnIndex).Value = grdListe.DisplayLayout.Bands(0).Columns(icolumn).Header.Caption
                    If grdListe.DisplayLayout.Bands(0).Columns(icolumn).Key = "TotalDebit" Or _
                        grdListe.DisplayLayout.Bands(0).Columns(icolumn).Key = "TotalCredit" Then
                        ' The totals are written as raw numbers so that Excel can calculate with
                        ' them; other columns take the grid's display text, which includes the
                        ' value-list captions.
                        workSheet.Rows(rowIndex + 1).Cells(columnIndex).Value = grdListe.Rows(i).Cells(icolumn).Value
                        workSheet.Rows(rowIndex + 1).Cells(columnIndex).CellFormat.FormatString = "#.00,00"
                    Else
                        workSheet.Rows(rowIndex + 1).Cells(columnIndex).Value = grdListe.Rows(i).Cells(icolumn).Text
                    End If
                    columnIndex = columnIndex + 1
                Next
                workSheet.Rows(rowIndex).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
                ' Leaves the row after the values empty; the detail captions go below it.
                rowIndex = rowIndex + 3
                columnIndex = 1
                For iChildColumn As Integer = 0 To grdListe.Rows(i).ChildBands(0).Band.Columns.Count - 1
                    columnKey = grdListe.Rows(i).ChildBands(0).Band.Columns(iChildColumn).Key
                    ' Listed keys are left out of the export; key comparisons here are
                    ' case-sensitive.
                    If columnKey = "Tarih" Or columnKey = "Fistip" Or columnKey = "EvrakTarih" Or columnKey = "validation" Then Continue For
                    workSheet.Rows(rowIndex).Cells(columnIndex).Value = grdListe.Rows(i).ChildBands(0).Band.Columns(iChildColumn).Header.Caption
                    columnIndex = columnIndex + 1
                Next
                workSheet.Rows(rowIndex).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
                rowIndex = rowIndex + 1
                For iChildRow As Integer = 0 To grdListe.Rows(i).ChildBands(0).Rows.Count - 1
                    columnIndex = 1
                    For cchildCol As Integer = 0 To grdListe.Rows(i).ChildBands(0).Band.Columns.Count - 1
                        columnKey = grdListe.Rows(i).ChildBands(0).Band.Columns(cchildCol).Key
                        If columnKey = "Tarih" Or columnKey = "Fistip" Or columnKey = "EvrakTarih" Or columnKey = "validation" Then Continue For
                        If columnKey = "amount" Then
                            workSheet.Rows(rowIndex).Cells(columnIndex).Value = grdListe.Rows(i).ChildBands(0).Rows(iChildRow).Cells(cchildCol).Value
                            workSheet.Rows(rowIndex).Cells(columnIndex).CellFormat.FormatString = "#.00,00"
                        Else
                            workSheet.Rows(rowIndex).Cells(columnIndex).Value = grdListe.Rows(i).ChildBands(0).Rows(iChildRow).Cells(cchildCol).Text

                        End If
                        columnIndex = columnIndex + 1
                    Next
                    workSheet.Rows(rowIndex).CellFormat.Font.Bold = ExcelDefaultableBoolean.False
                    rowIndex = rowIndex + 1
                Next
                ' A blank row separates this entry from the next.
                rowIndex = rowIndex + 1
            Next

            ' Writes the grand-total row only when the filter is off, which is when FormatGrid
            ' added the summaries. Indexes 1 and 2 are the TotalDebit and TotalCredit sums in the
            ' order AddFooterColumn added them, after EnteredBy at index 0. Cells here are placed
            ' by band column index, not by the packed columnIndex used above.
            If chkShowInvalidrowsOnly.Checked = False Then

                For icolumn As Integer = 0 To grdListe.DisplayLayout.Bands(0).Columns.Count - 4
                    If grdListe.DisplayLayout.Bands(0).Columns(icolumn).Key = "EnteredBy" Then
                        workSheet.Rows(rowIndex).Cells(icolumn).Value = "Genel Toplam"
                    ElseIf grdListe.DisplayLayout.Bands(0).Columns(icolumn).Key = "TotalDebit" Then
                        workSheet.Rows(rowIndex).Cells(icolumn).Value = grdListe.Rows.SummaryValues(1).Value
                        workSheet.Rows(rowIndex).Cells(icolumn).CellFormat.FormatString = "#.00,00"
                    ElseIf grdListe.DisplayLayout.Bands(0).Columns(icolumn).Key = "TotalCredit" Then
                        workSheet.Rows(rowIndex).Cells(icolumn).Value = grdListe.Rows.SummaryValues(2).Value
                        workSheet.Rows(rowIndex).Cells(icolumn).CellFormat.FormatString = "#.00,00"
                    End If
                Next

                workSheet.Rows(rowIndex).CellFormat.Font.Bold = ExcelDefaultableBoolean.True
            End If

            Try
                workBook.Save(fileName, Nothing)
            Catch ex As Exception
                MsgBox("Dosya Açılamadı! Hata: " & ex.Message)
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Repaints header, row, alternate-row, fixed-row, group-by, summary and footer appearances as
    ''' black on white in the exported layout. The first fixed row, if there is one, gets the same
    ''' treatment.
    ''' </summary>
    Private Sub expExcel_ExportStarted(sender As Object, e As ExportStartedEventArgs) Handles _expExcel.ExportStarted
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
#End Region

#Region "Permissions Functons"

    ''' <summary>
    ''' Asks the user to confirm approval and returns False on any No. An empty Header table leads
    ''' to two warnings about creating an empty book, both with No as the default button; otherwise
    ''' there is a single plain confirmation.
    ''' </summary>
    Private Function CheckUserApproval() As Boolean
        Dim p As String

        If JournalObject.DataSource.Tables("Header").Rows.Count = 0 Then
			p = "Seçmiş olduğunuz döneme ait yevmiye kaydı bulunamadı, e-defter boş olarak oluşturulacak! Devam etmek istiyor musunuz?"

			If LinkMessageBox.Show(p, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
				Return False
			End If

			p = JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy") & " dönemine ait defterleriniz boş olarak hazırlanacaktır. Boş defter hazırlanması, ancak dönem içerisinde hiç bir işletme faaliyeti olmadıysa mümkündür. Bundan emin değilseniz lütfen mali müşavirinize başvurunuz!" & vbCrLf & _
"Dönem içerisinde hiç bir işletme faaliyeti olmadığını ve defterin boş hazırlanacağını onaylıyor musunuz?"

			If LinkMessageBox.Show(p, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
				Return False
			End If
		Else
            p = "Yevmiye Defterini onaylamak istiyor musunuz?"
            If LinkMessageBox.Show(p, WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Return False
			End If
		End If
		Return True
	End Function

    ''' <summary>
    ''' Returns False only when the saved book counts as empty and the user declines to send it; a
    ''' non-empty book passes without a question.
    ''' </summary>
    Private Function CheckEmptyBooks() As Boolean
        Dim p = "{0} dönemine ait '" & JournalObject.FileName & "' isimli yevmiye defteriniz boş olarak hazırlanmıştır. Boş deftere ait berat dosyasının GİB'e gönderilmesini onaylıyor musunuz?"
        If IsBookEmpty(JournalObject.FileName) Then
            If LinkMessageBox.Show(String.Format(p, JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy")), Me.Text, _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Files of 50 KiB (51200 bytes) or more are taken to be non-empty without being parsed.
    ''' Smaller files are loaded as XML and count as empty when they have no gl-cor:entryHeader
    ''' under xbrli:xbrl/gl-cor:accountingEntries. FileInfo.Length throws FileNotFoundException when
    ''' the file is missing.
    ''' </summary>
    Private Function IsBookEmpty(ByVal bookName As String) As Boolean
        Dim fi As New IO.FileInfo(bookName)
        If fi.Length < 50 * 1024 Then
            Dim xDoc As New XmlDocument
            Const nsXbrli As String = "http://www.xbrl.org/2003/instance"
            Const nsGLCor As String = "http://www.xbrl.org/int/gl/cor/2006-10-25"
            Dim nsmgr As XmlNamespaceManager
            Dim glCorNodeList As XmlNodeList

            ' Loads the file through Generics.XEEInjectionPrevention, not XmlDocument.Load. The
            ' XmlDocument created on the declaration line is replaced by its result.
            xDoc = Generics.XEEInjectionPrevention(bookName, False)
            nsmgr = New XmlNamespaceManager(xDoc.NameTable())
            nsmgr.AddNamespace("xbrli", nsXbrli)
            nsmgr.AddNamespace("gl-cor", nsGLCor)

            ' The prefixes registered above must be bound to these exact namespace URIs, or the
            ' XPath matches nothing and every small book would count as empty.
            glCorNodeList = xDoc.SelectNodes("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:entryHeader", nsmgr)

            If glCorNodeList.Count = 0 Then Return True

        End If
        Return False
    End Function
#End Region

End Class
End Namespace
