' Drives the journal/ledger form: on load it works out the next journal period and the starting
' line number, then loads the journal. Its menu handlers let the user save the journal and ledger
' files or approve the journal. For either action, a handler runs a chain of checks and
' confirmation dialogs in order. Any failed check or "No" answer ends the handler with nothing
' changed. When every check passes, the handler sets _defterStep to the requested step, calls
' bgWorker.RunWorkerAsync and shows a waiting form. Both the save and approve handlers call
' RefreshJournal first, and they rely on the _journalNeedsReload and _ledgerNeedsReload flags that
' the refresh handler also sets.
Imports Infragistics.Win.UltraWinGrid
Imports System.IO
Imports Infragistics.Win
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports System.ComponentModel
Imports System.Threading

Partial Public Class frmJournalLedger
    Inherits System.Windows.Forms.Form

#Region "Controls"
#End Region

#Region "Fields"
#End Region

#Region "Constants"
#End Region

#Region "Form Load"
    Private Sub frmJournal_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Bir önceki açtığı tabı set et
        _tabInitialized = True
        ' A day serial (whole OLE Automation days) marking the end of the last closed journal; the
        ' covered period is derived from it below.
        Dim endLastJournal As Long
        ' A zero serial means no journal has been closed yet, so the fiscal year start is used
        ' instead.
        If Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian = 0 Then
            ' The serial for the 1st of the fiscal-year start month, minus one, is the last day of
            ' the previous month. For example, a fiscal year that starts mid-month M gives the
            ' last day of month M-1. Int truncates the serial to whole days before the
            ' subtraction.
            endLastJournal = CLng(Int(New Date(Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate.Year, Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate.Month, 1).ToOADate())) - 1
        Else
            endLastJournal = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToJulian
            ' The period combo is filled only when an earlier journal exists. When there is none,
            ' the catch block below finds it empty.
            LoadDonemCombo()
        End If

        ' Both ends of the covered period are computed from the same last-journal serial, so they
        ' always describe one period.
        Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(Defter.DefterBasTarih(endLastJournal))
        Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(Defter.DefterBitTarih(endLastJournal))

        Dim dtR As DataRow

        If Not _defterData Is Nothing Then
            If _defterData.Rows.Count > 0 Then
                ' The last row of _defterData is taken as the most recent saved book.
                dtR = _defterData.Rows(_defterData.Rows.Count - 1)
                Dim defterEndDate As Date = Date.FromOADate(CLng(dtR.Item("periodCoveredStart")))
                ' Only the month numbers are compared, even though the local is named as an end
                ' date but is read from periodCoveredStart.
                If defterEndDate.Month = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month Then
                    'aynı periyoddaysak ve daha önceki periyod artmaık ilk eklemeyse
                    If CInt(dtR.Item("divisionMethod")) = Enums.EBookDivisionMethod._1 Then
                        'bolme yontemi bir ise 
                        'Bir önceki aya ait son kayıttan devam et.
                        Generics.JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod._1
                        ' Continues numbering from the previous book's last counter. For example,
                        ' a stored counter of 120 makes this period start at 121. The end counter
                        ' is reset to 0.
                        Generics.JournalObject.Document_Info.LineNumberCounterStart = CInt(dtR.Item("lastJournalLineNumberCounter")) + 1
                        Generics.JournalObject.Document_Info.LineNumberCounterEnd = 0
                    End If
                End If
            End If
        End If

        ' If the computed period fails validation, the handler ends without LoadJournal when the
        ' period combo has entries, and falls back to showing the computed dates and loading
        ' anyway when it is empty.
        Try
            Generics.JournalObject.ValidateJournalPeriod()
            dteBasTar.DateTime = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate
            dteBitTar.DateTime = Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToDate
        Catch ex As Exception
            If cboDefterDonem.Items.Count > 0 Then
                ' Selects the newest period in the combo instead of the computed one.
                cboDefterDonem.SelectedItem = cboDefterDonem.Items(cboDefterDonem.Items.Count - 1)
                If Generics.JournalObject.Period_CreatedVia = Defter.DefterCreatedVia.eDefterCreationPanel Then
                    ' Periods created through the e-Defter creation panel have their menu tools
                    ' disabled here, so they cannot be processed from this form.
                    DisableMenuTools(True)
                End If
                Exit Sub
            Else
                dteBasTar.DateTime = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate
                dteBitTar.DateTime = Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToDate
            End If
        End Try

        LoadJournal()
    End Sub
#End Region

