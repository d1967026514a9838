Imports System.Xml
Imports Link.Common.Data
Imports Link.Genel.Signature

' The base of the journal, the ledger and the trial balance: the company and document data, the
' loaded entries (DataSource: "Header", "Detail" and relation "1"), the log and the book steps.
Partial Public MustInherit Class Defter

    Public Event EDefterOlusturuldu(ByVal sender As Object, ByVal e As EventArgs)
    Public Event EDefterArsivlendi(ByVal sender As Object, ByVal e As EventArgs)
    Public Event EDefterSilindi(ByVal sender As Object, ByVal e As EventArgs)

    ' Set for a Reader profile: nothing may be changed.
    Public Shared RunReadOnly As Boolean
    ' The main accounts of the tax detail (vergi detayı): the VAT accounts of the uniform chart,
    ' and the same as a raw SQL list for the adapter's IN (...).
    Public Shared VergiDetayi_AccountMainIDs As New List(Of String) From {"190", "191", "360", "391"}
    Public Shared VergiDetayi_AccountMainID_SQL As String = "'" & String.Join("','", VergiDetayi_AccountMainIDs) & "'"

    Public Entity_Information As New EntityInformation
    Public Document_Info As New DocumentInfo
    Public DataSource As DataSet
    Public FindRelatedPeriod As Boolean
    Public LicenceManager As Lisans
    Public SmartCardPinProc As SmartCardPinDelegate
    Public XadesSigner As New XadesSigner
    Private _useSignServer As Boolean?
    ' The definitions keep the sign servers' addresses in SIN EDefterServices (entries above '0')
    ' only while they are in use, so the choice is read from there unless it was set.
    Public Property UseSignServer As Boolean
        Get
            If _useSignServer.HasValue Then Return _useSignServer.Value
            Try
                SignServerAddressesRows = MasterDal.ExecuteDataTable("SELECT * FROM SIN WHERE SSection='EDefterServices' AND SEntry>'0'").Select()
            Catch ex As Exception
                Return False
            End Try
            Return SignServerAddressesRows.Length > 0
        End Get
        Set(value As Boolean)
            _useSignServer = value
        End Set
    End Property
    Public SignServerAddressesRows As DataRow()
    Public SchemaError As String = ""
    Public SchematronError As String = ""
    Public BeratDir As String = ""
    Public EDefter_CloudErrorMessages As String = ""
    Protected _detailItemCount As Integer
    Protected _status As DefterStatus
    Protected _fileName As String = ""
    Protected _beratName As String = ""

    Private _dal As DAL
    ' The company database of the book; by default the shared one of Generics. (Protected: the
    ' forms import Defter's members, where a public Dal would clash with the type DAL.)
    Protected Property Dal As DAL
        Get
            If _dal Is Nothing Then Return Generics.MuhasebeDal
            Return _dal
        End Get
        Set(value As DAL)
            _dal = value
        End Set
    End Property

    Protected ReadOnly Property MasterDal As DAL
        Get
            Return Generics.MasterDal
        End Get
    End Property

    Protected MustOverride ReadOnly Property BookType As DefterType

    ' The book's file: that of the part Document_Info names (PartFileName).
    Public Overridable ReadOnly Property FileName As String
        Get
            Return PartFileName()
        End Get
    End Property

    ' The berat beside the book file (BeratPathOf); the stored name when no book file is known.
    Public Overridable ReadOnly Property BeratName As String
        Get
            If FileName <> "" Then Return BeratPathOf(FileName)
            Return _beratName
        End Get
    End Property

    Public ReadOnly Property Status As DefterStatus
        Get
            Return _status
        End Get
    End Property

    Public ReadOnly Property StatusText As String
        Get
            Select Case CInt(_status)
                Case 0 : Return "Boş"
                Case 1 : Return "Oluşturuluyor"
                Case 2 : Return "Onaylandı"
                Case 3 : Return "Kısmen onaylandı"
                Case 4 : Return "İmzalandı"
                Case 5 : Return "Berat oluşturuldu"
                Case 6 : Return "GİB'e gönderildi"
                Case 7 : Return "Berat dosyası yüklenmemiş"
                Case 8 : Return "GİB onayladı"
                Case 9 : Return "Arşivlendi"
                Case 10 : Return "Kapandı"
                Case 11 : Return "Silindi"
                Case 12 : Return "İptal edildi"
                Case 13 : Return "Reddedildi"
                Case 14 : Return "Hatalı"
                Case 15 : Return "Süre doldu"
                Case 17 : Return "Gönderime hazır"
                Case 18 : Return "Berat indirildi"
                Case Else : Return _status.ToString
            End Select
        End Get
    End Property

    Public Sub SetStatus(ByVal status As DefterStatus)
        _status = status
    End Sub

    ' How the period being worked on was made: the createdVia of its last documentInformation row.
    Public ReadOnly Property Period_CreatedVia As DefterCreatedVia
        Get
            Dim h As New DALHelper(Dal)
            h.Parameters("batchID") = Entity_Information.BatchID
            h.Parameters("periodCoveredStart") = Document_Info.PeriodCoveredStart.ToJulian
            h.Parameters("periodCoveredEnd") = Document_Info.PeriodCoveredEnd.ToJulian
            h.Parameters("entriesType") = BookType.ToString
            Dim v = h.ExecuteScalar("SELECT TOP 1 createdVia FROM documentInformation WHERE batchID=@batchID AND entriesType=@entriesType AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd ORDER BY documentId DESC")
            If v Is Nothing OrElse v Is DBNull.Value Then Return DefterCreatedVia.None
            Return CInt(v)
        End Get
    End Property

    Public Sub RaiseEventEBookCreated()
        RaiseEvent EDefterOlusturuldu(Me, EventArgs.Empty)
    End Sub

    Public Sub RaiseEventEBookArchieved()
        RaiseEvent EDefterArsivlendi(Me, EventArgs.Empty)
    End Sub

    Public Sub RaiseEventEBookDeleted()
        RaiseEvent EDefterSilindi(Me, EventArgs.Empty)
    End Sub

    ' The first day after the last closed day x.
    Public Shared Function DefterBasTarih(ByVal x As Long) As Long
        Return x + 1
    End Function

    ' The last day of the month that holds the day after x.
    Public Shared Function DefterBitTarih(ByVal x As Long) As Long
        Dim d = Date.FromOADate(x + 1)
        Return CLng(Int(New Date(d.Year, d.Month, 1).AddMonths(1).AddDays(-1).ToOADate))
    End Function

    ' Splits a GİB book file name: VKN-YYYYMM-Y|K|YB|KB-part.ext.
    Public Shared Function GetEDefterFileStructure(ByVal fullFilePath As String) As eDefterFileStructure
        Dim s As New eDefterFileStructure
        Dim parts = IO.Path.GetFileNameWithoutExtension(fullFilePath).Split("-"c)
        If parts.Length > 0 Then s.VKN = parts(0)
        If parts.Length > 1 Then s.Period = parts(1)
        If parts.Length > 2 Then
            s.EntriesType = parts(2).Substring(0, 1).ToUpperInvariant
            s.IsBerat = parts(2).Length > 1 AndAlso parts(2).ToUpperInvariant.EndsWith("B")
        End If
        If parts.Length > 3 Then s.PartNo = parts(3)
        Return s
    End Function

    ' Writes one record of the book log into the company database's journalLog table.
    Public Sub LogDocument(ByVal documentId As String, ByVal defterType As DefterType, ByVal defterStep As DefterSteps,
                           ByVal messageType As MessageType, ByVal errorNumber As Integer, ByVal message As String)
        Try
            Dim h As New DALHelper(Dal)
            h.Parameters("postingDate") = Now.ToOADate
            h.Parameters("documentId") = documentId
            h.Parameters("entriesType") = defterType.ToString
            h.Parameters("defterStep") = CInt(defterStep)
            h.Parameters("messageType") = CInt(messageType)
            h.Parameters("errorNumber") = errorNumber
            h.Parameters("message") = message
            h.ExecuteNonQuery("INSERT INTO journalLog (postingDate,documentId,entriesType,defterStep,messageType,errorNumber,message) VALUES (@postingDate,@documentId,@entriesType,@defterStep,@messageType,@errorNumber,@message)")
        Catch ex As Exception
            Generics.WriteLog("LogDocument: " & ex.Message, Enums.LogType.Err)
        End Try
        Generics.WriteLog(defterType.ToString & " " & defterStep.ToString & " " & message, If(messageType = MessageType.Err, Enums.LogType.Err, Enums.LogType.Info))
    End Sub

