' Drives the form's caption, its menu state and its closing messages from the status of the paired
' journal and ledger objects. SetWindowCaption builds the title from the active book's unique id
' and status text, then hands that status to SetOptionsAvability, which enables or disables every
' workflow menu item. Each Finalize method runs after a workflow step: most raise the book events,
' all refresh the caption and menus through SetWindowCaption, and then they report the result in a
' message box. The remaining helpers add grid footer summaries, show or close a modal waiting
' form, load the smart card PIN into both signers, mark invalid grid rows and pick which grid to
' refresh.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Common.Metabase
Imports Link.Genel.eDefter.Utils

Partial Public Class frmJournalLedger
    Inherits System.Windows.Forms.Form

    Private Sub SetWindowCaption()
        ' The caption is always rebuilt from WINDOW_TEXT, so repeated calls do not stack suffixes.
        ' With an id and a non-empty status the result reads WINDOW_TEXT - [id] - [status text].
        If _activeEntriesType = Utils.Defter.DefterType.Journal Then
            Me.Text = WINDOW_TEXT
            ' Menu state is refreshed only when document info exists. Without it the menus keep
            ' whatever an earlier call set.
            If Not IsNothing(JournalObject.Document_Info) Then
                Me.Text = Me.Text & " - [" & JournalObject.Document_Info.UniqueIDXbrlStr & "]"
                SetOptionsAvability(JournalObject.Document_Info.CreatedVia, JournalObject.Status)
            End If
            If JournalObject.Status <> Utils.Defter.DefterStatus.Empty Then
                Me.Text = Me.Text & " - [" & JournalObject.StatusText & "]"
            End If
        Else
            Me.Text = WINDOW_TEXT
            If Not IsNothing(LedgerObject.Document_Info) Then
                Me.Text = Me.Text & " - [" & LedgerObject.Document_Info.UniqueIDXbrlStr & "]"
                ' The ledger's status drives the menus only if the ledger is past Empty or the
                ' journal is also Empty. This keeps an empty ledger from overriding the menu state
                ' that a non-empty journal would justify.
                If LedgerObject.Status <> Utils.Defter.DefterStatus.Empty OrElse JournalObject.Status = Utils.Defter.DefterStatus.Empty Then
                    SetOptionsAvability(LedgerObject.Document_Info.CreatedVia, LedgerObject.Status)
                End If
            End If
            If LedgerObject.Status <> Utils.Defter.DefterStatus.Empty Then
                Me.Text = Me.Text & " - [" & LedgerObject.StatusText & "]"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a document status to the enabled state of each workflow menu item. Every branch assigns
    ''' the same full set of items, so no item keeps a value from an earlier status. eCreatedVia
    ''' plays no part in the result.
    ''' </summary>
    Private Sub SetOptionsAvability(ByVal eCreatedVia As Utils.Defter.DefterCreatedVia, ByVal eDocumentStatus As Utils.Defter.DefterStatus)
        ' The Case labels reach enum members through the parameter instance. This compiles in VB
        ' and compares against the same constant values as the enum type.
        Select Case eDocumentStatus
            ' Validation errors were found: the book can be saved or deleted again, while approval
            ' and every berat and archive action stay disabled.
            Case eDocumentStatus.CheckErrors
                Me.mnuToolDefterOnayla.Enabled = False
                Me.mnuToolDefterKaydet.Enabled = True
                Me.mnuToolDefterKaydetWithTS.Enabled = True
                Me.mnuToolDefterSil.Enabled = True
                Me.mnuToolBeratKaydet.Enabled = False
                Me.mnuToolBeratKaydetWithTS.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                Me.mnuToolBeratGonder.Enabled = False
                Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                Me.mnuToolBeratIndir.Enabled = False
                Me.mnuToolArsivle.Enabled = False
                Me.mnuToolArsivleWithTS.Enabled = False
                Me.mnuToolBeratSil.Enabled = False

            ' The signing XML exists or signing is pending, so only saving the berat (with or
            ' without a timestamp) and deleting the book are offered.
            Case eDocumentStatus.SigneningXmlCreated, eDocumentStatus.WaitingForDocumentSigning
                Me.mnuToolDefterOnayla.Enabled = False
                Me.mnuToolDefterKaydet.Enabled = False
                Me.mnuToolDefterKaydetWithTS.Enabled = False
                Me.mnuToolDefterSil.Enabled = True
                Me.mnuToolBeratKaydet.Enabled = True
                Me.mnuToolBeratKaydetWithTS.Enabled = True
                Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                Me.mnuToolBeratGonder.Enabled = False
                Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                Me.mnuToolBeratIndir.Enabled = False
                Me.mnuToolArsivle.Enabled = False
                Me.mnuToolArsivleWithTS.Enabled = False
                Me.mnuToolBeratSil.Enabled = False

            ' The branch depends on the journal object's period flag even when the caller passed
            ' the ledger's status. When the flag is set, the defter rapor berati save actions are
            ' offered. Otherwise sending the berat and archiving are offered.
            Case eDocumentStatus.DocumentIsValid, eDocumentStatus.BeratSigningFailed
                If JournalObject.YevmiyeDonemi_201901_Ve_Sonrasi_DefterRaporuBerati Then
                    Me.mnuToolDefterOnayla.Enabled = False
                    Me.mnuToolDefterKaydet.Enabled = False
                    Me.mnuToolDefterKaydetWithTS.Enabled = False
                    Me.mnuToolDefterSil.Enabled = True
                    Me.mnuToolBeratKaydet.Enabled = False
                    Me.mnuToolBeratKaydetWithTS.Enabled = False
                    Me.mnuToolDefterRaporBeratiKaydet.Enabled = True
                    Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = True
                    Me.mnuToolBeratGonder.Enabled = False
                    Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                    Me.mnuToolBeratIndir.Enabled = False
                    Me.mnuToolArsivle.Enabled = False
                    Me.mnuToolArsivleWithTS.Enabled = False
                    Me.mnuToolBeratSil.Enabled = True
                Else
                    Me.mnuToolDefterOnayla.Enabled = False
                    Me.mnuToolDefterKaydet.Enabled = False
                    Me.mnuToolDefterKaydetWithTS.Enabled = False
                    Me.mnuToolDefterSil.Enabled = True
                    Me.mnuToolBeratKaydet.Enabled = False
                    Me.mnuToolBeratKaydetWithTS.Enabled = False
                    Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                    Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                    Me.mnuToolBeratGonder.Enabled = True
                    Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                    Me.mnuToolBeratIndir.Enabled = False
                    Me.mnuToolArsivle.Enabled = True
                    Me.mnuToolArsivleWithTS.Enabled = True
                    Me.mnuToolBeratSil.Enabled = True
                End If

            ' The berat is ready to send or an earlier send failed, so sending can be retried and
            ' archiving is allowed.
            Case eDocumentStatus.BeratGonderimeHazir, eDocumentStatus.BeratSendError
                Me.mnuToolDefterOnayla.Enabled = False
                Me.mnuToolDefterKaydet.Enabled = False
                Me.mnuToolDefterKaydetWithTS.Enabled = False
                Me.mnuToolDefterSil.Enabled = True
                Me.mnuToolBeratKaydet.Enabled = False
                Me.mnuToolBeratKaydetWithTS.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                Me.mnuToolBeratGonder.Enabled = True
                Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                Me.mnuToolBeratIndir.Enabled = False
                Me.mnuToolArsivle.Enabled = True
                Me.mnuToolArsivleWithTS.Enabled = True
                Me.mnuToolBeratSil.Enabled = True

            ' While a berat status is awaited or its response has been saved, the period flag
            ' chooses what comes next. With the flag set, the report berat can be sent and the
            ' book can still be deleted. Without it, the berat can be downloaded and book deletion
            ' is disabled.
            Case eDocumentStatus.WaitingForBeratStatus, eDocumentStatus.GetBeratStatus, eDocumentStatus.BeratResponseXmlSaved
                If JournalObject.YevmiyeDonemi_201901_Ve_Sonrasi_DefterRaporuBerati Then
                    Me.mnuToolDefterOnayla.Enabled = False
                    Me.mnuToolDefterKaydet.Enabled = False
                    Me.mnuToolDefterKaydetWithTS.Enabled = False
                    Me.mnuToolDefterSil.Enabled = True
                    Me.mnuToolBeratKaydet.Enabled = False
                    Me.mnuToolBeratKaydetWithTS.Enabled = False
                    Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                    Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                    Me.mnuToolBeratGonder.Enabled = False
                    Me.mnuToolDefterRaporBeratiGonder.Enabled = True
                    Me.mnuToolBeratIndir.Enabled = False
                    Me.mnuToolArsivle.Enabled = True
                    Me.mnuToolArsivleWithTS.Enabled = True
                    Me.mnuToolBeratSil.Enabled = True
                Else
                    Me.mnuToolDefterOnayla.Enabled = False
                    Me.mnuToolDefterKaydet.Enabled = False
                    Me.mnuToolDefterKaydetWithTS.Enabled = False
                    Me.mnuToolDefterSil.Enabled = False
                    Me.mnuToolBeratKaydet.Enabled = False
                    Me.mnuToolBeratKaydetWithTS.Enabled = False
                    Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                    Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                    Me.mnuToolBeratGonder.Enabled = False
                    Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                    Me.mnuToolBeratIndir.Enabled = True
                    Me.mnuToolArsivle.Enabled = True
                    Me.mnuToolArsivleWithTS.Enabled = True
                    Me.mnuToolBeratSil.Enabled = True
                End If

            ' Processing is closed or cancelled, so only downloading the berat, archiving and
            ' deleting the berat remain.
            Case eDocumentStatus.ProcessingIsClosed, eDocumentStatus.ProcessingIsCancelled
                Me.mnuToolDefterOnayla.Enabled = False
                Me.mnuToolDefterKaydet.Enabled = False
                Me.mnuToolDefterKaydetWithTS.Enabled = False
                Me.mnuToolDefterSil.Enabled = False
                Me.mnuToolBeratKaydet.Enabled = False
                Me.mnuToolBeratKaydetWithTS.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                Me.mnuToolBeratGonder.Enabled = False
                Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                Me.mnuToolBeratIndir.Enabled = True
                Me.mnuToolArsivle.Enabled = True
                Me.mnuToolArsivleWithTS.Enabled = True
                Me.mnuToolBeratSil.Enabled = True

            ' Once archived, only archiving again and deleting the berat are available.
            Case eDocumentStatus.DocumentIsArchived
                Me.mnuToolDefterOnayla.Enabled = False
                Me.mnuToolDefterKaydet.Enabled = False
                Me.mnuToolDefterKaydetWithTS.Enabled = False
                Me.mnuToolDefterSil.Enabled = False
                Me.mnuToolBeratKaydet.Enabled = False
                Me.mnuToolBeratKaydetWithTS.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                Me.mnuToolBeratGonder.Enabled = False
                Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                Me.mnuToolBeratIndir.Enabled = False
                Me.mnuToolArsivle.Enabled = True
                Me.mnuToolArsivleWithTS.Enabled = True
                Me.mnuToolBeratSil.Enabled = True

            Case eDocumentStatus.DocumentCreated
                Me.mnuToolDefterOnayla.Enabled = False
                Me.mnuToolDefterKaydet.Enabled = False
                Me.mnuToolDefterKaydetWithTS.Enabled = False
                Me.mnuToolDefterSil.Enabled = True
                Me.mnuToolBeratKaydet.Enabled = False
                Me.mnuToolBeratKaydetWithTS.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                Me.mnuToolBeratGonder.Enabled = False
                Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                Me.mnuToolBeratIndir.Enabled = False
                Me.mnuToolArsivle.Enabled = True
                Me.mnuToolArsivleWithTS.Enabled = True
                Me.mnuToolBeratSil.Enabled = True

            ' An empty book can be approved, which starts the workflow. Save, send and archive
            ' actions stay disabled until later statuses.
            Case eDocumentStatus.Empty
                Me.mnuToolDefterOnayla.Enabled = True
                Me.mnuToolDefterKaydet.Enabled = False
                Me.mnuToolDefterKaydetWithTS.Enabled = False
                Me.mnuToolDefterSil.Enabled = True
                Me.mnuToolBeratKaydet.Enabled = False
                Me.mnuToolBeratKaydetWithTS.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
                Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
                Me.mnuToolBeratGonder.Enabled = False
                Me.mnuToolDefterRaporBeratiGonder.Enabled = False
                Me.mnuToolBeratIndir.Enabled = False
                Me.mnuToolArsivle.Enabled = False
                Me.mnuToolArsivleWithTS.Enabled = False
                Me.mnuToolBeratSil.Enabled = True

            ' Any status not listed above enables every item.
            Case Else
                Me.mnuToolDefterOnayla.Enabled = True
                Me.mnuToolDefterKaydet.Enabled = True
                Me.mnuToolDefterKaydetWithTS.Enabled = True
                Me.mnuToolDefterSil.Enabled = True
                Me.mnuToolBeratKaydet.Enabled = True
                Me.mnuToolBeratKaydetWithTS.Enabled = True
                Me.mnuToolDefterRaporBeratiKaydet.Enabled = True
                Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = True
                Me.mnuToolBeratGonder.Enabled = True
                Me.mnuToolDefterRaporBeratiGonder.Enabled = True
                Me.mnuToolBeratIndir.Enabled = True
                Me.mnuToolArsivle.Enabled = True
                Me.mnuToolArsivleWithTS.Enabled = True
                Me.mnuToolBeratSil.Enabled = True

        End Select
    End Sub

    ''' <summary>
    ''' Adds a bold black Sum summary under the named column of the band. The column must exist in
    ''' band.Columns, and the caller supplies the number format and alignment.
    ''' </summary>
    Private Sub AddFooterColumnJournal(ByVal band As UltraGridBand, ByVal columnName As String, ByVal displayFormat As String, ByVal hAlign As Infragistics.Win.HAlign)
        'Kolona Footer Ekleniyor...
        Dim oSum As SummarySettings = band.Summaries.Add(SummaryType.Sum, band.Columns(columnName))
        oSum.SummaryPosition = SummaryPosition.UseSummaryPositionColumn
        oSum.Appearance.FontData.Bold = DefaultableBoolean.True
        oSum.Appearance.ForeColor = Color.Black
        oSum.Appearance.TextHAlign = hAlign
        oSum.DisplayFormat = displayFormat
    End Sub

    ''' <summary>
    ''' Works like the journal footer, but can also add a Custom summary. That summary is keyed by
    ''' the column name and computed by SummaryCalculatorLedger over the ledger's data source.
    ''' debitCredit is passed only to that calculator and is ignored for a plain Sum.
    ''' </summary>
    Private Sub AddFooterColumnLedger(ByVal band As UltraGridBand, ByVal columnName As String, ByVal sumType As SummaryType, ByVal displayFormat As String, ByVal hAlign As Infragistics.Win.HAlign, Optional debitCredit As String = Nothing)
        'Kolona Footer Ekleniyor...
        Dim oSum As SummarySettings
        ' Any sumType other than Custom falls through to a plain Sum, so the Else branch does not
        ' honour other summary types.
        If sumType = SummaryType.Custom Then
            oSum = band.Summaries.Add(columnName, SummaryType.Custom, New SummaryCalculatorLedger(LedgerObject.DataSource, debitCredit), band.Columns(columnName), SummaryPosition.UseSummaryPositionColumn, Nothing)
        Else
            oSum = band.Summaries.Add(SummaryType.Sum, band.Columns(columnName))
        End If
        oSum.SummaryPosition = SummaryPosition.UseSummaryPositionColumn
        oSum.Appearance.FontData.Bold = DefaultableBoolean.True
        oSum.Appearance.ForeColor = Color.Black
        oSum.Appearance.TextHAlign = hAlign
        oSum.DisplayFormat = displayFormat
    End Sub

    ''' <summary>
    ''' Reuses the existing waiting form if one is set, in which case waitingMsg is not applied to
    ''' it. ShowDialog blocks this call until the form is closed.
    ''' </summary>
    Private Sub ShowWaitingForm(ByVal waitingMsg As String)
        Me.Cursor = Cursors.WaitCursor
        If _waitingForm Is Nothing Then
            _waitingForm = New Link.Common.Metabase.frmWaiting(waitingMsg)
        End If
        ' The local copy matters because CloseWaitingForm sets the field to Nothing while the
        ' dialog is open. Dispose must still reach the form that was actually shown.
        Dim shownForm As Link.Common.Metabase.frmWaiting = _waitingForm
        shownForm.ShowDialog()
        shownForm.Dispose()
    End Sub

    ''' <summary>
    ''' Requires a waiting form to be set, since _waitingForm is dereferenced without a check.
    ''' Clearing the field lets the next ShowWaitingForm create a fresh form.
    ''' </summary>
    Private Sub CloseWaitingForm()
        Me.Cursor = Cursors.Default
        _waitingForm.Close()
        _waitingForm = Nothing
    End Sub

    Private Sub LoadSmartCardPin()
        ' If either signer lacks a PIN, both are overwritten. Both values come from the journal's
        ' SmartCardPinProc, which is invoked once for each signer.
        If String.IsNullOrEmpty(JournalObject.XadesSigner.smartCardPin) OrElse String.IsNullOrEmpty(LedgerObject.XadesSigner.smartCardPin) Then
            JournalObject.XadesSigner.smartCardPin = JournalObject.SmartCardPinProc.Invoke
            LedgerObject.XadesSigner.smartCardPin = JournalObject.SmartCardPinProc.Invoke
        End If
    End Sub

    Private Sub FinalizeDocumentApproval()
        Try
            ' Copies the journal's last period, unique id and line number counters into the
            ' ledger's entity information. This way both books carry the same continuation data
            ' after approval.
            LedgerObject.Entity_Information.LastJournalPeriodStart = JournalObject.Entity_Information.LastJournalPeriodStart
            LedgerObject.Entity_Information.LastJournalPeriodEnd = JournalObject.Entity_Information.LastJournalPeriodEnd
            LedgerObject.Entity_Information.LastJournalUniqueId = JournalObject.Entity_Information.LastJournalUniqueId
            LedgerObject.Entity_Information.LastJournalLineNumber = JournalObject.Entity_Information.LastJournalLineNumber
            LedgerObject.Entity_Information.LastJournalLineNumberCounter = JournalObject.Entity_Information.LastJournalLineNumberCounter
            ' The period combo is reloaded so it includes the newly approved document before the
            ' search below.
            LoadDonemCombo()
            Dim i As Integer
            For i = 0 To cboDefterDonem.Items.Count - 1
                ' Each item's DataValue holds parts separated by "@", and only the first part is
                ' compared with the journal's unique id. For example, "X@Y" splits into {"X", "Y"}
                ' and "X" is matched.
                Dim sVals As String() = Split(cboDefterDonem.Items(i).DataValue.ToString(), "@")
                If String.Compare(JournalObject.Document_Info.UniqueIDStr, sVals(0)) = 0 Then Exit For
            Next
            cboDefterDonem.SelectedItem = cboDefterDonem.Items(i)

            ' Menus follow the journal status here because approval is a journal action. Any
            ' exception in this method, including from the combo lookup, is shown as a warning
            ' instead of the success message.
            If Not IsNothing(JournalObject.Document_Info) Then
                SetOptionsAvability(JournalObject.Document_Info.CreatedVia, JournalObject.Status)
            End If
            LinkMessageBox.Show(Me, "Yevmiye onaylandı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub FinalizeDocumentCreation(ByVal useTimeStamp As Boolean)
        ' Both books raise their created events before the caption is rebuilt, and the
        ' confirmation text depends on whether a timestamp was used.
        JournalObject.RaiseEventEBookCreated()
        LedgerObject.RaiseEventEBookCreated()
        SetWindowCaption()
        If useTimeStamp Then
            LinkMessageBox.Show(Me, "Yevmiye ve Kebir Defter dosyaları zaman damgasıyla oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            LinkMessageBox.Show(Me, "Yevmiye ve Kebir Defterleri kaydedildi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub FinalizeBeratCreation(ByVal useTimeStamp As Boolean)
        ' Uses the same sequence as FinalizeDocumentCreation: raise both created events, refresh
        ' the caption and menus, then confirm with or without the timestamp wording.
        JournalObject.RaiseEventEBookCreated()
        LedgerObject.RaiseEventEBookCreated()
        SetWindowCaption()
        If useTimeStamp Then
            LinkMessageBox.Show(Me, "Yevmiye ve Kebir Defterleri için Berat dosyaları zaman damgasıyla oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            LinkMessageBox.Show(Me, "Yevmiye ve Kebir Defterleri için Berat dosyaları oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub FinalizeDefterRaporBeratiCreation(ByVal useTimeStamp As Boolean)
        ' Raises both created events and refreshes the caption in the same way, for a defter rapor
        ' berati instead of the two book berats.
        JournalObject.RaiseEventEBookCreated()
        LedgerObject.RaiseEventEBookCreated()
        SetWindowCaption()
        If useTimeStamp Then
            LinkMessageBox.Show(Me, "Yevmiye Dönemi'ne ait Defter Rapor Beratı zaman damgasıyla oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            LinkMessageBox.Show(Me, "Yevmiye Dönemi'ne ait Defter Rapor Beratı oluşturuldu!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub FinalizePackageAndSendJournalBerat()
        ' No book events are raised after sending. Only the caption and menus are refreshed from
        ' the current statuses before the success message.
        SetWindowCaption()
        LinkMessageBox.Show(Me, "Yevmiye ve Kebir Defter Beratları başarıyla GİB'e gönderildi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub FinalizePackageAndSendDefterRaporBerati()
        ' Mirrors FinalizePackageAndSendJournalBerat for the report berat: refresh the caption and
        ' menus, then confirm.
        SetWindowCaption()
        LinkMessageBox.Show(Me, "Yevmiye Dönemi'ne ait Defter Rapor Beratı başarıyla GİB'e gönderildi!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub FinalizeDownloadBerat()
        ' A download raises the created events, unlike the send finalizers. The caption is then
        ' refreshed so the new status and menus show before the user is prompted to archive.
        JournalObject.RaiseEventEBookCreated()
        LedgerObject.RaiseEventEBookCreated()
        SetWindowCaption()
        LinkMessageBox.Show(Me, "GİB onaylı Yevmiye ve Kebir Defter Beratları indirildi, arşivleme yapabilirsiniz.", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub FinalizeArchiveDocument(ByVal useTimeStamp As Boolean)
        ' The archived events fire first so SetWindowCaption reads the statuses they leave behind.
        JournalObject.RaiseEventEBookArchieved()
        LedgerObject.RaiseEventEBookArchieved()
        SetWindowCaption()

        ' When cloud use is on, a non-empty EDefter_CloudErrorMessages means the upload of backup
        ' files failed. That warning is shown in addition to the archive success message, not
        ' instead of it.
        If Utils.Cloud.UseCloud Then
            Dim cloudErrors As String = EDefter_CloudErrorMessages
            If Not String.IsNullOrEmpty(cloudErrors) Then
                LinkMessageBox.Show("e-Defter arşivleme işlemi tamamlandı, ancak yedekleme hesabınıza dosyalar yüklenirken hata(lar) oluştu. Detay için e-Defter monitörünü inceleyiniz.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If

        If useTimeStamp Then
            LinkMessageBox.Show(Me, "Arşiv zaman damgasıyla arşivleme işlemi başarılı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            LinkMessageBox.Show(Me, "Arşivleme işlemi başarılı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Removes the saved workflow step and period entries from the SIN table once archiving
        ' completes. A failure here is reported on its own, because the archive itself has already
        ' succeeded.
        Try
            muhasebeDal.ExecuteNonQuery("DELETE FROM SIN WHERE SSection='EDefterWorkFlow' AND (SEntry='LastActivityStep' OR SEntry='LastActivityPeriod')")
        Catch ex As Exception
            LinkMessageBox.Show(Me, "Dönem başarılı biçimde arşivlendi, ancak panel durumu temizleme işlemi sırasında hata oluştu." & vbCrLf & "Hata Detayı:" & ex.Message, "Durum Temizleme Hatası!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' id is a bit mask of validation failures and check is one flag to test. For example, id = 5
    ''' and check = 4 give 5 And 4 = 4 &gt; 0, so the row is coloured and the message is added,
    ''' while check = 2 gives 0 and leaves the row unchanged.
    ''' </summary>
    Private Sub ValidateRow(ByVal id As Integer, ByVal check As Journal.JournalValidation, ByVal rowObject As UltraGridRow, ByVal rowColor As Color)
        If (id And check) > 0 Then
            ' BackColor is overwritten on every match, so when several checks fail the last
            ' matching call decides the row colour.
            rowObject.Appearance.BackColor = rowColor
            ' A line break is added before each message after the first, so the tooltip lists one
            ' failure per line.
            If Not String.IsNullOrEmpty(rowObject.ToolTipText) Then
                rowObject.ToolTipText &= vbCrLf
            End If
            rowObject.ToolTipText &= Journal.GetValidationErrorMessage(check)
        End If
    End Sub

    Private Sub RefreshData()
        ' Picks the journal or ledger grid refresh according to which book is active. Any type
        ' other than Journal is treated as the ledger.
        If _activeEntriesType = Utils.Defter.DefterType.Journal Then
            RefreshJournal()
        Else
            RefreshLedger()
        End If
    End Sub
End Class
