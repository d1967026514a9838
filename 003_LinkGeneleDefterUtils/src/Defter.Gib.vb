Imports System.IO
Imports System.IO.Compression

' The exchange of a book's berats with GİB: each berat goes as a zip of the same name
' beside it; GİB's approved berat comes back as GIB-<berat>.zip and GIB-<berat>.xml.
Partial Public MustInherit Class Defter

    ' The documentInformation row of the part being worked on (Document_Info's period and
    ' DocumentId), else the period's newest.
    Private Function GibDocumentRow() As DataRow
        ' Rows are matched on the batch (a NULL batchID counts as empty), the book type,
        ' Document_Info's DocumentId, and a period that lies inside Document_Info's period. The
        ' start must be at or after its start and the end at or before its end, with both compared
        ' as julian numbers. When several rows match, the first one returned wins.
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("entriesType") = BookType.ToString
        h.Parameters("documentId") = Document_Info.DocumentId
        h.Parameters("periodCoveredStart") = Document_Info.PeriodCoveredStart.ToJulian
        h.Parameters("periodCoveredEnd") = Document_Info.PeriodCoveredEnd.ToJulian
        Dim dt = h.ExecuteDataTable("SELECT * FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND entriesType=@entriesType AND documentId=@documentId AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd", "documentInformation")
        If dt.Rows.Count > 0 Then Return dt.Rows(0)
        Return Get_LatestDocumentRow_ForPeriod()
    End Function

    Private Function GibBeratPath(ByVal row As DataRow) As String
        ' A missing row, a NULL beratName and an empty beratName all throw FileNotFound before any
        ' path is built, so callers never get back a bare folder. Whether the file exists is
        ' checked later, by SendBerat.
        If row Is Nothing OrElse row("beratName") Is DBNull.Value OrElse row("beratName").ToString = "" Then
            Throw New DefterException(DefterException.ErrorType.FileNotFound, Document_Info.UniqueIDStr & " numaralı defterin beratı oluşturulmamış!")
        End If
        Return Path.Combine(row("documentPath").ToString, row("beratName").ToString)
    End Function

    Private Shared Function GibZipName(ByVal beratPath As String) As String
        ' Only the file name is kept, with .zip in place of the extension. For example,
        ' "D:\arsiv\berat.xml" gives "berat.zip". This one name is both the package name GİB is
        ' asked about (Query, Fetch) and, joined to the berat's folder, the local zip.
        Return Path.GetFileNameWithoutExtension(beratPath) & ".zip"
    End Function

    Private Function GibClient(ByVal test As Boolean) As WebService
        ' A new client is built for each call from the entity's XBRL identifier and the PIN that
        ' XadesSigner holds at that moment; test picks the test or the live service.
        Return New WebService(Entity_Information.XbrlIdentifier, XadesSigner.smartCardPin, test)
    End Function

    Private ReadOnly Property GibTest As Boolean
        Get
            ' This is worked out again from the identifier on every read; it is not cached.
            Return WebService.IsTestTaxpayer(Entity_Information.XbrlIdentifier)
        End Get
    End Property

    Private Sub SetGibStatus(ByVal row As DataRow, ByVal status As DefterStatus)
        Dim h As New DALHelper(Dal)
        ' The row's old status is kept in previousDocumentStatus before the new one is written.
        ' The row is found by uniqueID, entriesType and batch.
        h.Parameters("documentStatus") = CInt(status)
        h.Parameters("uniqueID") = row("uniqueID").ToString
        h.Parameters("entriesType") = row("entriesType").ToString
        h.Parameters("batchID") = row("batchID").ToString
        h.ExecuteNonQuery("UPDATE documentInformation SET previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE uniqueID=@uniqueID AND entriesType=@entriesType AND ISNULL(batchID,'')=@batchID")
        ' The object's own _status follows only when the row belongs to this book's type; a row of
        ' another type is updated in the database alone.
        If row("entriesType").ToString = BookType.ToString Then _status = status
    End Sub

    ' Zips the berat (beside it, same name) and sends it; the row is marked sent, or refused.
    Private Function SendBerat(ByVal row As DataRow, ByVal beratPath As String, ByVal sentStatus As DefterStatus) As BeratDurumGIB
        If Not File.Exists(beratPath) Then Throw New DefterException(DefterException.ErrorType.FileNotFound, beratPath & " berat dosyası bulunamadı, berat gönderilemiyor!")
        Dim zip = Path.Combine(Path.GetDirectoryName(beratPath), GibZipName(beratPath))
        ' ZipArchiveMode.Create does not overwrite, so a zip left by an earlier send is deleted
        ' first.
        If File.Exists(zip) Then File.Delete(zip)
        Using a = ZipFile.Open(zip, ZipArchiveMode.Create)
            ' The entry carries only the berat's file name, with no folder parts.
            a.CreateEntryFromFile(beratPath, Path.GetFileName(beratPath))
        End Using
        Dim durum = GibClient(GibTest).Send(zip)
        Dim text = Path.GetFileName(beratPath) & " GİB'e gönderildi: paketKimligi=" & durum.PaketKimligi & ", durumKodu=" & durum.DurumKodu & ", " & durum.DurumAciklama
        ' A refused or not-found answer marks the row BeratRedEdildi (when there is a row), logs
        ' an error and throws. The report berat has no row, so for it only the log and the
        ' exception happen.
        If durum.DurumKodu = WebService.DurumReddedildi OrElse durum.DurumKodu = WebService.DurumBulunamadi Then
            If row IsNot Nothing Then SetGibStatus(row, DefterStatus.BeratRedEdildi)
            LogDocument(Document_Info.UniqueID.ToString, BookType, DefterSteps.BeratYuklendi, MessageType.Err, DefterException.ErrorType.CantUploadBerat, text)
            Throw New DefterException(DefterException.ErrorType.CantUploadBerat, text)
        End If
        ' Every other code, pending included, counts as sent and stores sentStatus.
        If row IsNot Nothing Then SetGibStatus(row, sentStatus)
        LogDocument(Document_Info.UniqueID.ToString, BookType, DefterSteps.BeratYuklendi, MessageType.Info, 0, text)
        Return durum
    End Function

    ' Fetches GİB's signed berats of an approved package beside the berat (GIB-<name>.zip and its
    ' GIB-*.xml files) and checks their signatures.
    Private Function FetchGibBerat(ByVal beratPath As String, ByVal test As Boolean) As Boolean
        Dim folder = Path.GetDirectoryName(beratPath)
        Dim zip = Path.Combine(folder, "GIB-" & GibZipName(beratPath))
        ' Fetch is asked for the package by its name, and the result goes to GIB-<name>.zip in the
        ' berat's folder. A False from Fetch stops here, before anything is extracted.
        If Not GibClient(test).Fetch(GibZipName(beratPath), zip) Then Return False
        Using a = ZipFile.OpenRead(zip)
            For Each e In a.Entries
                Dim target = Path.Combine(folder, Path.GetFileName(e.FullName))
                ' Folder parts of each entry name are dropped, so every file lands flat beside the
                ' berat and overwrites an earlier copy; each signature is checked right after its
                ' file is written.
                e.ExtractToFile(target, True)
                XadesSigner.validateSignature(target)
            Next
        End Using
        Return True
    End Function

    ' The report berat (defter raporu) of the period, which the journal and the ledger both send.
    Private Function GibRaporBerat() As String
        Dim berat = DefterRaporBeratPath()
        ' An empty or missing path throws with the period written as yyyy/MM, for example
        ' "2024/03".
        If berat = "" OrElse Not File.Exists(berat) Then Throw New DefterException(DefterException.ErrorType.FileNotFound, Document_Info.PeriodCoveredStart.ToDate.ToString("yyyy/MM") & " dönemine ait defter rapor beratı bulunamadı!")
        Return berat
    End Function

    Public Function BeratiGonder() As Boolean
        Dim row = GibDocumentRow()
        ' GibBeratPath throws when the row is missing or has no beratName, so nothing is zipped in
        ' that case.
        SendBerat(row, GibBeratPath(row), DefterStatus.DefterBeratiGibeYuklendi)
        Return True
    End Function

    Public Function EDefterRaporBeratiGonder() As Boolean
        ' No row is passed, so no status is written for the report berat; only the log records the
        ' send.
        SendBerat(Nothing, GibRaporBerat(), DefterStatus.RaporBeratiGibeYuklendi)
        Return True
    End Function

    ' Asks GİB the status of the period's report berat and fetches it when approved (True).
    Public Function EDefterRaporBeratiGIBSorgulamasi() As Boolean
        Dim berat = GibRaporBerat()
        Dim durum = GibClient(GibTest).Query(GibZipName(berat))
        ' The log line uses uniqueID "0" and MizanOzeti, because the report berat belongs to no
        ' single part.
        LogDocument("0", DefterType.MizanOzeti, DefterSteps.BeratIndirildi, MessageType.Info, 0, Path.GetFileName(berat) & " GİB durumu: durumKodu=" & durum.DurumKodu & ", " & durum.DurumAciklama)
        ' AndAlso means nothing is fetched unless GİB reports the package approved; the result is
        ' True only when the download also succeeds.
        Return durum.DurumKodu = WebService.DurumOnaylandi AndAlso FetchGibBerat(berat, GibTest)
    End Function

    ' Fetches GİB's approved berat of the part (GIB-<berat>.xml); saveToDb marks the row downloaded.
    Public Function BeratiIndir(ByVal saveToDb As Boolean) As Boolean
        Dim row = GibDocumentRow()
        Dim berat = GibBeratPath(row)
        ' onlyQuery is the opposite of saveToDb. When saving, a sent row may first move to
        ' GIBOnaylandi inside BeratDurumSorgula, and then to BeratIndirildi below.
        Dim durum = BeratDurumSorgula(GibTest, Not saveToDb, False)
        Select Case durum.DurumKodu
            Case WebService.DurumOnaylandi
                If Not FetchGibBerat(berat, GibTest) Then Return False
                If saveToDb Then SetGibStatus(row, DefterStatus.BeratIndirildi)
                LogDocument(Document_Info.UniqueID.ToString, BookType, DefterSteps.BeratIndirildi, MessageType.Info, 0, "GIB-" & Path.GetFileName(berat) & " GİB onaylı berat indirildi.")
                Return True
            Case WebService.DurumReddedildi, WebService.DurumBulunamadi
                Throw New DefterException(DefterException.ErrorType.CantUploadBerat, Path.GetFileName(berat) & " GİB onaylı berat indirilemedi: " & durum.DurumAciklama)
            ' Pending or unknown codes return False without throwing, so the caller can ask again
            ' later.
            Case Else
                Return False
        End Select
    End Function

    Public Function BeratDurumSorgulaGIB(ByVal onlyQuery As Boolean, ByVal forceCalculation As Boolean) As BeratDurumGIB
        ' These wrappers fix the service to live or test whatever GibTest says; BeratiIndir and
        ' the send use GibTest instead.
        Return BeratDurumSorgula(False, onlyQuery, forceCalculation)
    End Function

    Public Function BeratDurumSorgulaGIBTEST(ByVal onlyQuery As Boolean, ByVal forceCalculation As Boolean) As BeratDurumGIB
        Return BeratDurumSorgula(True, onlyQuery, forceCalculation)
    End Function

    ' GİB's answer about the part's berat package. Unless onlyQuery, a sent row moves on to
    ' approved or refused (forceCalculation: whatever status it has).
    Private Function BeratDurumSorgula(ByVal test As Boolean, ByVal onlyQuery As Boolean, ByVal forceCalculation As Boolean) As BeratDurumGIB
        Dim row = GibDocumentRow()
        ' a part whose berat is not made yet has no package at GİB
        If row IsNot Nothing AndAlso row("beratName").ToString = "" Then Return New BeratDurumGIB With {.DurumKodu = WebService.DurumBulunamadi, .DurumAciklama = "Berat oluşturulmamış"}
        Dim durum = GibClient(test).Query(GibZipName(GibBeratPath(row)))
        If durum.DurumKodu = WebService.DurumBulunamadi Then durum.DefterExceptions = DefterException.ErrorType.CantUploadBerat
        ' The row is only moved on when it stands at BeratGonderildi, or at any status with
        ' forceCalculation; codes other than approved or refused leave it as it is.
        If Not onlyQuery AndAlso (forceCalculation OrElse CInt(row("documentStatus")) = DefterStatus.BeratGonderildi) Then
            If durum.DurumKodu = WebService.DurumOnaylandi Then SetGibStatus(row, DefterStatus.GIBOnaylandi)
            If durum.DurumKodu = WebService.DurumReddedildi Then SetGibStatus(row, DefterStatus.BeratRedEdildi)
        End If
        Return durum
    End Function

End Class
