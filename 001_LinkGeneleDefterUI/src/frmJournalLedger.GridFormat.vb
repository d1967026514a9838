' Builds the journal-period combo from the metabase, formats the journal, ledger and trial-balance
' grids, and decides whether the trial balance can be shown. LoadDonemCombo queries the current
' batch's journal documents, keeps them in _defterData and fills cboDefterDonem. FormatGridJounal
' applies the saved layout and Turkish captions, then uses the validation values on the shared
' Generics.JournalObject tables to color faulty header and detail rows, optionally showing only
' those. FormatGridLedger and FormatGridTrialBalance apply similar read-only layouts.
' FillGridTrialBalance binds the trial balance only when the book status or a consistency check
' allows it, and otherwise shows an explanatory label.
Imports Link.Genel.eDefter.Utils

Partial Public Class frmJournalLedger
    Inherits System.Windows.Forms.Form

#Region "Form Variables"

#End Region

#Region "DonemCombo"
    ''' <summary>
    ''' Lists the current batch's journal documents that are not empty, one combo entry each, in
    ''' period order.
    ''' </summary>
    Private Sub LoadDonemCombo()
        Dim dalastik As New Link.Common.Data.DAL(Common.Data.ConnectionTypes.Metabase, False, False, False)

        Dim divisionText As String
        Dim periodCoveredEnd As Int32
        Dim periodCoveredEndText As String

        ' The batch ID has its single quotes doubled so it stays inside the SQL string literal.
        ' Rows are ordered by period start and then by last journal line counter, so several
        ' documents in one period appear in counter order.
        Dim tsql As String = "SELECT uniqueID,documentId,periodCoveredStart,periodCoveredEnd,lastJournalLineNumberCounter,divisionMethod " &
                                          "FROM documentInformation WHERE batchID='" & Replace(Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.BatchID, "'", "''") & "'" &
                                                     " AND entriesType='" & Link.Genel.eDefter.Utils.Defter.DefterType.Journal.ToString & "'" &
                                                     " AND documentStatus<>" & Link.Genel.eDefter.Utils.Defter.DefterStatus.Empty &
                         " ORDER BY periodCoveredStart,lastJournalLineNumberCounter"

        ' The result is kept in the form-level _defterData field, so the rows remain available
        ' after the combo is filled.
        _defterData = dalastik.ExecuteDataTable(tsql)

        ' The selection is cleared before the items are removed, so the combo is not left pointing
        ' at an item that no longer exists.
        cboDefterDonem.SelectedItem = Nothing
        cboDefterDonem.Items.Clear()

        For Each currentDefter As DataRow In _defterData.Rows
            ' The item's data value joins uniqueID and divisionMethod with "@". For example,
            ' uniqueID 42 and divisionMethod 3 give "42@3", so any code reading the selection has
            ' to split on "@" to recover both parts.
            divisionText = currentDefter("uniqueID").ToString & "@" & currentDefter("divisionMethod").ToString
            ' Despite the variable's name, this holds documentId, the document's sequence number
            ' within its period. A documentId of 0 is shown as 1.
            periodCoveredEnd = currentDefter("documentId")
            If periodCoveredEnd = 0 Then
                periodCoveredEnd = 1
            End If
            ' periodCoveredEnd is stored as an OLE Automation date number. The display text is the
            ' year and month name in the current culture, followed by " - " and the sequence
            ' number.
            periodCoveredEndText = Date.FromOADate(currentDefter("periodCoveredEnd")).ToString("yyyy MMMM - ") & periodCoveredEnd.ToString
            cboDefterDonem.Items.Add(New Infragistics.Win.ValueListItem(divisionText, periodCoveredEndText))
        Next

    End Sub

#End Region

