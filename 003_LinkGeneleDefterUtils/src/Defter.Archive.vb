Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports Ionic.Zip
Imports Link.Genel.Signature

' Archiving a book with GİB's berat: each file (book, berat, GIB- berat) is zipped beside itself
' (name.zip), with a time stamp asked an RFC 3161 time stamp of it (name.tst) in its zip; the row is
' marked archived and, where the cloud is used, the zips are kept there too (sentToCloud).
Partial Public MustInherit Class Defter

    Public Sub Archive(ByVal xmlDoc As XmlDocument, ByVal xsltDoc As XmlDocument, ByVal withTimeStamp As Boolean)
        ' The berat names the book it belongs to in its documentInfo (its uniqueID, 20 characters kept
        ' as 7 + 6; the uniqueID of its context segment is the berat's ETTN).
        Dim uniqueID = Document_Info.UniqueIDStr
        ' Only a uniqueID whose parent is documentInfo, in the XBRL GL cor namespace, counts; with
        ' xsltDoc Nothing or no such node, Document_Info's ID is kept.
        Dim node = If(xsltDoc Is Nothing, Nothing, xsltDoc.GetElementsByTagName("uniqueID", "http://www.xbrl.org/int/gl/cor/2006-10-25").Cast(Of XmlNode).FirstOrDefault(Function(n) n.ParentNode.LocalName = "documentInfo"))
        If node IsNot Nothing AndAlso node.InnerText.Length >= 13 Then
            ' For example, "ABCDEFGHIJKLMNOPQRST" becomes "ABCDEFG" & "OPQRST", 13 characters. A
            ' value shorter than 13 characters keeps Document_Info's ID.
            uniqueID = node.InnerText.Substring(0, 7) & node.InnerText.Substring(node.InnerText.Length - 6)
        End If
        Dim h As New DALHelper(Dal)
        h.Parameters("uniqueID") = uniqueID
        h.Parameters("batchID") = Entity_Information.BatchID
        ' ISNULL lets a row whose batchID is NULL match an empty BatchID; only the first matching
        ' row is used.
        Dim dt = h.ExecuteDataTable("SELECT * FROM documentInformation WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID", "documentInformation")
        If dt.Rows.Count = 0 Then Throw New DefterException(DefterException.ErrorType.ArsivlemeHatasi, uniqueID & " numaralı defterin kaydı bulunamadı, arşivlenemiyor!")
        Dim row = dt.Rows(0)
        _fileName = Path.Combine(row("documentPath").ToString, row("documentName").ToString)
        _beratName = Path.Combine(row("documentPath").ToString, row("beratName").ToString)
        ' Only the book must exist; a missing berat or GIB- berat is skipped by ArchiveFiles.
        If Not File.Exists(_fileName) Then Throw New DefterException(DefterException.ErrorType.FileNotFound, _fileName & " e-defteri bulunamadı, arşivlenemiyor!")
        ' In work while its files are zipped; a failure gives the row its status back.
        SetRowStatus(uniqueID, DefterStatus.IslemSirasinda)
        Try
            ArchiveFiles(uniqueID, row("documentId").ToString, {_fileName, _beratName, GibBeratOf(_beratName)}, withTimeStamp)
        Catch
            ' Puts back the status read before the change; through SetRowStatus,
            ' previousDocumentStatus then holds IslemSirasinda.
            SetRowStatus(uniqueID, CType(CInt(row("documentStatus")), DefterStatus))
            Throw
        End Try
    End Sub

    ' Zips the files, marks the row archived and sends the zips to the cloud where it is used.
    Protected Sub ArchiveFiles(ByVal uniqueID As String, ByVal documentId As String, ByVal files As String(), ByVal withTimeStamp As Boolean)
        Dim zips As New List(Of String)
        ' Only existing files get zips, and only those are sent to the cloud. files(0) is taken as
        ' the book for the log text.
        For Each f In files
            If File.Exists(f) Then zips.Add(ZipWithTimeStamp(f, withTimeStamp))
        Next
        ' An empty uniqueID leaves the row untouched, and SendToCloud then skips its update too.
        If uniqueID <> "" Then SetRowStatus(uniqueID, DefterStatus.Archived)
        LogDocument(documentId, BookType, If(withTimeStamp, DefterSteps.ArchiveDocumentWithTimeStamp, DefterSteps.ArchiveDocument), MessageType.Info, 0,
                    Path.GetFileName(files(0)) & " arşivlendi" & If(withTimeStamp, " (zaman damgalı).", "."))
        ' Sent after the row is marked and logged; SendToCloud catches its own errors, so a failed
        ' upload never undoes the archive.
        If Cloud.UseCloud Then SendToCloud(uniqueID, documentId, zips)
    End Sub

    Protected Function ZipWithTimeStamp(ByVal fileName As String, ByVal withTimeStamp As Boolean) As String
        Dim zipName = Path.ChangeExtension(fileName, ".zip")
        ' An old zip is deleted so it is rebuilt rather than added to.
        If File.Exists(zipName) Then File.Delete(zipName)
        Using zip As New ZipFile
            ' An empty directory puts the entry at the zip root.
            zip.AddFile(fileName, "")
            If withTimeStamp Then
                ' Time stamp settings are loaded from the signature config only while no host is
                ' set.
                If String.IsNullOrEmpty(XadesSigner.TimeStampHost) Then XadesSigner.LoadTimeStampSettings(Generics.ConfigPath & SignatureHelper.CONFIG_FILE)
                Using s = SHA256.Create()
                    ' The token is requested for the SHA-256 hash of the file's bytes; "book.xml"
                    ' gets the entry "book.xml.tst".
                    zip.AddEntry(Path.GetFileName(fileName) & ".tst", XadesSigner.GetTimeStampToken(s.ComputeHash(File.ReadAllBytes(fileName))))
                End Using
            End If
            zip.Save(zipName)
        End Using
        Return zipName
    End Function

    Private Sub SendToCloud(ByVal uniqueID As String, ByVal documentId As String, ByVal zips As IEnumerable(Of String))
        Try
            ' One failed upload stops the rest and leaves sentToCloud unchanged; the message names
            ' every zip in the set, not only the one that failed.
            For Each z In zips
                Cloud.Upload(z)
            Next
            If uniqueID <> "" Then
                Dim h As New DALHelper(Dal)
                h.Parameters("uniqueID") = uniqueID
                h.Parameters("batchID") = Entity_Information.BatchID
                h.Parameters("sentToCloud") = CInt(EntityCloudStatus.Sent)
                h.ExecuteNonQuery("UPDATE documentInformation SET sentToCloud=@sentToCloud WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID")
            End If
        Catch ex As Exception
            Dim msg = String.Join(", ", zips.Select(Function(z) Path.GetFileName(z))) & " yedekleme hesabına gönderilemedi: " & ex.Message
            ' Messages collect across calls, one per line.
            EDefter_CloudErrorMessages &= If(EDefter_CloudErrorMessages = "", "", vbCrLf) & msg
            LogDocument(documentId, BookType, DefterSteps.LateSendEBookFilesToCloud, MessageType.Err, 0, msg)
        End Try
    End Sub

    Private Sub SetRowStatus(ByVal uniqueID As String, ByVal status As DefterStatus)
        Dim h As New DALHelper(Dal)
        h.Parameters("documentStatus") = CInt(status)
        h.Parameters("uniqueID") = uniqueID
        h.Parameters("batchID") = Entity_Information.BatchID
        ' previousDocumentStatus keeps the status being replaced, one step back.
        h.ExecuteNonQuery("UPDATE documentInformation SET previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID")
        ' Updated even when no row matched.
        _status = status
    End Sub

    Protected Shared Function GibBeratOf(ByVal beratFile As String) As String
        ' For example, "D:\A\berat.xml" gives "D:\A\GIB-berat.xml".
        Return Path.Combine(Path.GetDirectoryName(beratFile), "GIB-" & Path.GetFileName(beratFile))
    End Function

    ' The zips of the book, its berat and GİB's berat: as the book's row names them, else the book's
    ' file and the GIB- berat given.
    Private Function CloudFiles(ByVal gibBeratFile As String, ByVal withBerat As Boolean) As List(Of String)
        Dim h As New DALHelper(Dal)
        h.Parameters("uniqueID") = Document_Info.UniqueIDStr
        h.Parameters("batchID") = Entity_Information.BatchID
        Dim dt = h.ExecuteDataTable("SELECT documentPath,documentName,beratName FROM documentInformation WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID", "documentInformation")
        If dt.Rows.Count > 0 Then
            _fileName = Path.Combine(dt.Rows(0)("documentPath").ToString, dt.Rows(0)("documentName").ToString)
            gibBeratFile = GibBeratOf(Path.Combine(dt.Rows(0)("documentPath").ToString, dt.Rows(0)("beratName").ToString))
        End If
        ' With no row, FileName and the berat path given are used instead.
        Dim l As New List(Of String) From {Path.ChangeExtension(If(dt.Rows.Count > 0, _fileName, FileName), ".zip")}
        If withBerat Then
            ' The own berat's zip comes from dropping the four-character "GIB-" prefix:
            ' "GIB-berat.xml" gives "berat.zip" in the same folder.
            l.Add(Path.Combine(Path.GetDirectoryName(gibBeratFile), Path.GetFileNameWithoutExtension(gibBeratFile).Substring(4) & ".zip"))
            l.Add(Path.ChangeExtension(gibBeratFile, ".zip"))
        End If
        Return l
    End Function

    ' Sends the archived files later (zipping those not zipped yet) and marks the row sent.
    Public Function LateSendEBookFilesToCloud(ByVal beratFile As String, ByVal withBerat As Boolean) As Boolean
        Dim zips = CloudFiles(beratFile, withBerat)
        For Each z In zips
            ' A missing zip is built from the .xml of the same name without a time stamp. Upload
            ' errors propagate, so the row is marked sent only after every upload succeeds.
            If Not File.Exists(z) Then ZipWithTimeStamp(Path.ChangeExtension(z, ".xml"), False)
            Cloud.Upload(z)
        Next
        Dim h As New DALHelper(Dal)
        h.Parameters("uniqueID") = Document_Info.UniqueIDStr
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("sentToCloud") = CInt(EntityCloudStatus.Sent)
        h.ExecuteNonQuery("UPDATE documentInformation SET sentToCloud=@sentToCloud WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID")
        LogDocument(Document_Info.DocumentIdStr, BookType, DefterSteps.LateSendEBookFilesToCloud, MessageType.Info, 0, Path.GetFileName(FileName) & " yedekleme hesabına gönderildi.")
        Return True
    End Function

    ' Fetches the zips missing from their folder and opens them there; nothing that exists is overwritten.
    Public Function DownloadEBookFilesFromCloud(ByVal beratFile As String) As Boolean
        For Each z In CloudFiles(beratFile, True)
            ' The folder is created first, so the download can be written.
            Directory.CreateDirectory(Path.GetDirectoryName(z))
            If Not File.Exists(z) Then Cloud.Download(z)
            ' Each zip is unpacked, including those already on disk.
            Generics.UnCompressFile(z, Nothing, False)
        Next
        LogDocument(Document_Info.DocumentIdStr, BookType, DefterSteps.DownloadEBookFilesFromCloud, MessageType.Info, 0, Path.GetFileName(FileName) & " yedekleme hesabından indirildi.")
        Return True
    End Function

    Public Function MoveEBookFilesOnCloud(ByVal source As String, ByVal target As String, ByVal overwrite As Boolean) As Boolean
        ' With the cloud off, the move counts as done.
        If Not Cloud.UseCloud Then Return True
        Try
            Cloud.Move(source, target, overwrite)
            Return True
        Catch ex As Exception
            ' Failure is recorded in EDefter_CloudErrorMessages and reported as False instead of
            ' being thrown.
            EDefter_CloudErrorMessages &= If(EDefter_CloudErrorMessages = "", "", vbCrLf) & Path.GetFileName(source) & " yedekleme hesabında taşınamadı: " & ex.Message
            Return False
        End Try
    End Function

    Public Function MoveDefterRaporBeratiOnCloud(ByVal source As String, ByVal target As String, ByVal overwrite As Boolean) As Boolean
        ' Behaves exactly like MoveEBookFilesOnCloud.
        Return MoveEBookFilesOnCloud(source, target, overwrite)
    End Function

End Class
