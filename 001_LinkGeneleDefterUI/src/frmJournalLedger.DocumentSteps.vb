' Runs the e-ledger steps for the journal and ledger books and the checks and confirmations around
' them: approve, serialize, create and send receipts (berats), query and download, archive, and
' delete. Every step works on the shared Generics.JournalObject and Generics.LedgerObject, usually
' the journal first and then the ledger, and an exception stops the step partway. CreateDocument
' also records the reached step in _defterStep. The Boolean check functions show their own message
' boxes and return False to stop the caller. The delete routine and the report-receipt steps also
' touch the journal's trial balance data.
Imports System.IO
Imports System.Xml
Imports System.Windows.Forms

Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinTree

Imports Link.Common.Admin.Licensing

Imports Link.Common.Controls
Imports Link.Common.Controls.GeneralUtil
Imports Link.Genel.eDefter.Utils.GeneralUtil

Partial Public Class frmJournalLedger
    Inherits Form

#Region "Fields"

    'MAIN WORK FLOW>

    '< MAIN WORK FLOW

    Private Sub ApproveDocument()


        ' Approval first checks the other branches' receipts unless the period is the entity's
        ' last journal month. It then marks the book as made from this screen and approves either
        ' the whole book or only its line-number range.
        Dim strError As String = String.Empty
        Dim retVal As Boolean = False


        'Onay işleminde bir yevmiye defterinin dönemine ait beratın diğer şubelere  göre durumu bilmemiz lazım.
        'Bu sebepten dolayı diğer şubelere ait beratları sorguluyoruz!
        If Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToDate.Year AndAlso Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToDate.Month Then
            ' The period starts in the same year and month as the entity's LastJournalPeriodEnd,
            ' so the branch query is skipped. For example, a start in month 5 of a year whose last
            ' period end is also month 5 of that year.
            retVal = True
        Else
            retVal = False
        End If

        If Not retVal Then
            ' This query takes the year and month of PeriodCoveredEnd, while the check above used
            ' PeriodCoveredStart. On failure, strError is added to the exception text below.
            retVal = Generics.JournalObject.GIBdenSubelerinBeratlariniSorgula(Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToDate.Year, Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToDate.Month, strError, True)
        End If

        If retVal = False Then
            Throw New Exception("Diğer şubelere ait berat sorgulaması başarılı değil! " + strError)
        End If

        ' The book is marked as made via EBook before approval. BeratlariSil relies on this value
        ' and refuses books marked EBookPanel.
        Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.EBook
        ' With no division method the whole book is approved. Otherwise only the entries from
        ' LineNumberCounterStart to LineNumberCounterEnd are approved.
        If Generics.JournalObject.Document_Info.DivisionMethod = Enums.EBookDivisionMethod.None Then
            Generics.JournalObject.Approve()
        Else
            Generics.JournalObject.ApproveByLineNumberCounter(Generics.JournalObject.Document_Info.LineNumberCounterStart, Generics.JournalObject.Document_Info.LineNumberCounterEnd)
        End If

    End Sub

    ''' <summary>
    ''' Serializes the journal and then the ledger, with or without a timestamp. _defterStep is set
    ''' after the journal succeeds and before the ledger is written.
    ''' </summary>
    Private Sub CreateDocument(ByVal useTimeStamp As Boolean)
        If useTimeStamp Then
            Generics.JournalObject.SerializeWithTimeStamp()
            _defterStep = Defter.DefterSteps.CreateDocumentWithTimeStamp
            Generics.LedgerObject.SerializeWithTimeStamp()
        Else
            Generics.JournalObject.Serialize()
            _defterStep = Defter.DefterSteps.CreateDocument
            Generics.LedgerObject.Serialize()
        End If
    End Sub

    ''' <summary>
    ''' The same timestamp choice is passed to both books so their receipts match.
    ''' </summary>
    Private Sub CreateBerat(ByVal useTimeStamp As Boolean)
        Generics.JournalObject.SerializeBerat(useTimeStamp)
        Generics.LedgerObject.SerializeBerat(useTimeStamp)
    End Sub

    ''' <summary>
    ''' The report receipt needs a filled trial balance for the journal period. If the transfer
    ''' returns False, it throws with the start year and month, and neither book's report receipt is
    ''' written.
    ''' </summary>
    Private Sub SerializeDefterRaporBerat(ByVal useTimeStamp As Boolean)
        Dim MizanTamamlandi As Boolean = Generics.JournalObject.FillBalanceTableFromJournalPeriod()
        If Not MizanTamamlandi Then
            Throw New Exception("[ " & Generics.JournalObject.Document_Info.PeriodCoveredStart.Year.ToString & " / " & Generics.JournalObject.Document_Info.PeriodCoveredStart.Month.ToString & " ] Yevmiye Dönemi'ne ait Defter Rapor Beratı oluşturma işlemi öncesi Mizan Aktarım işlemi tamamlanamadı! Lütfen günlük kayıtlarını inceleyin.")
        End If

        Generics.JournalObject.SerializeDefterRaporBerat(useTimeStamp)
        Generics.LedgerObject.SerializeDefterRaporBerat(useTimeStamp)
    End Sub

    ''' <summary>
    ''' Sends the journal receipt and then the ledger receipt. If the journal send throws, the
    ''' ledger is not sent.
    ''' </summary>
    Private Sub PackageAndSendJournalBerat()
        Generics.JournalObject.BeratiGonder()
        Generics.LedgerObject.BeratiGonder()
    End Sub

    Private Sub PackageAndSendDefterRaporBerati()


        ' New journal and ledger objects come from the factory and are passed to the period status
        ' check below, apart from the objects held in Generics.
        Dim dbDefterYevmiye = DefterFactory.CreateJournalObject
        Dim dbDefterKebir = DefterFactory.CreateLedgerObject


        ' The entry comparison and the receipt status check run before either report receipt is
        ' sent. If either throws, nothing is sent.
        Generics.JournalObject.CompareEntryDetailsWith_BalanceSheet_Journal()

        Generics.JournalObject.CheckBeratDurum_ForPeriod(dbDefterYevmiye, dbDefterKebir, Defter.DefterCreatedVia.EBook)


        Generics.JournalObject.EDefterRaporBeratiGonder()
        Generics.LedgerObject.EDefterRaporBeratiGonder()
    End Sub

    Private Sub DefterRaporBeratiSorgula()
        Generics.JournalObject.EDefterRaporBeratiGIBSorgulamasi()
    End Sub

    ''' <summary>
    ''' The report receipt status is queried first. Then the journal and ledger receipts are
    ''' downloaded, each with True.
    ''' </summary>
    Private Sub DownloadBerat()
        DefterRaporBeratiSorgula()
        Generics.JournalObject.BeratiIndir(True)
        Generics.LedgerObject.BeratiIndir(True)
    End Sub

    ''' <summary>
    ''' Archives the journal, then the ledger, then, when
    ''' YevmiyeDonemi_201901_Ve_Sonrasi_DefterRaporuBerati is set, the report receipt. Each False
    ''' result becomes an exception, so later items stay unarchived.
    ''' </summary>
    Private Sub ArchiveDocument(ByVal useTimeStamp As Boolean)

        Dim RetVal As Boolean = False
        'Yevmiye
        RetVal = ValidateAndArchiveBerat(Generics.JournalObject.BeratName, Generics.JournalObject.FileName, useTimeStamp)
        If Not RetVal Then
            ' IIf adds the timestamp phrase to the message only when useTimeStamp is True.
            Throw New Exception("Yevmiye Defter ve beratları " & IIf(useTimeStamp = True, "arşiv zaman damgasıyla ", String.Empty) & "arşivlenirken hata oluştu.")
        End If

        'Kebir

        RetVal = ValidateAndArchiveBerat(Generics.LedgerObject.BeratName, Generics.LedgerObject.FileName, useTimeStamp)
        If Not RetVal Then
            Throw New Exception("Kebir Defter ve beratları " & IIf(useTimeStamp = True, "arşiv zaman damgasıyla ", String.Empty) & "arşivlenirken hata oluştu.")
        End If

        If Generics.JournalObject.YevmiyeDonemi_201901_Ve_Sonrasi_DefterRaporuBerati Then

            'Arşivlemeden önce defterlerimizin bir defa daha denetimden geçmesi gerekiyor...
            Try
                ' If this check throws, the exception is passed on to the caller. The journal and
                ' ledger stay archived, but the report receipt is not archived.
                Generics.JournalObject.CheckBookConsistency_For_CreatePackageSendDownload(False, False, False, False, False, True, 0)
            Catch ex As Exception
                Throw
            End Try

            ' The report receipt is archived only after the consistency check above returns
            ' without throwing.
            RetVal = ValidateAndArchiveDefterRaporBerati(useTimeStamp)
            If Not RetVal Then
                Throw New Exception("Defter Rapor Beratı " & IIf(useTimeStamp = True, "arşiv zaman damgasıyla ", String.Empty) & "arşivlenirken hata oluştu.")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Deletes the trial balance receipt, the balance table records for the period, and each book's
    ''' receipt whose status shows a receipt exists. It then refreshes the caption and raises the
    ''' deleted event, returning True.
    ''' </summary>
    Private Function BeratlariSil() As Boolean

        Try
            Dim Sil As Boolean = False
            ' Books made from the panel screen must be undone there, so the method throws if
            ' either the journal or the ledger carries EBookPanel.
            If Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.EBookPanel OrElse Generics.LedgerObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.EBookPanel Then
                Throw New Exception("""" & Generics.JournalObject.Document_Info.UniqueIDXbrlStr & """ numaralı defter, daha önce e-Defter Oluşturma Paneli ekranından oluşturulduğundan bu işleme ""Yevmiye / Kebir Defteri"" üzerinden devam edilemez. ""E-Defter işlemlerini Geri Al"" ekranını kullanmalısınız.")
            End If

            'Defter Yevmiye
            Select Case Generics.JournalObject.Status
                Case Defter.DefterStatus.BeratOnaylandi, Defter.DefterStatus.BeratHatali, Defter.DefterStatus.BeratHesaplandi, Defter.DefterStatus.BeratYuklemeBekliyor, Defter.DefterStatus.BeratYuklendi, Defter.DefterStatus.BeratSureDoldu, Defter.DefterStatus.BeratRedEdildi
                    Sil = True
            End Select

            Select Case Generics.LedgerObject.Status
                Case Defter.DefterStatus.BeratOnaylandi, Defter.DefterStatus.BeratHatali, Defter.DefterStatus.BeratHesaplandi, Defter.DefterStatus.BeratYuklemeBekliyor, Defter.DefterStatus.BeratYuklendi, Defter.DefterStatus.BeratSureDoldu, Defter.DefterStatus.BeratRedEdildi
                    Sil = True
            End Select

            ' The trial balance receipt and the period's balance table records are deleted
            ' regardless of the book statuses checked around them.
            Generics.JournalObject.TrialBalanceObject.DeleteBerat()
            Generics.JournalObject.DeleteBalanceTableRecordsFromJournalPeriod()

            ' The ledger receipt is deleted first, and only for these statuses, which also include
            ' the system-rejected and downloaded states. A book with any other status keeps its
            ' receipt.
            Select Case Generics.LedgerObject.Status
                Case Defter.DefterStatus.BeratOnaylandi,
                     Defter.DefterStatus.BeratRedEdildi,
                     Defter.DefterStatus.BeratHatali,
                     Defter.DefterStatus.BeratHesaplandi,
                     Defter.DefterStatus.BeratYuklendi,
                     Defter.DefterStatus.BeratYuklemeBekliyor,
                     Defter.DefterStatus.BeratSureDoldu,
                     Defter.DefterStatus.BeratReddedildiSistemReddi,
                     Defter.DefterStatus.BeratIndirildi
                    Generics.LedgerObject.DeleteBerat()
            End Select

            ' The journal uses the same status list as the ledger and is handled after it.
            Select Case Generics.JournalObject.Status
                Case Defter.DefterStatus.BeratOnaylandi,
                     Defter.DefterStatus.BeratRedEdildi,
                     Defter.DefterStatus.BeratHatali,
                     Defter.DefterStatus.BeratHesaplandi,
                     Defter.DefterStatus.BeratYuklendi,
                     Defter.DefterStatus.BeratYuklemeBekliyor,
                     Defter.DefterStatus.BeratSureDoldu,
                     Defter.DefterStatus.BeratReddedildiSistemReddi,
                     Defter.DefterStatus.BeratIndirildi
                    Generics.JournalObject.DeleteBerat()
            End Select


            ' The caption and the deleted event follow only after every delete above has returned.
            ' Any failure reaches the caller as an exception, never as False.
            Me.SetWindowCaption()
            Generics.JournalObject.RaiseEventEBookDeleted()

            BeratlariSil = True
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when the range starts right after the entity's last journal line number
    ''' and ends at the book's current last line number. With a last counter of 120 and
    ''' GetLastLineNumberCounter returning 250, the range 121–250 gives True, while 121–200 or
    ''' 100–250 give False.
    ''' </summary>
    Private Function RangeCoversWholePeriod(ByVal basMaddeNo As Integer, ByVal bitMaddeNo As Integer) As Boolean
        If basMaddeNo <> Generics.JournalObject.Entity_Information.LastJournalLineNumberCounter + 1 Then
            Return False
        End If

        Dim lastlineNumberCounter As Integer = Generics.JournalObject.GetLastLineNumberCounter()

        If lastlineNumberCounter <> bitMaddeNo Then
            Return False
        End If

        Return True
    End Function


    Private Function CheckUserApproval() As Boolean
        ' No header rows means the chosen period has no journal entries, so the empty-book rules
        ' apply. Otherwise only the approval question is asked.
        If Generics.JournalObject.DataSource.Tables("Header").Rows.Count = 0 Then

            Dim periodBegin As Long
            Dim periodEnd As Long

            ' periodBegin is the whole-day OADate number for day 1 of the start month, used as the
            ' Julian value compared with ToJulian below.
            periodBegin = Int(New Date(Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year, Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month, 1).ToOADate)
            ' periodEnd is the value DefterBitTarih gives for the period start, and it serves as
            ' the month's end.
            periodEnd = Defter.DefterBitTarih(Generics.JournalObject.Document_Info.PeriodCoveredStart.ToJulian)

            ' An empty book covering exactly this whole span is refused outright.
            If Generics.JournalObject.Document_Info.PeriodCoveredStart.ToJulian = periodBegin AndAlso Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToJulian = periodEnd Then
                LinkMessageBox.Show(Me, "Yevmiye döneminin bütününü içerecek şekilde boş defter hazırlayamazsınız!", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            ElseIf Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToJulian = Defter.DefterBitTarih(Generics.JournalObject.Document_Info.PeriodCoveredStart.ToJulian - 1) Then
                'tarihleri yedekleyelim
                Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.EBookPanel
                ' The original dates are kept while the range is widened to the whole month, with
                ' CreatedVia temporarily set to EBookPanel, so JournalEntryCount counts the
                ' month's entries.
                Dim orjPeriodBegin As Long = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToJulian
                Dim orjPeriodEnd As Long = Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToJulian

                'tarihleri gün ayına göre setliyoruz
                Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(periodBegin)
                Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(periodEnd)

                ' addEntries is the entry count over the widened month, taken before the dates are
                ' restored.
                Dim addEntries As Integer = Generics.JournalObject.JournalEntryCount

                'tarihleri yedeklerinden geri yükleyelim
                Generics.JournalObject.Document_Info.PeriodCoveredStart = New Defter.glDate(orjPeriodBegin)
                Generics.JournalObject.Document_Info.PeriodCoveredEnd = New Defter.glDate(orjPeriodEnd)
                ' The dates and CreatedVia are put back, so the widened range is used only for
                ' counting.
                Generics.JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.EBook

                ' If the whole month is also empty, preparing this part empty is refused like the
                ' full-period case.
                If addEntries = 0 Then
                    LinkMessageBox.Show(Me, "Yevmiye döneminin bütününü içerecek şekilde boş defter hazırlayamazsınız!", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If

            ' Two confirmations follow, both defaulting to No through Button2. Declining either
            ' returns False.
            Dim message As String = "Seçmiş olduğunuz döneme ait yevmiye kaydı bulunamadı, e-defter boş olarak oluşturulacak! Devam etmek istiyor musunuz?"
            If LinkMessageBox.Show(Me, message, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Return False
            End If
            message = Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("dd/MM/yyyy") & " - " & Generics.JournalObject.Document_Info.PeriodCoveredEnd.ToDate.ToString("dd/MM/yyyy") & " dönemine ait defterleriniz boş olarak hazırlanacaktır. Boş defter hazırlanması, ancak bu dönem içerisinde hiç bir işletme faaliyeti olmadıysa mümkündür. Bundan emin değilseniz lütfen mali müşavirinize başvurunuz!" & vbNewLine & "Dönem içerisinde hiç bir işletme faaliyeti olmadığını ve defterin boş hazırlanacağını onaylıyor musunuz?"
            If LinkMessageBox.Show(Me, message, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Return False
            End If
        Else
            Dim RetVal As Boolean = True
            ' For books subject to VAT (KDVyeTabi), the approval question is asked only when the
            ' period starts in the last journal period's month. Otherwise the method returns True
            ' without asking.
            If Generics.JournalObject.Entity_Information.KDVyeTabi Then
                RetVal = False

                If Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Year = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToDate.Year AndAlso Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.Month = Generics.JournalObject.Entity_Information.LastJournalPeriodEnd.ToDate.Month Then
                    RetVal = True
                Else
                    RetVal = False
                End If

            Else
                RetVal = True
            End If
            If RetVal Then
                ' Books not subject to VAT are always asked. Answering No returns False.
                If LinkMessageBox.Show(Me, "Yevmiye Defterini onaylamak istiyor musunuz?", WINDOW_TEXT, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Yevmiye defteri boş ise, boş deftere ait beratın gönderilmesi için kullanıcı onayı alır.
    ''' </summary>
    Private Function CheckEmptyBooks() As Boolean
        ' {0} is filled with the start month as "MMMM yyyy", so the month name follows the current
        ' culture.
        Dim message As String = "{0} dönemine ait '" & Generics.JournalObject.FileName & "' isimli yevmiye defteriniz boş olarak hazırlanmıştır. Boş deftere ait berat dosyasının GİB'e gönderilmesini onaylıyor musunuz?"
        ' A non-empty book, or a Yes answer, returns True.
        If IsBookEmpty(Generics.JournalObject.FileName) Then
            If LinkMessageBox.Show(Me, String.Format(message, Generics.JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy")), Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fiziksel olarak boş defteri var mı? Var ise true yok ise false döner
    ''' </summary>
    Private Function IsBookEmpty(ByVal bookName As String) As Boolean
        Dim bookFI As New FileInfo(bookName)
        ' Files of 50 × 1024 = 51200 bytes or more count as non-empty without parsing. Only
        ' smaller files are loaded and searched.
        If bookFI.Length < 50 * 1024 Then
            Dim xdoc As XmlDocument = New XmlDocument
            xdoc = Generics.XEEInjectionPrevention(bookName, False)
            Dim xnl As XmlNodeList
            Dim ns As XmlNamespaceManager = New XmlNamespaceManager(xdoc.NameTable)
            ns.AddNamespace("xbrli", "http://www.xbrl.org/2003/instance")
            ns.AddNamespace("gl-cor", "http://www.xbrl.org/int/gl/cor/2006-10-25")
            ' The book is empty when no entryHeader exists under xbrl/accountingEntries, using the
            ' XBRL instance and GL cor namespaces bound above.
            xnl = xdoc.SelectNodes("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:entryHeader", ns)
            If xnl.Count = 0 Then
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Runs four checks in order, and the first failure shows an error and returns False. The
    ''' checks are: the document IDs in the objects, the journal file on disk, the ledger file on
    ''' disk, and the IDs parsed from the two file names.
    ''' </summary>
    Private Function FileNameConsistency() As Boolean
        If Generics.JournalObject.Document_Info.DocumentId <> Generics.LedgerObject.Document_Info.DocumentId Then
            LinkMessageBox.Show(Me, "Oluşturulan defterlerin defter sıra numaraları hatalı üretildiğinden işleme devam edilemiyor. Lütfen sistem yöneticinize başvurunuz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' GetEDefterFileStructure gives each file's existence and the document ID read from its
        ' name. The disk check uses these values instead of the in-memory IDs.
        Dim journalFile As modMain.eDefterFileStructure = modMain.GetEDefterFileStructure(Generics.JournalObject.FileName)
        Dim ledgerFile As modMain.eDefterFileStructure = modMain.GetEDefterFileStructure(Generics.LedgerObject.FileName)

        If Not journalFile.FileExists Then
            LinkMessageBox.Show(Me, """" & Generics.JournalObject.FileName & """ defter dosyası bulunamadığından işleme devam edilemiyor. Lütfen sistem yöneticinize başvurunuz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If Not ledgerFile.FileExists Then
            LinkMessageBox.Show(Me, """" & Generics.LedgerObject.FileName & """ defter dosyası bulunamadığından işleme devam edilemiyor. Lütfen sistem yöneticinize başvurunuz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' The objects may agree while the files on disk do not, so the IDs parsed from the file
        ' names are compared again.
        If journalFile.DocumentID <> ledgerFile.DocumentID Then
            LinkMessageBox.Show(Me, "Oluşturulan fiziksel defterlerin defter sıra numaraları hatalı üretildiğinden işleme devam edilemiyor. Lütfen sistem yöneticinize başvurunuz!", WINDOW_TEXT, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' İstek üzerine Defter Kayıt Sayısını 50000 üzerinde ise uyarı vermesi, onay sorması hususu....
    ''' </summary>
    Private Function DefterKayitSayisi_Onayla() As Boolean
        ' Once the user has accepted a large book, the stored flag makes later calls return True
        ' at once.
        DefterKayitSayisi_Onayla = Generics.MaxJournalRecordCountChecked
        If DefterKayitSayisi_Onayla Then
            Exit Function
        End If
        ' No prompt is shown when the configured maximum is at most 50000. Otherwise the journal's
        ' entry count is compared with 50000.
        If Generics.MaxDefterKayitSayisi <= 50000L Then
            DefterKayitSayisi_Onayla = True
        Else
            Dim yevmiyekayitsayisi As Integer = Generics.JournalObject.JournalEntryCount
            If yevmiyekayitsayisi <= 50000L Then
                DefterKayitSayisi_Onayla = True
            Else
                ' For example, 62000 entries bring two Yes/No prompts, both defaulting to No. Only
                ' two Yes answers return True.
                If LinkMessageBox.Show(Me, "e-Defter Yevmiye Dönemi'nize ait, bir defter içerisinde yer alacak kayıt sayısı [" & yevmiyekayitsayisi.ToString & "] şeklinde olup, bu sayı önerilen [" & 50000L.ToString & "] kaydın üzerindedir." _
                              & vbNewLine & "Bu şartlarda defter boyutunuz büyük olabileceğinden, e-Defter görüntülemede veya e-Defter Saklama'da sorun oluşabilir." _
                              & vbNewLine _
                              & vbNewLine & "İşleme devam etmek istiyor musunuz?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    If LinkMessageBox.Show(Me, "Defter Kayıt Sayısı, önerilen [" & 50000L.ToString & "] değerinin üzerinde olduğundan defter boyutunuz büyük oluşabilir." _
                                        & vbNewLine _
                                        & vbNewLine & "İşleme devam etmek istediğinize emin misiniz?" _
                                        & vbNewLine & "(Mali Dönem boyunca bir daha bir daha uyarılmayacaksınız.)", "UYARI!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        ' Setting the flag stops the warning on later calls, as the second message
                        ' promises.
                        Generics.MaxJournalRecordCountChecked = True
                        DefterKayitSayisi_Onayla = True
                    Else
                        DefterKayitSayisi_Onayla = False
                    End If
                Else
                    DefterKayitSayisi_Onayla = False
                End If
            End If
        End If
    End Function

#End Region

End Class
