' Maintains the entity-information form's behaviour around saving, closing and data entry, and
' guards the VAT-liability setting against journals that already carry tax detail. Closing
' re-reads the stored entity row and offers to save when none exists. The VAT check derives a
' month range from the last journal period and scans the returned tables for account 391 postings.
' The engagement-date check validates a comma-separated description against the fiscal-year dates
' on the form. KeyDown handlers set the shared _nonNumberEntered flag, and the KeyPress handlers
' that run after them read it to drop the typed character.
Imports Link.Genel.eDefter.UI
Imports Link.Common.Controls
Imports Link.Common.Data
Imports Link.Common.Data.SQL
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Generics
Imports Link.Genel.eDefter.Utils.Defter
Imports Link.Genel.Signature

Namespace Global.Link.Genel.eDefter.UI
Partial Public Class frmEntityInformation
    Inherits System.Windows.Forms.Form

#If False Then ' second copy, out of the build: the member is built once from the other part of the class
    Private _entityInfo As DataTable
#End If
    ''' <summary>
    ''' Written by each KeyDown handler and read by the KeyPress handler of the same control, so it
    ''' only describes the key most recently pressed.
    ''' </summary>
    Private _nonNumberEntered As Boolean
#If False Then ' second copy, out of the build: the member is built once from the other part of the class
    Private _loadingData As Boolean
    Private _LastJournalStartDate As Long
    Private _LastJournalEndDate As Long

    Friend WithEvents dteFiscalYearEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents dteFiscalYearStart As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents cboBusinessDescription As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboEntityIdentifier As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents chkSube As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents grpSube As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents txtSubeKodu As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkTasfiye As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents optTasfiyeOncesi As System.Windows.Forms.RadioButton
    Friend WithEvents optTasfiye As System.Windows.Forms.RadioButton
    Friend WithEvents grpTasfiye As Infragistics.Win.Misc.UltraGroupBox
    Friend WithEvents dteTasfiyeTarihi As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents lblTasfiyeTarihi As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkKDVyeTabi As Infragistics.Win.UltraWinEditors.UltraCheckEditor
#End If

