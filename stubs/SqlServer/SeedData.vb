' Stand-in for SQL Server: loads the ERP's sample databases (seed.sql) and generates a year of balanced journal entries.
Imports System.IO
Imports System.Text

Module SeedData
    Const Master As String = "YNMASTER730"
    Const Year As Integer = 2024
    ' database, company name, tax number
    ReadOnly Companies As String()() = {
        New String() {"YNS00001", "Örnek Ticaret A.Ş.", "1234567890"},
        New String() {"YNS00002", "Deneme Sanayi Ltd. Şti.", "9876543210"}}

    ' One entry a line: day of month, voucher type, document type, then account:D|C:share of the month's amount (percent).
    ReadOnly Entries As String() = {
        "5|1|1|120.01:D:120 600.01:C:100 391.01:C:20",
        "10|1|1|153.01:D:80 191.01:D:16 320.01:C:96",
        "15|2||102.01:D:90 120.01:C:90",
        "25|3||770.01:D:7 100.01:C:7"}

    Sub Load(port As Integer)
        Dim server = "127.0.0.1," & port
        Dim text As String
        Using s = GetType(SeedData).Assembly.GetManifestResourceStream("seed.sql"), r As New StreamReader(s, Encoding.UTF8)
            text = r.ReadToEnd
        End Using
        Dim parts = text.Split({"-- company"}, StringSplitOptions.None)
        For Each db In {Master}.Concat(Companies.Select(Function(c) c(0)))
            Dim f = Session.FileOf(db)
            For Each x In {f, f & "-wal", f & "-shm"}
                If File.Exists(x) Then File.Delete(x)
            Next
        Next
        RunSections(parts(0), Function(s) s.Replace("{SERVER}", server))
        For k = 0 To Companies.Length - 1
            Dim c = Companies(k)
            RunSections(parts(1), Function(s) s.Replace("{SERVER}", server).Replace("{DB}", c(0)).Replace("{NAME}", c(1).Replace("'", "''")).Replace("{VKN}", c(2)).Replace("{YEAR}", Year.ToString))
            Using ses As New Session
                ses.Open(c(0))
                ses.LoginCatalog = c(0)
                SettingsRecords(ses, c(2))
                JournalEntries(ses, k)
            End Using
        Next
    End Sub

    Private Sub RunSections(text As String, fill As Func(Of String, String))
        Dim cat As String = Nothing
        Dim sb As New StringBuilder
        For Each line In (text & vbLf & "-- catalog: ").Split({vbLf}, StringSplitOptions.None)
            If line.StartsWith("-- catalog: ") Then
                If cat IsNot Nothing AndAlso sb.Length > 0 Then
                    Using ses As New Session
                        ses.Open(cat)
                        ses.Run(sb.ToString, New Dictionary(Of String, Object))
                    End Using
                End If
                cat = fill(line.Substring(12).Trim) : sb.Clear()
            ElseIf Not line.StartsWith("--") Then
                sb.AppendLine(fill(line))
            End If
        Next
    End Sub

    ' GENMHS records the adapter reads and patches: 2470 (last journal line), 59 (fiscal year's first month), 5422 (tax number).
    Private Sub SettingsRecords(ses As Session, vkn As String)
        Dim rec = Function(len As Integer, at As Integer, value As String)
                      Dim b = New String(" "c, len).ToCharArray
                      value.CopyTo(0, b, at, value.Length)
                      Return New String(b)
                  End Function
        Dim sql = "INSERT INTO GENMHS (GenRecNo, GenRecSize, GenValue) VALUES (@no, @size, @value)"
        For Each r In {New Object() {2470, 128, rec(128, 7, ChrW(Year - 1792))}, New Object() {59, 128, rec(128, 123, "01")}, New Object() {5422, 512, rec(512, 36, vkn)}}
            ses.Run(sql, New Dictionary(Of String, Object) From {{"@no", CLng(r(0))}, {"@size", CLng(r(1))}, {"@value", r(2)}})
        Next
    End Sub

    ' An opening entry, then the Entries lines each month; amounts differ by month and company, debits equal credits.
    Private Sub JournalEntries(ses As Session, company As Integer)
        Dim sql = "INSERT INTO MHS004 (MHS004_IslemTarihi, MHS004_MaddeNo, MHS004_FisTipi, MHS004_FisNo, MHS004_SiraNo, MHS004_BorcAlacak, MHS004_AltHesapKodu, MHS004_Tutar, MHS004_Aciklama, MHS004_EvrakTipi, MHS004_YevmiyeEvrakTip, MHS004_EvrakTipAciklama, MHS004_EvrakNo, MHS004_EvrakTarihi, MHS004_OdemeTipi, MHS004_GirenKodu) " &
                  "VALUES (@tarih, @madde, @fistipi, @fisno, @sira, @ba, @hesap, @tutar, @aciklama, @evraktipi, @yevmiyeevraktip, @evrakaciklama, @evrakno, @evraktarihi, @odeme, @giren)"
        Dim madde = 0
        ses.Begin()
        Dim add = Sub(day As Date, fisTipi As Integer, docType As String, lines As String(), baseAmount As Decimal)
                      madde += 1
                      Dim tarih = CLng(day.ToOADate)
                      ' each line's amount; the last one balances the entry
                      Dim amounts = lines.Select(Function(l) Math.Round(baseAmount * CInt(l.Split(":"c)(2)) / 100D, 2)).ToArray
                      Dim sides = lines.Select(Function(l) If(l.Split(":"c)(1) = "D", 1D, -1D)).ToArray
                      Dim rest = Enumerable.Range(0, lines.Length - 1).Sum(Function(i) amounts(i) * sides(i))
                      amounts(lines.Length - 1) = Math.Abs(rest)
                      For i = 0 To lines.Length - 1
                          Dim p = lines(i).Split(":"c)
                          Dim prm As New Dictionary(Of String, Object) From {
                              {"@tarih", tarih}, {"@madde", CLng(madde)}, {"@fistipi", CLng(fisTipi)}, {"@fisno", CLng(madde)}, {"@sira", CLng(i + 1)},
                              {"@ba", If(p(1) = "D", 0L, 1L)}, {"@hesap", p(0)}, {"@tutar", amounts(i)},
                              {"@aciklama", String.Format(Globalization.CultureInfo.GetCultureInfo("tr-TR"), "{0:MMMM yyyy} fiş {1}", day, madde)}, {"@evraktipi", If(docType = "", CObj(DBNull.Value), CLng(docType))},
                              {"@yevmiyeevraktip", If(docType = "", CObj(DBNull.Value), docType)}, {"@evrakaciklama", If(docType = "", CObj(DBNull.Value), "Fatura")},
                              {"@evrakno", If(docType = "", CObj(DBNull.Value), String.Format("A{0:0000}", madde))}, {"@evraktarihi", If(docType = "", 0L, tarih)},
                              {"@odeme", DBNull.Value}, {"@giren", If(madde Mod 2 = 0, "MUHASEBE1", "ADMIN")}}
                          ses.Run(sql, prm)
                      Next
                  End Sub
        add(New Date(Year, 1, 1), 1, "", {"100.01:D:100", "500.01:C:100"}, 50000D + company * 25000D)
        For m = 1 To 12
            For Each e In Entries
                Dim f = e.Split("|"c)
                add(New Date(Year, m, CInt(f(0))), CInt(f(1)), f(2), f(3).Split(" "c), 10000D + m * 750.25D + company * 1333.33D)
            Next
        Next
        ses.Commit()
    End Sub
End Module
