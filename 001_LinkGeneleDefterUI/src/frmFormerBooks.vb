' Finds e-ledger XML files already archived on disk for the current fiscal year, checks them, and
' registers them in the database. The Check button rebuilds two grid tables and starts
' bgCheckBooks, whose worker runs SearchAndTransferXML to walk the year's month folders, parse
' each journal with LoadDefter, derive its ledger counterpart, read both berat files with
' LoadBerat and sort each result into the success or error grid. RunWorkerCompleted enables the
' Load button only after a scan that ends with no error rows; LoadBooks then writes each collected
' book to documentInformation and updates entityInformation. LoadBooks may rerun the same worker
' with _MizanProcess set so each month's balance table is filled too, and a clean finish of that
' run closes the form. The threads share state through form fields: the book lists, the grid
' tables, the fiscal-year fields and the month counter.
Imports System.IO
Imports Link
Imports Link.Common.Controls
Imports Link.Common.Controls.ExcelExp
Imports Link.Common.Data
Imports Link.Common.Utils
Imports Link.Genel.eDefter.Utils
Imports Link.Genel.eDefter.UI.eDefterSharedFunctions
Imports Link.Common.Controls.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Shared
Imports System.Drawing
Imports System.Xml

Public Class frmFormerBooks

#Region "Classes"
    ''' <summary>
    ''' Holds what was read from one journal or ledger file, plus the file names, statuses and IDs
    ''' derived for it. A non-empty ErrMsg marks the entry as failed. LoadDefter and LoadBerat
    ''' report most problems by returning such an entry rather than throwing.
    ''' </summary>
    Private Class EBookContent

        Public FullFilePath As String
        ''' <summary>
        ''' Starts empty, so the IsNullOrEmpty checks in SearchAndTransferXML treat an entry as good
        ''' until a loader writes a message into it.
        ''' </summary>
        Public ErrMsg As String = String.Empty

        ''' <summary>
        ''' Paths of the berat files that sit beside the book: a "GIB-" prefixed copy and a plain
        ''' one, each with a .zip twin. The status ladder in SearchAndTransferXML checks these four
        ''' paths, and LoadBerat reads the plain XML path.
        ''' </summary>
        Public GIBberatNamePath As String
        Public GIBberatNamePathZIP As String
        Public beratNamePath As String
        Public beratNamePathZIP As String

        Private _uniqueIdFromFile As String
        ''' <summary>
        ''' When the stored ID is 15 characters long, two characters at offset 7 are dropped, and
        ''' the offset is 7 for either entriesType. Example: "YEV202403000123" becomes
        ''' "YEV2024000123". Other lengths pass through unchanged. Reading before a value is set
        ''' returns Nothing.
        ''' </summary>
        Public Property uniqueIdFromFile As String
            Get
                If Me._uniqueIdFromFile Is Nothing Then Return Nothing
                Dim uniqueIdFromFileLocal As String = Me._uniqueIdFromFile
                Dim uniqueIdFromFileLocalLength As Integer = Me._uniqueIdFromFile.Length
                Dim journalIDplace = 0
                If Me.entriesType = "journal" Then
                    journalIDplace += 3
                Else
                    journalIDplace += 3
                End If
                journalIDplace += 4
                If uniqueIdFromFileLocalLength = 15 Then
                    uniqueIdFromFileLocal = uniqueIdFromFileLocal.Remove(journalIDplace, 2)
                End If
                Return uniqueIdFromFileLocal
            End Get
            Set(ByVal value As String)
                _uniqueIdFromFile = value
            End Set
        End Property

        ''' <summary>
        ''' Numeric sequence part of the ID, written to entityInformation as lastJournalUniqueId.
        ''' Example: stored "YEV202403000123" is read through uniqueIdFromFile as "YEV2024000123"
        ''' (length 13). Dropping "YEV" gives "2024000123", removing four characters gives "000123",
        ''' and trimming zeros gives 123. An ID whose sequence is all zeros trims to an empty
        ''' string, which CInt rejects. A value must be set first, or the Length call fails on
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property intUniqueIdFromFile As Integer
            Get
                Dim uniqueIdFromFileLocal As String = Me.uniqueIdFromFile
                Dim uniqueIdFromFileLocalLength = Me.uniqueIdFromFile.Length
                If Me.entriesType = "journal" Then
                    uniqueIdFromFileLocal = uniqueIdFromFileLocal.Replace("YEV", "")
                Else
                    uniqueIdFromFileLocal = uniqueIdFromFileLocal.Replace("KEB", "")
                End If
                uniqueIdFromFileLocal = uniqueIdFromFileLocal.Remove(0, 4)
                If uniqueIdFromFileLocalLength = 15 Then
                    uniqueIdFromFileLocal = uniqueIdFromFileLocal.Remove(0, 2)
                End If
                uniqueIdFromFileLocal = uniqueIdFromFileLocal.TrimStart("0"c)

                Return CInt(uniqueIdFromFileLocal)
            End Get
        End Property

        ''' <summary>
        ''' First and last gl-cor:lineNumber found in the book by LoadDefter. SearchAndTransferXML
        ''' compares the first one with the previous book's last one to check that numbering
        ''' continues.
        ''' </summary>
        Public firstJournalLineNumber As Long = 0

        Public entityIdentifier As String
        Public batchID As String

        Public entriesType As String
        Public entriesComment As String

        Public periodCoveredStart As Defter.glDate
        Public periodCoveredEnd As Defter.glDate
        Public lastJournalLineNumber As Long = 0
        Public lastJournalLineNumberCounter As Integer = 0

        ''' <summary>
        ''' 0 when the month folder holds a single journal, otherwise the 1-based position of the
        ''' file in that month's list.
        ''' </summary>
        Public documentId As Integer = 0
        Public documentPath As String
        Public documentName As String
        Public beratName As String
        Public documentStatus As Integer = 0
        Public previousDocumentStatus As Integer = 0
        Public beratStatus As Integer = 0
        Public sourceApplication As String
        Public creationDate As Defter.glDate
        Public creator As String

        ''' <summary>
        ''' Defaults only. LoadDefter sets these three fields for every journal it parses, and the
        ''' ledger entry copies them from the journal.
        ''' </summary>
        Public createdVia As Integer = 2
        Public divisionMethod As Integer = 0
        Public sentToCloud As Integer = -1

        ''' <summary>
        ''' Filled from the berat's segment uniqueID. LoadBooks writes NULL for an empty value or
        ''' one that does not parse as a non-empty GUID.
        ''' </summary>
        Public UUID As String = ""

    End Class
#End Region

    ''' <summary>
    ''' The worker thread hands rows for the grid tables to the UI thread through AddGridRow; this
    ''' turns off the WinForms check for cross-thread calls.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CheckForIllegalCrossThreadCalls = False
    End Sub