#Region "Entity Information Data"

    ''' <summary>
    ''' Re-reads entityInformation from the database rather than trusting the cached table, so a
    ''' save made elsewhere counts as stored data.
    ''' </summary>
    Private Sub CloseForm()
        _entityInfo = Me.Dal_Helper.ExecuteDataTable("SELECT * FROM entityInformation", "entityInformation")
        Dim result As DialogResult
        ' When no row is stored, Yes saves first: a failed save becomes Cancel and keeps the form
        ' open, while a successful save closes it with OK. No closes the form with DialogResult.No
        ' without saving.
        If _entityInfo.Rows.Count = 0 Then
            result = LinkMessageBox.Show(
                "İşletme bilgileri kaydedilmedi. Şimdi kaydetmek istiyor musunuz?",
                Me.Text,
                MessageBoxButtons.YesNoCancel,
                MessageBoxIcon.Exclamation)
            If result = Windows.Forms.DialogResult.Yes Then
                If Me.SaveData() = False Then
                    result = System.Windows.Forms.DialogResult.Cancel
                Else
                    result = System.Windows.Forms.DialogResult.OK
                End If
            End If
        Else
            result = DialogResult.OK
        End If

        ' Cancel, whether chosen by the user or produced by a failed save, leaves the form open
        ' and its DialogResult untouched.
        If result = Windows.Forms.DialogResult.Cancel Then Exit Sub

        Me.DialogResult = result
        Me.Close()
    End Sub

    Private Sub toolExit_Click(ByVal sender As System.Object,
                               ByVal e As System.EventArgs) _
        Handles toolExit.Click

        Me.CloseForm()
    End Sub

    ''' <summary>
    ''' Returns True only from the Catch block, meaning the VAT status must not change. Both errors
    ''' from the cross-check call and the DefterException thrown below land there. Every other path
    ''' returns False.
    ''' </summary>
    Private Function VergiDetayHareketi_Exist_ForPreviousPeriod() As Boolean
        Try
            Dim _ToDate As glDate
            Dim _fromDate As glDate
            Dim fromDateLong As Long
            Dim toDateLong As Long
            Dim DoNotAllowToChangeKDV_Status As Boolean

            _fromDate = New glDate(Me._LastJournalStartDate)
            _ToDate = New glDate(Me._LastJournalEndDate)

            ' Both stored bounds must be missing (zero or negative) to skip the scan; if only one
            ' is set, the scan still runs using the start date.
            If Me._LastJournalStartDate <= 0 AndAlso Me._LastJournalEndDate <= 0 Then
                LinkMessageBox.Show(
                    "Son hazırlamış olduğunuz defter dosyalarına ait yevmiye dönemi İşletme Bilgileri'nde yer almadığı için Vergi Detayı'na konu olacak yevmiye hareketlerine bakılamadı.",
                    Me.Text,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information,
                    MessageBoxDefaultButton.Button1)
                Return False
            End If


            ' Snaps the start to day one of the last journal's start month, as a whole
            ' OLE-automation day number. For example, a start anywhere in March becomes 1 March.
            fromDateLong = CLng(Int(New Date(_fromDate.ToDate.Year,
                                             _fromDate.ToDate.Month,
                                             1).ToOADate))
            ' The end of the range is computed from the start date, not from _LastJournalEndDate.
            toDateLong = DefterBitTarih(_fromDate.ToJulian)

            Dim entityIdentifier = String.Empty
            ' entityIdentifier starts empty and is tested after the call, so the exception below
            ' can only be raised if the call fills it in.
            Dim dsVergiDetayHareketi As DataSet = JournalObject.CrossCheck_VergiDetayHareketi_IfExist_ForPreviousPeriod(fromDateLong,
                                                                                                                       toDateLong,
                                                                                                                       False,
                                                                                                                       False,
                                                                                                                       True,
                                                                                                                       entityIdentifier)


            DoNotAllowToChangeKDV_Status = False
            ' A table blocks the change when it has positive amounts on account 391 and no
            ' positive amount on any other account. For example, 391 at 100 with 600 at 50 does
            ' not block. The loop stops at the first blocking table, so a later non-blocking table
            ' cannot clear the flag.
            For Each dt As DataTable In dsVergiDetayHareketi.Tables
                'Check if we have some detail on a transaction time/ref
                If dt.Select("Amount>0 AND AccountMainID='391'").Length > 0 Then
                    If dt.Select("Amount>0 AND AccountMainID<>'391'").Length > 0 Then
                        DoNotAllowToChangeKDV_Status = False
                    Else
                        DoNotAllowToChangeKDV_Status = True
                    End If
                Else
                    DoNotAllowToChangeKDV_Status = False
                End If
                If DoNotAllowToChangeKDV_Status Then Exit For
            Next

            If DoNotAllowToChangeKDV_Status Then
                'otoMuhasebe sorgusunun kayıt bulduğu noktada otoMuhasebe parametrelerini
                'kontrol edip hata fırlatıyoruz

                If String.IsNullOrEmpty(entityIdentifier) = False Then
                    ' Thrown inside the Try, so it is caught below and turns into the warning and
                    ' a True result.
                    Throw New DefterException(33, entityIdentifier)
                End If
            End If

            Return False

        Catch ex As Exception
            LinkMessageBox.Show(
                "Bu mali yıl içerisinde son hazırlamış olduğunuz defterlerinizde vergi detayına konu olacak yevmiye hareketlerinin bulunması nedeniyle işletmenizin KDV'ye tabi olma durumunda değişiklik yapamazsınız!" & vbNewLine & vbNewLine & "İşlem Detayı: " & ex.Message,
                Me.Text,
                MessageBoxButtons.OK,
                MessageBoxIcon.Warning,
                MessageBoxDefaultButton.Button1)
            Return True
        End Try
    End Function


#End Region

#Region "SM-SMMM-YMM - Engagement Time Checks"

    ''' <summary>
    ''' Expects exactly three comma-separated parts, with the date in the second. Returns False
    ''' whenever errorMsg ends up non-blank, so callers must pass it in empty, or a stale message
    ''' fails the check.
    ''' </summary>
    Private Function CheckEngagementDate(engagementTypeDescription As String, ByRef errorMsg As String) As Boolean

        Dim content As String() = Split(engagementTypeDescription, ",")
        Dim engagementDate As Date
        Dim selectedPeriodStartDate As Date
        Dim selectedPeriodEndDate As Date
        Dim refineCheckFlag As Boolean
        Dim refineCheckMessage As String

        If (content.Length <> 3) Then
            errorMsg = "SM/SMMM/YMM sözleşme açıklaması bilgisi hatalı, lütfen sözleşme açıklamasını, Sözleşme çeşidi, sözleşme tarihi ve numarası aralarına ',' işareti koyarak giriniz!"
        Else
            ' CDate parses with the current culture and throws if the middle part is not a date;
            ' nothing here catches that.
            engagementDate = CDate(content(1))
            selectedPeriodStartDate = Me.dteFiscalYearStart.DateTime
            selectedPeriodEndDate = Me.dteFiscalYearEnd.DateTime
            refineCheckFlag = False
            refineCheckMessage = ""

            ' After the fiscal start, the date may be neither later than the database's current
            ' time nor later than the fiscal end. On or before the start, only the fiscal-end
            ' limit applies. For example, with a year of 1 Jan–31 Dec and today in June, a
            ' September date fails as lying in the future.
            If engagementDate > selectedPeriodStartDate Then
                If engagementDate > DBUtilities.Now Then
                    refineCheckFlag = True
                    refineCheckMessage = "Yeni Mali Dönem açılışı için Sözleşme Tarihi, bulunduğumuz tarihten ileri bir tarihte gerçekleşmiş olamaz!"
                ElseIf engagementDate > selectedPeriodEndDate Then
                    refineCheckFlag = True
                    refineCheckMessage = "Sözleşme Tarihi, Mali Yıl Bitiş Tarihi'nden daha ileri bir tarih olmamalıdır, sadece daha önceki dönemlerde yapılmış olabilir!"
                End If
            Else
                If engagementDate > selectedPeriodEndDate Then
                    refineCheckFlag = True
                    refineCheckMessage = "Sözleşme Tarihi, Mali Yıl Bitiş Tarihi'nden daha ileri bir tarih olamaz!"
                End If
            End If

            If refineCheckFlag = True Then
                errorMsg = String.Format("SM/SMMM/YMM sözleşme tarihi Mali dönem aralığına uygun değil!" & vbNewLine & "{0}", refineCheckMessage)
            End If
        End If

        If Not String.IsNullOrWhiteSpace(errorMsg) Then Return False

        Return True
    End Function

