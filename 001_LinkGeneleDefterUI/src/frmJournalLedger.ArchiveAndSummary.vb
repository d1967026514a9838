' Supports the ledger form's berat archiving, its Excel export colors, its menu locking and a
' custom grid summary. Berat archiving starts in ValidateAndArchiveBerat. An .xml berat is loaded
' directly, and any other file is treated as a ZIP that ExtractAndLoadBerat unpacks to the temp
' folder. Either way, LoadElektronikDefter reads the berat's period, type and uniqueID, builds a
' journal or ledger object, and returns a namespace manager that DefterArsivle needs for its XPath
' query. DefterArsivle then archives the defter file, copies the berat beside the archived berat
' and logs the step. Both archive paths append cloud error text to the form's
' EDefter_CloudErrorMessages.
Imports System.ComponentModel
Imports System.IO

Imports System.Xml
Imports System.Xml.XPath

Imports log4net

Imports Ionic.Zip

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Documents.Excel
Imports Infragistics.Win.UltraWinStatusBar
Imports Infragistics.Win.UltraWinEditors

Imports Link.Common.Admin.Crypto
Imports Link.Common.Controls
Imports Link.Common.Utils
Imports Link.Common.Resources
Imports Link.Common.Data
Imports Link.Common.UI
Imports Link.Genel.eDefter.Utils
Imports Infragistics.Win.UltraWinTree

