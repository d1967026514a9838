' Pre-approval checks for one monthly e-ledger period live in this part of the form. Yevmiye and
' Kebir rows in documentInformation are read through MuhasebeDal_Helper and compared pair by pair,
' and journal data is checked through JournalObject. The deeper checks throw DefterException, and
' thin wrappers catch it, report it through ShowMessage and return False. Other checks return a
' Boolean or ask the user directly. Queries share the MuhasebeDal_Helper.Parameters collection,
' set by key just before each call. _periodYear and _periodMonth select the period, and
' MaxJournalRecordCountChecked remembers a confirmed size warning.
Imports System.IO
Imports System.IO.File
Imports ExcelLibrary.SpreadSheet
Imports ExcelLibrary.BinaryDrawingFormat
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Imports Infragistics.Win.Printing
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinTree

Imports HtmlAgilityPack
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml
Imports System.Xml.Serialization
Imports Infragistics.Win
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography

Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.Utils.Generics
Imports Link.Common.Data
Imports Link.Common.Controls
Imports Microsoft.VisualBasic


Imports Link.Common.Admin
Imports System.Web
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Channels
Imports Infragistics.Win.UltraWinEditors.Design
Imports Infragistics.Win.UltraWinTabControl
Imports eIslemTipi = Link.Genel.eDefter.Utils.Defter.eIslemTipi
Imports DefterBilgi = Link.Genel.eDefter.Utils.Defter.DefterBilgi
Imports SignatureProperty = Link.Genel.eDefter.Utils.Defter.SignatureProperty

Imports eDefterSignatureWorker = Link.Genel.eDefter.Journal.eDefterSignatureWorker

Partial Public Class frmDefterWorkFlow
    Inherits System.Windows.Forms.Form