#End Region

#Region "cboEntityIdentifier/txtSubeKodu_KeyDown"

    ''' <summary>
    ''' Shared by the identifier combo and the branch-code box, and picks the text by control name.
    ''' Any other sender leaves txt empty.
    ''' </summary>
    Private Sub cboEntityIdentifier_KeyDown(sender As Object, e As KeyEventArgs) Handles cboEntityIdentifier.KeyDown,
                                                                                         txtSubeKodu.KeyDown

        Dim txt As String = String.Empty

        Dim ctrl As Control = DirectCast(sender, Control)

        Select Case ctrl.Name
            Case "cboEntityIdentifier"
                txt = cboEntityIdentifier.Text
            Case "txtSubeKodu"
                txt = txtSubeKodu.Text

        End Select

        _nonNumberEntered = False

        ' Flags every key except top-row digits, keypad digits and Backspace.
        If ((e.KeyCode < Keys.D0 OrElse e.KeyCode > Keys.D9)) AndAlso
           ((e.KeyCode < Keys.NumPad0 OrElse e.KeyCode > Keys.NumPad9)) AndAlso
           e.KeyCode <> Keys.Back Then
            _nonNumberEntered = True
        End If

        ' Holding Shift, or already having 11 characters, flags every key except Backspace, so at
        ' most 11 digits can be typed while deletion still works.
        If ModifierKeys = Keys.Shift OrElse txt.Length = 11 Then
            If e.KeyCode <> Keys.Back Then
                _nonNumberEntered = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs after KeyDown for the same keystroke; marking the event handled discards the character,
    ''' so a key flagged in KeyDown never reaches the text.
    ''' </summary>
    Private Sub cboEntityIdentifier_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboEntityIdentifier.KeyPress,
                                                                                                txtSubeKodu.KeyPress
        If _nonNumberEntered = True Then
            e.Handled = True
        End If
    End Sub