#Region "Declarations"


    Private _SelectedBatchIDStr As String = String.Empty
    ''' <summary>
    ''' When non-empty, ArchieveFileNameStructure uses this batch ID instead of the one in the
    ''' entity information. It therefore has to be set before a scan starts.
    ''' </summary>
    Public Property SelectedBatchIDStr As String
        Get
            Return _SelectedBatchIDStr
        End Get
        Set(ByVal value As String)
            _SelectedBatchIDStr = value
        End Set
    End Property

    Private _ProcessCompletedSuccessfully As Boolean = False
    ''' <summary>
    ''' Set True on the two paths that report success and close the form, and False when a database
    ''' write in LoadBooks fails.
    ''' </summary>
    Public Property ProcessCompletedSuccessfully As Boolean
        Get
            Return _ProcessCompletedSuccessfully
        End Get
        Set(ByVal value As Boolean)
            _ProcessCompletedSuccessfully = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Cache filled as a side effect of reading ArchieveFileNameStructure. SearchAndTransferXML
    ''' reads these fields only after that property has run.
    ''' </summary>
    Private _fileNameStructure As String
    Private _entityIdentifierStr As String = String.Empty
    Private _lastJournalLineNumber As Decimal = 0
    Private _lastJournalLineNumberCounter As Long = 0
    Private _batchIDStr As String = String.Empty

    ''' <summary>
    ''' Builds the archive root for the current entity from the SIN settings table and refreshes the
    ''' entity, batch and line-number caches along the way. Example: a 'root' value of "D:\Arsiv"
    ''' and identifier "1234567890" give "D:\Arsiv\1234567890". With no identifier, the root is
    ''' returned bare.
    ''' </summary>
    Public ReadOnly Property ArchieveFileNameStructure As String
        Get
            Dim tsqlTemplate As String = "SELECT S.SEntry, S.SValue FROM SIN S WHERE S.SSection='{0}'"
            Dim tsqlStr As String
            Dim entryEntityIdentifierStr As String = String.Empty
            Dim batchIDStr As String = String.Empty
            tsqlStr = String.Format(tsqlTemplate, "EDefterPath_journal")
            Try
                ' SIN is read through the LinkTemp connection.
                Dim d As New DAL(ConnectionTypes.LinkTemp, False, False, False)
                Dim dx As New DAL(ConnectionTypes.Link, False, False, False)
                Dim dt As DataTable
                Dim drs() As DataRow
                dt = d.ExecuteDataTable(tsqlStr)

                entryEntityIdentifierStr = Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.XbrlIdentifier
                _entityIdentifierStr = entryEntityIdentifierStr
                _lastJournalLineNumber = Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.LastJournalLineNumber
                _lastJournalLineNumberCounter = Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.LastJournalLineNumberCounter

                ' An empty SelectedBatchIDStr falls back to the batch ID in the entity
                ' information.
                If String.IsNullOrEmpty(_SelectedBatchIDStr) Then
                    batchIDStr = Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.BatchID
                Else
                    batchIDStr = _SelectedBatchIDStr
                End If
                _batchIDStr = batchIDStr

                ' The journal path section is preferred; the ledger section is tried only when the
                ' journal section has no rows.
                If dt.Rows.Count = 0 Then
                    tsqlStr = String.Format(tsqlTemplate, "EDefterPath_ledger")
                    dt = d.ExecuteDataTable(tsqlStr)
                    If dt.Rows.Count = 0 Then
                        _fileNameStructure = String.Empty
                        ' This exception is caught just below and rethrown wrapped, so callers see
                        ' the outer message with this one inside its details.
                        Throw New Exception("E-Defter dosya dizin tanımlamaları yapılmamış!")
                    End If
                End If
                ' Only the row whose SEntry is 'root' counts. Without it the result is an empty
                ' string, and the year-folder check in SearchAndTransferXML then fails on a
                ' relative path.
                drs = dt.Select("SEntry='root'")
                If drs.Length > 0 Then
                    If Not String.IsNullOrEmpty(entryEntityIdentifierStr) Then
                        entryEntityIdentifierStr = "\" & entryEntityIdentifierStr
                    End If
                    _fileNameStructure = drs(0)("SValue").ToString & entryEntityIdentifierStr
                Else
                    _fileNameStructure = String.Empty
                End If
            Catch ex As Exception
                ' Every failure, including a database error, leaves the getter as a new Exception
                ' carrying the full ex.ToString text.
                Throw New Exception("E-Defter dosya dizini alınırken hata oluştu!" & ex.ToString)
            End Try
            Return _fileNameStructure
        End Get
    End Property

    Private archivePath As String = String.Empty
    ''' <summary>
    ''' Books accepted by the last scan, in the order found: for each month, a journal followed by
    ''' its ledger. LoadBooks inserts them in this order.
    ''' </summary>
    Private colEBookContents As New List(Of EBookContent)
    ''' <summary>
    ''' Journals picked by LoadBooks for the balance-table run. SearchAndTransferXML clears this
    ''' list at its start, including on that run.
    ''' </summary>
    Private colEBookMizanContents As New List(Of EBookContent)
    ''' <summary>
    ''' True while the worker is rerunning SearchAndTransferXML to fill balance tables.
    ''' RunWorkerCompleted reads it and resets it.
    ''' </summary>
    Private _MizanProcess As Boolean = False
    ''' <summary>
    ''' Tables behind grdListe and grdErrorList. toolCheckBooks_Click recreates them; the
    ''' balance-table rerun keeps adding rows to the existing ones.
    ''' </summary>
    Private _dtSuccession As DataTable
    Private _dtError As DataTable

    Private _fiscalYearStart As Date
    Private _fiscalYearEnd As Date
    ''' <summary>
    ''' Year of the fiscal-year end, used in file-name patterns and balance filling. While it is 0,
    ''' MonthToBeRaised throws.
    ''' </summary>
    Private _fiscalYear As Integer = 0
    ''' <summary>
    ''' Year of the fiscal-year start. SearchAndTransferXML tries it as the second year in file
    ''' names when the end year finds nothing.
    ''' </summary>
    Private _fiscalYear_FromPreviousYear As Integer = 0
    ''' <summary>
    ''' Month being scanned, 1 to 12. SearchAndTransferXML starts it at the fiscal start month and
    ''' advances and wraps it on each pass.
    ''' </summary>
    Private _monthToBeRaised As Integer = 0
    ''' <summary>
    ''' Two-digit month used in file names, e.g. 3 becomes "03" and 11 stays "11". Throws
    ''' until SearchAndTransferXML has set the fiscal year.
    ''' </summary>
    Private ReadOnly Property MonthToBeRaised As String
        Get
            If _fiscalYear = 0 Then
                Throw New Exception("Mali yıl bilgisi alınamıyor!")
            End If
            Return IIf(_monthToBeRaised.ToString.Length = 1, "0" & _monthToBeRaised.ToString, _monthToBeRaised.ToString)
        End Get
    End Property

    ''' <summary>
    ''' The node paths use the xbrli, gl-cor and gl-bus prefixes that LoadDefter and LoadBerat
    ''' register on their namespace managers. The prefixes here must match those registrations.
    ''' </summary>
    Private Const XBRLI As String = "xbrli:"
    Private Const GLCOR As String = "gl-cor:"
    Private Const GLBUS As String = "gl-bus:"
    Private Const STR_UNIQUEID As String = "uniqueID"
    Private Const STR_ACCOUNTINGENTRIES As String = "accountingEntries"
    Private Const STR_DOCUMENTINFO As String = "documentInfo"
    Private Const STR_NODEXBRL As String = "//xbrli:xbrl"
    Private Const STR_NODEACCOUNTINGENTRIES As String = "//xbrli:xbrl/gl-cor:accountingEntries"
    Private Const STR_NODEDOCUMENTINFO As String = "//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo"
    Private Const STR_NODEXBRLCONTEXT As String = "//xbrli:xbrl/xbrli:context"
    Private Const STR_NODEXBRLENTITY As String = "//xbrli:xbrl/xbrli:context/xbrli:entity"
    Private Const STR_NODEXBRLSEGMENT As String = "//xbrli:xbrl/xbrli:context/xbrli:entity/xbrli:segment"

    Private _PeriodCoveredStart As Date
    Public Property PeriodCoveredStart As Date
        Get
            Return _PeriodCoveredStart
        End Get
        Set(ByVal value As Date)
            _PeriodCoveredStart = value
        End Set
    End Property

    Private _PeriodCoveredEnd As Date
    Public Property PeriodCoveredEnd As Date
        Get
            Return _PeriodCoveredEnd
        End Get
        Set(ByVal value As Date)
            _PeriodCoveredEnd = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on the bgCheckBooks worker. It returns False with Cancel set when cancellation is
    ''' requested between months, and True otherwise. Setup faults and faults in a month's folder
    ''' layout throw and end the whole scan. Faults in a single book become error-grid rows, and the
    ''' scan goes on.
    ''' </summary>
    Private Function SearchAndTransferXML(ByRef Cancel As Boolean) As Boolean

        ' Clear Content ************************
        colEBookContents.Clear()
        ' Both lists are rebuilt from scratch on every scan, so a rerun never carries over books
        ' from an earlier pass.
        colEBookMizanContents.Clear()

        ' Clear Log Batch ID *******************
        LogBatchID = ""

        ' Must run before line-number and file-name work. Reading this property is what sets
        ' _lastJournalLineNumber, _entityIdentifierStr and _batchIDStr.
        archivePath = ArchieveFileNameStructure

        Dim BalanceTableFilling As Boolean

        Dim lastJournalLineNumberLocal As Decimal = _lastJournalLineNumber ' Önceden oluşturulmuş defterlerden sonra gelecek defterlerde kontrol için

        _fiscalYearStart = Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.FiscalYearStart.ToDate
        _fiscalYearEnd = Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.FiscalYearEnd.ToDate

        ' Example: a fiscal year from July 2023 to June 2024 gives _fiscalYear 2024,
        ' _fiscalYear_FromPreviousYear 2023 and a first month of 7. Setting _fiscalYear also makes
        ' MonthToBeRaised usable.
        _fiscalYear = _fiscalYearEnd.Year
        _fiscalYear_FromPreviousYear = _fiscalYearStart.Year
        _monthToBeRaised = _fiscalYearStart.Month

        Dim fileNameSearchForLocal As String = String.Empty
        BalanceTableFilling = False

        ' Check the _balanceYear Directory **************************************
        Dim yearFolder As String = archivePath & "\" & Link.Genel.eDefter.Utils.Generics.JournalObject.Entity_Information.FiscalYear.ToString
        If Not System.IO.Directory.Exists(yearFolder) Then
            Throw New Exception("Mali döneme ait arşiv klasörüne erişilemiyor!" & vbNewLine & "Klasör: " & yearFolder)
        End If

        Dim monthStart As Integer = _fiscalYearStart.Month
        Dim monthEnd As Integer = _fiscalYearEnd.Month
        If monthStart > monthEnd Then
            ' A fiscal year that crosses a calendar year is stretched into a rising range. July to
            ' June gives 7 to 7+12-1 = 18, which is twelve passes. A calendar year stays 1 to 12.
            monthEnd = monthStart + 12 - 1
        End If

        For monthToBeRaisedInt = monthStart To monthEnd

            ' _monthToBeRaised is advanced at the end of each pass and wrapped here, so in the
            ' example above folder names run 7 to 12, then 1 to 6.
            If _monthToBeRaised > 12 Then
                _monthToBeRaised = _monthToBeRaised - 12
            End If

            ' Cancellation is checked once per month, so a request takes effect only when the
            ' current month has finished.
            If bgCheckBooks.CancellationPending Then
                Cancel = True
                Return False
            End If

            ' Check the _balanceMonth Directory *********************************
            Dim monthFolder As String = yearFolder & "\" & _monthToBeRaised.ToString

            ' Month folders are named by the month number without padding, e.g. "3". A missing
            ' first month is fatal. A later missing month ends the scan there, and the months
            ' after it are not looked at.
            If Not System.IO.Directory.Exists(monthFolder) Then
                If monthToBeRaisedInt = _fiscalYearStart.Month Then
                    Throw New Exception("Mali döneme ait ay bazındaki ilk arşiv klasörüne erişilemiyor!" & vbNewLine & "Klasör: " & monthFolder)
                Else
                    Exit For
                End If
            End If

            ' Only the top level of the month folder is listed, and ZIP and XML files are listed
            ' separately so they can be paired by base name below.
            Dim monthFolderFiles As String() = Directory.GetFiles(monthFolder, "*.xml", SearchOption.TopDirectoryOnly)
            Dim monthFolderFilesZipped As String() = Directory.GetFiles(monthFolder, "*.zip", SearchOption.TopDirectoryOnly)

            Dim monthFolderFileInfo As New List(Of FileInfo)
            Dim monthFolderFileInfoZipped As New List(Of FileInfo)

            ' At least one XML or ZIP must be present; a folder with neither kind throws.
            If monthFolderFiles.Length = 0 AndAlso monthFolderFilesZipped.Length = 0 Then
                Throw New Exception("Mali döneme ait ay bazındaki arşiv klasörü içindeki arşivlenmiş (XML veya ZIP) e-Defter dosyalarına erişilemiyor veya dosya bulunamıyor!" & Environment.NewLine & Environment.NewLine & "Klasör: " & Environment.NewLine & monthFolder)
            End If

            For Each strFile As String In monthFolderFiles
                monthFolderFileInfo.Add(New FileInfo(strFile))
            Next
            For Each strFileZipped As String In monthFolderFilesZipped
                monthFolderFileInfoZipped.Add(New FileInfo(strFileZipped))
            Next
            ' A ZIP with no XML of the same base name is extracted into the month folder, and the
            ' expected XML is added to the list. Example: a lone "X-202403-Y-000001.zip" yields
            ' "X-202403-Y-000001.xml" beside it.
            For Each efZipped As FileInfo In monthFolderFileInfoZipped
                Dim qListExist =
                    From ef In monthFolderFileInfo
                    Where System.IO.Path.GetFileNameWithoutExtension(ef.FullName) =
                    System.IO.Path.GetFileNameWithoutExtension(efZipped.FullName)
                If qListExist.Count <= 0 Then
                    Link.Genel.eDefter.Utils.Generics.UnCompressFile(efZipped.FullName, System.IO.Path.GetDirectoryName(efZipped.FullName), True)
                    monthFolderFileInfo.Add(New FileInfo(System.IO.Path.Combine(IO.Path.GetDirectoryName(efZipped.FullName), System.IO.Path.GetFileNameWithoutExtension(efZipped.FullName) & ".xml")))
                End If
            Next

            Dim yearString As String = ""

            'Yıllık monthFolderFilesInfo almak için önceki yılların dosyalarını böylece almış oluyoruz
            Do
                Dim periodYearMode As Boolean

                If String.IsNullOrEmpty(yearString) Then
                    yearString = _fiscalYear.ToString
                    periodYearMode = False
                ElseIf yearString = _fiscalYear Then
                    yearString = _fiscalYear_FromPreviousYear.ToString
                    periodYearMode = True
                End If

                For Each strFile As FileInfo In monthFolderFileInfo

                    ' The first file whose name's first dash-separated part sorts before "GIB"
                    ' (case-insensitive) decides the pattern. Files named "GIB-..." compare equal
                    ' and are passed over.
                    Dim splitter_gib As String() = System.IO.Path.GetFileNameWithoutExtension(strFile.FullName).Split("-")
                    If splitter_gib.Length > 1 Then
                        If String.Compare(splitter_gib(0), "GIB", True) = -1 Then
                            ' Four parts, as in "1234567890-202403-Y-000001", means no branches:
                            ' the pattern becomes entity-YYYYMM-Y-*.xml with a two-digit month.
                            ' More parts means the names end in a batch ID, and the pattern
                            ' requires _batchIDStr at the end.
                            If splitter_gib.Length = 4 Then
                                fileNameSearchForLocal = _entityIdentifierStr & "-" & yearString & MonthToBeRaised & "-Y-*.xml"
                                Exit For
                            ElseIf splitter_gib.Length > 4 Then
                                If String.IsNullOrEmpty(_batchIDStr) Then
                                    Throw New Exception("Daha önceki defterlerde şubeli çalışma olmasına rağmen şube bilgisi bulunamadı!" & Environment.NewLine & Environment.NewLine & "Dosya: " & Environment.NewLine & strFile.FullName)
                                Else
                                    fileNameSearchForLocal = _entityIdentifierStr & "-" & yearString & MonthToBeRaised & "-Y-*-" & _batchIDStr & ".xml"
                                    Exit For
                                End If
                            Else
                                Throw New Exception("İlgili dizinde şubeli veya şubesiz dosya biçimi (pattern) bulunamadı!" & Environment.NewLine & Environment.NewLine & "Klasör: " & Environment.NewLine & monthFolder & Environment.NewLine & "Dosya: " & Environment.NewLine & strFile.FullName)
                            End If
                        End If
                    Else
                        Throw New Exception("İlgili dizinde şubeli veya şubesiz dosya biçimi (pattern) bulunamadı!" & Environment.NewLine & Environment.NewLine & "Klasör: " & Environment.NewLine & monthFolder & Environment.NewLine & "Dosya: " & Environment.NewLine & strFile.FullName)
                    End If

                Next

                ' Only journal files ("-Y-") are gathered here; each ledger file is derived from
                ' its journal below. ZIP-only journals match because they were extracted earlier
                ' in this pass.
                monthFolderFiles = Directory.GetFiles(monthFolder, fileNameSearchForLocal)
                If monthFolderFiles.Length = 0 Then
                    ' On the first pass periodYearMode is False, so an empty result falls through
                    ' and the Do loop retries with the start year.
                    If periodYearMode Then
                        If monthToBeRaisedInt = _fiscalYearStart.Month Then
                            Throw New Exception("Mali döneme ait ay bazındaki ilk arşiv klasörü içindeki arşivlenmiş E-Defter dosyalarına (" & fileNameSearchForLocal & ") erişilemiyor veya dosya bulunamıyor!" & Environment.NewLine & Environment.NewLine & "Klasör: " & Environment.NewLine & monthFolder)
                        Else
                            Exit Do
                        End If
                    End If
                Else
                    Exit Do
                End If
            Loop

            ' Cleared so the next month builds its own pattern instead of reusing this one.
            fileNameSearchForLocal = String.Empty
            Dim documentIdForPrint As Integer = 0
            For Each fileToBeDisplayed As String In monthFolderFiles

                ' Example: three journals in a month get IDs 1, 2 and 3; a single journal gets 0.
                If monthFolderFiles.Length > 1 Then
                    documentIdForPrint += 1
                Else
                    documentIdForPrint = 0
                End If

                'Check if ZIPPED
                If String.Compare(System.IO.Path.GetExtension(fileToBeDisplayed), ".zip", True) <> -1 Then
                    fileToBeDisplayed = fileToBeDisplayed.Replace(System.IO.Path.GetExtension(fileToBeDisplayed), ".xml")
                End If

                '**************************************************************************************************************************************************************************
                '************************************************************************ YEVMİYE DEFTERİ *********************************************************************************
                '**************************************************************************************************************************************************************************
                Dim bookContent As New EBookContent
                bookContent.FullFilePath = fileToBeDisplayed
                ' LoadDefter returns a new entry, so the one created just above is replaced, and
                ' its error text, if any, arrives in ErrMsg.
                bookContent = LoadDefter(bookContent.FullFilePath)

                If String.IsNullOrEmpty(bookContent.ErrMsg) Then
                    bookContent.entityIdentifier = _entityIdentifierStr
                    bookContent.batchID = _batchIDStr
                    bookContent.entriesType = Defter.DefterType.YevmiyeDefteri.ToString
                    bookContent.documentId = documentIdForPrint

                    bookContent.documentPath = System.IO.Path.GetDirectoryName(bookContent.FullFilePath)
                    bookContent.documentName = System.IO.Path.GetFileName(bookContent.FullFilePath)
                    ' Every "Y" in the file name becomes "YB". Example:
                    ' "1234567890-202403-Y-000001.xml" gives "1234567890-202403-YB-000001.xml",
                    ' and the GIB copy is looked for as "GIB-" plus that name.
                    bookContent.beratName = System.IO.Path.GetFileName(bookContent.FullFilePath).Replace("Y", "YB")
                    bookContent.GIBberatNamePath = System.IO.Path.Combine(bookContent.documentPath, "GIB-" & bookContent.beratName)
                    bookContent.GIBberatNamePathZIP = System.IO.Path.ChangeExtension(bookContent.GIBberatNamePath, ".zip")
                    bookContent.beratNamePath = System.IO.Path.Combine(bookContent.documentPath, bookContent.beratName)
                    bookContent.beratNamePathZIP = System.IO.Path.ChangeExtension(bookContent.beratNamePath, ".zip")

                    ' Status ladder, checked from the furthest stage down. A GIB berat (XML or
                    ' ZIP) gives Transmitted. A plain berat gives ApprovedByCFO. The book file
                    ' alone gives Composed. Otherwise the status is Signed. Each value is stored
                    ' as an integer through GetHashCode.
                    If System.IO.File.Exists(bookContent.GIBberatNamePath) OrElse System.IO.File.Exists(bookContent.GIBberatNamePathZIP) Then
                        bookContent.documentStatus = Defter.TransferStatusType.Transmitted.GetHashCode
                        bookContent.previousDocumentStatus = Defter.TransferStatusType.ApprovedToSend.GetHashCode
                        bookContent.beratStatus = Defter.TransferStatusType.Transmitted.GetHashCode
                    Else
                        If System.IO.File.Exists(bookContent.beratNamePath) OrElse System.IO.File.Exists(bookContent.beratNamePathZIP) Then
                            bookContent.documentStatus = Defter.TransferStatusType.ApprovedByCFO.GetHashCode
                            bookContent.previousDocumentStatus = Defter.TransferStatusType.Composed.GetHashCode
                            bookContent.beratStatus = Defter.TransferStatusType.ApprovedByCFO.GetHashCode
                        ElseIf System.IO.File.Exists(System.IO.Path.Combine(bookContent.documentPath, bookContent.documentName)) Then
                            bookContent.documentStatus = Defter.TransferStatusType.Composed.GetHashCode
                            bookContent.previousDocumentStatus = Defter.TransferStatusType.NewComposed.GetHashCode
                            bookContent.beratStatus = Defter.TransferStatusType.NewComposed.GetHashCode
                        Else
                            bookContent.documentStatus = Defter.TransferStatusType.Signed.GetHashCode
                            bookContent.previousDocumentStatus = Defter.TransferStatusType.NewComposed.GetHashCode
                            bookContent.beratStatus = Defter.TransferStatusType.NewComposed.GetHashCode
                        End If
                    End If

                    ' Numbering must continue from the previous book. Example: a previous last
                    ' line number of 1250 accepts a book starting at 1251, and 1250 then becomes
                    ' that book's last number. January skips the check. The first book of a scan
                    ' is compared against the last line number stored in the entity information.
                    If lastJournalLineNumberLocal + 1 = bookContent.firstJournalLineNumber OrElse _monthToBeRaised = 1 Then
                        lastJournalLineNumberLocal = bookContent.lastJournalLineNumber

                        ' The berat supplies only the UUID. A missing berat file comes back as an
                        ' entry with an empty UUID and no exception, so the book is still
                        ' accepted. An exception adds text to ErrMsg, but the book is still added
                        ' below.
                        Dim eBookBerat As EBookContent = Nothing
                        Try
                            eBookBerat = LoadBerat(bookContent.beratNamePath)
                            If Not IsNothing(eBookBerat) Then
                                bookContent.UUID = eBookBerat.UUID
                            End If
                        Catch ex As Exception
                            bookContent.ErrMsg &= "Defter dosyasına ait berat yüklenirken hata oluştu."
                            If Not IsNothing(eBookBerat) Then
                                bookContent.ErrMsg &= vbNewLine & eBookBerat.ErrMsg
                            End If
                            bookContent.ErrMsg &= vbNewLine & "Hata Detayı=" & ex.Message
                        End Try

                        ' Accepted journals enter colEBookContents immediately, before their
                        ' ledger counterparts are built.
                        colEBookContents.Add(bookContent)
                        AddGridRow(_dtSuccession, bookContent.FullFilePath, Nothing)
                    Else
                        bookContent.ErrMsg = "Yeni defterin SON yevmiye sıra numarası, bir önceki ayın İLK yevmiye sıra numarasından 1 fazla, yani ardışık olmalıdır." & vbNewLine & vbNewLine & "EskiNo=" & lastJournalLineNumberLocal.ToString & vbNewLine & "YeniNo=" & bookContent.firstJournalLineNumber.ToString

                        AddGridRow(_dtError, bookContent.FullFilePath, bookContent.ErrMsg)
                    End If
                Else
                    AddGridRow(_dtError, bookContent.FullFilePath, bookContent.ErrMsg)
                End If

                '**************************************************************************************************************************************************************************
                '*************************************************************************** KEB DEFTERİ **********************************************************************************
                '**************************************************************************************************************************************************************************
                Dim eBookContentKeb As New EBookContent

                ' uniqueIdFromFile stays Nothing only when LoadDefter failed before its end, so
                ' that failure is passed on to the ledger. A journal rejected only by the
                ' line-number check keeps its ID, and its ledger is processed normally.
                If bookContent.uniqueIdFromFile Is Nothing Then
                    eBookContentKeb.ErrMsg = bookContent.ErrMsg
                Else
                    ' The ID is taken through the trimming getter before "YEV" is swapped.
                    ' Example: "YEV202403000123" becomes "KEB2024000123".
                    eBookContentKeb.uniqueIdFromFile = bookContent.uniqueIdFromFile.Replace("YEV", "KEB")
                End If

                ' The ledger file itself is never parsed. Its header values and line numbers are
                ' copied from the journal.
                eBookContentKeb.periodCoveredStart = bookContent.periodCoveredStart
                eBookContentKeb.periodCoveredEnd = bookContent.periodCoveredEnd
                eBookContentKeb.entriesType = bookContent.entriesType
                eBookContentKeb.creationDate = bookContent.creationDate
                eBookContentKeb.creator = bookContent.creator
                eBookContentKeb.entriesComment = bookContent.entriesComment
                eBookContentKeb.sourceApplication = bookContent.sourceApplication
                eBookContentKeb.lastJournalLineNumber = bookContent.lastJournalLineNumber
                eBookContentKeb.lastJournalLineNumberCounter = bookContent.lastJournalLineNumberCounter
                eBookContentKeb.firstJournalLineNumber = bookContent.firstJournalLineNumber
                eBookContentKeb.createdVia = bookContent.createdVia
                eBookContentKeb.sentToCloud = bookContent.sentToCloud
                eBookContentKeb.divisionMethod = bookContent.divisionMethod

                ' Every "Y" in the journal file name becomes "K". Example:
                ' "1234567890-202403-Y-000001.xml" gives "1234567890-202403-K-000001.xml". If that
                ' file is absent, the ladder below ends at Signed.
                eBookContentKeb.FullFilePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(fileToBeDisplayed), System.IO.Path.GetFileName(fileToBeDisplayed).Replace("Y", "K"))

                If String.IsNullOrEmpty(eBookContentKeb.ErrMsg) Then
                    eBookContentKeb.entityIdentifier = _entityIdentifierStr
                    eBookContentKeb.batchID = _batchIDStr
                    ' Overwrites the entriesType copied from the journal, so an accepted ledger
                    ' always carries the ledger type.
                    eBookContentKeb.entriesType = Defter.DefterType.KebirDefteri.ToString
                    eBookContentKeb.documentId = documentIdForPrint

                    eBookContentKeb.documentPath = System.IO.Path.GetDirectoryName(eBookContentKeb.FullFilePath)
                    eBookContentKeb.documentName = System.IO.Path.GetFileName(eBookContentKeb.FullFilePath)
                    ' Same naming scheme as the journal berat, with every "K" becoming "KB".
                    eBookContentKeb.beratName = System.IO.Path.GetFileName(eBookContentKeb.FullFilePath).Replace("K", "KB")
                    eBookContentKeb.GIBberatNamePath = System.IO.Path.Combine(eBookContentKeb.documentPath, "GIB-" & eBookContentKeb.beratName)
                    eBookContentKeb.GIBberatNamePathZIP = System.IO.Path.ChangeExtension(eBookContentKeb.GIBberatNamePath, ".zip")
                    eBookContentKeb.beratNamePath = System.IO.Path.Combine(eBookContentKeb.documentPath, eBookContentKeb.beratName)
                    eBookContentKeb.beratNamePathZIP = System.IO.Path.ChangeExtension(eBookContentKeb.beratNamePath, ".zip")

                    If System.IO.File.Exists(eBookContentKeb.GIBberatNamePath) OrElse System.IO.File.Exists(eBookContentKeb.GIBberatNamePathZIP) Then
                        eBookContentKeb.documentStatus = Defter.TransferStatusType.Transmitted.GetHashCode
                        eBookContentKeb.previousDocumentStatus = Defter.TransferStatusType.ApprovedToSend.GetHashCode
                        eBookContentKeb.beratStatus = Defter.TransferStatusType.Transmitted.GetHashCode
                    Else
                        If System.IO.File.Exists(eBookContentKeb.beratNamePath) OrElse System.IO.File.Exists(eBookContentKeb.beratNamePathZIP) Then
                            eBookContentKeb.documentStatus = Defter.TransferStatusType.ApprovedByCFO.GetHashCode
                            eBookContentKeb.previousDocumentStatus = Defter.TransferStatusType.Composed.GetHashCode
                            eBookContentKeb.beratStatus = Defter.TransferStatusType.ApprovedByCFO.GetHashCode
                        ElseIf System.IO.File.Exists(System.IO.Path.Combine(eBookContentKeb.documentPath, eBookContentKeb.documentName)) Then
                            eBookContentKeb.documentStatus = Defter.TransferStatusType.Composed.GetHashCode
                            eBookContentKeb.previousDocumentStatus = Defter.TransferStatusType.NewComposed.GetHashCode
                            eBookContentKeb.beratStatus = Defter.TransferStatusType.NewComposed.GetHashCode
                        Else
                            eBookContentKeb.documentStatus = Defter.TransferStatusType.Signed.GetHashCode
                            eBookContentKeb.previousDocumentStatus = Defter.TransferStatusType.NewComposed.GetHashCode
                            eBookContentKeb.beratStatus = Defter.TransferStatusType.NewComposed.GetHashCode
                        End If
                    End If

                    Dim eBookBeratKeb As EBookContent = Nothing
                    Try
                        eBookBeratKeb = LoadBerat(eBookContentKeb.beratNamePath)
                        If Not IsNothing(eBookBeratKeb) Then
                            eBookContentKeb.UUID = eBookBeratKeb.UUID
                        End If

                    Catch ex As Exception
                        eBookContentKeb.ErrMsg &= "Defter dosyasına ait berat yüklenirken hata oluştu."
                        If Not IsNothing(eBookBeratKeb) Then
                            eBookContentKeb.ErrMsg &= vbNewLine & eBookBeratKeb.ErrMsg
                        End If
                        eBookContentKeb.ErrMsg &= vbNewLine & "Hata Detayı=" & ex.Message
                    End Try

                    ' Ledgers are accepted without the line-number check, right after their
                    ' journal.
                    colEBookContents.Add(eBookContentKeb)
                    AddGridRow(_dtSuccession, eBookContentKeb.FullFilePath, Nothing)
                Else
                    AddGridRow(_dtError, eBookContentKeb.FullFilePath, eBookContentKeb.ErrMsg)
                End If
            Next

            ' Fill Balance Table *******************************************************************************************************************************
            If _MizanProcess Then
                BalanceTableFilling = Link.Genel.eDefter.Utils.Generics.JournalObject.FillBalanceTableFromJournalPeriod(_fiscalYear, _monthToBeRaised)
                If Not BalanceTableFilling Then
                    AddGridRow(_dtError, "[ " & _fiscalYear.ToString & " / " & MonthToBeRaised & " ] Mizan Kayıtları", "[ " & _fiscalYear.ToString & " / " & MonthToBeRaised & " ] Yevmiye Dönemi'ne ait Mizan Aktarım işlemi tamamlanamadı! Lütfen günlük kayıtlarını inceleyin.")
                End If
            End If

            ' Advanced after the month is done. The wrap at the top of the loop turns 13 into 1.
            _monthToBeRaised += 1
        Next

        Return True
    End Function

    ''' <summary>
    ''' Applies the saved layout first, then an optional DocumentHistory.Xml from the application
    ''' folder. The fixed read-only, single-row-select settings come last so they override both. The
    ''' bound table must already have its columns, because the band setup looks them up by name.
    ''' </summary>
    Private Sub FormatGrid(ByVal grd As LinkGrid)
        LoadGridLayout(Me, grd)

        If IO.File.Exists(My.Application.Info.DirectoryPath & "\DocumentHistory.Xml") Then
            grd.DisplayLayout.LoadFromXml(My.Application.Info.DirectoryPath & "\DocumentHistory.Xml")
        End If

        grd.Dock = DockStyle.Fill
        grd.DisplayLayout.Override.AllowUpdate = DefaultableBoolean.False
        grd.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
        grd.DisplayLayout.Override.SelectTypeRow = SelectType.Single
        grd.DisplayLayout.Override.WrapHeaderText = DefaultableBoolean.True
        grd.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

        With grd.DisplayLayout.Bands(0)
            .Columns("Value").Header.Caption = "Defterler"
            .Columns("Value").CellActivation = Activation.ActivateOnly
            .Columns("Value").Width = 150

            ' The error grid is recognised by its control name; only its table has a Mesaj column.
            If grd.Name = "grdErrorList" Then
                .Columns("Mesaj").Header.Caption = "Hata Mesajı"
                .Columns("Mesaj").CellActivation = Activation.ActivateOnly
                .Columns("Mesaj").Width = 350
            End If

            .Override.WrapHeaderText = DefaultableBoolean.True
        End With

    End Sub

    ''' <summary>
    ''' Adds a row to a grid table on the UI thread. The "Mesaj" column is set only when message is
    ''' not Nothing.
    ''' </summary>
    Private Sub AddGridRow(ByVal table As DataTable, ByVal value As String, ByVal message As String)
        If Me.InvokeRequired Then
            ' Invoke blocks the worker until the row has been added on the UI thread, so rows keep
            ' the order in which they were reported.
            Me.Invoke(New Action(Of DataTable, String, String)(AddressOf AddGridRow), table, value, message)
            Return
        End If
        Dim row = table.NewRow
        row.Item("Value") = value
        If message IsNot Nothing Then row.Item("Mesaj") = message
        table.Rows.Add(row)
    End Sub

    ''' <summary>
    ''' Parses one journal XML into an EBookContent. Every required node is checked one at a time,
    ''' and the first missing one ends the method with that node's message in ErrMsg. Dates and line
    ''' numbers are converted outside the Try blocks, so a malformed value throws to the caller.
    ''' </summary>
    Private Function LoadDefter(ByVal filePath As String) As EBookContent

        Dim bookContent As New EBookContent
        bookContent.FullFilePath = filePath

        Dim eDoc = New XmlDocument()

        If String.IsNullOrEmpty(filePath) Then
            bookContent.ErrMsg = "Defter dosyası için path bilgisi boş olamaz!"
            Return bookContent
        End If

        Dim fileName = Path.GetFileNameWithoutExtension(filePath)
        Dim fileExtension = Path.GetExtension(filePath)

        ' When the XML is absent, a ZIP with the same base name in the same folder is extracted
        ' into CommonDefinitions.TempPath and read from there.
        If Not File.Exists(filePath) Then
            Dim zippedFilePath As String = Path.Combine(Path.GetDirectoryName(filePath), fileName & ".zip")
            If File.Exists(zippedFilePath) Then
                fileExtension = ".zip"
                Link.Genel.eDefter.Utils.Generics.UnCompressFile(zippedFilePath, CommonDefinitions.TempPath, True)
                filePath = Path.Combine(CommonDefinitions.TempPath, fileName & ".xml")
            Else
                bookContent.ErrMsg = "Dosya görüntülenemiyor! Görüntülenecek '" & filePath & "' dosyası bulunamadı, lütfen dosya yolunun doğruluğunu kontrol edin!"
                Return bookContent
            End If
        End If

        Try
            ' The document is loaded through the shared helper rather than XmlDocument.Load. Any
            ' failure it raises becomes a load error for this file.
            eDoc = Link.Genel.eDefter.Utils.Generics.XEEInjectionPrevention(filePath, False)
        Catch xex As Exception
            bookContent.ErrMsg = "Defter dosyası XML'e yüklenemiyor!" & vbNewLine & "Dosya: '" & filePath & "' dosyasında XML bütünlüğü sağlanamadı." & vbNewLine & "Hata Detayı=" & xex.ToString
            Return bookContent
        End Try
        ' The extracted temporary copy is deleted once it is in memory; the ZIP in the archive
        ' folder is kept.
        If String.Compare(fileExtension, ".zip", True) = 0 Then
            File.Delete(Path.Combine(CommonDefinitions.TempPath, fileName & ".xml"))
        End If

        Dim eDocNS As XmlNamespaceManager = New XmlNamespaceManager(eDoc.NameTable)
        Try
            eDocNS.AddNamespace("xbrli", "http://www.xbrl.org/2003/instance")
            eDocNS.AddNamespace("gl-cor", "http://www.xbrl.org/int/gl/cor/2006-10-25")
            eDocNS.AddNamespace("gl-bus", "http://www.xbrl.org/int/gl/bus/2006-10-25")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'NameSpace'ler yüklenemiyor!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeUniqueID As Xml.XmlNode


        Try
            ' Header values come from documentInfo, which must have uniqueID, both period dates,
            ' entriesType, creationDate, creator, entriesComment and sourceApplication.
            nodeUniqueID = eDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:uniqueID", eDocNS)
            If IsNothing(nodeUniqueID) Then Throw New Exception("'uniqueID' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'uniqueID' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        'headerlar******************************************************
        Dim nodePeriodCoveredStart As Xml.XmlNode
        Try
            nodePeriodCoveredStart = eDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredStart", eDocNS)
            If IsNothing(nodePeriodCoveredStart) Then Throw New Exception("'periodCoveredStart' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'periodCoveredStart' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodePeriodCoveredEnd As Xml.XmlNode
        Try
            nodePeriodCoveredEnd = eDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredEnd", eDocNS)
            If IsNothing(nodePeriodCoveredEnd) Then Throw New Exception("'periodCoveredEnd' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'periodCoveredEnd' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntriesType As Xml.XmlNode
        Try
            nodeEntriesType = eDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesType", eDocNS)
            If IsNothing(nodeEntriesType) Then Throw New Exception("'entriesType' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'entriesType' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeCreationDate As Xml.XmlNode
        Try
            nodeCreationDate = eDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:creationDate", eDocNS)
            If IsNothing(nodeCreationDate) Then Throw New Exception("'creationDate' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'creationDate' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeCreator As Xml.XmlNode
        Try
            nodeCreator = eDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-bus:creator", eDocNS)
            If IsNothing(nodeCreator) Then Throw New Exception("'creator' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'creator' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntriesComment As Xml.XmlNode
        Try
            nodeEntriesComment = eDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesComment", eDocNS)
            If IsNothing(nodeEntriesComment) Then Throw New Exception("'entriesComment' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'entriesComment' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        'headerlar******************************************************

        Dim nodeSourceApplication As Xml.XmlNode
        Try
            nodeSourceApplication = eDoc.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-bus:sourceApplication", eDocNS)
            If IsNothing(nodeSourceApplication) Then Throw New Exception("'sourceApplication' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'sourceApplication' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeAccountingEntries As Xml.XmlNode
        Try
            nodeAccountingEntries = eDoc.SelectSingleNode(STR_NODEACCOUNTINGENTRIES, eDocNS)
            If IsNothing(nodeAccountingEntries) Then Throw New Exception("'accountingEntries' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'accountingEntries' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntryHeaderList As Xml.XmlNodeList
        Try
            ' A document with no entryHeader elements gives an empty list, not Nothing. Item(0)
            ' then returns Nothing, and the first-header check below reports the error.
            nodeEntryHeaderList = nodeAccountingEntries.SelectNodes("gl-cor:entryHeader", eDocNS)
            If IsNothing(nodeEntryHeaderList) Then Throw New Exception("'entryHeader' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait 'entryHeader' dizisi defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntryHeaderFirst As Xml.XmlNode
        Try
            ' The first line number comes from the first detail of the first header, and the last
            ' line number and counter come from the last detail of the last header. The headers
            ' are taken in document order.
            nodeEntryHeaderFirst = nodeEntryHeaderList.Item(0)
            If IsNothing(nodeEntryHeaderFirst) Then Throw New Exception("The first 'entryHeader' value for nodeEntryHeaderFirst is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait İLK 'entryHeader' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntryHeaderLast As Xml.XmlNode
        Try
            nodeEntryHeaderLast = nodeEntryHeaderList.Item(nodeEntryHeaderList.Count - 1)
            If IsNothing(nodeEntryHeaderLast) Then Throw New Exception("The last 'entryHeader' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait SON 'entryHeader' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntryDetail As Xml.XmlNodeList
        Try
            nodeEntryDetail = nodeEntryHeaderFirst.SelectNodes("gl-cor:entryDetail", eDocNS)
            If IsNothing(nodeEntryDetail) Then Throw New Exception("'entryDetail' value for nodeEntryHeaderFirst is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait İLK 'entryDetail' dizisi defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntryDetailLast As Xml.XmlNodeList
        Try
            nodeEntryDetailLast = nodeEntryHeaderLast.SelectNodes("gl-cor:entryDetail", eDocNS)
            If IsNothing(nodeEntryDetailLast) Then Throw New Exception("'entryDetail' value for nodeEntryDetailsLast is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait SON 'entryDetail' dizisi defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntryDetailFirst As Xml.XmlNode
        Try
            nodeEntryDetailFirst = nodeEntryDetail.Item(0)
            If IsNothing(nodeEntryDetailFirst) Then Throw New Exception("The first 'entryDetail' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait İLK 'entryDetail' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeEntryDetailFinal As Xml.XmlNode
        Try
            nodeEntryDetailFinal = nodeEntryDetailLast.Item(nodeEntryDetailLast.Count - 1)
            If IsNothing(nodeEntryDetailFinal) Then Throw New Exception("The last 'entryDetail' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait SON 'entryDetail' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeLineNumberFirst As Xml.XmlNode
        Try
            nodeLineNumberFirst = nodeEntryDetailFirst.SelectSingleNode("gl-cor:lineNumber", eDocNS)
            If IsNothing(nodeLineNumberFirst) Then Throw New Exception("The first 'lineNumber' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait SON 'lineNumber' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeLineNumberLast As Xml.XmlNode
        Try
            nodeLineNumberLast = nodeEntryDetailFinal.SelectSingleNode("gl-cor:lineNumber", eDocNS)
            If IsNothing(nodeLineNumberLast) Then Throw New Exception("The last 'lineNumber' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait SON 'lineNumber' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Dim nodeLineNumberCounter As Xml.XmlNode
        Try
            nodeLineNumberCounter = nodeEntryDetailFinal.SelectSingleNode("gl-cor:lineNumberCounter", eDocNS)
            If IsNothing(nodeLineNumberCounter) Then Throw New Exception("The last 'lineNumberCounter' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Defter dosyasına ait SON 'lineNumberCounter' değeri defterden alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        If nodePeriodCoveredStart Is Nothing OrElse nodePeriodCoveredEnd Is Nothing OrElse nodeEntriesType Is Nothing Then
            bookContent.ErrMsg = "Geçersiz elektronik defter dosyası! PeriodCoveredStart, PeriodCoveredEnd veya EntriesType bilgisi yüklenemedi." & vbNewLine & filePath
            Return bookContent
        Else
            ' Dates are expected as year-month-day. Example: "2024-03-01" splits into 2024, 3 and
            ' 1 for New Date. A different layout or an impossible day throws here.
            Dim strPeriodCoveredStart As String() = nodePeriodCoveredStart.InnerText.Split("-"c)
            Dim strPeriodCoveredEnd As String() = nodePeriodCoveredEnd.InnerText.Split("-"c)
            Dim strCreationDate As String() = nodeCreationDate.InnerText.Split("-"c)

            bookContent.uniqueIdFromFile = nodeUniqueID.InnerText
            bookContent.periodCoveredStart = New Defter.glDate(New Date(strPeriodCoveredStart(0), strPeriodCoveredStart(1), strPeriodCoveredStart(2)))
            bookContent.periodCoveredEnd = New Defter.glDate(New Date(strPeriodCoveredEnd(0), strPeriodCoveredEnd(1), strPeriodCoveredEnd(2)))
            bookContent.entriesType = nodeEntriesType.InnerText

            bookContent.creationDate = New Defter.glDate(New Date(strCreationDate(0), strCreationDate(1), strCreationDate(2)))
            bookContent.creator = nodeCreator.InnerText

            bookContent.entriesComment = nodeEntriesComment.InnerText
            bookContent.sourceApplication = nodeSourceApplication.InnerText
            ' CInt throws on non-numeric text and on values beyond Integer range, even though the
            ' fields are Long.
            bookContent.lastJournalLineNumber = CInt(nodeLineNumberLast.InnerText)
            bookContent.lastJournalLineNumberCounter = CInt(nodeLineNumberCounter.InnerText)
            bookContent.firstJournalLineNumber = CInt(nodeLineNumberFirst.InnerText)

            ' Marks the entry as taken from the archive, undivided and not sent to the cloud;
            ' these values go straight into the insert in LoadBooks.
            bookContent.createdVia = Defter.EDefterListType.ArchivedEDefter
            bookContent.divisionMethod = Defter.EDefterDividableType.Undividable
            bookContent.sentToCloud = Defter.EntityCloudStatus.NotSent

            Return bookContent
        End If
    End Function

    ''' <summary>
    ''' Parses a berat XML the same way LoadDefter parses a book. It also reads xbrli:context,
    ''' entity and segment, where a failure only adds to ErrMsg and does not stop parsing. The
    ''' caller uses only UUID, taken from the segment's uniqueID.
    ''' </summary>
    Private Function LoadBerat(ByVal filePath As String) As EBookContent
        Dim bookContent As New EBookContent
        bookContent.FullFilePath = filePath

        Dim eBerat = New XmlDocument()
        Dim strCreationDate As String()
        Dim strPeriodCoveredStart As String()
        Dim strPeriodCoveredEnd As String()

        Dim nodeCreationDate As Xml.XmlNode = Nothing
        Dim nodePeriodCoveredStart As Xml.XmlNode = Nothing
        Dim nodePeriodCoveredEnd As Xml.XmlNode = Nothing
        Dim nodeEntriesType As Xml.XmlNode = Nothing

        Dim nodeCreator As Xml.XmlNode = Nothing
        Dim nodeEntriesComment As Xml.XmlNode = Nothing
        Dim nodeSourceApplication As Xml.XmlNode = Nothing
        Dim nodeUniqueID As Xml.XmlNode = Nothing
        Dim nodeContext As Xml.XmlNode = Nothing
        Dim nodeEntity As Xml.XmlNode = Nothing
        Dim nodeSegment As Xml.XmlNode = Nothing
        Dim nodeUniqueIDSegment As Xml.XmlNode = Nothing

        If String.IsNullOrEmpty(filePath) Then
            bookContent.ErrMsg = "Berat dosyası için path bilgisi boş olamaz!"
            Return bookContent
        End If

        Dim fileName = Path.GetFileNameWithoutExtension(filePath)
        Dim fileExtension = Path.GetExtension(filePath)

        ' Same fallback as LoadDefter: a ZIP with the same base name is extracted into the temp
        ' folder and the temporary XML is deleted after loading.
        If Not File.Exists(filePath) Then
            Dim zippedFilePath As String = Path.Combine(Path.GetDirectoryName(filePath), fileName & ".zip")
            If File.Exists(zippedFilePath) Then
                fileExtension = ".zip"
                Link.Genel.eDefter.Utils.Generics.UnCompressFile(zippedFilePath, CommonDefinitions.TempPath, True)
                filePath = Path.Combine(CommonDefinitions.TempPath, fileName & ".xml")
            Else
                bookContent.ErrMsg = "Dosya görüntülenemiyor! Görüntülenecek '" & filePath & "' dosyası bulunamadı, lütfen dosya yolunun doğruluğunu kontrol edin!"
                Return bookContent
            End If
        End If

        Try
            eBerat = Link.Genel.eDefter.Utils.Generics.XEEInjectionPrevention(filePath, False)
        Catch xex As Exception
            bookContent.ErrMsg = "Defter dosyası XML'e yüklenemiyor!" & vbNewLine & "Dosya: '" & filePath & "' dosyasında XML bütünlüğü sağlanamadı." & vbNewLine & "Hata Detayı=" & xex.ToString
            Return bookContent
        End Try

        If String.Compare(fileExtension, ".zip", True) = 0 Then
            File.Delete(Path.Combine(CommonDefinitions.TempPath, fileName & ".xml"))
        End If

        Dim eBerNS As XmlNamespaceManager = New XmlNamespaceManager(eBerat.NameTable)
        Try
            eBerNS.AddNamespace("xbrli", "http://www.xbrl.org/2003/instance")
            eBerNS.AddNamespace("gl-cor", "http://www.xbrl.org/int/gl/cor/2006-10-25")
            eBerNS.AddNamespace("gl-bus", "http://www.xbrl.org/int/gl/bus/2006-10-25")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'NameSpace'ler yüklenemiyor!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Try
            nodeUniqueID = eBerat.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:uniqueID", eBerNS)
            If IsNothing(nodeUniqueID) Then Throw New Exception("'uniqueID' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'uniqueID' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try


        'headerlar******************************************************
        Try
            nodePeriodCoveredStart = eBerat.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredStart", eBerNS)
            If IsNothing(nodePeriodCoveredStart) Then Throw New Exception("'periodCoveredStart' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'periodCoveredStart' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Try
            nodePeriodCoveredEnd = eBerat.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:periodCoveredEnd", eBerNS)
            If IsNothing(nodePeriodCoveredEnd) Then Throw New Exception("'periodCoveredEnd' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'periodCoveredEnd' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Try
            nodeEntriesType = eBerat.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesType", eBerNS)
            If IsNothing(nodeEntriesType) Then Throw New Exception("'entriesType' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'entriesType' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Try
            nodeCreationDate = eBerat.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:creationDate", eBerNS)
            If IsNothing(nodeCreationDate) Then Throw New Exception("'creationDate' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'creationDate' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Try
            nodeCreator = eBerat.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-bus:creator", eBerNS)
            If IsNothing(nodeCreator) Then Throw New Exception("'creator' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'creator' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        Try
            nodeEntriesComment = eBerat.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-cor:entriesComment", eBerNS)
            If IsNothing(nodeEntriesComment) Then Throw New Exception("'entriesComment' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'entriesComment' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try
        'headerlar******************************************************

        Try
            nodeSourceApplication = eBerat.SelectSingleNode("//xbrli:xbrl/gl-cor:accountingEntries/gl-cor:documentInfo/gl-bus:sourceApplication", eBerNS)
            If IsNothing(nodeSourceApplication) Then Throw New Exception("'sourceApplication' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg = "Berat dosyasına ait 'sourceApplication' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
            Return bookContent
        End Try

        ' From here, problems are collected with &= instead of returning, so a berat without a
        ' segment still returns its header values, with UUID left empty.
        Try
            nodeContext = eBerat.SelectSingleNode(STR_NODEXBRLCONTEXT, eBerNS)
            If IsNothing(nodeContext) Then Throw New Exception("'xbrli:context' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg &= "Berat dosyasına ait 'xbrli:context' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
        End Try

        Try
            nodeEntity = eBerat.SelectSingleNode(STR_NODEXBRLENTITY, eBerNS)
            If IsNothing(nodeEntity) Then Throw New Exception("'xbrli:entity' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg &= "Berat dosyasına ait 'xbrli:entity' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
        End Try

        Try
            nodeSegment = eBerat.SelectSingleNode(STR_NODEXBRLSEGMENT, eBerNS)
            If IsNothing(nodeSegment) Then Throw New Exception("'xbrli:segment' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg &= "Berat dosyasına ait 'xbrli:segment' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
        End Try

        Try
            If Not IsNothing(nodeSegment) Then nodeUniqueIDSegment = nodeSegment.SelectSingleNode("gl-cor:uniqueID", eBerNS)
            If IsNothing(nodeUniqueIDSegment) Then Throw New Exception("'xbrli:segment/gl-cor:uniqueID' value is null.")
        Catch ex As Exception
            bookContent.ErrMsg &= "Berat dosyasına ait 'xbrli:segment/gl-cor:uniqueID' değeri berattan alınamadı!" & vbNewLine & "Dosya: '" & filePath & "'" & vbNewLine & "Hata Detayı=" & ex.ToString
        End Try

        ' This assignment replaces any segment messages collected above instead of appending to
        ' them.
        If nodePeriodCoveredStart Is Nothing OrElse nodePeriodCoveredEnd Is Nothing OrElse nodeEntriesType Is Nothing Then
            bookContent.ErrMsg = "Geçersiz elektronik defter dosyası! PeriodCoveredStart, PeriodCoveredEnd veya EntriesType bilgisi yüklenemedi." & vbNewLine & filePath
            Return bookContent
        Else
            strPeriodCoveredStart = nodePeriodCoveredStart.InnerText.Split("-"c)
            strPeriodCoveredEnd = nodePeriodCoveredEnd.InnerText.Split("-"c)
            strCreationDate = nodeCreationDate.InnerText.Split("-"c)

            bookContent.uniqueIdFromFile = nodeUniqueID.InnerText
            bookContent.periodCoveredStart = New Defter.glDate(New Date(strPeriodCoveredStart(0), strPeriodCoveredStart(1), strPeriodCoveredStart(2)))
            bookContent.periodCoveredEnd = New Defter.glDate(New Date(strPeriodCoveredEnd(0), strPeriodCoveredEnd(1), strPeriodCoveredEnd(2)))
            bookContent.entriesType = nodeEntriesType.InnerText

            bookContent.creationDate = New Defter.glDate(New Date(strCreationDate(0), strCreationDate(1), strCreationDate(2)))
            bookContent.creator = nodeCreator.InnerText
            bookContent.entriesComment = nodeEntriesComment.InnerText
            bookContent.sourceApplication = nodeSourceApplication.InnerText

            bookContent.createdVia = Defter.EDefterListType.ArchivedEDefter
            bookContent.divisionMethod = Defter.EDefterDividableType.Undividable
            bookContent.sentToCloud = Defter.EntityCloudStatus.NotSent

            ' UUID stays empty when the segment uniqueID was missing; LoadBooks writes that as
            ' NULL.
            If Not IsNothing(nodeUniqueIDSegment) Then
                bookContent.UUID = nodeUniqueIDSegment.InnerText
            End If

            Return bookContent
        End If
    End Function

#Region "Load Procedures"

    ''' <summary>
    ''' Writes every book from the last scan in list order. For each book it inserts a
    ''' documentInformation row, then updates the entity's last-journal fields in entityInformation.
    ''' The first failure rolls back the open transaction, shows the error and returns False; rows
    ''' committed for earlier books stay. It returns True when the writes finish, whether or not a
    ''' balance-table run follows.
    ''' </summary>
    Private Function LoadBooks() As Boolean

        ' The confirmation defaults to No, so pressing Enter cancels the load.
        If LinkMessageBox.Show(Me, "Defterler programa aktarılacak, işlemi onaylıyor musunuz?", "Dikkat", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Return False
        End If

        ' One SqlCommand is reused for every statement, which is why its parameters are cleared
        ' after each ExecuteNonQuery.
        Dim dalLocal As New DAL(ConnectionTypes.Link, False, False, False)
        Dim sqlCmdLocal As New SqlClient.SqlCommand

        For Each eb As EBookContent In colEBookContents
            Try
                Dim strSQLStatement As String = String.Empty
                Dim UUIDGuid As Guid = Guid.Empty
                ' Text values go in as parameters. Dates are inlined as Julian numbers, and line
                ' numbers and statuses are inlined as literals. {0} is left for the UUID and
                ' filled with NULL or @UUID below.
                strSQLStatement = "INSERT INTO documentInformation (batchID,uniqueID, entityIdentifier, entriesType, entriesComment, periodCoveredStart, periodCoveredEnd, lastJournalLineNumber, lastJournalLineNumberCounter, documentId, documentPath, documentName, beratName, documentStatus, previousDocumentStatus, beratStatus, sourceApplication, creationDate, creator, createdVia, divisionMethod, sentToCloud, UUID) VALUES(@batchID,@uniqueID,@entityIdentifier,@entriesType,@entriesComment," & eb.periodCoveredStart.ToJulian.ToString & "," & eb.periodCoveredEnd.ToJulian.ToString & "," & eb.lastJournalLineNumber.ToString & "," & eb.lastJournalLineNumberCounter.ToString & ",'" & eb.documentId.ToString & "',@documentPath,@documentName,@beratName," & eb.documentStatus.ToString & "," & eb.previousDocumentStatus.ToString & "," & eb.beratStatus.ToString & ",@sourceApplication," & eb.creationDate.ToJulian.ToString & ",@creator," & eb.createdVia.ToString & "," & eb.divisionMethod.ToString & "," & eb.sentToCloud.ToString & ",{0})"

                sqlCmdLocal.Parameters.AddWithValue("@batchID", If(eb.batchID, String.Empty))
                sqlCmdLocal.Parameters.AddWithValue("@uniqueID", eb.uniqueIdFromFile)
                sqlCmdLocal.Parameters.AddWithValue("@entityIdentifier", If(eb.entityIdentifier, String.Empty))
                sqlCmdLocal.Parameters.AddWithValue("@entriesType", If(eb.entriesType, String.Empty))
                sqlCmdLocal.Parameters.AddWithValue("@documentPath", If(eb.documentPath, String.Empty))
                sqlCmdLocal.Parameters.AddWithValue("@documentName", If(eb.documentName, String.Empty))
                sqlCmdLocal.Parameters.AddWithValue("@beratName", If(eb.beratName, String.Empty))
                sqlCmdLocal.Parameters.AddWithValue("@creator", If(eb.creator, String.Empty))
                sqlCmdLocal.Parameters.AddWithValue("@entriesComment", eb.entriesComment)
                sqlCmdLocal.Parameters.AddWithValue("@sourceApplication", eb.sourceApplication)

                ' Only a non-empty value that parses as a GUID other than all zeros is sent.
                ' Example: "abc" or an empty UUID results in NULL.
                If Not String.IsNullOrEmpty(eb.UUID) Then
                    Dim UUIDTestGuid As Guid = Guid.Empty
                    If Not Guid.TryParse(eb.UUID, UUIDTestGuid) Then
                        UUIDTestGuid = Guid.Empty
                    End If
                    If UUIDTestGuid <> Guid.Empty Then
                        UUIDGuid = New Guid(eb.UUID)
                    End If
                End If
                If UUIDGuid = Guid.Empty Then
                    strSQLStatement = String.Format(strSQLStatement, "NULL")
                Else
                    strSQLStatement = String.Format(strSQLStatement, "@UUID")
                    sqlCmdLocal.Parameters.AddWithValue("@UUID", UUIDGuid)
                End If
                sqlCmdLocal.CommandText = strSQLStatement
                sqlCmdLocal.Connection = dalLocal.Connection

                ' The connection is opened only when closed; the 10-second timeout and the
                ' transaction are set up at that point.
                If sqlCmdLocal.Connection.State <> ConnectionState.Open Then
                    sqlCmdLocal.Connection.Open()
                    sqlCmdLocal.CommandTimeout = 10
                    If IsNothing(sqlCmdLocal.Transaction) Then sqlCmdLocal.Transaction = sqlCmdLocal.Connection.BeginTransaction()
                End If

                sqlCmdLocal.ExecuteNonQuery()
                sqlCmdLocal.Parameters.Clear()

                ' Sets the entity's last period, line numbers and unique ID to this book's values.
                ' Books are written in list order, so the last book written leaves its values in
                ' the row matched by entity and batch.
                strSQLStatement = "UPDATE entityInformation SET lastJournalPeriodStart='" & eb.periodCoveredStart.ToJulian.ToString & "',lastJournalPeriodEnd='" & eb.periodCoveredEnd.ToJulian.ToString & "',lastJournalLineNumber='" & eb.lastJournalLineNumber.ToString & "',lastJournalLineNumberCounter='" & eb.lastJournalLineNumberCounter.ToString & "',lastJournalUniqueId='" & eb.intUniqueIdFromFile.ToString & "' WHERE entityIdentifier=@entityIdentifier AND batchID=@batchID "
                sqlCmdLocal.Parameters.AddWithValue("@entityIdentifier", If(eb.entityIdentifier, String.Empty))
                sqlCmdLocal.Parameters.AddWithValue("@batchID", If(eb.batchID, String.Empty))

                sqlCmdLocal.CommandText = strSQLStatement
                sqlCmdLocal.ExecuteNonQuery()
                sqlCmdLocal.Parameters.Clear()

                If Not IsNothing(sqlCmdLocal.Transaction) Then sqlCmdLocal.Transaction.Commit()

                If sqlCmdLocal.Connection.State <> ConnectionState.Closed Then sqlCmdLocal.Connection.Close()

            Catch ex As Exception
                ' Runs for a failure in either statement of the current book.
                If Not IsNothing(sqlCmdLocal.Transaction) Then sqlCmdLocal.Transaction.Rollback()

                If sqlCmdLocal.Connection.State <> ConnectionState.Closed Then sqlCmdLocal.Connection.Close()
                ProcessCompletedSuccessfully = False
                LinkMessageBox.Show(Me, "Yüklenen defterler aktarılırken hata oluştu. " & vbNewLine & "Hata=" & ex.Message, "Hata!", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return False

            End Try
        Next

        'Mİzan Evet Hayırı sor
        If LinkMessageBox.Show(Me, "Bu defterlere ait mizanı aktarılmayan yevmiye defterlerinin mizan kayıtları da oluşturulsun mu?" & vbNewLine & "(Bu işlem uzun sürecektir!)", "Uyarı!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

            ' Only entries whose entriesType is exactly "journal" are queued for the balance-table
            ' run.
            For Each colEB As EBookContent In colEBookContents
                Select Case colEB.entriesType
                    Case "journal"
                        colEBookMizanContents.Add(colEB)
                End Select
            Next

            ' The rerun goes through bgCheckBooks again, which repeats the whole scan with
            ' _MizanProcess set. The form then closes from RunWorkerCompleted when that run ends
            ' with no error rows. If no entry qualifies, the method returns True and the form
            ' stays open.
            If colEBookMizanContents.Count > 0 Then
                _MizanProcess = True
                Me.toolLoadBooks.Enabled = False
                Me.toolCheckBooks.Enabled = False

                Me.toolSpin.Visible = True
                Me.toolSpin.Text = "Yevmiye defterlerine ait mizan kayıtları aktarılıyor... (1/" & colEBookMizanContents.Count.ToString & ")"
                Me.bgCheckBooks.RunWorkerAsync()
            End If

        Else
            ' Declining balance filling ends the process as a success at this point.
            ProcessCompletedSuccessfully = True
            LinkMessageBox.Show(Me, "Aktarım işlemi başarıyla gerçekleşti!", "İşlem Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        End If

        Return True

    End Function
#End Region

#Region "Events"

    ''' <summary>
    ''' Disables itself so a second request cannot be queued; RunWorkerCompleted enables it again.
    ''' When no scan is running, the button simply closes the form.
    ''' </summary>
    Private Sub toolCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolCancel.Click
        Me.toolCancel.Enabled = False

        'Kendisinden islem iptal edilmisse tum olaylar 
        If Me.bgCheckBooks.IsBusy Then
            If Not Me.bgCheckBooks.CancellationPending Then
                Me.bgCheckBooks.CancelAsync()
                Me.toolSpin.Text = "İşlem durduruluyor..."
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' A successful load disables Load; only a new clean scan can enable it again.
    ''' </summary>
    Private Sub toolLoadBooks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolLoadBooks.Click
        If LoadBooks() Then
            toolLoadBooks.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while a scan is running. Otherwise it binds fresh tables before FormatGrid,
    ''' because FormatGrid looks up the Value and Mesaj columns. It also disables both action
    ''' buttons before starting the worker.
    ''' </summary>
    Private Sub toolCheckBooks_Click(sender As System.Object, e As System.EventArgs) Handles toolCheckBooks.Click

        If Not Me.bgCheckBooks.IsBusy Then
            'Arka plan islemi yapilmiyorsa baslat -> Aksi halde sadece eski arka plan isleminin bitmesini bekle ve goster
            grdListe.DataSource = Nothing
            grdErrorList.DataSource = Nothing

            _dtSuccession = New DataTable
            _dtError = New DataTable

            _dtSuccession.Columns.Add("Value")
            _dtError.Columns.Add("Value")
            _dtError.Columns.Add("Mesaj")

            grdListe.DataSource = _dtSuccession
            grdErrorList.DataSource = _dtError

            FormatGrid(grdListe)
            FormatGrid(grdErrorList)

            Me.toolLoadBooks.Enabled = False
            Me.toolCheckBooks.Enabled = False

            Me.toolSpin.Visible = True
            Me.toolSpin.Text = "Defterler aranıyor..."
            Me.bgCheckBooks.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Cancellation is detected by reading CancellationPending again after the scan returns and
    ''' setting e.Cancel. An exception thrown by the scan reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub bgCheckBooks_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgCheckBooks.DoWork

        'Search Yap
        Me.SearchAndTransferXML(bgCheckBooks.CancellationPending)

        If Me.bgCheckBooks.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Shows progress as n of the number of journals queued for the balance-table run.
    ''' </summary>
    Private Sub bgCheckBooks_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgCheckBooks.ProgressChanged
        Me.toolSpin.Text = "Yevmiye defterlerine ait mizan kayıtları aktarılıyor... (" & e.ProgressPercentage.ToString & "/" & colEBookMizanContents.Count.ToString & ")"
    End Sub

    ''' <summary>
    ''' Restores the toolbar, then takes a copy of _MizanProcess and clears it so the next run
    ''' starts as a plain scan. Load is enabled only when the run ended without an exception, was
    ''' not cancelled and left no error rows. A clean balance-table run also reports success and
    ''' closes the form.
    ''' </summary>
    Private Sub bgCheckBooks_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgCheckBooks.RunWorkerCompleted

        Dim MizanProcess As Boolean = False

        Me.toolCheckBooks.Enabled = True
        Me.toolCancel.Enabled = True
        Me.toolSpin.Visible = False
        Me.toolSpin.Text = ""

        If _MizanProcess Then MizanProcess = True
        _MizanProcess = False

        If IsNothing(e.Error) Then

            ' The tables are bound again so the grids show the rows added during the run.
            grdListe.DataSource = _dtSuccession
            grdErrorList.DataSource = _dtError

            If e.Cancelled Then
                Me.toolLoadBooks.Enabled = False
            ElseIf IsNothing(_dtError) OrElse _dtError.Rows.Count = 0 Then
                Me.toolLoadBooks.Enabled = True

                If MizanProcess Then
                    ProcessCompletedSuccessfully = True
                    LinkMessageBox.Show(Me, "Mizan aktarımı başarıyla gerçekleşti!", "İşlem Başarılı", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                End If
            Else
                Me.toolLoadBooks.Enabled = False
            End If
        Else
            Me.toolLoadBooks.Enabled = False
            LinkMessageBox.Show(Me, e.Error.Message, "Hata", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ''' <summary>
    ''' Blocks closing while the worker is running or a cancel is still pending, so the worker never
    ''' reports rows into a closed form.
    ''' </summary>
    Private Sub frmFormerBooks_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Kendisinden islem iptal edilmisse tum olaylar 
        If Me.bgCheckBooks.CancellationPending Then
            LinkMessageBox.Show(Me, "İptal işlemi tamamlanmadan formu kapatamazsınız!", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        ElseIf Me.bgCheckBooks.IsBusy Then
            LinkMessageBox.Show(Me, "İşlem tamamlanmadan formu kapatamazsınız!", "Uyarı", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        End If

    End Sub

#End Region

End Class
