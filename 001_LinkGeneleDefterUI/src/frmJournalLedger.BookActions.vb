' Holds the menu handlers that drive the journal (JournalObject) and ledger (LedgerObject) through
' e-Defter work: deleting books and rolling back the journal period approval, creating and signing
' berats, sending them, downloading approved berats, deleting berats, and creating the Defter
' Raporu berat. Each handler first calls RefreshJournal and RefreshLedger so the checks below read
' current status. Any book whose CreatedVia is eDefterPanel is refused with a message. The work
' itself is not done here: the long steps set _defterStep, start bgWorker and show a waiting form,
' while the two delete handlers run synchronously under a wait cursor. Any validation exception is
' caught and shown in a message box, and the handler then stops.
Imports System.ComponentModel
Imports System.IO
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports Link.Genel.eDefter.Utils
Imports Ionic.Zip
Imports Link.Common.Controls
Imports Link.Common.Res

Partial Public Class frmJournalLedger
    Inherits Form


#Region "Defter İşlemleri"

    ''' <summary>
    ''' Deletes the berats, then each book still in eDefterOnay, and finally withdraws the journal
    ''' period approval. It stops quietly when the user answers No or when BeratlariSil returns
    ''' False, so in either case no book is touched.
    ''' </summary>
    Private Sub mnuToolDefterSil_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolDefterSil.Click
        If LinkMessageBox.Show(Me,
                                  "Yevmiye / Kebir / Defter Raporu Beratları ve Defterilerinizi silip yevmiye periyodu onayını geri almak istiyor musunuz?",
                                  WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Return
        End If
        Me.ParentForm.Cursor = Cursors.WaitCursor
        Try
            '===========================================================
            ' - Ledger/Journal/Trial Rapor Beratlarını sil
            ' - Ledger/Journal'ı siliyoruz.
            '===========================================================
            RefreshJournal()
            RefreshLedger()

            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + JournalObject.Document_Info.UniqueIDXbrlStr + _
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " & _
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " & _
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
            If LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + LedgerObject.Document_Info.UniqueIDXbrlStr + _
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " & _
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " & _
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            Dim result As Boolean = False
            result = BeratlariSil()
            If result = False Then
                Me.ParentForm.Cursor = Cursors.Default
                Exit Sub
            End If

            ' Only a ledger in eDefterOnay state is deleted. Setting _ledgerNeedsReload before
            ' RefreshLedger makes the following caption update and the deleted event see the
            ' ledger as it is after the delete.
            If LedgerObject.Status = Defter.DefterStatus.eDefterOnay Then
                LedgerObject.Delete()
                _ledgerNeedsReload = True
                RefreshLedger()
                SetWindowCaption()
                LedgerObject.RaiseEventEBookDeleted()
            End If
            ' The journal gets the same treatment, after the ledger. A book in any other status is
            ' left as it is.
            If JournalObject.Status = Defter.DefterStatus.eDefterOnay Then
                JournalObject.Delete()
                _journalNeedsReload = True
                RefreshJournal()
                SetWindowCaption()
                JournalObject.RaiseEventEBookDeleted()
            End If


            SetWindowCaption()

            ' Runs only when the refreshed journal reports eDefterSilindi. DeleteOnay is called,
            ' then the five LastJournal fields are copied from the journal's entity information to
            ' the ledger's so both books point at the same last journal period. Both books are set
            ' back to eDefter_Olusturuluyor and the period combo is reloaded to match.
            If JournalObject.Status = Defter.DefterStatus.eDefterSilindi Then
                JournalObject.DeleteOnay()
                LedgerObject.Entity_Information.LastJournalPeriodStart = JournalObject.Entity_Information.LastJournalPeriodStart
                LedgerObject.Entity_Information.LastJournalPeriodEnd = JournalObject.Entity_Information.LastJournalPeriodEnd
                LedgerObject.Entity_Information.LastJournalUniqueId = JournalObject.Entity_Information.LastJournalUniqueId
                LedgerObject.Entity_Information.LastJournalLineNumber = JournalObject.Entity_Information.LastJournalLineNumber
                LedgerObject.Entity_Information.LastJournalLineNumberCounter = JournalObject.Entity_Information.LastJournalLineNumberCounter
                JournalObject.SetStatus(Defter.DefterStatus.eDefter_Olusturuluyor)
                LedgerObject.SetStatus(Defter.DefterStatus.eDefter_Olusturuluyor)
                LoadDonemCombo()
                SetWindowCaption()
            End If

            ' This success message appears whenever no exception was raised, including when
            ' neither book was in eDefterOnay and only the berats were removed.
            LinkMessageBox.Show(Me,
                                "Seçmiş olduğunuz döneme ait Yevmiye / Kebir / Defter Raporu Beratları ve " & _
                                "Defterileriniz başarıyla silinerek yine bu döneme ait " & _
                                "yevmiye periyodu onayı geri alındı.",
                                WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Me.ParentForm.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Serves both berat-create menu items. All checks run here on the UI thread; the sender's name
    ''' then decides whether signing uses a timestamp, and the background worker does the signing.
    ''' </summary>
    Private Sub mnuToolBeratKaydet_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolBeratKaydet.Click,
        mnuToolBeratKaydetWithTS.Click

        RefreshJournal()
        RefreshLedger()

        ' Collects the descriptions of the berat files already on disk. For example, if both exist
        ' the prompt reads "'journal comment' ve 'ledger comment' beratı oluşturulmuş!" and asks
        ' whether to create them again. If neither exists, there is no prompt.
        Dim beratList = String.Empty
        If File.Exists(JournalObject.BeratName) Then
            beratList &= "'" & JournalObject.Document_Info.EntriesComment & "' "
        End If
        If File.Exists(LedgerObject.BeratName) Then
            If Not String.IsNullOrEmpty(beratList) Then beratList &= "ve "
            beratList &= "'" & LedgerObject.Document_Info.EntriesComment & "' "
        End If
        If Not String.IsNullOrEmpty(beratList) Then
            If LinkMessageBox.Show(Me, beratList + " beratı oluşturulmuş!" + vbCrLf + _
                                      "Tekrar oluşturmak istiyor musunuz?",
                                      WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Return
            End If
        End If

        ' These two day values are assigned only inside the KDV branch, where they bound the query
        ' for the previous period's tax detail.
        Dim baslangicTarihi As Long
        Dim bitisTarihi As Long
        Try
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + JournalObject.Document_Info.UniqueIDXbrlStr + _
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " & _
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " & _
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
            If LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + LedgerObject.Document_Info.UniqueIDXbrlStr + _
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " & _
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " & _
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            ' Kebirde zaten oluştur butonu disablye olur. Yine de baştan kontrolu koyalım.
            If (JournalObject.Status <> Defter.DefterStatus.eDefterOnay OrElse LedgerObject.Status <> Defter.DefterStatus.eDefterOnay) Then
                ' Worked cases: both books in eDefterOnay passes; a ledger in another state with a
                ' journal in eDefter_XBRL_olusturuldu also passes; a journal in any other status,
                ' with either book not approved, throws. The ledger's own status is never checked
                ' when the journal is in XBRL-created state.
                If (JournalObject.Status <> Defter.DefterStatus.eDefter_XBRL_olusturuldu) Then
                    Throw New Exception("Beratları oluşturmadan önce Yevmiye ve Kebir defterlerini oluşturunuz.")
                End If
            End If

            ' For a KDV-liable entity the tax detail must contain at least one row with Amount>0.
            ' If it does not, the user must confirm twice, and both prompts default to No, before
            ' zero tax detail can go into the berats.
            If JournalObject.Entity_Information.KDVyeTabi Then
                Dim vergiDetayDolu As Boolean = False
                Dim vergiDetayi As DataTable = JournalObject.GetVergiDetayOnly()
                If IsNothing(vergiDetayi) OrElse vergiDetayi.Rows.Count = 0 Then
                    vergiDetayDolu = False
                End If

                ' A null table is replaced by an empty row array so that Select is never called on
                ' Nothing. Example: rows with amounts 0 and 0 give an empty array, so
                ' vergiDetayDolu stays False and the prompts appear.
                Dim vergiDetayAmountlari = If(IsNothing(vergiDetayi), New DataRow() {}, vergiDetayi.Select("Amount>0"))
                If vergiDetayAmountlari.Length > 0 Then
                    vergiDetayDolu = True
                End If

                If vergiDetayDolu = False Then

                    If LinkMessageBox.Show(Me, "İşletme bilgilerinde kurumunuz KDV'ye tabi olarak belirtilmesine rağmen bu yevmiye döneminde vergi detayı sıfır olarak hesaplanmaktadır." +
                                                vbCrLf + vbCrLf +
                                                "Eğer kurumunuz KDV'ye tabi değilse ""Hayır"" tıklayın ve işletme bilgilerinden ""KDV'ye tâbidir"" seçeneğini kaldırdıktan sonra berat oluşturma işlemine devam edin." +
                                                vbCrLf + vbCrLf +
                                                "Eğer kurumunuz KDV'ye tabi ve bu yevmiye döneminde vergi detayına konu olacak herhangi bir yevmiye hareketi yoksa ""Evet"" tıklayarak işleminize devam edebilirsiniz!",
                WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        Return
                    End If


                    ' This second, warning-level confirmation stresses that zero tax detail will
                    ' be reported. A No here also ends the handler without starting the worker.
                    If LinkMessageBox.Show(Me, "Berat dosyalarına vergi detayı sıfır olarak yazılacaktır." + vbCrLf +
                                                "Bu yevmiye döneminde vergi detayına konu olacak herhangi bir yevmiye hareketinin bulunmadığını ve vergi detayının sıfır olarak Gelir İdaresi Başkanlığı'na gönderilmesini onaylıyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        Return
                    End If
                End If

                '2019: Aylık önceki ile kıyaslayacağımız için önceki yevmiye'nin ilk günü ile kontrol edeceğiz.
                '2019 Nisan'da BeratDonemi: 1 Aralık 2018-31 Mart 2019... 1 Aralık 2018 ile kıyaslayım... değiştir 1 Mart'a
                Dim advancedFirstMonthDate As Date = New Date(JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year,
                                                              JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month,
                                                              1)


                ' The start is the first day of the month of the journal's PeriodCoveredStart,
                ' taken as a whole OLE Automation day number. For a period starting 15 March 2019
                ' it is 1 March 2019, which is 43525. The end comes from the journal's last period
                ' start through DefterBitTarih.
                baslangicTarihi = CLng(Int(advancedFirstMonthDate.ToOADate))
                bitisTarihi = Defter.DefterBitTarih(JournalObject.Entity_Information.LastJournalPeriodStart.ToJulian)
                ' The previous period's tax detail movements for that day range are fetched and
                ' compared with the current tax detail. An exception from either call lands in the
                ' Catch below and aborts creation.
                Dim detail As DataSet = JournalObject.CrossCheck_VergiDetayHareketi_IfExist_ForPreviousPeriod(
                    baslangicTarihi, bitisTarihi)

                JournalObject.Compare_PreviousVergiDetayi_With_NextVergiDetayi(detail, vergiDetayi)
            End If
        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End Try

        ' The sender is cast to ToolStripMenuItem. The exact name "mnuToolBeratKaydet" selects
        ' EBerat_Imzalaniyor; any other sender, meaning the WithTS item, selects the timestamped
        ' step.
        If CType(sender, ToolStripMenuItem).Name = "mnuToolBeratKaydet" Then _
            _defterStep = Defter.DefterSteps.EBerat_Imzalaniyor Else _
            _defterStep = Defter.DefterSteps.EBerat_Imzalaniyor_withTS

        ' The worker starts only after every check has passed. The waiting form is shown after the
        ' worker has been started.
        bgWorker.RunWorkerAsync()
        ShowWaitingForm("Yevmiye ve Kebir Defter Beratları oluşturuluyor ve imzalanıyor, lütfen bekleyiniz!")
    End Sub

    ''' <summary>
    ''' Oluştur-Yevmiye/Kebir Beratlarını GİB'e gönder-İndir-Yevmiye/Kebir Beratlarını sil butonlarının
    ''' üçüncüsü. 
    ''' 1'ci adım <see cref="mnuToolBeratKaydet_Click"/>
    ''' Berat dosyası andsave edildikten sonra yapılması gerekenler 
    ''' <see cref="Link.Genel.eDefter.Utils.Journal.CreatePackageSendDownload"/> alt rutinde yapılmıştır.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnuToolBeratGonder_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolBeratGonder.Click
        'Berat klasörü global variable JournalObject.BeratDir ve LedgerDir set

        Try
            ' The berat folders mentioned in the comment above come from JournalObject and
            ' LedgerObject, so both are refreshed before anything reads them.
            RefreshJournal()
            RefreshLedger()
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + JournalObject.Document_Info.UniqueIDXbrlStr + _
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " & _
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " & _
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
            If LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + LedgerObject.Document_Info.UniqueIDXbrlStr + _
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " & _
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " & _
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
            ' Both berat files must already exist on disk. The message names the book and the
            ' missing file name so the user knows which create step to run.
            If Not File.Exists(JournalObject.BeratName) Then
                Throw New Exception(JournalObject.Document_Info.EntriesComment + _
                                    " '" + Path.GetFileName(JournalObject.BeratName) + "' oluşturulmamış!")
            End If
            If Not File.Exists(LedgerObject.BeratName) Then
                Throw New Exception(LedgerObject.Document_Info.EntriesComment + _
                                    " '" + Path.GetFileName(LedgerObject.BeratName) + "' oluşturulmamış!")
            End If

            ' The consistency checks signal failure by throwing, which shows the message and
            ' returns before the worker starts.
            JournalObject.CheckBookConsistency()
            LedgerObject.CheckBookConsistency()

            ' Unlike the checks above, these two return False to stop. They show no message here,
            ' so the user sees only what they display themselves.
            If CheckEmptyBooks() = False Then Exit Sub
            If FileNameConsistency() = False Then Exit Sub
            JournalObject.CrossCheck_BalanceSheetAndJournalEntries(0, 0, 0, 0)
            JournalObject.CheckBookConsistency_For_CreatePackageSendDownload(False, False, True, False, False, False, 0)

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        ' Sending is queued only after every check above has passed.
        _defterStep = Defter.DefterSteps.EBerat_Gönderiliyor
        bgWorker.RunWorkerAsync()
        ShowWaitingForm("Yevmiye ve Kebir Defter Beratları paketlenip GİB'e gönderiliyor, lütfen bekleyiniz!")
    End Sub

    ''' <summary>
    ''' Downloads the GİB-approved berats, but only when both books are in a status reached after
    ''' sending. The expected statuses depend on whether the journal period carries a Defter Raporu
    ''' berat.
    ''' </summary>
    Private Sub mnuToolBeratIndir_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolBeratIndir.Click
        RefreshJournal()
        RefreshLedger()

        Try
            Dim statusMatch As Boolean = False

            'Eğer Yevmiye periyodu 201901 ve sonrası için Defter Raporu Beratı varsa
            If JournalObject.YevmiyeDonemi_201901_Ve_Sonrasi_DefterRaporuBerati Then
                If JournalObject.Status <> Defter.DefterStatus.eBerat_Onaylandi AndAlso
                JournalObject.Status <> Defter.DefterStatus.eBerat_Reddedildi OrElse
                LedgerObject.Status <> Defter.DefterStatus.eBerat_Onaylandi AndAlso
                LedgerObject.Status <> Defter.DefterStatus.eBerat_Reddedildi Then
                    statusMatch = False
                Else
                    statusMatch = True
                End If
            ElseIf JournalObject.Status <> Defter.DefterStatus.eBerat_Gonderildi AndAlso 'YEVMIYE "eDefter_XBRL_oluşturuldu" >> eBerat_Gönderiliyor >> eBerat_Gönderildi
                   JournalObject.Status <> Defter.DefterStatus.eBeratGonderildi_BeratDosyaYuklenmemis OrElse 'YEVMIYE "eDefter_XBRL_oluşturuldu" >> eBerat_Gönderiliyor >> 'Wizard da Berat SAVE edilmiş  >>eBeratGonderildi_BeratYuklendi'
               LedgerObject.Status <> Defter.DefterStatus.eBerat_Gonderildi AndAlso
               LedgerObject.Status <> Defter.DefterStatus.eBeratGonderildi_BeratDosyaYuklenmemis Then
                statusMatch = False
            Else
                statusMatch = True
            End If

            If Not statusMatch Then
                Throw New Exception("Berat dosyalarınız GİB'e gönderilmemiş!")
            End If
            ' Here the CreatedVia checks come after the status check. If both fail, the user sees
            ' the not-sent message first.
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + JournalObject.Document_Info.UniqueIDXbrlStr +
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " &
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " &
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
            If LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + LedgerObject.Document_Info.UniqueIDXbrlStr +
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " &
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " &
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
        Catch ex As Exception
            ' Unlike the other handlers, this one uses the form's Text as the caption and an Error
            ' icon.
            LinkMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        _defterStep = Defter.DefterSteps.EBerat_Indiriliyor
        bgWorker.RunWorkerAsync()
        ShowWaitingForm("GİB onaylı Yevmiye ve Kebir Defter Beratları indiriliyor, lütfen bekleyiniz!")
    End Sub

    ''' <summary>
    ''' Removes only the berats through BeratlariSil. The books and the period approval are left as
    ''' they are, unlike in mnuToolDefterSil.
    ''' </summary>
    Private Sub mnuToolBeratSil_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolBeratSil.Click

        '==============================================================================
        ' 1-Cancel onayını almamıza gerek yok, kullanıcıya sor.  
        ' 2-Kebir durumu Berat Gönderildi ise, sil butonundan sonra berat oluşturulabilsin. Status = eDefterSilindi olacak 
        '   ve ayrıca LastJournalStaru da silelim. 
        '==============================================================================

        If LinkMessageBox.Show(Me, "Seçmiş olduğunuz döneme ait Yevmiye / Kebir Defteri beratlarınızı ve Defter Raporu beratınızı silmek istiyor musunuz?",
            WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Return
        End If

        Me.ParentForm.Cursor = Cursors.WaitCursor

        Try
            RefreshJournal()
            RefreshLedger()

            Dim result As Boolean = False
            result = BeratlariSil()
            If result = False Then
                Me.ParentForm.Cursor = Cursors.Default
                Exit Sub
            End If

            LinkMessageBox.Show(Me, "Seçmiş olduğunuz döneme ait Yevmiye / Kebir Beratlarınız ve Defter Raporu Beratınız başarıyla silinmiştir.",
                WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Me.ParentForm.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Serves both Defter Raporu berat menu items. It checks the trial balance berat and the book
    ''' states, then queues signing with or without a timestamp.
    ''' </summary>
    Private Sub mnuToolDefterRaporBeratiKaydet_Click(sender As System.Object, e As System.EventArgs) Handles mnuToolDefterRaporBeratiKaydet.Click,
        mnuToolDefterRaporBeratiKaydetWithTS.Click

        RefreshJournal()
        RefreshLedger()

        Dim defterList = String.Empty
        ' Only the trial balance berat's file is checked for an existing copy. The journal and
        ' ledger berat files play no part in this prompt.
        If File.Exists(JournalObject.TrialBalanceObject.BeratName) Then
            defterList += "'" & JournalObject.TrialBalanceObject.Document_Info.EntriesComment & "' "
        End If

        If Not String.IsNullOrEmpty(defterList) Then
            If LinkMessageBox.Show(Me, defterList + " beratı oluşturulmuş!" + vbCrLf + _
                                      "Tekrar oluşturmak istiyor musunuz?",
                                      WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Return
            End If
        End If

        Try
            If JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + JournalObject.Document_Info.UniqueIDXbrlStr + _
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " & _
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " & _
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If
            If LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.eDefterPanel Then
                Throw New Exception("""" + LedgerObject.Document_Info.UniqueIDXbrlStr + _
                                    """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından " & _
                                    "oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam " & _
                                    "edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If


            'Yevmiye ve Kebirin imzalı halini sonradan eklerken imzalı olarak ta işaretlemedik. sonradan eklendi.
            'kendi imzasını attı emin olmadan. sadece imzalı olarak yapıştırdı.


            If (JournalObject.Status <> Defter.DefterStatus.eDefter_XBRL_olusturuldu OrElse LedgerObject.Status <> Defter.DefterStatus.eDefter_XBRL_olusturuldu) Then
                ' Passes when both books are in eDefter_XBRL_olusturuldu. Otherwise the journal
                ' alone decides: eDefter_XBRL_olusturuldu or eDefterImzaHatali is accepted, so a
                ' journal with eDefterImzaHatali passes whatever the ledger's status.
                If (JournalObject.Status <> Defter.DefterStatus.eDefter_XBRL_olusturuldu) AndAlso
                    JournalObject.Status <> Defter.DefterStatus.eDefterImzaHatali Then
                    Throw New Exception("Defter Rapor Beratı oluşturmadan önce Yevmiye ve Kebir defterlerini oluşturunuz.")
                End If
            End If


            '============================================================
            ' - Sadece yevmiye ve kebir tamam ise Defter Report Bearatına
            '   bakıyoruz. Yevmiye "eDefter Onay" gibi bir durumda ise 
            '   mali mizan özeti boş olacaktır. Bu durumda sadece berat dosyalarını göndermek amaçlandığından 
            '   Defter Rapor beratı imzalamanıza gerek yok. 
            ' - Yeni mizan özeti oluşturup yevmiye ve kebirin imzalı halini kullanır ve defter raporunu oluştururuz.
            '============================================================
            JournalObject.CheckBookConsistency_For_CreatePackageSendDownload(False, True, False, False, False, False,
                                                                 JournalObject.GetLastLineNumberCounterOfPeriod())

        Catch ex As Exception
            LinkMessageBox.Show(Me, ex.Message, WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try

        ' As in the berat handler, the exact name "mnuToolDefterRaporBeratiKaydet" selects the
        ' step without a timestamp, and the WithTS item selects the timestamped one.
        If CType(sender, ToolStripMenuItem).Name = "mnuToolDefterRaporBeratiKaydet" Then _
            _defterStep = Defter.DefterSteps.MizanOzetiImzali_DefterRaporuBeratiImzalaniyor Else _
            _defterStep = Defter.DefterSteps.MizanOzetiImzali_DefterRaporuBeratiImzalaniyor_withTS

        ' The worker prepares the trial balance summary and signs the report berat. This method
        ' returns right after showing the waiting form.
        bgWorker.RunWorkerAsync()
        ShowWaitingForm("İmzalanan defterlere ilişkin Mizan Özeti hazırlanarak Defter Rapor Beratı oluşturuluyor ve imzalanıyor, lütfen bekleyiniz!")
    End Sub

#End Region


End Class
