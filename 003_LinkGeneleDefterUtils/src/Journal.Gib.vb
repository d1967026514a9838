' The journal's checks with GİB and the trial balance around the berats' upload.
Partial Public MustInherit Class Journal

    ' Asks GİB for the berat packages of the taxpayer (every branch) of the month and logs them;
    ' False, with the reason, when GİB can't be asked.
    Public Function GIBdenSubelerinBeratlariniSorgula(ByVal year As Integer, ByVal month As Integer, ByRef errorMessage As String, ByVal onlyQuery As Boolean) As Boolean
        Try
            Dim packages = New WebService(Entity_Information.XbrlIdentifier, XadesSigner.smartCardPin, WebService.IsTestTaxpayer(Entity_Information.XbrlIdentifier)).Packages(year.ToString("0000") & month.ToString("00"))
            LogDocument("0", DefterType.Yevmiye, DefterSteps.ApproveBook, MessageType.Info, 0, year & "/" & month & " dönemi GİB berat paketleri: " & String.Join(", ", packages.Select(Function(p) p.Key & " (" & p.Value.DurumAciklama & ")")))
            Return True
        Catch ex As Exception
            errorMessage = ex.Message
            Return False
        End Try
    End Function

    ' Before the report berat goes: every journal and ledger berat of the period must be at GİB and
    ' not refused (asked through the given objects).
    Public Sub CheckBeratDurum_ForPeriod(ByVal journal As Journal, ByVal ledger As Ledger, ByVal createdVia As DefterCreatedVia)
        For Each pair In {New KeyValuePair(Of Defter, DefterType)(journal, DefterType.Yevmiye), New KeyValuePair(Of Defter, DefterType)(ledger, DefterType.Kebir)}
            Dim book = pair.Key
            Dim h As New DALHelper(Dal)
            h.Parameters("batchID") = Entity_Information.BatchID
            h.Parameters("entriesType") = pair.Value.ToString
            h.Parameters("periodCoveredStart") = Document_Info.PeriodCoveredStart.ToJulian
            h.Parameters("periodCoveredEnd") = Document_Info.PeriodCoveredEnd.ToJulian
            For Each r As DataRow In h.ExecuteDataTable("SELECT * FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND entriesType=@entriesType AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd ORDER BY documentId", "documentInformation").Rows
                book.Entity_Information = Entity_Information
                book.XadesSigner = XadesSigner
                book.Document_Info.PeriodCoveredStart = New glDate(CLng(r("periodCoveredStart")))
                book.Document_Info.PeriodCoveredEnd = New glDate(CLng(r("periodCoveredEnd")))
                book.Document_Info.DocumentId = CInt(r("documentId"))
                book.Document_Info.CreatedVia = createdVia
                Dim durum = If(WebService.IsTestTaxpayer(Entity_Information.XbrlIdentifier), book.BeratDurumSorgulaGIBTEST(True, False), book.BeratDurumSorgulaGIB(True, False))
                If durum.DurumKodu = WebService.DurumBulunamadi OrElse durum.DurumKodu = WebService.DurumReddedildi Then
                    Throw New DefterException(DefterException.ErrorType.CantUploadBerat, r("uniqueID").ToString & " numaralı defterin beratı GİB'de onaylı değil, defter rapor beratı gönderilemiyor: " & durum.DurumAciklama)
                End If
            Next
        Next
    End Sub

    ' Before the berats go: the period's trial balance table (its total rows) carries the journal's
    ' debit and credit totals in the ERP; zero arguments (balance debit, credit, journal debit,
    ' credit) are computed. Throws DefterlerTutarsiz otherwise.
    Public Function CrossCheck_BalanceSheetAndJournalEntries(ByVal d1 As Decimal, ByVal c1 As Decimal, ByVal d2 As Decimal, ByVal c2 As Decimal) As Boolean
        Dim start = New Date(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month, 1)
        If d1 = 0 AndAlso c1 = 0 Then
            Dim t = BalanceSheetTotals(start)
            d1 = t.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("debit")))
            c1 = t.Rows.Cast(Of DataRow).Sum(Function(r) CDec(r("credit")))
        End If
        If d2 = 0 AndAlso c2 = 0 Then GetTotalsOfPeriod(CLng(start.ToOADate), DefterBitTarih(CLng(start.ToOADate) - 1), d2, c2)
        If d1 <> d2 OrElse c1 <> c2 Then
            Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, start.ToString("MM.yyyy") & " dönemi mizan toplamları (borç " & d1.ToString("N2") & ", alacak " & c1.ToString("N2") & ") yevmiye toplamlarıyla (borç " & d2.ToString("N2") & ", alacak " & c2.ToString("N2") & ") tutmuyor, berat gönderilemiyor!")
        End If
        Return True
    End Function

End Class