#Region "UI Format"
    ''' <summary>
    ''' Formats the journal grid and marks validation failures. Header-level failures are colored
    ''' red, and each detail-level failure kind gets its own color on the child row.
    ''' </summary>
    Private Sub FormatGridJounal()

        Dim gridRowCount As Int32 = 0

        ' The grid stays hidden while layout, colors and hidden flags change, and it is made
        ' visible again at the end of the method.
        grdListeJournal.Visible = False

        ' The captions, formats and value lists below are set after the stored layout is loaded,
        ' so they overwrite whatever the layout contains for these columns. Every column named
        ' here must exist in the bound data, or the indexer fails.
        LoadGridLayout(Me, grdListeJournal)
        grdListeJournal.Dock = DockStyle.Fill

        With grdListeJournal.DisplayLayout.Bands(0)
            .Columns("EnteredBy").Header.Caption = "Operatör Adı"
            .Columns("EnteredDate").Header.Caption = "Yevmiye Tarihi"


            .Columns("Tarih").Hidden = True  ' Defterin doğru sırada oluşumu için. İnternetten çekilip Tarih gizlendi.

            .Columns("FisTip").Header.Caption = "Fiş Tipi"
            ' The value list makes the grid show a readable entry-type text in place of the stored
            ' FisTip code.
            .Columns("FisTip").ValueList = GetEntryTypeList(Me.grdListeJournal)

            .Columns("EntryNumber").Header.Caption = "Fiş No"
            .Columns("EntryNumberCounter").Header.Caption = "Madde No"
            .Columns("EntryComment").Header.Caption = "Açıklama"
            .Columns("TotalDebit").Header.Caption = "Toplam Borç"
            .Columns("TotalDebit").Format = "N"
            .Columns("TotalDebit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("TotalCredit").Header.Caption = "Toplam Alacak"
            .Columns("TotalCredit").Format = "N"
            .Columns("TotalCredit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True

        End With

        ' A second band exists only when the data source exposes header and detail rows as a
        ' relation, so detail formatting is skipped otherwise.
        If grdListeJournal.DisplayLayout.Bands.Count > 1 Then
            With grdListeJournal.DisplayLayout.Bands(1)

                .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
                .Columns("LineNumber").Header.Caption = "Satır No"
                .Columns("LineNumberCounter").Header.Caption = "Madde No"
                .Columns("AccountMainID").Header.Caption = "Ana Hesap Kodu"
                .Columns("AccountMainDescription").Header.Caption = "Ana Hesap Adı"
                .Columns("AccountSubID").Header.Caption = "Alt Hesap Kodu"
                .Columns("AccountSubDescription").Header.Caption = "Alt Hesap Adı"
                .Columns("amount").Header.Caption = "Tutar"
                .Columns("amount").Format = "N"
                .Columns("amount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                .Columns("DebitCreditCode").Header.Caption = "Borç/Alacak"
                .Columns("DebitCreditCode").ValueList = GetBorcAlacakList(Me.grdListeJournal)

                .Columns("PostingDate").Header.Caption = "Yevmiye Tarihi"
                .Columns("Tarih").Hidden = True
                .Columns("EvrakTip").Hidden = True

                .Columns("FisTip").Hidden = True
                .Columns("DocumentType").Header.Caption = "Evrak Tip"
                .Columns("DocumentType").ValueList = GetDocumentTypeList(Me.grdListeJournal)

                .Columns("DocumentTypeDescription").Header.Caption = "Evrak Tip Açıklaması"
                .Columns("DocumentNumber").Header.Caption = "Evrak No"
                .Columns("DocumentDate").Header.Caption = "Evrak Tarihi"
                .Columns("EvrakTarih").Hidden = True

                .Columns("DocumentReference").Header.Caption = "Fiş No"
                .Columns("DetailComment").Header.Caption = "Açıklama"
                .Columns("PaymentMethod").Header.Caption = "Ödeme Şekli"

                .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
                .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True

            End With
        End If

        ' The filter checkbox is offered only when validation fails.
        chkShowInvalidrowsOnly.Visible = False

        ' When validation fails, rows whose validation column is greater than zero are treated as
        ' faulty.
        If Not Link.Genel.eDefter.Utils.Generics.JournalObject.Validate() Then

            Dim dtDefter = Link.Genel.eDefter.Utils.Generics.JournalObject.DataSource.Tables("Header")
            Dim dtDefterDetay = Link.Genel.eDefter.Utils.Generics.JournalObject.DataSource.Tables("Detail")

            chkShowInvalidrowsOnly.Visible = True

            ' With the filter on, every top-level row is hidden first, and the loops below unhide
            ' only the faulty ones.
            If chkShowInvalidrowsOnly.Checked = True Then
                For Each gridRow As Infragistics.Win.UltraWinGrid.UltraGridRow In grdListeJournal.Rows
                    gridRow.Hidden = True
                Next
            End If

            Dim seciliSatir As Integer
            Dim ekleID As Int64
            ' The filter string becomes "validation>0".
            For Each row As DataRow In dtDefter.Select("validation>" & 0)

                'grdListeJournal.Rows.Count-1 kadar yukarıdaki satir sayısı var.

                'DataSource 1e göre loop yapıldı. Satir sayısında derdefteri ile ilgili olarak problem yoktur.
                seciliSatir = dtDefter.Rows.IndexOf(row)

                ' Each call checks one JournalValidation case against the row's validation value.
                ' All header-level cases use red.
                ValidateRow(row("validation"), Journal.JournalValidation.ToplamTutarTutarsiz, grdListeJournal.Rows(seciliSatir), Color.Red)
                ValidateRow(row("validation"), Journal.JournalValidation.ToplamSatirSayisiUyusmazligi, grdListeJournal.Rows(seciliSatir), Color.Red)
                ValidateRow(row("validation"), Journal.JournalValidation.ToplamTutarBorcAlacakUyusmazligi, grdListeJournal.Rows(seciliSatir), Color.Red)
                ValidateRow(row("validation"), Journal.JournalValidation.FisNoTekrarliyor, grdListeJournal.Rows(seciliSatir), Color.Red)
                ValidateRow(row("validation"), Journal.JournalValidation.SatirlarTutarsiz, grdListeJournal.Rows(seciliSatir), Color.Red)

                ' A faulty header is always made visible, whichever cases matched.
                grdListeJournal.Rows(seciliSatir).Hidden = False
            Next

            ' A faulty detail row is tied to its header by matching the header's counter, entry
            ' type, entry number and date against the detail's own values.
            For Each rowdetay As DataRow In dtDefterDetay.Select("validation>" & 0)

                ' For example, LineNumberCounter 5, FisTip 2, documentReference A'1 and Tarih
                ' 45000 give "EntryNumberCounter=5 AND FisTip=2 AND entryNumber='A''1' AND
                ' Tarih=45000". The quote is doubled so the filter literal stays intact.
                Dim strUniqueKeyDetail As String = "EntryNumberCounter=" & rowdetay("LineNumberCounter").ToString & " AND FisTip=" & rowdetay("FisTip").ToString & " AND entryNumber='" & Replace(rowdetay("documentReference").ToString, "'", "''") & "' AND Tarih=" & rowdetay("Tarih").ToString
                Dim jr As DataRow() = dtDefter.Select(strUniqueKeyDetail)

                ' A detail row with no matching header is skipped and stays uncolored.
                If jr.Length = 0 Then
                    Continue For
                End If

                seciliSatir = dtDefter.Rows.IndexOf(jr(0))

                Dim gridRow_Parent As Infragistics.Win.UltraWinGrid.UltraGridRow
                ' The index is checked against the grid row count, because the grid can hold fewer
                ' rows than the Header table.
                If grdListeJournal.Rows.Count > seciliSatir Then
                    gridRow_Parent = grdListeJournal.Rows(seciliSatir)
                Else
                    Continue For
                End If

                ' This counts only the detail rows that reached a visible parent. The counter
                ' limits the loop and also controls the footer decision later in the method.
                gridRowCount += 1
                ' The detail row's position in the Detail table is used to find its child grid
                ' row.
                ekleID = dtDefterDetay.Rows.IndexOf(rowdetay)

                ' The parent is turned red and shown even when none of its own header flags
                ' matched, so a header with a faulty line is never hidden by the filter.
                gridRow_Parent.Appearance.BackColor = Color.Red
                gridRow_Parent.Hidden = False

                Dim gridRow_Child As Infragistics.Win.UltraWinGrid.UltraGridRow

                ' ChildBands is Nothing when the grid has no second band, so no child row can be
                ' colored.
                If gridRow_Parent.ChildBands Is Nothing Then Continue For

                For Each gridRow_Child In gridRow_Parent.ChildBands(0).Rows
                    ' The child's ListObject is a DataRowView, and its Row is located in the
                    ' Detail table to compare positions. The inner loop stops at the first match.
                    If ekleID = dtDefterDetay.Rows.IndexOf(CType(gridRow_Child.ListObject, DataRowView).Row) Then
                        ' Each detail failure kind has its own color, so the kind of fault can be
                        ' read from the row.
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.BakiyeTutarsiz, gridRow_Child, Color.PowderBlue)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.SatirNumarasiUyusmuyor, gridRow_Child, Color.Gold)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.MaddeNumarasiUyusmuyor, gridRow_Child, Color.LightGreen)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.DigerValidayonHatasi, gridRow_Child, Color.SandyBrown)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.HesapNoTekrarliyor, gridRow_Child, Color.IndianRed)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.FisNoAtlanmis, gridRow_Child, Color.Plum)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.PeriodCoveredEndVarsaPeriodCoveredStartOlmaliUyarisi, gridRow_Child, Color.DarkSeaGreen)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.YevmiyeMufettisLiStili, gridRow_Child, Color.PaleVioletRed)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.AcilisFisTipiHataliKullanilmis, gridRow_Child, Color.DarkTurquoise)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.AcilisFisiBelgeTuruHataliKullanilmis, gridRow_Child, Color.DarkKhaki)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.KapanisFisTipiHataliKullanilmis, gridRow_Child, Color.DarkKhaki)
                        ValidateRow(rowdetay("validation"), Journal.JournalValidation.KapanisFisTipli_BShesap_HareketiVar, gridRow_Child, Color.HotPink)
                        Exit For
                    End If
                Next

                ' Processing stops after 10000 detail rows. Any remaining faulty rows keep their
                ' current state, which means they stay hidden when the filter is on.
                If gridRowCount = 10000 Then
                    Exit For
                End If

            Next

        End If

        With grdListeJournal.DisplayLayout

            ' The validation column has already been read by this point, so it is hidden in both
            ' bands. Band 1 is hidden only if it exists.
            .Bands(0).Columns("validation").Hidden = True
            If grdListeJournal.DisplayLayout.Bands.Count > 1 Then
                .Bands(1).Columns("validation").Hidden = True
            End If

        End With

        ' Grand-total footers are added only when the filter is off or no detail row was colored.
        If chkShowInvalidrowsOnly.Checked = False OrElse gridRowCount = 0 Then

            With grdListeJournal.DisplayLayout

                .Bands(0).Override.SummaryFooterCaptionVisible = Infragistics.Win.DefaultableBoolean.False

                AddFooterColumnJournal(.Bands(0), "EnteredBy", "Genel Toplam", Infragistics.Win.HAlign.Left)
                AddFooterColumnJournal(.Bands(0), "TotalDebit", "{0:N}", Infragistics.Win.HAlign.Right)
                AddFooterColumnJournal(.Bands(0), "TotalCredit", "{0:N}", Infragistics.Win.HAlign.Right)

            End With

        End If

        SetWindowCaption()

        grdListeJournal.Visible = True

    End Sub

    ''' <summary>
    ''' Formats the ledger grid much like the journal grid, without validation coloring and without
    ''' hiding the grid during the changes.
    ''' </summary>
    Private Sub FormatGridLedger()

        LoadGridLayout(Me, grdListeLedger)
        grdListeLedger.Dock = DockStyle.Fill

        With grdListeLedger.DisplayLayout.Bands(0)
            .Columns("AccountMainID").Header.Caption = "Ana Hesap Kodu"
            .Columns("accountMainDescription").Header.Caption = "Ana Hesap Adı"
            ' The account sub code is hidden in the top band but captioned in the detail band.
            .Columns("AccountSubID").Hidden = True

            .Columns("TotalDebit").Header.Caption = "Toplam Borç Bakiye"
            .Columns("TotalDebit").Format = "N"
            .Columns("TotalDebit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("TotalCredit").Header.Caption = "Toplam Alacak Bakiye"
            .Columns("TotalCredit").Format = "N"
            .Columns("TotalCredit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True

        End With


        If grdListeLedger.DisplayLayout.Bands.Count > 1 Then
            With grdListeLedger.DisplayLayout.Bands(1)

                .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
                .Columns("LineNumber").Header.Caption = "Yevmiye Sıra No"
                .Columns("LineNumberCounter").Header.Caption = "Madde No"
                .Columns("AccountMainID").Header.Caption = "Ana Hesap Kodu"
                .Columns("AccountMainDescription").Header.Caption = "Ana Hesap Adı"
                .Columns("AccountSubID").Header.Caption = "Alt Hesap Kodu"
                .Columns("AccountSubDescription").Header.Caption = "Alt Hesap Adı"
                .Columns("amount").Header.Caption = "Tutar"
                .Columns("amount").Format = "N"
                .Columns("amount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
                .Columns("DebitCreditCode").Header.Caption = "Borç/Alacak"
                .Columns("DebitCreditCode").ValueList = GetBorcAlacakList(Me.grdListeLedger)

                .Columns("PostingDate").Header.Caption = "Yevmiye Tarihi"
                .Columns("Tarih").Hidden = True
                .Columns("EvrakTip").Hidden = True
                .Columns("DocumentType").Header.Caption = "Evrak Tip"
                .Columns("DocumentType").ValueList = GetDocumentTypeList(Me.grdListeLedger)
                .Columns("DocumentTypeDescription").Header.Caption = "Evrak Tip Açıklaması"
                .Columns("DocumentNumber").Header.Caption = "Evrak No"
                .Columns("DocumentDate").Header.Caption = "Evrak Tarihi"
                .Columns("EvrakTarih").Hidden = True

                .Columns("DocumentReference").Header.Caption = "Fiş No"
                .Columns("DetailComment").Header.Caption = "Açıklama"
                .Columns("PaymentMethod").Header.Caption = "Ödeme Şekli"

                .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
                .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
                .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True

            End With
        End If

        With grdListeLedger.DisplayLayout

            .Bands(0).Override.SummaryFooterCaptionVisible = Infragistics.Win.DefaultableBoolean.False

            ' The description column carries the "Genel Toplam" caption through a Count summary.
            ' The two amount columns get the ledger's debit and credit totals (SummaryCalculatorLedger).
            AddFooterColumnLedger(.Bands(0), "accountMainDescription", Infragistics.Win.UltraWinGrid.SummaryType.Count, "Genel Toplam", Infragistics.Win.HAlign.Left, Nothing)
            ' The last argument selects the debit ("D") or credit ("C") side for the custom
            ' summary. The Count summary passes Nothing.
            AddFooterColumnLedger(.Bands(0), "TotalDebit", Infragistics.Win.UltraWinGrid.SummaryType.Custom, "{0:N}", Infragistics.Win.HAlign.Right, "D")
            AddFooterColumnLedger(.Bands(0), "TotalCredit", Infragistics.Win.UltraWinGrid.SummaryType.Custom, "{0:N}", Infragistics.Win.HAlign.Right, "C")

        End With


        SetWindowCaption()

    End Sub

    ''' <summary>
    ''' Formats the trial-balance grid. It returns before loading any layout when no rows are bound,
    ''' for example after FillGridTrialBalance has cleared the data source.
    ''' </summary>
    Private Sub FormatGridTrialBalance()

        Dim gridRowCount As Int32 = 0

        If grdListeTrialBalance.Rows.Count <= 0 Then
            Return
        End If

        grdListeTrialBalance.Visible = False

        LoadGridLayout(Me, grdListeTrialBalance)
        grdListeTrialBalance.Dock = DockStyle.Fill

        ' Clicking any cell selects the whole row instead of entering the cell.
        grdListeTrialBalance.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

        With grdListeTrialBalance.DisplayLayout.Bands(0)
            .Columns("LineNumber").Hidden = True

            .Columns("AccountMainID").Header.Caption = "Hesap Kodu"
            .Columns("AccountMainID").Width = 70
            .Columns("AccountMainID").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

            .Columns("AccountMainDescription").Header.Caption = "Hesap Adı"
            .Columns("AccountMainDescription").Width = 210

            .Columns("Debit").Header.Caption = "Borç Tutarı"
            .Columns("Debit").Format = "N"
            .Columns("Debit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("Debit").Width = 100

            .Columns("DebitEntryCount").Header.Caption = "Borç İşlem Sayısı"
            .Columns("DebitEntryCount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

            .Columns("Credit").Header.Caption = "Alacak Tutarı"
            .Columns("Credit").Format = "N"
            .Columns("Credit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            .Columns("Credit").Width = 100
            .Columns("CreditEntryCount").Header.Caption = "Alacak İşlem Sayısı"
            .Columns("CreditEntryCount").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.True

        End With


        grdListeTrialBalance.Visible = True

    End Sub

    ''' <summary>
    ''' Decides whether the trial balance can be bound from JournalObject. The decision depends on
    ''' the book's status or on a consistency check that throws when the check fails.
    ''' </summary>
    Private Sub FillGridTrialBalance()

        Dim regenerateTrialBalance As Boolean = False
        Dim regenerateTrialBalanceMessage As String = ""

        ' For the listed journal and ledger batch and package statuses, the trial balance is
        ' regenerated without running a check.
        Select Case Link.Genel.eDefter.Utils.Generics.JournalObject.Status
            Case Utils.Defter.DefterStatus.JournalBatchCreated,
                 Utils.Defter.DefterStatus.JournalBatchSaved,
                 Utils.Defter.DefterStatus.JournalBatchSigned,
                 Utils.Defter.DefterStatus.JournalPackageCreated,
                 Utils.Defter.DefterStatus.JournalPackageSaved,
                 Utils.Defter.DefterStatus.LedgerBatchCreated,
                 Utils.Defter.DefterStatus.LedgerBatchSaved,
                 Utils.Defter.DefterStatus.LedgerBatchSigned,
                 Utils.Defter.DefterStatus.LedgerPackageCreated
                regenerateTrialBalance = True

            Case Else
                Try
                    ' For any other status, only whether this call throws matters here. Its return
                    ' value is not used.
                    Link.Genel.eDefter.Utils.Generics.JournalObject.CheckBookConsistency_For_CreatePackageSendDownload(True, False, False, False, False, False, 0)
                    regenerateTrialBalance = True
                Catch ex As Exception
                    regenerateTrialBalanceMessage = ex.Message
                    regenerateTrialBalance = False
                End Try
        End Select

        If regenerateTrialBalance = True Then

            ' The flattened account details become the grid's data source.
            Me.grdListeTrialBalance.DataSource = Link.Genel.eDefter.Utils.Generics.JournalObject.TrialBalanceObject.GetHesapDetayOnly_Flatten()

            lblTrialBalanceMessage.Visible = False
            lblTrialBalanceMessage.Text = String.Empty
            ' The label is cleared and sent behind the grid so it does not cover the data.
            lblTrialBalanceMessage.SendToBack()

        Else

            ' The grid is emptied, so FormatGridTrialBalance will return early.
            grdListeTrialBalance.DataSource = Nothing

            ' Each level is tested in turn, and AndAlso stops at the first Nothing, so the message
            ' is built only when the whole chain to the period start date exists.
            If Not IsNothing(Link.Genel.eDefter.Utils.Generics.JournalObject) _
                AndAlso Not IsNothing(Link.Genel.eDefter.Utils.Generics.JournalObject.TrialBalanceObject) _
                AndAlso Not IsNothing(Link.Genel.eDefter.Utils.Generics.JournalObject.TrialBalanceObject.Document_Info) _
                AndAlso Not IsNothing(Link.Genel.eDefter.Utils.Generics.JournalObject.TrialBalanceObject.Document_Info.PeriodCoveredStart) _
                AndAlso Not IsNothing(Link.Genel.eDefter.Utils.Generics.JournalObject.TrialBalanceObject.Document_Info.PeriodCoveredStart.ToDate) Then

                lblTrialBalanceMessage.Visible = True
                ' The message gives the period's year and month name. It then says, in Turkish,
                ' that the report contents can be viewed only after all journals of that period
                ' have been created and signed.
                lblTrialBalanceMessage.Text = Link.Genel.eDefter.Utils.Generics.JournalObject.TrialBalanceObject.Document_Info.PeriodCoveredStart.Year.ToString() & "/" & Link.Genel.eDefter.Utils.Generics.JournalObject.TrialBalanceObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM") & " e-Defter Rapor Beratı içeriği, döneme ait tüm yevmiye defterlerinin oluşturulup imzalanmasından sonra görüntülenebilir."
                ' The label is brought to the front so it appears over the empty grid.
                lblTrialBalanceMessage.BringToFront()

            End If

        End If

    End Sub

#End Region

End Class
