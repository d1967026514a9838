' Loads and shows the journal (Yevmiye) and ledger (Kebir) books on this form, filtered either by
' a date range or by a range of entry (line number) counters. Tab switches and date edits only set
' the _journalNeedsReload and _ledgerNeedsReload flags, and RefreshJournal and RefreshLedger act
' on those flags. RefreshJournal and RefreshLedger validate the inputs and then pick a LoadJournal
' or LoadLedger overload, where a start counter of 0 means load by date. The ledger takes its
' period and counters from Generics.JournalObject, so the journal must be loaded first. Each flag
' is cleared only after a load and grid binding succeed, so a failed load is retried on the next
' refresh.
Imports Infragistics.Win.UltraWinTabControl
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Genel.eDefter.Utils

Partial Public Class frmJournalLedger
    Inherits System.Windows.Forms.Form

#Region "Private fields"

#End Region

#Region "Event handlers"

    ''' <summary>
    ''' Marks the chosen book as stale and refreshes it. Nothing happens until _tabInitialized is
    ''' set. The trial balance tab (MizanOzeti) switches the active type back to Yevmiye without
    ''' setting a flag, so the journal already loaded is reused. A tab key that matches none of
    ''' these leaves the active type unchanged.
    ''' </summary>
    Private Sub tabMain_SelectedTabChanged(sender As Object, e As SelectedTabChangedEventArgs) Handles tabMain.SelectedTabChanged
        If Not _tabInitialized Then Return

        If e.Tab.Key = Defter.DefterType.Yevmiye.ToString Then
            _activeEntriesType = Defter.DefterType.Yevmiye
            _journalNeedsReload = True

        ElseIf e.Tab.Key = Defter.DefterType.Kebir.ToString Then
            _activeEntriesType = Defter.DefterType.Kebir
            _ledgerNeedsReload = True

        ElseIf e.Tab.Key = Defter.DefterType.MizanOzeti.ToString Then
            _activeEntriesType = Defter.DefterType.Yevmiye
        End If

        RefreshData()

    End Sub

    ''' <summary>
    ''' Both date pickers share this handler. It only marks both books stale and loads nothing; the
    ''' next refresh reloads the data.
    ''' </summary>
    Private Sub dteBasTar_ValueChanged(sender As Object, e As EventArgs) Handles dteBasTar.ValueChanged, dteBitTar.ValueChanged
        _journalNeedsReload = True
        _ledgerNeedsReload = True
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Reloads the journal only when it is flagged stale. In date mode it loads by date and copies
    ''' the resulting counters into the text boxes. In counter mode it checks that both counters are
    ''' numeric and that start is not greater than end, then loads through the matching LoadJournal
    ''' overload. When a validation check fails, the method leaves the flag set and the grids
    ''' untouched.
    ''' </summary>
    Private Sub RefreshJournal()
        If Not _journalNeedsReload Then Return

        If optFilterByDate.Checked Then
            If dteBasTar.IsDateValid = False Then
                dteBasTar.Focus()
                LinkMessageBox.Show(Me, "Başlangıç tarihi giriniz!")
                Exit Sub
            End If
            If dteBitTar.IsDateValid = False Then
                dteBitTar.Focus()
                LinkMessageBox.Show(Me, "Bitiş tarihi giriniz!")
                Exit Sub
            End If
            If dteBitTar.DateTime < dteBasTar.DateTime Then
                dteBasTar.Focus()
                LinkMessageBox.Show(Me, "Başlangıç tarihi bitiş tarihinden büyük olamaz giriniz!")
                Exit Sub
            End If
            ' Sets the division method and period before Load so that the object loads by this
            ' date range.
            Generics.JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.ByDate
            Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(dteBasTar.DateTime)
            Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(dteBitTar.DateTime)

            Me.ParentForm.Cursor = Cursors.WaitCursor

            Generics.JournalObject.Load(False)

            ' In date mode the counter boxes are outputs: they show the counter range the load
            ' produced.
            txtLineNumberCounterStart.Text = Generics.JournalObject.Document_Info.LineNumberCounterStart.ToString
            txtLineNumberCounterEnd.Text = Generics.JournalObject.Document_Info.LineNumberCounterEnd.ToString

        Else

            If Not IsNumeric(txtLineNumberCounterStart.Value) Then
                txtLineNumberCounterStart.Focus()
                LinkMessageBox.Show(Me, "Başlangıç madde numarası giriniz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If Not IsNumeric(txtLineNumberCounterEnd.Value) Then
                txtLineNumberCounterEnd.Focus()
                LinkMessageBox.Show(Me, "Bitiş madde numarası giriniz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If CInt(txtLineNumberCounterStart.Value) > CInt(txtLineNumberCounterEnd.Value) Then
                txtLineNumberCounterStart.Focus()
                LinkMessageBox.Show(Me, "Başlangıç madde numarası bitiş madde numarasından büyük olamaz giriniz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Me.ParentForm.Cursor = Cursors.WaitCursor

            'check if the entered linenumbercounters cover whole period or it is a range only
            'if the range covers whole period it is tamisli defter. otherwise it is custom entry numbers selection from a defter which is divided by time
            If RangeCoversWholePeriod(CInt(txtLineNumberCounterStart.Value), CInt(txtLineNumberCounterEnd.Value)) Then
                ' Passes the whole-period case to the parameterless overload, which works out the
                ' range itself. A partial range loads exactly the counters the user typed.
                LoadJournal()
            Else
                LoadJournal(CInt(txtLineNumberCounterStart.Value), CInt(txtLineNumberCounterEnd.Value))
            End If

            ' LoadJournal clears the flag only when it succeeds. If the flag is still set, the
            ' load failed and its error was already shown, so the grid is not rebound here.
            If _journalNeedsReload Then Exit Sub

        End If

        grdListeJournal.DataSource = Generics.JournalObject.DataSource

        _journalNeedsReload = False
        FormatGridJounal()

        ' The trial balance is rebuilt from the journal just loaded, so it is refilled on every
        ' journal refresh.
        FillGridTrialBalance()
        FormatGridTrialBalance()

        Me.ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Even when the ledger is not flagged stale, it reloads when its DocumentId differs from the
    ''' journal's. This keeps the ledger tab showing the same book that the journal tab shows.
    ''' </summary>
    Private Sub RefreshLedger()
        If Not _ledgerNeedsReload Then
            If Generics.JournalObject.Document_Info.DocumentId <> Generics.LedgerObject.Document_Info.DocumentId Then
                _ledgerNeedsReload = True
            End If
            If Not _ledgerNeedsReload Then Return
        End If

        If optFilterByDate.Checked Then
            If dteBasTar.IsDateValid = False Then
                dteBasTar.Focus()
                LinkMessageBox.Show(Me, "Başlangıç tarihi giriniz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If dteBitTar.IsDateValid = False Then
                dteBitTar.Focus()
                LinkMessageBox.Show(Me, "Bitiş tarihi giriniz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If dteBitTar.DateTime < dteBasTar.DateTime Then
                dteBasTar.Focus()
                LinkMessageBox.Show(Me, "Başlangıç tarihi bitiş tarihinden büyük olamaz giriniz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' The ledger copies the journal's counters and period instead of reading the controls,
            ' so it relies on the journal having been loaded for these dates.
            Generics.LedgerObject.Document_Info.LineNumberCounterStart = Generics.JournalObject.Document_Info.LineNumberCounterStart
            Generics.LedgerObject.Document_Info.LineNumberCounterEnd = Generics.JournalObject.Document_Info.LineNumberCounterEnd
            Generics.LedgerObject.Document_Info.PeriodCoveredStart = Generics.JournalObject.Document_Info.PeriodCoveredStart
            Generics.LedgerObject.Document_Info.PeriodCoveredEnd = Generics.JournalObject.Document_Info.PeriodCoveredEnd

            ' LoadLedger() copies the journal period again and loads by date.
            LoadLedger()

        Else
            If Not IsNumeric(txtLineNumberCounterStart.Value) Then
                txtLineNumberCounterStart.Focus()
                LinkMessageBox.Show(Me, "Başlangıç madde numarası giriniz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If Not IsNumeric(txtLineNumberCounterEnd.Value) Then
                txtLineNumberCounterEnd.Focus()
                LinkMessageBox.Show(Me, "Bitiş madde numarası giriniz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            'check if the entered linenumbercounters cover whole period or it is a range only
            'if the range covers whole period it is tamisli defter. otherwise it is custom entry numbers selection from a defter which is divided by time
            If RangeCoversWholePeriod(CInt(txtLineNumberCounterStart.Value), CInt(txtLineNumberCounterEnd.Value)) Then
                ' Unlike RefreshJournal, this branch sets no wait cursor here; the LoadLedger
                ' overloads set it themselves.
                LoadLedger()
            Else
                LoadLedger(CInt(txtLineNumberCounterStart.Value), CInt(txtLineNumberCounterEnd.Value))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the report-berat prepare, save and send commands and the trial balance tab
    ''' together. Only the three menu items also get Enabled set; the two toolstrip items are only
    ''' shown or hidden.
    ''' </summary>
    Private Sub Adjust_DefterRaporBerati(ByVal bYevmiyeDonemi_201901_Ve_Sonrasi As Boolean)
        Me.toolStripDefterRaporBeratiHazirla.Visible = bYevmiyeDonemi_201901_Ve_Sonrasi
        Me.toolStripDefterRaporBeratiGonder.Visible = bYevmiyeDonemi_201901_Ve_Sonrasi
        Me.mnuToolDefterRaporBeratiKaydet.Visible = bYevmiyeDonemi_201901_Ve_Sonrasi
        Me.mnuToolDefterRaporBeratiKaydetWithTS.Visible = bYevmiyeDonemi_201901_Ve_Sonrasi
        Me.mnuToolDefterRaporBeratiGonder.Visible = bYevmiyeDonemi_201901_Ve_Sonrasi

        Me.mnuToolDefterRaporBeratiKaydet.Enabled = bYevmiyeDonemi_201901_Ve_Sonrasi
        Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = bYevmiyeDonemi_201901_Ve_Sonrasi
        Me.mnuToolDefterRaporBeratiGonder.Enabled = bYevmiyeDonemi_201901_Ve_Sonrasi

        Me.tabMain.Tabs("trialbalance").Visible = bYevmiyeDonemi_201901_Ve_Sonrasi
    End Sub

    ''' <summary>
    ''' Chooses the range when the journal loads as a whole. If the book is divided by counter and a
    ''' last counter exists, it loads from the stored start to that counter. For example, a stored
    ''' start of 101 and a last counter of 250 give LoadJournal(101, 250). Otherwise it falls back
    ''' to loading by date with (0, 0).
    ''' </summary>
    Private Sub LoadJournal()
        If Generics.JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.ByLineNumberCounter Then
            Dim defterDal As New DAL(ConnectionTypes.Defter, False, False, False)
            Dim lineNumberCounterEnd As Integer

            lineNumberCounterEnd = Generics.JournalObject.GetLastLineNumberCounter()

            If lineNumberCounterEnd > 0 Then
                Generics.JournalObject.Document_Info.LineNumberCounterEnd = lineNumberCounterEnd
                LoadJournal(Generics.JournalObject.Document_Info.LineNumberCounterStart, Generics.JournalObject.Document_Info.LineNumberCounterEnd)

                Exit Sub
            End If
        End If

        LoadJournal(0, 0)
    End Sub

    ''' <summary>
    ''' basMaddeNo = 0 selects date mode; any other value loads the counter range from basMaddeNo to
    ''' bitMaddeNo. The berat commands are hidden while loading and set again afterwards from the
    ''' loaded journal, even when the load throws.
    ''' </summary>
    Private Sub LoadJournal(basMaddeNo As Integer, bitMaddeNo As Integer)

        Me.ParentForm.Cursor = Cursors.WaitCursor

        Adjust_DefterRaporBerati(False)

        Try

            If basMaddeNo = 0 Then
                Me.optFilterByDate.Checked = True
                Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(dteBasTar.DateTime)
                Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(dteBitTar.DateTime)
                Generics.JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.ByDate

                Generics.JournalObject.Load(False)

                Dim dt As DataTable = Generics.JournalObject.DataSource.Tables(0)
                ' Fills the counter boxes from the first and last loaded rows, ordered as the data
                ' source returns them.
                If dt.Rows.Count > 0 Then
                    txtLineNumberCounterStart.Text = dt.Rows(0)("EntryNumberCounter").ToString
                    txtLineNumberCounterEnd.Text = dt.Rows(dt.Rows.Count - 1)("EntryNumberCounter").ToString

                    If _defterData IsNot Nothing AndAlso _defterData.Rows.Count > 0 Then
                        Dim dr As DataRow = _defterData.Rows(_defterData.Rows.Count - 1)

                        ' If the loaded entries go past the last counter recorded in the last
                        ' _defterData row, the start moves to just after it. For example, loaded
                        ' counters ending at 300 with a recorded 200 set the start to 201, so
                        ' entries already in earlier books are not included again.
                        If IsNumeric(dt.Rows(dt.Rows.Count - 1)("EntryNumberCounter")) AndAlso IsNumeric(dr("lastJournalLineNumberCounter")) AndAlso
                           CInt(dt.Rows(dt.Rows.Count - 1)("EntryNumberCounter").ToString) > CInt(dr("lastJournalLineNumberCounter")) Then
                            Generics.JournalObject.Document_Info.LineNumberCounterStart = CInt(dr("lastJournalLineNumberCounter")) + 1
                            txtLineNumberCounterStart.Text = Generics.JournalObject.Document_Info.LineNumberCounterStart.ToString
                            txtLineNumberCounterEnd.Text = Generics.JournalObject.Document_Info.LineNumberCounterEnd.ToString
                        End If
                    End If
                End If
                dt = Nothing
            Else
                ' In counter mode the saved book rows decide the period. If no saved row ends at
                ' the current end counter, the book is new, so its start date is taken from the
                ' entity's last journal period end. Without _defterData, the end date is derived
                ' from the start date with DefterBitTarih.
                Me.optFilterByLineNumberCounter.Checked = True

                If _defterData IsNot Nothing Then
                    If _defterData.Select("lastJournalLineNumberCounter=" & Generics.JournalObject.Document_Info.LineNumberCounterEnd.ToString).Length = 0 Then
                        Generics.JournalObject.Document_Info.PeriodCoveredStart = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd()
                    End If
                Else
                    Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(Defter.DefterBitTarih(Generics.JournalObject.Document_Info.PeriodCoveredStart.ToJulian))
                End If

                Generics.JournalObject.LoadWithLineNumberCounter(basMaddeNo, bitMaddeNo)
                ' The division method is set after loading, so the load itself does not depend on
                ' it.
                Generics.JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.ByLineNumberCounter

                ' For a new book (no saved row with this end counter) the period comes from the
                ' loaded rows' Tarih values, which are read as Julian day numbers.
                If _defterData Is Nothing OrElse _defterData.Select("lastJournalLineNumberCounter=" & Generics.JournalObject.Document_Info.LineNumberCounterEnd.ToString).Length = 0 Then
                    Dim dt As DataTable = Generics.JournalObject.DataSource.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(dt.Rows(0)("Tarih")))
                        Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(dt.Rows(dt.Rows.Count - 1)("Tarih")))

                        'modify Start point according to EndPoint stored in EntityInformation.LastJournalPeriodEndJulian. Thus, no days are skipped between the periods and the list becomes continious
                        If Generics.JournalObject.Entity_Information.LastJournalPeriodEnd().ToJulian > 0 Then
                            ' Closes any gap after the previous period. For example, a previous
                            ' end of 2459000 and a first entry on 2459005 give diffDays 5, so the
                            ' start becomes 2459001. A gap of one day or less is left as it is.
                            Dim diffDays As Long = Generics.JournalObject.Document_Info.PeriodCoveredStart().ToJulian - Generics.JournalObject.Entity_Information.LastJournalPeriodEnd().ToJulian
                            If diffDays > 1 Then
                                Generics.JournalObject.Document_Info.PeriodCoveredStart = (New Defter.glDate(Generics.JournalObject.Entity_Information.LastJournalPeriodEnd().ToJulian + 1))
                            End If
                        End If

                    Else
                        ' No rows were found in the requested range, so the end counter is
                        ' replaced by the last counter in the book. The range is loaded again only
                        ' when that counter lies past the start.
                        bitMaddeNo = Generics.JournalObject.GetLastLineNumberCounter()

                        If bitMaddeNo > basMaddeNo Then
                            Generics.JournalObject.LoadWithLineNumberCounter(basMaddeNo, bitMaddeNo)
                        End If

                        If dt.Rows.Count > 0 Then
                            Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(dt.Rows(dt.Rows.Count - 1)("Tarih")))
                        Else
                            Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(Defter.DefterBitTarih(Generics.JournalObject.Document_Info.PeriodCoveredStart.ToJulian))
                        End If
                    End If
                    dt = Nothing
                End If
                ' Writes the final range back to the controls; bitMaddeNo may have been replaced
                ' above.
                txtLineNumberCounterStart.Value = basMaddeNo
                txtLineNumberCounterEnd.Value = bitMaddeNo
                dteBasTar.DateTime = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate
                dteBitTar.DateTime = Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToDate
            End If

            ' A closed book is marked as created via Open.
            If Generics.JournalObject.Status = Defter.DefterStatus.Closed Then
                Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.Open
            End If

            grdListeJournal.DataSource = Generics.JournalObject.DataSource

            FormatGridJounal()
            ' The flag is cleared only after binding and formatting succeed; an exception skips
            ' this line and leaves the journal stale.
            _journalNeedsReload = False

            FillGridTrialBalance()
            FormatGridTrialBalance()


        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Adjust_DefterRaporBerati(Generics.JournalObject.YevmiyeDonemi_201901_Ve_Sonrasi_DefterRaporuBerati)
        SetWindowCaption()
        Me.ParentForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Always loads the ledger by date, using the journal's period.
    ''' </summary>
    Private Sub LoadLedger()
        LoadLedger(0, 0)
    End Sub

    ''' <summary>
    ''' Mirrors LoadJournal: basMaddeNo = 0 loads by the journal's date range, and any other value
    ''' loads the counter range. Errors are shown as warnings and leave _ledgerNeedsReload set.
    ''' </summary>
    Private Sub LoadLedger(basMaddeNo As Integer, bitMaddeNo As Integer)

        Me.ParentForm.Cursor = Cursors.WaitCursor

        Try
            If basMaddeNo = 0 Then
                Generics.LedgerObject.Document_Info.PeriodCoveredStart = Generics.JournalObject.Document_Info.PeriodCoveredStart
                Generics.LedgerObject.Document_Info.PeriodCoveredEnd = Generics.JournalObject.Document_Info.PeriodCoveredEnd
                Generics.LedgerObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.ByDate

                Generics.LedgerObject.Load(False)
            Else
                ' A missing ledger period is checked first; OrElse then skips the Julian
                ' comparisons that would dereference it. The journal's period is copied only when
                ' it differs from the ledger's.
                If Generics.LedgerObject.Document_Info.PeriodCoveredStart Is Nothing OrElse
                        Generics.LedgerObject.Document_Info.PeriodCoveredStart.ToJulian <> Generics.JournalObject.Document_Info.PeriodCoveredStart.ToJulian OrElse
                        Generics.LedgerObject.Document_Info.PeriodCoveredEnd.ToJulian <> Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToJulian Then
                    Generics.LedgerObject.Document_Info.PeriodCoveredStart = Generics.JournalObject.Document_Info.PeriodCoveredStart
                    Generics.LedgerObject.Document_Info.PeriodCoveredEnd = Generics.JournalObject.Document_Info.PeriodCoveredEnd
                End If

                Generics.LedgerObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.ByLineNumberCounter
                Generics.LedgerObject.LoadWithLineNumberCounter(basMaddeNo, bitMaddeNo)
            End If

            grdListeLedger.DataSource = Generics.LedgerObject.DataSource

            FormatGridLedger()
            ' Cleared after a successful bind and format, so RefreshLedger skips reloading until
            ' dates, tab or DocumentId change.
            _ledgerNeedsReload = False

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Me.ParentForm.Cursor = Cursors.Default
    End Sub

#End Region

End Class
