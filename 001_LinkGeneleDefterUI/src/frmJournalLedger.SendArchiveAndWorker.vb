' Menu handlers check the journal and ledger books on the UI thread, store the requested step in
' _defterStep and start bgWorker. DoWork then branches on that step to run the long operation, and
' RunWorkerCompleted branches on the same field to pick the finalize routine or the failure
' message. _defterStep is the state shared by all three stages, so it must be set before
' RunWorkerAsync and left unchanged until the worker completes. Choosing a period in the combo
' reloads both books; for a divided book, the start of its journal line range comes from the row
' of the previous book counter. The key handlers limit the end-counter box to digits, and the
' filter option switches which range inputs are enabled and which division method the journal
' uses.
Imports System.IO
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports Link.Common.Controls
Imports Link.Common.Controls.WinEditors
Imports Link.Common.Res
Imports Link.Genel.eDefter.Utils

Partial Public Class frmJournalLedger
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any exception from the checks below, including the CreatedVia rejections, is shown with a
    ''' stop icon and the method returns without starting the worker.
    ''' </summary>
    Private Sub mnuToolDefterRaporBeratiGonder_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolDefterRaporBeratiGonder.Click

        Try

            ' Both books are refreshed before any of the checks below reads their state.
            RefreshJournal()
            RefreshLedger()

            ' The journal is tested first, so if both books were converted, only the journal's
            ' identifier appears in the message.
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.EDefterDonusum Then
                Throw New Exception("""" + JournalObject.Document_Info.UniqueIDXbrlStr + """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            ElseIf LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.EDefterDonusum Then
                Throw New Exception("""" + LedgerObject.Document_Info.UniqueIDXbrlStr + """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            ' The trial balance berat file is reached through Generics.JournalObject rather than
            ' the form's JournalObject. A missing file gives a warning and an early exit instead
            ' of an exception.
            If Not File.Exists(Generics.JournalObject.TrialBalanceObject.BeratName) Then
                LinkMessageBox.Show(Me, Generics.JournalObject.TrialBalanceObject.Document_Info.EntriesComment & " '" & Path.GetFileName(Generics.JournalObject.TrialBalanceObject.BeratName) & "' oluşturulmamış!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' CheckBookConsistency reports problems by throwing into the Catch below, while
            ' CheckEmptyBooks and FileNameConsistency stop the send by returning False.
            JournalObject.CheckBookConsistency()
            LedgerObject.CheckBookConsistency()

            If Not CheckEmptyBooks() Then Exit Sub
            If Not FileNameConsistency() Then Exit Sub
            JournalObject.CheckBookConsistency_For_CreatePackageSendDownload(False, False, False, False, True, False, 0)

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End Try

        ' The step is set only after every check has passed.
        _defterStep = Defter.DefterSteps.PackageAndSendDefterRaporBerati

        ' The worker is started before the waiting form is shown, and RunWorkerCompleted closes
        ' that form.
        bgWorker.RunWorkerAsync()
        ShowWaitingForm("Defter Rapor Beratı paketlenip GİB'e gönderiliyor, lütfen bekleyiniz!")

    End Sub

    ''' <summary>
    ''' Handles two menu items and tells them apart by the sender's Name. Archiving is allowed when
    ''' both books are already Archived, or when both are in an approved state and each has its own
    ''' berat and the GIB berat on disk, either plain or zipped.
    ''' </summary>
    Private Sub mnuToolArsivle_Click(sender As Object, e As System.EventArgs) Handles mnuToolArsivle.Click, mnuToolArsivleWithTS.Click

        Try

            RefreshJournal()
            RefreshLedger()
            Dim isArchivable As Boolean = False

            ' Books that are both already archived may be archived again without any file checks.
            If JournalObject.Status = Defter.DefterStatus.Archived AndAlso LedgerObject.Status = Defter.DefterStatus.Archived Then
                isArchivable = True
            ElseIf (JournalObject.Status = Defter.DefterStatus.Approved OrElse JournalObject.Status = Defter.DefterStatus.PartialApproved OrElse JournalObject.Status = Defter.DefterStatus.UpdatedApproved) AndAlso
                (LedgerObject.Status = Defter.DefterStatus.Approved OrElse LedgerObject.Status = Defter.DefterStatus.PartialApproved OrElse LedgerObject.Status = Defter.DefterStatus.UpdatedApproved) Then
                Dim _berat_journal As Boolean = False
                Dim _berat_ledger As Boolean = False

                ' GetEDefterFileStructure works from each book's FileName and reports which berat
                ' files are present.
                Dim eDefterJournalFileStructure As modMain.eDefterFileStructure = GetEDefterFileStructure(JournalObject.FileName)
                Dim eDefterLedgerFileStructure As modMain.eDefterFileStructure = GetEDefterFileStructure(LedgerObject.FileName)

                ' Example: a journal with BeratZIPExists and GIBBeratExists set qualifies, but one
                ' that has only its own berat and no GIB berat does not.
                If ((eDefterJournalFileStructure.BeratExists OrElse eDefterJournalFileStructure.BeratZIPExists) AndAlso
                     ((eDefterJournalFileStructure.GIBBeratExists OrElse eDefterJournalFileStructure.GIBBeratZIPExists))) Then
                    _berat_journal = True
                End If

                If ((eDefterLedgerFileStructure.BeratExists OrElse eDefterLedgerFileStructure.BeratZIPExists) AndAlso
                     ((eDefterLedgerFileStructure.GIBBeratExists OrElse eDefterLedgerFileStructure.GIBBeratZIPExists))) Then
                    _berat_ledger = True
                End If

                If _berat_journal AndAlso _berat_ledger Then
                    isArchivable = True
                End If
            End If

            ' Mixed states, for example a journal that is Approved while the ledger is Archived,
            ' also end up here.
            If Not isArchivable Then
                Throw New Exception("Arşivlemeden önce Beratlarınızı GİB'e gönderip indiriniz.")
            End If

            ' Any sender name other than "mnuToolArsivle" picks the time-stamped variant. A sender
            ' that is not a ToolStripMenuItem throws InvalidCastException, which the Catch shows
            ' as a warning.
            If CType(sender, ToolStripMenuItem).Name = "mnuToolArsivle" Then
                _defterStep = Defter.DefterSteps.ArchiveDocument
            Else
                _defterStep = Defter.DefterSteps.ArchiveDocumentWithTimeStamp
            End If

            ' Here, unlike the send handler, starting the worker is inside the Try, so an error
            ' while starting it is shown as a warning.
            bgWorker.RunWorkerAsync()
            ' The archive time-stamp phrase is added to the waiting text only for the time-stamped
            ' variant.
            ShowWaitingForm("Oluşturulan Yevmiye ve Kebir Defter ve Beratlarıyla indirilen GİB onaylı Yevmiye ve Kebir Defter Beratları " & CStr(IIf(CType(sender, ToolStripMenuItem).Name = "mnuToolArsivle", String.Empty, "arşiv zaman damgasıyla ")) & "arşivleniyor, lütfen bekleyiniz!")

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    ''' <summary>
    ''' DataValue holds "uniqueID@method", and the method part is optional. With no "@", the
    ''' division method stays None and both books load by period alone.
    ''' </summary>
    Private Sub cboDefterDonem_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles cboDefterDonem.SelectionChanged

        If cboDefterDonem.SelectedItem Is Nothing Then Exit Sub

        Dim r As DataRow()
        Dim StrValue As String() = Split(cboDefterDonem.SelectedItem.DataValue.ToString(), "@")
        Dim eBookMethod As Enums.EBookDivisionMethod = Enums.EBookDivisionMethod.None
        Dim iUniqueID As String = StrValue(0)
        ' The text after "@" must be numeric, because CInt throws otherwise and this handler has
        ' no Try.
        If StrValue.Length > 1 Then eBookMethod = CType(CInt(StrValue(1)), Enums.EBookDivisionMethod)

        ' If no row matches the identifier, nothing on the form or in the books changes.
        r = _defterData.Select("uniqueID='" & iUniqueID & "'")
        If r.Length > 0 Then
            ' Both books get the same period from the row. Only the journal also receives the last
            ' line counter and the division method.
            JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(r(0)("periodCoveredStart")))
            JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(r(0)("periodCoveredEnd")))
            JournalObject.Document_Info.LineNumberCounterEnd = CInt(r(0)("lastJournalLineNumberCounter"))
            JournalObject.Document_Info.DivisionMethod = eBookMethod

            dteBasTar.DateTime = JournalObject.Document_Info.PeriodCoveredStart.ToDate
            dteBitTar.DateTime = JournalObject.Document_Info.PeriodCoveredEnd.ToDate

            LedgerObject.Document_Info.PeriodCoveredStart = New Defter.glDate(CLng(r(0)("periodCoveredStart")))
            LedgerObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(CLng(r(0)("periodCoveredEnd")))

            If eBookMethod = Enums.EBookDivisionMethod.None Then
                LoadJournal()
                LoadLedger()
            Else
                ' The first 7 characters are kept as a prefix and the rest is read as the book
                ' counter. The previous book's identifier is rebuilt by taking one from the
                ' counter and padding it with zeros to 6 digits, so a counter part "000003"
                ' becomes "000002". The identifier must be longer than 7 characters or Substring
                ' throws.
                Dim _strUniqueID As String = iUniqueID.Substring(0, 7)
                Dim _intUniqueIDCounter As Integer = CInt(iUniqueID.Substring(7))

                Dim _intPreviousLineNumberCounterStart As Integer = 1
                Dim _intPreviousLineNumberCounterEnd As Integer = CInt(r(0)("lastJournalLineNumberCounter"))

                If _intUniqueIDCounter > 1 Then
                    _intUniqueIDCounter -= 1
                    _strUniqueID += New String("0"c, (6 - _intUniqueIDCounter.ToString().Length)) + _intUniqueIDCounter.ToString()
                    r = _defterData.Select("uniqueID='" & _strUniqueID & "'")
                    If r.Length > 0 Then
                        _intPreviousLineNumberCounterStart = CInt(r(0)("lastJournalLineNumberCounter")) + 1
                    End If
                End If

                LoadJournal(_intPreviousLineNumberCounterStart, _intPreviousLineNumberCounterEnd)
                LoadLedger(_intPreviousLineNumberCounterStart, _intPreviousLineNumberCounterEnd)
            End If
        End If

    End Sub

    ''' <summary>
    ''' KeyDown sets the flag and KeyPress, which follows it for character keys, reads it to block
    ''' the character. The flag is reset on every KeyDown, so one rejected key does not block the
    ''' next.
    ''' </summary>
    Private Sub txtLineNumberCounterEnd_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtLineNumberCounterEnd.KeyDown

        _nonNumberEntered = False

        ' Only the top-row digits and the numpad digits pass this range test, and Backspace is
        ' exempted inside it.
        If e.KeyCode < Keys.D0 OrElse (e.KeyCode > Keys.D9 AndAlso e.KeyCode < Keys.NumPad0) OrElse e.KeyCode > Keys.NumPad9 Then
            If e.KeyCode <> Keys.Back Then _nonNumberEntered = True
        End If

        'If shift key was pressed, it's not a number.
        If Control.ModifierKeys = Keys.Shift AndAlso e.KeyCode <> Keys.Back Then _nonNumberEntered = True

    End Sub

    ''' <summary>
    ''' Setting Handled stops the character from reaching the text box, so flagged keys never change
    ''' its text.
    ''' </summary>
    Private Sub txtLineNumberCounterEnd_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtLineNumberCounterEnd.KeyPress

        If _nonNumberEntered Then
            e.Handled = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Only optFilterByDate raises this handler, and the counter boxes follow the current Checked
    ''' value of the other option. The combo handler also sets DivisionMethod, so whichever of the
    ''' two ran last decides it.
    ''' </summary>
    Private Sub optFilterByDate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optFilterByDate.CheckedChanged

        dteBasTar.Enabled = optFilterByDate.Checked
        dteBitTar.Enabled = optFilterByDate.Checked

        txtLineNumberCounterStart.Enabled = optFilterByLineNumberCounter.Checked
        txtLineNumberCounterEnd.Enabled = optFilterByLineNumberCounter.Checked

        If optFilterByDate.Checked Then
            JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.None
        Else
            JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.ByBookCounter
        End If

    End Sub

    ''' <summary>
    ''' Runs on a background thread and branches on the step set by the menu handler. An exception
    ''' from any routine reaches RunWorkerCompleted as e.Error. Result is set True once the routine
    ''' returns, even for a step that has no case here.
    ''' </summary>
    Private Sub bgWorker_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork

        Select Case _defterStep
            Case Defter.DefterSteps.ApproveDocument
                ApproveDocument()
            Case Defter.DefterSteps.CreateJournal, Defter.DefterSteps.CreateLedger
                CreateDocument(False)
            Case Defter.DefterSteps.CreateAutoJournal, Defter.DefterSteps.CreateAutoLedger
                CreateDocument(True)
            Case Defter.DefterSteps.CreateJournalBerat
                CreateBerat(False)
            Case Defter.DefterSteps.CreateAutoJournalBerat
                CreateBerat(True)
            Case Defter.DefterSteps.SerializeDefterRaporBerat
                SerializeDefterRaporBerat(False)
            Case Defter.DefterSteps.SerializeAutoDefterRaporBerat
                SerializeDefterRaporBerat(True)
            Case Defter.DefterSteps.PackageAndSendJournalBerat
                PackageAndSendJournalBerat()
            Case Defter.DefterSteps.PackageAndSendDefterRaporBerati
                PackageAndSendDefterRaporBerati()
            Case Defter.DefterSteps.DownloadBerat
                DownloadBerat()
            Case Defter.DefterSteps.ArchiveDocument
                ArchiveDocument(False)
            Case Defter.DefterSteps.ArchiveDocumentWithTimeStamp
                ArchiveDocument(True)
        End Select

        ' In this method, Result is only ever set to True, so the failure-message branch below
        ' depends on a False result being produced some other way.
        e.Result = True

    End Sub

    ''' <summary>
    ''' The waiting form is closed first in every outcome. The condition tests Error before Result,
    ''' and this order matters because reading Result on a failed run throws.
    ''' </summary>
    Private Sub bgWorker_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted

        CloseWaitingForm()

        If e.Error Is Nothing AndAlso CBool(e.Result) Then

            Select Case _defterStep
                Case Defter.DefterSteps.ApproveDocument
                    FinalizeDocumentApproval()
                Case Defter.DefterSteps.CreateJournal, Defter.DefterSteps.CreateLedger
                    FinalizeDocumentCreation(False)
                Case Defter.DefterSteps.CreateAutoJournal, Defter.DefterSteps.CreateAutoLedger
                    FinalizeDocumentCreation(True)
                Case Defter.DefterSteps.CreateJournalBerat
                    FinalizeBeratCreation(False)
                Case Defter.DefterSteps.CreateAutoJournalBerat
                    FinalizeBeratCreation(True)
                Case Defter.DefterSteps.SerializeDefterRaporBerat
                    FinalizeDefterRaporBeratiCreation(False)
                Case Defter.DefterSteps.SerializeAutoDefterRaporBerat
                    FinalizeDefterRaporBeratiCreation(True)
                Case Defter.DefterSteps.PackageAndSendJournalBerat
                    FinalizePackageAndSendJournalBerat()
                Case Defter.DefterSteps.PackageAndSendDefterRaporBerati
                    FinalizePackageAndSendDefterRaporBerati()
                Case Defter.DefterSteps.DownloadBerat
                    FinalizeDownloadBerat()
                Case Defter.DefterSteps.ArchiveDocument
                    FinalizeArchiveDocument(False)
                Case Defter.DefterSteps.ArchiveDocumentWithTimeStamp
                    FinalizeArchiveDocument(True)
            End Select

        ElseIf e.Error IsNot Nothing Then

            LinkMessageBox.Show(Me, e.Error.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The check compares exact types, so a subclass of DefterException does not open the
            ' dialog.
            If e.Error.GetType() Is GetType(DefterException) Then
                Dim defterEx As DefterException = DirectCast(e.Error, DefterException)
                If defterEx.ExceptionId = 22 Then
                    Dim frmSchematronResult As New frmSchematronResult
                    ' The ledger is checked after the journal and overwrites its values, so when
                    ' both books have errors, only the ledger's are shown.
                    If Not String.IsNullOrEmpty(JournalObject.SchemaError) OrElse Not String.IsNullOrEmpty(JournalObject.SchematronError) Then
                        frmSchematronResult.SchemeResult = JournalObject.SchemaError
                        frmSchematronResult.SchematronResult = JournalObject.SchematronError
                    End If
                    If Not String.IsNullOrEmpty(LedgerObject.SchemaError) OrElse Not String.IsNullOrEmpty(LedgerObject.SchematronError) Then
                        frmSchematronResult.SchemeResult = LedgerObject.SchemaError
                        frmSchematronResult.SchematronResult = LedgerObject.SchematronError
                    End If
                    ' The dialog opens only if at least one of the two results is non-empty.
                    If Not String.IsNullOrEmpty(frmSchematronResult.SchemeResult) OrElse Not String.IsNullOrEmpty(frmSchematronResult.SchematronResult) Then
                        frmSchematronResult.ShowDialog()
                    End If
                End If
            End If

        Else

            ' Reached when there is no error but Result is False, and it shows a failure text for
            ' the current step.
            Select Case _defterStep
                Case Defter.DefterSteps.ApproveDocument
                    LinkMessageBox.Show(Me, "Onaylama işlemi tamamlanamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Defter.DefterSteps.CreateJournal, Defter.DefterSteps.CreateLedger, Defter.DefterSteps.CreateAutoJournal, Defter.DefterSteps.CreateAutoLedger
                    LinkMessageBox.Show(Me, "Yevmiye ve Kebir Defterleri oluşturulamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Defter.DefterSteps.CreateJournalBerat, Defter.DefterSteps.CreateAutoJournalBerat
                    LinkMessageBox.Show(Me, "Yevmiye ve Kebir Defter beratları oluşturulamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Defter.DefterSteps.SerializeDefterRaporBerat, Defter.DefterSteps.SerializeAutoDefterRaporBerat
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı oluşturulamadı!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Defter.DefterSteps.PackageAndSendJournalBerat
                    LinkMessageBox.Show(Me, "Yevmiye ve Kebir Defter Beratları gönderilemedi, lütfen daha sonra tekrar deneyin!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Defter.DefterSteps.PackageAndSendDefterRaporBerati
                    LinkMessageBox.Show(Me, "Defter Rapor Beratı gönderilemedi, lütfen daha sonra tekrar deneyin!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Defter.DefterSteps.DownloadBerat
                    LinkMessageBox.Show(Me, "GİB onaylı Yevmiye ve Kebir Defter Beratları indirilemedi, lütfen daha sonra tekrar deneyin!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Defter.DefterSteps.ArchiveDocument, Defter.DefterSteps.ArchiveDocumentWithTimeStamp
                    LinkMessageBox.Show(Me, "Defterler arşivlenemedi, lütfen daha sonra tekrar deneyin!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select

        End If

    End Sub

End Class