#Region "Load"
    ' The adapter fills DataSource ("Header", "Detail", relation "1") before calling this; the base
    ' keeps it and records the entry-number range it holds.
    Public Overridable Sub Load(Optional ByVal forceDetailLoad As Boolean = False)
        LoadDocumentState()
        If DataSource Is Nothing OrElse DataSource.Tables.Count < 2 Then Return
        Dim header = DataSource.Tables(0)
        If header.Columns.Contains("EntryNumberCounter") AndAlso header.Rows.Count > 0 Then
            Document_Info.LineNumberCounterStart = CInt(header.Compute("MIN(EntryNumberCounter)", ""))
            Document_Info.LineNumberCounterEnd = CInt(header.Compute("MAX(EntryNumberCounter)", ""))
        End If
        Dim detail = DataSource.Tables(1)
        If detail.Columns.Contains("LineNumber") AndAlso detail.Rows.Count > 0 Then
            Document_Info.LineNumberEnd = CDec(detail.Compute("MAX(LineNumber)", ""))
        End If
    End Sub

    ' The stored state of the period's book (its newest documentInformation row): status, number,
    ' how it was made, its files. With no row the book is Empty; a journal keeps the caller's
    ' CreatedVia, a ledger takes the one of the period's journal row, which its row is made from.
    Protected Sub LoadDocumentState()
        Dim row As DataRow = Nothing
        Try
            row = Get_LatestDocumentRow_ForPeriod()
            If row Is Nothing AndAlso Not IsJournalBook Then Document_Info.CreatedVia = CInt(JournalRowOfPart()("createdVia"))
        Catch ex As Exception
            Generics.WriteLog("documentInformation okunamadı: " & ex.Message, Enums.LogType.Err)
        End Try
        If row Is Nothing Then
            _status = DefterStatus.Empty
            Return
        End If
        Dim t = row.Table.Columns
        If t.Contains("documentStatus") AndAlso IsNumeric(row("documentStatus")) Then _status = CInt(row("documentStatus"))
        If t.Contains("documentId") AndAlso IsNumeric(row("documentId")) Then Document_Info.DocumentId = CInt(row("documentId"))
        Dim u = If(t.Contains("uniqueID"), row("uniqueID").ToString, "")
        If u.Length > 7 AndAlso IsNumeric(u.Substring(7)) Then Document_Info.UniqueID = CInt(u.Substring(7))
        If t.Contains("createdVia") AndAlso IsNumeric(row("createdVia")) Then Document_Info.CreatedVia = CInt(row("createdVia"))
        If t.Contains("divisionMethod") AndAlso IsNumeric(row("divisionMethod")) Then Document_Info.DivisionMethod = CInt(row("divisionMethod"))
        If t.Contains("UUID") AndAlso row("UUID") IsNot DBNull.Value Then Guid.TryParse(row("UUID").ToString, Document_Info.ETTN)
        If t.Contains("documentName") AndAlso row("documentName") IsNot DBNull.Value AndAlso row("documentName").ToString <> "" Then
            _fileName = IO.Path.Combine(If(t.Contains("documentPath"), row("documentPath").ToString, ""), row("documentName").ToString)
        End If
        If t.Contains("beratName") AndAlso row("beratName") IsNot DBNull.Value Then _beratName = row("beratName").ToString
    End Sub

    Public Overridable Sub LoadWithLineNumberCounter(ByVal first As Integer, ByVal last As Integer)
        Load()
    End Sub

    Public MustOverride Function LoadVergiDetay() As DataTable