#Region "Form Events"
    Private Sub chkShowInvalidrowsOnly_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkShowInvalidrowsOnly.CheckedChanged
        ' Refreshes only when the form is hosted in a parent form.
        If Me.ParentForm Is Nothing Then Exit Sub
        RefreshData()
    End Sub

    Private Sub frmJournalLedger_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.Shift AndAlso e.KeyCode = Keys.F11 Then
            Exit Sub
        ElseIf e.Control AndAlso e.Shift AndAlso e.KeyCode = Keys.F12 Then
            Exit Sub
        End If
    End Sub

    Private Sub toolRefresh_Click(sender As System.Object, e As System.EventArgs) Handles toolRefresh.Click
        ' Switches to the Journal tab first, so the refresh starts from the journal view.
        If Not IsNothing(tabMain.SelectedTab) AndAlso tabMain.SelectedTab.Key <> Defter.DefterType.Journal.ToString Then
            tabMain.SelectedTab = tabMain.Tabs(Defter.DefterType.Journal.ToString)
        End If
        ' Both flags are set so that RefreshData reloads the journal and the ledger, not just the
        ' visible tab.
        _journalNeedsReload = True
        _ledgerNeedsReload = True
        RefreshData()
    End Sub
#End Region

#Region "BackGroundWorker Events"
    ''' <summary>
    ''' Handles two menu items. At the end, the sender's name decides whether the worker only saves
    ''' or also signs, zips, registers and creates the berat.
    ''' </summary>
    Private Sub mnuToolDefterKaydet_Click(sender As Object, e As EventArgs) Handles mnuToolDefterKaydet.Click, mnuToolDefterKaydetWithTS.Click
        RefreshJournal()
        ' If the ledger belongs to a different document than the freshly refreshed journal, the
        ' ledger is forced to reload so the two files are saved as a matching pair.
        If Generics.JournalObject.Document_Info.DocumentId <> Generics.LedgerObject.Document_Info.DocumentId Then
            _ledgerNeedsReload = True
        End If
        RefreshLedger()

        If String.IsNullOrWhiteSpace(Path.GetDirectoryName(Generics.JournalObject.FileName)) Then
            ' Starts as Cancel, so answering "No" to the prompt is handled the same way as closing
            ' the definitions dialog without OK: a warning and an exit.
            Dim rDiaResult As DialogResult = DialogResult.Cancel

            If Link.Common.Controls.LinkMessageBox.Show(Me, "Dosya Dizin Tanımlamaları yapılmamış!" & vbCrLf & "Şimdi tanımlamak istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim dlgDefinitions As New frmDefinitions
                dlgDefinitions.StartPosition = FormStartPosition.CenterScreen
                dlgDefinitions.ShowInTaskbar = False
                rDiaResult = dlgDefinitions.ShowDialog()
            End If
            If rDiaResult <> DialogResult.OK Then
                Link.Common.Controls.LinkMessageBox.Show(Me, "Dosya Dizin Tanımlamaları yapılmadan e-Defter kaydedilemez!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        End If

        ' An existing berat file for the journal blocks any further save of this book.
        If File.Exists(Generics.JournalObject.BeratName) Then
            Link.Common.Controls.LinkMessageBox.Show(Me, "Yevmiye Defterine ait berat dosyası oluşturulmuş!" & vbCrLf & "Berat dosyası oluşturulan elektronik defter tekrar kaydedilemez!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim strQuestion As String = String.Empty
        ' Collects the descriptions of whichever output files already exist, joined with "ve"
        ' ("and"), so one question can cover both the journal and the ledger.
        If File.Exists(Generics.JournalObject.FileName) Then
            strQuestion &= "'" & Generics.JournalObject.Document_Info.EntriesComment & "' "
        End If
        If File.Exists(Generics.LedgerObject.FileName) Then
            If Not String.IsNullOrEmpty(strQuestion) Then
                strQuestion &= "ve "
            End If
            strQuestion &= "'" & Generics.LedgerObject.Document_Info.EntriesComment & "' "
        End If
        If Not String.IsNullOrEmpty(strQuestion) Then
            If Link.Common.Controls.LinkMessageBox.Show(Me, strQuestion & " oluşturulmuş!" & vbCrLf & "Tekrar oluşturmak istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
        End If

        Try
            ' Books created through the creation panel cannot be saved here. Throwing sends both
            ' the journal check and the ledger check to the single warning in the catch.
            If Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterCreationPanel Then
                Throw New Exception("""" & Generics.JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
            If Generics.LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterCreationPanel Then
                Throw New Exception("""" & Generics.LedgerObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
        Catch ex As Exception
            Link.Common.Controls.LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        ' The sender is cast to ToolStripMenuItem, and its Name is compared to the plain save
        ' item. Any other sender gets the full save, sign, zip, register and berat step.
        If CType(sender, ToolStripMenuItem).Name = "mnuToolDefterKaydet" Then
            _defterStep = Defter.DefterSteps.Journal_Ledger_Save
        Else
            _defterStep = Defter.DefterSteps.Save_Sign_Zip_Register_Journal_Ledger_Berat
        End If

        ' _defterStep is assigned just before the worker starts. The waiting form is shown after
        ' the asynchronous call returns.
        bgWorker.RunWorkerAsync()
        'Ayrı bir thread'de açıldı.
        ShowWaitingForm("Yevmiye ve Kebir Defterleri oluşturuluyor ve imzalanıyor, lütfen bekleyiniz!")
    End Sub

    Private Sub mnuToolDefterOnayla_Click(sender As Object, e As EventArgs) Handles mnuToolDefterOnayla.Click
        RefreshJournal()
        ' If the refresh left the journal still needing a reload, approval stops without a
        ' message.
        If _journalNeedsReload Then Exit Sub

        If Not CheckUserApproval() Then Exit Sub

        ' A currency other than TRY must pass the ISO 4217 check. An invalid code stops approval,
        ' and a valid one needs the user's confirmation.
        If Generics.ExtensionObject.EBookCurrencyCode <> "TRY" Then
            If Not Generics.ExtensionObject.ValidateCurrencyCode(Generics.ExtensionObject.EBookCurrencyCode) Then
                Dim strCurrencyMessage As String = "Defterin tutulacağı döviz cinsi olarak girilen '{0}' değeri ISO 4217 uluslararası para standartlarına uygun değildir." & vbCrLf & "Lütfen sisteminizde defterin tutulacağı döviz cinsi olarak {0} döviz cinsinin ISO 4217 karşılığını tanımlayın!"
                Link.Common.Controls.LinkMessageBox.Show(Me, String.Format(strCurrencyMessage, Generics.ExtensionObject.EBookCurrencyCode), WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                Dim strCurrencyMessage As String = "Defterin tutulacağı döviz cinsi olarak Türk Lirası dışında bir döviz cinsi seçtiniz. Oluşturacağınz defterin döviz cinsi '{0}' olarak verilecektir." & vbCrLf & "Devam etmek istiyor musunuz?"
                If Link.Common.Controls.LinkMessageBox.Show(Me, String.Format(strCurrencyMessage, Generics.ExtensionObject.EBookCurrencyCode), WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Sub
                End If
            End If
        End If

        Try
            ' Unlike the save path, only the journal's creation source is checked here.
            If Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterCreationPanel Then
                Throw New Exception("""" & Generics.JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
        Catch ex As Exception
            Link.Common.Controls.LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        Dim strMessage As String = String.Empty
        Dim iscertCheckOK As Boolean = True

        Try
            ' iscertCheckOK starts as True and is passed to the certificate check. If it comes
            ' back False, approval stops with an expiry error.
            strMessage = Generics.JournalObject.CertificateValidityPeriod(iscertCheckOK)
        Catch ex As Exception
            Link.Common.Controls.LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        If Not iscertCheckOK Then
            Link.Common.Controls.LinkMessageBox.Show(Me, strMessage, "Sertifika Geçerlilik Süresi Dolmuş", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not String.IsNullOrEmpty(strMessage) Then
            ' A returned message containing the fiscal-seal expiry text also blocks approval, even
            ' when the flag stayed True. Any other message is shown only as a warning, and
            ' approval continues.
            If strMessage.IndexOf("Mali mührünüzün imza geçerlilik süresi dolmuştur", 0, StringComparison.InvariantCultureIgnoreCase) >= 0 Then
                Link.Common.Controls.LinkMessageBox.Show(Me, strMessage, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Link.Common.Controls.LinkMessageBox.Show(Me, strMessage, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Try
            Generics.JournalObject.CloudUsage_CrossCheck()
        Catch ex As Exception
            ' A failed cloud storage cross-check does not block approval. The user is asked
            ' whether to continue, with "No" as the default button.
            Dim message = ex.Message & vbCrLf & vbCrLf & "e-Defter Saklama tanımı tamamlanmadan, Saklama Hizmeti aldığınız entegratöre arşiv aktarımı yapılmayacaktır! Onaylama işlemine devam etmek istiyor musunuz?"
            If Link.Common.Controls.LinkMessageBox.Show(Me, message, WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
                Exit Sub
            End If
        End Try

        ' For entities subject to KDV, the tax-detail dialog appears only when the period starts
        ' after the last closed journal and falls in a different year or month. Only a "Yes"
        ' result lets approval continue.
        If Generics.JournalObject.Entity_Information.KDVyeTabi AndAlso Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate > Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToDate Then
            If Not (Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToDate.Year AndAlso Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToDate.Month) Then
                If Generics.JournalObject.VergiDetayHareketiVarMi Then
                    Dim dlgDetays As New frmVergiDetayi
                    dlgDetays.dtVergiDetayi = Generics.JournalObject.GetVergiDetayOnly
                    dlgDetays.StartPosition = FormStartPosition.CenterParent
                    If dlgDetays.ShowDialog(Me) <> Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        Try
            ' For entities not subject to KDV, tax-detail movements are allowed only in one narrow
            ' case, worked out below.
            If Not Generics.JournalObject.Entity_Information.KDVyeTabi Then
                'Vergi Detay Hareketleri kontrol edilecek
                If Generics.JournalObject.VergiDetayHareketiVarMi Then
                    Dim blnKDVkontrol As Boolean = False
                    Dim _dtVergiDetayi As DataTable = Generics.JournalObject.GetVergiDetayOnly

                    Dim dtRowsWTax As DataRow()
                    Dim dtRowsWOtherTaxes As DataRow()
                    ' The check passes only if at least one positive-amount row uses account '391'
                    ' and no positive-amount row uses any other account. Rows on '391' alone pass.
                    ' Any positive row on another account, or no positive '391' row at all, blocks
                    ' approval.
                    dtRowsWTax = _dtVergiDetayi.Select("Amount>0 AND AccountMainID='391'")
                    If dtRowsWTax.Length > 0 Then
                        dtRowsWOtherTaxes = _dtVergiDetayi.Select("Amount>0 AND AccountMainID<>'391'")
                        If dtRowsWOtherTaxes.Length > 0 Then
                            blnKDVkontrol = False
                        Else
                            blnKDVkontrol = True
                        End If
                    Else
                        blnKDVkontrol = False
                    End If

                    If Not blnKDVkontrol Then
                        Link.Common.Controls.LinkMessageBox.Show(Me, "İşletme bilgilerinde kurumunuzun KDV'ye tabii olmadığı belirtilmesine rağmen bu yevmiye döneminde vergi detayına konu olan yevmiye hareketleri bulunmaktadır. İşletme bilgilerinde kurumunuzun KDV'ye tabii olduğunu belirttikten sonra berat oluşturma işlemine devam edebilirsiniz!", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If
                End If

            End If
        Catch ex As Exception
            Link.Common.Controls.LinkMessageBox.Show(Me, "İşletmenizin Vergi Detay hareketleri kontrol edilirken hata oluştu! Hata:" & vbCrLf & ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Try
            ' Approval also requires the record-count check in DefterKayitSayisi_Onayla to return
            ' True. Errors in that check are reported and stop the approval.
            If Not DefterKayitSayisi_Onayla() Then
                Link.Common.Controls.LinkMessageBox.Show(Me, "Defter Kayıt Sayısı kontrolü onaylanmadığından işlem iptal edildi.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
        Catch ex As Exception
            Link.Common.Controls.LinkMessageBox.Show(Me, "Defter Kayıt Sayısı kontrol edilirken hata oluştu! Hata:" & vbCrLf & ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Try
            'Tutar satirindaki kurus hanelerini kontrol et
            Dim intMaxKurusHanesi = 2
            ' Asks for the journal amounts whose fractional part has more digits than
            ' intMaxKurusHanesi, which is 2 here.
            Dim dtDataDecimal As DataTable = Generics.JournalObject.JournalDataDecimal_DiffersInDigits(intMaxKurusHanesi)
            ' Any returned row cancels approval. The offending rows are shown first so the user
            ' can correct them, and no continue option is offered.
            If Not IsNothing(dtDataDecimal) AndAlso dtDataDecimal.Rows.Count > 0 Then
                Dim strMessageDecimalprefix As String
                strMessageDecimalprefix = "Bu ayki yevmiye kayıtlarınıza ait 'Tutar' alanları içerisinde kuruş hanesi '" & intMaxKurusHanesi.ToString & "' den büyük kayıtlar yer almaktadır." & vbCrLf _
                    & "İşleme devam etmek için bu kayıtlardaki kuruş hanelerini '" & intMaxKurusHanesi.ToString & "' ile kısıtlayınız."

                Dim frmDecimals As New frmJournalDataDecimal
                frmDecimals.dtJournalDataDecimal = dtDataDecimal
                frmDecimals.StartPosition = FormStartPosition.CenterParent
                frmDecimals.ShowDialog(Me)

                Link.Common.Controls.LinkMessageBox.Show(Me, "Yevmiye kayıtlarında kuruş hanesi kontrolü sağlanamadığından işlem iptal edildi.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
        Catch ex As Exception
            Link.Common.Controls.LinkMessageBox.Show(Me, "Bu ayki yevmiye kayıtlarınıza ait 'Tutar' alanları içerisinde kuruş haneleri kontrol edilirken hata oluştu! Hata:" & vbCrLf & ex.ToString, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Only after every check above has passed is the approve step set and the worker started.
        _defterStep = Defter.DefterSteps.Journal_Approve
        bgWorker.RunWorkerAsync()
        ShowWaitingForm("Yevmiye Defteri onaylanıyor, lütfen bekleyiniz!")
    End Sub
#End Region

End Class
