Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Public Class frmFisView

    ''' <summary>
    ''' Table supplied by the caller; LoadFis reads header values from its first row and binds the
    ''' whole table to the grid.
    ''' </summary>
    Private _dtView As DataTable

    Public Sub New(ByVal dtView As DataTable)
        ' Bu çağrı form tasarımcısı için gereklidir.
        InitializeComponent()
        _dtView = dtView

        ' InitializeComponent() çağrısından sonra heralde işlemlerinizi ekleyin.

    End Sub

    ''' <summary>
    ''' Saves the grid layout to FisView.Xml in the application folder, so that FormatGrid can
    ''' restore the user's column arrangement the next time the form opens.
    ''' </summary>
    Private Sub frmDefterHistory_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.grdListe.DisplayLayout.SaveAsXml(My.Application.Info.DirectoryPath & "\FisView.Xml")
    End Sub

    Private Sub frmDefterHistory_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor

        LoadFis()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LoadFis()

        ' On an empty table the header fields stay blank, the grid is left unbound and FormatGrid
        ' is skipped.
        If _dtView.Rows.Count > 0 Then
            ' The header fields take only the first row's values; FormatGrid hides these same
            ' three columns in the grid.
            Me.txtLineNumberCounterStart.Text = _dtView.Rows(0)("lineNumberCounter").ToString()
            Me.txtReference.Text = _dtView.Rows(0)("documentReference").ToString()
            Me.dtpTarih1.DateTime = _dtView.Rows(0)("postingDate")

            Me.grdListe.DataSource = _dtView
            FormatGrid()

        End If

    End Sub

    ''' <summary>
    ''' Runs only after the grid has been bound, because it addresses the bound columns by key.
    ''' </summary>
    Private Sub FormatGrid()
        Dim dtView As DataTable = Me.grdListe.DataSource
        LoadGridLayout(Me, Me.grdListe)

        Me.grdListe.Dock = DockStyle.Fill

        Me.grdListe.DisplayLayout.Override.CellClickAction = CellClickAction.EditAndSelectText
        Me.grdListe.DisplayLayout.Override.AllowUpdate = DefaultableBoolean.False
        Me.grdListe.DisplayLayout.Override.SelectTypeRow = SelectType.Single
        Me.grdListe.DisplayLayout.Override.WrapHeaderText = DefaultableBoolean.True
        Me.grdListe.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn

        ' Each column key used here must exist in the bound table.
        With Me.grdListe.DisplayLayout.Bands(0)
            .Columns("postingDate").Hidden = True
            .Columns("documentReference").Hidden = True
            .Columns("lineNumberCounter").Hidden = True

            .Columns("AccountID").Header.Caption = "Hesap Kodu"
            .Columns("AccountDescription").Header.Caption = "Hesap Adı"

            .Columns("DetailComment").Header.Caption = "Açıklama"

            .Columns("Debit").Header.Caption = "Borç"
            .Columns("Credit").Header.Caption = "Alacak"

            ' Format "C" shows the amounts as currency in the current culture.
            .Columns("Debit").Format = "C"
            .Columns("Debit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            .Columns("Credit").Format = "C"
            .Columns("Credit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            .Columns("DocumentType").Header.Caption = "Belge Tipi"
            .Columns("DocumentTypeDescription").Header.Caption = "Belge Tipi Diğer Açıklaması"
            .Columns("DocumentNumber").Header.Caption = "Belge No"
            .Columns("DocumentDate").Header.Caption = "Belge Tarihi"
            .Columns("PaymentMethod").Header.Caption = "Ödeme Yöntemi"

            ' The DocumentType cells display through the value list returned by
            ' GetDocumentTypeList.
            .Columns("DocumentType").ValueList = GetDocumentTypeList(Me.grdListe)

            .Override.AllowDelete = DefaultableBoolean.False
            .Override.AllowUpdate = DefaultableBoolean.False
            .Override.WrapHeaderText = DefaultableBoolean.True

        End With

        ' Adds the Genel Toplam footer row with totals for Debit and Credit.
        With Me.grdListe.DisplayLayout
            .Bands(0).Override.SummaryFooterCaptionVisible = DefaultableBoolean.False
            ' The AccountID sum is added only as a place to show the label. Its format string has
            ' no {0} placeholder, so the footer shows the literal text "Genel Toplam" instead of a
            ' number.
            AddFooterColumn(.Bands(0), "AccountID", "Genel Toplam", Infragistics.Win.HAlign.Left)
            ' "{0:C}" shows the column's sum as currency. For example, rows of 100 and 50.5 show
            ' 150.5 in currency form.
            AddFooterColumn(.Bands(0), "Debit", "{0:C}", Infragistics.Win.HAlign.Right)
            AddFooterColumn(.Bands(0), "Credit", "{0:C}", Infragistics.Win.HAlign.Right)
        End With

        ' The saved layout is loaded last, so its captions, hidden columns and widths override the
        ' settings made above.
        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\FisView.Xml") Then
            Me.grdListe.DisplayLayout.LoadFromXml(My.Application.Info.DirectoryPath & "\FisView.Xml")
        End If
    End Sub

    ''' <summary>
    ''' Adds a Sum summary on the named column, drawn bold in black with the given alignment and
    ''' display format.
    ''' </summary>
    Private Sub AddFooterColumn(ByVal band As UltraGridBand, ByVal columnName As String, ByVal displayFormat As String, ByVal hAlign As Infragistics.Win.HAlign)

        Dim summaryaccountid As Infragistics.Win.UltraWinGrid.SummarySettings = band.Summaries.Add(Infragistics.Win.UltraWinGrid.SummaryType.Sum, band.Columns(columnName))


        ' UseSummaryPositionColumn places the summary directly under its own column.
        summaryaccountid.SummaryPosition = Infragistics.Win.UltraWinGrid.SummaryPosition.UseSummaryPositionColumn

        summaryaccountid.Appearance.FontData.Bold = DefaultableBoolean.True
        summaryaccountid.Appearance.ForeColor = Color.Black

        summaryaccountid.Appearance.TextHAlign = hAlign


        summaryaccountid.DisplayFormat = displayFormat

    End Sub


End Class
