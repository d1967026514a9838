Imports System.IO

' The book parts of a period as the workflow and the sign controller look them up, the file of the
' part Document_Info names, and the check of a book's parts before its berats are sent.
Partial Public MustInherit Class Defter

    ' The file of the part Document_Info names, where the archive settings put it (BookFilePath, as
    ' the book was written there and frmDefinitions moves the archive along); with no part named,
    ' the file made or read last.
    Private Function PartFileName() As String
        If Entity_Information.XbrlIdentifier = "" OrElse (Document_Info.UniqueID = 0 AndAlso _fileName <> "") Then Return _fileName
        Try
            Return BookFilePath()
        Catch ex As Exception
            Generics.WriteLog("Defter dosya adı belirlenemedi: " & ex.Message, Enums.LogType.Debug)
        End Try
        Return _fileName
    End Function

    ' The created book parts (journal and ledger) of the month that stand at the given step:
    ' to be signed (SignDocuments, SignatureControl, DefterSignedByUser), all created
    ' (CreatedPackage), signed (DefterPackagedUsingService), waiting for their berat
    ' (CreateDefterBeratNumber), berat made (SendDefter), sent to GİB (DefterUploadedSuccessfullyToGib).
    Public Shared Function GetDocuments_InPeriod(ByVal batchID As String, ByVal year As Integer, ByVal month As Integer, ByVal steps As DefterSteps) As List(Of DefterDocument)
        Dim first = CLng(Int(New Date(year, month, 1).ToOADate))
        Dim h As New DALHelper(Generics.MuhasebeDal)
        h.Parameters("batchID") = If(batchID, "")
        h.Parameters("periodCoveredStart") = first
        h.Parameters("periodCoveredEnd") = DefterBitTarih(first - 1)
        Dim dt = h.ExecuteDataTable("SELECT * FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd AND documentName IS NOT NULL ORDER BY entriesType, documentId", "documentInformation")
        Dim list As New List(Of DefterDocument)
        For Each r As DataRow In dt.Rows
            Dim status = If(IsNumeric(r("documentStatus")), CInt(r("documentStatus")), 0)
            Dim stage = Array.IndexOf(StatusOrder, status)
            Dim take As Boolean
            Select Case steps
                Case DefterSteps.SignDocuments, DefterSteps.SignatureControl, DefterSteps.DefterSignedByUser
                    take = status = DefterStatus.Approved OrElse status = DefterStatus.PartialApproved
                Case DefterSteps.CreatedPackage
                    take = stage >= Array.IndexOf(StatusOrder, CInt(DefterStatus.Approved))
                Case DefterSteps.DefterPackagedUsingService
                    take = stage >= Array.IndexOf(StatusOrder, CInt(DefterStatus.Signed))
                Case DefterSteps.CreateDefterBeratNumber
                    take = status = DefterStatus.Signed
                Case DefterSteps.SendDefter
                    take = status = DefterStatus.BeratCreated OrElse status = DefterStatus.BeratGonderimeHazir
                Case DefterSteps.DefterUploadedSuccessfullyToGib
                    take = stage >= Array.IndexOf(StatusOrder, CInt(DefterStatus.Sent_To_GIB))
            End Select
            If Not take Then Continue For
            Dim signed = Path.Combine(r("documentPath").ToString, r("documentName").ToString)
            Dim berat = If(r("beratName") IsNot DBNull.Value AndAlso r("beratName").ToString <> "", Path.Combine(r("documentPath").ToString, r("beratName").ToString), BeratPathOf(signed))
            Dim type As DefterType = DefterType.None
            [Enum].TryParse(r("entriesType").ToString, True, type)
            list.Add(New DefterDocument With {
                .DocumentID = If(IsNumeric(r("documentId")), CInt(r("documentId")), 0),
                .UniqueID = r("uniqueID").ToString,
                .EntriesType = type,
                .DefterSignedFullPath = signed,
                .DefterUnSignedFullPath = Path.Combine(r("documentPath").ToString, Path.GetFileNameWithoutExtension(signed) & ".xml.unsigned"),
                .BeratFullPath = berat,
                .BeratZIPFullPath = Path.Combine(Path.GetDirectoryName(berat), Path.GetFileNameWithoutExtension(berat) & ".zip")})
        Next
        Return list
    End Function

    ' The book statuses in the order of the steps; failed or removed books stand outside.
    Private Shared ReadOnly StatusOrder As Integer() = {0, 1, 2, 22, 4, 5, 17, 6, 7, 8, 3, 10}

    ' The parts of this book in the period of Document_Info: each has its file, named after the
    ' company, the period, the book and its part number, numbered one after another. Throws
    ' DefterlerTutarsiz naming the first part that fails.
    Public Function CheckBookConsistency() As Boolean
        Dim rows = PeriodDocumentRows(BookType)
        Dim name = If(BookType = DefterType.journal, "yevmiye", "kebir")
        Dim period = Document_Info.PeriodCoveredStart.ToDate.ToString("MM.yyyy")
        If rows.Rows.Count = 0 Then Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, period & " dönemine ait " & name & " defteri bulunamadı!")
        Dim previous = -1
        For Each r As DataRow In rows.Rows
            Dim id = If(IsNumeric(r("documentId")), CInt(r("documentId")), -1)
            Dim book = BookPathOf(r)
            If book = "" OrElse Not File.Exists(book) Then
                Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, r("uniqueID").ToString & " numaralı " & name & " defterinin dosyası bulunamadı (" & book & ")!")
            End If
            Dim s = GetEDefterFileStructure(book)
            Dim start = Date.FromOADate(CDbl(r("periodCoveredStart")))
            If s.VKN <> Entity_Information.XbrlIdentifier OrElse s.Period <> start.ToString("yyyyMM") OrElse
               s.EntriesType <> If(BookType = DefterType.journal, "Y", "K") OrElse s.IsBerat OrElse Not IsNumeric(s.PartNo) OrElse CInt(s.PartNo) <> id Then
                Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, r("uniqueID").ToString & " numaralı " & name & " defterinin dosya adı (" & Path.GetFileName(book) & ") defter bilgileriyle uyuşmuyor!")
            End If
            If previous >= 0 AndAlso id <> previous + 1 Then
                Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, period & " dönemine ait " & name & " defteri parça numaraları ardışık değil!")
            End If
            previous = id
        Next
        Return True
    End Function

End Class
