' Builds the Kebir (general ledger) from MHS004 journal entries for the document's period. The
' result is a DataSet in which a per-subaccount Header table of netted debit and credit totals is
' related to a Detail table of entry lines. Load and LoadWithLineNumberCounter fill DataSource
' before calling the base load; the second limits rows to a MaddeNo range and logs the outcome.
' Both loaders also set Document_Info's entries comment and creator. DeSerialize builds the same
' two tables empty before handing the XBRL document to the base DeSerialize. LoadVergiDetay
' returns monthly debit and credit sums per main account.
Imports Link.Common.Admin
Imports Link.Common.Data
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils
Imports System.Xml
Imports LSCFClientApp
Public Class YnsLedger
    Inherits Ledger

    ''' <summary>
    ''' Runs the full-period load with no MaddeNo filter, setting DataSource first so it is already
    ''' in place when MyBase.Load runs with the caller's forceDetailLoad.
    ''' </summary>
    Public Overrides Sub Load(Optional forceDetailLoad As Boolean = False)
        Me.LoadKebirData()
        MyBase.Load(forceDetailLoad)
    End Sub

    ''' <summary>
    ''' Loads only entries whose MaddeNo lies in first..last and passes False to the base load. A
    ''' success message or the exception text is logged under the GENERATE_KEBIR_FOR_MADDE_NO step,
    ''' and an exception is rethrown after it is logged.
    ''' </summary>
    Public Overrides Sub LoadWithLineNumberCounter(first As Integer, last As Integer)
        Try
            Me.LoadKebirData(first, last)
            MyBase.Load(False)
            LogDocument(Me.Document_Info.DocumentId.ToString(), Defter.DefterType.Kebir, Defter.DefterSteps.GENERATE_KEBIR_FOR_MADDE_NO, Defter.MessageType.InternalMsg, 0, Me.Document_Info.UniqueIDStr + " kebir defteri yüklendi.")
        Catch sqlE As SqlClient.SqlException
            ' SQL errors are logged with the server's error number, while other exceptions are
            ' logged with 0.
            LogDocument(Me.Document_Info.DocumentId.ToString(), Defter.DefterType.Kebir, Defter.DefterSteps.GENERATE_KEBIR_FOR_MADDE_NO, Defter.MessageType.ErrorMsg, sqlE.Number, sqlE.ToString)
            Throw sqlE
        Catch ex As Exception
            LogDocument(Me.Document_Info.DocumentId.ToString(), Defter.DefterType.Kebir, Defter.DefterSteps.GENERATE_KEBIR_FOR_MADDE_NO, Defter.MessageType.ErrorMsg, 0, ex.ToString())
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This full-period variant builds header rows from a join that needs each MHS004 subaccount in
    ''' MHS003 and its first three characters in MHS002. An empty header result raises an exception
    ''' instead of producing an empty ledger.
    ''' </summary>
    Private Sub LoadKebirData()
        Dim dataSet As New DataSet

        Dim longBasTarih As Long = Document_Info.PeriodCoveredStart.ToJulian
        Dim longBitTarih As Long = Document_Info.PeriodCoveredEnd.ToJulian
        Dim sqlS, personel As String
        Dim bedel, bedel2 As Decimal
        Dim drH As DataRow

        personel = My.User.Name
        Dim relatedDal As DAL
        ' relatedDal may be a different period's DAL chosen by the start day; here it serves only
        ' the creator fallback query, while the ledger queries below use Dal.
        If FindRelatedPeriod Then
            relatedDal = Generics.ExtensionObject.GetPeriodDal(longBasTarih, Me.Dal)
        Else
            relatedDal = Me.Dal
        End If
        Document_Info.EntriesComment = Document_Info.GetDocumentEntriesComment(
            Entity_Information.OrganizationIdentifier.OrganizationDescription, Entity_Information.BatchDescription)
        If personel.Split("\"c).Length > 1 Then
            Dim arramP As String() = personel.Split("\"c)
            personel = arramP(arramP.Length - 1)
        End If

        ' Single quotes are doubled so the name fits inside the SQL string literal; the full name
        ' is looked up in GROUPANDUSERS through MasterDal and is passed through DecryptString when
        ' found.
        Dim personeldescription = MasterDal.ExecuteScalar("SELECT GUFullName FROM GROUPANDUSERS WHERE GroupOrUser = 'U' AND GUName = '" + personel.Replace("'", "''") + "'")
        ' If the master lookup yields Nothing, Creator falls back to the largest MHS006
        ' description of reference type 98, or to the bare user name when there is none, because
        ' ISNULL replaces the NULL MAX.
        If (personeldescription Is Nothing) Then
            Document_Info.Creator = relatedDal.ExecuteScalar("SELECT ISNULL(MAX(MHS006_ReferansAciklamasi),'" & personel.Replace("'", "''") & "') FROM MHS006 WHERE MHS006_ReferansTuru=98").ToString
        Else
            Document_Info.Creator = YNSExtension.DecryptString("GUD", personeldescription.ToString())
        End If
        ' One header row per subaccount, with debit rows (MHS004_BorcAlacak = 0) and credit rows
        ' (1) summed separately over the period's day range, inclusive at both ends.
        sqlS = "SELECT MHS002_AnaHesapKodu AS AccountMainID,MHS002_AnaHesapAdi AS accountMainDescription,MHS003_AltHesapKodu AS AccountSubID, " &
            "SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE 0 END) AS TotalDebit,SUM(CASE WHEN MHS004_BorcAlacak=1 THEN MHS004_Tutar ELSE 0 END) AS TotalCredit " &
            "FROM MHS004 INNER JOIN MHS002 ON LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu INNER JOIN MHS003 ON MHS004_AltHesapKodu=MHS003_AltHesapKodu " &
            "WHERE MHS004_IslemTarihi>=" & longBasTarih & " AND MHS004_IslemTarihi <= " & longBitTarih &
            " GROUP BY MHS002_AnaHesapKodu,MHS002_AnaHesapAdi,MHS003_AltHesapKodu ORDER BY MHS002_AnaHesapKodu,MHS003_AltHesapKodu"

        Dim tempHeader = Dal.GetDataTable(sqlS, "Header", CType(31, DAL.OpenTableOptions))
        If tempHeader.Rows.Count = 0 Then
            Throw New Exception("Yevmiye bilgisi üzerinden Kebir listelemesi sağlanamadı. " &
                                                        "Yevmiye kayıtlarında ""MHS004_AltHesapKodu"" alanının dolu olduğundan emin olunuz!")
        End If
        ' The total columns are made writable so the loop below can store netted values in them.
        tempHeader.Columns("TotalDebit").ReadOnly = False
        tempHeader.Columns("TotalCredit").ReadOnly = False
        ' Nets each subaccount to one side. Debit 500 with credit 200 becomes debit 300 and credit
        ' 0, and credit 500 with debit 200 becomes credit 300 and debit 0. Equal sides such as 100
        ' and 100 both become 0 through the Else branch. Rows with a zero side are left unchanged.
        For Each drH In tempHeader.Rows
            bedel = CDec(drH("TotalDebit"))
            bedel2 = CDec(drH("TotalCredit"))
            If bedel > 0 AndAlso bedel2 > 0 Then
                If bedel > bedel2 Then
                    drH("TotalDebit") = bedel - bedel2
                    drH("TotalCredit") = 0
                Else
                    drH("TotalCredit") = bedel2 - bedel
                    drH("TotalDebit") = 0
                End If
            End If
        Next

        ' Detail lines carry MaddeNo as LineNumberCounter. Stored day numbers become DATETIME by
        ' subtracting 2, which moves the ToOADate-style day scale used in LoadVergiDetay onto SQL
        ' Server's datetime day count. A zero document date becomes NULL, and a missing journal
        ' document type becomes -1.
        sqlS = "SELECT ISNULL(MHS004_YevmiyeSiraNo,0) AS LineNumber,MHS004_MaddeNo AS LineNumberCounter,MHS002_AnaHesapKodu AS AccountMainID,MHS003_AltHesapKodu AS AccountSubID," &
           "MHS002_AnaHesapAdi AS AccountMainDescription,MHS003_AltHesapAdi AS AccountSubDescription,MHS004_Tutar AS amount," &
           "(CASE WHEN MHS004_BorcAlacak=0 THEN 'D' ELSE 'C' END) AS DebitCreditCode,MHS004_IslemTarihi AS Tarih,CONVERT(DATETIME,MHS004_IslemTarihi-2) AS PostingDate,MHS004_EvrakTipi AS EvrakTip," &
           "ISNULL(CONVERT(INT,MHS004_YevmiyeEvrakTip),-1) AS DocumentType,MHS004_EvrakTipAciklama AS DocumentTypeDescription,MHS004_EvrakNo AS DocumentNumber," &
           "ISNULL(MHS004_EvrakTarihi,0) AS EvrakTarih,(CASE MHS004_EvrakTarihi WHEN 0 THEN NULL ELSE CONVERT(DATETIME,MHS004_EvrakTarihi-2) END) AS DocumentDate," &
           "MHS004_FisNo AS DocumentReference,MHS004_Aciklama AS DetailComment,MHS004_OdemeTipi AS PaymentMethod " &
           "FROM MHS004,MHS003,MHS002 " &
           "WHERE MHS004_AltHesapKodu=MHS003_AltHesapKodu AND LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu AND MHS004_IslemTarihi>=" & longBasTarih & " AND MHS004_IslemTarihi <= " &
           longBitTarih & " ORDER BY MHS002_AnaHesapKodu,MHS004_YevmiyeSiraNo"
        Dim tempDetail = Dal.GetDataTable(sqlS, "Detail", CType(31, DAL.OpenTableOptions))

        dataSet.Tables.Add(tempHeader)
        dataSet.Tables.Add(tempDetail)
        ' The relation's default constraints need AccountSubID to be unique in Header and every
        ' Detail AccountSubID to have a Header row; adding the relation fails otherwise.
        dataSet.Relations.Add(New DataRelation("1", tempHeader.Columns("AccountSubID"), tempDetail.Columns("AccountSubID")))
        DataSource = dataSet
    End Sub
    ''' <summary>
    ''' Works like the parameterless LoadKebirData, but a positive basMaddeNo adds an inclusive
    ''' MaddeNo range to both queries and records it on Document_Info. Unlike the full load, no
    ''' exception is raised when the header query returns no rows.
    ''' </summary>
    Private Sub LoadKebirData(basMaddeNo As Integer, bitMaddeNo As Integer)
        Dim dataSet As New DataSet

        Dim longBasTarih As Long = Document_Info.PeriodCoveredStart.ToJulian
        Dim longBitTarih As Long = Document_Info.PeriodCoveredEnd.ToJulian
        Dim sqlS, personel As String
        Dim bedel, bedel2 As Decimal
        Dim drH As DataRow

        personel = My.User.Name
        Dim relatedDal As DAL
        If FindRelatedPeriod Then
            relatedDal = Generics.ExtensionObject.GetPeriodDal(longBasTarih, Me.Dal)
        Else
            relatedDal = Me.Dal
        End If
        Document_Info.EntriesComment = Document_Info.GetDocumentEntriesComment(
            Entity_Information.OrganizationIdentifier.OrganizationDescription, Entity_Information.BatchDescription)
        If personel.Split("\"c).Length > 1 Then
            Dim arramP As String() = personel.Split("\"c)
            personel = arramP(arramP.Length - 1)
        End If


        Dim personeldescription = MasterDal.ExecuteScalar("SELECT GUFullName FROM GROUPANDUSERS WHERE GroupOrUser = 'U' AND GUName = '" + personel.Replace("'", "''") + "'")
        If (personeldescription Is Nothing) Then
            Document_Info.Creator = relatedDal.ExecuteScalar("SELECT ISNULL(MAX(MHS006_ReferansAciklamasi),'" & personel.Replace("'", "''") & "') FROM MHS006 WHERE MHS006_ReferansTuru=98").ToString
        Else
            Document_Info.Creator = YNSExtension.DecryptString("GUD", personeldescription.ToString())
        End If
        Dim ekSQL As String = ""
        ' For example, basMaddeNo 10 with bitMaddeNo 20 selects MaddeNo 10 through 20. A
        ' basMaddeNo of 0 ignores bitMaddeNo and leaves the counter fields as they were.
        If basMaddeNo > 0 Then
            ekSQL += " AND MHS004_MaddeNo>=" & basMaddeNo.ToString() &
                     " AND MHS004_MaddeNo<=" & bitMaddeNo.ToString() & " "
            Document_Info.LineNumberCounterStart = basMaddeNo
            Document_Info.LineNumberCounterEnd = bitMaddeNo
        End If
        ' Here the header takes its account codes straight from MHS004 and joins only MHS002,
        ' whereas Detail below also inner joins MHS003. A subaccount absent from MHS003 therefore
        ' gets a header row with no detail rows.
        sqlS = "SELECT LEFT(MHS004_AltHesapKodu,3) AS AccountMainID,MHS002_AnaHesapAdi AS accountMainDescription,MHS004_AltHesapKodu AS AccountSubID, " &
            "SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE 0 END) AS TotalDebit,SUM(CASE WHEN MHS004_BorcAlacak=1 THEN MHS004_Tutar ELSE 0 END) AS TotalCredit " &
            "FROM MHS004 INNER JOIN MHS002 ON LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu " &
            "WHERE MHS004_IslemTarihi>=" & longBasTarih & " AND MHS004_IslemTarihi <= " & longBitTarih & " " & ekSQL &
            " GROUP BY LEFT(MHS004_AltHesapKodu,3),MHS002_AnaHesapAdi,MHS004_AltHesapKodu ORDER BY LEFT(MHS004_AltHesapKodu,3),MHS004_AltHesapKodu"

        Dim tempHeader = Dal.GetDataTable(sqlS, "Header", CType(31, DAL.OpenTableOptions))
        tempHeader.Columns("TotalDebit").ReadOnly = False
        tempHeader.Columns("TotalCredit").ReadOnly = False
        For Each drH In tempHeader.Rows
            bedel = CDec(drH("TotalDebit"))
            bedel2 = CDec(drH("TotalCredit"))
            If bedel > 0 AndAlso bedel2 > 0 Then
                If bedel > bedel2 Then
                    drH("TotalDebit") = bedel - bedel2
                    drH("TotalCredit") = 0
                Else
                    drH("TotalCredit") = bedel2 - bedel
                    drH("TotalDebit") = 0
                End If
            End If
        Next

        sqlS = "SELECT ISNULL(MHS004_YevmiyeSiraNo,0) AS LineNumber,MHS004_MaddeNo AS LineNumberCounter,LEFT(MHS004_AltHesapKodu,3) AS AccountMainID,MHS003_AltHesapKodu AS AccountSubID," &
           "MHS002_AnaHesapAdi AS AccountMainDescription,MHS003_AltHesapAdi AS AccountSubDescription,MHS004_Tutar AS amount," &
           "(CASE WHEN MHS004_BorcAlacak=0 THEN 'D' ELSE 'C' END) AS DebitCreditCode,MHS004_IslemTarihi AS Tarih,CONVERT(DATETIME,MHS004_IslemTarihi-2) AS PostingDate,MHS004_EvrakTipi AS EvrakTip," &
           "ISNULL(CONVERT(INT,MHS004_YevmiyeEvrakTip),-1) AS DocumentType,MHS004_EvrakTipAciklama AS DocumentTypeDescription,MHS004_EvrakNo AS DocumentNumber," &
           "ISNULL(MHS004_EvrakTarihi,0) AS EvrakTarih,(CASE MHS004_EvrakTarihi WHEN 0 THEN NULL ELSE CONVERT(DATETIME,MHS004_EvrakTarihi-2) END) AS DocumentDate," &
           "MHS004_FisNo AS DocumentReference,MHS004_Aciklama AS DetailComment,MHS004_OdemeTipi AS PaymentMethod " &
           "FROM MHS004,MHS003,MHS002 " &
           "WHERE MHS004_AltHesapKodu=MHS003_AltHesapKodu AND LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu AND MHS004_IslemTarihi>=" & longBasTarih & " AND MHS004_IslemTarihi <= " &
           longBitTarih & " " & ekSQL & " ORDER BY LEFT(MHS004_AltHesapKodu,3),MHS004_YevmiyeSiraNo"
        Dim tempDetail = Dal.GetDataTable(sqlS, "Detail", CType(31, DAL.OpenTableOptions))

        dataSet.Tables.Add(tempHeader)
        dataSet.Tables.Add(tempDetail)
        dataSet.Relations.Add(New DataRelation("1", tempHeader.Columns("AccountSubID"), tempDetail.Columns("AccountSubID")))
        DataSource = dataSet
    End Sub


    ''' <summary>
    ''' Covers the calendar month containing PeriodCoveredStart, so a start on the 17th is moved to
    ''' the 1st. That day is converted to an OLE Automation day number, and Defter.DefterBitTarih
    ''' supplies the end day.
    ''' </summary>
    Public Overrides Function LoadVergiDetay() As DataTable
        Dim strWHERE As String = String.Empty
        Dim sqlSelect As String
        Dim relatedDal As DAL

        Dim basl = New Date(CInt(Document_Info.PeriodCoveredStart.Year), CInt(Document_Info.PeriodCoveredStart.Month), 1)
        Dim day = basl
        Dim longBasTarih As Long = Int(day.ToOADate())
        Dim longBitTarih As Long = Defter.DefterBitTarih(longBasTarih)
        If FindRelatedPeriod Then
            relatedDal = Generics.ExtensionObject.GetPeriodDal(longBasTarih, Me.Dal)
        Else
            relatedDal = Me.Dal
        End If
        strWHERE = "MHS004_IslemTarihi>=" & longBasTarih & " AND MHS004_IslemTarihi <= " & longBitTarih & " "
        ' A non-empty VergiDetayi_AccountMainID_SQL is inserted verbatim into an IN list, so it
        ' must already be a valid SQL value list.
        If Not String.IsNullOrEmpty(Defter.VergiDetayi_AccountMainID_SQL) Then
            strWHERE &= "AND MHS002_AnaHesapKodu IN (" & Defter.VergiDetayi_AccountMainID_SQL & ") "
        End If

        ' Grouping by MHS004_BorcAlacak gives up to two rows per main account, one D and one C.
        ' The LEFT JOINs keep entries whose accounts lack MHS003 or MHS002 rows; these share a
        ' NULL AccountMainID group unless the IN filter drops them.
        sqlSelect = "SELECT MHS002_AnaHesapKodu AS AccountMainID,MHS002_AnaHesapAdi AS AccountMainDescription,SUM(MHS004_Tutar) AS amount,(CASE WHEN MHS004_BorcAlacak=0 THEN 'D' ELSE 'C' END) AS DebitCreditCode " &
                             "FROM MHS004 LEFT JOIN MHS003 ON MHS004_AltHesapKodu=MHS003_AltHesapKodu " &
                                     "LEFT JOIN MHS002 ON LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu " &
                             "WHERE " & strWHERE & " " &
                             "GROUP BY MHS002_AnaHesapKodu,MHS002_AnaHesapAdi,MHS004_BorcAlacak ORDER BY MHS002_AnaHesapKodu,MHS004_BorcAlacak"
        Dim dt = relatedDal.GetDataTable(sqlSelect, "VergiDetayi", CType(1, DAL.OpenTableOptions))
        Return dt
    End Function

    ''' <summary>
    ''' WHERE 1=2 makes both queries return no rows, so only their column layout is used. This
    ''' builds empty Header and Detail tables, linked by the same relation as the loaders, before
    ''' the XML goes to the base DeSerialize.
    ''' </summary>
    Public Overrides Sub DeSerialize(xbrlDocument As XmlDocument)
        Dim dataSet As New DataSet
        Dim sqlS As String
        Dim tempHeader As DataTable

        sqlS = "SELECT LEFT(MHS004_AltHesapKodu,3) AS AccountMainID,MHS002_AnaHesapAdi AS accountMainDescription,MHS004_AltHesapKodu AS AccountSubID, " &
                "SUM(CASE WHEN MHS004_BorcAlacak=0 THEN MHS004_Tutar ELSE 0 END) AS TotalDebit,SUM(CASE WHEN MHS004_BorcAlacak=1 THEN MHS004_Tutar ELSE 0 END) AS TotalCredit " &
                "FROM MHS004 INNER JOIN MHS002 ON LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu WHERE 1=2 " &
                "GROUP BY LEFT(MHS004_AltHesapKodu,3),MHS002_AnaHesapAdi,MHS004_AltHesapKodu ORDER BY LEFT(MHS004_AltHesapKodu,3),MHS004_AltHesapKodu"
        tempHeader = Dal.GetDataTable(sqlS, "Header", CType(2, DAL.OpenTableOptions))

        sqlS = "SELECT ISNULL(MHS004_YevmiyeSiraNo,0) AS LineNumber,MHS004_MaddeNo AS LineNumberCounter,LEFT(MHS004_AltHesapKodu,3) AS AccountMainID,MHS004_AltHesapKodu AS AccountSubID," &
          "MHS002_AnaHesapAdi AS AccountMainDescription,MHS003_AltHesapAdi AS AccountSubDescription,MHS004_Tutar AS amount," &
          "(CASE WHEN MHS004_BorcAlacak=0 THEN 'D' ELSE 'C' END) AS DebitCreditCode,MHS004_IslemTarihi AS Tarih,CONVERT(DATETIME,MHS004_IslemTarihi-2) AS PostingDate,MHS004_EvrakTipi AS EvrakTip," &
          "ISNULL(CONVERT(INT,MHS004_YevmiyeEvrakTip),-1) AS DocumentType,MHS004_EvrakTipAciklama AS DocumentTypeDescription,MHS004_EvrakNo AS DocumentNumber," &
          "ISNULL(MHS004_EvrakTarihi,0) AS EvrakTarih,(CASE MHS004_EvrakTarihi WHEN 0 THEN NULL ELSE CONVERT(DATETIME,MHS004_EvrakTarihi-2) END) AS DocumentDate," &
          "MHS004_FisNo AS DocumentReference,MHS004_Aciklama AS DetailComment,MHS004_OdemeTipi AS PaymentMethod " &
          "FROM MHS004,MHS003,MHS002 " &
          "WHERE MHS004_AltHesapKodu=MHS003_AltHesapKodu AND LEFT(MHS004_AltHesapKodu,3)=MHS002_AnaHesapKodu AND 1=2 ORDER BY LEFT(MHS004_AltHesapKodu,3),MHS004_YevmiyeSiraNo"
        Dim tempDetail = Dal.GetDataTable(sqlS, "Detail", CType(2, DAL.OpenTableOptions))
        ' Every column in both tables is made writable so values can be stored in any of them once
        ' the tables are attached to DataSource.
        For Each c As DataColumn In tempHeader.Columns
            c.ReadOnly = False
        Next
        For Each c As DataColumn In tempDetail.Columns
            c.ReadOnly = False
        Next

        dataSet.Tables.Add(tempHeader)
        dataSet.Tables.Add(tempDetail)
        dataSet.Relations.Add(New DataRelation("1", tempHeader.Columns("AccountSubID"), tempDetail.Columns("AccountSubID")))
        DataSource = dataSet
        MyBase.DeSerialize(xbrlDocument)
    End Sub

End Class
