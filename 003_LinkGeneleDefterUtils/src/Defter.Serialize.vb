Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports Link.Genel.Signature

' The book files: the loaded entries written as an XBRL GL (2006-10-25) document under the archive
' folder of the SIN settings (EDefterPath_journal|ledger: root, kirilim1..4), signed with the card.
Partial Public MustInherit Class Defter

    ''' <summary>
    ''' The namespace URIs written into the instance. Tuple and Item pick COR, BUS or MUC by prefix,
    ''' and DeSerialize reads COR and BUS by these same URIs, so changing one changes both writing
    ''' and reading.
    ''' </summary>
    Private Const XG_XBRLI As String = "http://www.xbrl.org/2003/instance"
    Private Const XG_GL_COR As String = "http://www.xbrl.org/int/gl/cor/2006-10-25"
    Private Const XG_GL_BUS As String = "http://www.xbrl.org/int/gl/bus/2006-10-25"
    Private Const XG_GL_MUC As String = "http://www.xbrl.org/int/gl/muc/2006-10-25"
    Private Const XG_LINK As String = "http://www.xbrl.org/2003/linkbase"
    Private Const XG_XLINK As String = "http://www.w3.org/1999/xlink"
    Private Const XG_ISO4217 As String = "http://www.xbrl.org/2003/iso4217"
    Private Const XG_ISO639 As String = "http://www.xbrl.org/2005/iso639"
    ''' <summary>
    ''' Every fact Item writes points to this context id and, when monetary, to UNIT_ID.
    ''' CreateXbrlDocument creates the context and unit elements with exactly these ids.
    ''' </summary>
    Private Const CONTEXT_ID As String = "journal_context"
    Private Const UNIT_ID As String = "try"

    Private ReadOnly Property IsJournalBook As Boolean
        Get
            Return BookType = DefterType.journal
        End Get
    End Property

    ' The archive folder of the book: the root, then each level; "@name" is a company or period value.
    Protected Function ArchiveFolder() As String
        ' The settings are read from the SIN table of MasterDal, in section EDefterPath_journal or
        ' EDefterPath_ledger, depending on the book type.
        Dim h As New DALHelper(MasterDal)
        h.Parameters("SSection") = "EDefterPath_" & If(IsJournalBook, "journal", "ledger")
        Dim dt = h.ExecuteDataTable("SELECT SEntry, SValue FROM SIN WHERE SSection=@SSection", "")
        Dim root = dt.Select("SEntry='root'")
        If root.Length = 0 OrElse String.IsNullOrWhiteSpace(root(0)("SValue").ToString) Then
            Throw New DefterException(DefterException.ErrType.DefterPathNotFound, If(IsJournalBook, "Yevmiye", "Kebir") & " defteri için dosya dizin tanımlamaları yapılmamış!")
        End If
        Dim folder = root(0)("SValue").ToString.Trim
        ' The levels are read as kirilim1 to kirilim4, in order. The first missing or blank level
        ' ends the loop, so kirilim3 is ignored when kirilim2 is absent. For example, root
        ' "D:\Defter", kirilim1 "@fiscalyear" and kirilim2 "@journalperiodmonth", for fiscal year
        ' 2024 and a period ending in March, give "D:\Defter\2024\3", with the month not
        ' zero-padded.
        For i = 1 To 4
            Dim r = dt.Select("SEntry='kirilim" & i & "'")
            If r.Length = 0 OrElse String.IsNullOrWhiteSpace(r(0)("SValue").ToString) Then Exit For
            Dim level = r(0)("SValue").ToString.Trim
            If level.StartsWith("@") Then level = PathValue(level.Substring(1))
            folder = Path.Combine(folder, level)
        Next
        ' CreateDirectory makes every missing level and does nothing when the folder exists, so
        ' callers can write into the result at once.
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Function PathValue(ByVal name As String) As String
        Select Case name.ToLowerInvariant
            Case "entityidentifier" : Return Entity_Information.XbrlIdentifier
            Case "fiscalyear" : Return Entity_Information.FiscalYearStart.Year.ToString
            Case "journalperiodmonth" : Return Document_Info.PeriodCoveredEnd.Month.ToString
            Case "batchid" : Return Entity_Information.BatchID
            Case "organizationidentifier" : Return Entity_Information.OrganizationIdentifier.OrganizationIdentifier
            Case "organizationdescription" : Return Entity_Information.OrganizationIdentifier.OrganizationDescription
            Case "batchdescription" : Return Entity_Information.BatchDescription
            Case Else : Return name
        End Select
    End Function

    ' VKN-yyyyMM-Y|K-part.xml, the part being the documentId (000000 for a book of one part).
    Protected Function BookFilePath() As String
        ' For example, identifier 1234567890, a period starting 2024-03-01, a journal book and
        ' DocumentId 2 give "1234567890-202403-Y-000002.xml". Because it goes through
        ' ArchiveFolder, this also creates the folders and throws when the root is not set.
        Return Path.Combine(ArchiveFolder(), Entity_Information.XbrlIdentifier & "-" & Document_Info.PeriodCoveredStart.ToDate.ToString("yyyyMM") & "-" &
                            If(IsJournalBook, "Y", "K") & "-" & Document_Info.DocumentId.ToString("000000") & ".xml")
    End Function

    ' The journal's documentInformation row of the loaded part: same period, ending at its last entry.
    Private Function JournalRowOfPart() As DataRow
        ' The journal's rows are used even for a ledger book, because the ledger row is copied
        ' from the journal row. Rows inside the period are ordered by uniqueID.
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("entriesType") = DefterType.journal.ToString
        h.Parameters("periodCoveredStart") = Document_Info.PeriodCoveredStart.ToJulian
        h.Parameters("periodCoveredEnd") = Document_Info.PeriodCoveredEnd.ToJulian
        Dim dt = h.ExecuteDataTable("SELECT * FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND entriesType=@entriesType AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd ORDER BY uniqueID", "documentInformation")
        If dt.Rows.Count = 0 Then Throw New DefterException(DefterException.ErrorType.DefterOlusturmaHatasi, "Dönemin onaylanmış yevmiye kaydı bulunamadı, defter oluşturulamıyor!")
        For Each r As DataRow In dt.Rows
            ' The row whose last line counter equals the part's LineNumberCounterEnd is chosen;
            ' rows with a non-numeric counter are skipped. With no match, the row with the highest
            ' uniqueID is taken.
            If IsNumeric(r("lastJournalLineNumberCounter")) AndAlso CInt(r("lastJournalLineNumberCounter")) = Document_Info.LineNumberCounterEnd Then Return r
        Next
        Return dt.Rows(dt.Rows.Count - 1)
    End Function

    ' Writes the loaded part's book, unsigned, and records its file on its documentInformation row
    ' (the ledger's row, KEB..., is made from the journal's).
    Public Overridable Sub SerializeWithoutSignatureValue()
        Dim jr = JournalRowOfPart()
        Dim u = jr("uniqueID").ToString
        ' The part number comes from the journal row, so BookFilePath and the ledger row use the
        ' same number as the journal.
        Document_Info.DocumentId = CInt(jr("documentId"))
        ' The first seven characters of the uniqueID are dropped, and a numeric rest becomes
        ' UniqueID. For example, a nine-character ID ending in "15" gives 15. Shorter IDs and
        ' non-numeric tails leave UniqueID as it was.
        If u.Length > 7 AndAlso IsNumeric(u.Substring(7)) Then Document_Info.UniqueID = CInt(u.Substring(7))
        ' This runs before the document is built, because CreateXbrlDocument writes
        ' Document_Info.Creator.
        Document_Info.CheckCreator()
        Dim file = BookFilePath()
        ' Books signed on the sign servers are left as "<book>.xml.unsigned" for them to sign into
        ' "<book>.xml" (SignController, GetDocuments_InPeriod).
        CreateXbrlDocument().Save(If(UseSignServer, file & ".unsigned", file))
        ' _fileName, and the documentName stored below, are the ".xml" name even when only the
        ' ".unsigned" file was written.
        _fileName = file

        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("documentPath") = Path.GetDirectoryName(file)
        h.Parameters("documentName") = Path.GetFileName(file)
        h.Parameters("documentStatus") = CInt(DefterStatus.Approved)
        h.Parameters("uniqueID") = Document_Info.UniqueIDStr
        ' The journal row already exists and is updated in place. It is found by batch and by the
        ' UniqueIDStr of the part just loaded.
        If IsJournalBook Then
            h.ExecuteNonQuery("UPDATE documentInformation SET documentPath=@documentPath,documentName=@documentName,previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@uniqueID")
        Else
            h.Parameters("journalUniqueID") = u
            h.Parameters("entriesType") = DefterType.ledger.ToString
            h.Parameters("creationDate") = CLng(Int(Now.ToOADate))
            ' When the update touches no ledger row, one is inserted as a copy of the journal row.
            ' The copy gets the ledger type, the ledger's uniqueID, the new file, Approved status
            ' and today's OLE day number as creationDate; for example, 2024-03-05 gives 45356.
            If h.ExecuteNonQuery("UPDATE documentInformation SET documentPath=@documentPath,documentName=@documentName,previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@uniqueID") = 0 Then
                h.ExecuteNonQuery("INSERT INTO documentInformation (batchID,uniqueID,entityIdentifier,entriesType,entriesComment,periodCoveredStart,periodCoveredEnd,lastJournalLineNumber,lastJournalLineNumberCounter,documentId,documentPath,documentName,documentStatus,createdVia,divisionMethod,sourceApplication,creationDate,creator) " &
                                  "SELECT batchID,@uniqueID,entityIdentifier,@entriesType,entriesComment,periodCoveredStart,periodCoveredEnd,lastJournalLineNumber,lastJournalLineNumberCounter,documentId,@documentPath,@documentName,@documentStatus,createdVia,divisionMethod,sourceApplication,@creationDate,creator FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@journalUniqueID")
            End If
        End If
        ' Both book types end at Approved until SignEBook moves them on.
        _status = DefterStatus.Approved
        LogDocument(Document_Info.DocumentId.ToString, BookType, DefterSteps.CreateDocument, MessageType.Info, 0, Path.GetFileName(file) & " oluşturuldu.")
    End Sub

    ' Writes the book and signs it with the card.
    Public Overridable Sub Serialize()
        SerializeAndSign(False)
    End Sub

    Public Overridable Sub SerializeWithTimeStamp()
        SerializeAndSign(True)
    End Sub

    ''' <summary>
    ''' The row is read back after writing because SignEBook needs the stored path and name. An
    ''' empty result fails at Rows(0).
    ''' </summary>
    Private Sub SerializeAndSign(ByVal withTimeStamp As Boolean)
        SerializeWithoutSignatureValue()
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("uniqueID") = Document_Info.UniqueIDStr
        Dim dt = h.ExecuteDataTable("SELECT * FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@uniqueID", "documentInformation")
        SignEBook(dt.Rows(0), Generics.CheckValidateSignature, withTimeStamp)
    End Sub

    ' Signs the row's book file in place with the card's certificate (PIN from SmartCardPinProc
    ' when none is set), time-stamped when asked (the server of the xml-signature settings), checks
    ' the signature when asked and marks the row signed.
    Public Overridable Function SignEBook(ByVal dr As DataRow, ByVal checkSignature As Boolean, ByVal withTimeStamp As Boolean) As Boolean
        Dim file = Path.Combine(dr("documentPath").ToString, dr("documentName").ToString)
        ' The path is joined before the NULL test, so a NULL name yields the bare folder, and both
        ' cases throw here before any PIN is asked for.
        If dr("documentName") Is DBNull.Value OrElse Not IO.File.Exists(file) Then
            Throw New DefterException(DefterException.ErrorType.DefterOlusturmaHatasi, """" & dr("uniqueID").ToString & """ numaralı defterin dosyası bulunamadı (" & file & "), imzalanamıyor!")
        End If
        ' The PIN is asked for only while none is held. Since it stays on XadesSigner, later
        ' signings and GibClient reuse it.
        If String.IsNullOrEmpty(XadesSigner.smartCardPin) AndAlso SmartCardPinProc IsNot Nothing Then XadesSigner.smartCardPin = SmartCardPinProc.Invoke()
        If withTimeStamp Then XadesSigner.LoadTimeStampSettings(Generics.ConfigPath & SignatureHelper.CONFIG_FILE)
        Dim vkn = Entity_Information.XbrlIdentifier
        ' When the entity has no identifier, the row's entityIdentifier is used to pick the
        ' signing certificate's owner.
        If String.IsNullOrEmpty(vkn) Then vkn = dr("entityIdentifier").ToString.Trim
        ' A schema or schematron failure throws here, so the file stays unsigned and the row keeps
        ' its status.
        CheckSchemaAndSchematron(file)

        ' PreserveWhitespace keeps the text exactly as loaded, so the saved file is the content
        ' the signature was computed over.
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        doc.Load(file)
        ' A book signed before gets its new signature over the content alone.
        For Each old In doc.GetElementsByTagName("Signature", Security.Cryptography.Xml.SignedXml.XmlDsigNamespaceUrl).Cast(Of XmlNode).ToList
            old.ParentNode.RemoveChild(old)
        Next
        XadesSigner.Sign(doc, vkn, withTimeStamp)
        doc.Save(file)
        ' The check runs on the saved file, so it covers what is actually on disk.
        If checkSignature Then XadesSigner.validateSignature(file)

        Dim h As New DALHelper(Dal)
        h.Parameters("documentStatus") = CInt(DefterStatus.Signed)
        h.Parameters("batchID") = dr("batchID").ToString
        h.Parameters("uniqueID") = dr("uniqueID").ToString
        h.ExecuteNonQuery("UPDATE documentInformation SET previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@uniqueID")
        _status = DefterStatus.Signed
        _fileName = file
        LogDocument(dr("documentId").ToString, BookType, DefterSteps.SignBook, MessageType.Info, 0, Path.GetFileName(file) & " imzalandı.")
        Return True
    End Function

    ' Removes the book file of the loaded part; the journal's row stays as eDefterSilindi (the status
    ' frmJournalLedger's delete waits for to undo the approval), the ledger's row is dropped.
    Public Overridable Sub Delete()
        ' Read-only users are refused before any file or row is touched.
        If RunReadOnly Then Throw New DefterException(DefterException.ErrorType.Onaylamahatasi, "Salt okunur kullanıcı defter silemez!")
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("uniqueID") = Document_Info.UniqueIDStr
        Dim dt = h.ExecuteDataTable("SELECT documentPath,documentName FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@uniqueID", "")
        For Each r As DataRow In dt.Rows
            Dim file = Path.Combine(r("documentPath").ToString, r("documentName").ToString)
            ' Rows with no file name, or whose file is already gone, are passed over without
            ' error.
            If r("documentName").ToString <> "" AndAlso IO.File.Exists(file) Then IO.File.Delete(file)
        Next
        If IsJournalBook Then
            h.Parameters("documentStatus") = CInt(DefterStatus.eDefterSilindi)
            h.ExecuteNonQuery("UPDATE documentInformation SET documentPath=NULL,documentName=NULL,previousDocumentStatus=documentStatus,documentStatus=@documentStatus WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@uniqueID")
            _status = DefterStatus.eDefterSilindi
        Else
            ' The ledger row is dropped entirely, because SerializeWithoutSignatureValue can
            ' rebuild it from the journal row.
            h.ExecuteNonQuery("DELETE FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND uniqueID=@uniqueID")
            _status = DefterStatus.Empty
        End If
        ' _fileName is cleared so that PartFileName no longer points to the deleted file.
        _fileName = ""
        LogDocument(Document_Info.DocumentId.ToString, BookType, DefterSteps.Rollback, MessageType.Info, 0, Document_Info.UniqueIDStr & " defter dosyası silindi.")
    End Sub

#Region "XBRL GL document"
    ' The document: context and unit, documentInfo, entityInformation and the entries (journal:
    ' one entryHeader an entry with its lines; ledger: one an account with its lines in journal order).
    Public Function CreateXbrlDocument() As XmlDocument
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing))
        Dim root = doc.CreateElement("xbrli", "xbrl", XG_XBRLI)
        doc.AppendChild(root)
        ' The array holds prefix and URI pairs, so the loop steps by two and declares each prefix
        ' on the root.
        Dim prefixes = {"gl-cor", XG_GL_COR, "gl-bus", XG_GL_BUS, "gl-muc", XG_GL_MUC, "link", XG_LINK, "xlink", XG_XLINK, "iso4217", XG_ISO4217, "iso639", XG_ISO639}
        For i = 0 To prefixes.Length - 1 Step 2
            root.SetAttribute("xmlns:" & prefixes(i), prefixes(i + 1))
        Next
        Dim schemaRef = doc.CreateElement("link", "schemaRef", XG_LINK)
        schemaRef.SetAttribute("type", XG_XLINK, "simple")
        schemaRef.SetAttribute("href", XG_XLINK, "../xsd/2006-10-25/plt/case-c-b-m-u-t/gl-plt-2006-10-25.xsd")
        root.AppendChild(schemaRef)
        ' The single context carries the entity identifier under the GİB scheme and today's date
        ' as its instant.
        Dim ctx = Tuple(root, "xbrli", "context", XG_XBRLI)
        ctx.SetAttribute("id", CONTEXT_ID)
        Dim ident = Tuple(Tuple(ctx, "xbrli", "entity", XG_XBRLI), "xbrli", "identifier", XG_XBRLI)
        ident.SetAttribute("scheme", "http://www.gib.gov.tr")
        ident.InnerText = Entity_Information.XbrlIdentifier
        Tuple(Tuple(ctx, "xbrli", "period", XG_XBRLI), "xbrli", "instant", XG_XBRLI).InnerText = Today.ToString("yyyy-MM-dd")
        Dim unit = Tuple(root, "xbrli", "unit", XG_XBRLI)
        unit.SetAttribute("id", UNIT_ID)
        Tuple(unit, "xbrli", "measure", XG_XBRLI).InnerText = "iso4217:" & CurrencyCode()

        Dim entries = Tuple(root, "gl-cor", "accountingEntries")
        Dim info = Tuple(entries, "gl-cor", "documentInfo")
        Item(info, "gl-cor", "entriesType", If(IsJournalBook, "journal", "ledger"))
        Item(info, "gl-cor", "uniqueID", Document_Info.UniqueIDStr)
        Item(info, "gl-cor", "language", "iso639:tr")
        ' Today is a Date, so Item writes it as yyyy-MM-dd.
        Item(info, "gl-cor", "creationDate", Today)
        Item(info, "gl-bus", "creator", Document_Info.Creator)
        Item(info, "gl-cor", "entriesComment", Document_Info.EntriesComment)
        Item(info, "gl-cor", "periodCoveredStart", Document_Info.PeriodCoveredStart.ToDate)
        Item(info, "gl-cor", "periodCoveredEnd", Document_Info.PeriodCoveredEnd.ToDate)
        Item(info, "gl-bus", "sourceApplication", If(String.IsNullOrEmpty(Generics.ApplicationVersion), "e-Defter", Generics.ApplicationVersion))
        Item(info, "gl-muc", "defaultCurrency", "iso4217:" & CurrencyCode())

        Dim e = Entity_Information
        Dim ent = Tuple(entries, "gl-cor", "entityInformation")
        Dim t = Tuple(ent, "gl-bus", "entityPhoneNumber")
        Item(t, "gl-bus", "phoneNumberDescription", e.PhoneNumber.PhoneNumberDescription)
        Item(t, "gl-bus", "phoneNumber", e.PhoneNumber.PhoneNumber)
        Item(Tuple(ent, "gl-bus", "entityFaxNumberStructure"), "gl-bus", "entityFaxNumber", e.FaxNumber.FaxNumber)
        Item(Tuple(ent, "gl-bus", "entityEmailAddressStructure"), "gl-bus", "entityEmailAddress", e.EmailAddress.EmailAddress)
        t = Tuple(ent, "gl-bus", "organizationIdentifiers")
        Item(t, "gl-bus", "organizationIdentifier", If(String.IsNullOrEmpty(e.OrganizationIdentifier.OrganizationIdentifier), e.XbrlIdentifier, e.OrganizationIdentifier.OrganizationIdentifier))
        Item(t, "gl-bus", "organizationDescription", e.OrganizationIdentifier.OrganizationDescription)
        t = Tuple(ent, "gl-bus", "organizationAddress")
        Item(t, "gl-bus", "organizationBuildingNumber", e.OrganizationAddr.BuildingNumber)
        Item(t, "gl-bus", "organizationAddressStreet", e.OrganizationAddr.AddressStreet)
        Item(t, "gl-bus", "organizationAddressStreet2", e.OrganizationAddr.AddressStreet2)
        Item(t, "gl-bus", "organizationAddressCity", e.OrganizationAddr.AddressCity)
        Item(t, "gl-bus", "organizationAddressZipOrPostalCode", e.OrganizationAddr.AddressZipOrPostalCode)
        Item(t, "gl-bus", "organizationAddressCountry", e.OrganizationAddr.AddressCountry)
        Item(Tuple(ent, "gl-bus", "entityWebSite"), "gl-bus", "webSiteURL", e.WebSite.URL)
        Item(ent, "gl-bus", "businessDescription", e.BusinessDescription)
        ' Fiscal year dates are written only when set; a julian value of 0 means none.
        If e.FiscalYearStart.ToJulian > 0 Then Item(ent, "gl-bus", "fiscalYearStart", e.FiscalYearStart.ToDate)
        If e.FiscalYearEnd.ToJulian > 0 Then Item(ent, "gl-bus", "fiscalYearEnd", e.FiscalYearEnd.ToDate)
        t = Tuple(ent, "gl-bus", "accountantInformation")
        Item(t, "gl-bus", "accountantName", e.AccountantInfo.Name)
        Item(t, "gl-bus", "accountantEngagementTypeDescription", e.AccountantInfo.EngagementTypeDescription)
        ' Items skip empty values, so a structure whose items were all empty has no children and
        ' is removed; for example, entityFaxNumberStructure goes when the fax number is empty.
        ' Only direct children of entityInformation are checked.
        For Each empty In ent.ChildNodes.Cast(Of XmlNode).Where(Function(n) Not n.HasChildNodes).ToList
            ent.RemoveChild(empty)
        Next

        ' Without loaded entries, the document has only the context, unit, documentInfo and
        ' entityInformation.
        If DataSource Is Nothing OrElse DataSource.Tables.Count < 2 Then Return doc
        ' Header and detail rows are linked by a relation named "1". Without it, every header gets
        ' every Detail row.
        Dim rel = If(DataSource.Relations.Contains("1"), DataSource.Relations("1"), Nothing)
        For Each hr As DataRow In DataSource.Tables(0).Rows
            Dim header = Tuple(entries, "gl-cor", "entryHeader")
            If IsJournalBook Then
                Item(header, "gl-cor", "enteredBy", Col(hr, "EnteredBy"))
                Item(header, "gl-cor", "enteredDate", Col(hr, "EnteredDate"))
                Item(header, "gl-cor", "entryNumber", Col(hr, "EntryNumber"))
                Item(header, "gl-cor", "entryComment", Col(hr, "EntryComment"))
                Item(header, "gl-bus", "totalDebit", Col(hr, "TotalDebit"), True)
                Item(header, "gl-bus", "totalCredit", Col(hr, "TotalCredit"), True)
                Item(header, "gl-cor", "entryNumberCounter", Col(hr, "EntryNumberCounter"))
            Else
                ' the account's totals as the adapter gives them (netted on the larger side)
                Item(header, "gl-bus", "totalDebit", Col(hr, "TotalDebit"), True)
                Item(header, "gl-bus", "totalCredit", Col(hr, "TotalCredit"), True)
            End If
            Dim lines = If(rel Is Nothing, DataSource.Tables(1).Select(), hr.GetChildRows(rel))
            For Each d In lines
                Dim detail = Tuple(header, "gl-cor", "entryDetail")
                Item(detail, "gl-cor", "lineNumber", Col(d, "LineNumber"))
                Item(detail, "gl-cor", "lineNumberCounter", Col(d, "LineNumberCounter"))
                Dim acc = Tuple(detail, "gl-cor", "account")
                Item(acc, "gl-cor", "accountMainID", Col(d, "AccountMainID"))
                Item(acc, "gl-cor", "accountMainDescription", Col(d, "AccountMainDescription"))
                Dim subAcc = Tuple(acc, "gl-cor", "accountSub")
                Item(subAcc, "gl-cor", "accountSubDescription", Col(d, "AccountSubDescription"))
                Item(subAcc, "gl-cor", "accountSubID", Col(d, "AccountSubID"))
                ' The accountSub element is kept only when it has an ID or a description.
                If Not subAcc.HasChildNodes Then acc.RemoveChild(subAcc)
                Item(detail, "gl-cor", "amount", Col(d, "amount"), True)
                Item(detail, "gl-cor", "debitCreditCode", Col(d, "DebitCreditCode"))
                Item(detail, "gl-cor", "postingDate", Col(d, "PostingDate"))
                Dim docType = Col(d, "DocumentType")
                ' "-1" stands for no document type, which DeSerialize writes when the tag is
                ' absent, so a read-then-write round trip leaves the tag out again.
                If docType IsNot Nothing AndAlso docType.ToString <> "-1" Then Item(detail, "gl-cor", "documentType", docType)
                Item(detail, "gl-cor", "documentTypeDescription", Col(d, "DocumentTypeDescription"))
                Item(detail, "gl-cor", "documentNumber", Col(d, "DocumentNumber"))
                Item(detail, "gl-cor", "documentReference", Col(d, "DocumentReference"))
                Item(detail, "gl-cor", "documentDate", Col(d, "DocumentDate"))
                Item(detail, "gl-cor", "detailComment", Col(d, "DetailComment"))
                Item(detail, "gl-cor", "paymentMethod", Col(d, "PaymentMethod"))
            Next
        Next
        Return doc
    End Function

    Private Shared Function CurrencyCode() As String
        Try
            ' Any error reading the extension's code is logged and TRY is used, the same as when
            ' no code is set.
            If Generics.ExtensionObject IsNot Nothing AndAlso Not String.IsNullOrEmpty(Generics.ExtensionObject.EBookCurrencyCode) Then Return Generics.ExtensionObject.EBookCurrencyCode
        Catch ex As Exception
            Generics.WriteLog("Para birimi okunamadı: " & ex.Message, Enums.LogType.Err)
        End Try
        Return "TRY"
    End Function

    Private Shared Function Col(ByVal r As DataRow, ByVal name As String) As Object
        ' A missing column and a DBNull both become Nothing, which Item skips, so tables may lack
        ' optional columns.
        If Not r.Table.Columns.Contains(name) OrElse r(name) Is DBNull.Value Then Return Nothing
        Return r(name)
    End Function

    Private Shared Function Tuple(ByVal parent As XmlElement, ByVal prefix As String, ByVal name As String, Optional ByVal ns As String = Nothing) As XmlElement
        ' Without an explicit namespace, gl-bus and gl-muc map to their modules and every other
        ' prefix maps to COR, so xbrli and link elements must pass theirs.
        If ns Is Nothing Then ns = If(prefix = "gl-bus", XG_GL_BUS, If(prefix = "gl-muc", XG_GL_MUC, XG_GL_COR))
        Return CType(parent.AppendChild(parent.OwnerDocument.CreateElement(prefix, name, ns)), XmlElement)
    End Function

    ' A fact of the context; dates as yyyy-MM-dd, amounts with two decimals in the unit. Empty values are left out.
    Private Shared Sub Item(ByVal parent As XmlElement, ByVal prefix As String, ByVal name As String, ByVal value As Object, Optional ByVal monetary As Boolean = False)
        If value Is Nothing OrElse value Is DBNull.Value Then Return
        Dim text As String
        ' Dates are tested before the monetary flag, so a Date is always written as a date.
        If TypeOf value Is Date Then
            text = CDate(value).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
        ElseIf monetary Then
            ' Amounts use the invariant culture with two decimals; for example, 1234.5 gives
            ' "1234.50".
            text = CDec(value).ToString("0.00", CultureInfo.InvariantCulture)
        Else
            text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim
        End If
        ' A value that formats to empty text, blanks included, writes no element.
        If text = "" Then Return
        Dim el = Tuple(parent, prefix, name)
        el.SetAttribute("contextRef", CONTEXT_ID)
        If monetary Then
            el.SetAttribute("unitRef", UNIT_ID)
            el.SetAttribute("decimals", "INF")
        End If
        el.InnerText = text
    End Sub
#End Region

#Region "Reading a book"
    ' Fills the loaded tables (the adapter's empty DataSource, or plain ones), the document's period
    ' and its file (the document's base URI) from an XBRL GL book: journal entries as Header rows
    ' with their lines, ledger lines under their sub-account's Header row.
    Public Overridable Sub DeSerialize(ByVal xbrlDocument As XmlDocument)
        Dim ns As New XmlNamespaceManager(xbrlDocument.NameTable)
        ns.AddNamespace("c", XG_GL_COR)
        ns.AddNamespace("b", XG_GL_BUS)
        Dim info = xbrlDocument.SelectSingleNode("//c:accountingEntries/c:documentInfo", ns)
        ' BaseURI is set only when the document was loaded from a location; LocalPath turns it
        ' into a file path.
        If xbrlDocument.BaseURI <> "" Then _fileName = New Uri(xbrlDocument.BaseURI).LocalPath
        If info IsNot Nothing Then
            Document_Info.EntriesComment = Text(info, "c:entriesComment", ns)
            Dim d As Date
            ' The invariant culture is used, and a date that fails to parse keeps the previous
            ' period value.
            If Date.TryParse(Text(info, "c:periodCoveredStart", ns), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Document_Info.PeriodCoveredStart = New glDate(d)
            If Date.TryParse(Text(info, "c:periodCoveredEnd", ns), CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Document_Info.PeriodCoveredEnd = New glDate(d)
            Dim u = Text(info, "c:uniqueID", ns)
            ' This uses the same seven-character prefix rule as SerializeWithoutSignatureValue.
            If u.Length > 7 AndAlso IsNumeric(u.Substring(7)) Then Document_Info.UniqueID = CInt(u.Substring(7))
        End If
        ' The new tables start without columns; SetValue adds them from the first row's values.
        If DataSource Is Nothing OrElse DataSource.Tables.Count < 2 Then
            DataSource = New DataSet
            DataSource.Tables.Add("Header")
            DataSource.Tables.Add("Detail")
        End If
        Dim header = DataSource.Tables(0), detail = DataSource.Tables(1)
        ' Constraints are off while filling, so rows can be added in any order. A violation found
        ' when they are turned back on is logged, not thrown.
        DataSource.EnforceConstraints = False
        For Each h As XmlElement In xbrlDocument.SelectNodes("//c:accountingEntries/c:entryHeader", ns)
            ' Journal headers come from entryHeader. Ledger headers are built by AddToAccount, one
            ' per sub-account, from the lines.
            If IsJournalBook Then
                Dim hr = header.NewRow
                Dim entered = Text(h, "c:enteredDate", ns)
                SetValue(hr, "EnteredDate", AsDate(entered))
                ' Tarih holds the entered date as an OLE day number; for example, 2024-03-05 gives
                ' 45356.
                SetValue(hr, "Tarih", AsJulian(entered))
                SetValue(hr, "EntryNumberCounter", Text(h, "c:entryNumberCounter", ns))
                SetValue(hr, "EntryNumber", Text(h, "c:entryNumber", ns))
                SetValue(hr, "EntryComment", Text(h, "c:entryComment", ns))
                SetValue(hr, "EnteredBy", Text(h, "c:enteredBy", ns))
                SetValue(hr, "FisTip", 0)
                SetValue(hr, "TotalDebit", AsAmount(Text(h, "b:totalDebit", ns)))
                SetValue(hr, "TotalCredit", AsAmount(Text(h, "b:totalCredit", ns)))
                header.Rows.Add(hr)
            End If
            For Each d As XmlElement In h.SelectNodes("c:entryDetail", ns)
                Dim dr = detail.NewRow
                Dim posting = Text(d, "c:postingDate", ns), docDate = Text(d, "c:documentDate", ns)
                SetValue(dr, "LineNumber", Text(d, "c:lineNumber", ns))
                SetValue(dr, "LineNumberCounter", Text(d, "c:lineNumberCounter", ns))
                SetValue(dr, "AccountMainID", Text(d, "c:account/c:accountMainID", ns))
                SetValue(dr, "AccountMainDescription", Text(d, "c:account/c:accountMainDescription", ns))
                SetValue(dr, "AccountSubID", Text(d, "c:account/c:accountSub/c:accountSubID", ns))
                SetValue(dr, "AccountSubDescription", Text(d, "c:account/c:accountSub/c:accountSubDescription", ns))
                SetValue(dr, "amount", AsAmount(Text(d, "c:amount", ns)))
                SetValue(dr, "DebitCreditCode", Text(d, "c:debitCreditCode", ns))
                SetValue(dr, "Tarih", AsJulian(posting))
                SetValue(dr, "PostingDate", AsDate(posting))
                ' "-1" marks a missing document type, which CreateXbrlDocument leaves out when
                ' writing.
                SetValue(dr, "DocumentType", If(Text(d, "c:documentType", ns) = "", "-1", Text(d, "c:documentType", ns)))
                SetValue(dr, "DocumentTypeDescription", Text(d, "c:documentTypeDescription", ns))
                SetValue(dr, "DocumentNumber", Text(d, "c:documentNumber", ns))
                SetValue(dr, "FisTip", 0)
                ' A line with no document date gets EvrakTarih 0 rather than an empty value.
                SetValue(dr, "EvrakTarih", If(docDate = "", 0L, AsJulian(docDate)))
                SetValue(dr, "DocumentDate", AsDate(docDate))
                SetValue(dr, "DocumentReference", Text(d, "c:documentReference", ns))
                SetValue(dr, "DetailComment", Text(d, "c:detailComment", ns))
                SetValue(dr, "PaymentMethod", Text(d, "c:paymentMethod", ns))
                detail.Rows.Add(dr)
                If Not IsJournalBook Then AddToAccount(header, dr)
            Next
        Next
        Try
            DataSource.EnforceConstraints = True
        Catch ex As ConstraintException
            Generics.WriteLog("Defter tabloları ilişkilendirilemedi: " & ex.Message, Enums.LogType.Err)
        End Try
    End Sub

    ' The ledger's Header row of the line's sub-account, debit and credit netted on the larger side.
    Private Shared Sub AddToAccount(ByVal header As DataTable, ByVal line As DataRow)
        Dim subId = line("AccountSubID").ToString
        ' The first header row with the same sub-account ID is used. Lines without a sub-account
        ' ID all share one row, since DBNull reads as "".
        Dim hr = header.Rows.Cast(Of DataRow).FirstOrDefault(Function(r) r("AccountSubID").ToString = subId)
        If hr Is Nothing Then
            hr = header.NewRow
            SetValue(hr, "AccountMainID", line("AccountMainID"))
            SetValue(hr, "accountMainDescription", line("AccountMainDescription"))
            SetValue(hr, "AccountSubID", subId)
            SetValue(hr, "TotalDebit", 0D)
            SetValue(hr, "TotalCredit", 0D)
            header.Rows.Add(hr)
        End If
        ' Without both total columns the row is only created, and no totals are kept.
        If Not header.Columns.Contains("TotalDebit") OrElse Not header.Columns.Contains("TotalCredit") Then Return
        ' For example, a header at debit 100 and credit 0 plus a credit line of 150 gives net =
        ' 100 - 0 - 150 = -50, so debit becomes 0 and credit 50. Any code other than "D" counts as
        ' credit.
        Dim net = CDec(hr("TotalDebit")) - CDec(hr("TotalCredit")) + If(line("DebitCreditCode").ToString = "D", 1, -1) * CDec(line("amount"))
        hr("TotalDebit") = Math.Max(net, 0D)
        hr("TotalCredit") = Math.Max(-net, 0D)
    End Sub

    Private Shared Function Text(ByVal node As XmlNode, ByVal xpath As String, ByVal ns As XmlNamespaceManager) As String
        Dim n = node.SelectSingleNode(xpath, ns)
        ' A missing node reads as "", which SetValue and Item treat as no value.
        Return If(n Is Nothing, "", n.InnerText.Trim)
    End Function

    Private Shared Function AsDate(ByVal s As String) As Object
        Dim d As Date
        ' Only the first ten characters are parsed, so "2024-03-05T10:00:00" gives 2024-03-05.
        ' Shorter text, or any other form, gives Nothing.
        If s.Length >= 10 AndAlso Date.TryParseExact(s.Substring(0, 10), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
        Return Nothing
    End Function

    Private Shared Function AsJulian(ByVal s As String) As Object
        Dim d = AsDate(s)
        ' This is the whole-day OLE number used for Tarih and EvrakTarih; for example, 2024-01-01
        ' gives 45292.
        Return If(d Is Nothing, Nothing, CObj(CLng(Int(CDate(d).ToOADate))))
    End Function

    Private Shared Function AsAmount(ByVal s As String) As Object
        Dim v As Decimal
        ' NumberStyles.Number with the invariant culture accepts "1,234.50" as 1234.50. Text that
        ' fails to parse gives Nothing, so the field stays empty.
        Return If(Decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, v), CObj(v), Nothing)
    End Function

    ' Sets a value converted to the column's type; a column the table lacks is added while it is empty.
    Private Shared Sub SetValue(ByVal r As DataRow, ByVal col As String, ByVal value As Object)
        ' Nothing and "" are skipped, so the field stays DBNull.
        If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then Return
        If Not r.Table.Columns.Contains(col) Then
            ' A column is added only while the table has no rows, and its type comes from the
            ' first value; for example, LineNumber text makes a String column. A column first seen
            ' on a later row is dropped for that row.
            If r.Table.Rows.Count > 0 Then Return
            r.Table.Columns.Add(col, value.GetType)
        End If
        Dim c = r.Table.Columns(col)
        Try
            ' Object columns take the value as it is. Other columns convert it with the invariant
            ' culture, so "12.50" fits a Decimal column.
            r(col) = If(c.DataType Is GetType(Object), value, Convert.ChangeType(value, c.DataType, CultureInfo.InvariantCulture))
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            Generics.WriteLog("Defter alanı okunamadı (" & col & "=" & value.ToString & "): " & ex.Message, Enums.LogType.Debug)
        End Try
    End Sub
#End Region

End Class