Partial Public Class frmJournalLedger
    Inherits Form

    ''' <summary>
    ''' Works on the layout passed in the event arguments, so every appearance category below gets
    ''' white for both gradient colors and black text.
    ''' </summary>
    Private Sub expExcel_ExportStarted(ByVal sender As Object, _
                          ByVal e As ExportStartedEventArgs) _
                              Handles _expExcel.ExportStarted

        ' Reset header and row color so they print easily

        e.Layout.Override.HeaderAppearance.BackColor = Color.White
        e.Layout.Override.HeaderAppearance.BackColor2 = Color.White
        e.Layout.Override.HeaderAppearance.ForeColor = Color.Black

        e.Layout.Override.RowAppearance.BackColor = Color.White
        e.Layout.Override.RowAppearance.BackColor2 = Color.White
        e.Layout.Override.RowAppearance.ForeColor = Color.Black

        e.Layout.Override.SummaryFooterAppearance.BackColor = Color.White
        e.Layout.Override.SummaryFooterAppearance.BackColor2 = Color.White
        e.Layout.Override.SummaryFooterAppearance.ForeColor = Color.Black

        e.Layout.Override.FixedRowAppearance.BackColor = Color.White
        e.Layout.Override.FixedRowAppearance.BackColor2 = Color.White
        e.Layout.Override.FixedRowAppearance.ForeColor = Color.Black

        e.Layout.Override.GroupByRowAppearance.BackColor = Color.White
        e.Layout.Override.GroupByRowAppearance.BackColor2 = Color.White
        e.Layout.Override.GroupByRowAppearance.ForeColor = Color.Black

        e.Layout.Override.RowAlternateAppearance.BackColor = Color.White
        e.Layout.Override.RowAlternateAppearance.BackColor2 = Color.White
        e.Layout.Override.RowAlternateAppearance.ForeColor = Color.Black

        e.Layout.Override.SummaryValueAppearance.BackColor = Color.White
        e.Layout.Override.SummaryValueAppearance.BackColor2 = Color.White
        e.Layout.Override.SummaryValueAppearance.ForeColor = Color.Black

        ' Only the first fixed row's own appearance is overridden, and the guard skips this when
        ' there are no fixed rows; any further fixed rows keep their own row-level settings.
        If e.Rows.FixedRows.Count > 0 Then
            e.Rows.FixedRows(0).Appearance.BackColor = Color.White
            e.Rows.FixedRows(0).Appearance.BackColor2 = Color.White
            e.Rows.FixedRows(0).Appearance.ForeColor = Color.Black
        End If


    End Sub

    'Yardımcı yetkili olan kısıtlanmış defter açmışması ve admin modundan yeni açılan sekmelerdeki 
    'menülerin disable edilmesi için kullanılır
    Private Sub DisableMenuTools(Optional ByVal WithMessage As Boolean = True)

        ' Turns off the approve, save (with and without TS) and delete items, plus the berat and
        ' report-berat save, send, download and delete items; nothing in this file turns them back
        ' on. WithMessage defaults to True, so a caller must pass False to disable them silently.
        Me.mnuToolDefterOnayla.Enabled = False
        Me.mnuToolDefterKaydet.Enabled = False
        Me.mnuToolDefterKaydetWithTS.Enabled = False
        Me.mnuToolDefterSil.Enabled = False
        Me.mnuToolBeratKaydet.Enabled = False
        Me.mnuToolBeratKaydetWithTS.Enabled = False
        Me.mnuToolDefterRaporBeratiKaydet.Enabled = False
        Me.mnuToolDefterRaporBeratiKaydetWithTS.Enabled = False
        Me.mnuToolBeratGonder.Enabled = False
        Me.mnuToolDefterRaporBeratiGonder.Enabled = False
        Me.mnuToolBeratIndir.Enabled = False
        Me.mnuToolBeratSil.Enabled = False
        If WithMessage Then LinkMessageBox.Show(Me, "Mevcut defter dönemini oluşturmaya ""e-Defter Oluşturma Paneli"" üzerinden başladığınız için bu ekrandan e-Defter işlemlerini yapamazsınız.", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)

    End Sub

    ''' <summary>
    ''' Archives the report berat of the trial balance held by Generics.JournalObject. Any failure
    ''' surfaces as a DefterException with code 5 carrying the inner message, so the True result
    ''' only means no exception occurred.
    ''' </summary>
    Private Function ValidateAndArchiveDefterRaporBerati(ByVal useArchiveSign As Boolean) As Boolean

        Dim eDefterCloudErrorMessage As String
        Dim elektronikDefter As TrialBalance = Nothing

        Try

            elektronikDefter = Generics.JournalObject.TrialBalanceObject

            elektronikDefter.Archive_DefterRaporBerati(useArchiveSign)

        Catch ex As Exception

            Throw New DefterException(5, "Defter Rapor Beratı arşivleme aşamasında hata oluştu!" & vbCrLf & "Hata Detayı:" & vbCrLf & ex.Message)

        End Try

        eDefterCloudErrorMessage = String.Empty

        ' When cloud use is on, the trial balance's cloud error text is added to the form's
        ' running EDefter_CloudErrorMessages after a line break; null or empty text is skipped.
        If Cloud.UseCloud Then

            eDefterCloudErrorMessage = elektronikDefter.EDefter_CloudErrorMessages

            If Not String.IsNullOrEmpty(eDefterCloudErrorMessage) Then
                EDefter_CloudErrorMessages = EDefter_CloudErrorMessages & vbCrLf & eDefterCloudErrorMessage
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Archives a berat against its defter file, with the berat's extension choosing how it is
    ''' loaded. Both paths end with a Defter object, the loaded berat document and a namespace
    ''' manager holding the xbrli and gl-cor prefixes, and DefterArsivle needs all three.
    ''' </summary>
    Private Function ValidateAndArchiveBerat(ByVal berat As String, ByVal defterFileName As String, ByVal useArchiveSign As Boolean) As Boolean

        Dim elektronikDefter As Defter
        Dim beratDocument As XmlDocument = Nothing
        Dim namespaceMngr As XmlNamespaceManager = Nothing

        Try

            'Check whether berat is a XML file or a Zipped XML file. XML berat is used when archiving a DefterRaporBerat
            If (String.Compare(Path.GetExtension(berat), ".xml", StringComparison.InvariantCultureIgnoreCase) = 0) Then

                ' The manager created on the next line is replaced, because LoadElektronikDefter
                ' takes it ByRef and builds a new one with the namespaces added. defterFileName is
                ' ByRef there as well, so it is overwritten with the path recorded in the
                ' database, or the object's own FileName, before the existence check below.
                beratDocument = Generics.XEEInjectionPrevention(berat, False)
                namespaceMngr = New XmlNamespaceManager(beratDocument.NameTable)

                'Verify the matching ElectronicJournal by loading it. Also initialize namespaces.
                elektronikDefter = LoadElektronikDefter(beratDocument, defterFileName, namespaceMngr)

            Else

                ' On this path defterFileName stays as the caller passed it, because
                ' ExtractAndLoadBerat hands its temp berat path, not defterFileName, to
                ' LoadElektronikDefter.
                elektronikDefter = ExtractAndLoadBerat(berat, beratDocument, namespaceMngr)

            End If

            ' Makes sure the object has a license manager before archiving when none was set.
            If Not IsNothing(elektronikDefter) AndAlso IsNothing(elektronikDefter.LicenceManager) Then
                elektronikDefter.LicenceManager = DefterFactory.CreateLicenseManager()
            End If

            If Not File.Exists(defterFileName) Then
                Throw New DefterException(5, "Arşivlemek istediğiniz berat dosyasına ait" & vbCrLf & defterFileName & vbCrLf & "e-Defter dosyası bulunamadı!")
            End If

            DefterArsivle(berat, beratDocument, defterFileName, elektronikDefter, namespaceMngr, useArchiveSign)

        Catch ex As Exception

            ' Every error in this block, including the DefterException about the missing defter
            ' file, is wrapped again in a new code-5 DefterException whose message embeds the
            ' inner one.
            Throw New DefterException(5, "Arşivleme aşamasında hata oluştu!" & vbCrLf & "Hata Detayı:" & vbCrLf & ex.Message)

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Loads the defter file and requires its entriesComment node, whose text is quoted later in
    ''' the log line, before archiving. elektronikDefter is ByRef but is not reassigned here.
    ''' </summary>
    Private Sub DefterArsivle(ByVal berat As String, ByVal beratDocument As XmlDocument, ByVal defterFileName As String, ByRef elektronikDefter As Defter, ByVal namespaceMngr As XmlNamespaceManager, ByVal useArchiveSign As Boolean)

        Dim copyPath As String
        Dim eDefterCloudErrorMessage As String
        Dim defterDoc As XmlDocument = New XmlDocument
        defterDoc = Generics.XEEInjectionPrevention(defterFileName, False)
        ' The query relies on the xbrli and gl-cor prefixes that LoadElektronikDefter registered
        ' in namespaceMngr; with an unregistered prefix, SelectSingleNode throws.
        Dim documentUniqueId As XmlNode = defterDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesComment", namespaceMngr)

        If documentUniqueId Is Nothing Then
            Throw New DefterException(5, "Geçersiz defter dosyası!" & vbCrLf & defterFileName)
        End If

        elektronikDefter.Archive(defterDoc, beratDocument, useArchiveSign)
        ' The berat is copied, under its original file name, into the folder of the archived berat
        ' name, overwriting any earlier copy. The case-insensitive string compare skips the copy
        ' when the source and target path texts are equal.
        copyPath = Path.Combine(Path.GetDirectoryName(elektronikDefter.BeratName), Path.GetFileName(berat))
        If String.Compare(berat, copyPath, StringComparison.InvariantCultureIgnoreCase) <> 0 Then File.Copy(berat, copyPath, True)

        ' Logs the archive step as an info message that quotes the entriesComment text.
        elektronikDefter.LogDocument(elektronikDefter.Document_Info.DocumentIdStr, elektronikDefter.Document_Info.EntriesType, Defter.DefterSteps.Archive, Defter.MessageType.InfoMsg, 0, "'" & documentUniqueId.InnerText & "' başarıyla arşivlendi.")

        eDefterCloudErrorMessage = String.Empty

        If Cloud.UseCloud Then

            eDefterCloudErrorMessage = elektronikDefter.EDefter_CloudErrorMessages

            If Not String.IsNullOrEmpty(eDefterCloudErrorMessage) Then
                ' Unlike the report-berat path, this path adds the line break after the cloud text
                ' rather than before it.
                EDefter_CloudErrorMessages = EDefter_CloudErrorMessages & eDefterCloudErrorMessage & vbCrLf
            End If

        End If

    End Sub

    ''' <summary>
    ''' Extracts every ZIP entry into CommonDefinitions.TempPath, overwriting silently, and then
    ''' expects an XML named after the ZIP, so a.zip must contain a.xml. The loaded document and
    ''' namespace manager are returned through the ByRef parameters.
    ''' </summary>
    Private Function ExtractAndLoadBerat(ByVal beratZipFile As String, ByRef beratDocument As XmlDocument, ByRef namespaceMngr As XmlNamespaceManager) As Defter

        Dim elektronikDefter As Defter
        Dim beratFile As String = Path.Combine(CommonDefinitions.TempPath, Path.GetFileNameWithoutExtension(beratZipFile) & ".xml")

        'Delete the existing BeratFile from the Temp directory
        DeleteTempBerat(beratFile)

        ' The stale temp copy was just removed, so a ZIP without the expected XML fails to load
        ' instead of reading an older extraction.
        Try

            Using _ent = ZipFile.Read(beratZipFile)

                For Each ent As ZipEntry In _ent
                    Generics.ExtractWithEntryOverwritePrevention(CommonDefinitions.TempPath, ent, ExtractExistingFileAction.OverwriteSilently)
                Next

            End Using

        Catch ex As Exception

            ' Any failure while reading or extracting is reported as an invalid ZIP file, and the
            ' original exception message is not included.
            Throw New Exception("'" & beratZipFile & "' dosyası geçerli bir ZIP dosyası değil!")

        End Try

        Try

            beratDocument = Generics.LoadSafeXMLFile(beratFile, False)
            namespaceMngr = New XmlNamespaceManager(beratDocument.NameTable)

            'Verify the matching ElectronicJournal by loading it. Also initialize namespaces.
            elektronikDefter = LoadElektronikDefter(beratDocument, beratFile, namespaceMngr)

        Catch ex As Exception

            ' Any load failure is likewise reported as an invalid XML file named after the ZIP,
            ' including an invalid-berat error raised by LoadElektronikDefter.
            Throw New Exception("'" & Path.GetFileNameWithoutExtension(beratZipFile) & ".xml' dosyası geçerli bir XML dosyası değil!")

        End Try

        Return elektronikDefter

    End Function

    ''' <summary>
    ''' Builds a Defter from the berat's documentInfo. entriesType picks a journal or ledger object,
    ''' the covered period is parsed into dates, and uniqueID drives the documentInformation lookup
    ''' that sets the path returned through defterFileName.
    ''' </summary>
    Private Function LoadElektronikDefter(ByVal beratDocument As XmlDocument, ByRef defterFileName As String, ByRef namespaceMngr As XmlNamespaceManager) As Defter

        Dim elektronikDefter As Defter
        Dim dataAccess As DAL
        Dim dt As DataTable
        Dim documentInfoDT As DataTable
        Dim documentId As Integer
        Dim periodCoveredStartStrings As String()
        Dim periodCoveredEndStrings As String()
        Dim uniqueIdStr As String

        ' Always creates a fresh manager, discarding the one passed in, and registers the two
        ' prefixes used by the XPath queries here and in DefterArsivle.
        namespaceMngr = New XmlNamespaceManager(beratDocument.NameTable)

        namespaceMngr.AddNamespace("xbrli", "http://www.xbrl.org/2003/instance")
        namespaceMngr.AddNamespace("gl-cor", "http://www.xbrl.org/int/gl/cor/2006-10-25")

        Dim journalType As XmlNode = beratDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesType", namespaceMngr)
        Dim periodCoveredStart As XmlNode = beratDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredStart", namespaceMngr)
        Dim periodCoveredEnd As XmlNode = beratDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredEnd", namespaceMngr)
        Dim uniqueId As XmlNode = beratDocument.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:uniqueID", namespaceMngr)

        ' The berat is rejected unless the period start, period end and entries type nodes all
        ' exist.
        If periodCoveredStart Is Nothing OrElse periodCoveredEnd Is Nothing OrElse journalType Is Nothing Then
            Throw New Exception("Geçersiz berat dosyası!")
        End If

        ' Dates are expected as year, month and day joined by hyphens, giving three parts for the
        ' DateTime below. Any other shape makes CInt or the DateTime constructor throw.
        periodCoveredStartStrings = periodCoveredStart.InnerText.Split(New Char() {"-"c})
        periodCoveredEndStrings = periodCoveredEnd.InnerText.Split(New Char() {"-"c})

        ' Only an exact match with the YevmiyeDefteri enum name creates a journal object; any
        ' other entries type creates a ledger object.
        If journalType.InnerText = Defter.DefterType.YevmiyeDefteri.ToString() Then
            elektronikDefter = DefterFactory.CreateJournalObject()
        Else
            elektronikDefter = DefterFactory.CreateLedgerObject()
        End If

        If Not IsNothing(elektronikDefter) AndAlso IsNothing(elektronikDefter.LicenceManager) Then
            elektronikDefter.LicenceManager = DefterFactory.CreateLicenseManager()
        End If

        uniqueIdStr = uniqueId.InnerText

        ' IDs longer than 13 characters are shortened to their first 7 and last 6 characters. For
        ' example, a 20-character ID keeps characters 1 to 7 and 15 to 20, giving 13 characters,
        ' while shorter IDs are used unchanged.
        If uniqueIdStr.Length > 13 Then
            uniqueIdStr = uniqueIdStr.Substring(0, 7) & uniqueIdStr.Substring(uniqueIdStr.Length - 6)
        End If

        dataAccess = New DAL(ConnectionTypes.ActiveOverStateConnection, False, False, False)
        dt = Nothing

        ' Load Entity Information
        dt = dataAccess.GetDataTable("SELECT * FROM entityInformation", "entityInformation", DAL.OpenTableOptions.ReadOnly)

        ' The entityInformation table must have at least one row; only the first row is loaded.
        elektronikDefter.Entity_Information.Load(dt.Rows(0))

        documentInfoDT = dataAccess.ExecuteDataTable("SELECT documentName,documentPath,documentId FROM documentInformation WHERE uniqueID='" & uniqueIdStr.Replace("'", "''") & "'")

        documentId = 0
        ' documentId stays 0 when no documentInformation row matches or when the stored value is
        ' not numeric.
        If documentInfoDT.Rows.Count > 0 AndAlso IsNumeric(documentInfoDT.Rows(0)("documentId")) Then
            documentId = CInt(documentInfoDT.Rows(0)("documentId"))
        End If

        With elektronikDefter

            ' The covered period is set before Load(False). The document id, and the entity's last
            ' journal period copied from the parsed period, are set after it.
            .Document_Info.PeriodCoveredStart = New Defter.glDate(New DateTime(CInt(periodCoveredStartStrings(0)), CInt(periodCoveredStartStrings(1)), CInt(periodCoveredStartStrings(2))))
            .Document_Info.PeriodCoveredEnd = New Defter.glDate(New DateTime(CInt(periodCoveredEndStrings(0)), CInt(periodCoveredEndStrings(1)), CInt(periodCoveredEndStrings(2))))

            .Load(False)

            .Document_Info.DocumentId = documentId
            .Entity_Information.LastJournalPeriodStart = .Document_Info.PeriodCoveredStart
            .Entity_Information.LastJournalPeriodEnd = .Document_Info.PeriodCoveredEnd

        End With

        ' With a matching row, the defter path is documentPath joined with documentName; otherwise
        ' the object's own FileName is used.
        If documentInfoDT.Rows.Count > 0 Then
            defterFileName = Path.Combine(documentInfoDT.Rows(0)("documentPath").ToString(), documentInfoDT.Rows(0)("documentName").ToString())
        Else
            defterFileName = elektronikDefter.FileName
        End If

        Return elektronikDefter

    End Function

    Private Sub DeleteTempBerat(ByVal tempBeratFileName As String)

        ' A blank name or a file that no longer exists is skipped silently.
        If Not String.IsNullOrWhiteSpace(tempBeratFileName) AndAlso File.Exists(tempBeratFileName) Then File.Delete(tempBeratFileName)

    End Sub

    ''' <summary>
    ''' Custom grid summary that ignores the rows it is given. It sums Amount over the whole Detail
    ''' table of the supplied DataSet for one DebitCreditCode, so grid filtering or grouping does
    ''' not change the total.
    ''' </summary>
    Public Class SummaryCalculatorLedger
        Implements ICustomSummaryCalculator

        ''' <summary>
        ''' Cached total; once it is positive, AggregateCustomSummary stops recomputing.
        ''' </summary>
        Dim _totalValue As Decimal = 0
        Dim _ledgerData As DataSet
        Dim _debitCredit As String

        Public Sub New(ByVal ledgerData As DataSet, ByVal dc As String)
            _ledgerData = ledgerData
            ' dc is placed inside single quotes in the Compute filter expression.
            _debitCredit = dc
        End Sub

        Public Sub AggregateCustomSummary(ByVal summarySettings As Infragistics.Win.UltraWinGrid.SummarySettings, ByVal row As Infragistics.Win.UltraWinGrid.UltraGridRow) Implements Infragistics.Win.UltraWinGrid.ICustomSummaryCalculator.AggregateCustomSummary

            ' The sum is computed on the first row and skipped for later rows once the total is
            ' positive; a zero or negative total is recomputed on every row with the same result.
            ' For example, matching amounts of 100 and 250 give 350 on the first row, and later
            ' rows exit here.
            If _totalValue > 0 Then Exit Sub

            Dim dt As DataTable = _ledgerData.Tables("Detail")
            Dim tot As Object = dt.Compute("SUM(Amount)", "DebitCreditCode='" & _debitCredit & "'")

            ' Compute returns DBNull when no row matches, and that becomes 0 here.
            If IsNothing(tot) OrElse IsDBNull(tot) Then
                tot = 0D
            End If

            _totalValue = CDec(tot)
        End Sub

        Public Sub BeginCustomSummary(ByVal summarySettings As Infragistics.Win.UltraWinGrid.SummarySettings, ByVal rows As Infragistics.Win.UltraWinGrid.RowsCollection) Implements Infragistics.Win.UltraWinGrid.ICustomSummaryCalculator.BeginCustomSummary

            ' Clears the cache so each summary pass recalculates from the current table.
            _totalValue = 0
        End Sub

        Public Function EndCustomSummary(ByVal summarySettings As Infragistics.Win.UltraWinGrid.SummarySettings, ByVal rows As Infragistics.Win.UltraWinGrid.RowsCollection) As Object Implements Infragistics.Win.UltraWinGrid.ICustomSummaryCalculator.EndCustomSummary
            ' Returns the single table-wide total, however many rows were aggregated.
            Return _totalValue
        End Function

    End Class

End Class