#End Region

    Private Sub chkSube_CheckedChanged(sender As Object, e As EventArgs) Handles chkSube.CheckedChanged
        grpSube.Enabled = chkSube.Checked
    End Sub

    Private Sub chkTasfiye_CheckedChanged(sender As Object, e As EventArgs) Handles chkTasfiye.CheckedChanged
        grpTasfiye.Visible = chkTasfiye.Checked
    End Sub

    ''' <summary>
    ''' Same scheme as the identifier fields, but the period key is also allowed and the limit is 64
    ''' characters.
    ''' </summary>
    Private Sub cboBusinessDescription_KeyDown(sender As Object, e As KeyEventArgs) Handles cboBusinessDescription.KeyDown
        Dim txt As String = Me.cboBusinessDescription.Text

        _nonNumberEntered = False

        If ((e.KeyCode < Keys.D0 OrElse e.KeyCode > Keys.D9)) AndAlso
           ((e.KeyCode < Keys.NumPad0 OrElse e.KeyCode > Keys.NumPad9)) AndAlso
           (e.KeyCode <> Keys.Back AndAlso e.KeyCode <> Keys.OemPeriod) Then
            _nonNumberEntered = True
        End If

        If ModifierKeys = Keys.Shift OrElse txt.Length = 64 Then
            If e.KeyCode <> Keys.Back Then
                _nonNumberEntered = True
            End If
        End If

    End Sub

    Private Sub cboBusinessDescription_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboBusinessDescription.KeyPress
        If _nonNumberEntered = True Then
            e.Handled = True
        End If
    End Sub

    Private Sub optTasfiyeOncesi_CheckedChanged(sender As Object, e As EventArgs) Handles optTasfiyeOncesi.CheckedChanged
        Me.lblTasfiyeTarihi.Visible = optTasfiyeOncesi.Checked
        Me.dteTasfiyeTarihi.Visible = optTasfiyeOncesi.Checked
    End Sub

    ''' <summary>
    ''' Reacts only to the liquidation option becoming selected; _loadingData skips the checks while
    ''' stored values are being put back on the form.
    ''' </summary>
    Private Sub optTasfiye_CheckedChanged(sender As Object, e As EventArgs) Handles optTasfiye.CheckedChanged
        Dim dTasfiyeTarihi As glDate

        If optTasfiye.Checked Then
            If _loadingData Then
                Exit Sub
            End If

            ' A read-only fiscal start means e-ledgers already exist for this entity, so the
            ' choice is rejected and the pre-liquidation option is selected again, which also
            ' re-shows the date controls through its own handler.
            If dteFiscalYearStart.ReadOnly Then
                LinkMessageBox.Show(
                    "Tasfiye dönemi, yeni açılmış bir dönem olmalıdır. Bu işletmede daha önceden e-Defter oluşturulmuş, bu nedenle tasfiye dönemi olarak seçilemez!",
                    Me.Text,
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error)
                optTasfiyeOncesi.Checked = True
                Exit Sub
            End If

            dTasfiyeTarihi = ExtensionObject.TasfiyeTarihiGetir(cboEntityIdentifier.Value.ToString)
            If Not dTasfiyeTarihi Is Nothing Then
                ' Compares whole day numbers. For example, a fiscal end at day 45291 and a
                ' liquidation date at day 45200 are 91 days apart, under 365, so the fiscal start
                ' moves to the liquidation date. A gap of 365 days or more leaves the start
                ' unchanged.
                If Int(dteFiscalYearEnd.DateTime.ToOADate) - dTasfiyeTarihi.ToJulian < 365 Then
                    Me.dteFiscalYearStart.DateTime = dTasfiyeTarihi.ToDate
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Only unchecking asks for confirmation. Answering No re-checks the box, which raises this
    ''' event again with Checked true and so passes through silently.
    ''' </summary>
    Private Sub chkKDVyeTabi_CheckedChanged(sender As Object, e As EventArgs) Handles chkKDVyeTabi.CheckedChanged
        If Not chkKDVyeTabi.Checked Then
            If LinkMessageBox.Show(
                    """KDV'ye Tabi"" seçeneğinin değiştirilebilmesi için, bu mali yıl içerisinde son hazırlamış olduğunuz defter dosyalarınızda vergi detayına konu olacak yevmiye hareketleri kontrol edilecektir. Bu işlem defter dosyalarınızın boyut ve sayısına oranla uzun sürebilir. Devam etmek istiyor musunuz?",
                    Me.Text,
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button1) = DialogResult.No Then

                chkKDVyeTabi.Checked = True
                Exit Sub
            End If

        End If

    End Sub
End Class
End Namespace
