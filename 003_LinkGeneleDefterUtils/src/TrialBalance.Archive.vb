Imports System.IO

' Archiving the report berat (defter raporu) of the period as the books are archived.
Partial Public MustInherit Class TrialBalance

    ' The report berat of the period (beside its last journal part, -DR- for -Y-) and GİB's (GIB-).
    Private Function ReportFiles() As String()
        ' The query window is the whole calendar month of the period start, from its first day to
        ' its last, sent as Julian values.
        Dim first = New Date(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month, 1)
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("entriesType") = DefterType.YevmiyeDefteri.ToString
        h.Parameters("periodCoveredStart") = New glDate(first).ToJulian
        h.Parameters("periodCoveredEnd") = New glDate(first.AddMonths(1).AddDays(-1)).ToJulian
        ' The rows are the journal parts of this batch that lie inside the month, newest uniqueID
        ' first, so row 0 is the latest part. A null batchID compares as an empty string.
        Dim dt = h.ExecuteDataTable("SELECT documentPath,documentName FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND entriesType=@entriesType AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd ORDER BY uniqueID DESC", "documentInformation")
        If dt.Rows.Count = 0 Then Throw New DefterException(DefterException.ErrorType.FileNotFound, "Dönemin defter raporu beratı bulunamadı!")
        ' For example, documentName "A-202301-Y-3.xml" under path P gives P/A-202301-DR-3.xml. The
        ' result also becomes _beratName and _fileName as a side effect.
        _beratName = Path.Combine(dt.Rows(0)("documentPath").ToString, Path.GetFileNameWithoutExtension(dt.Rows(0)("documentName").ToString).Replace("-Y-", "-DR-") & ".xml")
        _fileName = _beratName
        ' The second entry is the name GibBeratOf derives from the report berat's path.
        Return {_beratName, GibBeratOf(_beratName)}
    End Function

    Public Sub Archive_DefterRaporBerati(ByVal useArchiveSign As Boolean)
        Dim files = ReportFiles()
        ' Only the report berat has to exist. GİB's file is handed to ArchiveFiles without a
        ' check.
        If Not File.Exists(files(0)) Then Throw New DefterException(DefterException.ErrorType.FileNotFound, files(0) & " defter raporu beratı bulunamadı!")
        ArchiveFiles("", "0", files, useArchiveSign)
    End Sub

    Public Function LateSendDefterRaporBeratiToCloud() As Boolean
        For Each f In ReportFiles()
            ' A present file is zipped only when it has no zip yet. Whichever zip exists is
            ' uploaded, a file with neither is skipped silently, and the result is always True.
            If File.Exists(f) AndAlso Not File.Exists(Path.ChangeExtension(f, ".zip")) Then ZipWithTimeStamp(f, False)
            If File.Exists(Path.ChangeExtension(f, ".zip")) Then Cloud.Upload(Path.ChangeExtension(f, ".zip"))
        Next
        Return True
    End Function

    ' Fetches the missing ones of the two from the cloud and opens them, overwriting nothing; fails when neither can be had.
    Public Function DownloadDefterRaporBeratiFromCloud() As Boolean
        Dim errors As New List(Of String)
        Dim files = ReportFiles()
        For Each f In files
            Dim z = Path.ChangeExtension(f, ".zip")
            Try
                ' Only a missing zip is downloaded, but every zip is unpacked, including one that
                ' was already present.
                If Not File.Exists(z) Then Cloud.Download(z)
                Generics.UnCompressFile(z, Nothing, False)
            Catch ex As Exception
                errors.Add(ex.Message)
            End Try
        Next
        ' The method fails only when both files failed, and reports the first message. One success
        ' is enough to return True.
        If errors.Count = files.Length Then Throw New DefterException(DefterException.ErrorType.FileNotFound, errors(0))
        Return True
    End Function

End Class