#End Region

#Region "Files, signature, berat"
    ' The first sign server address of SignServerAddressesRows (column SValue), "" when none.
    Public ReadOnly Property SignServerAddress As String
        Get
            If SignServerAddressesRows Is Nothing OrElse SignServerAddressesRows.Length = 0 Then Return ""
            Return SignServerAddressesRows(0)("SValue").ToString
        End Get
    End Property

    ' The file name of the book (its XBRL base URI).
    Public ReadOnly Property BaseURI As String
        Get
            Return IO.Path.GetFileName(FileName)
        End Get
    End Property

    ' The newest documentInformation row of the book's period, Nothing when none.
    Public Function Get_LatestDocumentRow_ForPeriod() As DataRow
        Dim h As New DALHelper(Dal)
        h.Parameters("batchID") = Entity_Information.BatchID
        h.Parameters("entriesType") = BookType.ToString
        h.Parameters("periodCoveredStart") = Document_Info.PeriodCoveredStart.ToJulian
        h.Parameters("periodCoveredEnd") = Document_Info.PeriodCoveredEnd.ToJulian
        Dim dt = h.ExecuteDataTable("SELECT TOP 1 * FROM documentInformation WHERE ISNULL(batchID,'')=@batchID AND entriesType=@entriesType AND periodCoveredStart>=@periodCoveredStart AND periodCoveredEnd<=@periodCoveredEnd ORDER BY documentId DESC", "documentInformation")
        Return If(dt.Rows.Count = 0, Nothing, dt.Rows(0))
    End Function

    ' The caption of a workflow panel stage; "" for the other steps.
    Public Shared Function GetDefterStepsEnumDescription(ByVal stp As DefterSteps) As String
        Select Case stp
            Case DefterSteps.Defter_Hazirligi : Return "Defter Hazırlığı"
            Case DefterSteps.Bildirim_Alindi : Return "Bildirim Alındı"
            Case DefterSteps.Defter_Olustur : Return "Defter Oluştur"
            Case DefterSteps.Defter_Onay_Bekliyor : Return "Defter Onay Bekliyor"
            Case DefterSteps.Defter_Onaylandi : Return "Defter Onaylandı"
            Case DefterSteps.Defter_Imzalandi : Return "Defter İmzalandı"
            Case DefterSteps.Istirak_Etmedi : Return "İştirak Etmedi"
            Case DefterSteps.Defter_Iletildi : Return "Defter İletildi"
            Case Else : Return ""
        End Select
    End Function
#End Region

End Class
