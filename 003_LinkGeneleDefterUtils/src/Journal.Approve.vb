' The workflow's approval of a period (ApproveAndAutoSplit): its numbered lines recorded as journal
' parts of at most MaxDefterKayitSayisi lines, each part ending on a whole entry.
Partial Public MustInherit Class Journal

    ' The period ApproveAndAutoSplit set; the adapter's approval of it is recorded in parts.
    Private _autoSplitStart As Long

    Private Class JournalPart
        Public LastLineNumber As Decimal
        Public LastLineNumberCounter As Integer
        Public PeriodStart As Long
        Public PeriodEnd As Long
    End Class

    ' Writes a documentInformation row for each part of the approved period (one row for the whole
    ' period outside ApproveAndAutoSplit); returns the last part's number (uniqueId onward).
    Private Function InsertJournalParts(ByVal lastLineNumber As Decimal, ByVal lastLineNumberCounter As Integer, ByVal uniqueId As Integer) As Integer
        Dim start = Document_Info.PeriodCoveredStart.ToJulian, finish = Document_Info.PeriodCoveredEnd.ToJulian
        Dim parts As New List(Of JournalPart)
        If _autoSplitStart <> 0 AndAlso _autoSplitStart = start Then
            _autoSplitStart = 0
            parts = SplitPeriod(start)
        End If
        If parts.Count = 0 Then parts.Add(New JournalPart With {.PeriodStart = start})
        parts(parts.Count - 1).PeriodEnd = finish
        parts(parts.Count - 1).LastLineNumber = lastLineNumber
        parts(parts.Count - 1).LastLineNumberCounter = lastLineNumberCounter
        For k = 0 To parts.Count - 1
            Dim p = parts(k)
            InsertDocumentInformation(p.LastLineNumber, p.LastLineNumberCounter, uniqueId + k, If(parts.Count = 1, 0, k + 1), p.PeriodStart, p.PeriodEnd)
            LogDocument(Document_Info.DocumentId.ToString, DefterType.YevmiyeDefteri, DefterSteps.ApproveBook, MessageType.Info, 0,
                        "YEV" & Date.FromOADate(p.PeriodStart).Year.ToString("0000") & (uniqueId + k).ToString("000000") & " (" & (k + 1).ToString & "/" & parts.Count.ToString & ") onaylandı: " &
                        Date.FromOADate(p.PeriodStart).ToString("dd.MM.yyyy") & " - " & Date.FromOADate(p.PeriodEnd).ToString("dd.MM.yyyy") & ", son yevmiye no " & p.LastLineNumber.ToString & ", son madde no " & p.LastLineNumberCounter.ToString)
        Next
        Return uniqueId + parts.Count - 1
    End Function

    ' The period reloaded with its new line numbers (on the open transaction), cut before the entry
    ' that would take a part past MaxDefterKayitSayisi lines. A part after the first starts on its
    ' first entry's date and ends on its last one's; the last part's end and numbers are the caller's.
    Private Function SplitPeriod(ByVal start As Long) As List(Of JournalPart)
        Dim max = Generics.MaxDefterKayitSayisi
        Load()
        Dim parts As New List(Of JournalPart)
        Dim detail = DataSource.Tables(1)
        Dim cur As JournalPart = Nothing, count = 0, i = 0
        Do While i < detail.Rows.Count
            Dim counter = CInt(detail.Rows(i)("LineNumberCounter")), e = i
            Do While e + 1 < detail.Rows.Count AndAlso CInt(detail.Rows(e + 1)("LineNumberCounter")) = counter
                e += 1
            Loop
            Dim size = e - i + 1
            If size > max Then
                Throw New DefterException(DefterException.ErrorType.SiraNoVerilemedi, String.Format("Onaylama işlemi yapılamıyor, bir fiş içerisindeki yevmiye satır sayısı, deftere alınabilecek maksimum kayıt sayısı olan '{0}' adeti geçemez! Defteri onaylayabilmek için fiş içerisindeki yevmiye satır sayısını '{0}' değerinin altına düşürün ya da deftere alınabilecek maksimum kayıt sayısını e-Defter tanımlarından artırın...", max))
            End If
            If cur IsNot Nothing AndAlso count + size > max Then cur = Nothing
            If cur Is Nothing Then
                cur = New JournalPart With {.PeriodStart = If(parts.Count = 0, start, CLng(detail.Rows(i)("Tarih")))}
                parts.Add(cur)
                count = 0
            End If
            count += size
            For r = i To e
                cur.LastLineNumber = Math.Max(cur.LastLineNumber, CDec(detail.Rows(r)("LineNumber")))
            Next
            cur.LastLineNumberCounter = counter
            cur.PeriodEnd = CLng(detail.Rows(e)("Tarih"))
            i = e + 1
        Loop
        Return parts
    End Function

End Class