#Region "Onaylama Fonksiyonları"
    ''' <summary> 
    ''' Documentİnformation tablosuna parça defteri oluşturulmuş mu 
    ''' </summary>
    ''' <param name="batchID"></param>
    ''' <param name="journalInfo"></param>
    ''' <returns></returns>
    Private Function LedgerDocumentCreated(ByVal batchID As String, ByVal journalInfo As DataRow) As Boolean
        ' Builds the matching Kebir key by swapping the first three characters for "KEB", e.g.
        ' "YEV2019000003" becomes "KEB2019000003"; an ID shorter than three characters makes
        ' Substring throw.
        Dim uniqueID As String = "KEB" + journalInfo("uniqueID").ToString.Substring(3)

        MuhasebeDal_Helper.Parameters("batchID") = batchID
        MuhasebeDal_Helper.Parameters("uniqueID") = uniqueID
        ' Counts documentInformation rows for this batch and derived key; a Nothing result is read
        ' as zero rows.
        Dim result As Object = MuhasebeDal_Helper.ExecuteScalar("SELECT COUNT(*) FROM documentInformation WHERE batchID=@batchID AND uniqueID=@uniqueID")
        Dim rowCount As Integer = 0
        If Not IsNothing(result) Then rowCount = CInt(result)

        ' True as soon as at least one matching row exists.
        If rowCount > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Expects the layout prefix(3) + year(4) + number, e.g. "YEV2019000003" gives year 2019 and
    ''' document 3. It returns the highest lastJournalLineNumberCounter stored for the previous
    ''' document, so numbering can continue from it.
    ''' </summary>
    Private Function GetFirstLineNumberCounterOfDocument(ByVal uniqueId As String) As Integer
        'local variables
        'statements
        Dim documentNumber = CInt(uniqueId.Substring(7))
        Dim year = CInt(uniqueId.Substring(3, 4))
        ' The first document of a year has no predecessor, so counting starts at 0 without
        ' querying.
        If documentNumber = 1 Then
            Return 0
        End If

        Dim prevDocumentNumber = (documentNumber - 1).ToString()
        ' Left-pads the previous number to six digits, e.g. 3 gives "YEV2019%000002". The % lets
        ' LIKE match any characters between year and number. The padding assumes the previous
        ' number has at most six digits.
        Dim prevUniqueId As String = "YEV" & year.ToString() & "%" & New String("0"c, 6 - prevDocumentNumber.Length) & prevDocumentNumber
        MuhasebeDal_Helper.Parameters("uniqueID") = prevUniqueId
        Dim commandText As String = "SELECT MAX(lastJournalLineNumberCounter) FROM documentInformation WHERE uniqueID LIKE @uniqueID"
        ' When the entity works with batch IDs, only rows of the current batch count.
        If EntityUsesBatchID Then
            MuhasebeDal_Helper.Parameters("batchID") = JournalObject.Entity_Information.BatchID
            commandText += " AND batchID=@batchID"
        End If

        ' Grouping gives one maximum per matching uniqueID, and descending order puts the highest
        ' uniqueID first, which is the value ExecuteScalar picks up.
        commandText += " GROUP BY uniqueID "
        commandText += " ORDER BY uniqueID DESC"
        Dim result As Object = MuhasebeDal_Helper.ExecuteScalar(commandText)
        Dim prevLineCounter As Integer = 0
        ' No matching rows leaves the counter at 0.
        If Not IsNothing(result) Then prevLineCounter = CInt(result)
        Return prevLineCounter
    End Function

    ''' <summary>
    ''' Oluşturulan çıktı klasöründeki dosya isimlerini kontrol eder 
    ''' </summary>
    ''' <returns></returns>
    Private Function FileNameConsistency(ByVal ExceptionType As Utils.DefterExceptions, ByVal eBookStatuses As Defter.DefterStatus()) As Boolean
        ' isOK stays True, so the result depends only on whether ControlFileName throws. Any
        ' exception is shown and turns into False.
        Try
            'local variables
            Dim isOK As Boolean = True

            'statements
            ControlFileName(ExceptionType, eBookStatuses)

            Return isOK
        Catch ex As Exception
            ShowMessage(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Oluşturulan çıktı klasöründeki dosya isimlerini kontrol eder 
    ''' </summary>
    Private Sub ControlFileName(ByVal ExceptionType As Utils.DefterExceptions, ByVal eBookStatuses As Defter.DefterStatus())
        'local variables
        Dim yevmiyeDT As DataTable = GetDocumentInfoData(Defter.DefterType.Yevmiye.ToString(), eBookStatuses)
        ' Both lists come from GetDocumentInfoData ordered by uniqueID, so row i of each list is
        ' treated as the same part number.
        Dim kebirDT As DataTable = GetDocumentInfoData(Defter.DefterType.Kebir.ToString(), eBookStatuses)
        Dim kebirInfo As DataRow = Nothing
        Dim yevmiyeInfo As DataRow = Nothing
        Dim kebirEFileStructure As eDefterFileStructure
        Dim yevmiyeEFileStructure As eDefterFileStructure
        Dim kebirDocId As Integer
        Dim yevmiyeDocId As Integer
        Dim kebirFullPath As String = String.Empty
        Dim yevmiyeFullPath As String = String.Empty
        kebirDocId = -1
        yevmiyeDocId = -1
        kebirEFileStructure = Nothing
        yevmiyeEFileStructure = Nothing

        'statements
        If yevmiyeDT.Rows.Count <> kebirDT.Rows.Count Then
            Throw New DefterException(ExceptionType, "Döneme ait kebir ve yevmiye defter sayıları eşit değil, işleme devam edilemiyor!")
        End If

        ' With zero rows there is nothing to approve, so the period is rejected.
        If yevmiyeDT.Rows.Count = 0 Then
            Throw New DefterException(ExceptionType, "Döneme ait kebir ve yevmiye defterleri oluşturulmamış, işleme devam edilemiyor!")
        End If

        Dim tt As Integer = 0
        For i As Integer = tt To yevmiyeDT.Rows.Count - 1
            yevmiyeInfo = yevmiyeDT.Rows(i)
            kebirInfo = kebirDT.Rows(i)
            yevmiyeFullPath = IO.Path.Combine(yevmiyeInfo("documentPath").ToString(), yevmiyeInfo("documentName").ToString())
            kebirFullPath = IO.Path.Combine(kebirInfo("documentPath").ToString(), kebirInfo("documentName").ToString())

            ' documentId is converted implicitly to Integer. DB rows with equal position must
            ' carry the same part number.
            yevmiyeDocId = yevmiyeInfo("documentId")
            kebirDocId = kebirInfo("documentId")

            If yevmiyeDocId <> kebirDocId Then Throw New DefterException(ExceptionType, "Oluşturulan defterlerin defter sıra numaraları hatalı üretildiğinden işleme devam edilemiyor. Lütfen sistem yöneticinize başvurunuz!")

            ' Both physical files are examined. Each must exist, and the DocumentID read from each
            ' structure must agree as well as the DB values.
            yevmiyeEFileStructure = GetEDefterFileStructure(yevmiyeFullPath)
            kebirEFileStructure = GetEDefterFileStructure(kebirFullPath)
            If yevmiyeEFileStructure.FileExists = False Then Throw New DefterException(ExceptionType, """" & yevmiyeFullPath & """ defter dosyası bulunamadığından işleme devam edilemiyor. Lütfen sistem yöneticinize başvurunuz!")
            If kebirEFileStructure.FileExists = False Then Throw New DefterException(ExceptionType, """" & kebirFullPath & """ defter dosyası bulunamadığından işleme devam edilemiyor. Lütfen sistem yöneticinize başvurunuz!")
            If yevmiyeEFileStructure.DocumentID <> kebirEFileStructure.DocumentID Then Throw New DefterException(ExceptionType, "Oluşturulan fiziksel defterlerin defter sıra numaraları hatalı üretildiğinden işleme devam edilemiyor. Lütfen sistem yöneticinize başvurunuz!")
        Next

    End Sub

#End Region
#Region "Onaylanacak Defterdeki Bilgi Tutarlılıklarının Denetimi"
    ''' <summary>
    ''' Oluşturulan çıktı klasöründeki dosya isimlerini kontrol eder 
    ''' </summary>
    ''' <returns></returns>
    Private Function CheckBookConsistency() As Boolean
        Try
            ' Any DefterException from ControlDocumentId becomes a message and a False result.
            ControlDocumentId()

            Return True
        Catch ex As Exception
            ShowMessage(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Function CrossCheck_BalanceSheetAndJournalEntries() As Boolean
        Try
            ' Four zero decimals are passed to the journal object's cross-check. A failure there
            ' surfaces only as an exception, which is shown and turned into False.
            JournalObject.CrossCheck_BalanceSheetAndJournalEntries(0D, 0D, 0D, 0D)
            Return True
        Catch ex As Exception
            ShowMessage(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same pairing as ControlFileName but stricter. It checks DB IDs, consecutiveness and the
    ''' number embedded in the file names, and every failure uses error code 25.
    ''' </summary>
    Private Sub ControlDocumentId()
        'local variables
        Dim eBookStatuses As Defter.DefterStatus() = Nothing
        Dim yevmiyeDT As DataTable
        Dim kebirDT As DataTable
        Dim kebirInfo As DataRow
        Dim yevmiyeInfo As DataRow
        Dim kebirDocId As Integer
        Dim yevmiyeDocId As Integer
        Dim eFileArr() As String
        Dim yevmiyeFileName As String
        Dim kebirFileName As String
        Dim entityInfo As DataRow
        Dim currentDefterNumarasi As Integer
        Dim isTekDefter As Boolean

        'statements
        If YevmiyeDonemi_201901_Ve_Sonrasi_Mi(_periodYear, _periodMonth) Then
            eBookStatuses = New Defter.DefterStatus() {Defter.DefterStatus.Onaylandi, Defter.DefterStatus.Olusturuldu, Defter.DefterStatus.BeratGonderildi, Defter.DefterStatus.BeratGonderiminde, Defter.DefterStatus.GonderildiDogrulaniyor, Defter.DefterStatus.GonderildiOnaylandi, Defter.DefterStatus.Iptal}
        Else
            eBookStatuses = New Defter.DefterStatus() {Defter.DefterStatus.Onaylandi, Defter.DefterStatus.Olusturuldu, Defter.DefterStatus.BeratGonderildi, Defter.DefterStatus.BeratGonderiminde, Defter.DefterStatus.Iptal}
        End If
        yevmiyeDT = GetDocumentInfoData(Defter.DefterType.Yevmiye.ToString(), eBookStatuses)
        kebirDT = GetDocumentInfoData(Defter.DefterType.Kebir.ToString(), eBookStatuses)
        entityInfo = GetEntityInfo()
        currentDefterNumarasi = -1
        ' Entity info is required before any book comparison.
        If entityInfo Is Nothing Then Throw New DefterException(25, "İşletme bilgileri alınamadı, berat gönderilemiyor!")

        If yevmiyeDT.Rows.Count <> kebirDT.Rows.Count Then Throw New DefterException(25, "Döneme ait kebir ve yevmiye defter sayıları eşit değil, berat gönderilemiyor!")
        If yevmiyeDT.Rows.Count = 0 Then Throw New DefterException(25, "Döneme ait kebir ve yevmiye defterleri oluşturulmamış, berat gönderilemiyor!")

        For i As Integer = 0 To yevmiyeDT.Rows.Count - 1
            yevmiyeInfo = yevmiyeDT.Rows(i)
            kebirInfo = kebirDT.Rows(i)
            yevmiyeDocId = yevmiyeInfo("documentId")
            kebirDocId = kebirInfo("documentId")

            If yevmiyeDocId <> kebirDocId Then Throw New DefterException(25, "Döneme ait kebir ve yevmiye defter sıra numaraları birbiriyle uyumlu değil, berat gönderilemiyor!")
            ' The first row sets the baseline, and each later ID must be exactly one higher. IDs
            ' 0,1,2 pass, while 0,2 fails on the second row.
            If currentDefterNumarasi >= 0 AndAlso currentDefterNumarasi + 1 <> yevmiyeDocId Then Throw New DefterException(25, "Döneme ait kebir ve yevmiye defter sıra numaraları ardışık olarak verilmemiş, berat gönderilemiyor!")
            currentDefterNumarasi = yevmiyeDocId

            ' The file name without extension is split on "-", and the fourth field (index 3) is
            ' the part number. A name with fewer than four fields makes the index throw.
            eFileArr = Split(IO.Path.GetFileNameWithoutExtension(yevmiyeInfo("documentName").ToString()), "-")
            yevmiyeFileName = eFileArr(3)
            eFileArr = Split(IO.Path.GetFileNameWithoutExtension(kebirInfo("documentName").ToString()), "-")
            kebirFileName = eFileArr(3)

            If yevmiyeFileName <> kebirFileName Then Throw New DefterException(25, "Döneme ait kebir ve yevmiye defter sıra numaraları birbiriyle uyumlu değil, berat gönderilemiyor!")

            ' A single-part book must be numbered zero. "000000" converts to 0 and passes, while
            ' "000001" is rejected.
            If yevmiyeDT.Rows.Count = 1 Then
                isTekDefter = True
                If CInt(yevmiyeFileName) > 0 Then
                    If isTekDefter Then Throw New DefterException(25, "Döneme ait kebir ve yevmiye defteri tek parça olarak gönderiliyorsa, defter sıra numarası '000000' olmalıdır!")
                End If
            End If
            ' The numeric file part must equal the DB documentId. A file part "000002" with
            ' documentId 2 passes.
            If CInt(yevmiyeFileName) <> currentDefterNumarasi Then Throw New DefterException(25, "Döneme ait defter sıra numaraları uyumsuz, berat gönderilemiyor!")
        Next

    End Sub

#End Region

    Private Function GetDocumentInfoData(ByVal entriesType As String, ByVal eBookStatuses As Defter.DefterStatus()) As DataTable
        'local variables
        Dim startDate As Defter.glDate
        Dim endDate As Defter.glDate
        Dim today As Date
        Dim monthFirstDay As Date
        Dim sql As String

        'statements
        monthFirstDay = New Date(_periodYear, _periodMonth, 1)
        today = monthFirstDay
        Dim monthLastDayOverdue As Long = CLng(Int(today.ToOADate) - 1)
        startDate = New Defter.glDate(Defter.DefterBasTarih(monthLastDayOverdue))
        endDate = New Defter.glDate(Defter.DefterBitTarih(monthLastDayOverdue))

        ' Only rows whose covered period lies wholly inside the range match, and the dates are
        ' compared in their Julian form.
        sql = "SELECT * FROM documentInformation WHERE periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd "
        MuhasebeDal_Helper.Parameters("periodCoveredStart") = startDate.ToJulian
        MuhasebeDal_Helper.Parameters("periodCoveredEnd") = endDate.ToJulian

        ' An empty or Nothing type means all entry types are returned.
        If Not String.IsNullOrEmpty(entriesType) Then
            MuhasebeDal_Helper.Parameters("entriesType") = entriesType
            sql += "AND entriesType=@entriesType "
        End If

        If Not IsNothing(eBookStatuses) AndAlso eBookStatuses.Length > 0 Then
            'local variables
            Dim whereClauseStatus As String
            whereClauseStatus = String.Empty

            ' Unkown is skipped, and every other status gets its own named parameter. {Onaylandi,
            ' Iptal} yields "documentStatus IN (@documentStatus_Onaylandi,@documentStatus_Iptal)".
            ' A duplicate status reuses the same parameter key and repeats it in the list.
            For Each status As Defter.DefterStatus In eBookStatuses
                If status <> Defter.DefterStatus.Unkown Then
                    If Not String.IsNullOrEmpty(whereClauseStatus) Then
                        whereClauseStatus += ","
                    End If

                    MuhasebeDal_Helper.Parameters("documentStatus_" & status.ToString()) = status
                    whereClauseStatus += "@documentStatus_" & status.ToString()
                End If
            Next

            ' If the array held only Unkown, no status filter is added at all.
            If Not String.IsNullOrEmpty(whereClauseStatus) Then
                sql += "AND documentStatus IN (" & whereClauseStatus & ") "
            End If
        End If

        ' Ordering by uniqueID is what lets callers pair Yevmiye and Kebir rows by index.
        sql += "ORDER BY uniqueID"
        Return MuhasebeDal_Helper.ExecuteDataTable(sql, "documentInformation")
    End Function

    ''' <summary>
    ''' In silent mode nothing is shown. An Error icon logs as Err and anything else logs as Info,
    ''' and the call returns No. Callers that proceed only on Yes therefore take the declining path
    ''' when silent.
    ''' </summary>
    Private Function ShowMessage(ByVal text As String, caption As String, buttons As MessageBoxButtons, Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal defaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1) As System.Windows.Forms.DialogResult
        If RunSilent Then
            Dim logType As Enums.LogType = Enums.LogType.Info
            If icon = MessageBoxIcon.Error Then
                logType = Enums.LogType.Err
            End If
            WriteLog(text, logType)
            Return System.Windows.Forms.DialogResult.No
        Else
            Return LinkMessageBox.Show(Me, text, caption, buttons, icon, defaultButton)
        End If
    End Function

    Private Function CheckRowCounts() As Boolean
        'local variables
        Dim message As String
        Dim count As Integer = 0

        'statements
        Try
            ' CreatedVia is set to DefterModulu before counting entries.
            JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.DefterModulu 'defterolusturma modulunden
            count = JournalObject.JournalEntryCount()
            ' An empty period cannot produce a book, so zero entries is an error just as a failed
            ' count is.
            If count = 0 Then
                message = "İşletmenizin " & JournalObject.Document_Info.PeriodCoveredStart.ToDate.ToString("MMMM yyyy") & " dönemine ait yevmiye kaydı bulunamadı, yevmiye döneminin bütününü içerecek şekilde boş defter hazırlayamazsınız!"
                ShowMessage(message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            ShowMessage("JournalEntries tablosundaki kayıtları sayma işleminde hata oluştu! Hata:" & vbNewLine & ex.ToString, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function

    Private Function YevmiyeKebirEkraniCalismaKontrolu() As Boolean
        Dim result As Boolean = True
        ' Uses the overload that also takes the current batch ID and passes no status filter, so
        ' Yevmiye rows of every status are considered.
        Dim yevmiyeDt As DataTable = Me.GetDocumentInfoData(JournalObject.Entity_Information.BatchID, Defter.DefterType.Yevmiye.ToString(), Nothing)

        ' No existing books means nothing conflicts, so the check passes.
        If IsNothing(yevmiyeDt) OrElse yevmiyeDt.Rows.Count = 0 Then Return result

        For Each row As DataRow In yevmiyeDt.Rows
            Dim nCreatedVia As Defter.DefterCreatedVia = CInt(row("createdVia"))
            ' One row created by anything other than DefterModulu is enough to fail the check.
            If nCreatedVia <> Defter.DefterCreatedVia.DefterModulu Then
                result = False
                Exit For
            End If
        Next

        Return result
    End Function


    Private Function KDVyeTabiIsletmenin_VergiDetayHareketlerini_Onayla() As Boolean
        'local variables
        'statements
        Try
            JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.DefterModulu 'defterolusturma modulunden

            ' Only entities marked KDVyeTabi that actually have tax detail rows reach the dialog.
            ' All others pass immediately.
            If Not JournalObject.Entity_Information.KDVyeTabi Then Return True

            If JournalObject.VergiDetayHareketiVarMi() = False Then Return True

            Dim fVergiDetay As New frmVergiDetayi()

            fVergiDetay.dtVergiDetayi = JournalObject.GetVergiDetayOnly()
            fVergiDetay.StartPosition = FormStartPosition.CenterParent

            ' The user must confirm the listed tax details with Yes. Any other dialog result stops
            ' approval.
            If fVergiDetay.ShowDialog(Me) <> Windows.Forms.DialogResult.Yes Then Return False

        Catch ex As Exception
            ShowMessage("İşletmenizin Vergi Detay hareketleri kontrol edilirken hata oluştu! Hata:" & vbNewLine & ex.ToString, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return True
    End Function

    Private Function DefterKayitSayisi_Onayla() As Boolean
        'local variables
        Dim MaxCountReached As Boolean

        'statements
        MaxCountReached = MaxJournalRecordCountChecked
        ' Once the user has confirmed the size warning, later calls return True without counting.
        If MaxCountReached Then Return MaxCountReached

        Try
            ' A configured maximum of 50000 or less skips the count entirely.
            If MaxDefterKayitSayisi <= 50000 Then Return True

            Dim nKayitSayisi As Integer = JournalObject.JournalEntryCount()

            If nKayitSayisi <= 50000 Then Return True

            ' These prompts call LinkMessageBox directly, so they appear even when RunSilent is
            ' set. With 60000 entries the user must answer Yes twice, and No is the default both
            ' times.
            Dim resultUyari As Windows.Forms.DialogResult = LinkMessageBox.Show(Me, "e-Defter Yevmiye Dönemi'nize ait, bir defter içerisinde yer alacak kayıt sayısı [" & nKayitSayisi.ToString() & "] şeklinde olup, bu sayı önerilen [" & 50000L.ToString() & "] kaydın üzerindedir." & vbNewLine & "Bu şartlarda defter boyutunuz büyük olabileceğinden, e-Defter görüntülemede veya e-Defter Saklama'da sorun oluşabilir." & vbNewLine & vbNewLine & "İşleme devam etmek istiyor musunuz?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If resultUyari <> Windows.Forms.DialogResult.Yes Then Return False

            resultUyari = LinkMessageBox.Show(Me, "Defter Kayıt Sayısı, önerilen [" & 50000L.ToString() & "] değerinin üzerinde olduğundan defter boyutunuz büyük oluşabilir." & vbNewLine & vbNewLine & "İşleme devam etmek istediğinize emin misiniz?" & vbNewLine & "(Mali Dönem boyunca bir daha bir daha uyarılmayacaksınız.)", "UYARI!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

            If resultUyari <> Windows.Forms.DialogResult.Yes Then Return False
            ' Remembering the confirmation suppresses the warning for later checks.
            MaxJournalRecordCountChecked = True

            Return True
        Catch ex As Exception
            ShowMessage("Defter Kayıt Sayısı kontrol edilirken hata oluştu! Hata:" & vbNewLine & ex.ToString, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True means that amounts with more than iDigitsInDecimal decimal places were found and listed
    ''' in frmJournalDataDecimal, or that the check itself failed. False means that no such rows
    ''' exist.
    ''' </summary>
    Private Function JournalDataDecimal_DiffersInDigits(Optional ByVal iDigitsInDecimal As Int32 = 2) As Boolean
        'local variables
        'statements
        Try
            JournalObject.Document_Info.CreatedVia = Defter.DefterCreatedVia.DefterModulu 'defterolusturma modulunden

            Dim dt As DataTable
            Dim fVergiDetay As frmJournalDataDecimal
            Dim msgResult As String

            msgResult = String.Empty

            dt = JournalObject.JournalDataDecimal_DiffersInDigits(iDigitsInDecimal)
            If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then
                msgResult = "Bu ayki yevmiye kayıtlarınıza ait 'Tutar' alanları içerisinde kuruş hanesi '" & iDigitsInDecimal.ToString & "' den büyük kayıtlar yer almaktadır." & vbNewLine & _
                        "İşleme devam etmek için bu kayıtlardaki kuruş hanelerini '" & iDigitsInDecimal.ToString & "' ile kısıtlayınız."
            Else
                Return False
            End If

            fVergiDetay = New frmJournalDataDecimal()

            fVergiDetay.dtJournalDataDecimal = dt

            fVergiDetay.StartPosition = FormStartPosition.CenterParent
            fVergiDetay.ShowDialog(Me)

            Return True

        Catch ex As Exception
            ShowMessage("Bu ayki yevmiye kayıtlarınıza ait 'Tutar' alanları içerisinde kuruş haneleri kontrol edilirken hata oluştu! Hata:" & vbNewLine & ex.ToString, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On error the exception is shown and True is returned, the same result as when
            ' offending rows are found.
            Return True
        End Try

    End Function

    ''' <summary>
    ''' A missing JournalObject skips the check. A failing cross-check becomes a Yes/No warning
    ''' whose default is No, and only Yes lets approval continue. In silent mode ShowMessage returns
    ''' No, so the result is False.
    ''' </summary>
    Private Function CloudUsage_CrossCheck() As Boolean
        'local variables
        'statements
        Try
            If IsNothing(JournalObject) Then Return True

            JournalObject.CloudUsage_CrossCheck()
        Catch ex As Exception
            Dim msg As String = ex.Message & Environment.NewLine & Environment.NewLine & "e-Defter Saklama tanımı tamamlanmadan, Saklama Hizmeti aldığınız entegratöre arşiv aktarımı yapılmayacaktır! Onaylama işlemine devam etmek istiyor musunuz?"
            Dim retResult As DialogResult = ShowMessage(msg, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            If retResult <> Windows.Forms.DialogResult.Yes Then Return False
        End Try

        Return True
    End Function

End Class
