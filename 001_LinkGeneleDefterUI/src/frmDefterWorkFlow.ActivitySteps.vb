' Drives the e-Defter workflow form by treating each step button as a queue entry whose Tag holds
' its DefterSteps number. _pendingSteps is the ordered queue and _completedSteps the finished
' buttons, while _lastActivityStep records the step last reached and is stored in the SIN table
' under section EDefterWorkFlow, together with the selected period. LoadActivitySteps rebuilds the
' queue and button colours from that stored value, and PopActivityStep, CompleteActivityStep and
' IsButtonPassive read or advance the queue head. RunWorkFlow drives a command-line run through
' SilentWorkFlow, which performs one step per call, saves progress and calls itself until the
' process exits with a code. The period combo, the document queries and the manual archive and
' batch-status shortcuts round out the form.
Imports System.Threading

Imports Link.Common.Data
Imports Link.Common.Controls

Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Defter

Partial Public Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the first row of entityInformation, or Nothing. An empty table also falls through to
    ''' the message and Nothing, and in that case the error text is empty. Failures are logged
    ''' through JournalObject; SQL errors carry their server error number and other exceptions carry
    ''' 0.
    ''' </summary>
    Private Function GetEntityInfo() As DataRow
        Dim dt As DataTable = Nothing
        Dim errMsg As String = String.Empty

        Dim DAL As New DAL(ConnectionTypes.Core, False, False, False)
        Try
            dt = DAL.GetDataTable("SELECT * FROM entityInformation", "entityInformation", DAL.OpenTableOptions.NoLock Or DAL.OpenTableOptions.NoTracking)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0)
            End If
        Catch ex As SqlClient.SqlException
            errMsg = ex.Message
            JournalObject.LogDocument(0, DefterType.Yevmiye, DefterSteps.None, MessageType.Error, ex.Number, ex.ToString)
        Catch ex As Exception
            errMsg = ex.Message
            JournalObject.LogDocument(0, DefterType.Yevmiye, DefterSteps.None, MessageType.Error, 0, ex.ToString)
        End Try

        ' In silent runs no dialog is shown, so callers only see the Nothing result.
        If Not RunSilent Then LinkMessageBox.Show(Me, "İşletme bilgileri okunamadı! Hata: " & errMsg)
        Return Nothing
    End Function

    ''' <summary>
    ''' A button counts as active (False) when its Tag equals the queue head's Tag. Once the queue
    ''' is empty, the active button is instead the one whose Tag equals _lastActivityStep. Every
    ''' other button is passive.
    ''' </summary>
    Private Function IsButtonPassive(ByVal btn As System.Windows.Forms.Button) As Boolean
        Dim actButton As Button = TestActivityStep()
        If actButton Is Nothing Then
            If _lastActivityStep = CType(btn.Tag, Integer) Then Return False
        Else
            If CType(actButton.Tag, Integer) = CType(btn.Tag, Integer) Then Return False
        End If

        Return True
    End Function
    Private Sub LoadSmartCardPin()
        ' The PIN is asked for only once per session. The same value is then copied to the ledger
        ' signer, so both books are signed with one prompt.
        If String.IsNullOrEmpty(JournalObject.XadesSigner.smartCardPin) Then
            JournalObject.XadesSigner.smartCardPin = JournalObject.SmartCardPinProc.Invoke()
            LedgerObject.XadesSigner.smartCardPin = JournalObject.XadesSigner.smartCardPin
        End If
    End Sub

#Region "Activity Step Tarafindan Kullanilan Fonksiyonlar"

    ''' <summary>
    ''' Restores progress from the stored LastActivityStep value. Steps whose numbers are below the
    ''' stored one are coloured completed and popped from the queue. The stored step itself is
    ''' coloured failed if it is still pending afterwards. The comparison relies on the numeric
    ''' order of DefterSteps matching the order of the buttons.
    ''' </summary>
    Private Sub LoadActivitySteps()
        Dim currStep As DefterSteps
        Dim dt As DataTable
        Dim DAL As New DAL(ConnectionTypes.Core)
        Dim dalHelper = New DALHelper(DAL)

        dalHelper.Parameters("SSection") = "EDefterWorkFlow"
        dalHelper.Parameters("SEntry") = "LastActivityStep"
        dt = dalHelper.ExecuteDataTable("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")

        ' The queue must be filled before the loop below, because CompleteActivityStep pops from
        ' it.
        LoadPendingActivitySteps()

        If dt.Rows.Count = 0 Then
            _lastActivityStep = DefterSteps.None
        Else
            ' The stored value is an integer string written by SaveLastActivityStep, and CType
            ' converts it back to the enum's number.
            _lastActivityStep = CType(dt.Rows(0).Item(0), Integer)
        End If

        ' With no stored step, every button keeps its default colour and the queue stays full.
        If _lastActivityStep = DefterSteps.None Then Exit Sub
        For Each ctrl As Control In grpDefterWorkFlow.Controls
            If ctrl.GetType Is GetType(System.Windows.Forms.Button) AndAlso Not ctrl.Tag Is Nothing Then
                currStep = CType(ctrl.Tag, Integer)

                If currStep = _lastActivityStep Then
                    If _pendingSteps.Contains(ctrl) Then
                        ctrl.BackColor = Me._buttonColorFailed
                    End If
                ElseIf currStep < _lastActivityStep Then
                    ctrl.BackColor = Me._buttonColorCompleted
                    CompleteActivityStep(ctrl)
                End If
            End If
        Next ctrl
    End Sub
    ''' <summary>
    ''' The order of these adds defines the workflow order that PopActivityStep follows, from
    ''' validation through to archiving.
    ''' </summary>
    Private Sub LoadPendingActivitySteps()
        _pendingSteps.Add(btnValidate)
        _pendingSteps.Add(btnApprove)
        _pendingSteps.Add(btnCreateBook)
        _pendingSteps.Add(btnSignBook)
        _pendingSteps.Add(btnCreateBerat)
        _pendingSteps.Add(btnUploadBerat)
        _pendingSteps.Add(btnDownloadBerat)
        _pendingSteps.Add(btnArchieve)
    End Sub
    ''' <summary>
    ''' Pops from the queue head until the popped button's Tag matches the given control, so
    ''' completing a later step also completes every earlier pending one. For example, with the
    ''' queue [Validate, Approve, CreateBook, …], completing btnCreateBook pops three buttons. The
    ''' loop also stops when the queue runs dry. A control that is already completed is ignored.
    ''' </summary>
    Private Sub CompleteActivityStep(ByVal activityStepControl As System.Windows.Forms.Control)
        Dim actButton As Button = Nothing

        If _completedSteps.Contains(activityStepControl) Then
            Exit Sub
        End If

        Do
            actButton = PopActivityStep()
        Loop Until actButton Is Nothing OrElse CType(activityStepControl.Tag, Integer) = CType(actButton.Tag, Integer)
    End Sub
    ''' <summary>
    ''' Advances the stored step for the berat and archive stages, which finish outside the
    ''' automatic run. Leaving CreateBerat recolours nothing, while each later stage paints its own
    ''' button completed. Reaching ArchieveBook resets the step to None and shows the finished
    ''' message.
    ''' </summary>
    Private Sub CompleteManuelActivityStep()
        Select Case _lastActivityStep
            Case DefterSteps.CreateBerat
                _lastActivityStep = DefterSteps.UploadBerat

            Case DefterSteps.UploadBerat
                btnUploadBerat.BackColor = Me._buttonColorCompleted
                _lastActivityStep = DefterSteps.DownloadBerat

            Case DefterSteps.DownloadBerat
                btnDownloadBerat.BackColor = Me._buttonColorCompleted
                _lastActivityStep = DefterSteps.ArchieveBook

            Case DefterSteps.ArchieveBook
                btnArchieve.BackColor = Me._buttonColorCompleted
                _lastActivityStep = DefterSteps.None

                lblFlowStatus.Visible = True
                lblFlowStatus.Text = "e-Defter süreci başarıyla tamamlanmış, tüm defter ve beratları arşivlenmiştir!"
        End Select
    End Sub
    ''' <summary>
    ''' Removes the queue head, colours it completed and moves it to _completedSteps, returning
    ''' Nothing when the queue is empty. Taking the last button pauses the workflow and disables the
    ''' pause/resume tool, since no step is left to run.
    ''' </summary>
    Private Function PopActivityStep() As Button
        Dim actButton As Button = Nothing
        If _pendingSteps.Count > 0 Then
            actButton = _pendingSteps(0)
            actButton.BackColor = Me._buttonColorCompleted
            _pendingSteps.RemoveAt(0)
            _completedSteps.Add(actButton)

            If _pendingSteps.Count = 0 Then
                PauseWorkFlow()

                toolPauseResume.Enabled = False
            End If
        End If

        Return actButton
    End Function
    ''' <summary>
    ''' Peeks at the queue head without removing it, returning Nothing when the queue is empty.
    ''' </summary>
    Private Function TestActivityStep() As Button
        Dim actButton As Button = Nothing

        If _pendingSteps.Count > 0 Then
            actButton = _pendingSteps(0)
        End If

        Return actButton
    End Function
    ''' <summary>
    ''' Replaces both workflow rows in SIN by deleting them and inserting fresh ones. The insert
    ''' text comes from Generics.GetInsertQueryForSIN and runs with the SSection, SEntry and SValue
    ''' parameters set just before it.
    ''' </summary>
    Private Sub SaveLastActivityStep(Optional ByVal showMessage As Boolean = True)
        Dim insSql As String

        Try
            Dim dalHelper = New DALHelper(New DAL(ConnectionTypes.Core, False, False, False))

            dalHelper.Parameters("SSection") = "EDefterWorkFlow"
            dalHelper.Parameters("SEntry_LastActivityStep") = "LastActivityStep"
            dalHelper.Parameters("SEntry_LastActivityPeriod") = "LastActivityPeriod"
            dalHelper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection AND (SEntry=@SEntry_LastActivityStep OR SEntry=@SEntry_LastActivityPeriod)")

            dalHelper.Parameters("SSection") = "EDefterWorkFlow"
            dalHelper.Parameters("SEntry") = "LastActivityStep"
            ' Stored as the enum's integer, for example "3", and read back by LoadActivitySteps
            ' with CType.
            dalHelper.Parameters("SValue") = CInt(_lastActivityStep).ToString
            insSql = Generics.GetInsertQueryForSIN

            dalHelper.ExecuteNonQuery(insSql)

            ' Without a selected period the old LastActivityPeriod row is still deleted above, so
            ' no period is left stored.
            If Not cboDonem.SelectedItem Is Nothing Then
                dalHelper.Parameters("SSection") = "EDefterWorkFlow"
                dalHelper.Parameters("SEntry") = "LastActivityPeriod"
                ' The period is saved as the whole OLE Automation day number of its first day; 1
                ' January 2024, for example, is saved as "45292".
                dalHelper.Parameters("SValue") = CLng(CDate(cboDonem.SelectedItem.DataValue).ToOADate).ToString
                insSql = Generics.GetInsertQueryForSIN

                dalHelper.ExecuteNonQuery(insSql)
            End If
        Catch ex As Exception
            Generics.Logger.Debug("Son durum bilgisi kaydedilemedi! Hata: " & ex.Message)
            If showMessage AndAlso Not RunSilent Then LinkMessageBox.Show(Me, "Son durum bilgisi kaydedilemedi! Hata: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

    Private Sub PauseWorkFlow()
        _workFlowPaused = True

        ' Only the signing step has background work of its own, so only at SignBook is the
        ' signature process told to stop.
        If _lastActivityStep = DefterSteps.SignBook Then
            _signController.StopSignatureProcess()
        End If

        ' Icon and tooltip failures are swallowed, so pausing still takes effect through the flag.
        Try
            toolPauseResume.Image = My.Resources.play
            toolPauseResume.ToolTipText = "e-Defter sürecini sürdür"
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ResumeWorkFlow()
        _workFlowPaused = False

        Try
            toolPauseResume.Image = My.Resources.pause
            toolPauseResume.ToolTipText = "e-Defter sürecini durdur"
        Catch ex As Exception
        End Try
    End Sub

    Public Sub RunWorkFlow(Optional ByVal ArchiveStep As Boolean = False)
        Load_DefterWorkFlow()
        ' The form starts paused; like a step button, the run clears it before its steps.
        ResumeWorkFlow()
        SilentWorkFlow(ArchiveStep)
    End Sub

    ''' <summary>
    ''' Runs one step chosen by _lastActivityStep, advances the step, saves it without a dialog and
    ''' then calls itself again. The run stops only through Environment.Exit or an early return. The
    ''' normal run goes from None through validation, approval, journal and ledger creation, signing
    ''' and berat creation, then exits with 106 on reaching UploadBerat. The archive run goes
    ''' through upload, download and archive, then exits with 100 at None.
    ''' </summary>
    Private Sub SilentWorkFlow(Optional ByVal ArchiveStep As Boolean = False)
        Try
            If Not ArchiveStep Then
                Select Case _lastActivityStep
                    Case DefterSteps.None
                        ' If this check returns False the method returns without saving, so the
                        ' step stays None and the process is not ended here.
                        If Not KDVyeTabiOlmayanIsletmenin_VergiDetayHareketleri_YoksaDevamEt() Then Exit Sub

                        ValidateData()
                        _lastActivityStep = DefterSteps.ValidateBook

                    Case DefterSteps.ValidateBook
                        Approve()
                        _lastActivityStep = DefterSteps.ApproveBook

                    Case DefterSteps.ApproveBook
                        ' The step is set to CreateBook between the two calls, so a ledger failure
                        ' reports 203 while a journal failure still reports 202.
                        CreateJournal()
                        _lastActivityStep = DefterSteps.CreateBook
                        CreateLedger()
                        _lastActivityStep = DefterSteps.SignBook

                    Case DefterSteps.SignBook
                        _signController.SignFiles(JournalObject.Entity_Information.BatchID, _periodYear, _periodMonth, RunSilent)
                        _lastActivityStep = DefterSteps.CreateBerat

                    Case DefterSteps.CreateBerat
                        CreateBerat()
                        _lastActivityStep = DefterSteps.UploadBerat

                    Case DefterSteps.UploadBerat
                        Generics.EDefterSilentProcessRunning = False
                        JournalObject.LogDocument(0, DefterType.Yevmiye, DefterSteps.UploadBerat, MessageType.Error, 0, "Berat yükleme için Command Line Interface (CLI) çalışması durduruldu.")
                        ' Exit code 106 marks the point where the normal run hands the upload
                        ' stage over to an archive run.
                        Environment.Exit(106)

                    Case Else
                        Generics.EDefterSilentProcessRunning = False
                        JournalObject.LogDocument(0, DefterType.Yevmiye, DefterSteps.UploadBerat, MessageType.Error, 0, "Command Line Interface (CLI) üzerine hatalı komut gönderildi.")
                        Environment.Exit(100)
                End Select
            Else
                Select Case _lastActivityStep
                    Case DefterSteps.UploadBerat
                        UploadBerat()
                        _lastActivityStep = DefterSteps.DownloadBerat

                    Case DefterSteps.DownloadBerat
                        DownloadBerat()
                        _lastActivityStep = DefterSteps.ArchieveBook

                    Case DefterSteps.ArchieveBook
                        ArchieveDocument(0, 0)
                        _lastActivityStep = DefterSteps.None

                    Case DefterSteps.None
                        Generics.EDefterSilentProcessRunning = False
                        JournalObject.LogDocument(0, DefterType.Yevmiye, DefterSteps.UploadBerat, MessageType.Error, 0, "Defter arşivleme işlemi Command Line Interface (CLI) üzerinden başarılı olarak sonlandırıldı.")
                        Environment.Exit(100)

                    Case Else
                        Generics.EDefterSilentProcessRunning = False
                        JournalObject.LogDocument(0, DefterType.Yevmiye, DefterSteps.UploadBerat, MessageType.Error, 0, "Command Line Interface (CLI) üzerine hatalı komut gönderildi.")
                        Environment.Exit(100)
                End Select
            End If

            ' Saving after every step lets a later run resume from the stored step instead of
            ' repeating finished work.
            SaveLastActivityStep(False)

            SilentWorkFlow(ArchiveStep)
        Catch ex As Exception
            ' The exit code is 200 plus the position of the last step that finished, so it points
            ' at the stage that failed. For example, an exception inside Approve leaves the step
            ' at ValidateBook and exits with 201. The code 299 covers a value outside these cases.
            Dim excNo As Integer = 299

            Select Case _lastActivityStep
                Case DefterSteps.None
                    excNo = 200

                Case DefterSteps.ValidateBook
                    excNo = 201

                Case DefterSteps.ApproveBook
                    excNo = 202

                Case DefterSteps.CreateBook
                    excNo = 203

                Case DefterSteps.SignBook
                    excNo = 204

                Case DefterSteps.CreateBerat
                    excNo = 205

                Case DefterSteps.UploadBerat
                    excNo = 206

                Case DefterSteps.DownloadBerat
                    excNo = 207

                Case DefterSteps.ArchieveBook
                    excNo = 208
            End Select

            Generics.EDefterSilentProcessRunning = False

            JournalObject.LogDocument(0, DefterType.Yevmiye, DefterSteps.UploadBerat, MessageType.Error, 0, "Defter oluşturma sürecinde Command Line Interface (CLI) üzerinden hata oluştu: " & vbCrLf & "HATA DETAYI: " & ex.ToString)

            ' Exiting here ends the recursion as well, so no outer call continues after a failure.
            Environment.Exit(excNo)
        End Try
    End Sub

#Region "Period Functions"

    ''' <summary>
    ''' Lists one item per month from the fiscal start month through December of the start year. It
    ''' then adds January through the end month of the end year when the fiscal year crosses a
    ''' calendar year. For a July–June year, that gives July–December and then January–June, minus
    ''' any month whose period has not ended yet.
    ''' </summary>
    Private Sub LoadPeriodCombo()
        cboDonem.Visible = True

        For i As Integer = CInt(JournalObject.Entity_Information.FiscalYearStart.Month) To 12
            AddPeriod(JournalObject.Entity_Information.FiscalYearStart.ToDate.Year, i)
        Next i

        If JournalObject.Entity_Information.FiscalYearStart.ToDate.Year < JournalObject.Entity_Information.FiscalYearEnd.ToDate.Year Then
            For i As Integer = 1 To JournalObject.Entity_Information.FiscalYearEnd.ToDate.Month
                AddPeriod(JournalObject.Entity_Information.FiscalYearEnd.ToDate.Year, i)
            Next
        End If

        If cboDonem.Items.Count = 0 Then
            ' With no usable month the form is flagged for closing and the user is told to wait
            ' for the first fiscal month to finish.
            _doCloseForm = True
            ShowMessage("e-Defter oluşturulacak yevmiye dönemi bulunamadı, mali yıl ilk ayı tamamlandıktan sonra tekrar deneyin!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Else
            cboDonem.SelectedItem = cboDonem.Items(0)
        End If
    End Sub
    ''' <summary>
    ''' _selectedPeriod changes only after LoadJournalPeriod succeeds. On failure the combo returns
    ''' to the last good period, or to the first item when none has loaded yet.
    ''' </summary>
    Private Sub cboDonem_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDonem.ValueChanged
        Try
            LoadJournalPeriod(CLng(CDate(cboDonem.SelectedItem.DataValue).ToOADate))
            _selectedPeriod = cboDonem.SelectedItem
        Catch ex As Exception
            If Not _selectedPeriod Is Nothing Then
                cboDonem.SelectedItem = _selectedPeriod
            Else
                cboDonem.SelectedItem = cboDonem.Items(0)
            End If

            LinkMessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' A month is offered only once the period end from DefterBitTarih has passed the database
    ''' clock. The item's value is the first day of the month and its text is the month name and
    ''' year in the current culture.
    ''' </summary>
    Private Sub AddPeriod(ByVal year As Integer, ByVal month As Integer)
        Dim currMonth As New Date(year, month, 1)
        Dim periodEnd As New glDate(DefterBitTarih(CLng(currMonth.ToOADate)))

        If periodEnd.ToDate > DBUtilities.Now() Then Exit Sub

        Dim periodStart As New Date(year, month, 1)

        cboDonem.Items.Add(New Infragistics.Win.ValueListItem(periodStart, periodStart.ToString("MMMM yyyy")))
    End Sub
    ''' <summary>
    ''' Selects the first item whose day number equals periodStart, which uses the same encoding as
    ''' SaveLastActivityStep. Without a match, or on error, the selection stays as it is.
    ''' </summary>
    Private Sub SetPeriod(periodStart As Long)
        Try
            For Each item As Infragistics.Win.ValueListItem In cboDonem.Items
                If CLng(CDate(item.DataValue).ToOADate) = periodStart Then
                    _selectedPeriod = item
                    cboDonem.SelectedItem = _selectedPeriod

                    Exit Sub
                End If
            Next item
        Catch ex As Exception
        End Try
    End Sub

#End Region

    Private Sub PictureBox8_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox8.DoubleClick
        Dim frmTinyArchieveObj As frmTinyArchieve

        ' Clearing these first means a cancelled or invalid selection cannot reuse the previous
        ' archive month.
        tmpYear = 0
        tmpMonth = 0

        frmTinyArchieveObj = New frmTinyArchieve

        If frmTinyArchieveObj.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If LinkMessageBox.Show(Me, "Seçtiğiniz ay için arşivleme işlemi manuel başlatılacak. İşlemi onaylıyor musunuz?", "Uyarı", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' The archive thread starts only when both values are numeric and positive.
                ' Non-numeric values end the handler without a message.
                If IsNothing(frmTinyArchieveObj.cboYear.Value) = False AndAlso IsNothing(frmTinyArchieveObj.cboMonth.Value) = False Then
                    If IsNumeric(frmTinyArchieveObj.cboYear.Value) AndAlso IsNumeric(frmTinyArchieveObj.cboMonth.Value) Then
                        tmpYear = CType(frmTinyArchieveObj.cboYear.Value, Integer)
                        tmpMonth = CType(frmTinyArchieveObj.cboMonth.Value, Integer)

                        If tmpYear > 0 AndAlso tmpMonth > 0 Then
                            '
                            ' işlemleri background çalıştır
                            '
                            Dim thFunc As ThreadStart
                            Dim thActivity As Thread

                            ' The worker reads its year and month from the tmpYear and tmpMonth
                            ' fields, since ThreadStart passes no arguments.
                            thFunc = New ThreadStart(AddressOf tmpArchieveDocument)
                            thActivity = New Thread(thFunc)
                            thActivity.Start()
                        Else
                            LinkMessageBox.Show(Me, "Geçerli yıl/ay seçiniz.", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                Else
                    LinkMessageBox.Show(Me, "Geçerli yıl/ay seçiniz.", "Hata", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If
    End Sub

    Private Sub PictureBox7_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.DoubleClick
        Dim frmTinyGetBatchStatusObj As frmTinyGetBatchStatus

        ' The form is created before the confirmation and is only shown after a Yes. It opens as a
        ' child of this form's MDI parent.
        frmTinyGetBatchStatusObj = New frmTinyGetBatchStatus

        If LinkMessageBox.Show(Me, "Seçtiğiniz period için berat sorgulama işlemi başlatılacak. İşlemi onaylıyor musunuz?", "Uyarı", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            frmTinyGetBatchStatusObj.MdiParent = MdiParent
            frmTinyGetBatchStatusObj.Show()
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by PictureBox8_DoubleClick. Each control change and
    ''' message box goes through Me.Invoke so that it runs on the UI thread. The flow group and
    ''' pause tool stay disabled until the Finally block, so no step can start during archiving.
    ''' </summary>
    Private Sub tmpArchieveDocument()
        Me.Invoke(New MethodInvoker(Sub()
                                        grpDefterWorkFlow.Enabled = False
                                        toolPauseResume.Enabled = False

                                        lblFlowStatus.Visible = True
                                        spFlowStatus.Visible = True
                                    End Sub))

        Try
            ArchieveDocument(tmpYear, tmpMonth)
        Catch ex As Exception
            Generics.Logger.Debug("Arşivleme işlemi tamamlanamadı! Hata: " & ex.Message)
            Me.Invoke(New MethodInvoker(Sub() LinkMessageBox.Show(Me, "Arşivleme işlemi tamamlanamadı! Hata: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)))
        Finally
            Me.Invoke(New MethodInvoker(Sub()
                                            lblFlowStatus.Visible = False
                                            spFlowStatus.Visible = False

                                            toolPauseResume.Enabled = True
                                            grpDefterWorkFlow.Enabled = True
                                        End Sub))
        End Try
    End Sub
    Private Sub chkUseTimeStampDefter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseTimeStampDefter.CheckedChanged
        ' While the form is loading, the initial checkbox state does not overwrite the shared
        ' Generics flag.
        If Not _formLoading Then Generics.DefterCreatedWithTimeStamp = CBool(chkUseTimeStampDefter.Checked)
    End Sub
    Private Sub chkUseTimeStampBerat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseTimeStampBerat.CheckedChanged
        If Not _formLoading Then Generics.BeratCreatedWithTimeStamp = CBool(chkUseTimeStampBerat.Checked)
    End Sub

    ''' <summary>
    ''' Selects documentInformation rows for a branch whose covered period lies inside the book
    ''' period around the last day before the selected month. Optional filters narrow the result by
    ''' entry type and by document status, and the rows are ordered by uniqueID.
    ''' </summary>
    Private Function GetDocumentInfoData(ByVal subeKodu As String, ByVal Optional entriesType As String = Nothing, ByVal Optional eBookStatuses As DefterStatus() = Nothing) As DataTable
        Dim PeriodEnd As glDate
        Dim PeriodBegin As glDate
        Dim PeriodEndJulian As Long
        Dim Query As String

        '
        ' donemsellik kullanmasak bile bu fonksiyonda birkez daha acılıs kapanis arası ayrımı yap
        '

        PeriodEndJulian = CLng(Int(New Date(_periodYear, _periodMonth, 1).ToOADate) - 1)

        PeriodBegin = New glDate(DefterBasTarih(PeriodEndJulian))
        PeriodEnd = New glDate(DefterBitTarih(PeriodEndJulian))

        Generics.MuhasebeDal_Helper.Parameters("batchID") = subeKodu
        Generics.MuhasebeDal_Helper.Parameters("periodCoveredStart") = PeriodBegin.ToJulian
        Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = PeriodEnd.ToJulian

        Query = "SELECT * FROM documentInformation WHERE batchID=@batchID AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd "

        If Not String.IsNullOrEmpty(entriesType) Then
            Generics.MuhasebeDal_Helper.Parameters("entriesType") = entriesType
            Query &= "AND entriesType=@entriesType "
        End If

        If Not IsNothing(eBookStatuses) AndAlso eBookStatuses.Length > 0 Then
            Dim statusParams As String = String.Empty

            ' Each status gets its own named parameter built from its enum name, such as
            ' @documentStatus_X, which are joined into the IN list. A zero status is skipped, and
            ' if every status is zero no status filter is added at all.
            For Each eBookStatus As DefterStatus In eBookStatuses
                If eBookStatus <> 0 Then
                    If Not String.IsNullOrEmpty(statusParams) Then statusParams &= ","
                    Generics.MuhasebeDal_Helper.Parameters("documentStatus_" & eBookStatus.ToString) = eBookStatus

                    statusParams &= "@documentStatus_" & eBookStatus.ToString
                End If
            Next eBookStatus

            If Not String.IsNullOrEmpty(statusParams) Then Query &= "AND documentStatus IN (" & statusParams & ") "
        End If

        Query &= " ORDER BY uniqueID "

        Return Generics.MuhasebeDal_Helper.ExecuteDataTable(Query, "documentInformation")
    End Function

    ''' <summary>
    ''' Moves the covered-period end of one document, matched by uniqueID within the current
    ''' entity's batch.
    ''' </summary>
    Private Sub UpdateDocumentInfoPCEnd(ByVal uniqueID As String, ByVal pcEnd As Long)
        Generics.MuhasebeDal_Helper.Parameters("periodCoveredEnd") = pcEnd
        Generics.MuhasebeDal_Helper.Parameters("batchID") = JournalObject.Entity_Information.BatchID
        Generics.MuhasebeDal_Helper.Parameters("uniqueID") = uniqueID
        Generics.MuhasebeDal_Helper.ExecuteNonQuery("UPDATE documentInformation SET periodCoveredEnd=@periodCoveredEnd WHERE batchID=@batchID AND uniqueID=@uniqueID")
    End Sub

End Class
