' Handles the e-book archive location settings and moves an already written archive to a new
' location. SavePathDefinitions stores the archive root and three fixed folder-level rows in the
' SIN table inside a transaction. CopyArchieve reads the current batch's journal rows and then its
' ledger rows from documentInformation. For each row it copies the document files from the stored
' documentPath into the folder of a freshly built book object, then rewrites documentPath.
' Per-month data gathered in the journal pass then drives the report/berat move and the copy of
' cancelled files. SecureCopy is the shared copy step that asks the user before overwriting and
' when a copy fails.
Imports Infragistics.Win.UltraWinEditors
Imports Link.Genel.eDefter.Utils
Imports System.ServiceModel
Imports System.Xml
Imports System.IO
Imports Ionic.Zip
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Documents.Excel
Imports Link.Common.Data
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Link.Genel.eDefter.UI.Management
Imports System.Windows.Forms
Imports Link.Common.Controls

Partial Public Class frmDefinitions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the SIN section "EDefterPath_" plus the book type: one root row holding the archive
    ''' text box value and three level rows, all replacing whatever the section held before.
    ''' </summary>
    Private Sub SavePathDefinitions(ByVal defterTip As Utils.Defter.DefterType)

        Try

            ' Once _kirilimChanged is True the comparison below is skipped, so every later call
            ' rewrites the section even when the path is unchanged.
            If _kirilimChanged = False Then

                Generics.MasterDal_Helper.Parameters("SSection") = "EDefterPath_" & defterTip.ToString
                Generics.MasterDal_Helper.Parameters("SEntry") = "root"

                ' Returns Nothing when no root row exists yet; that case falls through, sets the
                ' flag and writes the section.
                Dim res As Object = Generics.MasterDal_Helper.ExecuteScalar("SELECT SValue FROM SIN WHERE SSection=@SSection AND SEntry=@SEntry")

                If Not res Is Nothing Then

                    ' Compared case-insensitively, so "C:\Arsiv" and "c:\arsiv" count as the same
                    ' path and nothing is written.
                    If String.Compare(res.ToString, txtEBookArchieve.Text, True) = 0 Then
                        Exit Sub
                    End If

                End If

                ' Reached only when the stored root differs from the text box or is missing.
                _kirilimChanged = True

            End If


            ' The delete and the inserts share this transaction, so the section is never left half
            ' replaced.
            Generics.MasterDal_Helper.BeginTransaction()

            Generics.MasterDal_Helper.Parameters("SSection") = "EDefterPath_" & defterTip.ToString
            ' All rows of the section are removed, not only the four rewritten below, so any extra
            ' entries under this section are lost.
            Generics.MasterDal_Helper.ExecuteNonQuery("DELETE FROM SIN WHERE SSection=@SSection")

            Generics.MasterDal_Helper.Parameters("SSection_root") = "EDefterPath_" & defterTip.ToString
            Generics.MasterDal_Helper.Parameters("SEntry_root") = "root"
            Generics.MasterDal_Helper.Parameters("SValue_root") = txtEBookArchieve.Text
            Generics.MasterDal_Helper.Parameters("SSection_kirilim1") = "EDefterPath_" & defterTip.ToString
            Generics.MasterDal_Helper.Parameters("SEntry_kirilim1") = "kirilim1"
            ' The level values are stored as literal text such as "@entityIdentifier"; they are
            ' parameter values, not parameter names, so nothing is substituted here.
            Generics.MasterDal_Helper.Parameters("SValue_kirilim1") = "@entityIdentifier"
            Generics.MasterDal_Helper.Parameters("SSection_kirilim2") = "EDefterPath_" & defterTip.ToString
            Generics.MasterDal_Helper.Parameters("SEntry_kirilim2") = "kirilim2"
            Generics.MasterDal_Helper.Parameters("SValue_kirilim2") = "@fiscalYear"
            Generics.MasterDal_Helper.Parameters("SSection_kirilim3") = "EDefterPath_" & defterTip.ToString
            Generics.MasterDal_Helper.Parameters("SEntry_kirilim3") = "kirilim3"
            Generics.MasterDal_Helper.Parameters("SValue_kirilim3") = "@journalPeriodMonth"


            ' Four inserts in one batch, without the SNote column.
            Dim str As String = "INSERT INTO SIN (SSection,SEntry,SValue) VALUES(@SSection_root,@SEntry_root,@SValue_root) "
            str &= "INSERT INTO SIN (SSection,SEntry,SValue) VALUES(@SSection_kirilim1,@SEntry_kirilim1,@SValue_kirilim1) "
            str &= "INSERT INTO SIN (SSection,SEntry,SValue) VALUES(@SSection_kirilim2,@SEntry_kirilim2,@SValue_kirilim2) "
            str &= "INSERT INTO SIN (SSection,SEntry,SValue) VALUES(@SSection_kirilim3,@SEntry_kirilim3,@SValue_kirilim3) "


            ' The same four inserts but also filling SNote with a single space.
            Dim str11 As String = "INSERT INTO SIN (SSection,SEntry,SValue,SNote) VALUES(@SSection_root,@SEntry_root,@SValue_root,' ') "
            str11 &= "INSERT INTO SIN (SSection,SEntry,SValue,SNote) VALUES(@SSection_kirilim1,@SEntry_kirilim1,@SValue_kirilim1,' ') "
            str11 &= "INSERT INTO SIN (SSection,SEntry,SValue,SNote) VALUES(@SSection_kirilim2,@SEntry_kirilim2,@SValue_kirilim2,' ') "
            str11 &= "INSERT INTO SIN (SSection,SEntry,SValue,SNote) VALUES(@SSection_kirilim3,@SEntry_kirilim3,@SValue_kirilim3,' ') "

            ' Both variants go to GetInsertQueryForSIN, and only the query it returns is executed.
            Dim query11 = Generics.GetInsertQueryForSIN(str11, str)

            Generics.MasterDal_Helper.ExecuteNonQuery(query11)

            Generics.MasterDal_Helper.Commit()

        Catch ex As Exception
            ' Any failure before Commit undoes the delete as well, then the exception goes back to
            ' the caller.
            Generics.MasterDal_Helper.Rollback()
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Shows the secondary copy folder currently held by Generics in the form's text box.
    ''' </summary>
    Private Sub LoadSecondaryFolderPath()

        txtEBookArchieveSecondaryFolder.Text = Generics.EBookArchieveSecondaryFolder

    End Sub
    ''' <summary>
    ''' Stores the text box value back into Generics; an error is shown to the user and swallowed,
    ''' so the caller carries on.
    ''' </summary>
    Private Sub SaveSecondaryFolderPath()
        Try

            Generics.EBookArchieveSecondaryFolder = txtEBookArchieveSecondaryFolder.Text


        Catch ex As Exception
            LinkMessageBox.Show(Me, "İkincil Kopya Dizini kaydedilirken hata oluştu." & vbNewLine & "Hata Detayı: " & ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)


            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Moves the current batch's journal and ledger files from their recorded documentPath to the
    ''' folder derived from each rebuilt book object, updating documentPath row by row. It then
    ''' moves the latest report/berat per month and copies each month's cancelled-files folder. Any
    ''' error reaches the caller as a new exception carrying only the message text.
    ''' </summary>
    Private Sub CopyArchieve()

        Dim newEntityFolder As String
        Dim journalBeratFile As String
        Dim newZipEntityFolder As String

        Dim ledgerBeratFile As String
        Dim JournalBeratZip As String

        Dim journalBeratZip_GIBSigned As String
        Dim newZipJournalBeratFile As String
        Dim newZipJournalBeratFile_GIBSigned As String

        Dim ledger_BeratZip_GIBSigned As String
        Dim newZipLedgerBeratFile As String
        Dim newZipLedgerBeratFile_GIBSigned As String

        Dim ledgerBeratZip As String

        Dim newZipJournalFile As String

        Dim oldEntityFolder As String

        Dim dt As DataTable

        ' One entity row is shared by every rebuilt object, so all new target folders come from
        ' this same entity data.
        Dim newDocumentInfoRow As DataRow = GetEntityInfo()

        Dim lEskiDefterCanceledInvalidFolderPath As String = String.Empty

        Dim newZipLedgerFile As String

        Dim eskiDPath As String = String.Empty

        Dim query As String
        Dim documentInfoTableName As String = "documentInformation"

        ' These three maps are keyed by the month of PeriodCoveredStart and are filled only in the
        ' journal pass.
        Dim dicLatestNodes As Dictionary(Of Integer, DataRow)
        Dim dicCanceledFolders As Dictionary(Of Integer, String)
        Dim dicNewFolderPaths As Dictionary(Of Integer, String)

        Dim node As DataRow
        Dim lLatestDefterRow As DataRow
        Dim lCanceledInvalidFolderPath As String

        Dim files() As String

        Try

            'Yevmiye
            Generics.MuhasebeDal_Helper.Parameters("batchID") = Generics.JournalObject.Entity_Information.BatchID
            Generics.MuhasebeDal_Helper.Parameters("entriesType") = Defter.DefterType.Yevmiye.ToString
            ' Rows with an empty or one-character documentPath are treated as never written and
            ' are skipped.
            query = "SELECT * FROM documentInformation WHERE batchID=@batchID AND LEN(documentPath)>1 AND entriesType=@entriesType"
            dt = Generics.MuhasebeDal_Helper.ExecuteDataTable(query, documentInfoTableName)

            dicLatestNodes = New Dictionary(Of Integer, DataRow)
            dicCanceledFolders = New Dictionary(Of Integer, String)
            dicNewFolderPaths = New Dictionary(Of Integer, String)

            ' Each row is rebuilt as a Journal object so its FileName yields the new target
            ' location for that period and document.
            For Each dr As DataRow In dt.Rows

                Dim o As Utils.Journal = DefterFactory.CreateJournalObject()
                o.Entity_Information.Load(newDocumentInfoRow)
                o.LicenceManager = DirectCast(Generics.JournalObject, Utils.Defter).LicenceManager
                o.Document_Info.PeriodCoveredStart = New Utils.Defter.glDate(CType(dr("periodCoveredStart"), Long))
                o.Document_Info.PeriodCoveredEnd = New Utils.Defter.glDate(CType(dr("periodCoveredEnd"), Long))
                ' The first seven characters of uniqueID are dropped before the integer
                ' conversion. A value of seven characters or fewer fails here and aborts the whole
                ' run.
                o.Document_Info.UniqueID = CType(dr("uniqueID").ToString.Substring(7), Integer)
                o.Document_Info.DocumentId = CType(dr("documentId"), Integer)
                o.Document_Info.CreatedVia = DirectCast(dr("createdVia"), Utils.Defter.DefterCreatedVia)
                o.SetStatus(DirectCast(dr("documentStatus"), Utils.Defter.DefterStatus))


                ' Kept as the old folder so the cancelled-files folder can be looked up below.
                eskiDPath = dr("documentPath").ToString

                oldEntityFolder = Path.Combine(dr("documentPath").ToString, dr("documentName").ToString)

                journalBeratFile = Path.Combine(dr("documentPath").ToString, dr("beratName").ToString)
                ' The GIB-signed berat lives beside the plain one under the same name with a
                ' "GIB-" prefix.
                journalBeratZip_GIBSigned = Path.Combine(dr("documentPath").ToString, "GIB-" & dr("beratName").ToString)


                'Fiziksel old defter dosyaları sıkıştırılmış elemanları da buluyor
                newZipEntityFolder = Path.Combine(dr("documentPath").ToString, Path.GetFileNameWithoutExtension(dr("documentName").ToString) & ".zip")
                newZipJournalBeratFile = Path.Combine(dr("documentPath").ToString, Path.GetFileNameWithoutExtension(dr("beratName").ToString) & ".zip")
                newZipJournalBeratFile_GIBSigned = Path.Combine(dr("documentPath").ToString, "GIB-" & Path.GetFileNameWithoutExtension(dr("beratName").ToString) & ".zip")


                'Fiziksel 4xml dosyaları bulunsun
                newZipJournalFile = Path.Combine(dr("documentPath").ToString, Path.GetFileNameWithoutExtension(dr("documentName").ToString) & ".xml.unsigned")

                ' Despite its name, this holds the new target folder, taken from the rebuilt
                ' object's file name.
                lEskiDefterCanceledInvalidFolderPath = Path.GetDirectoryName(o.FileName)

                newEntityFolder = Path.Combine(lEskiDefterCanceledInvalidFolderPath, dr("documentName").ToString)
                JournalBeratZip = Path.Combine(lEskiDefterCanceledInvalidFolderPath, dr("beratName").ToString)

                ' Sources that do not exist are skipped silently by SecureCopy, so a row can be
                ' relocated even when some of its companion files are absent.
                SecureCopy(oldEntityFolder, newEntityFolder)
                ' Each companion file's target is built from the main target's file name, e.g. a
                ' target ending in "defter.xml" becomes "defter.zip" here and
                ' "defter.xml.unsigned" for the unsigned file.
                SecureCopy(newZipEntityFolder, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(newEntityFolder) & ".zip"))
                SecureCopy(journalBeratFile, JournalBeratZip)
                SecureCopy(newZipJournalBeratFile, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(JournalBeratZip) & ".zip"))
                SecureCopy(journalBeratZip_GIBSigned, Path.Combine(lEskiDefterCanceledInvalidFolderPath, "GIB-" & Path.GetFileName(JournalBeratZip)))
                SecureCopy(newZipJournalBeratFile_GIBSigned, Path.Combine(lEskiDefterCanceledInvalidFolderPath, "GIB-" & Path.GetFileNameWithoutExtension(JournalBeratZip) & ".zip"))
                SecureCopy(newZipJournalFile, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(newEntityFolder) & ".xml.unsigned"))

                ' A failed lookup is passed on and stops the copy run.
                Try

                    ' Only the first row seen for a month triggers the latest-row lookup. Later
                    ' rows in the same month reuse it, and that first row's target folder becomes
                    ' the month's new folder.
                    If Not dicLatestNodes.ContainsKey(o.Document_Info.PeriodCoveredStart.ToDate.Month) Then

                        lLatestDefterRow = o.Get_LatestDocumentRow_ForPeriod()

                        dicLatestNodes(o.Document_Info.PeriodCoveredStart.ToDate.Month) = lLatestDefterRow


                        If Not dicNewFolderPaths.ContainsKey(o.Document_Info.PeriodCoveredStart.ToDate.Month) Then

                            dicNewFolderPaths(o.Document_Info.PeriodCoveredStart.ToDate.Month) = lEskiDefterCanceledInvalidFolderPath

                        End If

                    End If

                Catch
                    Throw
                End Try

                'Monthly iptal klasörü kontrolleri varsa
                Try

                    ' A month is recorded only when its cancelled folder exists. A later row of
                    ' the same month with a different old path can still supply it.
                    If Not dicCanceledFolders.ContainsKey(o.Document_Info.PeriodCoveredStart.ToDate.Month) Then

                        lCanceledInvalidFolderPath = Path.Combine(eskiDPath, "iptal edilen-silinenler")

                        If Directory.Exists(lCanceledInvalidFolderPath) Then

                            dicCanceledFolders(o.Document_Info.PeriodCoveredStart.ToDate.Month) = lCanceledInvalidFolderPath

                        End If

                    End If

                Catch
                End Try

                ' Each row's path update runs on its own outside any transaction. If a later row
                ' fails, rows already processed keep their new documentPath.
                Generics.MuhasebeDal_Helper.Parameters("documentPath") = lEskiDefterCanceledInvalidFolderPath
                Generics.MuhasebeDal_Helper.Parameters("uniqueID") = dr("uniqueID").ToString
                Generics.MuhasebeDal_Helper.Parameters("batchID") = dr("batchID").ToString
                query = "UPDATE documentInformation SET documentPath=@documentPath WHERE uniqueID=@uniqueID AND batchID=@batchID"
                Generics.MuhasebeDal_Helper.ExecuteNonQuery(query)

                ' Only cancelled documents have their three zip files moved on the cloud side as
                ' well, from the old zip paths to the new ones.
                If o.Status = Utils.Defter.DefterStatus.IptalEdildi Then

                    o.MoveEBookFilesOnCloud(newZipEntityFolder, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(newEntityFolder) & ".zip"), False)

                    o.MoveEBookFilesOnCloud(newZipJournalBeratFile, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(JournalBeratZip) & ".zip"), False)

                    o.MoveEBookFilesOnCloud(newZipJournalBeratFile_GIBSigned, Path.Combine(lEskiDefterCanceledInvalidFolderPath, "GIB-" & Path.GetFileNameWithoutExtension(JournalBeratZip) & ".zip"), False)
                End If


            Next

            'kebir
            Generics.MuhasebeDal_Helper.Parameters("batchID") = Generics.LedgerObject.Entity_Information.BatchID
            ' Ledger rows follow the same steps as journal rows, but they add nothing to the
            ' per-month maps.
            Generics.MuhasebeDal_Helper.Parameters("entriesType") = Defter.DefterType.Kebir.ToString
            query = "SELECT * FROM documentInformation WHERE batchID=@batchID AND LEN(documentPath)>1 AND entriesType=@entriesType"
            dt = Generics.MuhasebeDal_Helper.ExecuteDataTable(query, documentInfoTableName)

            For Each dr As DataRow In dt.Rows

                Dim o As Utils.Ledger = DefterFactory.CreateLedgerObject()
                o.Entity_Information.Load(newDocumentInfoRow)
                o.LicenceManager = DirectCast(Generics.LedgerObject, Utils.Defter).LicenceManager
                o.Document_Info.PeriodCoveredStart = New Utils.Defter.glDate(CType(dr("periodCoveredStart"), Long))
                o.Document_Info.PeriodCoveredEnd = New Utils.Defter.glDate(CType(dr("periodCoveredEnd"), Long))
                o.Document_Info.UniqueID = CType(dr("uniqueID").ToString.Substring(7), Integer)
                o.Document_Info.DocumentId = CType(dr("documentId"), Integer)
                o.Document_Info.CreatedVia = DirectCast(dr("createdVia"), Utils.Defter.DefterCreatedVia)
                o.SetStatus(DirectCast(dr("documentStatus"), Utils.Defter.DefterStatus))

                oldEntityFolder = Path.Combine(dr("documentPath").ToString, dr("documentName").ToString)

                ledgerBeratFile = Path.Combine(dr("documentPath").ToString, dr("beratName").ToString)
                ledger_BeratZip_GIBSigned = Path.Combine(dr("documentPath").ToString, "GIB-" & dr("beratName").ToString)


                'Fiziksel old defter dosyaları sıkıştırılmış elemanları da buluyor
                newZipEntityFolder = Path.Combine(dr("documentPath").ToString, Path.GetFileNameWithoutExtension(dr("documentName").ToString) & ".zip")
                newZipLedgerBeratFile = Path.Combine(dr("documentPath").ToString, Path.GetFileNameWithoutExtension(dr("beratName").ToString) & ".zip")
                newZipLedgerBeratFile_GIBSigned = Path.Combine(dr("documentPath").ToString, "GIB-" & Path.GetFileNameWithoutExtension(dr("beratName").ToString) & ".zip")

                'Fiziksel 4xml dosyaları bulunsun
                newZipLedgerFile = Path.Combine(dr("documentPath").ToString, Path.GetFileNameWithoutExtension(dr("documentName").ToString) & ".xml.unsigned")

                ' Target folder for this ledger row, derived from the rebuilt Ledger object just
                ' as in the journal pass.
                lEskiDefterCanceledInvalidFolderPath = Path.GetDirectoryName(o.FileName)

                newEntityFolder = Path.Combine(lEskiDefterCanceledInvalidFolderPath, dr("documentName").ToString)
                ledgerBeratZip = Path.Combine(lEskiDefterCanceledInvalidFolderPath, dr("beratName").ToString)

                ' Same seven copies as the journal pass, with the ledger berat names in place of
                ' the journal ones.
                SecureCopy(oldEntityFolder, newEntityFolder)
                SecureCopy(newZipEntityFolder, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(newEntityFolder) & ".zip"))
                SecureCopy(ledgerBeratFile, ledgerBeratZip)
                SecureCopy(newZipLedgerBeratFile, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(ledgerBeratZip) & ".zip"))
                SecureCopy(ledger_BeratZip_GIBSigned, Path.Combine(lEskiDefterCanceledInvalidFolderPath, "GIB-" & Path.GetFileName(ledgerBeratZip)))
                SecureCopy(newZipLedgerBeratFile_GIBSigned, Path.Combine(lEskiDefterCanceledInvalidFolderPath, "GIB-" & Path.GetFileNameWithoutExtension(ledgerBeratZip) & ".zip"))
                SecureCopy(newZipLedgerFile, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(newEntityFolder) & ".xml.unsigned"))

                ' As in the journal pass, the row points to the new folder even if some copies
                ' were skipped.
                Generics.MuhasebeDal_Helper.Parameters("documentPath") = lEskiDefterCanceledInvalidFolderPath
                Generics.MuhasebeDal_Helper.Parameters("uniqueID") = dr("uniqueID").ToString
                Generics.MuhasebeDal_Helper.Parameters("batchID") = dr("batchID").ToString
                query = "UPDATE documentInformation SET documentPath=@documentPath WHERE uniqueID=@uniqueID AND batchID=@batchID"
                Generics.MuhasebeDal_Helper.ExecuteNonQuery(query)


                ' The cloud move again applies only to cancelled ledger documents.
                If o.Status = Utils.Defter.DefterStatus.IptalEdildi Then

                    o.MoveEBookFilesOnCloud(newZipEntityFolder, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(newEntityFolder) & ".zip"), False)

                    o.MoveEBookFilesOnCloud(newZipLedgerBeratFile, Path.Combine(lEskiDefterCanceledInvalidFolderPath, Path.GetFileNameWithoutExtension(ledgerBeratZip) & ".zip"), False)

                    o.MoveEBookFilesOnCloud(newZipLedgerBeratFile_GIBSigned, Path.Combine(lEskiDefterCanceledInvalidFolderPath, "GIB-" & Path.GetFileNameWithoutExtension(ledgerBeratZip) & ".zip"), False)

                End If

            Next

            'Daha Sonra Defter taşıma'
            If Not IsNothing(dicLatestNodes) AndAlso dicLatestNodes.Count > 0 Then

                ' For each month, the latest document row and the new folder recorded for that
                ' month go to MoveDefterRaporBerati, with Nothing as the last argument.
                For Each key As Integer In dicLatestNodes.Keys

                    node = dicLatestNodes(key)

                    'Beratları ve main documenti kopyala'
                    MoveDefterRaporBerati(node, dicNewFolderPaths(key), newDocumentInfoRow, Nothing)

                Next


            End If

            ' The cancelled-files copy needs both a found cancelled folder and a new folder path.
            If Not IsNothing(dicCanceledFolders) AndAlso dicCanceledFolders.Count > 0 AndAlso Not IsNothing(dicNewFolderPaths) AndAlso dicNewFolderPaths.Count > 0 Then

                For Each key As Integer In dicCanceledFolders.Keys

                    ' Months with a cancelled folder but no recorded new folder are skipped.
                    If Not dicNewFolderPaths.ContainsKey(key) Then
                        Continue For
                    End If

                    ' The month's new folder is created if the earlier copies did not already
                    ' produce it.
                    If Not Directory.Exists(dicNewFolderPaths(key)) Then
                        Directory.CreateDirectory(dicNewFolderPaths(key))
                    End If

                    ' Files from all subfolders are copied with their relative subfolder path kept
                    ' under the new cancelled-files folder.
                    files = Directory.GetFiles(dicCanceledFolders(key), "*.*", System.IO.SearchOption.AllDirectories)

                    ' An empty cancelled folder copies nothing, and no "iptal edilen-silinenler"
                    ' folder is created for it.
                    If Not IsNothing(files) AndAlso files.Length <> 0 Then

                        For Each canceledFile As String In files

                            If File.Exists(canceledFile) Then

                                If Not Directory.Exists(Path.Combine(dicNewFolderPaths(key), "iptal edilen-silinenler")) Then

                                    Directory.CreateDirectory(Path.Combine(dicNewFolderPaths(key), "iptal edilen-silinenler"))

                                End If

                                ' The relative path is whatever follows the old cancelled folder,
                                ' leading separators trimmed. "X\iptal edilen-silinenler\a\f.zip"
                                ' under old folder "X\iptal edilen-silinenler" gives "a\f.zip",
                                ' placed under the new folder's "iptal edilen-silinenler".
                                Dim canceledTarget As String = Path.Combine(dicNewFolderPaths(key), "iptal edilen-silinenler", canceledFile.Substring(dicCanceledFolders(key).Length).TrimStart(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar))

                                If Not Directory.Exists(Path.GetDirectoryName(canceledTarget)) Then
                                    Directory.CreateDirectory(Path.GetDirectoryName(canceledTarget))
                                End If

                                ' SecureCopy may still ask about overwriting each existing target
                                ' here.
                                SecureCopy(canceledFile, canceledTarget)

                            End If

                        Next

                    End If

                Next


            End If

        Catch ex As Exception

            ' Only the message text is carried into the new exception; a "No" answer in SecureCopy
            ' ends up here too.
            Throw New Exception("Arşiv kopyalanamadı! Hata: " & ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Ensures the folder chain archive root, XbrlIdentifier, fiscal year exists and puts the four
    ''' stylesheets into that fiscal-year folder's "xslt" subfolder, never overwriting files already
    ''' there.
    ''' </summary>
    Private Sub CopyXslt()

        Dim eBookArchiefPath As String = txtEBookArchieve.Text
        Dim xsltFilesPath As String = ""


        If Not Directory.Exists(eBookArchiefPath) Then
            Directory.CreateDirectory(eBookArchiefPath)
        End If


        ' From here on the path points to the XbrlIdentifier folder, not the fiscal-year folder.
        eBookArchiefPath = Path.Combine(eBookArchiefPath, Generics.JournalObject.Entity_Information.XbrlIdentifier)

        If Not Directory.Exists(eBookArchiefPath) Then
            Directory.CreateDirectory(eBookArchiefPath)

        End If

        ' Created first so the enumeration below always finds at least the fiscal-year folder.
        If Not Directory.Exists(Path.Combine(eBookArchiefPath, Generics.JournalObject.Entity_Information.FiscalYear)) Then
            Directory.CreateDirectory(Path.Combine(eBookArchiefPath, Generics.JournalObject.Entity_Information.FiscalYear))
        End If

        ' Lists the XbrlIdentifier folder's children; the loop keeps only the one named after the
        ' fiscal year.
        Dim monthFolders() As String = Directory.GetDirectories(eBookArchiefPath)
        Dim folder As String
        Dim subFolders() As String

        For Each folder In monthFolders

            ' The last backslash-separated segment is the child folder's own name.
            subFolders = (CType(folder, String)).Split("\"c)

            ' Exact, case-sensitive match, so a folder "2023" matches only when FiscalYear is
            ' exactly "2023".
            If Not subFolders(subFolders.Length - 1).Equals(Generics.JournalObject.Entity_Information.FiscalYear) Then
                Continue For
            End If

            xsltFilesPath = Path.Combine(folder, "xslt")

            If Not Directory.Exists(xsltFilesPath) Then
                ' GetDirectories returns the child path built on the archive path, so when that
                ' path is absolute Path.Combine drops the earlier argument and this creates the
                ' same folder as xsltFilesPath.
                Directory.CreateDirectory(Path.Combine(eBookArchiefPath, folder, "xslt"))
            End If


            ' Each stylesheet is copied from Generics.XsltPath only when missing. A missing source
            ' file throws, and this method does not catch it.
            If Not File.Exists(Path.Combine(xsltFilesPath, "yevmiye.xslt")) Then
                File.Copy(Path.Combine(Generics.XsltPath, "yevmiye.xslt"), Path.Combine(xsltFilesPath, "yevmiye.xslt"))
            End If

            If Not File.Exists(Path.Combine(xsltFilesPath, "kebir.xslt")) Then
                File.Copy(Path.Combine(Generics.XsltPath, "kebir.xslt"), Path.Combine(xsltFilesPath, "kebir.xslt"))
            End If

            If Not File.Exists(Path.Combine(xsltFilesPath, "berat.xslt")) Then
                File.Copy(Path.Combine(Generics.XsltPath, "berat.xslt"), Path.Combine(xsltFilesPath, "berat.xslt"))
            End If

            If Not File.Exists(Path.Combine(xsltFilesPath, "defterraporu.xslt")) Then
                File.Copy(Path.Combine(Generics.XsltPath, "defterraporu.xslt"), Path.Combine(xsltFilesPath, "defterraporu.xslt"))
            End If


        Next

    End Sub

    ''' <summary>
    ''' True when any documentInformation row in any batch has a documentPath longer than one
    ''' character; a failed query counts as False.
    ''' </summary>
    Private Function DefterExist() As Boolean

        Try
            Return CType(Generics.MuhasebeDal_Helper.ExecuteScalar("SELECT COUNT(*) FROM documentInformation WHERE LEN(documentPath)>1"), Integer) > 0
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies one file, silently skipping missing sources. It asks before overwriting an existing
    ''' target, and on a copy error lets the user continue or stop.
    ''' </summary>
    Private Sub SecureCopy(ByVal sourceFile As String, ByVal targetFile As String)

        Try

            If Not File.Exists(sourceFile) Then
                Exit Sub
            End If

            ' Answering No leaves the existing target untouched and the copy run goes on.
            If File.Exists(targetFile) AndAlso LinkMessageBox.Show(Me, targetFile & " hedef dosyası var, üzerine yazılsın mı?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' Overwrite is allowed here because the user has already agreed, or the target did not
            ' exist.
            File.Copy(sourceFile, targetFile, True)

        Catch ex As Exception

            ' Yes swallows the error so the caller carries on with the next file. No throws, which
            ' stops the caller's whole run.
            If LinkMessageBox.Show(Me, sourceFile & " dosyası kopyalanırken hata oluştu! Hata:" & ex.Message & vbNewLine & "Kopyalama işlemine devam etmek istiyor musunuz?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                Throw New Exception("Kopyalama işleminde hata oluştu, işlem durduruldu! Lütfen daha sonra tekrar deneyin.")
            End If

        End Try

    End Sub

End Class
