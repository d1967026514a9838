Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml
Imports Link.Genel.Signature

' The berats: the signed XBRL-GL certificate of each signed book part (VKN-yyyyMM-YB|KB-part.xml beside
' the book) and, for periods from 2019 on, the signed book report of the period (VKN-yyyyMM-DR-part.xml
' beside its last journal part): the period's parts with the hashes of their books and berats, and the
' trial balance (BalanceSheet) of the period.
Partial Public MustInherit Class Defter

    Public Const NS_EDEFTER As String = "http://www.edefter.gov.tr"
    Public Const NS_XBRLI As String = "http://www.xbrl.org/2003/instance"
    Public Const NS_GLCOR As String = "http://www.xbrl.org/int/gl/cor/2006-10-25"
    Public Const NS_GLBUS As String = "http://www.xbrl.org/int/gl/bus/2006-10-25"

    ' The berat file of a book file: its type Y/K becomes YB/KB, always .xml.
    Public Shared Function BeratPathOf(ByVal bookPath As String) As String
        Dim name = Path.GetFileNameWithoutExtension(bookPath).Replace("-Y-", "-YB-").Replace("-K-", "-KB-")
        Return Path.Combine(Path.GetDirectoryName(bookPath), name & ".xml")
    End Function

    ' The book file of a documentInformation row; the .zip of the same name when the file is packed.
    Protected Shared Function BookPathOf(ByVal row As DataRow) As String
        If row Is Nothing OrElse row("documentName") Is DBNull.Value OrElse row("documentName").ToString = "" Then Return ""
        Dim p = Path.Combine(row("documentPath").ToString, row("documentName").ToString)
        If Not File.Exists(p) AndAlso File.Exists(Path.ChangeExtension(p, ".zip")) Then p = Path.ChangeExtension(p, ".zip")
        Return p
    End Function

    ' The documentInformation row of the book part Document_Info names.
    Protected Function DocumentRow() As DataRow
        Dim h As New DALHelper(Dal)
        h.Parameters("uniqueID") = Document_Info.UniqueIDStr
        h.Parameters("batchID") = Entity_Information.BatchID
        Dim dt = h.ExecuteDataTable("SELECT * FROM documentInformation WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID", "documentInformation")
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
    End Function

    ' The documentInformation rows of a book type in the month of the period start, by uniqueID.
    Protected Function PeriodDocumentRows(ByVal type As DefterType, Optional ByVal year As Integer = 0, Optional ByVal month As Integer = 0) As DataTable
        If year = 0 Then
            year = Document_Info.PeriodCoveredStart.Year
            month = Document_Info.PeriodCoveredStart.Month
        End If
        Dim first = CLng(Int(New Date(year, month, 1).ToOADate))
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("entriesType") = type.ToString
        h.Parameters("periodCoveredStart") = first
        h.Parameters("periodCoveredEnd") = DefterBitTarih(first - 1)
        Return h.ExecuteDataTable("SELECT * FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND entriesType=@entriesType AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd ORDER BY uniqueID", "documentInformation")
    End Function

    ' The berat of the signed book part Document_Info names: written beside the book, signed with the
    ' card's certificate (time-stamped when asked); the row gets the berat's name and BeratCreated.
    Public Overridable Sub SerializeBerat(ByVal useTimeStamp As Boolean)
        Dim row = DocumentRow()
        Dim book = BookPathOf(row)
        If book = "" Then book = FileName
        If book = "" OrElse Not File.Exists(book) Then
            Throw New DefterException(DefterException.ErrorType.FileNotFound, Document_Info.UniqueIDStr & " numaralı defter dosyası bulunamadı, berat oluşturulamıyor!")
        End If
        Dim ettn = Document_Info.ETTN
        If row IsNot Nothing AndAlso row("UUID") IsNot DBNull.Value Then Guid.TryParse(row("UUID").ToString, ettn)
        If ettn = Guid.Empty Then ettn = Guid.NewGuid

        Dim doc = NewXbrlDocument("berat", BookType.ToString, Document_Info.UniqueIDStr, Document_Info.PeriodCoveredStart.ToDate, Document_Info.PeriodCoveredEnd.ToDate)
        Dim segment = CType(doc.GetElementsByTagName("segment", NS_XBRLI)(0), XmlElement)
        AddText(segment, "gl-cor:uniqueID", NS_GLCOR, ettn.ToString.ToUpperInvariant)
        AddText(segment, "edefter:defterHash", NS_EDEFTER, FileHash(book)).SetAttribute("algorithm", "SHA-256")
        Dim target = BeratPathOf(book)
        SignAndSave(doc, target, useTimeStamp)

        Dim h As New DALHelper(Dal)
        h.Parameters("beratName") = Path.GetFileName(target)
        h.Parameters("UUID") = ettn
        h.Parameters("documentStatus") = CInt(DefterStatus.BeratCreated)
        h.Parameters("uniqueID") = Document_Info.UniqueIDStr
        h.Parameters("batchID") = Entity_Information.BatchID
        h.ExecuteNonQuery("UPDATE documentInformation SET beratName=@beratName,UUID=@UUID,previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID")
        _fileName = book
        Document_Info.ETTN = ettn
        _beratName = Path.GetFileName(target)
        _status = DefterStatus.BeratCreated
        LogDocument(Document_Info.DocumentId.ToString, BookType, DefterSteps.CreateBerat, MessageType.Info, 0, Path.GetFileName(target) & " beratı oluşturuldu.")
    End Sub

    ' The book report berat of the period: every journal and ledger part with the hashes of its book and
    ' berat, and the period's trial balance totals from BalanceSheet, signed with the card's certificate.
    Public Overridable Sub SerializeDefterRaporBerat(ByVal useTimeStamp As Boolean)
        Dim target = DefterRaporBeratPath()
        If target = "" Then Throw New DefterException(DefterException.ErrorType.FileNotFound, "Döneme ait yevmiye defteri bulunamadı, defter rapor beratı oluşturulamıyor!")
        Dim start = New Date(Document_Info.PeriodCoveredStart.Year, Document_Info.PeriodCoveredStart.Month, 1)
        Dim doc = NewXbrlDocument("defterRaporu", DefterType.MizanOzeti.ToString, "DR" & start.ToString("yyyyMM"), start, Date.FromOADate(DefterBitTarih(CLng(start.ToOADate) - 1)))
        Dim parts = doc.DocumentElement.AppendChild(doc.CreateElement("edefter:defterler", NS_EDEFTER))
        Dim listed As New List(Of DataRow)
        For Each type In {DefterType.YevmiyeDefteri, DefterType.KebirDefteri}
            For Each r As DataRow In PeriodDocumentRows(type, start.Year, start.Month).Rows
                listed.Add(r)
                Dim book = BookPathOf(r)
                Dim berat = If(book = "", "", BeratPathOf(book))
                If book = "" OrElse Not File.Exists(book) OrElse Not File.Exists(berat) Then
                    Throw New DefterException(DefterException.ErrorType.FileNotFound, r("uniqueID").ToString & " numaralı defterin dosyası ya da beratı bulunamadı, defter rapor beratı oluşturulamıyor!")
                End If
                Dim e = CType(parts.AppendChild(doc.CreateElement("edefter:defter", NS_EDEFTER)), XmlElement)
                e.SetAttribute("entriesType", type.ToString)
                e.SetAttribute("uniqueID", r("uniqueID").ToString)
                e.SetAttribute("documentName", Path.GetFileName(book))
                e.SetAttribute("defterHash", FileHash(book))
                e.SetAttribute("beratName", Path.GetFileName(berat))
                e.SetAttribute("beratHash", FileHash(berat))
            Next
        Next
        Dim header = doc.GetElementsByTagName("accountingEntries", NS_GLCOR)(0).AppendChild(doc.CreateElement("gl-cor:entryHeader", NS_GLCOR))
        For Each r As DataRow In BalanceSheetTotals(start).Rows
            For Each side In {"D", "C"}
                Dim detail = header.AppendChild(doc.CreateElement("gl-cor:entryDetail", NS_GLCOR))
                Dim account = detail.AppendChild(doc.CreateElement("gl-cor:account", NS_GLCOR))
                AddText(account, "gl-cor:accountMainID", NS_GLCOR, r("accountID").ToString)
                AddText(account, "gl-cor:accountMainDescription", NS_GLCOR, r("accountDescription").ToString)
                AddText(detail, "gl-cor:amount", NS_GLCOR, CDec(r(If(side = "D", "debit", "credit"))).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
                AddText(detail, "gl-cor:debitCreditCode", NS_GLCOR, side)
            Next
        Next
        SignAndSave(doc, target, useTimeStamp)
        ' Books made on the journal screen are then ready to send (the screen offers sending at
        ' BeratGonderimeHazir); the panel's upload takes its own books as they are, berat made.
        For Each r In listed
            If CInt(r("documentStatus")) = DefterStatus.BeratCreated AndAlso Val(r("createdVia").ToString) <> DefterCreatedVia.eDefterPanel Then SetGibStatus(r, DefterStatus.BeratGonderimeHazir)
        Next
        LogDocument("0", DefterType.MizanOzeti, DefterSteps.CreateBerat, MessageType.Info, 0, Path.GetFileName(target) & " defter rapor beratı oluşturuldu.")
    End Sub

    ' The report berat of the period: the last journal part's file name with DR for Y, beside it; "" when
    ' the period has no journal file yet.
    Protected Function DefterRaporBeratPath(Optional ByVal year As Integer = 0, Optional ByVal month As Integer = 0) As String
        Dim rows = PeriodDocumentRows(DefterType.YevmiyeDefteri, year, month)
        For i = rows.Rows.Count - 1 To 0 Step -1
            Dim book = BookPathOf(rows.Rows(i))
            If book <> "" Then Return Path.Combine(Path.GetDirectoryName(book), Path.GetFileNameWithoutExtension(book).Replace("-Y-", "-DR-") & ".xml")
        Next
        Return ""
    End Function

    ' The period's total rows (accountType 0) of BalanceSheet: accountID, accountDescription, debit, credit.
    Protected Function BalanceSheetTotals(ByVal monthStart As Date, Optional ByVal accountType As Integer = 0) As DataTable
        Dim h As New DALHelper(Dal)
        h.Parameters("balanceDateStart") = monthStart
        h.Parameters("balanceDateEnd") = monthStart.AddMonths(1).AddDays(-1)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("accountType") = accountType
        Return h.ExecuteDataTable("SELECT accountID,MAX(accountDescription) AS accountDescription,SUM(debit) AS debit,SUM(credit) AS credit FROM BalanceSheet WHERE accountType=@accountType AND balanceDate>=@balanceDateStart AND balanceDate<=@balanceDateEnd AND ISNULL(batchID,'')=@batchID GROUP BY accountID ORDER BY accountID", "BalanceSheet")
    End Function

    ' Compares per-account sums (AccountID, Debit, Credit) with the month's BalanceSheet rows of the
    ' account type; throws DefterlerTutarsiz naming the accounts that differ.
    Protected Function CompareWithBalanceSheet(ByVal accounts As DataTable, ByVal monthStart As Date, ByVal accountType As Integer) As Boolean
        Dim sheet = BalanceSheetTotals(monthStart, accountType).Rows.Cast(Of DataRow).ToDictionary(Function(r) r("accountID").ToString, Function(r) {CDec(r("debit")), CDec(r("credit"))})
        Dim diff As New List(Of String)
        For Each r As DataRow In accounts.Rows
            Dim k = r("AccountID").ToString, v As Decimal() = Nothing
            If Not sheet.TryGetValue(k, v) OrElse v(0) <> CDec(r("Debit")) OrElse v(1) <> CDec(r("Credit")) Then diff.Add(k)
            sheet.Remove(k)
        Next
        diff.AddRange(sheet.Keys)
        If diff.Count > 0 Then
            Throw New DefterException(DefterException.ErrorType.DefterlerTutarsiz, monthStart.ToString("MM.yyyy") & " dönemi mizanı ile defter kayıtları şu hesaplarda tutmuyor: " & String.Join(", ", diff))
        End If
        Return True
    End Function

    ' Removes the berat of the book part (and its zip); the row goes back to Signed without a berat name.
    Public Sub DeleteBerat()
        Dim row = If(TypeOf Me Is TrialBalance, Nothing, DocumentRow())
        Dim target = If(row IsNot Nothing AndAlso row("beratName").ToString <> "", Path.Combine(row("documentPath").ToString, row("beratName").ToString), BeratName)
        For Each f In {target, If(target = "", "", Path.ChangeExtension(target, ".zip"))}
            If f <> "" AndAlso File.Exists(f) Then File.Delete(f)
        Next
        If TypeOf Me Is TrialBalance Then Return
        Dim h As New DALHelper(Dal)
        h.Parameters("documentStatus") = CInt(DefterStatus.Signed)
        h.Parameters("uniqueID") = Document_Info.UniqueIDStr
        h.Parameters("batchID") = Entity_Information.BatchID
        h.ExecuteNonQuery("UPDATE documentInformation SET beratName=NULL,previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE uniqueID=@uniqueID AND ISNULL(batchID,'')=@batchID")
        _beratName = ""
        _status = DefterStatus.Signed
    End Sub

    ' Removes the book report berat (and its zip) of the given month.
    Public Sub DeleteBerat_ForTrialBalance(ByVal year As Integer, ByVal month As Integer)
        Dim target = DefterRaporBeratPath(year, month)
        For Each f In {target, If(target = "", "", Path.ChangeExtension(target, ".zip"))}
            If f <> "" AndAlso File.Exists(f) Then File.Delete(f)
        Next
    End Sub

    ' True while a berat of the period starting on periodDate may still be deleted: before the end of the
    ' third month after the period (for uploads by provisional tax period, after its quarter).
    Public Shared Function DeletionPeriodCheck(ByVal periodDate As Long, ByRef message As String, ByVal defterYuklemeSekli As Integer) As Boolean
        Dim d = Date.FromOADate(periodDate)
        Dim lastMonth = New Date(d.Year, d.Month, 1)
        If defterYuklemeSekli = EntityInformation.DefterYuklemeTercihi.GeciciVergiBazinda Then lastMonth = lastMonth.AddMonths(2 - (d.Month - 1) Mod 3)
        Dim deadline = lastMonth.AddMonths(4).AddDays(-1)
        If Today <= deadline Then
            message = ""
            Return True
        End If
        message = d.ToString("MM.yyyy") & " dönemine ait beratın yükleme süresi " & deadline.ToString("dd.MM.yyyy") & " tarihinde dolduğundan berat silinmeyip arşivlenecek."
        Return False
    End Function

    ' An XBRL-GL document under the root edefter:<root>: the context with the taxpayer's identifier and
    ' an empty segment, the document information and the entity information.
    Private Function NewXbrlDocument(ByVal root As String, ByVal entriesType As String, ByVal uniqueID As String, ByVal periodStart As Date, ByVal periodEnd As Date) As XmlDocument
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing))
        Dim rootEl = doc.AppendChild(doc.CreateElement("edefter:" & root, NS_EDEFTER))
        For Each ns In {"xbrli", "gl-cor", "gl-bus"}
            CType(rootEl, XmlElement).SetAttribute("xmlns:" & ns, If(ns = "xbrli", NS_XBRLI, If(ns = "gl-cor", NS_GLCOR, NS_GLBUS)))
        Next
        Dim xbrl = rootEl.AppendChild(doc.CreateElement("xbrli:xbrl", NS_XBRLI))
        Dim context = CType(xbrl.AppendChild(doc.CreateElement("xbrli:context", NS_XBRLI)), XmlElement)
        context.SetAttribute("id", root & "_context")
        Dim entity = context.AppendChild(doc.CreateElement("xbrli:entity", NS_XBRLI))
        AddText(entity, "xbrli:identifier", NS_XBRLI, Entity_Information.XbrlIdentifier).SetAttribute("scheme", "http://www.gib.gov.tr")
        entity.AppendChild(doc.CreateElement("xbrli:segment", NS_XBRLI))
        AddText(context.AppendChild(doc.CreateElement("xbrli:period", NS_XBRLI)), "xbrli:instant", NS_XBRLI, Today.ToString("yyyy-MM-dd"))
        Dim entries = xbrl.AppendChild(doc.CreateElement("gl-cor:accountingEntries", NS_GLCOR))
        Dim info = entries.AppendChild(doc.CreateElement("gl-cor:documentInfo", NS_GLCOR))
        AddText(info, "gl-cor:entriesType", NS_GLCOR, entriesType)
        AddText(info, "gl-cor:uniqueID", NS_GLCOR, uniqueID)
        AddText(info, "gl-cor:language", NS_GLCOR, "iso639:tr")
        AddText(info, "gl-cor:creationDate", NS_GLCOR, Today.ToString("yyyy-MM-dd"))
        AddText(info, "gl-bus:creator", NS_GLBUS, If(Document_Info.Creator, ""))
        AddText(info, "gl-cor:entriesComment", NS_GLCOR, If(Document_Info.EntriesComment, ""))
        AddText(info, "gl-cor:periodCoveredStart", NS_GLCOR, periodStart.ToString("yyyy-MM-dd"))
        AddText(info, "gl-cor:periodCoveredEnd", NS_GLCOR, periodEnd.ToString("yyyy-MM-dd"))
        AddText(info, "gl-bus:sourceApplication", NS_GLBUS, Generics.ApplicationVersion)
        Dim org = entries.AppendChild(doc.CreateElement("gl-cor:entityInformation", NS_GLCOR)).AppendChild(doc.CreateElement("gl-bus:organizationIdentifiers", NS_GLBUS))
        AddText(org, "gl-bus:organizationIdentifier", NS_GLBUS, Entity_Information.XbrlIdentifier)
        AddText(org, "gl-bus:organizationDescription", NS_GLBUS, Entity_Information.OrganizationIdentifier.OrganizationDescription)
        Return doc
    End Function

    Private Shared Function AddText(ByVal parent As XmlNode, ByVal name As String, ByVal ns As String, ByVal text As String) As XmlElement
        Dim e = CType(parent.AppendChild(parent.OwnerDocument.CreateElement(name, ns)), XmlElement)
        e.InnerText = text
        Return e
    End Function

    Protected Shared Function FileHash(ByVal file As String) As String
        Using sha = SHA256.Create(), fs = IO.File.OpenRead(file)
            Return Convert.ToBase64String(sha.ComputeHash(fs))
        End Using
    End Function

    ' Signs the document with the card of the taxpayer (the PIN asked once), writes it and checks the
    ' written file's signature.
    Private Sub SignAndSave(ByVal doc As XmlDocument, ByVal target As String, ByVal useTimeStamp As Boolean)
        If String.IsNullOrEmpty(XadesSigner.smartCardPin) AndAlso SmartCardPinProc IsNot Nothing Then XadesSigner.smartCardPin = SmartCardPinProc.Invoke()
        If useTimeStamp AndAlso String.IsNullOrEmpty(XadesSigner.TimeStampHost) Then XadesSigner.LoadTimeStampSettings(Path.Combine(Generics.ConfigPath, SignatureHelper.CONFIG_FILE))
        XadesSigner.Sign(doc, Entity_Information.XbrlIdentifier, useTimeStamp)
        doc.Save(target)
        XadesSigner.validateSignature(target)
    End Sub

End Class
